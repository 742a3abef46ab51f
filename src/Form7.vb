''' <summary>
''' Dialog that edits the tag delimiter list, a comma-separated list of single bracket characters.
''' It loads the list from Form4.Form4Instance.DistinctionString and writes it back only on OK.
''' </summary>
Public Class Form7

    Private Sub Form7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The stored string is read into the boxes first and then rebuilt from them. Any token
            ' that matches no box is dropped, and each checked pair is written out in full in a
            ' fixed order. For example, a stored "],{" checks CheckBox3 and CheckBox2, and the
            ' text box then shows "{,},[,]".
            InitializeForm()
            ' Setting Checked from code raises CheckedChanged, not Click, so the Click handlers
            ' below do not run while InitializeForm works. That is why the text is rebuilt here
            ' explicitly.
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills TextBox1 with the stored list and ticks a box for each bracket it recognises. It only
    ''' ever sets boxes to True and never clears one, so a box that is already checked stays checked
    ''' whatever the string holds.
    ''' </summary>
    Private Sub InitializeForm()
        With Me
            .TextBox1.Text = Form4.Form4Instance.DistinctionString

            ' Split on a comma yields one token per item. An empty stored string gives a single
            ' empty token, which matches no bracket. Spaces are not trimmed, so a token like " ("
            ' is not recognised.
            Dim DistinctionList As String() = Split(.TextBox1.Text, ",")

            For Each strToken As String In DistinctionList

                ' Binary comparison requires an exact character match. Either bracket of a pair is
                ' enough to tick its box, so a list holding only ")" still checks CheckBox1.
                If StrComp(strToken, "(", CompareMethod.Binary) = 0 Then .CheckBox1.Checked = True
                If StrComp(strToken, ")", CompareMethod.Binary) = 0 Then .CheckBox1.Checked = True

                If StrComp(strToken, "{", CompareMethod.Binary) = 0 Then .CheckBox2.Checked = True
                If StrComp(strToken, "}", CompareMethod.Binary) = 0 Then .CheckBox2.Checked = True

                If StrComp(strToken, "[", CompareMethod.Binary) = 0 Then .CheckBox3.Checked = True
                If StrComp(strToken, "]", CompareMethod.Binary) = 0 Then .CheckBox3.Checked = True

                ' The full-width and CJK brackets from here on are distinct characters from the
                ' ASCII ones above. A "(" token ticks CheckBox1 only, never CheckBox4.
                If StrComp(strToken, "（", CompareMethod.Binary) = 0 Then .CheckBox4.Checked = True
                If StrComp(strToken, "）", CompareMethod.Binary) = 0 Then .CheckBox4.Checked = True

                If StrComp(strToken, "｛", CompareMethod.Binary) = 0 Then .CheckBox5.Checked = True
                If StrComp(strToken, "｝", CompareMethod.Binary) = 0 Then .CheckBox5.Checked = True

                If StrComp(strToken, "［", CompareMethod.Binary) = 0 Then .CheckBox6.Checked = True
                If StrComp(strToken, "］", CompareMethod.Binary) = 0 Then .CheckBox6.Checked = True

                If StrComp(strToken, "【", CompareMethod.Binary) = 0 Then .CheckBox7.Checked = True
                If StrComp(strToken, "】", CompareMethod.Binary) = 0 Then .CheckBox7.Checked = True

                If StrComp(strToken, "〔", CompareMethod.Binary) = 0 Then .CheckBox8.Checked = True
                If StrComp(strToken, "〕", CompareMethod.Binary) = 0 Then .CheckBox8.Checked = True

                If StrComp(strToken, "〈", CompareMethod.Binary) = 0 Then .CheckBox9.Checked = True
                If StrComp(strToken, "〉", CompareMethod.Binary) = 0 Then .CheckBox9.Checked = True

                If StrComp(strToken, "《", CompareMethod.Binary) = 0 Then .CheckBox10.Checked = True
                If StrComp(strToken, "》", CompareMethod.Binary) = 0 Then .CheckBox10.Checked = True

                If StrComp(strToken, "「", CompareMethod.Binary) = 0 Then .CheckBox11.Checked = True
                If StrComp(strToken, "」", CompareMethod.Binary) = 0 Then .CheckBox11.Checked = True

                If StrComp(strToken, "『", CompareMethod.Binary) = 0 Then .CheckBox12.Checked = True
                If StrComp(strToken, "』", CompareMethod.Binary) = 0 Then .CheckBox12.Checked = True
            Next

        End With
    End Sub

    ''' <summary>
    ''' Rebuilds TextBox1 entirely from the current checkbox states. The order is always CheckBox1
    ''' through CheckBox12, whatever order the boxes were clicked in. Anything typed into the text
    ''' box by hand is overwritten on each call.
    ''' </summary>
    Private Sub RefreshCheckbox()

        ' Starts empty on every call, so the result depends only on the boxes. When none is
        ' checked, TextBox1 ends up empty.
        Dim TagString As String = ""

        With Me
            ' Each checked box adds its opening and closing brackets as two separate tokens. The
            ' leading comma is added only when something is already in the string, so there is
            ' never a leading or doubled comma. For example, with CheckBox1 and CheckBox3 checked,
            ' this adds "(,)" and the CheckBox3 block appends ",[,]", giving "(,),[,]".
            If .CheckBox1.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "(,)"
                Else
                    TagString = TagString & ",(,)"
                End If
            End If

            If .CheckBox2.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "{,}"
                Else
                    TagString = TagString & ",{,}"
                End If
            End If

            If .CheckBox3.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "[,]"
                Else
                    TagString = TagString & ",[,]"
                End If
            End If

            If .CheckBox4.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "（,）"
                Else
                    TagString = TagString & ",（,）"
                End If
            End If

            If .CheckBox5.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "｛,｝"
                Else
                    TagString = TagString & ",｛,｝"
                End If
            End If

            If .CheckBox6.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "［,］"
                Else
                    TagString = TagString & ",［,］"
                End If
            End If

            If .CheckBox7.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "【,】"
                Else
                    TagString = TagString & ",【,】"
                End If
            End If

            If .CheckBox8.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "〔,〕"
                Else
                    TagString = TagString & ",〔,〕"
                End If
            End If

            If .CheckBox9.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "〈,〉"
                Else
                    TagString = TagString & ",〈,〉"
                End If
            End If

            If .CheckBox10.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "《,》"
                Else
                    TagString = TagString & ",《,》"
                End If
            End If

            If .CheckBox11.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "「,」"
                Else
                    TagString = TagString & ",「,」"
                End If
            End If

            If .CheckBox12.Checked = True Then
                If TagString = "" Then
                    TagString = TagString & "『,』"
                Else
                    TagString = TagString & ",『,』"
                End If
            End If

            ' The result lands in the text box, not in Form4. Nothing is stored until Button1 is
            ' pressed.
            .TextBox1.Text = TagString

        End With
    End Sub

    ''' <summary>
    ''' For a user click, Click is raised after the checkbox has toggled, so RefreshCheckbox sees
    ''' the new state. The eleven handlers that follow do the same for their own boxes.
    ''' </summary>
    Private Sub CheckBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox11.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CheckBox12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox12.Click
        Try
            RefreshCheckbox()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Stores whatever TextBox1 holds at this moment. That includes any text typed since the last
    ''' checkbox click, because RefreshCheckbox does not run here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            ' The form closes only after the assignment succeeds. If the assignment throws, the
            ' message is shown and the dialog stays open.
            Form4.Form4Instance.DistinctionString = TextBox1.Text
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Closes without writing anything, so Form4.Form4Instance.DistinctionString keeps the value it
    ''' had when the dialog opened.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
