' Wraps the Windows private-profile functions so callers pass only section and key names, and
' every profile call targets the file path fixed at construction. Reads return either an integer
' or a string copied into a fixed-size buffer. Writes and deletions return the API's integer
' result unchanged.
Imports System.Text
Imports System.Runtime.InteropServices

''' <summary>
''' Reads and writes one INI file through the profile API (the module ProfileApi). The constructor creates the
''' file if it does not exist yet.
''' </summary>
Public Class IniFileHandler

    ''' <summary>
    ''' Capacity in characters of the buffer that GetIniString hands to the API; one slot holds the
    ''' terminating null, so a stored value longer than 255 characters comes back truncated.
    ''' </summary>
    Private Const BUFF_LEN As Integer = 256
    Private mstrIniFileName As String

    Public Sub New(ByVal strIniFileName As String)
        mstrIniFileName = strIniFileName
        If System.IO.File.Exists(strIniFileName) = False Then
            ' File.Create returns an open FileStream, so it is closed at once; otherwise the
            ' handle would stay open and keep the file locked for the later profile calls.
            System.IO.File.Create(strIniFileName).Close()
        End If
    End Sub

    Public Sub Close()
        Finalize()
    End Sub

    Public Function GetIniInt(ByVal lpszSection As String, _
                              ByVal lpszEntry As String, _
                              Optional ByVal lpszDefault As Integer = Nothing) As Integer
        ' When the key is absent the API returns lpszDefault; when that argument is omitted it is
        ' Nothing, which is 0 for an Integer.
        Return GetPrivateProfileInt(lpszSection, lpszEntry, lpszDefault, mstrIniFileName)
    End Function

    Public Function GetIniString(ByVal lpszSection As String, _
                                 ByVal lpszEntry As String, _
                                 Optional ByVal lpszDefault As String = Nothing) As String
        Dim lngResult As Integer
        Dim ret As New StringBuilder(BUFF_LEN)
        lngResult = GetPrivateProfileString(lpszSection, _
                                            lpszEntry, _
                                            lpszDefault, _
                                            ret, _
                                            ret.Capacity, _
                                            mstrIniFileName)
        Return ret.ToString
    End Function

    Public Function SetIniString(ByVal lpszSection As String, _
                                 ByVal lpszEntry As String, _
                                 ByVal lpszString As String) As Integer
        Return WritePrivateProfileString(lpszSection, lpszEntry, lpszString, mstrIniFileName)
    End Function

    Public Function DelIniSection(ByVal lpszSection As String) As Integer
        ' A null key name makes WritePrivateProfileString remove the whole section together with
        ' all its keys.
        Return WritePrivateProfileString(lpszSection, Nothing, Nothing, mstrIniFileName)
    End Function

    Public Function DelIniKey(ByVal lpszSection As String, _
                              ByVal lpszEntry As String) As Integer
        ' A null value removes only this key and leaves the rest of the section in place.
        Return WritePrivateProfileString(lpszSection, lpszEntry, Nothing, mstrIniFileName)
    End Function

End Class
