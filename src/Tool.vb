''' <summary>
''' Shared helper functions: a COM probe for whether Excel can be started, a tree-node root test, a
''' parity test, blank-string checks with a fallback value, SQL literal quoting for strings and
''' dates, byte-to-kilobyte display text, and removal of voiced marks from one katakana character.
''' The functions keep no shared state. Nz builds on IsNull, and the rest stand alone.
''' </summary>
Module Tool
    ''' <summary>
    ''' インストールしてあるのかどうか
    ''' </summary>
    Function IsInstallExcel() As Boolean

        Dim ret As Boolean

        Dim xlsApl = Nothing
        Try
            ' Excel counts as installed only if COM creation succeeds; any exception is treated as
            ' not installed.
            xlsApl = CreateObject("Excel.Application")
            ret = True
        Catch ex As Exception
            ret = False
        Finally
            ' Runs on both paths so the probe object is released whenever it was created.
            If xlsApl IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(xlsApl)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' 引数のTreeNodeがルートならTrueを返します
    ''' </summary>
    Function IsRoot(ByVal Node As TreeNode) As Boolean
        Dim ret As Boolean

        ' A root's FullPath has no separator; this assumes the TreeView's PathSeparator is the
        ' default backslash.
        ret = (InStr(Node.FullPath, "\") = 0)

        Return ret

    End Function

    ''' <summary>
    ''' 引数が偶数ならTrueを返します
    ''' </summary>
    Function IsEven(ByVal Value As Integer) As Boolean
        ' Negative odd values give -1 here, so they still return False; zero is even.
        Return (Value Mod 2 = 0)
    End Function

    ''' <summary>
    ''' 文字列がNULLもしくは空白であればTrue
    ''' </summary>
    Function IsNull(ByVal Value As String) As Boolean
        If IsNothing(Value) Then Return True

        If Value Is String.Empty Then Return True
        ' Whitespace-only text such as "  " also counts as null.
        If Value.Trim = "" Then Return True

        Return False
    End Function

    ''' <summary>
    ''' IsNullの時に返却する値を取得する
    ''' </summary>
    ''' <param name="Value">NULLかもしれない値</param>
    ''' <param name="Value2">1:NULLの時に返却する値</param>
    Function Nz(ByVal Value As Object, Optional ByVal Value2 As String = "") As String
        ' Value is converted to String for IsNull, so Nz("  ", "-") returns "-" and Nz(Nothing)
        ' returns "".
        If IsNull(Value) Then Return Value2
        ' The original value is returned untrimmed.
        Return Value
    End Function

    ''' <summary>
    ''' SQL文字列に対応する
    ''' </summary>
    Function Sq(ByVal strValue As String) As String
        ' Embedded quotes are doubled, so O'Brien becomes 'O''Brien'.
        If InStr(strValue, "'") > 0 Then
            Return "'" & strValue.Replace("'", "''") & "'"
        Else
            Return "'" & strValue & "'"
        End If
    End Function

    ''' <summary>
    ''' 日付時刻を返す関数
    ''' </summary>
    Function Ns(ByVal dt As Date) As String
        ' The "/" in a custom format is replaced by the current culture's date separator.
        Return "#" & dt.ToString("yyyy/MM/dd HH:mm:ss") & "#"
    End Function

    ''' <summary>
    ''' 単位変換
    ''' バイト -> キロバイト
    ''' </summary>
    ''' <param name="fs">ファイルサイズ</param>
    Function Kb(ByVal fs As Integer) As String
        ' Rounds up, so 1 byte gives "1 KB", 1025 gives "2 KB" and 0 gives "0 KB".
        Return Math.Ceiling(fs / 1024) & " KB"
    End Function

    ''' <summary>
    ''' 単位変換
    ''' バイト -> キロバイト
    ''' </summary>
    ''' <param name="fs">ファイルサイズ</param>
    Function Kb(ByVal fs As Long) As String
        ' Adds grouping: 2000000 / 1024 = 1953.125, which becomes "1,954 KB".
        Return (Math.Ceiling(fs / 1024).ToString("#,##0") & " KB")
    End Function

    ''' <summary>
    ''' 濁点など削ります
    ''' </summary>
    Function StrConvDakuToSei(ByVal strFurigana As String) As String

        '魔数なので本当は定数化しないとだめですが設定必要な文字列はこの程度かと思います

        Select Case strFurigana
            ' Compares the whole string, so only a single character is mapped; both the バ and パ
            ' rows map to ハ.
            Case "ヴ"
                Return "ウ"
            Case "ガ"
                Return "カ"
            Case "ギ"
                Return "キ"
            Case "グ"
                Return "ク"
            Case "ゲ"
                Return "ケ"
            Case "ゴ"
                Return "コ"
            Case "ザ"
                Return "サ"
            Case "ジ"
                Return "シ"
            Case "ズ"
                Return "ス"
            Case "ゼ"
                Return "セ"
            Case "ゾ"
                Return "ソ"
            Case "ダ"
                Return "タ"
            Case "ヂ"
                Return "チ"
            Case "ヅ"
                Return "ツ"
            Case "デ"
                Return "テ"
            Case "ド"
                Return "ト"
            Case "バ"
                Return "ハ"
            Case "ビ"
                Return "ヒ"
            Case "ブ"
                Return "フ"
            Case "ベ"
                Return "ヘ"
            Case "ボ"
                Return "ホ"
            Case "パ"
                Return "ハ"
            Case "ピ"
                Return "ヒ"
            Case "プ"
                Return "フ"
            Case "ペ"
                Return "ヘ"
            Case "ポ"
                Return "ホ"
            Case Else
                Return strFurigana
        End Select

    End Function

End Module
