''' <summary>
''' Holds the status of one registered executable as a list-view row. The raw values are kept in
''' private fields and exposed read-only as Col1 to Col9 for sorting, while the same values, with
''' the size passed through Tool.Kb, fill the visible text and sub-items. The row's name, image and
''' tag come from the ID, the existence flag and the run count given to the constructor, and nothing
''' changes them after construction.
''' </summary>
Public Class ListViewVirtualItem
    Inherits ListViewItem

    Private mstrTitle As String
    Private mstrName As String
    Private mstrPath As String
    Private mstrExtension As String
    ''' <summary>
    ''' Kept as a raw byte count so that sorting on Col5 compares numbers, while the displayed
    ''' sub-item shows the value returned by Tool.Kb instead.
    ''' </summary>
    Private mlngSize As Long
    ''' <summary>
    ''' The dates are stored as text, so sorting on them compares strings, not points in time.
    ''' </summary>
    Private mstrDateUpdate As String
    Private mstrDateRegist As String
    Private mstrDateAccess As String
    Private mintRunCount As Integer

    Public ReadOnly Property Col1() As String
        Get
            Return mstrTitle
        End Get
    End Property

    Public ReadOnly Property Col2() As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property Col3() As String
        Get
            Return mstrPath
        End Get
    End Property

    Public ReadOnly Property Col4() As String
        Get
            Return mstrExtension
        End Get
    End Property

    Public ReadOnly Property Col5() As Long
        Get
            Return mlngSize
        End Get
    End Property

    Public ReadOnly Property Col6() As String
        Get
            Return mstrDateUpdate
        End Get
    End Property

    Public ReadOnly Property Col7() As String
        Get
            Return mstrDateRegist
        End Get
    End Property

    Public ReadOnly Property Col8() As String
        Get
            Return mstrDateAccess
        End Get
    End Property

    Public ReadOnly Property Col9() As Integer
        Get
            Return mintRunCount
        End Get
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="intId">ID（ファイルリストID）</param>
    ''' <param name="intTagId">タグID</param>
    ''' <param name="blnIsExist">true:実行ファイルが存在する、false:存在しない</param>
    ''' <param name="strTitle">実行ファイルにスペースの複数入力で置換したタイトル</param>
    ''' <param name="strName">実行ファイル名</param>
    ''' <param name="strPath">実行ファイルに至るパス</param>
    ''' <param name="strExtension">実行ファイルの拡張子</param>
    ''' <param name="lngSize">実行ファイルの大きさ（バイト単位）</param>
    ''' <param name="strDateUpdate">実行ファイル更新時刻</param>
    ''' <param name="strDateRegist">実行ファイル登録時刻</param>
    ''' <param name="strDateAccess">前回モジュール実行時刻</param>
    ''' <param name="intRunCount">当該ファイルの実行回数</param>
    Public Sub New(ByVal intId As Integer, _
                   ByVal intTagId As Integer, _
                   ByVal blnIsExist As Boolean, _
                   ByVal strTitle As String, _
                   ByVal strName As String, _
                   ByVal strPath As String, _
                   ByVal strExtension As String, _
                   ByVal lngSize As Long, _
                   ByVal strDateUpdate As String, _
                   ByVal strDateRegist As String, _
                   ByVal strDateAccess As String, _
                   ByVal intRunCount As Integer)

        'ファイルのステータス情報
        With Me
            .mstrTitle = strTitle
            .mstrName = strName
            .mstrPath = strPath
            .mstrExtension = strExtension
            .mlngSize = lngSize
            .mstrDateUpdate = strDateUpdate
            .mstrDateRegist = strDateRegist
            .mstrDateAccess = strDateAccess
            .mintRunCount = intRunCount
        End With
        ' The name is the ID prefixed with k, so ID 42 gives k42, which can serve as the item's
        ' string key within the ListView's items collection.
        Me.Name = "k" & intId.ToString
        Me.Text = strTitle
        ' IIf evaluates both constants and returns Object, which is converted to the Integer
        ' ImageIndex; a file that does not exist gets the unknown-file image.
        Me.ImageIndex = IIf(blnIsExist, conImageIndexFile, conImageIndexUnknown)
        ' Join with no delimiter argument uses a single space, so ID 42, tag 3 and 7 runs give the
        ' tag "42 3 0 7"; the third field is always 0 here.
        Me.Tag = Join(New String() {intId.ToString, _
                                    intTagId.ToString, _
                                    "0", _
                                    intRunCount.ToString})
        ' The sub-items are added in the order of Col2 to Col9 after the title shown as Text, so
        ' view column n holds the value the comparer reads for column index n.
        With Me.SubItems
            .Add(strName)
            .Add(strPath)
            .Add(strExtension)
            .Add(Tool.Kb(lngSize))
            .Add(strDateUpdate)
            .Add(strDateRegist)
            .Add(strDateAccess)
            ' The Integer run count reaches the String overload of Add through implicit
            ' conversion.
            .Add(intRunCount)
        End With

    End Sub

End Class
