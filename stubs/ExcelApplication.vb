' Stand-in for Excel, the host program that CreateObject("Excel.Application") asks for the
' reading (GetPhonetic) of a value that starts with a kanji. There is no reading dictionary here:
' the text comes back as it is, so the reading initial is the value's own first character.
<Runtime.InteropServices.ProgId("Excel.Application")>
Public Class ExcelApplication

    Public Function GetPhonetic(ByVal text As String) As String
        Return text
    End Function

End Class
