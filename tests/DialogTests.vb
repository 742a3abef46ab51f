''' <summary>
''' The options, tag, read and program settings dialogs opened from Form1's menus, Help and
''' Version.
''' </summary>
<TestFixture()>
Public Class DialogTests

    ''' <summary>
    ''' Set only by the call in SetUp; the tests use it as the TagId of the category 漫画 in
    ''' tblTagDef.
    ''' </summary>
    Private mintCategory As Integer
    Private mstrDatabase As String
    ''' <summary>
    ''' Set by each test that starts Form1; TearDown's CloseForm1 closes whatever was started.
    ''' </summary>
    Private mfrm As Form1

    <SetUp()>
    Public Sub SetUp()
        ' Runs before every test; the returned path is handed to StartForm1 and is the path the
        ' options test expects in the title.
        mstrDatabase = OpenCatalogueWithCategory(mintCategory)
    End Sub

    <TearDown()>
    Public Sub TearDown()
        CloseForm1()
        ' Both flags are module-level state that the options dialog and other tests can set;
        ' resetting them here keeps one test's choice out of the next.
        blnDatabasePath = False
        blnTagInformation = False
    End Sub

    <Test()>
    Public Sub OptionsOkKeepsBothSettingsAndShowsThePathInTheTitle()
        mfrm = StartForm1(mstrDatabase)
        ' The dialog's actions are registered before the click that opens Form2 and run once it
        ' appears; the click then returns with the dialog closed by the button pressed inside it.
        WhenShown(Of Form2)(Sub(f)
                                f.CheckBox1.Checked = True
                                f.CheckBox2.Checked = True
                                f.Button1.PerformClick()
                            End Sub)

        mfrm.ToolStripButtonOption.PerformClick()

        Dim ini As New IniFileHandler(IniPath)
        ' The two check boxes land in the Common section as DatabasePath and TagInformation, each
        ' stored as text that CBool reads as True.
        Assert.That(CBool(ini.GetIniString("Common", "DatabasePath")) AndAlso CBool(ini.GetIniString("Common", "TagInformation")))
        ' With DatabasePath on, the title gains " - [" plus the database path plus "]".
        Assert.That(mfrm.Text, [Is].EqualTo("TagListerLight - [" & mstrDatabase & "]"))
    End Sub

    <Test()>
    Public Sub OptionsCancelChangesNothing()
        mfrm = StartForm1(mstrDatabase)
        WhenShown(Of Form2)(Sub(f)
                                f.CheckBox1.Checked = True
                                f.Button2.PerformClick()
                            End Sub)

        mfrm.ToolStripMenuItemOption.PerformClick()

        ' The default comes back only when the key is missing, so "none" shows that Cancel wrote
        ' no DatabasePath key at all.
        Assert.That(New IniFileHandler(IniPath).GetIniString("Common", "DatabasePath", "none"), [Is].EqualTo("none"))
        Assert.That(mfrm.Text, [Is].EqualTo("TagListerLight"))
    End Sub

    ''' <summary>Adds a tag to the group at intGroup of Form4's tree and names it.</summary>
    Private Shared Sub AddTagInForm4(ByVal f As Form4, ByVal intGroup As Integer, ByVal strName As String, ByVal strFilter As String, ByVal strMarks As String)
        ' The top-level nodes are groups; in these tests 0 holds categories, 1 data tags and 2
        ' keyword tags, and Button3 adds a tag under the selected group.
        f.TreeView1.SelectedNode = f.TreeView1.Nodes(intGroup)
        f.Button3.PerformClick()
        f.TextBox1.Text = strName
        f.TextBox2.Text = strFilter
        f.TextBox3.Text = strMarks
    End Sub

    ''' <summary>Types strText into a cell of the grid's row intRow, the new-row line included, as the keyboard does.</summary>
    Private Shared Sub TypeInGrid(ByVal grid As DataGridView, ByVal intRow As Integer, ByVal intColumn As Integer, ByVal strText As String)
        grid.CurrentCell = grid.Rows(intRow).Cells(intColumn)
        ' BeginEdit, setting the editing control's text and EndEdit commit the value as typing
        ' would, and typing in the new-row line adds a row. DoEvents lets that settle, so row 1
        ' exists before it is chosen.
        grid.BeginEdit(True)
        grid.EditingControl.Text = strText
        grid.EndEdit()
        Application.DoEvents()
    End Sub

    <Test()>
    Public Sub TagsDefinedInTagSettingsFileAndParseTheFilesThatMatch()
        mfrm = StartForm1(mstrDatabase)
        WhenShown(Of Form4)(Sub(f)
                                ' The filter holds one word per line, so either 小説 or ノベル inside
                                ' the "[,]" marks selects this category.
                                AddTagInForm4(f, 0, "小説", "小説" & vbLf & "ノベル", "[,]")
                                AddTagInForm4(f, 1, "作者", "", "(,)")
                                ' Each keyword row typed is kept; the empty new-row line is not stored.
                                AddTagInForm4(f, 2, "ジャンル", "", "")
                                TypeInGrid(f.DataGridView1, 0, 0, "SF")
                                ' Column 0 is the keyword's value and column 1 its filter, as the
                                ' two assertions on tblKeywordDef show.
                                TypeInGrid(f.DataGridView1, 0, 1, "S\.F")
                                TypeInGrid(f.DataGridView1, 1, 0, "ホラー")
                                ' Moves off row 1 onto the empty new-row line before OK; the
                                ' assertions below show that line is not stored.
                                f.DataGridView1.CurrentCell = f.DataGridView1.Rows(2).Cells(0)
                                f.Button1.PerformClick()
                            End Sub)

        mfrm.ToolStripMenuItemTagConfig.PerformClick()

        Assert.That(mfrm.TreeView1.Nodes(1).Text, [Is].EqualTo("小説"))
        Assert.That(Column("SELECT Value FROM tblKeywordDef ORDER BY SubId"), [Is].EqualTo({"SF", "ホラー"}))
        Assert.That(Column("SELECT Filter FROM tblKeywordDef ORDER BY SubId"), [Is].EqualTo({"S\.F", ""}))
        Dim intNovel As Integer = CInt(Scalar("SELECT TagId FROM tblTagDef WHERE Name='小説'"))
        ' A read rule ties the data tag 作者 to the category, so the text found inside its "(,)"
        ' marks is stored as that tag's value.
        AddReadRule(intNovel, CInt(Scalar("SELECT TagId FROM tblTagDef WHERE Name='作者'")))
        ' The name's "[ノベル]" matches the second filter word, which puts the file in 小説 and not 漫画.
        AddFileData(New ArrayList({MakeFile(NewFolder(), "[ノベル] (山田) 本.txt")}))
        Assert.That(Scalar("SELECT TagId FROM tblMainData"), [Is].EqualTo(intNovel))
        Assert.That(Column("SELECT Value FROM tblTagData INNER JOIN tblTagDef ON tblTagData.TagId=tblTagDef.TagId WHERE Name='作者'"), [Is].EqualTo({"山田"}))
    End Sub

    <Test()>
    Public Sub TagSettingsCancelLeavesTheTagsAsTheyWere()
        mfrm = StartForm1(mstrDatabase)
        WhenShown(Of Form4)(Sub(f)
                                ' A keyword tag is added and Button4 is pressed on the category
                                ' node before Cancel; the assertion shows that neither change
                                ' reaches tblTagDef.
                                AddTagInForm4(f, 2, "ジャンル", "SF", "")
                                f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0)
                                f.Button4.PerformClick()
                                f.Button2.PerformClick()
                            End Sub)

        mfrm.ToolStripButtonTagConfig.PerformClick()

        ' Only 漫画 has a TagId above 0 after Cancel.
        Assert.That(Column("SELECT Name FROM tblTagDef WHERE TagId>0"), [Is].EqualTo({"漫画"}))
    End Sub

    <Test()>
    Public Sub MarksAndDelimitersChosenInForm7AndForm8GoBackIntoTheTag()
        ' Form4 is opened on its own here, without Form1, so its OK writes straight to the
        ' catalogue.
        Using f As New Form4
            f.Show()
            f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0)
            WhenShown(Of Form7)(Sub(f7)
                                    ' ClickCheckBox goes through the click the way a user would,
                                    ' not just setting Checked.
                                    ClickCheckBox(f7.CheckBox4)
                                    f7.Button1.PerformClick()
                                End Sub)
            f.Button5.PerformClick()
            WhenShown(Of Form8)(Sub(f8)
                                    ClickCheckBox(f8.CheckBox4)
                                    f8.Button1.PerformClick()
                                End Sub)
            f.Button6.PerformClick()

            ' The category's "[,]" pair comes first, then the pair Form7's CheckBox4 added; each
            ' pair is written open,close and the pairs are joined by commas.
            Assert.That(f.DistinctionString, [Is].EqualTo("[,],（,）"))
            Assert.That(f.Delimiter, [Is].EqualTo("、"))
            f.Button1.PerformClick()
        End Using

        ' Only after Button1 does the chosen marks and delimiter reach the category's row.
        Assert.That(Scalar("SELECT DistinctionString FROM tblTagDef WHERE TagId=?", mintCategory), [Is].EqualTo("[,],（,）"))
        Assert.That(Scalar("SELECT Delimiter FROM tblTagDef WHERE TagId=?", mintCategory), [Is].EqualTo("、"))
    End Sub

    ''' <summary>Opens the read settings from Form1 and adds the first data tag to the category.</summary>
    Private Sub AddReadRuleInForm5(ByVal blnOk As Boolean)
        WhenShown(Of Form5)(Sub(f)
                                ' The first child of TreeView2's first node is the first data tag;
                                ' Button3 adds it as a rule of the category, and blnOk picks
                                ' Button1 (OK) or Button2 (Cancel).
                                f.TreeView2.SelectedNode = f.TreeView2.Nodes(0).Nodes(0)
                                f.Button3.PerformClick()
                                If blnOk Then f.Button1.PerformClick() Else f.Button2.PerformClick()
                            End Sub)
        mfrm.ToolStripMenuItemReadConfig.PerformClick()
    End Sub

    <Test()>
    Public Sub ReadSettingsOkKeepsAnAddedRuleAndCancelDropsIt()
        Dim intAuthor As Integer = AddTag(conTagTypeData, "作者", "(,)")
        mfrm = StartForm1(mstrDatabase)

        AddReadRuleInForm5(False)
        ' Cancel leaves tblFileReadDef empty.
        Assert.That(Scalar("SELECT COUNT(*) FROM tblFileReadDef"), [Is].EqualTo(0))

        AddReadRuleInForm5(True)
        ' Column returns text, so the TagId is compared as a string.
        Assert.That(Column("SELECT TagId FROM tblFileReadDef WHERE SettingId=?", mintCategory), [Is].EqualTo({intAuthor.ToString}))
        ' After OK, Form1's tree shows the new rule as a child of the category.
        Assert.That(ExpandNode(mfrm.TreeView1.Nodes, "漫画").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), Does.Contain("作者"))
    End Sub

    ''' <summary>
    ''' Starts Form1, opens Form6, chooses strProgram with button's file dialog (Add or "…") and
    ''' presses OK: the path is kept and the context menu offers the program.
    ''' </summary>
    Private Sub ChooseProgramInForm6(ByVal strProgram As String, ByVal button As Func(Of Form6, Button))
        mfrm = StartForm1(mstrDatabase)
        WhenShown(Of Form6)(Sub(f)
                                ' The file dialog is answered before the button that shows it is
                                ' pressed.
                                AnswerFileDialog(f.OpenFileDialog1, strProgram)
                                button(f).PerformClick()
                                f.Button1.PerformClick()
                            End Sub)

        mfrm.ToolStripMenuItemAppliConfig.PerformClick()

        Assert.That(Column("SELECT Path FROM tblExternalApplicationDef"), [Is].EqualTo({strProgram}))
        ' The context menu item for the program carries Tag 1.
        Assert.That(ContextMenuItem(mfrm, "viewer").Tag, [Is].EqualTo(1))
    End Sub

    <Test()>
    Public Sub ProgramSettingsOkKeepsAnAddedProgramAndTheContextMenuOffersIt()
        ' The shell header gives the file content a real program would have; it has to exist on
        ' disk to be chosen.
        Dim strProgram As String = MakeFile(NewFolder(), "viewer.exe", "#!/bin/sh" & vbLf)
        ChooseProgramInForm6(strProgram, Function(f) f.Button3)

        ' Its file gone, the next start leaves it out; another file chosen with "…" is kept and
        ' offered at once.
        CloseForm1()
        ' With the first program's file deleted, the next ChooseProgramInForm6 starts Form1 again;
        ' its Path assertion then expects only the second program, so the missing one is dropped
        ' at start.
        IO.File.Delete(strProgram)
        ChooseProgramInForm6(MakeFile(NewFolder(), "viewer2.exe", "#!/bin/sh" & vbLf), Function(f) f.Button5)
    End Sub

    <Test()>
    Public Sub HelpPageShipsBesideTheProgram()
        ' The help page must sit in the program's startup folder, or ReadAllText throws and the
        ' test fails.
        Dim strPage As String = IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, conHelpName))
        ' The page names the menus as they read.
        Using frm As New Form1
            For Each item As ToolStripMenuItem In {frm.ToolStripMenuItemReconnect, frm.ToolStripMenuItemTagConfig, frm.ToolStripMenuItemReadConfig, frm.ToolStripMenuItemAppliConfig}
                ' Only the text before "(" is looked for, so an access-key suffix such as "X(&Y)"
                ' is compared as "X".
                Assert.That(strPage, Does.Contain(item.Text.Split("("c)(0)))
            Next
        End Using
    End Sub

    <Test()>
    Public Sub VersionShowsTheProgramsNameVersionAndAuthor()
        mfrm = StartForm1(mstrDatabase)
        ' Message boxes shown after this call are answered OK and their texts collected in order.
        Dim texts As List(Of String) = AnswerMessageBoxes(DialogResult.OK)

        mfrm.ToolStripMenuItemVersion.PerformClick()

        Assert.That(texts(0), Does.StartWith(conAppliTitle & " " & conAppliVersion & vbCrLf & "Copyright (C) " & conCopyright & " " & conAuthor))
        Assert.That(texts(0), Does.EndWith(conHomepageURL))
    End Sub

End Class
