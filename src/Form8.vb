''' <summary>
''' Lets the user pick which of eleven fixed characters make up the delimiter string held by
''' Form4.Form4Instance. On load the current Delimiter is read into the check boxes, and TextBox1 is
''' then rebuilt from those boxes. Every box click rebuilds TextBox1 again, so the text always
''' reflects the boxes. Button1 writes TextBox1 back to Delimiter and closes the form, while Button2
''' closes without writing, so edits reach Form4 only through Button1.
''' </summary>
Public Class Form8

    Private Sub Form8_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' InitializeForm must run first, because RefreshCheckbox reads the boxes it sets;
            ' setting Checked in code raises no Click, so the text box has to be filled by this
            ' explicit call.
            InitializeForm()    'チェックボックスを初期化
            RefreshCheckbox()   'テキストボックスを設定

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' 現在の区切り文字を、チェックボックスに格納します
    ''' </summary>
    ''' <remarks>フォーム読み込み時の設定保管用</remarks>
    Private Sub InitializeForm()
        ' InStr returns the 1-based position of the character, or 0 when it is absent, so an empty
        ' Delimiter leaves every box as the designer set it. Boxes are only ever set to True here,
        ' never cleared.
        Dim s As String = Form4.Form4Instance.Delimiter

        With Me
            ' Full-width and half-width forms have separate boxes, so "＋" and "+" are tested
            ' independently.
            If InStr(s, "／") > 0 Then .CheckBox1.Checked = True
            If InStr(s, "・") > 0 Then .CheckBox2.Checked = True
            If InStr(s, "･") > 0 Then .CheckBox3.Checked = True
            If InStr(s, "、") > 0 Then .CheckBox4.Checked = True
            If InStr(s, "，") > 0 Then .CheckBox5.Checked = True
            If InStr(s, ",") > 0 Then .CheckBox6.Checked = True
            If InStr(s, "×") > 0 Then .CheckBox7.Checked = True
            If InStr(s, "＋") > 0 Then .CheckBox8.Checked = True
            If InStr(s, "+") > 0 Then .CheckBox9.Checked = True
            If InStr(s, "＆") > 0 Then .CheckBox10.Checked = True
            If InStr(s, "&") > 0 Then .CheckBox11.Checked = True
        End With
    End Sub

    ''' <summary>
    ''' チェックボックスの状態から、テキストボックスの値を作ります
    ''' </summary>
    ''' <remarks>作った値を区切り文字用変数に代入するのはOK押下時</remarks>
    Private Sub RefreshCheckbox()
        ' Characters are appended in box order, not in the order they had in Delimiter; for
        ' example, a Delimiter of "+／" checks boxes 1 and 9 and yields "／+". Characters of
        ' Delimiter outside these eleven have no box, so the rebuilt text omits them.
        Dim s As String = ""

        With Me
            If .CheckBox1.Checked = True Then s = s & "／"
            If .CheckBox2.Checked = True Then s = s & "・"
            If .CheckBox3.Checked = True Then s = s & "･"
            If .CheckBox4.Checked = True Then s = s & "、"
            If .CheckBox5.Checked = True Then s = s & "，"
            If .CheckBox6.Checked = True Then s = s & ","
            If .CheckBox7.Checked = True Then s = s & "×"
            If .CheckBox8.Checked = True Then s = s & "＋"
            If .CheckBox9.Checked = True Then s = s & "+"
            If .CheckBox10.Checked = True Then s = s & "＆"
            If .CheckBox11.Checked = True Then s = s & "&"

            ' TextBox1 is only a preview here; Delimiter itself changes only when Button1 is
            ' pressed.
            .TextBox1.Text = s
        End With
    End Sub

    ''' <summary>
    ''' By the time Click is raised the box has already toggled, so RefreshCheckbox sees the new
    ''' Checked state. The same rebuild is done by each of the eleven Click handlers.
    ''' </summary>
    Private Sub CheckBox1_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox1.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox2_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox2.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox3_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox3.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox4_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox4.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox5_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox5.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox6_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox6.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox7_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox7.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox8_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox8.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox9_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox9.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox10_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox10.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox11_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox11.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            ' Whatever TextBox1 holds is committed as the new delimiter, including an empty string
            ' when no box is checked.
            Form4.Form4Instance.Delimiter = Me.TextBox1.Text

            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Try
            ' Closing without assigning discards the check box changes, leaving Delimiter as it
            ' was when the form opened.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
