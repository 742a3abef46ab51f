''' <summary>
''' Options: the database path in the title bar and the selected file's tags in the status bar.
''' OK keeps them in TagLister.ini ([Common] DatabasePath and TagInformation, as InitializeForm
''' reads them) and lets Form1 show the change; Cancel changes nothing.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CheckBox1.Checked = blnDatabasePath
        Me.CheckBox2.Checked = blnTagInformation
    End Sub

    '
    ' OK
    '
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim ini As New IniFileHandler(IO.Path.Combine(Application.StartupPath, conININame))

            blnDatabasePath = Me.CheckBox1.Checked
            blnTagInformation = Me.CheckBox2.Checked
            ' CInt(True) is -1, which CBool reads back as True.
            ini.SetIniString("Common", "DatabasePath", CInt(blnDatabasePath).ToString)
            ini.SetIniString("Common", "TagInformation", CInt(blnTagInformation).ToString)

            Form1.AfterUpdateOption()

            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '
    ' キャンセル
    '
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
