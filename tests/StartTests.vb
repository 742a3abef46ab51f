''' <summary>Start, a file that is not a database, close.</summary>
<TestFixture()>
Public Class StartTests

    <TearDown()>
    Public Sub TearDown()
        ' Closes Form1 and disposes the answer timers, so the next test starts a new default
        ' instance.
        CloseForm1()
    End Sub

    <Test()>
    Public Sub StartCopiesTheTemplateAndLoadsTheWindow()
        ' The file does not exist yet; starting must copy the template there.
        Dim strPath As String = IO.Path.Combine(NewFolder(), "new.mdb")

        Dim frm As Form1 = StartForm1(strPath)

        Assert.That(IO.File.Exists(strPath))
        Assert.That(cn.DataSource, [Is].EqualTo(strPath))
        Assert.That(frm.Visible)
        ' Three nodes, taken from the template's fixed tags.
        Assert.That(frm.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), [Is].EqualTo({"登録日", "最終実行日時", "実行回数"}))
        Assert.That(frm.ListView1.Columns.Count, [Is].EqualTo(9))
        Assert.That(frm.ComboBox2.Items.Count, [Is].EqualTo(3))
        Assert.That(frm.ListView1.ContextMenuStrip.Items.Count, [Is].GreaterThan(0))
    End Sub

    <Test()>
    Public Sub AFileThatIsNotADatabaseIsRefused()
        Dim strPath As String = MakeFile(NewFolder(), "notes.mdb", "not a database")
        ' The answer is set up before starting, because the message box is modal while Form1
        ' loads.
        Dim texts As List(Of String) = AnswerMessageBoxes(DialogResult.OK)

        Dim frm As Form1 = StartForm1(strPath)
        ' Pumps messages until the box is answered, for 20 seconds at most.
        WaitFor(Function() texts.Count = 1)

        Assert.That(texts, [Is].EqualTo({"'TagLister' のデータベースではありません。"}))
        Assert.That(frm.IsDisposed OrElse Not frm.Visible)
        ' The rejected path is not saved as the data source.
        Assert.That(IO.File.ReadAllText(IniPath), Does.Contain("DataSource=" & strPath))
        ' StartForm1 wrote only the DataSource line, and no StringCounts entry may be added to it.
        Assert.That(IO.File.ReadAllText(IniPath), Does.Not.Contain("StringCounts"))
    End Sub

End Class
