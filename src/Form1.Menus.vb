Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "ファイル"

    '概要: ファイルを登録
    Private Sub ToolStripMenuItemEntryFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEntryFile.Click, ToolStripButtonEntryFile.Click
        Try
            ' OpenFileDialog1 is shared with the reconnect command, so each handler sets its own
            ' Filter and Multiselect before showing it rather than relying on what the last caller
            ' left.
            With Me.OpenFileDialog1
                .Filter = "すべてのファイル (*.*)|*.*"
                .Multiselect = True
                ' Clearing FileName keeps the dialog from offering the files picked last time.
                .FileName = ""
                If .ShowDialog() = DialogResult.OK Then
                    ' All chosen paths go to AddListItem as one ArrayList, the type
                    ' BackgroundWorker1_DoWork casts e.Argument back to.
                    AddListItem(New ArrayList(.FileNames))
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: フォルダから登録
    Private Sub ToolStripMenuItemEntryFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEntryFolder.Click, ToolStripButtonEntryFolder.Click
        Try
            If Me.FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                ' The single folder is wrapped in a one-element ArrayList so folders and files
                ' reach AddListItem in the same shape.
                AddListItem(New ArrayList(New String() {Me.FolderBrowserDialog1.SelectedPath}))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: 登録 (AddListItem から)
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread, so it must not touch controls; an exception thrown by
        ' AddFileData is caught by the BackgroundWorker and reaches RunWorkerCompleted as e.Error,
        ' which is why there is no Try here.
        Module1.AddFileData(CType(e.Argument, ArrayList))
    End Sub

    '概要: 登録終了
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            '操作許可
            Me.MenuStrip1.Enabled = True
            Me.ToolStrip1.Enabled = True
            mcms1.Enabled = True

            ' An error is reported only after the menus and toolbar are enabled again, so a failed
            ' registration still leaves the form usable.
            If e.Error IsNot Nothing Then
                MsgBox(e.Error.Message, MsgBoxStyle.Critical)
            End If

            ' ReloadTree runs whether or not an error occurred, so the tree and list show the
            ' database as it now stands.
            ReloadTree()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: 新しいデータベースの作成
    Private Sub ToolStripMenuItemNewDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNewDatabase.Click
        Try
            With Me.SaveFileDialog1
                .Filter = "データベース (*.mdb)|*.mdb"
                ' conDefaultName is only proposed; the user may pick any name and folder.
                .FileName = conDefaultName
                If .ShowDialog() = DialogResult.OK Then
                    ' The overwrite was confirmed by the dialog; ConnectMDB copies the template
                    ' only where no file is.
                    cn.Close()
                    ' The connection is closed first because the database file cannot be deleted
                    ' while it is still open.
                    IO.File.Delete(.FileName)
                    ' ChangeDatabase reads the old path from cn.DataSource, which comes from the
                    ' connection string and so is still known after the Close above.
                    ChangeDatabase(.FileName)
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: データベースに接続
    Private Sub ToolStripMenuItemReconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemReconnect.Click
        Try
            With Me.OpenFileDialog1
                .Filter = "データベース (*.mdb)|*.mdb|すべてのファイル (*.*)|*.*"
                .Multiselect = False
                .FileName = ""
                If .ShowDialog() = DialogResult.OK Then
                    ChangeDatabase(.FileName)
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Works in strMDBPath from now on: its categories, tree and context menu are loaded and the
    ''' list is emptied. A file that is not a database of this program is refused with Form1_Load's
    ''' message, and the database open before is opened again.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal strMDBPath As String)
        ' Taken before Close so the earlier database can be opened again if the new file is
        ' refused.
        Dim strOldPath As String = cn.DataSource

        cn.Close()
        If OpenMDB(strMDBPath) = False Then
            MsgBox("'TagLister' のデータベースではありません。", MsgBoxStyle.Critical)
            OpenMDB(strOldPath)
        End If

        ' These steps run on both branches, so the categories, tree, context menu and list always
        ' come from whichever database ended up open.
        InitializeBaseTagDef(Nothing)
        InitializeTreeView()
        InitializeContextMenu()
        ' A condition no row meets empties the list through the same RefreshListView path that
        ' fills it.
        RefreshListView("SELECT * FROM tblMainData WHERE Id Is Null")
    End Sub

    '概要: バックアップ
    Private Sub ToolStripMenuItemBuckup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemBuckup.Click
        Try
            With Me.SaveFileDialog1
                .Filter = "データベース (*.mdb)|*.mdb"
                ' The open database's file name is proposed, so only the folder has to be chosen.
                .FileName = IO.Path.GetFileName(cn.DataSource)
                If .ShowDialog() = DialogResult.OK Then
                    ' A copy onto the open catalogue itself would empty it.
                    If String.Compare(IO.Path.GetFullPath(.FileName), IO.Path.GetFullPath(cn.DataSource), True) = 0 Then
                        MsgBox("開いているデータベースそのものには、バックアップできません。別のファイル名を指定してください。", MsgBoxStyle.Exclamation)
                    Else
                        ' Overwrite is allowed because the save dialog has already asked the user
                        ' about an existing file.
                        IO.File.Copy(cn.DataSource, .FileName, True)
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: 閉じる (設定は FinalizeForm が保存する)
    Private Sub ToolStripMenuItemClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemClose.Click
        ' Goes through the form's normal closing, the same as the window's close box.
        Me.Close()
    End Sub

#End Region

#Region "編集"

    '概要: 実行
    Private Sub ToolStripMenuItemRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRun.Click, ToolStripButtonRun.Click, ListView1.DoubleClick
        Try
            ' Shared by the menu item, the toolbar button and a double-click on the list;
            ' OpenListItem works on the current selection.
            OpenListItem()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: 削除
    Private Sub ToolStripMenuItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDelete.Click, ToolStripButtonDelete.Click
        Try
            ListItemDelete(sender, e)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "表示"

    '概要: ツールバーの表示・非表示
    Private Sub ToolStripMenuItemToolStrip1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemToolStrip1.Click
        ' The menu item's Checked state is the single source of truth; the toolbar's visibility
        ' follows it.
        Me.ToolStripMenuItemToolStrip1.Checked = Not Me.ToolStripMenuItemToolStrip1.Checked
        Me.ToolStrip1.Visible = Me.ToolStripMenuItemToolStrip1.Checked
        ' Mono does not lay out the container again by itself; the row of a hidden bar would stay.
        Me.ToolStripContainer1.PerformLayout()
    End Sub

    '概要: ステータスバーの表示・非表示
    Private Sub ToolStripMenuItemStatusStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemStatusStrip.Click
        ' Same pattern as the toolbar: toggle the check, then make the bar follow it.
        Me.ToolStripMenuItemStatusStrip.Checked = Not Me.ToolStripMenuItemStatusStrip.Checked
        Me.StatusStrip1.Visible = Me.ToolStripMenuItemStatusStrip.Checked
        ' Mono lays out the container again only when its panel comes or goes.
        Me.ToolStripContainer1.BottomToolStripPanelVisible = Me.ToolStripMenuItemStatusStrip.Checked
    End Sub

    '概要: 大アイコン・小アイコン・一覧・詳細 (メニューバーとツールバー1)
    Private Sub ToolStripMenuItemView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemLargeIcon.Click, ToolStripMenuItemLargeIcon2.Click, ToolStripMenuItemSmallIcon.Click, ToolStripMenuItemSmallIcon2.Click, _
        ToolStripMenuItemList.Click, ToolStripMenuItemList2.Click, ToolStripMenuItemDetail.Click, ToolStripMenuItemDetail2.Click

        ' Each view has its menu bar item and its toolbar twin, side by side.
        Dim tsmis() As ToolStripMenuItem = {ToolStripMenuItemLargeIcon, ToolStripMenuItemLargeIcon2, ToolStripMenuItemSmallIcon, ToolStripMenuItemSmallIcon2, _
                                            ToolStripMenuItemList, ToolStripMenuItemList2, ToolStripMenuItemDetail, ToolStripMenuItemDetail2}
        Dim views() As View = {View.LargeIcon, View.SmallIcon, View.List, View.Details}
        ' Integer division folds each pair onto one view; for ToolStripMenuItemSmallIcon2 at index
        ' 3, 3 \ 2 = 1 gives View.SmallIcon, so views must list the views in the same order as the
        ' pairs.
        Dim intIndex As Integer = Array.IndexOf(tsmis, sender) \ 2

        Me.ListView1.View = views(intIndex)
        For i As Integer = 0 To tsmis.Length - 1
            ' Both twins of the chosen view are checked and all others cleared, e.g. indices 2 and
            ' 3 for index 1.
            tsmis(i).Checked = (i \ 2 = intIndex)
        Next
    End Sub

    '概要: 並び順 (メニューバーとツールバー1)
    Private Sub ToolStripMenuItemSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemTitle.Click, ToolStripMenuItemTitle2.Click, ToolStripMenuItemName.Click, ToolStripMenuItemName2.Click, _
        ToolStripMenuItemPath.Click, ToolStripMenuItemPath2.Click, ToolStripMenuItemExtension.Click, ToolStripMenuItemExtension2.Click, _
        ToolStripMenuItemSize.Click, ToolStripMenuItemSize2.Click, ToolStripMenuItemDateUpdate.Click, ToolStripMenuItemDateUpdate2.Click, _
        ToolStripMenuItemDateRegist.Click, ToolStripMenuItemDateRegist2.Click, ToolStripMenuItemDateAccess.Click, ToolStripMenuItemDateAccess2.Click, _
        ToolStripMenuItemRunCount.Click, ToolStripMenuItemRunCount2.Click

        Try
            ' Column n's items stand at 2n and 2n + 1, in the order of the list's columns.
            Dim tsmis() As ToolStripMenuItem = {ToolStripMenuItemTitle, ToolStripMenuItemTitle2, ToolStripMenuItemName, ToolStripMenuItemName2, _
                                                ToolStripMenuItemPath, ToolStripMenuItemPath2, ToolStripMenuItemExtension, ToolStripMenuItemExtension2, _
                                                ToolStripMenuItemSize, ToolStripMenuItemSize2, ToolStripMenuItemDateUpdate, ToolStripMenuItemDateUpdate2, _
                                                ToolStripMenuItemDateRegist, ToolStripMenuItemDateRegist2, ToolStripMenuItemDateAccess, ToolStripMenuItemDateAccess2, _
                                                ToolStripMenuItemRunCount, ToolStripMenuItemRunCount2}
            ' For example, ToolStripMenuItemSize2 at index 9 gives 9 \ 2 = 4, the fifth column,
            ' Size.
            Dim intColumn As Integer = Array.IndexOf(tsmis, sender) \ 2

            With Me.ListView1
                ' The previous sort column loses its header image before Column is changed, since
                ' afterwards that column is no longer known.
                .Columns(ListViewVirtualItemSorter.Column).ImageIndex = -1
                ' The same column again reverses the order.
                ListViewVirtualItemSorter.Column = intColumn
                ' Order minus 1 is added to image 5, so an Order of 1 shows image 5 and an Order
                ' of 2 shows image 6.
                .Columns(intColumn).ImageIndex = 5 + (ListViewVirtualItemSorter.Order - 1)
                For i As Integer = 0 To tsmis.Length - 1
                    tsmis(i).Checked = (i \ 2 = intColumn)
                Next

                ' Selected indices are positions in the virtual list; after the sort they would
                ' point at other rows, so the selection is dropped first.
                .SelectedIndices.Clear()
                ' The list is sorted in place; because RetrieveVirtualItem reads rows by position,
                ' this alone reorders the display, and Invalidate makes the ListView fetch them
                ' again.
                ListViewVirtualItemList.Sort(ListViewVirtualItemSorter)
                .Invalidate()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: ツリーの再読み込み
    Private Sub ToolStripMenuItemReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemReload.Click
        Try
            ReloadTree()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the tree again, then what the list was showing.
    ''' </summary>
    Private Sub ReloadTree()
        ' Clearing the tree selects the other roots; AfterSelect lists none of them meanwhile.
        mblnInitializeFlag = True
        Try
            InitializeTreeView()
        Finally
            mblnInitializeFlag = False
        End Try
        ' mstrListSQL stays Nothing until something has been listed; after that, the last query
        ' and its value are run again.
        If mstrListSQL IsNot Nothing Then
            RefreshListView(mstrListSQL, mstrListValue)
        End If
    End Sub

    '概要: スプリッタのダブルクリック
    Private Sub SplitContainer1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.DoubleClick
        ' The distance InitializeForm uses when the INI file has none.
        Me.SplitContainer1.SplitterDistance = 260
    End Sub

#End Region

#Region "ListView"

    ''' <summary>
    ''' In virtual mode the ListView asks for each row by index, so ListViewVirtualItemList's order
    ''' is the display order and it must hold every index the ListView asks for.
    ''' </summary>
    Private Sub ListView1_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles ListView1.RetrieveVirtualItem
        e.Item = ListViewVirtualItemList(e.ItemIndex)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            With Me.ListView1
                Dim blnSelected As Boolean = (.SelectedIndices.Count > 0)

                ' Run and delete act on a selection, so both the menu items and the toolbar
                ' buttons are enabled only while one exists.
                Me.ToolStripMenuItemRun.Enabled = blnSelected
                Me.ToolStripMenuItemDelete.Enabled = blnSelected
                Me.ToolStripButtonRun.Enabled = blnSelected
                Me.ToolStripButtonDelete.Enabled = blnSelected
                Me.ToolStripStatusLabel4.Text = "選択 : " & CStr(.SelectedIndices.Count)

                If blnSelected Then
                    ' The row's Tag is "Id TagId Rate RunCount".
                    mintListIndex = .SelectedIndices(0)
                    ' For a Tag of "12 3 0 5" this yields Id 12, TagId 3, Rate 0 and RunCount 5.
                    Dim strTag() As String = Split(.Items(mintListIndex).Tag.ToString, " ")
                    mintId = CInt(strTag(0))
                    mintTagId = CInt(strTag(1))
                    mintRate = CInt(strTag(2))
                    mintRunCount = CInt(strTag(3))
                    ' SubItems(2) is the third column, Path, matching the column order the sort
                    ' handler uses.
                    mstrPath = .Items(mintListIndex).SubItems(2).Text

                    ' The tag lookup is a database query on every selection change, so it runs
                    ' only when blnTagInformation is set.
                    If blnTagInformation Then
                        Me.ToolStripStatusLabel1.Text = GetTagInformation(mintId)
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The category, data and keyword tags of file intId as "Name:Value" in the tree's order, a
    ''' category by its name alone; the file and history tags are the list's columns.
    ''' </summary>
    Private Function GetTagInformation(ByVal intId As Integer) As String
        Dim lstTags As New List(Of String)

        Using cmd As OleDbCommand = cn.CreateCommand()
            cmd.CommandText = "SELECT tblTagDef.Name, tblTagData.Value FROM tblTagData INNER JOIN tblTagDef ON tblTagData.TagId=tblTagDef.TagId" & _
                              " WHERE tblTagData.Id=? AND tblTagDef.TagType BETWEEN ? AND ? ORDER BY tblTagDef.TagType, tblTagDef.Priority, tblTagData.SeqId"
            ' OleDb binds ? markers by position, not by name, so these three AddWithValue calls
            ' must stay in the order Id, lower TagType, upper TagType.
            cmd.Parameters.AddWithValue("@Id", intId)
            cmd.Parameters.AddWithValue("@TagTypeBase", conTagTypeBase)
            cmd.Parameters.AddWithValue("@TagTypeKeyword", conTagTypeKeyword)
            Using dr As OleDbDataReader = cmd.ExecuteReader()
                Do While dr.Read
                    ' A DBNull value also prints as "", so a tag with no value shows its name
                    ' alone.
                    If dr("Value").ToString = "" Then
                        lstTags.Add(dr("Name").ToString)
                    Else
                        lstTags.Add(dr("Name").ToString & ":" & dr("Value").ToString)
                    End If
                Loop
            End Using
        End Using

        ' Entries are separated by two spaces, e.g. "Genre:Jazz  Favourite"; a file with no such
        ' tags gives an empty string.
        Return Join(lstTags.ToArray(), "  ")
    End Function

#End Region

#Region "検索"

    '概要: 検索 (タイトル・ファイル名・フルパス)
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' ComboBox2's values 1 to 3 are these columns.
            Dim strColumn As String = New String() {"Title", "Name", "Path"}(CInt(Me.ComboBox2.SelectedValue) - 1)

            ' With the OLE DB provider, Like uses % wildcards, so "abc" becomes "%abc%" and
            ' matches anywhere in the column; empty text matches every non-null value.
            RefreshListView("SELECT * FROM tblMainData WHERE " & strColumn & " Like ?", "%" & Me.ComboBox3.Text & "%")

            ' Each distinct search text is added to the dropdown only once, building a history for
            ' the session.
            If Not Me.ComboBox3.Items.Contains(Me.ComboBox3.Text) Then
                Me.ComboBox3.Items.Add(Me.ComboBox3.Text)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "ツール・ヘルプ"

    '概要: オプション
    Private Sub ToolStripMenuItemOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOption.Click, ToolStripButtonOption.Click
        Try
            ' Using disposes the modal dialog once it has closed.
            Using frm As New Form2
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: タグ設定
    Private Sub ToolStripMenuItemTagConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemTagConfig.Click, ToolStripButtonTagConfig.Click
        Try
            Using frm As New Form4
                ' The categories and tree are rebuilt only when the tag settings were confirmed
                ' with OK.
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    InitializeBaseTagDef(Nothing)
                    ReloadTree()
                End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: 読み込み設定
    Private Sub ToolStripMenuItemReadConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemReadConfig.Click, ToolStripButtonReadConfig.Click
        Try
            Using frm As New Form5
                frm.ShowDialog(Me)
            End Using
            ' The categories and tree are rebuilt however Form5 was closed.
            InitializeBaseTagDef(Nothing)
            ReloadTree()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: プログラム設定 (OK の後は Form6 が AfterUpdateAppliSetting を呼ぶ)
    Private Sub ToolStripMenuItemAppliConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAppliConfig.Click, ToolStripButtonAppliConfig.Click
        Try
            Using frm As New Form6
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: ヘルプ
    Private Sub ToolStripMenuItemHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHelp.Click, ToolStripButtonHelp.Click
        Try
            ' Process.Start on a document path opens it in the program the shell associates with
            ' its type; a missing file ends in the message box below.
            System.Diagnostics.Process.Start(IO.Path.Combine(Application.StartupPath, conHelpName))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '概要: バージョン情報
    Private Sub ToolStripMenuItemVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemVersion.Click
        MsgBox(conAppliTitle & " " & conAppliVersion & vbCrLf & _
               "Copyright (C) " & conCopyright & " " & conAuthor & vbCrLf & _
               "最終更新日 : " & conLastUpdate & vbCrLf & _
               conHomepageName & " : " & conHomepageURL, _
               MsgBoxStyle.Information, "バージョン情報")
    End Sub

#End Region

End Class
