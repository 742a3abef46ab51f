' Stand-in for the Windows profile API in kernel32 (GetPrivateProfileInt,
' GetPrivateProfileString, WritePrivateProfileString), which this machine lacks. Same names and
' parameters, so IniFileHandler's calls bind here; it reads and writes the INI file itself
' (UTF-8, sections and keys compared without regard to case, as Windows does).
Imports System.Text

Module ProfileApi

    Private Function ReadLines(ByVal lpFileName As String) As List(Of String)
        If IO.File.Exists(lpFileName) Then Return New List(Of String)(IO.File.ReadAllLines(lpFileName))
        Return New List(Of String)
    End Function

    Private Function FindSection(ByVal lines As List(Of String), ByVal lpAppName As String) As Integer
        Return lines.FindIndex(Function(line) String.Equals(line.Trim(), "[" & lpAppName & "]", StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' The line of the key in the section that starts at intSection, or -1. intEnd gets the line
    ''' after the section's last line.
    ''' </summary>
    Private Function FindKey(ByVal lines As List(Of String), ByVal intSection As Integer, ByVal lpKeyName As String, ByRef intEnd As Integer) As Integer
        FindKey = -1
        intEnd = intSection + 1
        Do While intEnd < lines.Count AndAlso Not lines(intEnd).TrimStart().StartsWith("[")
            Dim intEqual As Integer = lines(intEnd).IndexOf("="c)
            If FindKey < 0 AndAlso intEqual > 0 AndAlso String.Equals(lines(intEnd).Substring(0, intEqual).Trim(), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
                FindKey = intEnd
            End If
            intEnd += 1
        Loop
    End Function

    ''' <summary>The key's value, or Nothing when the section or the key is missing.</summary>
    Private Function ReadValue(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpFileName As String) As String
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim intSection As Integer = FindSection(lines, lpAppName)
        If intSection < 0 Then Return Nothing
        Dim intKey As Integer = FindKey(lines, intSection, lpKeyName, 0)
        If intKey < 0 Then Return Nothing
        Return lines(intKey).Substring(lines(intKey).IndexOf("="c) + 1).Trim()
    End Function

    ''' <summary>
    ''' The default when the key is missing; otherwise the value's leading whole number, or 0
    ''' when it does not start with one.
    ''' </summary>
    Public Function GetPrivateProfileInt(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
        Dim strValue As String = ReadValue(lpAppName, lpKeyName, lpFileName)
        If strValue Is Nothing Then Return nDefault
        Dim m As RegularExpressions.Match = RegularExpressions.Regex.Match(strValue, "^[-+]?[0-9]+")
        If m.Success Then Return CInt(m.Value)
        Return 0
    End Function

    ''' <summary>
    ''' Copies the value, or the default when the key is missing, into lpReturnedString, cut to
    ''' nSize - 1 characters, and returns its length.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim strValue As String = ReadValue(lpAppName, lpKeyName, lpFileName)
        If strValue Is Nothing Then strValue = If(lpDefault, "")
        If strValue.Length > nSize - 1 Then strValue = strValue.Substring(0, nSize - 1)
        lpReturnedString.Length = 0
        lpReturnedString.Append(strValue)
        Return strValue.Length
    End Function

    ''' <summary>
    ''' Sets the key, adding the section and the key as needed. A Nothing key removes the whole
    ''' section, a Nothing value removes the key.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim intSection As Integer = FindSection(lines, lpAppName)
        Dim intEnd As Integer
        If lpKeyName Is Nothing Then
            If intSection >= 0 Then
                FindKey(lines, intSection, "", intEnd)
                lines.RemoveRange(intSection, intEnd - intSection)
            End If
        ElseIf intSection >= 0 OrElse lpString IsNot Nothing Then
            If intSection < 0 Then
                lines.Add("[" & lpAppName & "]")
                intSection = lines.Count - 1
            End If
            Dim intKey As Integer = FindKey(lines, intSection, lpKeyName, intEnd)
            If lpString Is Nothing Then
                If intKey >= 0 Then lines.RemoveAt(intKey)
            ElseIf intKey >= 0 Then
                lines(intKey) = lpKeyName & "=" & lpString
            Else
                lines.Insert(intEnd, lpKeyName & "=" & lpString)
            End If
        End If
        IO.File.WriteAllLines(lpFileName, lines)
        Return 1
    End Function

End Module
