Namespace My

    ''' <summary>
    ''' The start: the default instance Form1 is the main form, so Form6 and the options dialog
    ''' call back into the window that is shown.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TagListerFree.Form1
        End Sub

    End Class

End Namespace
