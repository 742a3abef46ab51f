' Lets the user edit, inside one database transaction, a tree of file-read definitions in
' tblFileReadDef, using tags from tblTagDef. The constructor opens the transaction on Module1.cn,
' and every command in the form is bound to it. Closing the form commits when OK was pressed and
' rolls back otherwise. InitializeTreeView fills TreeView1 with definitions and TreeView2 with the
' tags to choose from. The Add, Delete, Up and Down buttons change the table and the tree nodes
' together. The two AfterSelect handlers recompute which buttons are enabled from both trees'
' current selections and the existence flags.
Imports System.Data.OleDb
Public Class Form5
    '
    ' モジュールレベル変数宣言部
    '
    Dim mtx As OleDb.OleDbTransaction           ' 現在進行中のトランザクションオブジェクト
    Dim mblnInitializeFlag As Boolean
    ''' <summary>
    ''' Set only by the OK button; FormClosed reads it to choose between Commit and Rollback, so any
    ''' other way of closing discards all edits.
    ''' </summary>
    Dim mblnCommitFlg As Boolean
    ''' <summary>
    ''' True once at least one data or keyword tag has been loaded into TreeView2; the Add button
    ''' can only be enabled while it is set.
    ''' </summary>
    Dim mblnTagExist As Boolean
    ''' <summary>
    ''' True once TreeView1 has at least one root definition; TreeView2_AfterSelect enables Add only
    ''' while it is set.
    ''' </summary>
    Dim mblnDefExist As Boolean

    ''' <summary>
    ''' The transaction is started before InitializeComponent, so it already exists when Load builds
    ''' the trees; every OleDbCommand in this form passes mtx and runs inside it.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        mtx = _
            Module1.cn.BeginTransaction()
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mblnCommitFlg = False
            mblnInitializeFlag = True
            mblnInitializeFlag = False
            Me.InitializeTreeView()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Ends the transaction opened in the constructor. Commit happens only if Button1 set
    ''' mblnCommitFlg, and any failure is rethrown. The Finally block disposes mtx in every case, so
    ''' a reused form instance would have no transaction.
    ''' </summary>
    Private Sub Form5_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            If mblnCommitFlg Then
                mtx.Commit()
            Else
                mtx.Rollback()
            End If
        Catch ex As Exception
            Throw
        Finally
            If Not mtx Is Nothing Then
                mtx.Dispose()
                mtx = Nothing
            End If
        End Try
    End Sub
    
    '
    ' ツリービューコントロールを初期化します。
    '
    Private Sub InitializeTreeView()
        ' Three commands are needed because a reader from cmd and one from cmd2 stay open while
        ' cmd3 runs the child-count query.
        Dim cmd As New OleDbCommand("", cn, mtx)
        Dim cmd2 As New OleDbCommand("", cn, mtx)
        Dim cmd3 As New OleDbCommand("", cn, mtx)
        Dim dr As OleDbDataReader
        Dim dr2 As OleDbDataReader
        Dim Sql As String
        Dim pnod As TreeNode = Nothing
        Dim cnod As TreeNode = Nothing
        ' Both flags are reset here, and the handlers invoked at the end of this method read them,
        ' so they must be correct before those calls.
        mblnDefExist = False
        mblnTagExist = False
        Dim blnFlg As Boolean
        Try
            With Me
                .TreeView1.Tag = ""
                .TreeView2.Tag = ""
                ' Each root is a base-type tblTagDef row whose Tag is its bare TagId. Its children
                ' are the tblFileReadDef rows with that SettingId and a Null ParentId, and deeper
                ' levels come from AddChildNode.
                With .TreeView1.Nodes
                    .Clear()
                    'ファイルパス型
                    Sql = "SELECT TagId,Name,ImageKey FROM tblTagDef WHERE TagType=" & conTagTypeBase & " ORDER BY Priority"
                    cmd.CommandText = Sql
                    dr = cmd.ExecuteReader
                    Do While dr.Read
                        pnod = .Add(dr("Name").ToString)
                        pnod.ImageIndex = conImageIndexFolderClosed
                        pnod.SelectedImageIndex = conImageIndexFolderOpened
                        ' Root nodes hold a bare TagId rather than a space-separated string;
                        ' Button3 reads it directly when IsRoot is true for the selection.
                        pnod.Tag = dr("TagId")
                        ' ParentId is always Null here, so ordering by ParentId,Priority
                        ' effectively orders the top-level definitions by Priority.
                        Sql = "SELECT tblRead.SeqId,tblRead.ParentId,tblRead.Priority,tblTagDef.Name,tblTagDef.ImageKey " _
                            & " FROM tblFileReadDef AS tblRead INNER JOIN tblTagDef ON tblRead.TagId=tblTagDef.TagId" _
                            & " WHERE tblRead.SettingId=" & dr("TagId").ToString _
                            & " AND tblRead.ParentId Is Null ORDER BY tblRead.ParentId,tblRead.Priority"
                        cmd2.CommandText = Sql
                        dr2 = cmd2.ExecuteReader
                        Do While dr2.Read
                            cnod = pnod.Nodes.Add(dr2("Name").ToString)
                            cnod.ImageIndex = conImageIndexFolderClosed
                            cnod.SelectedImageIndex = conImageIndexFolderOpened
                            ' Join with no delimiter uses a space, giving "SettingId SeqId
                            ' Priority", for example "3 12 2"; Button3 through Button6 split this
                            ' string on spaces and read the fields by position.
                            cnod.Tag = Join(New String() {dr("TagId").ToString, dr2("SeqId").ToString, dr2("Priority").ToString})
                            '子要素の有無をチェック
                            cmd3.CommandText = "SELECT COUNT(*) FROM tblFileReadDef WHERE ParentId=" & dr2("SeqId").ToString
                            ' AddChildNode is called only when at least one row has this SeqId as
                            ' ParentId, so leaf nodes cost one COUNT query and no extra reader.
                            If CInt(cmd3.ExecuteScalar) > 0 Then
                                Me.AddChildNode(dr("TagId"), dr2("SeqId"), cnod)
                                cnod.Expand()
                            End If
                        Loop
                        dr2.Close()
                        pnod.Expand()
                    Loop
                    dr.Close()
                End With
                ' TreeView2 gets up to two group headers, data tags and then keyword tags. Each
                ' header is created lazily on the first row, so a type with no rows has no header.
                With .TreeView2.Nodes
                    .Clear()
                    'タグ
                    blnFlg = True
                    cmd.CommandText = "SELECT TagId,Name,ImageKey FROM tblTagDef " _
                                    & "WHERE TagType=" & conTagTypeData & " ORDER BY Priority"
                    dr = cmd.ExecuteReader
                    Do While dr.Read
                        If blnFlg Then
                            pnod = .Add(conTagTypeNameData)
                            pnod.ImageIndex = conImageIndexFolderClosed
                            pnod.SelectedImageIndex = conImageIndexFolderOpened
                            blnFlg = False
                            mblnTagExist = True
                        End If
                        cnod = pnod.Nodes.Add(dr("Name").ToString)
                        cnod.ImageIndex = conImageIndexFolderClosed
                        cnod.SelectedImageIndex = conImageIndexFolderOpened
                        ' Tag nodes hold "TagType TagId". The handlers compare field 0 with
                        ' conTagTypeData, and Button3 takes field 1 as the tag to link.
                        cnod.Tag = Join(New String() {conTagTypeData.ToString, dr("TagId").ToString})
                    Loop
                    dr.Close()
                    If mblnTagExist Then
                        pnod.Expand()
                    End If
                    'キーワードタグ
                    blnFlg = True
                    ' Keyword tags are additionally ordered by Name and TagId, so equal priorities
                    ' still give a stable order.
                    cmd.CommandText = "SELECT TagId,Name,ImageKey FROM tblTagDef " _
                                    & "WHERE TagType=" & conTagTypeKeyword _
                                    & " ORDER BY Priority,Name,TagId"
                    dr = cmd.ExecuteReader
                    Do While dr.Read
                        If blnFlg Then
                            pnod = .Add(conTagTypeNameKeyword)
                            pnod.ImageIndex = conImageIndexFolderClosed
                            pnod.SelectedImageIndex = conImageIndexFolderOpened
                            blnFlg = False
                            mblnTagExist = True
                        End If
                        cnod = pnod.Nodes.Add(dr("Name").ToString)
                        cnod.ImageIndex = conImageIndexFolderClosed
                        cnod.SelectedImageIndex = conImageIndexFolderOpened
                        cnod.Tag = Join(New String() {conTagTypeKeyword.ToString, dr("TagId").ToString})
                    Loop
                    dr.Close()
                    ' If data tags exist but no keyword tags, pnod still points at the data header
                    ' here and it is just expanded again.
                    If mblnTagExist Then
                        pnod.Expand()
                    End If
                    ' Node 0 is always a group header, so the handler call leaves Add disabled. It
                    ' is called by hand with a synthetic argument, and at this point mblnDefExist
                    ' is still False.
                    If mblnTagExist Then
                        Me.TreeView2.SelectedNode = Me.TreeView2.Nodes(0)
                        TreeView2_AfterSelect(New Object, New TreeViewEventArgs(Me.TreeView2.SelectedNode, TreeViewAction.ByMouse))
                    End If
                End With
                ' With no base definitions there is nothing to add to, delete or reorder, so all
                ' four edit buttons are disabled.
                If .TreeView1.Nodes.Count = 0 Then
                    .Button3.Enabled = False
                    .Button4.Enabled = False
                    .Button5.Enabled = False
                    .Button6.Enabled = False
                Else
                    ' mblnDefExist must be set, and TreeView2 already filled, before the handler
                    ' call. TreeView1_AfterSelect reads mblnTagExist and TreeView2.SelectedNode to
                    ' decide on Add.
                    mblnDefExist = True
                    .TreeView1.SelectedNode = .TreeView1.Nodes(0)
                    TreeView1_AfterSelect(New Object, New TreeViewEventArgs(.TreeView1.SelectedNode, TreeViewAction.ByMouse))
                End If
            End With
        Catch ex As Exception
            Throw
        Finally
            pnod = Nothing
            cnod = Nothing
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
            If Not cmd2 Is Nothing Then
                cmd2.Dispose()
                cmd2 = Nothing
            End If
            If Not cmd3 Is Nothing Then
                cmd3.Dispose()
                cmd3 = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds, under pnod, every tblFileReadDef row whose ParentId is the given SeqId, ordered by
    ''' Priority, and recurses for each row that has children. The recursion depth follows the
    ''' ParentId chain. TagId is not used in the query; it is only copied into each node's Tag as
    ''' the SettingId field.
    ''' </summary>
    Private Sub AddChildNode(ByVal TagId As Integer _
                            , ByVal ParentId As Integer _
                            , ByRef pnod As TreeNode)
        Dim cmd As New OleDbCommand("", cn, mtx)
        Dim cmd2 As New OleDbCommand("", cn, mtx)
        Dim dr As OleDbDataReader
        Dim cnod As TreeNode
        Dim Sql As String
        Try
            Sql = "SELECT tblRead.SeqId,tblRead.ParentId,tblRead.Priority,tblTagDef.Name,tblTagDef.ImageKey " _
                & " FROM tblFileReadDef AS tblRead INNER JOIN tblTagDef ON tblRead.TagId=tblTagDef.TagId" _
                & " WHERE tblRead.ParentId=" & ParentId _
                & " ORDER BY tblRead.Priority"
            cmd.CommandText = Sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                cnod = pnod.Nodes.Add(dr("Name").ToString)
                cnod.ImageIndex = conImageIndexFolderClosed
                cnod.SelectedImageIndex = conImageIndexFolderOpened
                cnod.Tag = Join(New String() {TagId.ToString, dr("SeqId").ToString, dr("Priority").ToString})
                '子要素の有無をチェック
                cmd2.CommandText = "SELECT COUNT(*) FROM tblFileReadDef WHERE ParentId=" & dr("SeqId").ToString
                ' Each level opens its own reader and commands, so the parent level's reader
                ' remains open while the child levels run.
                If CInt(cmd2.ExecuteScalar) > 0 Then
                    Me.AddChildNode(TagId, dr("SeqId"), cnod)
                    cnod.Expand()
                End If
            Loop
            dr.Close()
            dr = Nothing
        Catch ex As Exception
            Throw
        Finally
            cnod = Nothing
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
            If Not cmd2 Is Nothing Then
                cmd2.Dispose()
                cmd2 = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes button state after an add or delete. An empty TreeView2 disables every edit
    ''' button; otherwise the TreeView1 selection handler recomputes them.
    ''' </summary>
    Private Sub InitializeForm()
        Try
            With Me
                If .TreeView2.Nodes.Count = 0 Then
                    '追加ボタン
                    .Button3.Enabled = False
                    '削除ボタン
                    .Button4.Enabled = False
                    ''上へボタン
                    .Button5.Enabled = False
                    ''下へボタン
                    .Button6.Enabled = False
                Else
                    .TreeView1_AfterSelect(New Object, New TreeViewEventArgs(.TreeView1.SelectedNode, TreeViewAction.ByMouse))
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Up (Button5) is enabled when the node has a previous sibling, and Down (Button6) when it has
    ''' a next sibling; for example, the first of three siblings gets Up off and Down on.
    ''' </summary>
    Private Sub RefreshPriorityButton(ByVal pnod As TreeNode)
        Try
            With Me
                If pnod.PrevNode Is Nothing And pnod.NextNode Is Nothing Then
                    ''上へボタン
                    .Button5.Enabled = False
                    ''下へボタン
                    .Button6.Enabled = False
                ElseIf pnod.PrevNode Is Nothing Then
                    ''上へボタン
                    .Button5.Enabled = False
                    ''下へボタン
                    .Button6.Enabled = True
                ElseIf pnod.NextNode Is Nothing Then
                    ''上へボタン
                    .Button5.Enabled = True
                    ''下へボタン
                    .Button6.Enabled = False
                Else
                    ''上へボタン
                    .Button5.Enabled = True
                    ''下へボタン
                    .Button6.Enabled = True
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub
    '
    ' OK
    '
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' The flag must be set before Close, because FormClosed decides between commit and
            ' rollback while the form is closing.
            Me.mblnCommitFlg = True
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    '
    ' キャンセル
    ' 
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            ' Leaving mblnCommitFlg False makes FormClosed roll back every insert, delete and
            ' reorder made in this session.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    '
    ' 追加ボタン
    ' 
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim cmd As New OleDbCommand("", cn, mtx)
        Dim parentid As Long
        Dim linkseq As Long
        Dim seqid As Long
        Dim priority As Long
        Dim TagId As Long
        Dim cnod As TreeNode
        Dim arr() As String
        Try
            With Me
                ' At a root the new row gets a Null ParentId, and its SettingId is the root's Tag.
                ' Below a root, the selected node's SettingId and SeqId become the new row's
                ' SettingId and ParentId.
                If IsRoot(.TreeView1.SelectedNode) Then
                    'ルートノードで追加ボタン押された場合
                    TagId = .TreeView1.SelectedNode.Tag
                    ' SeqId is numbered across the whole table, not per setting. An empty table
                    ' yields Null and starts at 1; a maximum of 7 gives 8. ExecuteScalar is run a
                    ' second time to read the value.
                    cmd.CommandText = "SELECT MAX(SeqId) AS MaxSeqId FROM tblFileReadDef"
                    If IsDBNull(cmd.ExecuteScalar) Then
                        seqid = 1
                    Else
                        seqid = CInt(cmd.ExecuteScalar) + 1
                    End If
                    ' Priority is one above the largest among the new row's siblings, so the new
                    ' node is added last; if there are no siblings it gets 1.
                    cmd.CommandText = "SELECT MAX(Priority) AS MaxPriority FROM tblFileReadDef WHERE SettingId=" & TagId _
                                    & " AND ParentId Is Null"
                    If IsDBNull(cmd.ExecuteScalar) Then
                        priority = 1
                    Else
                        priority = CInt(cmd.ExecuteScalar) + 1
                    End If
                    ' Field 1 of the TreeView2 node Tag is the chosen tag's TagId, stored as the
                    ' row's link to tblTagDef.
                    linkseq = CInt(Split(.TreeView2.SelectedNode.Tag.ToString, " ")(1))
                    ' The values are given by position: SettingId, SeqId, ParentId (Null),
                    ' Priority and the linked TagId; the sixth column is left Null.
                    cmd.CommandText = "INSERT INTO tblFileReadDef VALUES(" _
                                    & Join(New String() {TagId.ToString, seqid.ToString, "Null", priority.ToString, linkseq.ToString, "Null"}, ",") _
                                    & ")"
                    cmd.ExecuteNonQuery()
                    cnod = .TreeView1.SelectedNode.Nodes.Add(.TreeView2.SelectedNode.Text)
                    cnod.ImageIndex = .TreeView2.SelectedNode.ImageIndex
                    cnod.SelectedImageIndex = .TreeView2.SelectedNode.SelectedImageIndex
                    ' The node Tag is built in the same "SettingId SeqId Priority" form that
                    ' InitializeTreeView uses, so reordering and deleting work on the new node
                    ' without reloading.
                    cnod.Tag = Join(New String() {TagId.ToString, seqid.ToString, priority.ToString})
                    .TreeView1.SelectedNode.Expand()
                Else
                    '親ノードで追加ボタン押された場合
                    arr = Split(.TreeView1.SelectedNode.Tag.ToString, " ")
                    TagId = CInt(arr(0))
                    ' Field 1 is this node's own SeqId, which becomes the new row's ParentId.
                    parentid = CInt(arr(1))
                    cmd.CommandText = "SELECT MAX(SeqId) AS MaxSeqId FROM tblFileReadDef"
                    If IsDBNull(cmd.ExecuteScalar) Then
                        seqid = 1
                    Else
                        seqid = CInt(cmd.ExecuteScalar) + 1
                    End If
                    cmd.CommandText = "SELECT MAX(Priority) AS MaxPriority FROM tblFileReadDef WHERE SettingId=" & TagId _
                                & " AND ParentId=" & parentid
                    If IsDBNull(cmd.ExecuteScalar) Then
                        priority = 1
                    Else
                        priority = CInt(cmd.ExecuteScalar) + 1
                    End If
                    linkseq = CInt(Split(.TreeView2.SelectedNode.Tag.ToString, " ")(1))
                    cmd.CommandText = "INSERT INTO tblFileReadDef VALUES(" _
                                    & Join(New String() {TagId.ToString, seqid.ToString, parentid.ToString, priority.ToString, linkseq.ToString, "Null"}, ",") _
                                    & ")"
                    cmd.ExecuteNonQuery()
                    ' The new node copies the chosen tag's text and images and is added last,
                    ' matching the priority computed above.
                    cnod = .TreeView1.SelectedNode.Nodes.Add(.TreeView2.SelectedNode.Text)
                    cnod.ImageIndex = .TreeView2.SelectedNode.ImageIndex
                    cnod.SelectedImageIndex = .TreeView2.SelectedNode.SelectedImageIndex
                    cnod.Tag = Join(New String() {TagId.ToString, seqid.ToString, priority.ToString})
                    .TreeView1.SelectedNode.Expand()
                End If
                .TreeView1.Focus()
                ' Focus is set first, and InitializeForm then recomputes the buttons for the
                ' current TreeView1 selection.
                InitializeForm()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cnod = Nothing
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
        End Try
    End Sub
    '
    ' 削除ボタン
    '
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim cmd As New OleDbCommand("", cn, mtx)
        Try
            With Me
                '  削除ボタン

                cmd.CommandText = "DELETE FROM tblFileReadDef WHERE SeqId=" & Split(.TreeView1.SelectedNode.Tag.ToString, " ")(1)
                ' Field 1 of the Tag is the SeqId. Delete is enabled only for non-root nodes, so
                ' the Tag always has this form here.
                cmd.ExecuteNonQuery()
                ' Removing the node also removes its child nodes from the view.
                .TreeView1.SelectedNode.Remove()
                .TreeView1.Focus()
                InitializeForm()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
        End Try
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim cmd As New OleDbCommand("", cn, mtx)
        Try
            With Me.TreeView1
                ' Up is enabled only when a previous sibling exists, so PrevNode is not Nothing
                ' here.
                Dim prevP As Integer = .SelectedNode.PrevNode.Index
                Dim arr() As String
                Dim SettingId As Integer
                Dim SeqId As Integer
                Dim pPriority As Integer
                arr = Split(.SelectedNode.Tag.ToString, " ")
                SettingId = arr(0)
                SeqId = arr(1)
                pPriority = arr(2)
                Dim prevSettingId As Integer
                Dim prevSeqId As Integer
                Dim prevPriority As Integer
                arr = Split(.SelectedNode.PrevNode.Tag.ToString, " ")
                prevSettingId = arr(0)
                prevSeqId = arr(1)
                prevPriority = arr(2)
                ' The two rows swap their Priority values. For example, with the selected row at 5
                ' and the previous row at 3, the selected row becomes 3 and the previous row
                ' becomes 5.
                cmd.CommandText = "UPDATE tblFileReadDef SET Priority=" & prevPriority & " WHERE SeqId=" & SeqId
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE tblFileReadDef SET Priority=" & pPriority & " WHERE SeqId=" & prevSeqId
                cmd.ExecuteNonQuery()
                ' The previous sibling's Tag is rewritten with its new priority so that later
                ' moves read the swapped values.
                .SelectedNode.PrevNode.Tag = Join(New String() {prevSettingId.ToString, prevSeqId.ToString, pPriority.ToString})
                Dim cur As TreeNode = .SelectedNode
                ' Clone copies the child nodes too, so the subtree moves with the node; the
                ' original is removed once the clone is in place.
                Dim nnod As TreeNode = .SelectedNode.Clone
                nnod.Tag = Join(New String() {SettingId.ToString, SeqId.ToString, prevPriority.ToString})
                ' Inserting the clone at prevP pushes the previous sibling and the original down
                ' by one. Removing the original then leaves the clone at prevP.
                cur.Parent.Nodes.Insert(prevP, nnod)
                cur.Remove()
                .SelectedNode = nnod
                .Focus()
                RefreshPriorityButton(nnod)
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
        End Try
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim cmd As New OleDbCommand("", cn, mtx)
        Try
            With Me.TreeView1
                ' Down is enabled only when a next sibling exists, so NextNode is not Nothing
                ' here.
                Dim nextP As Integer = .SelectedNode.NextNode.Index
                Dim arr() As String
                Dim SettingId As Integer
                Dim SeqId As Integer
                Dim pPriority As Integer
                arr = Split(.SelectedNode.Tag.ToString, " ")
                SettingId = arr(0)
                SeqId = arr(1)
                pPriority = arr(2)
                Dim nextSettingId As Integer
                Dim nextSeqId As Integer
                Dim nextPriority As Integer
                arr = Split(.SelectedNode.NextNode.Tag.ToString, " ")
                nextSettingId = arr(0)
                nextSeqId = arr(1)
                nextPriority = arr(2)
                ' Mirrors Button5: the two rows swap Priority values, and the next sibling's Tag
                ' receives the old priority.
                cmd.CommandText = "UPDATE tblFileReadDef SET Priority=" & nextPriority & " WHERE SeqId=" & SeqId
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE tblFileReadDef SET Priority=" & pPriority & " WHERE SeqId=" & nextSeqId
                cmd.ExecuteNonQuery()
                .SelectedNode.NextNode.Tag = Join(New String() {nextSettingId.ToString, nextSeqId.ToString, pPriority.ToString})

                Dim cur As TreeNode = .SelectedNode
                Dim nnod As TreeNode = .SelectedNode.Clone
                nnod.Tag = Join(New String() {SettingId.ToString, SeqId.ToString, nextPriority.ToString})
                ' With the node at 1 and the next sibling at 2, inserting at 3 places the clone
                ' after the sibling. Removing the original shifts the sibling to 1 and the clone
                ' to 2.
                cur.Parent.Nodes.Insert(nextP + 1, nnod)
                cur.Remove()
                .SelectedNode = nnod
                .Focus()
                RefreshPriorityButton(nnod)
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
        End Try
    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            '
            ' e.nodeがroot？
            '
            With Me
                ' At a root, only Add can apply, and only when a tag (not a group header) is
                ' selected in TreeView2. Delete and reordering are always off there.
                If IsRoot(e.Node) Then

                    '追加可能かどうか
                    If mblnTagExist Then
                        If IsRoot(.TreeView2.SelectedNode) Then
                            .Button3.Enabled = False
                        Else
                            .Button3.Enabled = True
                        End If
                    Else
                        .Button3.Enabled = False
                    End If
                    ''削除ボタン
                    .Button4.Enabled = False
                    ''上へボタン
                    .Button5.Enabled = False
                    ''下へボタン
                    .Button6.Enabled = False
                Else
                    '決定ボタン
                    If mblnTagExist Then
                        If IsRoot(.TreeView2.SelectedNode) Then
                            .Button3.Enabled = False
                        Else
                            ' Below a root, Add is allowed only for data tags; keyword tags can be
                            ' linked only at the top level of a definition.
                            If CInt(Split(.TreeView2.SelectedNode.Tag.ToString, " ")(0)) = conTagTypeData Then
                                .Button3.Enabled = True
                            Else
                                .Button3.Enabled = False
                            End If
                        End If
                    Else
                        .Button3.Enabled = False
                    End If
                    ''削除ボタン
                    .Button4.Enabled = True
                    ''上へボタン
                    ''下へボタン
                    RefreshPriorityButton(e.Node)
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub TreeView2_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView2.AfterSelect
        Try
            '
            ' e.nodeがroot？
            '
            With Me
                ' Mirrors the TreeView1 rule from the tag side. Headers never allow Add, a root
                ' target allows any tag, and a non-root target allows only data tags.
                If IsRoot(e.Node) Then
                    '決定ボタン
                    .Button3.Enabled = False
                ElseIf mblnDefExist Then

                    If IsRoot(.TreeView1.SelectedNode) Then
                        .Button3.Enabled = True
                    Else
                        If CInt(Split(e.Node.Tag.ToString, " ")(0)) = conTagTypeData Then
                            .Button3.Enabled = True
                        Else
                            .Button3.Enabled = False
                        End If
                    End If
                Else
                    '決定ボタン
                    .Button3.Enabled = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
