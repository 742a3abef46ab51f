Imports System.Reflection

''' <summary>
''' What the tests share: a catalogue made from the template, files to register, Form1 started
''' as the program starts it, and answers to the message boxes and file dialogs it shows (a timer
''' that ticks inside their modal loop).
''' </summary>
Module Support

    Private ReadOnly mstrRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "tlf-tests-" & Process.GetCurrentProcess().Id)
    Private ReadOnly mtimers As New List(Of Timer)

    Public ReadOnly Property IniPath() As String
        Get
            Return IO.Path.Combine(Application.StartupPath, conININame)
        End Get
    End Property

    Function NewFolder() As String
        Dim strPath As String = IO.Path.Combine(mstrRoot, Guid.NewGuid().ToString("N").Substring(0, 8))
        IO.Directory.CreateDirectory(strPath)
        Return strPath
    End Function

    Function MakeFile(ByVal strFolder As String, ByVal strName As String, Optional ByVal strText As String = "x") As String
        Dim strPath As String = IO.Path.Combine(strFolder, strName)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strPath))
        IO.File.WriteAllText(strPath, strText)
        Return strPath
    End Function

    ''' <summary>A new copy of the template, connected as Module1.cn, categories loaded.</summary>
    Function OpenCopyOfTemplate() As String
        Dim strPath As String = IO.Path.Combine(NewFolder(), "test.mdb")
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, conMDBName), strPath)
        cn.Close()
        cn.ConnectionString = "Data Source=" & strPath
        cn.Open()
        InitializeBaseTagDef()
        Return strPath
    End Function

    Private Function Command(ByVal strSQL As String, ByVal values() As Object) As Object
        Dim cmd = cn.CreateCommand()
        cmd.CommandText = strSQL
        For Each value As Object In values
            cmd.Parameters.AddWithValue("", value)
        Next
        Return cmd
    End Function

    Function Scalar(ByVal strSQL As String, ByVal ParamArray values() As Object) As Object
        Return Command(strSQL, values).ExecuteScalar()
    End Function

    Sub Execute(ByVal strSQL As String, ByVal ParamArray values() As Object)
        Command(strSQL, values).ExecuteNonQuery()
    End Sub

    ''' <summary>The values of the one column the query selects, in its order.</summary>
    Function Column(ByVal strSQL As String, ByVal ParamArray values() As Object) As List(Of String)
        Dim lst As New List(Of String)
        Dim dr = Command(strSQL, values).ExecuteReader()
        Do While dr.Read()
            lst.Add(dr(strSQL.Split(" "c)(1).Split("."c).Last()).ToString())
        Loop
        dr.Close()
        Return lst
    End Function

    ''' <summary>A tag as Form4 stores it; returns its TagId.</summary>
    Function AddTag(ByVal intTagType As Integer, ByVal strName As String, Optional ByVal strDistinction As String = "", Optional ByVal strFilter As String = "", _
                    Optional ByVal strDelimiter As String = "", Optional ByVal blnIsDate As Boolean = False, Optional ByVal intSearchRange As Integer = 1) As Integer
        Dim intTagId As Integer = CInt(Scalar("SELECT MAX(TagId) FROM tblTagDef")) + 1
        If intTagId < 1 Then intTagId = 1
        Execute("INSERT INTO tblTagDef (TagId, TagType, Name, Filter, DistinctionString, Delimiter, IsDate, IsFurigana, IsFuriganaNode, IsInitNode," & _
                " IsEnableTree, IsVisibleTree, Priority, SearchRange) VALUES (?, ?, ?, ?, ?, ?, ?, False, False, ?, True, True, ?, ?)", _
                intTagId, intTagType, strName, strFilter, strDistinction, strDelimiter, blnIsDate, intTagType = conTagTypeBase, intTagId, intSearchRange)
        InitializeBaseTagDef()
        Return intTagId
    End Function

    ''' <summary>A read rule as Form5 stores it; returns its SeqId.</summary>
    Function AddReadRule(ByVal intSettingId As Integer, ByVal intTagId As Integer, Optional ByVal intParentId As Object = Nothing) As Integer
        Dim intSeqId As Integer = CInt(Val(Scalar("SELECT MAX(SeqId) FROM tblFileReadDef").ToString)) + 1
        Execute("INSERT INTO tblFileReadDef VALUES(?, ?, ?, ?, ?, Null)", intSettingId, intSeqId, intParentId, intSeqId, intTagId)
        Return intSeqId
    End Function

    ''' <summary>Form1 started as the program starts it: the default instance, shown, on strDataSource.</summary>
    Function StartForm1(ByVal strDataSource As String) As Form1
        cn.Close()
        IO.File.WriteAllText(IniPath, "[Common]" & vbCrLf & "DataSource=" & strDataSource & vbCrLf)
        Dim frm As Form1 = Global.TagListerFree.My.MyProject.Forms.Form1
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Closes Form1 as its window is closed and lets the next test start a new one.</summary>
    Sub CloseForm1()
        If Global.TagListerFree.My.MyProject.Forms.m_Form1 IsNot Nothing Then
            Global.TagListerFree.My.MyProject.Forms.m_Form1.Close()
            Global.TagListerFree.My.MyProject.Forms.Form1 = Nothing
        End If
        For Each t As Timer In mtimers
            t.Dispose()
        Next
        mtimers.Clear()
    End Sub

    Function Field(ByVal obj As Object, ByVal strName As String) As Object
        Dim t As Type = obj.GetType()
        Do Until t.GetField(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    ''' <summary>Calls a private method of obj, such as a handler that no control can raise here.</summary>
    Function Invoke(ByVal obj As Object, ByVal strName As String, ByVal ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, args)
    End Function

    ''' <summary>Runs answer on a tick as soon as ready says the modal window is up.</summary>
    Private Sub WhenReady(ByVal ready As Func(Of Boolean), ByVal answer As Action)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If ready() Then
                                   t.Stop()
                                   answer()
                               End If
                           End Sub
        mtimers.Add(t)
        t.Start()
    End Sub

    ''' <summary>
    ''' Answers the message boxes shown from now on, in turn, with results; each one's text is
    ''' added to the list returned.
    ''' </summary>
    Function AnswerMessageBoxes(ByVal ParamArray results() As DialogResult) As List(Of String)
        Dim texts As New List(Of String)
        Dim answered As New List(Of Form)
        Dim box As Form = Nothing
        Dim ready As Func(Of Boolean) = Function()
                                            box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso Not answered.Contains(f))
                                            Return box IsNot Nothing
                                        End Function
        Dim answer As Action = Nothing
        answer = Sub()
                     answered.Add(box)
                     texts.Add(CStr(Field(box, "msgbox_text")))
                     ' Mono's message box buttons carry no DialogResult; their text is its name.
                     CType(Field(box, "buttons"), Button()).First(Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = results(texts.Count - 1).ToString()).PerformClick()
                     If texts.Count < results.Length Then WhenReady(ready, answer)
                 End Sub
        WhenReady(ready, answer)
        Return texts
    End Function

    ''' <summary>Answers the file dialog when it shows, with strPath typed and Open or Save pressed.</summary>
    Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal strPath As String)
        WhenReady(Function() Field(dialog, "form") IsNot Nothing AndAlso CType(Field(dialog, "form"), Form).Visible,
                  Sub()
                      CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = strPath
                      CType(Field(dialog, "openSaveButton"), Button).PerformClick()
                  End Sub)
    End Sub

    ''' <summary>Pumps messages until done says so, 20 seconds at the most.</summary>
    Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until done() OrElse sw.Elapsed.TotalSeconds > 20
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Answers the folder dialog when it shows, with strPath chosen and OK pressed.</summary>
    Sub AnswerFolderDialog(ByVal dialog As FolderBrowserDialog, ByVal strPath As String)
        WhenReady(Function() Field(dialog, "form") IsNot Nothing AndAlso CType(Field(dialog, "form"), Form).Visible,
                  Sub()
                      dialog.GetType().GetField("selectedPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(dialog, strPath)
                      CType(Field(dialog, "okButton"), Button).PerformClick()
                  End Sub)
    End Sub

    ''' <summary>A copy of the template with the category 漫画 (its files carry [漫画] in their name).</summary>
    Function OpenCatalogueWithCategory(Optional ByRef intCategory As Integer = 0) As String
        Dim strPath As String = OpenCopyOfTemplate()
        intCategory = AddTag(conTagTypeBase, "漫画", "[,]", "漫画")
        Return strPath
    End Function

    ''' <summary>Makes strPath executable, as a script that the program can run here.</summary>
    Sub MakeExecutable(ByVal strPath As String)
        Process.Start("chmod", "+x """ & strPath & """").WaitForExit()
    End Sub

    ''' <summary>Selects row intIndex of Form1's list as a click does.</summary>
    Sub SelectRow(ByVal frm As Form1, ByVal intIndex As Integer)
        frm.ListView1.SelectedIndices.Clear()
        frm.ListView1.Items(intIndex).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>The node whose text is strText among nodes, expanded as a click expands it.</summary>
    Function ExpandNode(ByVal nodes As TreeNodeCollection, ByVal strText As String) As TreeNode
        Dim node As TreeNode = nodes.Cast(Of TreeNode)().First(Function(n) n.Text = strText)
        node.Expand()
        Application.DoEvents()
        Return node
    End Function

    ''' <summary>The item of Form1's context menu, or of its submenus, whose text starts with strText.</summary>
    Function ContextMenuItem(ByVal frm As Form1, ByVal strText As String) As ToolStripMenuItem
        Dim items As List(Of ToolStripMenuItem) = frm.ListView1.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().ToList()
        items.AddRange(items.SelectMany(Function(i) i.DropDownItems.OfType(Of ToolStripMenuItem)()).ToList())
        Return items.First(Function(i) i.Text.StartsWith(strText))
    End Function

    ''' <summary>Runs act on the dialog of type T as soon as it shows.</summary>
    Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim frm As T = Nothing
        WhenReady(Function()
                      frm = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                      Return frm IsNot Nothing
                  End Function,
                  Sub() act(frm))
    End Sub

    ''' <summary>Clicks a check box as the mouse does: it toggles, then raises Click.</summary>
    Sub ClickCheckBox(ByVal box As CheckBox)
        box.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

End Module
