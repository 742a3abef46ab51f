' Edits the external application definitions in tblExternalApplicationDef inside one database
' transaction that lasts as long as the form is open. Loading binds the window-style combo and
' fills the tree from the table in Priority order, with each node tagged by its AppliId and shown
' with its icon. Selecting a node loads that row into the edit controls. Most control handlers
' then write their single change to the selected row at once, always through commands enlisted in
' mtx, so later reads in the form see the uncommitted edits. OK sets the commit flag, and closing
' then commits and, when mblnUpdateFlg is set, notifies Form1; any other close rolls back every
' change made in the session.
Imports System.Data.OleDb
Imports System.IO
Imports System.Environment
''' <summary>
''' mtx is begun on the shared connection cn by a field initializer, so it opens when the form
''' instance is constructed and stays open until FormClosed commits or rolls it back and disposes
''' it. mblnCommitFlg is set only by the OK button.
''' </summary>
Public Class Form6

    ''' <summary>トランザクション</summary>
    Private mtx As OleDbTransaction = cn.BeginTransaction
    ''' <summary>コミットすべきかどうか示すフラグ</summary>
    Private mblnCommitFlg As Boolean
    ''' <summary>データが更新されたかどうかを示すフラグ</summary>
    Private mblnUpdateFlg As Boolean

    ''' <summary>
    ''' フォーム表示時の処理
    ''' </summary>
    Private Sub Form6_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Both flags start False on each load, so a close without pressing OK rolls back and the
        ' parent is not notified.
        mblnCommitFlg = False
        mblnUpdateFlg = False
        Try
            ' ComboBox2 must be bound before the tree is filled, because InitializeTreeView ends
            ' in RefreshForm, which reloads the selected row and sets ComboBox2.SelectedValue from
            ' its WindowStyle column.
            InitializeComboBox2()
            InitializeTreeView()
        Catch ex As Exception
            ' A load failure is shown but does not stop the form from opening; the transaction
            ' stays open and is still ended when the form closes.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' フォームが閉じた後の処理
    ''' </summary>
    Private Sub Form6_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Only Button1 sets the commit flag. Closing by Cancel, by the window's close box or
            ' in any other way takes the Rollback branch, which undoes every insert, update and
            ' delete the handlers made through mtx during the session.
            If mblnCommitFlg Then

                'コミット
                mtx.Commit()

                ' The parent is notified only after the commit, so it sees the committed settings.
                ' It is notified only when mblnUpdateFlg was set by adding, deleting, leaving
                ' the name box or changing the path.
                If mblnUpdateFlg Then


                    '外部アプリケーション設定が更新されたとき

                    '親フォームにルートノードの更新を通知
                    Form1.AfterUpdateAppliSetting()

                End If

            Else
                'ロールバック
                mtx.Rollback()
            End If
        Catch ex As Exception
            ' Commit or rollback errors are rethrown only after the Finally block has disposed the
            ' transaction, so mtx does not outlive this handler either way.
            Throw
        Finally
            If Not mtx Is Nothing Then
                mtx.Dispose()
                mtx = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ComboBox2を初期化する
    ''' </summary>
    Private Sub InitializeComboBox2()
        Try
            '実行指定用のComboBoxを初期化
            'データ定義
            Dim dt As New DataTable()
            ' The table holds one row per offered ProcessWindowStyle member: Id is the enum value
            ' and Name the display text. SelectedValue therefore yields the integer stored in the
            ' WindowStyle column; for example, Maximized gives 3. Only Normal, Minimized and
            ' Maximized are offered.
            With dt.Columns
                .Add("Id", GetType(Integer))
                .Add("Name", GetType(String))
            End With
            With dt.Rows
                .Add(System.Diagnostics.ProcessWindowStyle.Normal, conWinStyleNameNormal)
                .Add(System.Diagnostics.ProcessWindowStyle.Minimized, conWinStyleNameMinimized)
                .Add(System.Diagnostics.ProcessWindowStyle.Maximized, conWinStyleNameMaximized)
            End With
            'コンボボックスに対するデータのバインド
            With Me.ComboBox2
                .DataSource = dt
                .ValueMember = "Id"
                .DisplayMember = "Name"
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' ツリー表示を初期化する
    ''' </summary>
    Private Sub InitializeTreeView()
        ' Every command in this form is created with mtx. OleDbCommand requires this while its
        ' connection has a pending transaction, and it also lets the command see rows already
        ' changed in this session.
        Dim cms As New OleDbCommand("", cn, mtx)
        Dim dr As OleDbDataReader
        Dim ico As Icon = Nothing
        Dim node As TreeNode = Nothing
        ' Errors propagate to Form6_Load, which shows them; the Finally block still disposes the
        ' icon and the command.
        Try
            ' The tree is cleared and rebuilt from scratch, so a second load does not duplicate
            ' nodes.
            With Me
                'いったんツリーをクリアする
                .TreeView1.Nodes.Clear()

                '外部アプリケーション定義テーブル全体をソートして読み込む
                cms.CommandText = "SELECT * FROM tblExternalApplicationDef ORDER BY Priority"
                ' Rows come back in ascending Priority, which gives the tree its display order. A
                ' definition added by Button3 gets the highest Priority, so it also appears last
                ' on the next load.
                dr = cms.ExecuteReader()

                ' Each row becomes one root node whose Tag holds the AppliId value as read; later
                ' handlers turn it back into an integer with CInt.
                Do While dr.Read()

                    '親ノードを新規作成
                    node = .TreeView1.Nodes.Add(dr("Name").ToString())
                    '親ノードのタグをアプリケーションIDにする
                    node.Tag = dr("AppliId")

                    ' The icon is taken from the file at Path only when that file exists.
                    ' Otherwise the node falls back to image index 0 of ImageList1, so a moved or
                    ' missing executable still shows a node.
                    If File.Exists(dr("Path").ToString()) Then
                        '実行ファイルのパスからアイコンを取得
                        ico = Icon.ExtractAssociatedIcon(dr("Path").ToString())
                        'アイコンを表示しておく
                        .ImageList1.Images.Add(dr("AppliId").ToString(), ico)
                        ' The extracted icon is disposed once it has been added to the list, so
                        ' each iteration releases its own icon; the Finally block disposes
                        ' whatever ico still refers to.
                        ico.Dispose()
                        ' ImageKey and SelectedImageKey both use the AppliId string, the same key
                        ' the icon was just added under, so the node keeps its icon when selected.
                        node.ImageKey = dr("AppliId").ToString()
                        node.SelectedImageKey = dr("AppliId").ToString()
                    Else
                        '初期表示用アイコン
                        node.ImageIndex = 0
                        node.SelectedImageIndex = 0
                    End If

                Loop

                dr.Close()

            End With

            'フォームの表示を更新する
            RefreshForm()

        Catch ex As Exception
            Throw
        Finally
            node = Nothing
            If Not ico Is Nothing Then
                ico.Dispose()
                ico = Nothing
            End If
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' OKボタン押下時の処理
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Close raises FormClosed, which reads the flag set just before it, so this order of steps
        ' is what makes OK commit the session.
        Try
            'データコミットフラグをON
            mblnCommitFlg = True
            '閉じる
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下時の処理
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Cancel only closes the form. With mblnCommitFlg still False, FormClosed rolls back all
        ' edits made since the form opened.
        Try
            '閉じる
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' 追加ボタン押下時の処理
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim cms As New OleDbCommand("", cn, mtx)
        Dim ico As Icon = Nothing
        Dim intNewId As Integer, intNewPriority As Integer
        Dim node As TreeNode = Nothing
        Try
            Dim strName As String
            Dim strPath As String
            Dim strWorkingDirectory As String
            With Me
                '外部アプリケーションの選択
                .OpenFileDialog1.InitialDirectory = .TextBox2.Text
                .OpenFileDialog1.Filter = "EXE Files (*.exe)|*.exe"
                .OpenFileDialog1.RestoreDirectory = True
                .OpenFileDialog1.FileName = Path.GetFileName(.TextBox2.Text)
                If .OpenFileDialog1.ShowDialog = DialogResult.OK Then
                    strPath = .OpenFileDialog1.FileName
                    'アプリケーション定義のデフォルト値をセット
                    strName = Path.GetFileNameWithoutExtension(strPath)
                    strWorkingDirectory = Path.GetDirectoryName(strPath)
                    'アイコンをバックアップしておく
                    ico = Icon.ExtractAssociatedIcon(strPath)

                    '新しいアプリケーションIDを決定
                    cms.CommandText = "SELECT MAX(AppliId) FROM tblExternalApplicationDef"
                    ' MAX over an empty table returns DBNull, so the first definition gets id 1.
                    ' Otherwise the new id is one more than the largest; ids 1, 2 and 5 give 6.
                    If IsDBNull(cms.ExecuteScalar()) Then
                        intNewId = 1
                    Else
                        intNewId = CInt(cms.ExecuteScalar()) + 1
                    End If

                    '新しい優先度を決定
                    cms.CommandText = "SELECT MAX(Priority) FROM tblExternalApplicationDef"
                    ' Priority follows the same rule, so a new entry sorts after every existing
                    ' one; with priorities 1 to 4 it gets 5.
                    If IsDBNull(cms.ExecuteScalar()) Then
                        intNewPriority = 1
                    Else
                        intNewPriority = CInt(cms.ExecuteScalar()) + 1
                    End If

                    'イメージリストにアイコンの追加
                    If .ImageList1.Images.ContainsKey(intNewId.ToString()) Then
                        .ImageList1.Images.RemoveByKey(intNewId.ToString())
                    End If
                    .ImageList1.Images.Add(intNewId.ToString(), ico)

                    'ノードの追加
                    node = .TreeView1.Nodes.Add(strName)
                    node.ImageKey = intNewId.ToString()
                    node.SelectedImageKey = intNewId.ToString()
                    ' The Tag here is the id as a string, while loaded nodes hold the database
                    ' value; both convert with CInt in the handlers that read it.
                    node.Tag = intNewId.ToString()

                    '外部アプリケーション定義へのインサート
                    cms.CommandText = "INSERT INTO tblExternalApplicationDef VALUES(" & _
                        intNewId.ToString() & _
                        "," & _
                        "?" & _
                        "," & _
                        "?" & _
                        "," & _
                        "''" & _
                        "," & _
                        "''" & _
                        "," & _
                        "0" & _
                        "," & _
                        "''" & _
                        "," & _
                        "?" & _
                        "," & _
                        intNewPriority.ToString() & _
                        ")"
                    ' The INSERT has no column list, so its values must follow the table's column
                    ' order. OleDb binds each ? by position, not by name, so these three
                    ' parameters must be added in the order Name, Path, WorkingDirectory to fill
                    ' the first, second and third placeholders.
                    cms.Parameters.AddWithValue("@Name", strName)
                    cms.Parameters.AddWithValue("@Path", strPath)
                    cms.Parameters.AddWithValue("@WorkingDirectory", strWorkingDirectory)
                    ' The row is inserted before the node is selected, because selecting it raises
                    ' TreeView1_AfterSelect, which reads this row back through the same
                    ' transaction to fill the edit controls.
                    cms.ExecuteNonQuery()

                    '追加したノードを選択状態にする
                    .TreeView1.SelectedNode = node

                End If

            End With

            'フォームに表示
            RefreshForm()

            '基本タブを表示状態に
            TabControl1.SelectedTab = TabPage1
            ' Focus goes to the name box so the default name can be changed at once. Leaving the
            ' box runs TextBox1_LostFocus, which saves the name and renames the node.
            TextBox1.Focus()

            '更新フラグ
            mblnUpdateFlg = True

        Catch ex As Exception
            ' Errors are shown here rather than rethrown, so the form stays open and the
            ' transaction remains active.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            node = Nothing
            If Not ico Is Nothing Then
                ico.Dispose()
                ico = Nothing
            End If
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 削除ボタン押下時処理
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim cms As New OleDbCommand("", cn, mtx)
        Dim strTag As String
        Try
            ' Reading the selected node's Tag needs a selection. RefreshForm disables this button
            ' when the tree is empty and otherwise selects a node; an exception raised here is
            ' shown by the Catch below.
            With Me
                'ノードの削除
                ' → 紐づいているタグ定義のアプリケーションIDはnullにする
                strTag = .TreeView1.SelectedNode.Tag.ToString()

                '紐づいているタグ定義を更新
                cms.CommandText = "UPDATE tblTagDef SET AppliId=Null WHERE AppliId=" & strTag
                ' Tag definitions are unlinked before the definition row is deleted, so no
                ' tblTagDef row is left pointing at the removed AppliId. Both statements run in
                ' mtx and are undone together on rollback.
                cms.ExecuteNonQuery()

                '外部アプリケーション定義を削除
                cms.CommandText = "DELETE FROM tblExternalApplicationDef WHERE AppliId=" & strTag
                cms.ExecuteNonQuery()

                'ツリーから選択ノードを削除
                .TreeView1.SelectedNode.Remove()

                ' RefreshForm then reloads the remaining selection, choosing the first node if
                ' none is selected, or clears and disables the edit controls when the tree is
                ' empty.
                .TreeView1.Focus()

            End With

            'フォームに反映
            RefreshForm()

            '更新フラグON
            mblnUpdateFlg = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' アプリケーションファイル選択ボタン押下時
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Try
            With Me
                '外部アプリケーションの選択
                .OpenFileDialog1.InitialDirectory = .TextBox2.Text
                .OpenFileDialog1.Filter = "EXE Files (*.exe)|*.exe"
                .OpenFileDialog1.RestoreDirectory = True
                .OpenFileDialog1.FileName = Path.GetFileName(.TextBox2.Text)
                ' Cancelling the dialog leaves the path, the database and the update flag
                ' untouched.
                If .OpenFileDialog1.ShowDialog = DialogResult.OK Then
                    .TextBox2.Text = .OpenFileDialog1.FileName
                    ' Set in code, the path is not Modified, so it is written here.
                    UpdateAppliDef()
                    mblnUpdateFlg = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' 作業フォルダ選択ボタン押下時
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Try
            With Me
                '作業フォルダの選択
                .FolderBrowserDialog1.ShowNewFolderButton = False
                .FolderBrowserDialog1.SelectedPath = .TextBox4.Text
                If .FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                    .TextBox4.Text = .FolderBrowserDialog1.SelectedPath
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' フォームの表示を更新する
    ''' </summary>
    Private Sub RefreshForm()

        Try
            ' This method is the one place that switches the edit controls between the empty-tree
            ' state and the editing state; it is called after the tree is loaded, after an add and
            ' after a delete.
            With Me
                '追加された項目数
                If .TreeView1.Nodes.Count = 0 Then

                    '全ての項目がなくなったら削除ボタンも押せないようにする
                    .TextBox1.Text = ""
                    ' Only the name and path boxes are cleared; the other controls keep their last
                    ' contents but are disabled.
                    .TextBox2.Text = ""
                    .Button3.Focus()
                    .Button4.Enabled = False
                    .TextBox1.Enabled = False
                    .TextBox2.Enabled = False
                    .Button5.Enabled = False
                    .ComboBox1.Enabled = False
                    .ComboBox2.Enabled = False
                    .ComboBox3.Enabled = False
                    .TextBox3.Enabled = False
                    .ListBox1.Enabled = False
                    .TextBox4.Enabled = False
                    .Button6.Enabled = False
                    .RadioButton1.Enabled = False
                    .RadioButton2.Enabled = False
                    .RadioButton3.Enabled = False
                    .RadioButton4.Enabled = False

                Else

                    '何か項目が追加されたら削除ボタンを押せるようにする
                    .Button4.Enabled = True
                    ' TextBox4 and Button6 are left to TreeView1_AfterSelect, which enables them
                    ' only when the stored working directory matches none of the preset choices.
                    .TextBox1.Enabled = True
                    .TextBox2.Enabled = True
                    .Button5.Enabled = True
                    .ComboBox1.Enabled = True
                    .ComboBox2.Enabled = True
                    .ComboBox3.Enabled = True
                    .TextBox3.Enabled = True
                    .ListBox1.Enabled = True

                    .RadioButton1.Enabled = True
                    .RadioButton2.Enabled = True
                    .RadioButton3.Enabled = True
                    .RadioButton4.Enabled = True

                    ' Selecting the first node when none is selected gives the call below a node
                    ' to read. The explicit AfterSelect call reloads the fields from the database
                    ' even when the selection did not change, in which case no event would have
                    ' been raised.
                    If .TreeView1.SelectedNode Is Nothing Then
                        'ノードが何も選択されてなければ先頭を選択
                        .TreeView1.SelectedNode = .TreeView1.Nodes(0)
                    End If
                    '選択ノードの項目を再表示する
                    TreeView1_AfterSelect(New Object(), New TreeViewEventArgs(.TreeView1.SelectedNode, TreeViewAction.ByMouse))

                End If

            End With
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' 外部アプリケーション定義を更新する
    ''' </summary>
    Private Sub UpdateAppliDef()
        ' Button5 calls this after choosing a file. It writes the name, path and window style of
        ' the selected row together, reading each value from its control.
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim intAppliId As Integer, intWindowStyle As Integer
            Dim strName As String, strPath As String
            With Me
                '外部アプリケーションIDを取得
                intAppliId = CInt(.TreeView1.SelectedNode.Tag)
                '名称を取得
                strName = .TextBox1.Text.Trim()
                'アプリケーションパスを取得
                strPath = .TextBox2.Text.Trim()
                'ウィンドウスタイルを取得
                intWindowStyle = CInt(.ComboBox2.SelectedValue)
                '更新
                cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                    "Name=?," & _
                    "Path=?," & _
                    "WindowStyle=" & intWindowStyle & _
                    " WHERE AppliId=" & intAppliId
                ' Name and Path are bound in placeholder order. The window style and id are
                ' integers from CInt and are placed into the statement text directly.
                cms.Parameters.AddWithValue("@Name", strName)
                cms.Parameters.AddWithValue("@Path", strPath)

                cms.ExecuteNonQuery()

            End With
        Catch ex As Exception
            Throw
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ノードクリック時処理
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim cms As New OleDbCommand("", cn, mtx)
        Dim dr As OleDbDataReader = Nothing
        Try
            Dim intAppliId As Integer
            ' e.Node is used rather than SelectedNode because RefreshForm calls this handler
            ' directly, with a constructed event argument that carries the node.
            With Me
                '選択された外部アプリケーションIDを取得
                intAppliId = CInt(e.Node.Tag)

                '選択された外部アプリケーションのデータを表示
                cms.CommandText = "SELECT * FROM tblExternalApplicationDef " & _
                    "WHERE AppliId=" & intAppliId
                dr = cms.ExecuteReader()

                ' When no row matches the id, the controls keep the values of the previously shown
                ' definition.
                If dr.Read() Then

                    .TextBox1.Text = dr("Name").ToString()
                    .TextBox2.Text = dr("Path").ToString()
                    .ComboBox1.SelectedItem = dr("AccessKey").ToString()
                    ' WindowStyle is matched against ComboBox2's Id column, the ProcessWindowStyle
                    ' integer bound in InitializeComboBox2.
                    .ComboBox2.SelectedValue = dr("WindowStyle")
                    .ComboBox3.SelectedItem = dr("Verb").ToString()
                    .TextBox3.Text = dr("Arguments").ToString()
                    .TextBox4.Text = dr("WorkingDirectory").ToString()

                    ' The radio choice is inferred from the stored folder, tested in this order:
                    ' empty is case 1, the Personal special folder is case 2, the executable's own
                    ' folder is case 3, and anything else is case 4. For Path C:\Tools\app.exe and
                    ' WorkingDirectory C:\Tools, the third case matches; if the executable sits in
                    ' the Personal folder, the second case wins first.
                    Select Case dr("WorkingDirectory").ToString()
                        Case ""
                            .RadioButton1.Checked = True
                            .TextBox4.Enabled = False
                            .Button6.Enabled = False
                        Case GetFolderPath(SpecialFolder.Personal)
                            .RadioButton2.Checked = True
                            .TextBox4.Enabled = False
                            .Button6.Enabled = False
                        Case Path.GetDirectoryName(dr("Path").ToString())
                            .RadioButton3.Checked = True
                            .TextBox4.Enabled = False
                            .Button6.Enabled = False
                        Case Else
                            .RadioButton4.Checked = True
                            .TextBox4.Enabled = True
                            .Button6.Enabled = True
                    End Select

                End If
                dr.Close()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' A folder lookup that throws leaves the reader open; it is closed here in all cases.
            If Not dr Is Nothing Then dr.Close()
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' テキスト1がフォーカスロストした時の処理
    ''' </summary>
    Private Sub TextBox1_LostFocus(sender As Object, e As System.EventArgs) Handles TextBox1.LostFocus
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim windowStyle As Integer
            Dim strName As String
            Dim strPath As String
            With Me
                ' Modified is set only by typing, so tabbing through the box without editing skips
                ' the write. The node text changes only after the row has been saved.
                If .TextBox1.Modified Then
                    '項目が変更されていれば内容を更新

                    appliId = CInt(.TreeView1.SelectedNode.Tag)
                    strName = .TextBox1.Text.Trim()
                    strPath = .TextBox2.Text.Trim()
                    ' Name, path and window style are all rewritten, so a path typed in TextBox2
                    ' but not yet saved is stored here as well.
                    windowStyle = CInt(.ComboBox2.SelectedValue)

                    '選択された項目の情報を更新
                    cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                        "Name=?," & _
                        "Path=?," & _
                        "WindowStyle=" & windowStyle & _
                        " WHERE AppliId=" & appliId
                    cms.Parameters.AddWithValue("@Name", strName)
                    cms.Parameters.AddWithValue("@Path", strPath)

                    cms.ExecuteNonQuery()

                    '選択されたノードに名前を設定
                    .TreeView1.SelectedNode.Text = .TextBox1.Text.Trim()
                    'ツリーを再描画
                    .TreeView1.Refresh()

                    'フォーカスロスト後の項目変更も検知するためリセット
                    .TextBox1.Modified = False

                End If

                mblnUpdateFlg = True

            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' テキスト2がフォーカスロストした時の処理
    ''' </summary>
    Private Sub TextBox2_LostFocus(sender As Object, e As System.EventArgs) Handles TextBox2.LostFocus
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim strPath As String
            With Me
                ' Only the Path column is written here; the node keeps the icon extracted at load
                ' or add time.
                If .TextBox2.Modified Then
                    '項目が変更されていればアプリケーションパスを更新

                    appliId = CInt(.TreeView1.SelectedNode.Tag)
                    strPath = .TextBox2.Text.Trim()

                    '選択された外部アプリケーションの項目を変更
                    cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                        "Path=?" & _
                        " WHERE AppliId=" & appliId
                    cms.Parameters.AddWithValue("@Path", strPath)

                    cms.ExecuteNonQuery()

                    'フォーカスロスト後の項目変更も検知するためリセット
                    .TextBox2.Modified = False

                    mblnUpdateFlg = True

                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' コンボボックス1選択時処理
    ''' </summary>
    Private Sub ComboBox1_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownClosed
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim strAccessKey As String
            With Me
                ' DropDownClosed fires whether or not the choice changed, so the current item is
                ' written each time. With nothing selected the handler leaves without writing, and
                ' Finally still disposes the command.
                If .ComboBox1.SelectedItem Is Nothing Then Exit Sub

                appliId = CInt(.TreeView1.SelectedNode.Tag)
                strAccessKey = .ComboBox1.SelectedItem.ToString()

                '選択された外部アプリケーションのアクセスキーを設定
                cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                    "AccessKey=?" & _
                    " WHERE AppliId=" & appliId
                cms.Parameters.AddWithValue("@AccessKey", strAccessKey)

                cms.ExecuteNonQuery()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' コンボボックス2選択時処理
    ''' </summary>
    Private Sub ComboBox2_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox2.DropDownClosed
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim intWindowStyle As Integer
            With Me
                If .ComboBox2.SelectedItem Is Nothing Then Exit Sub

                appliId = CInt(.TreeView1.SelectedNode.Tag)
                ' SelectedValue comes from the Id column, so the stored value is the
                ' ProcessWindowStyle integer; for example, Minimized stores 2.
                intWindowStyle = CInt(.ComboBox2.SelectedValue)

                '選択された外部アプリケーションのWindowStyleを設定
                cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                    "WindowStyle=" & intWindowStyle & _
                    " WHERE AppliId=" & appliId

                cms.ExecuteNonQuery()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' コンボボックス3選択時処理
    ''' </summary>
    Private Sub ComboBox3_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox3.DropDownClosed
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim strVerb As String
            With Me
                ' The verb follows the same pattern as the access key: the selected text is stored
                ' as it is.
                If .ComboBox3.SelectedItem Is Nothing Then Exit Sub

                appliId = CInt(.TreeView1.SelectedNode.Tag)
                strVerb = .ComboBox3.SelectedItem.ToString()

                '選択された外部アプリケーションのVerbを設定
                cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                    "Verb=?" & _
                    " WHERE AppliId=" & appliId
                cms.Parameters.AddWithValue("@Verb", strVerb)

                cms.ExecuteNonQuery()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' テキスト3がフォーカスロストした時の処理
    ''' </summary>
    Private Sub TextBox3_LostFocus(sender As Object, e As System.EventArgs) Handles TextBox3.LostFocus
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim Arguments As String
            With Me
                ' Arguments are trimmed before they are stored, so leading or trailing spaces in
                ' the box are not kept.
                If .TextBox3.Modified Then
                    '項目が変更されていればパラメータを更新

                    appliId = CInt(.TreeView1.SelectedNode.Tag)
                    Arguments = .TextBox3.Text.Trim()

                    '選択された外部アプリケーションの項目を変更
                    cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                        "Arguments=?" & _
                        " WHERE AppliId=" & appliId
                    cms.Parameters.AddWithValue("@Arguments", Arguments)

                    cms.ExecuteNonQuery()

                    'フォーカスロスト後の項目変更も検知するためリセット
                    .TextBox3.Modified = False

                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' パラメータを選択したときの挙動
    ''' </summary>
    Private Sub ListBox1_DoubleClick(sender As Object, e As System.EventArgs) Handles ListBox1.DoubleClick
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim Arguments As String
            ' The chosen item is appended directly to the existing arguments with no separator.
            ' When no item is selected, & treats Nothing as an empty string, so the text is
            ' unchanged.
            With Me
                'パラメータを追加
                .TextBox3.Text = .TextBox3.Text & .ListBox1.SelectedItem

                ' Text set in code does not mark TextBox3 as Modified, so the combined arguments
                ' are written here rather than on focus loss.
                appliId = CInt(.TreeView1.SelectedNode.Tag)
                Arguments = .TextBox3.Text.Trim()

                '選択された外部アプリケーションの項目を変更
                cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                    "Arguments=?" & _
                    " WHERE AppliId=" & appliId
                cms.Parameters.AddWithValue("@Arguments", Arguments)

                cms.ExecuteNonQuery()

            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 作業フォルダラジオボタン1クリック時の処理
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As System.EventArgs) Handles RadioButton1.Click
        Try
            ' Each radio button passes its position, 1 to 4, which matches the case numbers
            ' TreeView1_AfterSelect uses when it infers the choice from the stored folder.
            UpdateRadioButtonWorkingDirectory(1)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' 作業フォルダラジオボタン2クリック時の処理
    ''' </summary>
    Private Sub RadioButton2_Click(sender As Object, e As System.EventArgs) Handles RadioButton2.Click
        Try
            UpdateRadioButtonWorkingDirectory(2)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' 作業フォルダラジオボタン3クリック時の処理
    ''' </summary>
    Private Sub RadioButton3_Click(sender As Object, e As System.EventArgs) Handles RadioButton3.Click
        Try
            UpdateRadioButtonWorkingDirectory(3)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' 作業フォルダラジオボタン4クリック時の処理
    ''' </summary>
    Private Sub RadioButton4_Click(sender As Object, e As System.EventArgs) Handles RadioButton4.Click
        Try
            UpdateRadioButtonWorkingDirectory(4)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' 作業フォルダラジオボタン各クリック時の処理
    ''' </summary>
    Private Sub UpdateRadioButtonWorkingDirectory(intValue As Integer)
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim strWorkingDirectory As String
            With Me

                ' Cases 1 to 3 replace the folder text and lock the box. Case 4 keeps whatever
                ' text is shown and unlocks the box and the browse button, so that text is what
                ' gets stored until the user edits it.
                Select Case intValue
                    Case 1
                        .TextBox4.Text = ""
                        .TextBox4.Enabled = False
                        .Button6.Enabled = False
                    Case 2
                        'TextBox4.Text = マイドキュメントフォルダ
                        .TextBox4.Text = GetFolderPath(SpecialFolder.Personal)
                        .TextBox4.Enabled = False
                        .Button6.Enabled = False
                    ' The executable's folder is taken from the path text: C:\Tools\app.exe gives
                    ' C:\Tools.
                    Case 3
                        'TextBox4.Text = リンク先のフォルダ
                        .TextBox4.Text = Path.GetDirectoryName(.TextBox2.Text.ToString())
                        .TextBox4.Enabled = False
                        .Button6.Enabled = False
                    Case 4
                        'TextBox4はアクティブに
                        .TextBox4.Enabled = True
                        .Button6.Enabled = True
                End Select

                ' The write happens on every click, including a click on the button that is
                ' already checked.
                appliId = CInt(.TreeView1.SelectedNode.Tag)
                strWorkingDirectory = .TextBox4.Text.Trim()

                cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                    "WorkingDirectory=?" & _
                    " WHERE AppliId=" & appliId
                cms.Parameters.AddWithValue("@WorkingDirectory", strWorkingDirectory)

                cms.ExecuteNonQuery()

            End With
        Catch ex As Exception
            ' Errors are rethrown to the radio-button handler that called this method, which shows
            ' them.
            Throw
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' テキスト4がフォーカスロストした時の処理
    ''' </summary>
    Private Sub TextBox4_LostFocus(sender As Object, e As System.EventArgs) Handles TextBox4.LostFocus
        Dim cms As New OleDbCommand("", cn, mtx)
        Try
            Dim appliId As Integer
            Dim strWorkingDirectory As String
            With Me
                ' Modified is set by typing only; text placed by code leaves it False, so this
                ' handler writes nothing in that case.
                If .TextBox4.Modified Then
                    '項目が変更されていれば作業フォルダを更新

                    appliId = CInt(.TreeView1.SelectedNode.Tag)
                    strWorkingDirectory = .TextBox4.Text.Trim()

                    '選択された外部アプリケーションの項目を変更
                    cms.CommandText = "UPDATE tblExternalApplicationDef SET " & _
                        "WorkingDirectory=?" & _
                        " WHERE AppliId=" & appliId
                    cms.Parameters.AddWithValue("@WorkingDirectory", strWorkingDirectory)

                    cms.ExecuteNonQuery()

                    'フォーカスロスト後の項目変更も検知するためリセット
                    .TextBox4.Modified = False

                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cms Is Nothing Then
                cms.Dispose()
                cms = Nothing
            End If
        End Try
    End Sub
End Class
