' Builds and drives the main form's tag tree, the list's right-click menu and the list contents,
' using OleDb commands created from cn. InitializeTreeView fills the top-level nodes from
' tblTagDef. InitializeContextMenu builds the menu whose items call the ListItem handlers.
' RefreshListView reloads ListViewVirtualItemList from a caller-supplied query. Opening, exploring
' and counting work on the current item through shared fields such as mstrPath, mintId,
' mintListIndex and mintRunCount, while delete and reset read each list item's Tag, laid out as
' space-separated "Id TagId Rate RunCount".
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "TreeView"
    ''' <summary>
    ''' Rebuilds the root level of TreeView1 from tblTagDef rows flagged IsInitNode, one folder-icon
    ''' node per row in the query's order. Each node gets a key string in its Tag and one empty
    ''' child. Query errors are rethrown after the reader and command are released.
    ''' </summary>
    Private Sub InitializeTreeView()

        Dim cmd As OleDbCommand = cn.CreateCommand()
        Dim dr As OleDbDataReader = Nothing
        Dim xn1 As New TreeNode()
        With Me.TreeView1
            .Tag = ""
            With .Nodes
                ' Clearing first means a repeated call replaces the roots instead of appending a
                ' second copy.
                .Clear()

                Try
                    ' The literal 'dummy' is selected as SeqId so the tag's second field has a
                    ' value for these root rows. Ordering by TagType, then Priority, then TagId
                    ' sets the node order.
                    cmd.CommandText = "SELECT 'dummy' AS SeqId, tblTagDef.Name, tblTagDef.TagType, tblTagDef.TagId, tblTagDef.ImageKey, tblTagDef.IsDate, tblTagDef.IsFuriganaNode " & _
                                      " FROM tblTagDef WHERE tblTagDef.IsInitNode=True ORDER BY tblTagDef.TagType, tblTagDef.Priority, tblTagDef.TagId"
                    dr = cmd.ExecuteReader
                    Do While dr.Read

                        xn1 = .Add(dr("Name").ToString())
                        xn1.ImageIndex = conImageIndexFolderClosed
                        xn1.SelectedImageIndex = conImageIndexFolderOpened

                        ' The Tag has two parts joined by a slash: a space-separated key starting
                        ' with k, then TagId=n. Booleans go through CInt, so True becomes -1. For
                        ' TagType 2, TagId 7, IsDate True and IsFuriganaNode False, the tag is "k
                        ' dummy 2 7 -1 0/TagId=7".
                        xn1.Tag = Join( _
                                      New String() _
                                      { _
                                        Join( _
                                              New String() _
                                              { _
                                                "k", _
                                                dr("SeqId").ToString, _
                                                dr("TagType").ToString, _
                                                dr("TagId").ToString, _
                                                CInt(dr("IsDate")).ToString, _
                                                CInt(dr("IsFuriganaNode")).ToString _
                                              }, " "), _
                                        "TagId=" & dr("TagId").ToString _
                                      }, _
                                      "/" _
                                    )

                        ' The empty child makes the node show an expand marker before it has any
                        ' real children.
                        xn1.Nodes.Add("")

                    Loop
                    dr.Close()
                    xn1 = Nothing
                Catch ex As Exception
                    Throw
                Finally
                    ' dr is closed again here so that an exception inside the loop still releases
                    ' the reader.
                    If Not dr Is Nothing Then dr.Close()
                    If Not cmd Is Nothing Then cmd.Dispose()
                End Try
            End With
        End With

    End Sub
#End Region

#Region "ContextMenu"
    ''' <summary>
    ''' Builds a fresh ContextMenuStrip into mcms1 and attaches it to ListView1. Items appear in the
    ''' order they are added: run, delete, separator, Explorer, an open-with submenu, separator,
    ''' run-count reset, separator and a copy submenu. The open-with submenu is filled from
    ''' tblExternalApplicationDef, so cn must already be usable for queries when this runs.
    ''' </summary>
    Private Sub InitializeContextMenu()

        Dim cmd As OleDbCommand = cn.CreateCommand()
        Dim dr As OleDbDataReader

        Dim tsmi As ToolStripMenuItem
        Dim ico As Icon = Nothing

        Try
            mcms1 = New ContextMenuStrip()

            ' アイテムを親リストに追加

            ' 実行
            tsmi = New ToolStripMenuItem()
            With tsmi
                .Text = "実行(&R)"
                .Image = My.Resources.FileRun
                AddHandler .Click, AddressOf ListItemRun
                mcms1.Items.Add(tsmi)
            End With

            ' 削除
            tsmi = New ToolStripMenuItem()
            With tsmi
                .Text = "削除(&D)"
                .Image = My.Resources.FileRemove
                AddHandler .Click, AddressOf ListItemDelete
                mcms1.Items.Add(tsmi)
            End With

            mcms1.Items.Add(New ToolStripSeparator)

            ' エクスプローラで開く
            tsmi = New ToolStripMenuItem()
            ' Adding the item before setting its properties still works: it keeps its place in the
            ' strip, and the later settings show on it.
            mcms1.Items.Add(tsmi)
            With tsmi
                .Text = "エクスプローラ(&X)"
                .Image = My.Resources.Explorer
                AddHandler .Click, AddressOf ListItemOpenExplorer
            End With

            ' プログラムから開く
            Dim tsmiParent As New ToolStripMenuItem

            With tsmiParent
                .Text = "プログラムから開く(&P)"
                .Image = My.Resources.ProgramFiles
            End With
            ' 既定のプログラムで開く
            tsmi = New ToolStripMenuItem()
            tsmiParent.DropDownItems.Add(tsmi)
            With tsmi
                .Text = "既定のプログラムから開く(&V)"
                ' Tag 0 makes ListItemRunProgram call OpenListItem(0), which opens the file with
                ' its shell association instead of a configured application.
                .Tag = 0
                AddHandler .Click, AddressOf ListItemRunProgram
            End With

            cmd.CommandText = "SELECT * FROM tblExternalApplicationDef ORDER BY Name"
            dr = cmd.ExecuteReader

            Do While dr.Read
                ' Only applications whose executable exists on this machine get a menu entry. Rows
                ' with a missing Path are skipped without notice.
                If System.IO.File.Exists(dr("Path").ToString) Then
                    tsmi = New ToolStripMenuItem()
                    tsmiParent.DropDownItems.Add(tsmi)
                    With tsmi
                        ' A non-empty AccessKey is appended as a mnemonic, so Name "Editor" with
                        ' AccessKey "E" shows as "Editor(&E)" and can be chosen with E.
                        If dr("AccessKey").ToString() = "" Then
                            .Text = dr("Name").ToString()
                        Else
                            .Text = dr("Name").ToString() & "(&" & dr("AccessKey").ToString() & ")"
                        End If
                        ' ListItemRunProgram passes the AppliId stored in Tag to OpenListItem to
                        ' pick this application's row.
                        .Tag = dr("AppliId")

                        ' The menu image is the icon associated with the executable. It is copied
                        ' to a bitmap so the Icon can be disposed right away.
                        ico = System.Drawing.Icon.ExtractAssociatedIcon(dr("Path").ToString)
                        .Image = ico.ToBitmap
                        ico.Dispose()
                        AddHandler .Click, AddressOf ListItemRunProgram
                    End With
                End If
            Loop
            dr.Close()
            ' The submenu is added to the strip only after all its entries are in place.
            mcms1.Items.Add(tsmiParent)

            mcms1.Items.Add(New ToolStripSeparator)

            ' 実行回数リセット
            tsmi = New ToolStripMenuItem()
            mcms1.Items.Add(tsmi)
            With tsmi
                .Text = "実行回数をリセット(&S)"
                AddHandler .Click, AddressOf ListItemReset
            End With

            mcms1.Items.Add(New ToolStripSeparator)

            ' テキスト
            tsmiParent = New ToolStripMenuItem
            With tsmiParent
                .Text = "クリップボードにコピー(&C)"
                .Image = My.Resources.Clip
            End With
            ' タイトル
            tsmi = New ToolStripMenuItem()
            tsmiParent.DropDownItems.Add(tsmi)
            With tsmi
                .Text = "タイトルをコピー(&T)"
                .Image = My.Resources.Copy
                ' These Tags are indexes for ListItemTextCopy: 0 copies the item Text, while 1 and
                ' 2 copy SubItems(1) and SubItems(2).
                .Tag = 0
                AddHandler .Click, AddressOf ListItemTextCopy
            End With
            ' ファイル名
            tsmi = New ToolStripMenuItem()
            tsmiParent.DropDownItems.Add(tsmi)
            With tsmi
                .Text = "ファイル名をコピー(&N)"
                .Image = My.Resources.Copy
                .Tag = 1
                AddHandler .Click, AddressOf ListItemTextCopy
            End With
            ' フルパス
            tsmi = New ToolStripMenuItem()
            tsmiParent.DropDownItems.Add(tsmi)
            With tsmi
                .Text = "フルパスをコピー(&P)"
                .Image = My.Resources.Copy
                .Tag = 2
                AddHandler .Click, AddressOf ListItemTextCopy
            End With
            mcms1.Items.Add(tsmiParent)

            ' ListView1 shows this strip on right-click. Each call replaces the previous strip
            ' object held in mcms1.
            Me.ListView1.ContextMenuStrip = mcms1

        Catch ex As Exception
            Throw
        Finally
            ' Releases an icon left over if an exception stopped the loop between extraction and
            ' the loop's own Dispose.
            If Not ico Is Nothing Then ico.Dispose()
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try

    End Sub

#Region "ContextMenuListItem"

    ''' <summary>
    ''' Opens the file in mstrPath and, when it exists, records the run in the database and in the
    ''' list row at mintListIndex. intAppliId selects the launcher: -1 uses the application linked
    ''' to tag mintTagId, 0 forces the shell default, and any other value uses that
    ''' tblExternalApplicationDef row. If the file is gone, the item is marked missing and nothing
    ''' is launched.
    ''' </summary>
    Private Sub OpenListItem(Optional ByVal intAppliId As Integer = -1)

        Dim cmd As OleDbCommand = cn.CreateCommand()
        Dim dr As OleDbDataReader = Nothing

        Try

            If System.IO.File.Exists(mstrPath) Then

                ' 開く
                If intAppliId = -1 Then

                    ' 起動アプリを取得する
                    cmd.CommandText = "SELECT tblAppli.* " & _
                                      " FROM tblTagDef INNER JOIN tblExternalApplicationDef AS tblAppli ON tblTagDef.AppliId=tblAppli.AppliId" & _
                                      " WHERE tblTagDef.TagId=" & mintTagId
                    ' In the -1 case the application comes from tblTagDef.AppliId of mintTagId.
                    ' When no row joins, the file is opened with its shell association.
                    dr = cmd.ExecuteReader
                    If dr.Read Then
                        ' A configured application whose executable is missing also falls back to
                        ' the shell association.
                        If System.IO.File.Exists(dr("Path").ToString) Then
                            Dim strVerb As String = dr("Verb").ToString
                            Dim strArguments As String = dr("Arguments").ToString
                            Dim strWorkingDirectory As String = dr("WorkingDirectory").ToString

                            ' Arguments is a template. Empty means just the quoted file path;
                            ' otherwise {FilePath}, {FileDir} and {FileName} are substituted
                            ' without quotes. For C:\docs\a.txt, "/n {FileDir} {FileName}" becomes
                            ' "/n C:\docs a.txt".
                            If strArguments = "" Then
                                strArguments = """" & mstrPath & """"
                            Else
                                If InStr(1, strArguments, "{FilePath}") > 0 Then
                                    strArguments = Replace(strArguments, "{FilePath}", mstrPath)
                                End If
                                If InStr(1, strArguments, "{FileDir}") > 0 Then
                                    strArguments = Replace(strArguments, "{FileDir}", System.IO.Path.GetDirectoryName(mstrPath))
                                End If
                                If InStr(1, strArguments, "{FileName}") > 0 Then
                                    strArguments = Replace(strArguments, "{FileName}", System.IO.Path.GetFileName(mstrPath))
                                End If
                            End If

                            ' An empty or nonexistent WorkingDirectory falls back to the process's
                            ' current directory from CurDir.
                            If strWorkingDirectory = "" Then
                                strWorkingDirectory = CurDir()
                            Else
                                If System.IO.Directory.Exists(strWorkingDirectory) = False Then strWorkingDirectory = CurDir()
                            End If

                            Dim p As New System.Diagnostics.Process()
                            p.StartInfo.FileName = dr("Path").ToString
                            p.StartInfo.Verb = strVerb
                            p.StartInfo.Arguments = strArguments
                            ' WindowStyle is stored as the numeric ProcessWindowStyle value, for
                            ' example 0 Normal, 1 Hidden, 2 Minimized, 3 Maximized.
                            p.StartInfo.WindowStyle = CType(dr("WindowStyle"), System.Diagnostics.ProcessWindowStyle)
                            p.StartInfo.WorkingDirectory = strWorkingDirectory
                            p.Start()
                            ' Dispose frees only this Process object; the started program keeps
                            ' running.
                            p.Dispose()
                        Else
                            System.Diagnostics.Process.Start(mstrPath)
                        End If
                    Else
                        System.Diagnostics.Process.Start(mstrPath)
                    End If
                    dr.Close()

                    ' 強制的に開く
                ElseIf intAppliId = 0 Then
                    ' The value 0 comes from the default-program menu entry and ignores any
                    ' configured application.
                    System.Diagnostics.Process.Start(mstrPath)

                Else
                    ' 外部アプリケーションを使って開く
                    cmd.CommandText = "SELECT tblAppli.* " & _
                                      " FROM tblExternalApplicationDef AS tblAppli" & _
                                      " WHERE tblAppli.AppliId=" & intAppliId

                    ' Same launch steps as the -1 case, but the application row is chosen directly
                    ' by intAppliId.
                    dr = cmd.ExecuteReader
                    If dr.Read Then
                        If System.IO.File.Exists(dr("Path").ToString) Then
                            Dim strVerb As String = dr("Verb").ToString
                            Dim strArguments As String = dr("Arguments").ToString
                            Dim strWorkingDirectory As String = dr("WorkingDirectory").ToString

                            If strArguments = "" Then
                                strArguments = """" & mstrPath & """"
                            Else
                                If InStr(1, strArguments, "{FilePath}") > 0 Then
                                    strArguments = Replace(strArguments, "{FilePath}", mstrPath)
                                End If
                                If InStr(1, strArguments, "{FileDir}") > 0 Then
                                    strArguments = Replace(strArguments, "{FileDir}", System.IO.Path.GetDirectoryName(mstrPath))
                                End If
                                If InStr(1, strArguments, "{FileName}") > 0 Then
                                    strArguments = Replace(strArguments, "{FileName}", System.IO.Path.GetFileName(mstrPath))
                                End If
                            End If

                            If strWorkingDirectory = "" Then
                                strWorkingDirectory = CurDir()
                            Else
                                If System.IO.Directory.Exists(strWorkingDirectory) = False Then strWorkingDirectory = CurDir()
                            End If

                            Dim p As New System.Diagnostics.Process()
                            p.StartInfo.FileName = dr("Path").ToString
                            p.StartInfo.Verb = strVerb
                            p.StartInfo.Arguments = strArguments
                            p.StartInfo.WindowStyle = CType(dr("WindowStyle"), System.Diagnostics.ProcessWindowStyle)
                            p.StartInfo.WorkingDirectory = strWorkingDirectory
                            p.Start()
                            p.Dispose()
                        Else
                            System.Diagnostics.Process.Start(mstrPath)
                        End If
                    Else
                        System.Diagnostics.Process.Start(mstrPath)
                    End If
                    dr.Close()

                End If

                ' Every launching branch above reaches this point, so the count grows by one per
                ' open, starting from the value held in mintRunCount.
                mintRunCount += 1

                Dim dt As Date = Date.Now
                Dim intMaxSeqId As Integer
                cmd.CommandText = "SELECT MAX(SeqId) AS MaxSeqId FROM tblTagData"
                ' The new access-date row takes the next SeqId across all of tblTagData: a MAX of
                ' 41 gives 42, and an empty table, where MAX is Null, gives 1.
                If IsDBNull(cmd.ExecuteScalar) Then
                    intMaxSeqId = 1
                Else
                    intMaxSeqId = CInt(cmd.ExecuteScalar) + 1
                End If

                ' Access date literals need the #...# form. A successful open also sets IsExist
                ' back to True, undoing an earlier missing-file mark from the Else branch below.
                cmd.CommandText = "UPDATE tblMainData SET RunCount=" & mintRunCount & _
                                  ", DateAccess=#" & dt.ToString("yyyy/MM/dd HH:mm:ss") & "#, IsExist=True" & _
                                  " WHERE Id=" & mintId
                cmd.ExecuteNonQuery()

                ' Keeps the run-count tag row equal to tblMainData.RunCount. If no such row
                ' exists, nothing is updated.
                cmd.CommandText = "UPDATE tblTagData SET [Value]=" & mintRunCount & _
                                  " WHERE Id=" & mintId & _
                                  " AND TagId=" & conTagIdRunCount
                cmd.ExecuteNonQuery()

                ' Values are positional, so their order must match the column order of tblTagData:
                ' Id, the new SeqId, the access-date TagId, Null, 0, the time as a quoted string,
                ' an empty string and three zeros. Each open adds a row rather than replacing one.
                cmd.CommandText = "INSERT INTO tblTagData VALUES(" & Join( _
                                                                    New String() _
                                                                    { _
                                                                      mintId.ToString, _
                                                                      intMaxSeqId.ToString, _
                                                                      conTagIdDateAccess.ToString, _
                                                                      "Null", _
                                                                      "0", _
                                                                      "'" & dt.ToString("yyyy-MM-dd HH:mm:ss") & "'", _
                                                                      "''", _
                                                                      "0", _
                                                                      "0", _
                                                                      "0" _
                                                                    }, _
                                                                    "," _
                                                                  ) & ")"
                cmd.ExecuteNonQuery()

                ' Rewrites the list item's Tag in the same "Id TagId Rate RunCount" layout that
                ' ListItemDelete and ListItemReset split on spaces.
                With ListView1.Items(mintListIndex)
                    .Tag = Join( _
                             New String() _
                             { _
                               mintId.ToString, _
                               mintTagId.ToString, _
                               mintRate.ToString, _
                               mintRunCount.ToString _
                             }, _
                             " " _
                           )

                    ' Columns 7 and 8 hold the access time and run count, the same columns
                    ' ListItemReset clears.
                    .SubItems(7).Text = dt.ToString("yyyy/MM/dd HH:mm:ss")
                    .SubItems(8).Text = mintRunCount.ToString
                    ' The file image marks a run item; the unknown image below marks an item whose
                    ' file no longer exists.
                    .ImageIndex = conImageIndexFile
                End With

            Else
                ' 同じパスが検索できないときは,存在しないものとする.
                cmd.CommandText = "UPDATE tblMainData SET IsExist=False WHERE Id=" & mintId
                ' The row stays in the table; only IsExist drops to False. RedrawItems then
                ' repaints just that row with the unknown image.
                cmd.ExecuteNonQuery()

                ListView1.Items(mintListIndex).ImageIndex = conImageIndexUnknown
                ListView1.RedrawItems(mintListIndex, mintListIndex, True)
            End If

        Catch ex As Exception
            Throw
        Finally
            If Not dr Is Nothing Then dr.Close()
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try

    End Sub

    ' パスを指定して開く
    Private Sub ListItemRun(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Calls OpenListItem with the default -1, so the tag's configured application is used.
        Call OpenListItem()

    End Sub

    Private Sub ListItemRunProgram(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            ' Tag is 0 for the default-program entry or an AppliId for an application entry. Both
            ' are set in InitializeContextMenu.
            Dim intAppliId As Integer = CInt(tsmi.Tag)

            Call OpenListItem(intAppliId)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ' リストから削除する
    Private Sub ListItemDelete(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim cmd As OleDbCommand = cn.CreateCommand()

        Dim intAddExpression As Integer = 0
        Dim intId As Integer
        Dim i As Integer
        Dim msg As String = "選択されたデータを 'TagListerLight' から削除します。よろしいですか？"
        ' The confirmation runs before the Try, so answering No leaves both the database and the
        ' list untouched.
        If MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        Try

            With ListView1
                For Each i In .SelectedIndices
                    ' intAddExpression counts rows already removed, which shifts each later index
                    ' down by one. With rows 2 and 5 selected, row 2 goes first, and the old row 5
                    ' is then found at 5 - 1 = 4. This relies on SelectedIndices being visited in
                    ' ascending order.
                    intId = CInt(Split(.Items(i - intAddExpression).Tag.ToString, " ")(0))

                    ' Only tblMainData is deleted here. The Id is the first field of the item's
                    ' Tag.
                    cmd.CommandText = "DELETE FROM tblMainData WHERE Id=" & intId
                    cmd.ExecuteNonQuery()

                    ListViewVirtualItemList.RemoveAt(i - intAddExpression)
                    intAddExpression += 1
                Next

                ' The virtual list is resized once, after all removals. The selection is cleared
                ' because the old indices no longer match.
                .VirtualListSize = ListViewVirtualItemList.Count
                .SelectedIndices.Clear()

                If .SelectedIndices.Count = 0 Then
                    ' Run and delete controls are disabled because nothing is selected any more.
                    Me.ToolStripMenuItemRun.Enabled = False
                    Me.ToolStripMenuItemDelete.Enabled = False
                    Me.ToolStripButtonRun.Enabled = False
                    Me.ToolStripButtonDelete.Enabled = False
                End If

                ' The status bar shows the new item count and a selection of 0.
                Me.ToolStripStatusLabel3.Text = "表示 : " & CStr(ListViewVirtualItemList.Count)
                Me.ToolStripStatusLabel4.Text = "選択 : 0"

            End With

        Catch ex As Exception
            Throw
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try

    End Sub

    ' エクスプローラを開く
    Private Sub ListItemOpenExplorer(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            ' With /select, Explorer shows the folder with the file highlighted. The path is
            ' quoted so that spaces in it survive.
            System.Diagnostics.Process.Start("explorer.exe", "/e, /select, """ & mstrPath & """")

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ' リセット
    Private Sub ListItemReset(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Resets every selected row. In tblMainData, RunCount goes to 0 and DateAccess to Null.
        ' All access-date rows are deleted, the run-count tag is set to 0, and the row's Tag and
        ' columns are updated to match.
        Dim cmd As OleDbCommand = cn.CreateCommand()

        Try

            With Me.ListView1

                Dim i As Integer
                Dim intId As Integer
                Dim intTagId As Integer

                Dim strArray As String()
                Dim intRate As Integer

                For i = 0 To .Items.Count - 1
                    If .Items(i).Selected Then

                        ' Tag fields 0 to 2 are Id, TagId and Rate. The fourth, the run count, is
                        ' rebuilt as 0 below.
                        strArray = Split(.Items(i).Tag.ToString, " ")
                        intId = CInt(strArray(0))
                        intTagId = CInt(strArray(1))
                        intRate = CInt(strArray(2))

                        ' 実行回数リセット
                        cmd.CommandText = "UPDATE tblMainData SET RunCount=0, DateAccess=Null WHERE Id=" & intId
                        cmd.ExecuteNonQuery()

                        ' アクセス日付
                        cmd.CommandText = "DELETE FROM tblTagData WHERE Id=" & intId & " AND TagId=" & conTagIdDateAccess
                        ' Removes every access-date row for the item, including all the rows
                        ' OpenListItem inserted, one per open.
                        cmd.ExecuteNonQuery()

                        ' 実行回数タグ (OpenListItem counts up from mintRunCount)
                        cmd.CommandText = "UPDATE tblTagData SET [Value]=0 WHERE Id=? AND TagId=?"
                        ' OleDb matches ? markers by position, so @Id must be added before @TagId;
                        ' the names play no part in matching.
                        cmd.Parameters.AddWithValue("@Id", intId)
                        cmd.Parameters.AddWithValue("@TagId", conTagIdRunCount)
                        cmd.ExecuteNonQuery()
                        ' Clearing leaves the reused cmd with no parameters for the next selected
                        ' row, whose first statements use no markers.
                        cmd.Parameters.Clear()
                        If intId = mintId Then mintRunCount = 0

                        .Items(i).Tag = Join( _
                                          New String() _
                                          { _
                                            intId.ToString, _
                                            intTagId.ToString, _
                                            intRate.ToString, _
                                            "0" _
                                          }, _
                                          " " _
                                        )
                        ' The access column is blanked and the run count set to "0". RedrawItems
                        ' then repaints just this row.
                        .Items(i).SubItems(7).Text = ""
                        .Items(i).SubItems(8).Text = "0"
                        .RedrawItems(i, i, True)

                    End If

                Next
            End With

        Catch ex As Exception
            Throw
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try

    End Sub

    ' クリップボードにコピー
    Private Sub ListItemTextCopy(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim i As Integer
            ' The Tag from InitializeContextMenu picks what to copy: 0 copies the item Text, any
            ' other value copies SubItems at that index.
            Dim intIndex As Integer = CInt(tsmi.Tag)
            Dim strText As String = ""
            With Me.ListView1
                If intIndex = 0 Then
                    For i = 0 To .Items.Count - 1
                        ' Each selected row adds one line ending in CRLF, in list order. For
                        ' selected titles A and B, the text is "A", CRLF, "B", CRLF.
                        If .Items(i).Selected Then strText &= .Items(i).Text & vbCrLf
                    Next
                Else
                    For i = 0 To .Items.Count - 1
                        If .Items(i).Selected Then strText &= .Items(i).SubItems(intIndex).Text & vbCrLf
                    Next
                End If
            End With

            ' With no selection, strText is empty, and Clipboard.SetText raises an exception for
            ' empty text, which the Catch rethrows.
            Windows.Forms.Clipboard.SetText(strText)

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#End Region

#Region "ListView"
    ' データを更新する (strValue は strSQL の ? に入る値)
    Private Sub RefreshListView(ByVal strSQL As String, Optional ByVal strValue As String = Nothing)

        ' Loads every row of strSQL into a new ListViewVirtualItemList, sorts it with
        ' ListViewVirtualItemSorter and shows it through ListView1 in virtual mode. The query must
        ' return Id, TagId, IsExist, Title, Name, Path, Extension, Size, DateUpdate, DateRegist,
        ' DateAccess and RunCount. It may hold one ? marker, filled by strValue.
        Dim intCount As Integer = 0
        Dim cnt As Integer = 0

        Dim cmd As OleDbCommand = cn.CreateCommand()
        Dim dr As OleDbDataReader = Nothing
        ' The single parameter is added before either query runs, so it fills the ? in both the
        ' COUNT wrapper and the list query, which reuse this cmd.
        If strValue IsNot Nothing Then cmd.Parameters.AddWithValue("@Value", strValue)
        ' The query and its value are stored before anything runs, so they are kept even if the
        ' load below fails.
        mstrListSQL = strSQL
        mstrListValue = strValue

        Try

            ' アイテム数取得
            cmd.CommandText = "SELECT COUNT(*) FROM (" & strSQL & ")"
            ' Wrapping strSQL as a subquery counts its rows up front. The count becomes the
            ' progress bar's Maximum.
            cnt = CInt(cmd.ExecuteScalar)

            ' A new list replaces the old one, so nothing from the previous load remains even if
            ' this load fails.
            ListViewVirtualItemList = New List(Of ListViewVirtualItem)

            With Me.ListView1

                .BeginUpdate()
                ' Mono refuses to clear the items of a list in virtual mode.
                .VirtualMode = False

                With .Items
                    .Clear()
                    Try

                        ' Run and delete controls are disabled because the reload leaves no
                        ' selection.
                        Me.ToolStripMenuItemRun.Enabled = False
                        Me.ToolStripMenuItemDelete.Enabled = False
                        Me.ToolStripButtonRun.Enabled = False
                        Me.ToolStripButtonDelete.Enabled = False

                        Me.ToolStripProgressBar1.Visible = True
                        Me.ToolStripProgressBar1.Value = 0

                        Me.ToolStripProgressBar1.Minimum = 0
                        Me.ToolStripProgressBar1.Maximum = cnt

                        cmd.CommandText = strSQL
                        dr = cmd.ExecuteReader()
                        Do While dr.Read
                            ' A Null DateAccess and other text columns become empty strings
                            ' through ToString. Size must be numeric for CLng.
                            ListViewVirtualItemList.Add( _
                                    New ListViewVirtualItem(CInt(dr("Id")), _
                                                            CInt(dr("TagId")), _
                                                            CBool(dr("IsExist")), _
                                                            dr("Title").ToString, _
                                                            dr("Name").ToString, _
                                                            dr("Path").ToString, _
                                                            dr("Extension").ToString, _
                                                            CLng(dr("Size")), _
                                                            dr("DateUpdate").ToString, _
                                                            dr("DateRegist").ToString, _
                                                            dr("DateAccess").ToString, _
                                                            CInt(dr("RunCount"))))

                            intCount += 1

                            ' Above 100 rows, the bar updates only every cnt/10 rows, rounded by
                            ' CInt. For example, 250 rows update at 25, 50 and so on, and 105 rows
                            ' round 10.5 to 10. Up to 100 rows, it updates on every row.
                            If cnt > 100 Then
                                If intCount Mod CInt(cnt / 10) = 0 Then
                                    Me.ToolStripProgressBar1.Value = intCount
                                End If
                            Else
                                Me.ToolStripProgressBar1.Value = intCount
                            End If

                        Loop
                    Catch ex As Exception
                        Throw
                    Finally

                        ' Runs even when reading fails: it hides the bar, shows how many items
                        ' were loaded, and closes the reader and command.
                        Me.ToolStripProgressBar1.Visible = False
                        Me.ToolStripStatusLabel3.Text = "表示 : " & CStr(ListViewVirtualItemList.Count)
                        Me.ToolStripStatusLabel4.Text = "選択 : 0"

                        If Not dr Is Nothing Then dr.Close()
                        If Not cmd Is Nothing Then cmd.Dispose()
                    End Try
                End With

                ' Sorting works on the in-memory list, so display order comes from
                ' ListViewVirtualItemSorter rather than any ORDER BY in strSQL.
                ListViewVirtualItemList.Sort(Me.ListViewVirtualItemSorter)

                ' The virtual size is taken from the sorted list before virtual mode is turned
                ' back on; EndUpdate then lets the list repaint.
                .VirtualListSize = ListViewVirtualItemList.Count
                .VirtualMode = True

                .EndUpdate()

            End With

        Catch ex As Exception
            Throw
        End Try

    End Sub
#End Region

End Class
