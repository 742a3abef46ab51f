Imports System.Data.OleDb
''' <summary>
''' Tag settings: categories (base tags), data tags and keyword tags, with the marks (Form7) and
''' delimiters (Form8) they are read by. The built-in file and history tags are shown and may be
''' edited but not deleted. Like Form5 and Form6, every edit runs in one transaction begun on the
''' shared connection: OK commits it, Cancel or the close box rolls it back.
''' </summary>
Public Class Form4

    ''' <summary>The open Form4, whose fields Form7 and Form8 read and write.</summary>
    Public Shared Form4Instance As Form4

    Private mtx As OleDbTransaction = cn.BeginTransaction
    Private mblnCommitFlg As Boolean
    ''' <summary>DistinctionString of the tag being edited, which Form7 edits.</summary>
    Public Property DistinctionString() As String
        Get
            Return Me.TextBox3.Text
        End Get
        Set(ByVal value As String)
            Me.TextBox3.Text = value
        End Set
    End Property

    ''' <summary>Delimiter of the tag being edited, which Form8 edits.</summary>
    Public Property Delimiter() As String
        Get
            Return Me.TextBox4.Text
        End Get
        Set(ByVal value As String)
            Me.TextBox4.Text = value
        End Set
    End Property

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Form4Instance = Me

            'SearchRange 1 タイトル 2 ファイル名 3 フルパス
            Dim dtRange As New DataTable
            dtRange.Columns.Add("Id", GetType(Integer))
            dtRange.Columns.Add("Name", GetType(String))
            dtRange.Rows.Add(1, "タイトル")
            dtRange.Rows.Add(2, "ファイル名")
            dtRange.Rows.Add(3, "フルパス")
            With Me.ComboBox1
                .DataSource = dtRange
                .ValueMember = "Id"
                .DisplayMember = "Name"
            End With

            'AppliId 0 is no program (Null).
            Dim dtAppli As New DataTable
            dtAppli.Columns.Add("Id", GetType(Integer))
            dtAppli.Columns.Add("Name", GetType(String))
            dtAppli.Rows.Add(0, "(なし)")
            Using cmd As New OleDbCommand("SELECT AppliId, Name FROM tblExternalApplicationDef ORDER BY Priority", cn, mtx)
                Using dr As OleDbDataReader = cmd.ExecuteReader()
                    Do While dr.Read
                        dtAppli.Rows.Add(dr("AppliId"), dr("Name"))
                    Loop
                End Using
            End Using
            With Me.ComboBox2
                .DataSource = dtAppli
                .ValueMember = "Id"
                .DisplayMember = "Name"
            End With

            ' The keyword rows (tblKeywordDef) of the tag being edited. The grid is not bound:
            ' Mono's grid bound to a DataTable loses typed rows and adds empty ones.
            Me.DataGridView1.Columns.Add("Value", "Value")
            Me.DataGridView1.Columns.Add("Filter", "Filter")

            InitializeTreeView()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Form4_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            If mblnCommitFlg Then
                mtx.Commit()
            Else
                mtx.Rollback()
            End If
        Finally
            mtx.Dispose()
            mtx = Nothing
            Form4Instance = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' One group node per tag type (its Tag is the type), the tags under it (their Tag is the
    ''' TagId), in the order of Priority.
    ''' </summary>
    Private Sub InitializeTreeView()
        Dim strTypeNames() As String = {conTagTypeNameBase, conTagTypeNameData, conTagTypeNameKeyword, conTagTypeNameFile, conTagTypeNameHistory}

        With Me.TreeView1.Nodes
            .Clear()
            For i As Integer = 0 To strTypeNames.Length - 1
                .Add(strTypeNames(i)).Tag = "t" & (conTagTypeBase + i)
            Next
            Using cmd As New OleDbCommand("SELECT TagId, TagType, Name FROM tblTagDef WHERE TagType>=" & conTagTypeBase & " ORDER BY TagType, Priority, TagId", cn, mtx)
                Using dr As OleDbDataReader = cmd.ExecuteReader()
                    Do While dr.Read
                        .Item(CInt(dr("TagType")) - conTagTypeBase).Nodes.Add(dr("Name").ToString).Tag = CInt(dr("TagId"))
                    Loop
                End Using
            End Using
            Me.TreeView1.ExpandAll()
        End With
        Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
        RefreshForm()
    End Sub

    ''' <summary>The tag type of the selected group, or of the selected tag's group.</summary>
    Private Function SelectedTagType() As Integer
        Dim node As TreeNode = Me.TreeView1.SelectedNode
        If node.Parent IsNot Nothing Then node = node.Parent
        Return CInt(node.Tag.ToString.Substring(1))
    End Function

    ''' <summary>The fields of the selected tag; a group node shows none.</summary>
    Private Sub RefreshForm()
        Dim node As TreeNode = Me.TreeView1.SelectedNode
        Dim blnTag As Boolean = (node IsNot Nothing AndAlso node.Parent IsNot Nothing)

        Me.Panel1.Enabled = blnTag
        Me.Button3.Enabled = (node IsNot Nothing AndAlso SelectedTagType() <= conTagTypeKeyword)
        ' The built-in tags have negative ids and stay.
        Me.Button4.Enabled = (blnTag AndAlso CInt(node.Tag) > 0)
        Me.DataGridView1.Rows.Clear()
        If Not blnTag Then Exit Sub

        Using cmd As New OleDbCommand("SELECT * FROM tblTagDef WHERE TagId=?", cn, mtx)
            cmd.Parameters.AddWithValue("@TagId", node.Tag)
            Using dr As OleDbDataReader = cmd.ExecuteReader()
                If dr.Read Then
                    Me.TextBox1.Text = dr("Name").ToString
                    Me.TextBox2.Text = dr("Filter").ToString
                    Me.TextBox3.Text = dr("DistinctionString").ToString
                    Me.TextBox4.Text = dr("Delimiter").ToString
                    Me.NumericUpDown1.Value = CInt(Nz(dr("Priority").ToString, "0"))
                    Me.ComboBox1.SelectedValue = CInt(Nz(dr("SearchRange").ToString, "1"))
                    Me.ComboBox2.SelectedValue = CInt(Nz(dr("AppliId").ToString, "0"))
                    Me.CheckBox1.Checked = CBool(dr("IsDate"))
                    Me.CheckBox2.Checked = CBool(dr("IsFurigana"))
                    Me.CheckBox3.Checked = CBool(dr("IsFuriganaNode"))
                    Me.CheckBox4.Checked = CBool(dr("IsInitNode"))
                    Me.CheckBox5.Checked = CBool(dr("IsEnableTree"))
                    Me.CheckBox6.Checked = CBool(dr("IsVisibleTree"))
                End If
            End Using
        End Using

        Using cmd As New OleDbCommand("SELECT Value, Filter FROM tblKeywordDef WHERE TagId=? ORDER BY SubId", cn, mtx)
            cmd.Parameters.AddWithValue("@TagId", node.Tag)
            Using dr As OleDbDataReader = cmd.ExecuteReader()
                Do While dr.Read
                    Me.DataGridView1.Rows.Add(dr("Value").ToString, dr("Filter").ToString)
                Loop
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes the fields back to the selected tag, and its keyword rows as SubId 1, 2, …; lines
    ''' are stored CRLF-separated, as AddFileData splits them.
    ''' </summary>
    Private Sub SaveTag()
        Dim node As TreeNode = Me.TreeView1.SelectedNode
        If node Is Nothing OrElse node.Parent Is Nothing Then Exit Sub

        Using cmd As New OleDbCommand("UPDATE tblTagDef SET Name=?, Filter=?, DistinctionString=?, Delimiter=?, Priority=?, SearchRange=?, AppliId=?," & _
                                      " IsDate=?, IsFurigana=?, IsFuriganaNode=?, IsInitNode=?, IsEnableTree=?, IsVisibleTree=? WHERE TagId=?", cn, mtx)
            With cmd.Parameters
                .AddWithValue("@Name", Me.TextBox1.Text.Trim())
                .AddWithValue("@Filter", ToCrLf(Me.TextBox2.Text))
                .AddWithValue("@DistinctionString", Me.TextBox3.Text)
                .AddWithValue("@Delimiter", Me.TextBox4.Text)
                .AddWithValue("@Priority", CInt(Me.NumericUpDown1.Value))
                .AddWithValue("@SearchRange", Me.ComboBox1.SelectedValue)
                .AddWithValue("@AppliId", If(CInt(Me.ComboBox2.SelectedValue) = 0, Nothing, Me.ComboBox2.SelectedValue))
                .AddWithValue("@IsDate", Me.CheckBox1.Checked)
                .AddWithValue("@IsFurigana", Me.CheckBox2.Checked)
                .AddWithValue("@IsFuriganaNode", Me.CheckBox3.Checked)
                .AddWithValue("@IsInitNode", Me.CheckBox4.Checked)
                .AddWithValue("@IsEnableTree", Me.CheckBox5.Checked)
                .AddWithValue("@IsVisibleTree", Me.CheckBox6.Checked)
                .AddWithValue("@TagId", node.Tag)
            End With
            cmd.ExecuteNonQuery()
        End Using
        node.Text = Me.TextBox1.Text.Trim()

        Using cmd As New OleDbCommand("DELETE FROM tblKeywordDef WHERE TagId=?", cn, mtx)
            cmd.Parameters.AddWithValue("@TagId", node.Tag)
            cmd.ExecuteNonQuery()
        End Using
        Me.DataGridView1.EndEdit()
        Dim intSubId As Integer = 0
        For Each row As DataGridViewRow In Me.DataGridView1.Rows
            Dim strValue As String = CStr(row.Cells(0).Value) & ""
            Dim strFilter As String = CStr(row.Cells(1).Value) & ""
            ' A row with neither a value nor a filter is not stored.
            If strValue & strFilter <> "" Then
                intSubId += 1
                Using cmd As New OleDbCommand("INSERT INTO tblKeywordDef (TagId, SubId, Value, Filter) VALUES (?, ?, ?, ?)", cn, mtx)
                    cmd.Parameters.AddWithValue("@TagId", node.Tag)
                    cmd.Parameters.AddWithValue("@SubId", intSubId)
                    cmd.Parameters.AddWithValue("@Value", strValue)
                    cmd.Parameters.AddWithValue("@Filter", ToCrLf(strFilter))
                    cmd.ExecuteNonQuery()
                End Using
            End If
        Next
    End Sub

    Private Shared Function ToCrLf(ByVal strText As String) As String
        Return strText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
    End Function

    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        Try
            SaveTag()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            e.Cancel = True
        End Try
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            RefreshForm()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '
    ' OK
    '
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            SaveTag()
            mblnCommitFlg = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '
    ' キャンセル
    '
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    '
    ' 追加: a tag of the selected group's type, last in its order. A category is a root of the
    ' tree and is found by its name in square brackets until its marks are changed.
    '
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim intTagType As Integer = SelectedTagType()
            Dim intTagId As Integer
            Dim intPriority As Integer

            Using cmd As New OleDbCommand("SELECT MAX(TagId) FROM tblTagDef", cn, mtx)
                intTagId = Math.Max(CInt(cmd.ExecuteScalar()), 0) + 1
                cmd.CommandText = "SELECT MAX(Priority) FROM tblTagDef WHERE TagType=?"
                cmd.Parameters.AddWithValue("@TagType", intTagType)
                intPriority = CInt(Nz(cmd.ExecuteScalar().ToString, "0")) + 1
            End Using

            Using cmd As New OleDbCommand("INSERT INTO tblTagDef (TagId, TagType, Name, Filter, DistinctionString, Delimiter, IsDate, IsFurigana," & _
                                          " IsFuriganaNode, IsInitNode, IsEnableTree, IsVisibleTree, Priority, SearchRange)" & _
                                          " VALUES (?, ?, ?, '', ?, '', False, False, False, ?, True, True, ?, 1)", cn, mtx)
                cmd.Parameters.AddWithValue("@TagId", intTagId)
                cmd.Parameters.AddWithValue("@TagType", intTagType)
                cmd.Parameters.AddWithValue("@Name", "新しいタグ" & intTagId)
                cmd.Parameters.AddWithValue("@DistinctionString", If(intTagType = conTagTypeBase, "[,]", ""))
                cmd.Parameters.AddWithValue("@IsInitNode", intTagType = conTagTypeBase)
                cmd.Parameters.AddWithValue("@Priority", intPriority)
                cmd.ExecuteNonQuery()
            End Using

            Dim node As TreeNode = Me.TreeView1.Nodes(intTagType - conTagTypeBase).Nodes.Add("新しいタグ" & intTagId)
            node.Tag = intTagId
            Me.TreeView1.SelectedNode = node
            Me.TextBox1.Focus()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '
    ' 削除: its read rules and keyword rows go with it (the schema cascades).
    '
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            Dim node As TreeNode = Me.TreeView1.SelectedNode
            ' The group is selected first, so the tag is saved before it is deleted, not after.
            Me.TreeView1.SelectedNode = node.Parent
            Using cmd As New OleDbCommand("DELETE FROM tblTagDef WHERE TagId=?", cn, mtx)
                cmd.Parameters.AddWithValue("@TagId", node.Tag)
                cmd.ExecuteNonQuery()
            End Using
            node.Remove()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '
    ' 識別記号 (Form7)
    '
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Try
            Using frm As New Form7
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '
    ' 区切り文字 (Form8)
    '
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            Using frm As New Form8
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
