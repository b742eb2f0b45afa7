' Handles clicks on the picture-box answer options of an exam form. Label21 chooses which boxes
' respond: type 1 uses PictureBox6, type 3 the PictureBox7/PictureBox8 pair, and type 2 the
' toggles PictureBox9 to PictureBox12. Each handler loads the record for the question number in
' ids through clsDll.GetSqlMo4(19) and adocurr, and acts only when exactly one row comes back.
' Type 1 and type 3 clicks are graded at once: the SQL from BuildAnswerSql goes to adocurr.add,
' the ListView row is marked, and control may pass to NextTimer or daan. Type 2 clicks only
' rebuild the selection from the dx1 to dx6 labels and leave it, with its SQL, in ztype.
Imports System.Drawing.Color
Namespace evteren
Partial Public Class mo4
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' A value of 0 makes every click handler here return before any query runs.
    ''' </summary>
    Private tagFlag As Integer

    ''' <summary>
    ''' Used twice per graded click: DsData returns the rows for the built query, and add receives
    ''' the SQL that BuildAnswerSql produces.
    ''' </summary>
    Private adocurr As accDataClass
    ''' <summary>
    ''' Holds the Gold colour last applied to a ListView row by a type 1 or type 3 click.
    ''' </summary>
    Private currbgcolor As System.Drawing.Color
    Private dxOne As String
    ''' <summary>
    ''' Option images by key. A missing key makes the Dictionary indexer throw, and the handler's
    ''' Catch block reports it.
    ''' </summary>
    Private LB1 As System.Collections.Generic.Dictionary(Of String, System.Drawing.Image)
    ''' <summary>
    ''' Last query text built by a handler; each click overwrites it.
    ''' </summary>
    Private s As String

    Private Sub PictureBox6_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox6.Click
Try
        If tagFlag = 0 Then Return

        If Val(Label21.Text) = 1 Then
            ' String.Format fills the template with the numeric value of ids, which is the 1-based
            ' question number.
            s = String.Format(clsDll.GetSqlMo4(19), Val(ids.Text))

            Dim dv As New DataView(adocurr.DsData(s))
            ' If zero rows or several rows come back, the click does nothing: no image, count or
            ' record changes.
            If dv.Count = 1 Then

                ' Options 1 to 5 go back to their own numbered images. PictureBox6 takes the "dx"
                ' image, the same image the type 2 toggles show for a selected box.
                PictureBox1.Image = LB1("dx1")
                PictureBox2.Image = LB1("dx2")
                PictureBox3.Image = LB1("dx3")
                PictureBox4.Image = LB1("dx4")
                PictureBox5.Image = LB1("dx5")
                PictureBox6.Image = LB1("dx")


                Dim str2 As String
                Dim datadef As String

                ' numlen fixes the width of the key built below, so a stored answer of any length
                ' can be compared with the one-letter choice.
                Dim numlen = dv(0).Item("answer").ToString.Length
                str2 = ""
                Dim otherstr = dv(0).Item("answer").ToString.PadRight(numlen, "0")
                ' The key is padded with "0" up to the stored answer's length. For a 3-character
                ' answer this gives "F00".
                str2 = "F".PadRight(numlen, "0")
                ' datadef is "1" only when the answer equals the padded key. A stored "F0"
                ' matches, while "F1" or "T" gives "2". An empty answer also gives "2", because
                ' PadRight(0) leaves "F" unchanged.
                If otherstr = str2 Then
                    datadef = "1"


                Else
                    datadef = "2"


                End If

                ' The count in Label5 rises and the row turns Gold only when the record's zt is 0.
                If Val(dv(0).Item("zt")) = 0 Then
                    Label5.Text = Val(Label5.Text) + 1
                    ' ids is 1-based, so subtracting 1 gives the ListView index. A non-numeric or
                    ' out-of-range value throws here, before anything is saved, and ends in the
                    ' Catch.
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Gold
                    currbgcolor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If

                Dim sql = BuildAnswerSql(dv, str2, datadef)

                adocurr.add(sql)

                ' The Tag is set to 1 whether or not the count was raised above.
                ListView1.Items(CInt(ids.Text) - 1).Tag = 1

                ' MarkAnswer receives the padded key chosen by this click, not the stored answer.
                MarkAnswer(str2)

                ' With CheckBox1 checked, showing the answer is left to NextTimer rather than done
                ' here.
                If CheckBox1.Checked = True Then
                    NextTimer.Enabled = True
                ElseIf ExamConfig.InstantFeedback = 1 Then
                    ' Runs only when CheckBox1 is clear and ExamConfig.InstantFeedback is 1. With
                    ' both off, the click ends after saving.
                    daan()
                End If

            End If

        End If
Catch ex As Exception
' The handler's name is passed so the warning shows which click failed.
MsgBoxEx.ShowWarning(ex, "PictureBox6_Click(ByVal b As Object, ByVal c As System.EventArgs)")
End Try
    End Sub
    ''' <summary>
    ''' Type 3 choice graded against the key "1" padded with zeros. A stored "1" or "10" gives
    ''' datadef "1"; a stored "0" gives "2".
    ''' </summary>
    Private Sub PictureBox7_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox7.Click
Try
        If tagFlag = 0 Then Return
        If Val(Label21.Text) = 3 Then
            s = String.Format(clsDll.GetSqlMo4(19), Val(ids.Text))

            Dim dv As New DataView(adocurr.DsData(s))
            If dv.Count = 1 Then
                ' This image pair is the opposite of the one PictureBox8's handler sets, so the
                ' two boxes show which of them was clicked last.
                PictureBox7.Image = LB1("tkzq")
                PictureBox8.Image = LB1("tkcw")


                Dim str2 As String
                Dim datadef As String

                Dim numlen = dv(0).Item("answer").ToString.Length
                str2 = ""
                Dim otherstr = dv(0).Item("answer").ToString.PadRight(numlen, "0")
                str2 = "1".PadRight(numlen, "0")
                If otherstr = str2 Then
                    ' Assigning the Integer 1 to the String datadef stores "1", the same text the
                    ' other handlers assign.
                    datadef = 1

                Else
                    datadef = 2

                End If

                If Val(dv(0).Item("zt")) = 0 Then
                    Label5.Text = Val(Label5.Text) + 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Gold
                    currbgcolor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If

                Dim sql = BuildAnswerSql(dv, str2, datadef)

                adocurr.add(sql)

                ListView1.Items(CInt(ids.Text) - 1).Tag = 1

                MarkAnswer(str2)

                If CheckBox1.Checked = True Then
                    NextTimer.Enabled = True
                ElseIf ExamConfig.InstantFeedback = 1 Then
                    daan()
                End If

            End If

        End If
Catch ex As Exception
MsgBoxEx.ShowWarning(ex, "PictureBox7_Click(ByVal b As Object, ByVal c As System.EventArgs)")
End Try
    End Sub
    ''' <summary>
    ''' Type 3 choice graded against the key "0" padded with zeros. A stored "0" or "00" matches; a
    ''' stored "1" does not.
    ''' </summary>
    Private Sub PictureBox8_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox8.Click
Try
        If tagFlag = 0 Then Return
        If Val(Label21.Text) = 3 Then
            s = String.Format(clsDll.GetSqlMo4(19), Val(ids.Text))

            Dim dv As New DataView(adocurr.DsData(s))
            If dv.Count = 1 Then
                PictureBox7.Image = LB1("tkzw")
                PictureBox8.Image = LB1("tkcq")


                Dim str2 As String
                Dim datadef As String
                Dim numlen = dv(0).Item("answer").ToString.Length
                str2 = ""
                Dim otherstr = dv(0).Item("answer").ToString.PadRight(numlen, "0")
                str2 = "0".PadRight(numlen, "0")
                If otherstr = str2 Then
                    datadef = "1"

                Else
                    datadef = "2"

                End If

                If Val(dv(0).Item("zt")) = 0 Then
                    Label5.Text = Val(Label5.Text) + 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Gold
                    currbgcolor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If

                Dim sql = BuildAnswerSql(dv, str2, datadef)

                adocurr.add(sql)

                ListView1.Items(CInt(ids.Text) - 1).Tag = 1

                MarkAnswer(str2)

                If CheckBox1.Checked = True Then
                    NextTimer.Enabled = True
                ElseIf ExamConfig.InstantFeedback = 1 Then
                    daan()
                End If

            End If

        End If
Catch ex As Exception
MsgBoxEx.ShowWarning(ex, "PictureBox8_Click(ByVal b As Object, ByVal c As System.EventArgs)")
End Try
    End Sub


    ''' <summary>
    ''' Toggles option 1 of a type 2 question and regrades the whole selection. The next three
    ''' handlers do the same for options 2 to 4.
    ''' </summary>
    Private Sub PictureBox9_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox9.Click
Try
        If tagFlag = 0 Then Return
        If Val(Label21.Text) = 2 Then
            s = String.Format(clsDll.GetSqlMo4(19), Val(ids.Text))

            Dim dv As New DataView(adocurr.DsData(s))
            If dv.Count = 1 Then

                ' The label text "0" or "1" is the option's state; the grading reads the text, not
                ' the image.
                If dx1.Text = "0" Then
                    PictureBox9.Image = LB1("dx")
                    dx1.Text = "1"
                Else
                    PictureBox9.Image = LB1("dx1")
                    dx1.Text = "0"

                End If
                Dim curlen = dv(0).Item("answer").ToString.Length
                ' Capping at six keeps Substring inside the six-character string joined from dx1
                ' to dx6.
                If curlen > 6 Then curlen = 6 '6个空
                ' With answer "1010" and labels 1,0,1,0,0,0, the joined "101000" is cut to "1010".
                ' That matches the answer, so a becomes "1".
                Dim dx7 = (dx1.Text & dx2.Text & dx3.Text & dx4.Text & dx5.Text & dx6.Text).Substring(0, curlen)

                Dim a As String
                If dv(0).Item("answer").ToString.PadRight(curlen, "0") = dx7 Then
                    a = "1"
                Else
                    a = "2"
                End If
                ' A zt of 1 forces a to "1" whatever the selection.
                If Val(dv(0).Item("zt")) = 1 Then a = "1"
                ' This check comes last, so an all-zero selection overrides both earlier results
                ' with "0". An empty answer gives curlen 0 and an empty dx7, which also ends as
                ' "0".
                If dx7 = "".PadRight(curlen, "0") Then a = "0"

                Dim sql = BuildAnswerSql(dv, dx7, a)

                ' The selection and its SQL are kept in ztype, separated by "|", for AffixBtn. The answered
                ' count, list colour and Tag are not changed by this handler.
                ztype = dx7 & "|" & sql
            End If
        End If
Catch ex As Exception
MsgBoxEx.ShowWarning(ex, "PictureBox9_Click(ByVal b As Object, ByVal c As System.EventArgs)")
End Try
    End Sub
    ''' <summary>
    ''' Same steps as the option 1 handler, but toggling dx2 and PictureBox10.
    ''' </summary>
    Private Sub PictureBox10_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox10.Click
Try
        If tagFlag = 0 Then Return
        If Val(Label21.Text) = 2 Then
            s = String.Format(clsDll.GetSqlMo4(19), Val(ids.Text))

            Dim dv As New DataView(adocurr.DsData(s))
            If dv.Count = 1 Then

                If dx2.Text = "0" Then
                    PictureBox10.Image = LB1("dx")
                    dx2.Text = "1"
                Else
                    PictureBox10.Image = LB1("dx2")
                    dx2.Text = "0"
                End If
                Dim curlen = dv(0).Item("answer").ToString.Length
                If curlen > 6 Then curlen = 6 '6个空
                Dim dx7 = (dx1.Text & dx2.Text & dx3.Text & dx4.Text & dx5.Text & dx6.Text).Substring(0, curlen)

                Dim a As String
                If dv(0).Item("answer").ToString.PadRight(curlen, "0") = dx7 Then
                    a = "1"
                Else
                    a = "2"
                End If
                If Val(dv(0).Item("zt")) = 1 Then a = "1"
                If dx7 = "".PadRight(curlen, "0") Then a = "0"

                Dim sql = BuildAnswerSql(dv, dx7, a)

                ztype = dx7 & "|" & sql
            End If
        End If
Catch ex As Exception
MsgBoxEx.ShowWarning(ex, "PictureBox10_Click(ByVal b As Object, ByVal c As System.EventArgs)")
End Try
    End Sub
    ''' <summary>
    ''' Option 3, toggling dx3. Label21.Text and zt are compared with numbers by implicit conversion
    ''' rather than Val, so a non-numeric value throws into the Catch.
    ''' </summary>
    Private Sub PictureBox11_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox11.Click
Try
        If tagFlag = 0 Then Return
        If Label21.Text = 2 Then
            s = String.Format(clsDll.GetSqlMo4(19), Val(ids.Text))

            Dim dv As New DataView(adocurr.DsData(s))
            If dv.Count = 1 Then
                If dx3.Text = "0" Then
                    PictureBox11.Image = LB1("dx")
                    ' Assigning the Integer 1 or 0 stores the text "1" or "0", which keeps the
                    ' joined string one character per option.
                    dx3.Text = 1
                Else
                    PictureBox11.Image = LB1("dx3")
                    dx3.Text = 0
                End If
                Dim curlen = dv(0).Item("answer").ToString.Length
                If curlen > 6 Then curlen = 6 '6个空
                Dim dx7 = (dx1.Text & dx2.Text & dx3.Text & dx4.Text & dx5.Text & dx6.Text).Substring(0, curlen)

                Dim a As String
                If CStr(dv(0).Item("answer").PadRight(curlen, "0")) = dx7 Then
                    a = 1
                Else
                    a = 2
                End If
                If dv(0).Item("zt") = 1 Then a = 1
                If dx7 = "".PadRight(curlen, "0") Then a = 0

                Dim sql = BuildAnswerSql(dv, dx7, a)

                ztype = dx7 & "|" & sql
            End If
        End If
Catch ex As Exception
MsgBoxEx.ShowWarning(ex, "PictureBox11_Click(ByVal b As Object, ByVal c As System.EventArgs)")
End Try
    End Sub
    ''' <summary>
    ''' Option 4, toggling dx4 and PictureBox12, with the same conversions as the option 3 handler.
    ''' </summary>
    Private Sub PictureBox12_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox12.Click
Try
        If tagFlag = 0 Then Return
        If Label21.Text = 2 Then
            s = String.Format(clsDll.GetSqlMo4(19), Val(ids.Text))

            Dim dv As New DataView(adocurr.DsData(s))
            If dv.Count = 1 Then
                If dx4.Text = "0" Then
                    PictureBox12.Image = LB1("dx")
                    dx4.Text = 1
                Else
                    PictureBox12.Image = LB1("dx4")
                    dx4.Text = 0
                End If
                Dim curlen = dv(0).Item("answer").ToString.Length
                If curlen > 6 Then curlen = 6 '6个空
                Dim dx7 = (dx1.Text & dx2.Text & dx3.Text & dx4.Text & dx5.Text & dx6.Text).Substring(0, curlen)

                Dim a As String
                If CStr(dv(0).Item("answer").PadRight(curlen, "0")) = dx7 Then
                    a = 1
                Else
                    a = 2
                End If
                If dv(0).Item("zt") = 1 Then a = 1
                ' Here too the all-zero check runs last and overrides a match or a zt of 1.
                If dx7 = "".PadRight(curlen, "0") Then a = 0

                Dim sql = BuildAnswerSql(dv, dx7, a)

                ztype = dx7 & "|" & sql
            End If
        End If
Catch ex As Exception
MsgBoxEx.ShowWarning(ex, "PictureBox12_Click(ByVal b As Object, ByVal c As System.EventArgs)")
End Try
    End Sub

End Class
End Namespace
