''' <summary>
''' The registration rules of Module1.AddFileData on a copy of the template, as the
''' worker calls it.
''' </summary>
<TestFixture()>
Public Class RegistrationTests

    ''' <summary>
    ''' TagId of the category 漫画 that SetUp adds anew for each test; a file falls in it only when
    ''' its name carries the mark [漫画].
    ''' </summary>
    Private mintCategory As Integer
    ''' <summary>
    ''' Folder where Register creates its files, new for each test; a test may point it at a
    ''' subfolder before calling Register.
    ''' </summary>
    Private mstrFolder As String

    <SetUp()>
    Public Sub SetUp()
        ' OpenCatalogueWithCategory sets mintCategory ByRef, so each test gets its own template
        ' copy with the category in place.
        OpenCatalogueWithCategory(mintCategory)
        mstrFolder = NewFolder()
    End Sub

    ''' <summary>
    ''' Creates each named file in mstrFolder, registers all of them with one AddFileData call, and
    ''' returns the first path.
    ''' </summary>
    Private Function Register(ByVal ParamArray names() As String) As String
        Dim lst As New ArrayList
        For Each strName As String In names
            lst.Add(MakeFile(mstrFolder, strName))
        Next
        AddFileData(lst)
        ' At least one name is needed; an empty call has no first element to return.
        Return lst(0).ToString
    End Function

    ''' <summary>
    ''' Values of one tag, ordered by SeqId, so they follow the order in which they were stored.
    ''' </summary>
    Private Function TagValues(ByVal intTagId As Integer) As List(Of String)
        Return Column("SELECT Value FROM tblTagData WHERE TagId=? ORDER BY SeqId", intTagId)
    End Function

    <Test()>
    Public Sub AFileIsFiledUnderTheCategoryInItsNameWithItsFixedTags()
        ' plain.txt has no category mark, so the assertions expect only the first file to be
        ' stored.
        Dim strPath As String = Register("[漫画] 空の本.txt", "plain.txt")

        Assert.That(Column("SELECT Path FROM tblMainData"), [Is].EqualTo({strPath}))
        Assert.That(Scalar("SELECT TagId FROM tblMainData"), [Is].EqualTo(mintCategory))
        Assert.That(Scalar("SELECT Title FROM tblMainData"), [Is].EqualTo("空の本"))
        Assert.That(TagValues(mintCategory), [Is].EqualTo({""}))
        Assert.That(TagValues(conTagIdExtension), [Is].EqualTo({"txt"}))
        Assert.That(TagValues(conTagIdRate), [Is].EqualTo({conRateStill}))
        Assert.That(TagValues(conTagIdDateRegist), [Is].EqualTo({Date.Now.ToString("yyyy-MM-dd")}))
        Assert.That(TagValues(conTagIdRunCount), [Is].EqualTo({"0"}))
        Assert.That(TagValues(conTagIdTitle), [Is].EqualTo({"空の本"}))
    End Sub

    <Test()>
    Public Sub AFileAlreadyRegisteredIsLeftAlone()
        Register("[漫画] 本.txt")
        ' The same path passed a second time must not add a second row.
        AddFileData(New ArrayList({IO.Path.Combine(mstrFolder, "[漫画] 本.txt")}))

        Assert.That(Scalar("SELECT COUNT(*) FROM tblMainData"), [Is].EqualTo(1))
    End Sub

    <Test()>
    Public Sub ARereadPathNotYetStoredIsRegistered()
        Dim strPath As String = MakeFile(mstrFolder, "[漫画] 本.txt")

        ' With True as the second argument, a path that is not yet stored is still registered, and
        ' no tag row may be left with Id 0.
        AddFileData(New ArrayList({strPath}), True)

        Assert.That(Column("SELECT Path FROM tblMainData"), [Is].EqualTo({strPath}))
        Assert.That(Scalar("SELECT COUNT(*) FROM tblTagData WHERE Id=0"), [Is].EqualTo(0))
    End Sub

    <Test()>
    Public Sub DataTagsAreParsedFromMarksAndDelimitersNestedAndDatesNormalised()
        ' Marks "(,)" enclose the value, and "、" splits it into several values.
        Dim intAuthor As Integer = AddTag(conTagTypeData, "作者", "(,)", "", "、")
        Dim intAlias As Integer = AddTag(conTagTypeData, "別名", "｛,｝")
        Dim intDate As Integer = AddTag(conTagTypeData, "発行日", "〔,〕", "", "", True)
        Dim intAuthorRule As Integer = AddReadRule(mintCategory, intAuthor)
        ' With a parent rule, the alias is read inside each author value rather than from the
        ' whole name.
        AddReadRule(mintCategory, intAlias, intAuthorRule)
        AddReadRule(mintCategory, intDate)

        ' Traced: the delimiter splits "山田｛ヤマダ｝、佐藤" into two authors, ｛ヤマダ｝ is taken out of the
        ' first, 〔100210〕 becomes 2010-02-10, and what remains after the marks is the title 空の本.
        Register("[漫画] (山田｛ヤマダ｝、佐藤) 空の本 〔100210〕.txt")

        Assert.That(TagValues(intAuthor), [Is].EqualTo({"山田", "佐藤"}))
        Assert.That(TagValues(intAlias), [Is].EqualTo({"ヤマダ"}))
        ' The alias hangs under the author it follows.
        Assert.That(Scalar("SELECT ParentId FROM tblTagData WHERE TagId=?", intAlias), _
                    [Is].EqualTo(Scalar("SELECT SeqId FROM tblTagData WHERE TagId=? AND Value='山田'", intAuthor)))
        Assert.That(TagValues(intDate), [Is].EqualTo({"2010-02-10"}))
        Assert.That(TagValues(conTagIdTitle), [Is].EqualTo({"空の本"}))
    End Sub

    <Test()>
    Public Sub AMarkWhoseFilterDoesNotPassStaysInTheTitle()
        ' The filter "山田 -佐藤" excludes 佐藤, so "(佐藤)" is not taken as an author.
        Dim intAuthor As Integer = AddTag(conTagTypeData, "作者", "(,)", "山田 -佐藤")
        AddReadRule(mintCategory, intAuthor)

        Register("[漫画] (佐藤) 本.txt")

        Assert.That(TagValues(intAuthor), [Is].Empty)
        Assert.That(TagValues(conTagIdTitle), [Is].EqualTo({"(佐藤) 本"}))
    End Sub

    <Test()>
    Public Sub KeywordTagsInTheirListAndFilterFormsSearchTitleNameOrPath()
        ' Genre matches from its list in the title, while the form keyword needs "bunko" and must
        ' not match "pdf".
        Dim intGenre As Integer = AddTag(conTagTypeKeyword, "ジャンル", "", "SF" & vbCrLf & "恋愛", "", False, 1)
        Dim intForm As Integer = AddTag(conTagTypeKeyword, "形式", "", "", "", False, 3)
        Execute("INSERT INTO tblKeywordDef (TagId, SubId, Value, Filter) VALUES (?, 1, '文庫', ?)", intForm, "bunko -pdf")
        AddReadRule(mintCategory, intGenre)
        AddReadRule(mintCategory, intForm)
        ' Putting "bunko" into the folder path means only the path can satisfy the form filter;
        ' MakeFile creates the subfolder.
        mstrFolder = IO.Path.Combine(mstrFolder, "bunko")

        Register("[漫画] 恋愛SF.txt", "[漫画] 歴史.pdf")

        ' SF comes before 恋愛, following the list order rather than the order in the title 恋愛SF.
        Assert.That(TagValues(intGenre), [Is].EqualTo({"SF", "恋愛"}))
        Assert.That(TagValues(intForm), [Is].EqualTo({"文庫"}))
    End Sub

    <Test()>
    Public Sub TheTitleTagLosesWhatTheTitleFiltersRegexesMatch()
        ' Each line of the filter is a regex removed from the title: here " 第3巻" and the leading
        ' 完全版.
        Execute("UPDATE tblTagDef SET Filter=? WHERE TagId=?", "\s*第\d+巻" & vbCrLf & "^完全版", conTagIdTitle)

        Register("[漫画] 完全版 空の本 第3巻.txt")

        Assert.That(TagValues(conTagIdTitle), [Is].EqualTo({"空の本"}))
    End Sub

    <Test()>
    Public Sub ValuesFlaggedForAReadingGetItsInitial()
        Register("[漫画] がっこう.txt", "[漫画] abc.txt", "[漫画] 本.txt", "[漫画] ｱｲ.txt")

        ' Initials expected: hiragana が becomes カ, Latin becomes uppercase A, the kanji 本 stays as
        ' it is, and half-width ｱ becomes ア.
        Assert.That(Column("SELECT Furigana FROM tblTagData WHERE TagId=? ORDER BY SeqId", conTagIdTitle), [Is].EqualTo({"カ", "A", "本", "ア"}))
        Assert.That(Scalar("SELECT COUNT(*) FROM tblTagData WHERE IsFurigana=True"), [Is].EqualTo(0))
    End Sub

End Class
