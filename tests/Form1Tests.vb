''' <summary>
''' Form1 started as the program starts it, on a copy of the template with the
''' category 漫画, driven through its menus, buttons, dialogs and handlers.
''' </summary>
<TestFixture()>
Public Class Form1Tests

    Private mintCategory As Integer
    Private mstrDatabase As String
    Private mstrFolder As String
    Private mfrm As Form1

    <SetUp()>
    Public Sub SetUp()
        ' Each test gets its own catalogue and an empty folder for the files it makes.
        mstrDatabase = OpenCatalogueWithCategory(mintCategory)
        mstrFolder = NewFolder()
    End Sub

    <TearDown()>
    Public Sub TearDown()
        CloseForm1()
    End Sub

    ''' <summary>Registers the files through the worker as the program does, then starts Form1 and lists them all.</summary>
    Private Function StartWith(ByVal ParamArray names() As String) As Form1
        ' The files are registered through AddFileData before Form1 starts, so they are already in
        ' tblMainData when it opens.
        AddFileData(New ArrayList(names.Select(Function(n) MakeFile(mstrFolder, n)).ToList()))
        mfrm = StartForm1(mstrDatabase)
        ' Range 1 with no words lists every registered file.
        Search(1, "")
        Return mfrm
    End Function

    ''' <summary>Searches on the search tab, as typed there.</summary>
    Private Sub Search(ByVal intRange As Integer, ByVal strWords As String)
        mfrm.TabControl1.SelectedTab = mfrm.TabPage2
        ' The range selects where the words are looked for: 1 the title, 2 the file name, 3 the
        ' path, as SearchFindsTitleNameOrPathAndKeepsTheWord shows.
        mfrm.ComboBox2.SelectedValue = intRange
        mfrm.ComboBox3.Text = strWords
        mfrm.Button1.PerformClick()
    End Sub

    ''' <summary>The titles in the list, top to bottom.</summary>
    Private Function ListTitles() As String()
        ' Each item's own text is the title, for example "a" for "[漫画] a.txt", without the marks
        ' or the extension.
        Return Enumerable.Range(0, mfrm.ListView1.Items.Count).Select(Function(i) mfrm.ListView1.Items(i).Text).ToArray()
    End Function

    Private Sub WaitForRegistration()
        ' Registration runs on BackgroundWorker1; waiting for both the menu to be enabled again
        ' and the worker to be idle means the list and tree are up to date.
        WaitFor(Function() mfrm.MenuStrip1.Enabled AndAlso Not mfrm.BackgroundWorker1.IsBusy)
    End Sub

    <Test()>
    Public Sub CloseKeepsTheWindowListAndSearchSettingsInTheIniFile()
        StartWith("[漫画] a.txt")
        mfrm.ToolStripMenuItemList.PerformClick()
        mfrm.ToolStripMenuItemSize.PerformClick()
        mfrm.ToolStripMenuItemStatusStrip.PerformClick()

        mfrm.ToolStripMenuItemClose.PerformClick()

        Dim ini As New IniFileHandler(IniPath)
        ' The List menu item sets View.List, the Size sort stores column 4, and hiding the status
        ' bar stores Statusbar as 0.
        Assert.That(ini.GetIniInt("List", "View", -1), [Is].EqualTo(CInt(View.List)))
        Assert.That(ini.GetIniInt("List", "SortColumn", -1), [Is].EqualTo(4))
        Assert.That(ini.GetIniInt("Common", "Statusbar", 1), [Is].EqualTo(0))
        Assert.That(ini.GetIniString("Common", "DataSource"), [Is].EqualTo(mstrDatabase))
        ' Getting "" and not "none" shows the empty search word was written as a key.
        Assert.That(ini.GetIniString("Search", "String[1]", "none"), [Is].EqualTo(""))
        ' Width[1] is the width of the list's column 1.
        Assert.That(ini.GetIniInt("List", "Width[1]", -1), [Is].EqualTo(100))
    End Sub

    <Test()>
    Public Sub ChosenFilesAreRegisteredInTheBackgroundAndShown()
        mfrm = StartForm1(mstrDatabase)
        Dim strPath As String = MakeFile(mstrFolder, "[漫画] 空の本.txt")
        ' The file dialog and the confirming message box are answered before the menu click, since
        ' the click waits for both.
        AnswerFileDialog(mfrm.OpenFileDialog1, strPath)
        Dim texts As List(Of String) = AnswerMessageBoxes(DialogResult.OK)

        mfrm.ToolStripMenuItemEntryFile.PerformClick()
        WaitForRegistration()

        ' Files chosen from the menu go through the same confirmation as dropped files, with the
        ' count in the text.
        Assert.That(texts, [Is].EqualTo({"1件のファイルがドロップされました。登録しますか？"}))
        Assert.That(Column("SELECT Path FROM tblMainData"), [Is].EqualTo({strPath}))
        ' The toolbar and the list's context menu are enabled again once registration ends.
        Assert.That(mfrm.ToolStrip1.Enabled AndAlso mfrm.ListView1.ContextMenuStrip.Enabled)
        Assert.That(mfrm.TreeView1.Nodes(0).Text, [Is].EqualTo("漫画"))
    End Sub

    <Test()>
    Public Sub AChosenFolderIsRegisteredWithOrWithoutItsSubfolders()
        mfrm = StartForm1(mstrDatabase)
        MakeFile(mstrFolder, "[漫画] top.txt")
        MakeFile(mstrFolder, "sub/[漫画] deep.txt")
        AnswerFolderDialog(mfrm.FolderBrowserDialog1, mstrFolder)
        ' No to the question leaves the subfolders out, so only top.txt is registered.
        AnswerMessageBoxes(DialogResult.No)

        mfrm.ToolStripButtonEntryFolder.PerformClick()
        WaitForRegistration()

        Assert.That(Column("SELECT Name FROM tblMainData"), [Is].EqualTo({"[漫画] top.txt"}))

        AnswerFolderDialog(mfrm.FolderBrowserDialog1, mstrFolder)
        ' Yes takes in the subfolders; the two rows ordered by Id show top.txt is not registered a
        ' second time.
        AnswerMessageBoxes(DialogResult.Yes)
        mfrm.ToolStripMenuItemEntryFolder.PerformClick()
        WaitForRegistration()

        Assert.That(Column("SELECT Name FROM tblMainData ORDER BY Id"), [Is].EqualTo({"[漫画] top.txt", "[漫画] deep.txt"}))
    End Sub

    <Test()>
    Public Sub FilesAndFoldersDroppedOnTheListAreRegistered()
        mfrm = StartForm1(mstrDatabase)
        Dim strFile As String = MakeFile(mstrFolder, "[漫画] a.txt")
        MakeFile(mstrFolder, "dir/[漫画] b.txt")
        AnswerMessageBoxes(DialogResult.Yes)

        Dim data As New DataObject(DataFormats.FileDrop, New String() {strFile, IO.Path.Combine(mstrFolder, "dir")})
        ' The private handler is called by name, with ListView1 as sender, so a drop on the list
        ' is handled by the tree's handler.
        Invoke(mfrm, "TreeView1_DragDrop", mfrm.ListView1, New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        WaitForRegistration()

        Assert.That(Column("SELECT Name FROM tblMainData ORDER BY Id"), [Is].EqualTo({"[漫画] a.txt", "[漫画] b.txt"}))
    End Sub

    <Test()>
    Public Sub TheTreeGoesFromCategoriesToTagsToValuesAndListsTheSelectedNodesFiles()
        StartWith("[漫画] a.txt", "[漫画] b.pdf")

        Dim nodeCategory As TreeNode = ExpandNode(mfrm.TreeView1.Nodes, "漫画")
        ' A category's children are its tags, in this order.
        Assert.That(nodeCategory.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), [Is].EqualTo({"タイトル", "拡張子", "評価"}))
        Dim nodeExtension As TreeNode = ExpandNode(nodeCategory.Nodes, "拡張子")
        ' Extension values appear without the dot and sorted, so index 1 is txt and lists only
        ' a.txt.
        Assert.That(nodeExtension.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), [Is].EqualTo({"pdf", "txt"}))

        mfrm.TreeView1.SelectedNode = nodeExtension.Nodes(1)

        Assert.That(mfrm.ListView1.Items.Count, [Is].EqualTo(1))
        Assert.That(mfrm.ListView1.Items(0).SubItems(1).Text, [Is].EqualTo("[漫画] a.txt"))
        ' ToolStripStatusLabel3 counts the items shown.
        Assert.That(mfrm.ToolStripStatusLabel3.Text, [Is].EqualTo("表示 : 1"))
    End Sub

    <Test()>
    Public Sub AValueWithASlashListsItsFiles()
        ' A keyword tag whose value holds a slash, with filter 'a', is read into the category, so
        ' only a.txt gets that value.
        Dim intForm As Integer = AddTag(conTagTypeKeyword, "形式", "", "", "", False, 2)
        Execute("INSERT INTO tblKeywordDef (TagId, SubId, Value, Filter) VALUES (?, 1, '文庫/新書', 'a')", intForm)
        AddReadRule(mintCategory, intForm)
        StartWith("[漫画] a.txt", "[漫画] b.txt")
        Dim lstMessages As List(Of String) = AnswerMessageBoxes(DialogResult.OK)

        mfrm.TreeView1.SelectedNode = ExpandNode(ExpandNode(mfrm.TreeView1.Nodes, "漫画").Nodes, "形式").Nodes(0)

        ' No message box came up while the slash value's node was selected.
        Assert.That(lstMessages, [Is].Empty)
        Assert.That(ListTitles(), [Is].EqualTo({"a"}))
    End Sub

    <Test()>
    Public Sub DatesAreGroupedByYearAndMonthAndReadingsByInitial()
        StartWith("[漫画] あい.txt")
        ' The year node is the first four characters of the registration date (yyyy), the month
        ' node the first seven (yyyy-MM), and the day node the whole date.
        Dim strToday As String = Date.Now.ToString("yyyy-MM-dd")

        Dim nodeYear As TreeNode = ExpandNode(ExpandNode(mfrm.TreeView1.Nodes, "登録日").Nodes, strToday.Substring(0, 4))
        Assert.That(nodeYear.Nodes(0).Text, [Is].EqualTo(strToday.Substring(0, 7)))
        Assert.That(nodeYear.Nodes(0).Nodes(0).Text, [Is].EqualTo(strToday))
        ' Selecting the year lists every file registered within it.
        mfrm.TreeView1.SelectedNode = nodeYear
        Assert.That(mfrm.ListView1.Items.Count, [Is].EqualTo(1))

        Dim nodeTitle As TreeNode = ExpandNode(ExpandNode(mfrm.TreeView1.Nodes, "漫画").Nodes, "タイトル")
        ' The reading of "あい" is the title itself here, so its first character あ is grouped under
        ' the katakana ア.
        Assert.That(nodeTitle.Nodes(0).Text, [Is].EqualTo("ア"))
        Assert.That(nodeTitle.Nodes(0).Nodes(0).Text, [Is].EqualTo("あい"))
    End Sub

    <Test()>
    Public Sub SearchFindsTitleNameOrPathAndKeepsTheWord()
        StartWith("[漫画] 空の本.txt", "[漫画] 海.txt")

        ' "海." is in the file name "[漫画] 海.txt" but not in the title "海", so range 2 finds it and
        ' range 1 does not.
        Search(2, "海.")
        Assert.That(ListTitles(), [Is].EqualTo({"海"}))

        Search(1, "海.")
        Assert.That(ListTitles(), [Is].Empty)

        Search(3, mstrFolder)
        Assert.That(ListTitles().Length, [Is].EqualTo(2))
        ' Each search word is kept once in the combo box, in the order first used; "海." searched
        ' twice appears once.
        Assert.That(mfrm.ComboBox3.Items.Cast(Of String), [Is].EqualTo({"", "海.", mstrFolder}))
    End Sub

    <Test()>
    Public Sub SelectingAFileEnablesRunAndDeleteAndShowsItsTags()
        ' The data tag 作者 with marks "(,)" is read into the category, so the text in parentheses
        ' becomes its value.
        AddReadRule(mintCategory, AddTag(conTagTypeData, "作者", "(,)"))
        StartWith("[漫画] (山田) 空の本.txt")
        ' Set after Form1 starts and reset at the end, since this fixture's TearDown leaves the
        ' flag alone.
        blnTagInformation = True
        ' Run stays disabled until a file is selected.
        Assert.That(mfrm.ToolStripMenuItemRun.Enabled, [Is].False)

        SelectRow(mfrm, 0)

        Assert.That(mfrm.ToolStripMenuItemRun.Enabled AndAlso mfrm.ToolStripButtonDelete.Enabled)
        Assert.That(mfrm.ToolStripStatusLabel4.Text, [Is].EqualTo("選択 : 1"))
        ' What the list's columns show already is left out.
        Assert.That(mfrm.ToolStripStatusLabel1.Text, [Is].EqualTo("漫画  作者:山田"))
        blnTagInformation = False
    End Sub

    <Test()>
    Public Sub RunStartsAnExecutableFileAndCountsTheRun()
        Dim strMarker As String = IO.Path.Combine(mstrFolder, "ran")
        StartWith("[漫画] run.sh")
        Dim strScript As String = IO.Path.Combine(mstrFolder, "[漫画] run.sh")
        ' The file is rewritten after registration with a script that creates the marker, then
        ' made executable so it can be started directly.
        IO.File.WriteAllText(strScript, "#!/bin/sh" & vbLf & "touch '" & strMarker & "'" & vbLf)
        MakeExecutable(strScript)
        SelectRow(mfrm, 0)

        mfrm.ToolStripButtonRun.PerformClick()
        WaitFor(Function() IO.File.Exists(strMarker))

        Assert.That(IO.File.Exists(strMarker))
        ' One run sets RunCount to 1, stores "1" under the run-count tag, records one access date
        ' and shows 1 in list column 8.
        Assert.That(Scalar("SELECT RunCount FROM tblMainData"), [Is].EqualTo(1))
        Assert.That(Column("SELECT Value FROM tblTagData WHERE TagId=?", conTagIdRunCount), [Is].EqualTo({"1"}))
        Assert.That(Scalar("SELECT COUNT(*) FROM tblTagData WHERE TagId=?", conTagIdDateAccess), [Is].EqualTo(1))
        Assert.That(mfrm.ListView1.Items(0).SubItems(8).Text, [Is].EqualTo("1"))
    End Sub

    ''' <summary>A program that writes its arguments into the file "args" beside it.</summary>
    Private Function AddProgram(ByVal strName As String) As Integer
        ' The script writes its arguments into "args"; the doubled quotes put "$@" into the
        ' script.
        Dim strProgram As String = MakeFile(mstrFolder, strName & ".sh", "#!/bin/sh" & vbLf & "echo ""$@"" > '" & IO.Path.Combine(mstrFolder, "args") & "'" & vbLf)
        MakeExecutable(strProgram)
        ' The program row gets Id 7, which is returned so callers can point a category's AppliId
        ' at it.
        Execute("INSERT INTO tblExternalApplicationDef VALUES(7, ?, ?, '', '', 0, '', '', 1)", strName, strProgram)
        Return 7
    End Function

    <Test()>
    Public Sub RunOpensTheFileWithItsCategorysProgram()
        ' With the category's AppliId set, Run opens the file with that program instead of
        ' starting the file itself.
        Execute("UPDATE tblTagDef SET AppliId=? WHERE TagId=?", AddProgram("viewer"), mintCategory)
        StartWith("[漫画] a.txt")
        SelectRow(mfrm, 0)

        mfrm.ToolStripMenuItemRun.PerformClick()
        WaitFor(Function() IO.File.Exists(IO.Path.Combine(mstrFolder, "args")))

        ' The program receives the file's full path as its only argument.
        Assert.That(IO.File.ReadAllText(IO.Path.Combine(mstrFolder, "args")).Trim(), [Is].EqualTo(IO.Path.Combine(mstrFolder, "[漫画] a.txt")))
    End Sub

    <Test()>
    Public Sub TheContextMenuOpensTheFileWithAChosenProgram()
        AddProgram("viewer")
        StartWith("[漫画] a.txt")
        SelectRow(mfrm, 0)

        ContextMenuItem(mfrm, "viewer").PerformClick()
        WaitFor(Function() IO.File.Exists(IO.Path.Combine(mstrFolder, "args")))

        Assert.That(IO.File.ReadAllText(IO.Path.Combine(mstrFolder, "args")).Trim(), [Is].EqualTo(IO.Path.Combine(mstrFolder, "[漫画] a.txt")))
        ' Opening through the context menu counts as a run too.
        Assert.That(Scalar("SELECT RunCount FROM tblMainData"), [Is].EqualTo(1))
    End Sub

    <Test()>
    Public Sub DeleteRemovesTheFileAndItsTagsAfterYesOnly()
        StartWith("[漫画] a.txt")
        SelectRow(mfrm, 0)

        ' No leaves the row in place; only Yes deletes.
        AnswerMessageBoxes(DialogResult.No)
        mfrm.ToolStripMenuItemDelete.PerformClick()
        Assert.That(Scalar("SELECT COUNT(*) FROM tblMainData"), [Is].EqualTo(1))

        AnswerMessageBoxes(DialogResult.Yes)
        mfrm.ToolStripButtonDelete.PerformClick()

        ' Yes removes the file's row and its tag rows, empties the list, and both status counts
        ' drop to 0.
        Assert.That(Scalar("SELECT COUNT(*) FROM tblMainData"), [Is].EqualTo(0))
        Assert.That(Scalar("SELECT COUNT(*) FROM tblTagData"), [Is].EqualTo(0))
        Assert.That(mfrm.ListView1.Items.Count, [Is].EqualTo(0))
        Assert.That(mfrm.ToolStripStatusLabel3.Text & "  " & mfrm.ToolStripStatusLabel4.Text, [Is].EqualTo("表示 : 0  選択 : 0"))
    End Sub

    <Test()>
    Public Sub TheContextMenuShowsTheFileInTheFileManager()
        ' The file-manager command writes what it was asked to show into explorer.log in the temp
        ' folder; deleting it first makes WaitFor wait for this run's log.
        Dim strLog As String = IO.Path.Combine(IO.Path.GetTempPath(), "explorer.log")
        IO.File.Delete(strLog)
        StartWith("[漫画] a b.txt")
        SelectRow(mfrm, 0)

        ContextMenuItem(mfrm, "エクスプローラ").PerformClick()
        WaitFor(Function() IO.File.Exists(strLog))

        ' The folder and the file name arrive tab-separated, and a name with a space stays whole.
        Assert.That(IO.File.ReadAllText(strLog).Trim(), [Is].EqualTo("folder: " & mstrFolder & vbTab & "select: [漫画] a b.txt"))
    End Sub

    <Test()>
    Public Sub TheContextMenuResetsTheRunCount()
        AddProgram("viewer")
        StartWith("[漫画] a.txt")
        SelectRow(mfrm, 0)
        ContextMenuItem(mfrm, "viewer").PerformClick()

        ' Resetting sets RunCount to 0, removes the access date, stores "0" as the run-count value
        ' and shows 0 in column 8.
        ContextMenuItem(mfrm, "実行回数をリセット").PerformClick()

        Assert.That(Scalar("SELECT RunCount FROM tblMainData"), [Is].EqualTo(0))
        Assert.That(Scalar("SELECT COUNT(*) FROM tblTagData WHERE TagId=?", conTagIdDateAccess), [Is].EqualTo(0))
        Assert.That(mfrm.ListView1.Items(0).SubItems(8).Text, [Is].EqualTo("0"))
        Assert.That(Scalar("SELECT Value FROM tblTagData WHERE TagId=?", conTagIdRunCount).ToString, [Is].EqualTo("0"))

        ' Run again without selecting it anew: the count starts from 0.
        ContextMenuItem(mfrm, "viewer").PerformClick()
        Assert.That(Scalar("SELECT RunCount FROM tblMainData"), [Is].EqualTo(1))
    End Sub

    <Test()>
    Public Sub TheContextMenuCopiesTitleNameOrPath()
        StartWith("[漫画] 本.txt")
        SelectRow(mfrm, 0)

        ContextMenuItem(mfrm, "ファイル名をコピー").PerformClick()

        ' The copied file name ends with a line break.
        Assert.That(Clipboard.GetText(), [Is].EqualTo("[漫画] 本.txt" & vbCrLf))
    End Sub

    <Test()>
    Public Sub ViewMenuAndToolbarKeepInStep()
        mfrm = StartForm1(mstrDatabase)

        mfrm.ToolStripMenuItemSmallIcon2.PerformClick()

        Assert.That(mfrm.ListView1.View, [Is].EqualTo(View.SmallIcon))
        ' The toolbar item and the menu item for a view are checked together, and every other
        ' view's items are cleared.
        Assert.That(mfrm.ToolStripMenuItemSmallIcon.Checked AndAlso mfrm.ToolStripMenuItemSmallIcon2.Checked)
        Assert.That(mfrm.ToolStripMenuItemDetail.Checked OrElse mfrm.ToolStripMenuItemDetail2.Checked, [Is].False)
    End Sub

    <Test()>
    Public Sub SortingByAColumnAgainReversesItAndMarksTheHeader()
        StartWith("[漫画] b.txt", "[漫画] a.txt", "[漫画] c.txt")
        IO.File.WriteAllText(IO.Path.Combine(mstrFolder, "[漫画] c.txt"), "")

        ' The first sort by name is ascending and gives column 1's header image 5.
        mfrm.ToolStripMenuItemName.PerformClick()
        Assert.That(ListTitles(), [Is].EqualTo({"a", "b", "c"}))
        Assert.That(mfrm.ListView1.Columns(1).ImageIndex, [Is].EqualTo(5))

        ' Sorting by the same column again, here from the toolbar, reverses it to image 6; both
        ' name items stay checked and the other headers lose their image (-1).
        mfrm.ToolStripMenuItemName2.PerformClick()
        Assert.That(ListTitles(), [Is].EqualTo({"c", "b", "a"}))
        Assert.That(mfrm.ListView1.Columns(1).ImageIndex, [Is].EqualTo(6))
        Assert.That(mfrm.ToolStripMenuItemName.Checked AndAlso mfrm.ToolStripMenuItemName2.Checked AndAlso Not mfrm.ToolStripMenuItemTitle.Checked)
        Assert.That(mfrm.ListView1.Columns(0).ImageIndex, [Is].EqualTo(-1))
    End Sub

    <Test()>
    Public Sub TheToolbarAndTheStatusBarShowAndHide()
        mfrm = StartForm1(mstrDatabase)

        mfrm.ToolStripMenuItemToolStrip1.PerformClick()
        mfrm.ToolStripMenuItemStatusStrip.PerformClick()
        ' Hiding both strips also clears the toolbar's menu check.
        Assert.That(mfrm.ToolStrip1.Visible OrElse mfrm.StatusStrip1.Visible OrElse mfrm.ToolStripMenuItemToolStrip1.Checked, [Is].False)

        mfrm.ToolStripMenuItemToolStrip1.PerformClick()
        Assert.That(mfrm.ToolStrip1.Visible AndAlso mfrm.ToolStripMenuItemToolStrip1.Checked)
    End Sub

    <Test()>
    Public Sub ReloadShowsWhatWasRegisteredMeanwhile()
        StartWith("[漫画] a.txt", "[漫画] b.txt")
        ' The category is added to the database behind Form1's back; only Reload shows it.
        AddTag(conTagTypeBase, "小説", "[,]", "小説")

        mfrm.ToolStripMenuItemReload.PerformClick()

        Assert.That(mfrm.TreeView1.Nodes(1).Text, [Is].EqualTo("小説"))
        ' Each reload lists again what the list showed.
        Execute("DELETE FROM tblMainData WHERE Name=?", "[漫画] b.txt")
        mfrm.ToolStripMenuItemReload.PerformClick()
        Assert.That(ListTitles(), [Is].EqualTo({"a"}))

        ' A clicked node is listed again, with a file only it lists that came meanwhile.
        mfrm.TreeView1.SelectedNode = mfrm.TreeView1.Nodes(0)
        ' Jet SQL with [Size] and ? placeholders, turned into SQLite by JetToSqlite; IsExist -1 is
        ' Jet's True.
        Execute("INSERT INTO tblMainData (Id, Title, Name, Path, Extension, [Size], Rate, RunCount, TagId, ProcessingSign, IsExist, [Note])" & _
                " VALUES (99, 'c', '[漫画] c.txt', ?, '.txt', 0, 0, 0, ?, 0, -1, '')", mstrFolder, mintCategory)
        ' Ties file 99 to the category with the next free SeqId, so the category node lists it.
        Execute("INSERT INTO tblTagData VALUES (99, ?, ?, Null, 0, '', '', 0, 0, 0)", Scalar("SELECT MAX(SeqId) + 1 FROM tblTagData"), mintCategory)
        mfrm.ToolStripMenuItemReload.PerformClick()
        ' The reload lists the selected node again, now with c.
        Assert.That(ListTitles(), [Is].EqualTo({"a", "c"}))
    End Sub

    <Test()>
    Public Sub DoubleClickingTheSplitterPutsItBack()
        mfrm = StartForm1(mstrDatabase)
        mfrm.SplitContainer1.SplitterDistance = 100

        Invoke(mfrm, "SplitContainer1_DoubleClick", mfrm.SplitContainer1, EventArgs.Empty)

        ' The double-click sets the splitter back to 260 whatever it was.
        Assert.That(mfrm.SplitContainer1.SplitterDistance, [Is].EqualTo(260))
    End Sub

    <Test()>
    Public Sub ANewDatabaseIsMadeFromTheTemplateAndUsed()
        StartWith("[漫画] a.txt")
        Dim strNew As String = IO.Path.Combine(NewFolder(), "next.mdb")
        AnswerFileDialog(mfrm.SaveFileDialog1, strNew)

        mfrm.ToolStripMenuItemNewDatabase.PerformClick()

        ' cn, the program's shared connection, now points at the new file.
        Assert.That(cn.DataSource, [Is].EqualTo(strNew))
        ' A new catalogue is the template: 11 rows in tblTagDef, three root nodes and no files.
        Assert.That(Scalar("SELECT COUNT(*) FROM tblTagDef"), [Is].EqualTo(11))
        Assert.That(mfrm.TreeView1.Nodes.Count, [Is].EqualTo(3))
        Assert.That(mfrm.ListView1.Items.Count, [Is].EqualTo(0))
    End Sub

    <Test()>
    Public Sub ReconnectOpensAnotherDatabaseAndRefusesAFileThatIsNone()
        StartWith("[漫画] a.txt")
        Dim strOther As String = IO.Path.Combine(NewFolder(), "other.mdb")
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, conMDBName), strOther)
        ' A text file with a database name: opening it does not fail, and the program's first
        ' check on it does.
        Dim strNone As String = MakeFile(mstrFolder, "none.mdb", "text")

        AnswerFileDialog(mfrm.OpenFileDialog1, strNone)
        Dim texts As List(Of String) = AnswerMessageBoxes(DialogResult.OK)
        mfrm.ToolStripMenuItemReconnect.PerformClick()
        ' The refusal is shown and the old database stays connected, its tree unchanged.
        Assert.That(texts, [Is].EqualTo({"'TagLister' のデータベースではありません。"}))
        Assert.That(cn.DataSource, [Is].EqualTo(mstrDatabase))
        Assert.That(mfrm.TreeView1.Nodes(0).Text, [Is].EqualTo("漫画"))

        AnswerFileDialog(mfrm.OpenFileDialog1, strOther)
        mfrm.ToolStripMenuItemReconnect.PerformClick()
        Assert.That(cn.DataSource, [Is].EqualTo(strOther))
        ' The template has no categories yet, so its first root node is 登録日.
        Assert.That(mfrm.TreeView1.Nodes(0).Text, [Is].EqualTo("登録日"))
    End Sub

    <Test()>
    Public Sub BackupCopiesTheDatabaseToAChosenFile()
        StartWith("[漫画] a.txt")
        ' The open catalogue itself, its overwrite confirmed, is refused.
        AnswerFileDialog(mfrm.SaveFileDialog1, mstrDatabase)
        ' The two OKs answer the overwrite question and the refusal that follows.
        Dim texts As List(Of String) = AnswerMessageBoxes(DialogResult.OK, DialogResult.OK)
        mfrm.ToolStripMenuItemBuckup.PerformClick()
        Assert.That(texts.Last(), Does.StartWith("開いているデータベースそのものには"))
        ' The refused backup leaves the open catalogue's rows as they were.
        Assert.That(Column("SELECT Name FROM tblMainData"), [Is].EqualTo({"[漫画] a.txt"}))

        Dim strBackup As String = IO.Path.Combine(NewFolder(), "backup.mdb")
        AnswerFileDialog(mfrm.SaveFileDialog1, strBackup)

        mfrm.ToolStripMenuItemBuckup.PerformClick()

        ' Form1 is closed before cn is pointed at the backup and opened, so the copy is read
        ' through the same shared connection.
        CloseForm1()
        cn.ConnectionString = "Data Source=" & strBackup
        cn.Open()
        Assert.That(Column("SELECT Name FROM tblMainData"), [Is].EqualTo({"[漫画] a.txt"}))
    End Sub

End Class
