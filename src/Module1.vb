' Registers files in a tag database and derives their tags from their file names.
' InitializeBaseTagDef loads the base-tag definitions into a shared array, and AddFileData reads
' that array, so the loader must run first on the open shared connection. AddFileData then makes
' three passes. The first inserts or retitles main rows for paths whose name matches a base tag.
' The second parses every unprocessed row with the recursive GetParseDataTag2, which relies on
' GetDistinctionEndPos, IsSearch and ClearDataReadDef, and writes tag rows and 200 display
' columns. The third fills furigana keys for flagged tag rows.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Module Module1

    ''' <summary>
    ''' Every command in this module is created from this connection, so it must already be open.
    ''' InitializeBaseTagDef can also attach a caller's transaction to its commands.
    ''' </summary>
    Public cn As New OleDb.OleDbConnection
    Public blnDatabasePath As Boolean
    Public blnTagInformation As Boolean
    ''' <summary>
    ''' Holds the base-tag definitions in priority order. AddFileData takes the first one that
    ''' matches a title, and it calls UBound on this array, so the array has to be loaded, even if
    ''' empty, before any file is added.
    ''' </summary>
    Private mtblBaseTagDef As BaseTagDef()

    ''' <summary>
    ''' Filter holds one term per CRLF line. DistinctionString holds comma-separated entries read
    ''' two at a time as an opening and a closing marker, so "[,],(,)" gives the pairs [ ] and ( ).
    ''' </summary>
    Private Structure BaseTagDef
        Dim TagId As Integer
        Dim Filter As String
        Dim DistinctionString As String
    End Structure

    ''' <summary>
    ''' One node of a base tag's data-tag definition tree. ParentId is the SeqId of the enclosing
    ''' definition, or 0 at the top level. ColumnId is the 1-based display column, or 0 for none.
    ''' ProcessingSign marks a definition already matched in the current value, so it fires at most
    ''' once until it is cleared.
    ''' </summary>
    Private Structure DataReadDef
        Dim SeqId As Integer
        Dim ParentId As Integer
        Dim TagId As Integer
        Dim Filter As String
        Dim DistinctionString As String
        Dim Delimiter As String
        Dim IsDate As Boolean
        Dim IsFurigana As Boolean
        Dim ColumnId As Integer
        Dim ProcessingSign As Boolean
    End Structure

    ''' <summary>
    ''' A SubId of 0 means the keyword tag has no sub-keyword rows, so List (the tag's own filter
    ''' lines) is searched. Otherwise Filter and Value come from one sub-keyword row. SearchRange
    ''' picks the text searched: 1 is the parsed title, 2 the file name and 3 the full path. Any
    ''' other value searches an empty string.
    ''' </summary>
    Private Structure KeywordReadDef
        Dim SeqId As Integer
        Dim TagId As Integer
        Dim SubId As Integer
        Dim Value As String
        Dim List As String
        Dim Filter As String
        Dim SearchRange As Integer
        Dim ColumnId As Integer
        Dim ProcessingSign As Boolean
    End Structure

    ''' <summary>
    ''' A parsed value waiting to be inserted into tblTagData. A ParentId of 0 is written as Null.
    ''' Value keeps the raw trimmed text, and date formatting is applied only when the row is
    ''' inserted.
    ''' </summary>
    Private Structure DataTagData
        Dim SeqId As Long
        Dim TagId As Long
        Dim ParentId As Long
        Dim Priority As Long
        Dim Value As String
        Dim IsDate As Boolean
        Dim IsFurigana As Boolean
    End Structure

    Public Const conAppliTitle As String = "TagListerLight"
    Public Const conAppliVersion As String = "Ver.1.0.4.3"
    Public Const conCopyright As String = "2009 - 2010"
    Public Const conAuthor As String = "Yamada"
    Public Const conLastUpdate As String = "2010/02/10"
    Public Const conHomepageName As String = "サンプルページ"
    Public Const conHomepageURL As String = "http://www.homepage.example/"
    Public Const conININame As String = "TagLister.ini"
    Public Const conMDBName As String = "database"
    Public Const conDefaultName As String = "default.mdb"
    Public Const conHelpName As String = "index.html"

    ''' <summary>
    ''' These values are compared with tblTagDef.TagType in the queries below.
    ''' </summary>
    Public Const conTagTypeSetting As Integer = 0
    Public Const conTagTypeBase As Integer = 1
    Public Const conTagTypeData As Integer = 2
    Public Const conTagTypeKeyword As Integer = 3
    Public Const conTagTypeFile As Integer = 4
    Public Const conTagTypeHistory As Integer = 5

    ''' <summary>
    ''' Negative TagIds identify built-in tags. AddFileData writes title, extension, rate,
    ''' registration-date and run-count rows with them. It also reads the regex lines it strips from
    ''' titles from the title tag's definition row.
    ''' </summary>
    Public Const conTagIdTitle As Integer = -1
    Public Const conTagIdName As Integer = -2
    Public Const conTagIdPath As Integer = -3
    Public Const conTagIdExtension As Integer = -4
    Public Const conTagIdSize As Integer = -5
    Public Const conTagIdDateUpdate As Integer = -6
    Public Const conTagIdRate As Integer = -7
    Public Const conTagIdDateRegist As Integer = -8
    Public Const conTagIdDateAccess As Integer = -9
    Public Const conTagIdRunCount As Integer = -10
    Public Const conTagIdNote As Integer = -11

    Public Const conRateStar As String = "☆"
    ''' <summary>
    ''' Every newly registered file gets this text as its rate tag value.
    ''' </summary>
    Public Const conRateStill As String = "（未評価）"

    Public Const conImageIndexFolderClosed As Integer = 0
    Public Const conImageIndexFolderOpened As Integer = 1
    Public Const conImageIndexFile As Integer = 2
    Public Const conImageIndexFileSelected As Integer = 3
    Public Const conImageIndexUnknown As Integer = 4

    Public Const conTagTypeNameBase As String = "ベースタグ"
    Public Const conTagTypeNameData As String = "データタグ"
    Public Const conTagTypeNameKeyword As String = "キーワードタグ"
    Public Const conTagTypeNameFile As String = "ファイルタグ"
    Public Const conTagTypeNameHistory As String = "履歴タグ"

    Public Const conWinStyleNameNormal As String = "通常"
    Public Const conWinStyleNameMinimized As String = "最小化"
    Public Const conWinStyleNameMaximized As String = "最大化"

    ''' <summary>
    ''' A count query sizes the array, and a second query then fills it, so both must see the same
    ''' rows. Passing the caller's transaction to the command keeps both reads inside that
    ''' transaction.
    ''' </summary>
    Public Sub InitializeBaseTagDef(Optional ByVal tx As OleDb.OleDbTransaction = Nothing)
        Dim cm As OleDb.OleDbCommand
        Dim rs As OleDb.OleDbDataReader
        Dim i, intCount As Integer

        cm = cn.CreateCommand
        rs = Nothing

        cm.CommandText = _
            "SELECT COUNT(*) AS Cnt " & _
            "FROM tblTagDef " & _
            "WHERE TagType=" & conTagTypeBase

        cm.Transaction = tx
        intCount = CInt(cm.ExecuteScalar)
        ' With no base tags this gives an empty array with upper bound -1 rather than Nothing, so
        ' AddFileData's matching loop is skipped and no file is registered.
        ReDim mtblBaseTagDef(intCount - 1)

        i = 0

        ' The priority order decides which base tag wins when a title contains markers of several.
        cm.CommandText = _
            "SELECT TagId, ImageKey,Filter,DistinctionString " & _
            "FROM tblTagDef " & _
            "WHERE TagType=" & conTagTypeBase & " " & _
            "ORDER BY priority"
        rs = cm.ExecuteReader()

        Do Until Not rs.Read
            mtblBaseTagDef(i) = New BaseTagDef
            mtblBaseTagDef(i).TagId = CInt(rs("TagId"))
            mtblBaseTagDef(i).Filter = rs("Filter").ToString()
            mtblBaseTagDef(i).DistinctionString = rs("DistinctionString").ToString()
            i += 1
        Loop

        rs.Close()
        cm.Dispose()

    End Sub

    ''' <summary>
    ''' Paths in strFileData are read with ToString, and empty entries are skipped. Without
    ''' blnReread, paths already stored are skipped. With it, stored paths are re-matched, retitled
    ''' and reparsed, and stored paths that no longer match any base tag are deleted. Files matching
    ''' no base tag are never registered.
    ''' </summary>
    Public Sub AddFileData(ByVal strFileData As System.Collections.ArrayList, Optional ByVal blnReread As Boolean = False)
        Dim cm As OleDb.OleDbCommand
        Dim cm2 As OleDb.OleDbCommand
        Dim rs As OleDb.OleDbDataReader
        Dim rs2 As OleDb.OleDbDataReader

        Dim objFile As System.IO.FileInfo

        Dim strName, strPath, strExt As String
        Dim lngSize As Long
        Dim datLastWrite, datNow As Date

        Dim i, intDataID, intKeywordID, intSeqID, intCnt, intID, intSearchPos, intTagID As Integer
        Dim intDataReadDefCount, intKeywordReadDefCount As Integer

        Dim blnFind As Boolean

        Dim intDataCount, intDefID As Integer
        Dim strColumns() As String
        Dim reg As Regex
        Dim rcdDataReadDef As DataReadDef

        Dim tblBaseDef() As String
        Dim tblDistinction() As String
        Dim strValues(9) As String
        Dim strSearchString As String
        Dim strDataSearchString As String
        Dim strSearchFilter As String
        Dim tblWork() As String
        Dim strTitle As String
        Dim strTempName As String
        Dim strTempFolder As String
        Dim strKeywordSearchString As String
        Dim strFurigana As String
        Dim strMainTitle As String

        Dim tblDataReadDef() As DataReadDef = Nothing
        Dim tblKeywordReadDef() As KeywordReadDef = Nothing
        Dim tblDataTagData() As DataTagData = Nothing
        Dim objExcel As Object = Nothing

        ' Holds the 200 display-column values, indexed by column number minus 1. It is cleared for
        ' every row before parsing and written back to Column1 through Column200.
        ReDim strColumns(199)

        datNow = Date.Now

        cm = cn.CreateCommand()
        cm2 = cn.CreateCommand()
        ' New Ids and SeqIds continue from the table maxima, and an empty table returns Null, so
        ' numbering starts at 1. Every tag insert in the later passes then advances intSeqID,
        ' which gives each row written here its own SeqId.
        cm.CommandText = "SELECT MAX(Id) AS MaxId FROM tblMainData"
        If IsDBNull(cm.ExecuteScalar()) Then
            intID = 1
        Else
            intID = CInt(cm.ExecuteScalar) + 1
        End If

        cm.CommandText = "SELECT MAX(SeqId) AS MaxSeqId FROM tblTagData"
        If IsDBNull(cm.ExecuteScalar()) Then
            intSeqID = 1
        Else
            intSeqID = CInt(cm.ExecuteScalar) + 1
        End If

        ' The title tag's Filter holds regex lines, one per CRLF line, that are removed from the
        ' title before the title tag row is written. Without that definition row the filter is
        ' empty and nothing is removed.
        cm.CommandText = _
            "SELECT Filter FROM tblTagDef " & _
            "WHERE TagId=" & conTagIdTitle
        rs = cm.ExecuteReader()

        If rs.Read Then
            strSearchFilter = rs("Filter").ToString
        Else
            strSearchFilter = ""
        End If

        rs.Close()

        For i = 0 To strFileData.Count - 1
            strPath = strFileData(i).ToString
            If strPath <> "" Then
                ' Looks up the path exactly, with single quotes doubled. An Id of 0 means the path
                ' is not stored yet.
                cm.CommandText = "SELECT Id FROM tblMainData " & _
                                "WHERE Path='" & strPath.Replace("'", "''") & "'"
                rs = cm.ExecuteReader()

                If rs.Read Then
                    intDataID = CInt(rs("Id"))
                Else
                    intDataID = 0
                End If

                rs.Close()

                If intDataID > 0 And Not blnReread Then
                    Continue For
                End If

                blnFind = False
                intTagID = 0

                ' Base-tag matching works on the file name without its extension. For example,
                ' "C:\x\[abc] Foo.txt" is matched as "[abc] Foo".
                strMainTitle = System.IO.Path.GetFileNameWithoutExtension(strPath)

                objFile = New System.IO.FileInfo(strPath)

                strName = objFile.Name
                strExt = objFile.Extension.Replace(".", "")
                lngSize = objFile.Length
                datLastWrite = objFile.LastWriteTime
                ' For each definition in priority order, each filter line is wrapped in each
                ' opening/closing pair and searched for with a case-sensitive binary compare.
                ' DistinctionString "[,]" with Filter "abc" looks for "[abc]". An empty Filter
                ' splits into two empty lines, so it looks for the bare pair "[]". The first
                ' definition with a hit wins.
                For intDefID = 0 To UBound(mtblBaseTagDef)

                    If mtblBaseTagDef(intDefID).Filter = "" Then
                        tblBaseDef = Split(vbCrLf, vbCrLf)
                    Else
                        tblBaseDef = Split(mtblBaseTagDef(intDefID).Filter, vbCrLf)
                    End If

                    ' Entries are consumed as opener and closer at index k and k+1, so
                    ' DistinctionString needs an even number of entries.
                    tblDistinction = Split(mtblBaseTagDef(intDefID).DistinctionString, ",")

                    For intCnt = LBound(tblBaseDef) To UBound(tblBaseDef)
                        For intKeywordID = LBound(tblDistinction) To UBound(tblDistinction) Step 2
                            strSearchString = tblDistinction(intKeywordID) & tblBaseDef(intCnt) & tblDistinction(intKeywordID + 1)
                            intSearchPos = InStr(1, strMainTitle, strSearchString, CompareMethod.Binary)
                            If intSearchPos Then
                                blnFind = True
                                intTagID = mtblBaseTagDef(intDefID).TagId
                                Exit For
                            End If
                        Next intKeywordID
                        If blnFind Then
                            Exit For
                        End If
                    Next intCnt
                    If blnFind Then
                        ' Every wrapped combination of the winning definition is removed, not only
                        ' the first hit, and the result is trimmed. So "[abc] Foo" is stored with
                        ' the title "Foo" and the winning TagId.
                        For intCnt = LBound(tblBaseDef) To UBound(tblBaseDef)
                            For intKeywordID = LBound(tblDistinction) To UBound(tblDistinction) Step 2
                                strSearchString = tblDistinction(intKeywordID) & tblBaseDef(intCnt) & tblDistinction(intKeywordID + 1)
                                strMainTitle = Trim(Replace(strMainTitle, strSearchString, ""))
                            Next intKeywordID
                        Next intCnt
                        Exit For
                    End If
                Next intDefID

                If blnFind Then
                    ' Clearing ProcessingSign makes the parsing pass below rebuild this row's tags
                    ' and columns. A reread path that is not stored yet is inserted as a new file.
                    If blnReread And intDataID > 0 Then
                        cm.CommandText = _
                        "UPDATE tblMainData " & _
                        "SET Title='" & strMainTitle.Replace("'", "''") & "'," & _
                            "TagId=" & intTagID & "," & _
                            "ProcessingSign=False " & _
                        "WHERE Id=" & intDataID
                        cm.ExecuteNonQuery()

                        ' The reread path adds only the base-tag row for the existing Id. In these
                        ' positional VALUES lists the first three values are data Id, SeqId and
                        ' TagId, followed by ParentId and Priority. The sixth value is the tag
                        ' text, and the parsing pass writes IsDate into the eighth and IsFurigana
                        ' into the tenth.
                        cm.CommandText = _
                                "INSERT INTO tblTagData VALUES(" & _
                                intDataID.ToString & "," & _
                                intSeqID.ToString & "," & _
                                intTagID.ToString & "," & _
                                "Null" & "," & _
                                "0" & "," & _
                                "''" & "," & _
                                "''" & "," & _
                                "0" & "," & _
                                "0" & "," & _
                                "0" & ")"
                        cm.ExecuteNonQuery()

                        intSeqID += 1
                    Else
                        ' The new main row gets rate and run count 0, the current time as
                        ' registration date, no access date, -1 (true) for IsExist and 0 for
                        ' ProcessingSign. The 0 flag lets the parsing pass below pick the row up.
                        ' Dates are written as #yyyy/MM/dd HH:mm:ss# literals.
                        cm.CommandText = _
                            "INSERT INTO tblMainData " & _
                                "(Id, Title, Name, Path, Extension, [Size], DateUpdate, " & _
                                "Rate, RunCount, DateRegist, DateAccess, TagId, ProcessingSign, IsExist, [Note]) VALUES(" & _
                                intID.ToString & "," & _
                                Sq(strMainTitle) & "," & _
                                Sq(strName) & "," & _
                                Sq(strPath) & "," & _
                                Sq(strExt) & "," & _
                                lngSize & "," & _
                                "#" & datLastWrite.ToString("yyyy/MM/dd HH:mm:ss") & "#" & "," & _
                                "0" & "," & _
                                "0" & "," & _
                                "#" & datNow.ToString("yyyy/MM/dd HH:mm:ss") & "#" & "," & _
                                "Null" & "," & _
                                intTagID.ToString & "," & _
                                "0" & "," & _
                                "-1" & "," & _
                                "''" & ")"
                        cm.ExecuteNonQuery()

                        ' The new file gets five built-in tag rows in turn, each taking the next
                        ' SeqId: the base tag, the extension without its dot, the unrated label,
                        ' the registration date as yyyy-MM-dd, and a run count of 0.
                        cm.CommandText = _
                                "INSERT INTO tblTagData VALUES(" & _
                                intID.ToString & "," & _
                                intSeqID.ToString & "," & _
                                intTagID.ToString & "," & _
                                "Null" & "," & _
                                "0" & "," & _
                                "''" & "," & _
                                "''" & "," & _
                                "0" & "," & _
                                "0" & "," & _
                                "0" & ")"
                        cm.ExecuteNonQuery()

                        intSeqID += 1

                        cm.CommandText = _
                                "INSERT INTO tblTagData VALUES(" & _
                                intID.ToString & "," & _
                                intSeqID.ToString & "," & _
                                conTagIdExtension.ToString & "," & _
                                "Null" & "," & _
                                "0" & "," & _
                                "'" & strExt.Replace("'", "''") & "'" & "," & _
                                "''" & "," & _
                                "0" & "," & _
                                "0" & "," & _
                                "0" & ")"
                        cm.ExecuteNonQuery()

                        intSeqID += 1

                        cm.CommandText = _
                                "INSERT INTO tblTagData VALUES(" & _
                                intID.ToString & "," & _
                                intSeqID.ToString & "," & _
                                conTagIdRate.ToString & "," & _
                                "Null" & "," & _
                                "0" & "," & _
                                "'" & conRateStill & "'" & "," & _
                                "''" & "," & _
                                "0" & "," & _
                                "0" & "," & _
                                "0" & ")"
                        cm.ExecuteNonQuery()

                        intSeqID += 1

                        cm.CommandText = _
                                "INSERT INTO tblTagData VALUES(" & _
                                intID.ToString & "," & _
                                intSeqID.ToString & "," & _
                                conTagIdDateRegist.ToString & "," & _
                                "Null" & "," & _
                                "0" & "," & _
                                "'" & datNow.ToString("yyyy-MM-dd") & "'" & "," & _
                                "''" & "," & _
                                "0" & "," & _
                                "0" & "," & _
                                "0" & ")"
                        cm.ExecuteNonQuery()

                        intSeqID += 1

                        cm.CommandText = _
                                "INSERT INTO tblTagData VALUES(" & _
                                intID.ToString & "," & _
                                intSeqID.ToString & "," & _
                                conTagIdRunCount.ToString & "," & _
                                "Null" & "," & _
                                "0" & "," & _
                                "0" & "," & _
                                "''" & "," & _
                                "0" & "," & _
                                "0" & "," & _
                                "0" & ")"
                        cm.ExecuteNonQuery()

                        intSeqID += 1

                    End If


                    ' intID advances after every matched file, including a reread row that kept
                    ' its old Id, so Ids stay unique but may skip numbers.
                    intID += 1
                ElseIf blnReread Then
                    ' Reached when a reread path matches no base tag. Its main row is deleted. A
                    ' path that was never stored has Id 0, which matches no Id produced here
                    ' because numbering starts at 1.
                    cm.CommandText = "DELETE FROM tblMainData " & _
                                    "WHERE Id=" & intDataID
                    cm.ExecuteNonQuery()
                End If
            End If
        Next i

        intTagID = 0

        ' Selects every row still marked unprocessed: new rows, reread rows reset above, and rows
        ' an earlier call left unfinished. Sorting by TagId lets the read definitions be loaded
        ' once per base tag. intTagID tracks the base tag whose definitions are currently loaded.
        cm.CommandText = "SELECT * FROM tblMainData WHERE ProcessingSign=False AND TagId>0 ORDER BY TagId"
        rs = cm.ExecuteReader

        Do Until Not rs.Read()
            If intTagID <> CInt(rs("TagId")) Then
                ' Definitions are the tblFileReadDef rows whose SettingId is the row's base TagId,
                ' joined to data-type tag definitions. The count sizes the array, so it must join
                ' the same rows as the read that follows.
                strDataSearchString = _
                    "SELECT COUNT(tblTagDef.TagId) " & _
                    " FROM tblTagDef INNER JOIN tblFileReadDef AS tblRead ON tblTagDef.TagId=tblRead.TagId" & _
                    " WHERE tblRead.SettingId=" & rs("TagId").ToString & _
                    " AND tblTagDef.TagType=" & conTagTypeData
                cm2.CommandText = strDataSearchString
                intDataReadDefCount = CInt(cm2.ExecuteScalar())
                If intDataReadDefCount = 0 Then
                    tblDataReadDef = Nothing
                Else
                    ReDim tblDataReadDef(intDataReadDefCount - 1)

                    ' Ordering by ParentId and then Priority sets the order in which sibling
                    ' definitions are tried. When siblings share an opening character, the first
                    ' whose filter passes wins. A Null ParentId becomes 0, a root definition, and
                    ' a missing column bind becomes 0, no column.
                    strDataSearchString = _
                    "SELECT tblRead.SettingId, tblRead.SeqId, tblRead.ParentId, tblRead.TagId, tblTagDef.Filter, tblTagDef.DistinctionString, tblTagDef.Delimiter, tblTagDef.IsDate, tblTagDef.IsFurigana, " & _
                    "tblCol.BindNo AS ColumnId " & _
                    " FROM (tblTagDef INNER JOIN tblFileReadDef AS tblRead ON tblTagDef.TagId=tblRead.TagId) " & _
                    " LEFT JOIN tblColumnDef AS tblCol ON tblRead.ColumnId = tblCol.ColumnId" & _
                    " WHERE tblRead.SettingId=" & rs("TagId").ToString & _
                    " AND tblTagDef.TagType=" & conTagTypeData & _
                    " ORDER BY tblRead.ParentId, tblRead.Priority"
                    i = 0
                    cm2.CommandText = strDataSearchString
                    rs2 = cm2.ExecuteReader()
                    Do Until Not rs2.Read()
                        tblDataReadDef(i).SeqId = CInt(rs2("SeqId"))
                        If IsDBNull(rs2("ParentId")) Then
                            tblDataReadDef(i).ParentId = 0
                        Else
                            tblDataReadDef(i).ParentId = CInt(rs2("ParentId"))
                        End If
                        tblDataReadDef(i).TagId = CInt(rs2("TagId"))
                        tblDataReadDef(i).Filter = rs2("Filter").ToString
                        tblDataReadDef(i).DistinctionString = rs2("DistinctionString").ToString
                        tblDataReadDef(i).Delimiter = rs2("Delimiter").ToString
                        tblDataReadDef(i).IsDate = CBool(rs2("IsDate"))
                        tblDataReadDef(i).IsFurigana = CBool(rs2("IsFurigana"))
                        If IsDBNull(rs2("ColumnId")) Then
                            tblDataReadDef(i).ColumnId = 0
                        Else
                            tblDataReadDef(i).ColumnId = CInt(rs2("ColumnId"))
                        End If
                        tblDataReadDef(i).ProcessingSign = False
                        i += 1
                    Loop
                    rs2.Close()
                End If

                ' Both the count and the read LEFT JOIN tblKeywordDef. So a keyword tag yields one
                ' entry per sub-keyword row, or a single entry with Null SubId when it has none.
                strDataSearchString = _
                "SELECT COUNT(tblRead.SeqId) " & _
                " FROM (tblTagDef INNER JOIN tblFileReadDef AS tblRead ON tblTagDef.TagId=tblRead.TagId) " & _
                " LEFT JOIN tblKeywordDef AS tblKeyword ON tblTagDef.TagId=tblKeyword.TagId" & _
                " WHERE tblRead.SettingId=" & rs("TagId").ToString & _
                " AND tblTagDef.TagType=" & conTagTypeKeyword
                cm2.CommandText = strDataSearchString
                intKeywordReadDefCount = CInt(cm2.ExecuteScalar())
                If intKeywordReadDefCount = 0 Then
                    tblKeywordReadDef = Nothing
                Else
                    ReDim tblKeywordReadDef(intKeywordReadDefCount - 1)

                    strDataSearchString = _
                    "SELECT tblRead.SettingId, tblRead.SeqId, tblRead.TagId, tblKeyword.SubId, tblKeyword.Value, tblTagDef.Filter AS List, tblKeyword.Filter AS Filter, tblTagDef.SearchRange, " & _
                    "tblTagDef.ColumnNo " & _
                    " FROM (tblTagDef INNER JOIN tblFileReadDef AS tblRead ON tblTagDef.TagId=tblRead.TagId) " & _
                    " LEFT JOIN tblKeywordDef AS tblKeyword ON tblTagDef.TagId=tblKeyword.TagId" & _
                    " WHERE tblRead.SettingId=" & rs("TagId").ToString & _
                    " AND tblTagDef.TagType=" & conTagTypeKeyword & _
                    " ORDER BY tblRead.Priority"
                    ' The display column for each keyword entry comes through tblColumnDef's
                    ' BindNo. An entry without a bind gets ColumnId 0 and fills no column.
                    strDataSearchString = _
                    "SELECT tblRead.SettingId, tblRead.SeqId, tblRead.TagId, tblKeyword.SubId, tblKeyword.Value, tblTagDef.Filter AS List, tblKeyword.Filter AS Filter, tblTagDef.SearchRange, " & _
                    "tblCol.BindNo AS ColumnId " & _
                    " FROM ((tblTagDef INNER JOIN tblFileReadDef AS tblRead ON tblTagDef.TagId=tblRead.TagId) " & _
                    " LEFT JOIN tblKeywordDef AS tblKeyword ON tblTagDef.TagId=tblKeyword.TagId) " & _
                    " LEFT JOIN tblColumnDef AS tblCol ON tblRead.ColumnId = tblCol.ColumnId" & _
                    " WHERE tblRead.SettingId=" & rs("TagId").ToString & _
                    " AND tblTagDef.TagType=" & conTagTypeKeyword & _
                    " ORDER BY tblRead.Priority"
                    i = 0
                    cm2.CommandText = strDataSearchString
                    rs2 = cm2.ExecuteReader()
                    Do Until Not rs2.Read()
                        tblKeywordReadDef(i).SeqId = CInt(rs2("SeqId"))
                        tblKeywordReadDef(i).TagId = CInt(rs2("TagId"))
                        If IsDBNull(rs2("SubId")) Then
                            tblKeywordReadDef(i).SubId = 0
                        Else
                            tblKeywordReadDef(i).SubId = CInt(rs2("SubId"))
                        End If
                        tblKeywordReadDef(i).Value = rs2("Value").ToString
                        tblKeywordReadDef(i).List = rs2("List").ToString
                        tblKeywordReadDef(i).Filter = rs2("Filter").ToString
                        tblKeywordReadDef(i).SearchRange = CInt(rs2("SearchRange"))
                        If IsDBNull(rs2("ColumnId")) Then
                            tblKeywordReadDef(i).ColumnId = 0
                        Else
                            tblKeywordReadDef(i).ColumnId = CInt(rs2("ColumnId"))
                        End If
                        tblKeywordReadDef(i).ProcessingSign = False
                        i += 1
                    Loop
                    rs2.Close()
                End If

                intTagID = CInt(rs("TagId"))
            End If

            ' The second pass works on the stored Title, the stored Name and the stored Path (kept
            ' in strTempFolder). SearchRange later chooses among these three.
            intDataID = CInt(rs("Id"))

            strTitle = rs("Title").ToString
            strTempName = rs("Name").ToString
            strTempFolder = rs("Path").ToString

            ' This is the top-level parsing context. ParentId 0 restricts matching to root
            ' definitions. The empty delimiter means the title is never split, and the title TagId
            ' goes with it.
            With rcdDataReadDef
                .ParentId = 0
                .TagId = conTagIdTitle
                .Delimiter = ""
                .IsDate = False
                .IsFurigana = False
                .ColumnId = 0
            End With

            intDataCount = 0
            tblDataTagData = Nothing
            ' Resetting every ProcessingSign lets each root definition match once more for this
            ' row. Clearing the columns keeps values from the previous row from carrying over.
            For i = 0 To intDataReadDefCount - 1
                tblDataReadDef(i).ProcessingSign = False
            Next i
            For i = 0 To 199
                strColumns(i) = ""
            Next i

            ' Example with root definitions "[,]" for tag A and "(,)" for tag B. The title
            ' "[Artist] Song (2010)" yields a row "Artist" for A and a row "2010" for B, and
            ' strTitle comes back as "Song". If the whole title lies inside matched segments,
            ' strTitle is left unchanged.
            GetParseDataTag2(True, strTitle, intSeqID, 0, rcdDataReadDef, intDataReadDefCount, _
                            tblDataReadDef, intDataCount, tblDataTagData, strColumns)

            ' Values are inserted in parse order. A ParentId of 0 becomes Null. Date values are
            ' reformatted with GetFormatYMD's "-" default, so "100212" is stored as "2010-02-12",
            ' while its display column received "2010/02/12" during parsing.
            For i = 0 To intDataCount - 1
                strValues(0) = intDataID.ToString
                strValues(1) = tblDataTagData(i).SeqId.ToString
                strValues(2) = tblDataTagData(i).TagId.ToString
                If tblDataTagData(i).ParentId = 0 Then
                    strValues(3) = "Null"
                Else
                    strValues(3) = tblDataTagData(i).ParentId.ToString
                End If
                strValues(4) = tblDataTagData(i).Priority.ToString
                If tblDataTagData(i).IsDate Then
                    strValues(5) = "'" & GetFormatYMD(tblDataTagData(i).Value).Replace("'", "''") & "'"
                Else
                    strValues(5) = Sq(tblDataTagData(i).Value)
                End If
                strValues(6) = "''"
                strValues(7) = tblDataTagData(i).IsDate.ToString
                strValues(8) = "0"
                strValues(9) = tblDataTagData(i).IsFurigana.ToString
                cm2.CommandText = "INSERT INTO tblTagData VALUES(" & Join(strValues, ",") & ")"
                cm2.ExecuteNonQuery()
            Next i

            ' SearchRange 1 searches the title after parsing, so text already taken into data tags
            ' can no longer match there.
            For i = 0 To intKeywordReadDefCount - 1
                strKeywordSearchString = ""
                ' List form: every line of the tag's list found in the chosen text is stored as its own tag
                ' value.
                If tblKeywordReadDef(i).SubId = 0 Then
                    If tblKeywordReadDef(i).List = "" Then
                        Continue For
                    End If
                    ' List form: every CRLF line of the tag's filter is searched for literally.
                    ' Each line found becomes its own tag row with the trimmed line as value, and
                    ' is appended to the bound column after a "／" separator.
                    tblBaseDef = Split(tblKeywordReadDef(i).List, vbCrLf)
                    For intKeywordID = LBound(tblBaseDef) To UBound(tblBaseDef)
                        Select Case tblKeywordReadDef(i).SearchRange
                            Case 1
                                strKeywordSearchString = strTitle
                            Case 2
                                strKeywordSearchString = strTempName
                            Case 3
                                strKeywordSearchString = strTempFolder
                        End Select
                        If InStr(1, strKeywordSearchString, tblBaseDef(intKeywordID)) > 0 Then
                            strValues(0) = intDataID.ToString
                            strValues(1) = intSeqID.ToString
                            strValues(2) = tblKeywordReadDef(i).TagId.ToString
                            strValues(3) = "Null"
                            strValues(4) = "0"
                            strValues(5) = "'" & Trim(tblBaseDef(intKeywordID)).Replace("'", "''") & "'"
                            strValues(6) = "''"
                            strValues(7) = "0"
                            strValues(8) = "0"
                            strValues(9) = "0"
                            cm2.CommandText = "INSERT INTO tblTagData VALUES(" & Join(strValues, ",") & ")"
                            cm2.ExecuteNonQuery()
                            intSeqID += 1
                            If tblKeywordReadDef(i).ColumnId > 0 Then
                                If strColumns(tblKeywordReadDef(i).ColumnId - 1) = "" Then
                                    strColumns(tblKeywordReadDef(i).ColumnId - 1) = Trim(tblBaseDef(intKeywordID))
                                Else
                                    strColumns(tblKeywordReadDef(i).ColumnId - 1) = strColumns(tblKeywordReadDef(i).ColumnId - 1) & "／" & Trim(tblBaseDef(intKeywordID))
                                End If
                            End If
                        End If
                    Next intKeywordID
                Else
                    ' Sub-keyword form: the filter lines are alternatives, and the first line that
                    ' passes IsSearch adds the fixed Value once. For example, lines "live" and
                    ' "concert -rehearsal" with Value "Live" tag the title "concert 2010" as
                    ' "Live".
                    If tblKeywordReadDef(i).Filter = "" Then
                        Continue For
                    End If
                    blnFind = False
                    Select Case tblKeywordReadDef(i).SearchRange
                        Case 1
                            strKeywordSearchString = strTitle
                        Case 2
                            strKeywordSearchString = strTempName
                        Case 3
                            strKeywordSearchString = strTempFolder
                    End Select
                    tblBaseDef = Split(tblKeywordReadDef(i).Filter, vbCrLf)
                    For intKeywordID = LBound(tblBaseDef) To UBound(tblBaseDef)
                        If IsSearch(strKeywordSearchString, tblBaseDef(intKeywordID)) Then
                            blnFind = True
                            Exit For
                        End If
                    Next intKeywordID

                    If blnFind Then
                        strValues(0) = intDataID.ToString
                        strValues(1) = intSeqID.ToString
                        strValues(2) = tblKeywordReadDef(i).TagId.ToString
                        strValues(3) = "Null"
                        strValues(4) = "0"
                        strValues(5) = "'" & tblKeywordReadDef(i).Value.Replace("'", "''") & "'"
                        strValues(6) = "''"
                        strValues(7) = "0"
                        strValues(8) = "0"
                        strValues(9) = "0"
                        cm2.CommandText = "INSERT INTO tblTagData VALUES(" & Join(strValues, ",") & ")"
                        cm2.ExecuteNonQuery()
                        intSeqID += 1
                        If tblKeywordReadDef(i).ColumnId > 0 Then
                            If strColumns(tblKeywordReadDef(i).ColumnId - 1) = "" Then
                                strColumns(tblKeywordReadDef(i).ColumnId - 1) = tblKeywordReadDef(i).Value
                            Else
                                strColumns(tblKeywordReadDef(i).ColumnId - 1) = strColumns(tblKeywordReadDef(i).ColumnId - 1) & "／" & tblKeywordReadDef(i).Value
                            End If
                        End If
                    End If
                End If
            Next i

            ' The title tag gets the parsed title with every match of each title-filter regex
            ' removed, using case-insensitive, singleline matching. For example, the line
            ' "\s*-\s*demo$" turns "Song - demo" into "Song". The row is flagged IsFurigana (-1),
            ' so the furigana pass below reads it.
            strTempName = strTitle

            If strSearchFilter <> "" Then
                tblWork = Split(strSearchFilter, vbCrLf)
                For intCnt = LBound(tblWork) To UBound(tblWork)
                    If tblWork(intCnt) <> "" Then
                        reg = New Regex(tblWork(intCnt), RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                        strTempName = reg.Replace(strTempName, "")
                    End If
                Next intCnt
            End If

            strValues(0) = intDataID.ToString
            strValues(1) = intSeqID.ToString
            strValues(2) = conTagIdTitle.ToString
            strValues(3) = "Null"
            strValues(4) = "0"
            strValues(5) = Sq(Trim(strTempName))
            strValues(6) = "''"
            strValues(7) = "0"
            strValues(8) = "0"
            strValues(9) = "-1"
            cm2.CommandText = "INSERT INTO tblTagData VALUES(" & Join(strValues, ",") & ")"
            cm2.ExecuteNonQuery()
            intSeqID += 1

            ' The main row's Title becomes the parsed title, not the regex-filtered one. Columns 1
            ' to 100 go in this statement and 101 to 200 in the next. ProcessingSign is set only
            ' in the second statement, so a row stays eligible for the parsing pass until both
            ' statements complete.
            strDataSearchString = _
                "UPDATE tblMainData " & _
                "SET Title=" & Sq(Trim(strTitle))
            For i = 1 To 100
                strDataSearchString = strDataSearchString & ", Column" & i & "=" & Sq(strColumns(i - 1))
            Next i
            strDataSearchString = strDataSearchString & " WHERE Id=" & intDataID
            cm2.CommandText = strDataSearchString
            cm2.ExecuteNonQuery()

            strDataSearchString = _
                "UPDATE tblMainData " & _
                "SET ProcessingSign=True"

            For i = 101 To 200
                strDataSearchString = strDataSearchString & ", Column" & i & "=" & Sq(strColumns(i - 1))
            Next i
            strDataSearchString = strDataSearchString & " WHERE Id=" & intDataID
            cm2.CommandText = strDataSearchString
            cm2.ExecuteNonQuery()

        Loop
        rs.Close()

        ' Covers every tblTagData row still flagged IsFurigana, not just rows added by this call.
        ' Excel is created late-bound and is used only as the last fallback. If anything throws,
        ' including creating Excel, the pass stops, the reader is closed and the COM object is
        ' released. Unprocessed rows keep their flag for a later call.
        Try
            objExcel = CreateObject("Excel.Application")

            cm.CommandText = "SELECT SeqId, Value FROM tblTagData WHERE IsFurigana=True"
            rs = cm.ExecuteReader

            Do Until Not rs.Read()
                ' The first character of the value decides the key. ASCII digits and uppercase
                ' letters are kept as they are. Full-width digits and letters are narrowed, and
                ' lowercase letters are uppercased, so "ｂｅｔａ" gives "B". Hiragana becomes katakana
                ' and half-width katakana is widened. Each kana result then goes through
                ' StrConvDakuToSei. Any other character uses the first character of Excel's
                ' phonetic reading, also passed through StrConvDakuToSei. An empty value gives an
                ' empty key.
                If rs("Value").ToString = "" Then
                    strFurigana = ""
                ElseIf rs("Value").ToString.Substring(0, 1) >= "0" And rs("Value").ToString.Substring(0, 1) <= "9" Then
                    strFurigana = rs("Value").ToString.Substring(0, 1)
                ElseIf rs("Value").ToString.Substring(0, 1) >= "０" And rs("Value").ToString.Substring(0, 1) <= "９" Then
                    strFurigana = StrConv(rs("Value").ToString.Substring(0, 1), VbStrConv.Narrow)
                ElseIf rs("Value").ToString.Substring(0, 1) >= "a" And rs("Value").ToString.Substring(0, 1) <= "z" Then
                    strFurigana = StrConv(rs("Value").ToString.Substring(0, 1), VbStrConv.Uppercase)
                ElseIf rs("Value").ToString.Substring(0, 1) >= "A" And rs("Value").ToString.Substring(0, 1) <= "Z" Then
                    strFurigana = rs("Value").ToString.Substring(0, 1)
                ElseIf rs("Value").ToString.Substring(0, 1) >= "ａ" And rs("Value").ToString.Substring(0, 1) <= "ｚ" Then
                    strFurigana = StrConv(rs("Value").ToString.Substring(0, 1), VbStrConv.Uppercase Or VbStrConv.Narrow)
                ElseIf rs("Value").ToString.Substring(0, 1) >= "Ａ" And rs("Value").ToString.Substring(0, 1) <= "Ｚ" Then
                    strFurigana = StrConv(rs("Value").ToString.Substring(0, 1), VbStrConv.Narrow)
                ElseIf rs("Value").ToString.Substring(0, 1) >= "あ" And rs("Value").ToString.Substring(0, 1) <= "ん" Then
                    strFurigana = StrConv(rs("Value").ToString.Substring(0, 1), VbStrConv.Katakana)
                    strFurigana = StrConvDakuToSei(strFurigana)
                ElseIf rs("Value").ToString.Substring(0, 1) >= "ア" And rs("Value").ToString.Substring(0, 1) <= "ン" Then
                    strFurigana = rs("Value").ToString.Substring(0, 1)
                    strFurigana = StrConvDakuToSei(strFurigana)
                ElseIf rs("Value").ToString.Substring(0, 1) >= "ｱ" And rs("Value").ToString.Substring(0, 1) <= "ﾝ" Then
                    strFurigana = StrConv(rs("Value").ToString.Substring(0, 1), VbStrConv.Wide)
                    strFurigana = StrConvDakuToSei(strFurigana)
                Else
                    strFurigana = Left(CStr(objExcel.GetPhonetic(rs("Value").ToString)), 1)
                    strFurigana = StrConvDakuToSei(strFurigana)
                End If
                ' Clearing IsFurigana in the same update means each row is keyed once and skipped
                ' on later calls.
                cm2.CommandText = "UPDATE tblTagData SET Furigana='" & strFurigana.Replace("'", "''") & "', IsFurigana=False WHERE SeqId=" & rs("SeqId").ToString
                cm2.ExecuteNonQuery()
            Loop
            rs.Close()
        Catch ex As Exception
            If Not rs Is Nothing Then rs.Close()
            If Not objExcel Is Nothing Then Marshal.ReleaseComObject(objExcel)
        End Try

        objExcel = Nothing
        reg = Nothing

        If Not cm Is Nothing Then
            cm.Dispose()
            cm = Nothing
        End If

        If Not cm2 Is Nothing Then
            cm2.Dispose()
            cm2 = Nothing
        End If

        tblDataReadDef = Nothing
        tblKeywordReadDef = Nothing
        tblDataTagData = Nothing

    End Sub

    ''' <summary>
    ''' pblnFirst marks the top-level call, which stores no tags of its own and instead returns the
    ''' unmatched text through pstrValue. pintDataSeqId is the shared SeqId counter.
    ''' pintDataParentId is the SeqId that new values are linked to. precDataReadDef is the
    ''' definition whose text is being walked. Results are appended to ptblDataTagData and
    ''' pstrColumns, and pintDataCount is advanced.
    ''' </summary>
    Private Sub GetParseDataTag2(ByVal pblnFirst As Boolean, ByRef pstrValue As String, ByRef pintDataSeqId As Integer, ByVal pintDataParentId As Integer, _
                                ByVal precDataReadDef As DataReadDef, ByVal pintDataReadDefCount As Integer, ByRef ptblDataReadDef() As DataReadDef, _
                                ByRef pintDataCount As Integer, ByRef ptblDataTagData() As DataTagData, ByRef pstrColumns() As String)

        Dim rcdChildReadDef As DataReadDef
        Dim strData, strChar, strValue, strDistinctions(), strArrayFilter() As String
        Dim parentStartPos, parentEndPos As Integer
        Dim i, j, k, p As Integer
        Dim blnValid, blnHit As Boolean
        Dim intEnd As Integer

        strData = ""
        strValue = ""
        strChar = ""
        parentEndPos = 0
        blnValid = False
        ReDim strDistinctions(-1)
        ReDim strArrayFilter(-1)
        p = pintDataParentId

        ' intEnd starts at 0, and after a matched segment it skips every character up to and
        ' including that segment's closer.
        For parentStartPos = 1 To Len(pstrValue)
            If intEnd < parentStartPos Then
                strChar = Mid(pstrValue, parentStartPos, 1)
                ' A delimiter of the current definition ends one value. Pending text is stored as
                ' a value of this tag, and the child definitions under this context are cleared so
                ' they can match again in the next value. With delimiter ",", the text "A, B"
                ' yields two rows, "A" and "B".
                If InStr(1, precDataReadDef.Delimiter, strChar) > 0 Then
                    If Trim(strData) <> "" And (Not pblnFirst) Then
                        ReDim Preserve ptblDataTagData(pintDataCount)
                        ptblDataTagData(pintDataCount).SeqId = pintDataSeqId
                        ptblDataTagData(pintDataCount).TagId = precDataReadDef.TagId
                        ptblDataTagData(pintDataCount).ParentId = pintDataParentId
                        ptblDataTagData(pintDataCount).Priority = 0
                        ptblDataTagData(pintDataCount).Value = Trim(strData)
                        ptblDataTagData(pintDataCount).IsDate = precDataReadDef.IsDate
                        ptblDataTagData(pintDataCount).IsFurigana = precDataReadDef.IsFurigana
                        If precDataReadDef.IsDate Then
                            strData = GetFormatYMD(Trim(strData), "/")
                        Else
                            strData = Trim(strData)
                        End If
                        If precDataReadDef.ColumnId > 0 Then
                            If pstrColumns(precDataReadDef.ColumnId - 1) = "" Then
                                pstrColumns(precDataReadDef.ColumnId - 1) = strData
                            Else
                                pstrColumns(precDataReadDef.ColumnId - 1) = pstrColumns(precDataReadDef.ColumnId - 1) & "／" & strData
                            End If
                        End If
                        pintDataCount += 1
                        pintDataSeqId += 1
                    End If
                    strData = ""
                    ClearDataReadDef(ptblDataReadDef, pintDataReadDefCount, precDataReadDef.ParentId)
                Else
                    ' Only definitions not yet used whose ParentId equals the context's ParentId
                    ' are tried, so nesting follows the definition tree. The character must equal
                    ' an opener exactly, so only single-character openers can start a segment.
                    For i = 0 To pintDataReadDefCount - 1
                        blnValid = False
                        blnHit = False
                        If ptblDataReadDef(i).ParentId = precDataReadDef.ParentId Then
                            If ptblDataReadDef(i).ProcessingSign = False Then
                                strDistinctions = Split(ptblDataReadDef(i).DistinctionString, ",")
                                For j = LBound(strDistinctions) To UBound(strDistinctions) Step 2
                                    If StrComp(strChar, strDistinctions(j)) = 0 Then
                                        k = j
                                        blnValid = True
                                        Exit For
                                    End If
                                Next j
                            End If
                        End If
                        If blnValid Then
                            ' A segment counts only when a closer exists after the opener. Its
                            ' inner text must then pass one IsSearch filter line, unless the
                            ' filter is empty. On a miss the next sibling is tried. If no sibling
                            ' hits, the opener stays in the plain text.
                            GetDistinctionEndPos(pstrValue, strDistinctions(k), strDistinctions(k + 1), parentStartPos, parentEndPos)
                            If parentStartPos < parentEndPos Then
                                strValue = Mid(pstrValue, parentStartPos + 1, parentEndPos - parentStartPos - 1)
                                If ptblDataReadDef(i).Filter = "" Then
                                    blnHit = True
                                Else
                                    strArrayFilter = Split(ptblDataReadDef(i).Filter, vbCrLf)
                                    For j = LBound(strArrayFilter) To UBound(strArrayFilter)
                                        If IsSearch(strValue, strArrayFilter(j)) Then
                                            blnHit = True
                                            Exit For
                                        End If
                                    Next j
                                End If
                            End If
                            If blnHit Then
                                ' Pending text before the segment is stored first as a value of
                                ' this tag, and p keeps its SeqId so the values inside the segment
                                ' become its children. Suppose the "(" definition is a child of
                                ' the "[" one. Then "[Artist(feat)]" stores "Artist", then "feat"
                                ' with "Artist" as its parent. With no pending text, p keeps the
                                ' parent passed in.
                                If Trim(strData) <> "" And (Not pblnFirst) Then
                                    ReDim Preserve ptblDataTagData(pintDataCount)
                                    ptblDataTagData(pintDataCount).SeqId = pintDataSeqId
                                    ptblDataTagData(pintDataCount).TagId = precDataReadDef.TagId
                                    ptblDataTagData(pintDataCount).ParentId = pintDataParentId
                                    ptblDataTagData(pintDataCount).Priority = 0
                                    ptblDataTagData(pintDataCount).Value = Trim(strData)
                                    ptblDataTagData(pintDataCount).IsDate = precDataReadDef.IsDate
                                    ptblDataTagData(pintDataCount).IsFurigana = precDataReadDef.IsFurigana
                                    If precDataReadDef.IsDate Then
                                        strData = GetFormatYMD(Trim(strData), "/")
                                    Else
                                        strData = Trim(strData)
                                    End If
                                    If precDataReadDef.ColumnId > 0 Then
                                        If pstrColumns(precDataReadDef.ColumnId - 1) = "" Then
                                            pstrColumns(precDataReadDef.ColumnId - 1) = strData
                                        Else
                                            pstrColumns(precDataReadDef.ColumnId - 1) = pstrColumns(precDataReadDef.ColumnId - 1) & "／" & strData
                                        End If
                                    End If
                                    strData = ""
                                    p = pintDataSeqId
                                    pintDataCount += 1
                                    pintDataSeqId += 1
                                End If
                                ' The child context takes the matched definition's SeqId as its
                                ' ParentId, so only that definition's children are tried inside
                                ' the segment. Its delimiter, date, furigana and column settings
                                ' also pass to the child. Marking the definition used after the
                                ' recursion stops it matching again here until a delimiter clears
                                ' it.
                                rcdChildReadDef.ParentId = ptblDataReadDef(i).SeqId
                                rcdChildReadDef.TagId = ptblDataReadDef(i).TagId
                                rcdChildReadDef.Delimiter = ptblDataReadDef(i).Delimiter
                                rcdChildReadDef.IsDate = ptblDataReadDef(i).IsDate
                                rcdChildReadDef.IsFurigana = ptblDataReadDef(i).IsFurigana
                                rcdChildReadDef.ColumnId = ptblDataReadDef(i).ColumnId
                                GetParseDataTag2(False, strValue, pintDataSeqId, p, rcdChildReadDef, pintDataReadDefCount, _
                                                 ptblDataReadDef, pintDataCount, ptblDataTagData, pstrColumns)
                                ptblDataReadDef(i).ProcessingSign = True
                                intEnd = parentEndPos
                                Exit For
                            End If
                        End If
                    Next i
                    ' Unmatched characters accumulate. At the top level pending text is neither
                    ' stored nor reset at a segment, so the text on both sides of segments joins
                    ' into the returned title.
                    If Not blnHit Then
                        strData = strData & strChar
                    End If
                End If
            End If
        Next parentStartPos

        ' At the end, blank leftovers are dropped. Otherwise the top-level call hands the trimmed
        ' leftover back through pstrValue, and nested calls store it as a final value of the
        ' current tag.
        If Trim(strData) <> "" Then
            If pblnFirst Then
                pstrValue = Trim(strData)
            Else
                ReDim Preserve ptblDataTagData(pintDataCount)
                ptblDataTagData(pintDataCount).SeqId = pintDataSeqId
                ptblDataTagData(pintDataCount).TagId = precDataReadDef.TagId
                ptblDataTagData(pintDataCount).ParentId = pintDataParentId
                ptblDataTagData(pintDataCount).Priority = 0
                ptblDataTagData(pintDataCount).Value = Trim(strData)
                ptblDataTagData(pintDataCount).IsDate = precDataReadDef.IsDate
                ptblDataTagData(pintDataCount).IsFurigana = precDataReadDef.IsFurigana
                If precDataReadDef.IsDate Then
                    strData = GetFormatYMD(Trim(strData), "/")
                Else
                    strData = Trim(strData)
                End If
                If precDataReadDef.ColumnId > 0 Then
                    If pstrColumns(precDataReadDef.ColumnId - 1) = "" Then
                        pstrColumns(precDataReadDef.ColumnId - 1) = strData
                    Else
                        pstrColumns(precDataReadDef.ColumnId - 1) = pstrColumns(precDataReadDef.ColumnId - 1) & "／" & strData
                    End If
                End If
                pintDataCount += 1
                pintDataSeqId += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like's "#" matches one digit, and each pattern must match the whole string. "####.##" and
    ''' "####-##" give year and month only, and the other patterns give a full date. Two-digit years
    ''' from 79 to 99 become 19xx and the rest 20xx. So "990131" gives "1999-01-31", and "10.02.12"
    ''' with "/" gives "2010/02/12". Months and days are not checked, and any other text is returned
    ''' unchanged.
    ''' </summary>
    Public Function GetFormatYMD(ByVal strValue As String, Optional ByVal strDelimiter As String = "-") As String
        Dim YYYY, MM, DD As String

        If strValue Like "####.##" Then
            YYYY = strValue.Substring(0, 4)
            MM = strValue.Substring(5, 2)
            GetFormatYMD = YYYY & strDelimiter & MM
        ElseIf strValue Like "####-##" Then
            YYYY = strValue.Substring(0, 4)
            MM = strValue.Substring(5, 2)
            GetFormatYMD = YYYY & strDelimiter & MM
        ElseIf strValue Like "######" Then
            YYYY = strValue.Substring(0, 2)
            MM = strValue.Substring(2, 2)
            DD = strValue.Substring(4, 2)
            If CInt(YYYY) >= 79 Then
                YYYY = "19" & YYYY
            Else
                YYYY = "20" & YYYY
            End If
            GetFormatYMD = YYYY & strDelimiter & MM & strDelimiter & DD
        ElseIf strValue Like "########" Then
            YYYY = strValue.Substring(0, 4)
            MM = strValue.Substring(4, 2)
            DD = strValue.Substring(6, 2)
            GetFormatYMD = YYYY & strDelimiter & MM & strDelimiter & DD
        ElseIf strValue Like "##.##.##" Then
            YYYY = strValue.Substring(0, 2)
            MM = strValue.Substring(3, 2)
            DD = strValue.Substring(6, 2)
            If CInt(YYYY) >= 79 Then
                YYYY = "19" & YYYY
            Else
                YYYY = "20" & YYYY
            End If
            GetFormatYMD = YYYY & strDelimiter & MM & strDelimiter & DD
        ElseIf strValue Like "##-##-##" Then
            YYYY = strValue.Substring(0, 2)
            MM = strValue.Substring(3, 2)
            DD = strValue.Substring(6, 2)
            If CInt(YYYY) >= 79 Then
                YYYY = "19" & YYYY
            Else
                YYYY = "20" & YYYY
            End If
            GetFormatYMD = YYYY & strDelimiter & MM & strDelimiter & DD
        ElseIf strValue Like "####-##-##" Then
            YYYY = strValue.Substring(0, 4)
            MM = strValue.Substring(5, 2)
            DD = strValue.Substring(8, 2)
            GetFormatYMD = YYYY & strDelimiter & MM & strDelimiter & DD
        ElseIf strValue Like "####.##.##" Then
            YYYY = strValue.Substring(0, 4)
            MM = strValue.Substring(5, 2)
            DD = strValue.Substring(8, 2)
            GetFormatYMD = YYYY & strDelimiter & MM & strDelimiter & DD
        Else
            GetFormatYMD = strValue
        End If
    End Function

    ''' <summary>
    ''' The result starts True and becomes False at the first term that fails, so all terms must
    ''' pass, and an empty filter always passes. A plain term passes if the whole text matches it as
    ''' a Like pattern or contains it literally. So "*live*" matches through Like and "live" matches
    ''' as a substring. For example, "abc -x" accepts "abcd" and rejects "abcx".
    ''' </summary>
    Private Function IsSearch(ByVal strSearch As String, ByVal strFilter As String) As Boolean
        Dim strArray() As String
        Dim i As Integer

        IsSearch = True

        '空白区切りで分割
        strArray = Split(strFilter, " ")

        For i = LBound(strArray) To UBound(strArray)
            If strArray(i) <> "" Then
                '先頭が-ならば不一致判定
                If strArray(i).Substring(0, 1) = "-" Then
                    If InStr(1, strSearch, strArray(i).Substring(1), CompareMethod.Binary) > 0 Then
                        IsSearch = False
                        Exit For
                    End If
                ElseIf Not strSearch Like strArray(i) Then
                    '文字列に条件が含まれていなければ不一致判定
                    If InStr(1, strSearch, strArray(i), CompareMethod.Binary) <= 0 Then
                        IsSearch = False
                        Exit For
                    End If
                End If
            End If
        Next i

    End Function

    ''' <summary>
    ''' The array is passed ByVal, but its elements are shared with the caller, so the cleared flags
    ''' reach the caller's table. The recursion walks through every descendant of the given parent,
    ''' so the parent links are expected to form a tree.
    ''' </summary>
    Private Sub ClearDataReadDef(ByVal ptblDataReadDef As DataReadDef(), ByVal pintDataReadDefCount As Integer, ByVal pintParentId As Long)

        '配列内の存在するデータの定義と処理中サインをクリアする
        Dim i As Integer

        For i = 0 To pintDataReadDefCount - 1
            If ptblDataReadDef(i).ParentId = pintParentId Then
                ptblDataReadDef(i).ProcessingSign = False
                ClearDataReadDef(ptblDataReadDef, pintDataReadDefCount, ptblDataReadDef(i).SeqId)
            End If
        Next i

    End Sub


    ''' <summary>
    ''' Finds the closer that balances the opener at intStartPos, or returns 0 if there is none.
    ''' When the text between the opener and the found closer contains another opener, the search
    ''' resumes past that closer. For "[a[b]c]" with the opener at 1, the first "]" is at 5. The
    ''' text "a[b" holds a "[", so the search continues to the "]" at 7, whose inner text "c" holds
    ''' none, giving 7.
    ''' </summary>
    Private Sub GetDistinctionEndPos(ByRef strTitle As String, ByRef strStart As String, ByRef strEnd As String, _
                                     ByVal intStartPos As Integer, ByRef intEndPos As Integer)
        intEndPos = InStr(intStartPos + 1, strTitle, strEnd)
        If intEndPos = 0 Then
            Exit Sub
        End If
        If intEndPos - intStartPos - 1 > 0 Then
            If InStr(1, Mid(strTitle, intStartPos + 1, intEndPos - intStartPos - 1), strStart, CompareMethod.Binary) Then
                Call GetDistinctionEndPos(strTitle, strStart, strEnd, intEndPos, intEndPos)
            End If
        End If
    End Sub

End Module
