' Handles single-choice answering on the mo4 exam form and keeps its exam clock. Each tick of
' ClockTimer shows examClock, counting down when ExamConfig.TimeLimitMode is 1 and forcing a
' submission through save1 at zero, or counting up otherwise. The five option handlers for A to E
' share one path: check answerEnabled and Label21, fetch the current question's row by ids.Text,
' show the chosen option's image with the others grayed, and score the choice against zhidao. They
' then build an update with BuildAnswerSql, hand it to db.add, flag the list item, and either
' start NextTimer or call daan. The fields hold state shared by these handlers and the clock.
Namespace evteren
    Partial Public Class mo4
        Inherits Form

        ''' <summary>
        ''' Gate for the option handlers: while it is 0, every PictureBox click returns at once
        ''' without touching images, the database or the list.
        ''' </summary>
        Private answerEnabled As Integer
        ''' <summary>
        ''' Time shown by ClockTimer_Tick; in countdown mode it is the remaining time and the submit
        ''' path fires when it formats as 00:00:00, otherwise it is the elapsed time.
        ''' </summary>
        Private examClock As DateTime
        Private db As accDataClass
        Private itemColor As Color
        ''' <summary>
        ''' Set to 1 when the countdown reaches zero, just before save1 is called.
        ''' </summary>
        Private timeUp As Integer
        ''' <summary>
        ''' Keyed by option letter for the highlighted image and by letter plus "gray" for the
        ''' dimmed one; a missing key throws and lands in the handler's Catch.
        ''' </summary>
        Private optionImages As Dictionary(Of String, Image)
        ''' <summary>
        ''' Holds the most recent lookup query built from clsDll.GetSqlMo4 and ids.Text; each option
        ''' handler overwrites it before querying.
        ''' </summary>
        Private sqlText As String

        ''' <summary>
        ''' ItemSelectionChanged is raised for deselection as well as selection, so moving from one
        ''' item to another runs daan twice.
        ''' </summary>
        Private Sub ListView1_ItemSelectionChanged(ByVal b As Object, ByVal c As ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
            daan()
        End Sub

        Private Sub ClockTimer_Tick(ByVal b As Object, ByVal c As EventArgs)

            ' Label3 shows examClock as hours, minutes and seconds.
            Label3.Text = examClock.ToString("HH:mm:ss")
            ' Mode 1 counts down and stops at zero; any other value counts up one second per tick
            ' with no limit.
            If ExamConfig.TimeLimitMode = 1 Then
                ' The check runs on the text just shown, before decrementing, so 00:00:02 is
                ' shown, then 00:00:01, then 00:00:00, and only the tick that displays zero
                ' submits.
                If Label3.Text = "00:00:00" Then
                    ' Stopping the clock before the modal dialog keeps further ticks from
                    ' re-entering this path while the message loop of ShowDialog runs.
                    ClockTimer.Stop()
                    SubmitTimer.Start()
                    ' The message tells the examinee that the time limit has passed and the paper
                    ' will be submitted automatically.
                    My.Forms.msg.Label1.Text = "超过考试限定时间，系统将自动提交你的试卷！"
                    My.Forms.msg.Select()
                    My.Forms.msg.ShowDialog(Me)
                    ' Disposing the default instance means the next use of My.Forms.msg creates a
                    ' fresh form.
                    My.Forms.msg.Dispose()
                    Me.Select()
                    timeUp = 1
                    save1(Nothing, Nothing)
                    ' Leaving here skips the decrement, so examClock stays at the zero it
                    ' displayed.
                    Exit Sub
                End If
                examClock = examClock.AddSeconds(-1)
            Else

                examClock = examClock.AddSeconds(1)
            End If
        End Sub

        '5.考试开始回答试题
        Private Function BuildAnswerSql(ByVal b As DataView, ByVal c As String, ByVal e As String) As String
            ' Builds the update for the state row of the current question (zygnh = ids.Text): c is
            ' the chosen answer written to zhidao2, e the match flag written to zhidao3, and Tac
            ' is set to now in every branch.
            Dim f As String = ""

            Dim g As Integer = 0

            Dim j As Integer = 0

            ' g starts from the row's stored zcs and is written back to zcs, one higher when the
            ' answer differs from zhidao; e.g. zcs 2 and a wrong answer give zcs=3.
            g = Val(b(0).Item("zcs").ToString)
            ' j comes from cznb plus one and is written to znb; e.g. cznb 4 gives znb=5. Both j
            ' and g reach the SQL only in the feedback branches.
            j = CInt(Val(b(0).Item("cznb").ToString)) + 1
            ' When zhidao2 is empty, this branch also stamps adate with the current hour as
            ' yyyy-MM-dd-HH; the other branch leaves adate as it was.
            If b(0).Item("zhidao2").ToString.Length = 0 Then

                f = "update state set zhidao2='" & c & "',zhidao3='" & e & "',Tac=now,adate='" & DateTime.Now.ToString("yyyy-MM-dd-HH") & "',zygnh=" & ids.Text

                ' Only with instant feedback and a non-empty choice are znb and zcs rewritten;
                ' otherwise the statement above stands and both counters are untouched. For zcs 0,
                ' cznb 0, c "C" and zhidao "C", this gives znb=1,zcs=0.
                If ExamConfig.InstantFeedback = 1 And c.Length > 0 Then


                    '更新错题次数
                    If c <> b(0).Item("zhidao").ToString Then
                        g = g + 1
                    End If
                    f = "update state set znb=" & j.ToString & ",zcs=" & g.ToString & ",zhidao2='" & c & "',zhidao3='" & e & "',Tac=now,adate='" & DateTime.Now.ToString("yyyy-MM-dd-HH") & "',zygnh=" & ids.Text

                End If
            Else
                ' Same columns as the first branch minus adate, so the row keeps the adate written
                ' while zhidao2 was still empty.
                f = "update state set zhidao2='" & c & "',zhidao3='" & e & "',Tac=now,zygnh=" & ids.Text


                If ExamConfig.InstantFeedback = 1 And c.Length > 0 Then
                    If c <> b(0).Item("zhidao").ToString Then
                        g = g + 1
                    End If
                    f = "update state set znb=" & j.ToString & ",zcs=" & g.ToString & ",zhidao2='" & c & "',zhidao3='" & e & "',Tac=now,zygnh=" & ids.Text

                End If
            End If
            ' Each option handler passes this string straight to db.add.
            Return f
        End Function


        ''' <summary>
        ''' Handles choosing option A; the other four handlers repeat these steps with their own
        ''' letter, image keys and warning message.
        ''' </summary>
        Private Sub PictureBox1_Click(ByVal b As Object, ByVal c As EventArgs) Handles PictureBox1.Click
            Try
                '不禁止响应
                If answerEnabled = 0 Then
                    Exit Sub
                End If

                ' Everything below runs only when Label21 reads 1 and the lookup returns exactly
                ' one row; zero or several rows leave the form unchanged.
                If Label21.Text = 1 Then
                    sqlText = String.Format(clsDll.GetSqlMo4(18), ids.Text)
                    Dim ee As New DataView(db.DsData(sqlText))
                    If ee.Count = 1 Then
                        ' The chosen option gets its normal image and the other five get their
                        ' gray images, so only one option looks selected.
                        PictureBox1.Image = optionImages("A")
                        PictureBox2.Image = optionImages("Bgray")

                        PictureBox3.Image = optionImages("Cgray")

                        PictureBox4.Image = optionImages("Dgray")

                        PictureBox5.Image = optionImages("Egray")

                        PictureBox6.Image = optionImages("Fgray")


                        Dim t1, t2 As String
                        Dim Wlen As Integer = ee(0).Item("zhidao").ToString.Length

                        t1 = ""
                        Dim rightAnswer As String = ee(0).Item("zhidao").ToString.PadRight(Wlen, "0")
                        ' The letter is padded with "0" to the stored answer's length: zhidao
                        ' "A000" gives t1 "A000" and t2 1; zhidao "B" gives t1 "A" and t2 2; an
                        ' empty zhidao gives Wlen 0, t1 stays "A", and t2 is 2.
                        t1 = "A".PadRight(Wlen, "0")
                        ' t2 is 1 for a match and 2 otherwise, and reaches zhidao3 as the e
                        ' argument of BuildAnswerSql.
                        If rightAnswer = t1 Then
                            t2 = 1
                        Else
                            t2 = 2
                        End If

                        ' Label5 counts up and the item turns gold only while zcs, as read before
                        ' this click's update, is 0.
                        If ee(0).Item("zcs") = 0 Then
                            Label5.Text += 1


                            ' ids.Text is 1-based and list indexes are 0-based, so question 3 maps
                            ' to Items(2); a non-numeric ids.Text throws into the Catch.
                            ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                            itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                        End If


                        ' The update is built from the row read above, so the zcs and cznb it
                        ' starts from are the values before this click.
                        Dim strsql As String = BuildAnswerSql(ee, t1, t2)
                        db.add(strsql)


                        ' Tag 1 on the item is set only after the update has been handed to
                        ' db.add.
                        ListView1.Items(CInt(ids.Text) - 1).Tag = 1
                        ' MarkAnswer receives the padded letter t1, not the bare letter, when
                        ' zhidao is longer than one character.
                        MarkAnswer(t1)
                        ' With CheckBox1 checked, enabling NextTimer replaces the call to daan;
                        ' daan runs here only when the box is unchecked and instant feedback is
                        ' on.
                        If CheckBox1.Checked Then
                            NextTimer.Enabled = True
                        Else
                            If ExamConfig.InstantFeedback = 1 Then
                                daan()
                            End If

                        End If

                    End If
                End If


            Catch ex As Exception
                ' Any exception above ends up here; steps already done, such as swapped images or
                ' the update passed to db.add, are not undone.
                MsgBoxEx.ShowWarning(ex, "澶勭悊绗竴棰樻椂鍑洪敊浜嗭紝璇风ǔ瀹\bYc3_i&&ZrF_\bu;Nꗞ\bVgzeq[:騠\n澶嶄竴ф_\bRgSNںO")
            End Try


        End Sub

        ''' <summary>
        ''' Option B handler; it reads Label21, zcs and Label5 through Val before comparing or
        ''' adding.
        ''' </summary>
        Private Sub PictureBox2_Click(ByVal b As Object, ByVal c As EventArgs) Handles PictureBox2.Click
            Try
                If answerEnabled = 0 Then
                    Exit Sub
                End If

                If Val(Label21.Text) = 1 Then
                    sqlText = String.Format(clsDll.GetSqlMo4(19), ids.Text)
                    Dim ee As New DataView(db.DsData(sqlText))
                    If ee.Count = 1 Then
                        PictureBox1.Image = optionImages("Agray")
                        PictureBox2.Image = optionImages("B")

                        PictureBox3.Image = optionImages("Cgray")

                        PictureBox4.Image = optionImages("Dgray")

                        PictureBox5.Image = optionImages("Egray")

                        PictureBox6.Image = optionImages("Fgray")


                        Dim t1, t2 As String
                        Dim Wlen As Integer = ee(0).Item("zhidao").ToString.Length

                        t1 = ""
                        Dim rightAnswer As String = ee(0).Item("zhidao").ToString.PadRight(Wlen, "0")
                        t1 = "B".PadRight(Wlen, "0")
                        If rightAnswer = t1 Then
                            t2 = 1
                        Else
                            t2 = 2
                        End If


                        If Val(ee(0).Item("zcs")) = 0 Then
                            ' Val turns a blank Label5 into 0, so the first counted question shows
                            ' 1.
                            Label5.Text = Val(Label5.Text) + 1
                            ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                            itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor

                        End If

                        Dim strsql As String = BuildAnswerSql(ee, t1, t2)
                        db.add(strsql)

                        ListView1.Items(CInt(ids.Text) - 1).Tag = 1
                        MarkAnswer(t1)
                        If CheckBox1.Checked Then
                            NextTimer.Enabled = True
                        Else
                            If ExamConfig.InstantFeedback = 1 Then
                                daan()
                            End If

                        End If
                    End If
                End If


            Catch ex As Exception
                ' As in the option A handler, a failure part-way leaves earlier steps in place and
                ' only shows a warning.
                MsgBoxEx.ShowWarning(ex, StringTable.GetText(105460))
            End Try
        End Sub

        ''' <summary>
        ''' Option C handler, same sequence as for B; here t2 is assigned the strings "1" and "2"
        ''' directly.
        ''' </summary>
        Private Sub PictureBox3_Click(ByVal b As Object, ByVal c As EventArgs) Handles PictureBox3.Click
            Try

                If answerEnabled = 0 Then
                    Exit Sub
                End If

                If Val(Label21.Text) = 1 Then
                    sqlText = String.Format(clsDll.GetSqlMo4(19), ids.Text)
                    Dim ee As New DataView(db.DsData(sqlText))
                    If ee.Count = 1 Then
                        PictureBox1.Image = optionImages("Agray")
                        PictureBox2.Image = optionImages("Bgray")

                        PictureBox3.Image = optionImages("C")
                        PictureBox4.Image = optionImages("Dgray")

                        PictureBox5.Image = optionImages("Egray")

                        PictureBox6.Image = optionImages("Fgray")


                        Dim t1, t2 As String
                        Dim Wlen As Integer = ee(0).Item("zhidao").ToString.Length

                        t1 = ""
                        Dim rightAnswer As String = ee(0).Item("zhidao").ToString.PadRight(Wlen, "0")
                        ' For zhidao "C" the pad changes nothing and t2 becomes "1"; for zhidao
                        ' "CD" t1 becomes "C0", which differs, so t2 is "2".
                        t1 = "C".PadRight(Wlen, "0")
                        If rightAnswer = t1 Then
                            t2 = "1"
                        Else
                            t2 = "2"

                        End If


                        If Val(ee(0).Item("zcs")) = 0 Then
                            Label5.Text = Val(Label5.Text) + 1
                            ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                            itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                        End If

                        Dim strsql As String = BuildAnswerSql(ee, t1, t2)
                        db.add(strsql)
                        ListView1.Items(CInt(ids.Text) - 1).Tag = 1
                        MarkAnswer(t1)
                        ' Only one follow-up happens per click: NextTimer when CheckBox1 is
                        ' checked, otherwise daan if instant feedback is on, or nothing.
                        If CheckBox1.Checked Then
                            NextTimer.Enabled = True
                        Else
                            If ExamConfig.InstantFeedback = 1 Then
                                daan()
                            End If

                        End If
                    End If
                End If


            Catch ex As Exception
                MsgBoxEx.ShowWarning(ex, StringTable.GetText(105506))
            End Try
        End Sub

        ''' <summary>
        ''' Option D handler, same sequence as for C.
        ''' </summary>
        Private Sub PictureBox4_Click(ByVal b As Object, ByVal c As EventArgs) Handles PictureBox4.Click
            Try
                If answerEnabled = 0 Then
                    Exit Sub
                End If

                If Val(Label21.Text) = 1 Then
                    sqlText = String.Format(clsDll.GetSqlMo4(19), ids.Text)
                    Dim ee As New DataView(db.DsData(sqlText))
                    If ee.Count = 1 Then
                        PictureBox1.Image = optionImages("Agray")
                        PictureBox2.Image = optionImages("Bgray")

                        PictureBox3.Image = optionImages("Cgray")

                        PictureBox4.Image = optionImages("D")
                        PictureBox5.Image = optionImages("Egray")

                        PictureBox6.Image = optionImages("Fgray")


                        Dim t1, t2 As String
                        Dim Wlen As Integer = ee(0).Item("zhidao").ToString.Length

                        t1 = ""
                        Dim rightAnswer As String = ee(0).Item("zhidao").ToString.PadRight(Wlen, "0")
                        t1 = "D".PadRight(Wlen, "0")
                        If rightAnswer = t1 Then
                            t2 = "1"
                        Else
                            t2 = "2"

                        End If


                        ' A zcs above 0 skips the count and keeps the item's current color.
                        If Val(ee(0).Item("zcs")) = 0 Then
                            Label5.Text = Val(Label5.Text) + 1
                            ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                            itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                        End If

                        Dim strsql As String = BuildAnswerSql(ee, t1, t2)
                        db.add(strsql)

                        ListView1.Items(CInt(ids.Text) - 1).Tag = 1
                        MarkAnswer(t1)
                        If CheckBox1.Checked Then
                            NextTimer.Enabled = True
                        Else
                            If ExamConfig.InstantFeedback = 1 Then
                                daan()
                            End If

                        End If
                    End If
                End If


            Catch ex As Exception
                MsgBoxEx.ShowWarning(ex, StringTable.GetText(105552))
            End Try
        End Sub

        ''' <summary>
        ''' The same flow as PictureBox2_Click, with E as the chosen option.
        ''' </summary>
        Private Sub PictureBox5_Click(ByVal b As Object, ByVal c As EventArgs) Handles PictureBox5.Click
            Try

                If answerEnabled = 0 Then
                    Exit Sub
                End If
                If Val(Label21.Text) = 1 Then
                    sqlText = String.Format(clsDll.GetSqlMo4(19), ids.Text)
                    Dim ee As New DataView(db.DsData(sqlText))
                    If ee.Count = 1 Then
                        PictureBox1.Image = optionImages("Agray")
                        PictureBox2.Image = optionImages("Bgray")

                        PictureBox3.Image = optionImages("Cgray")

                        PictureBox4.Image = optionImages("Dgray")

                        PictureBox5.Image = optionImages("E")

                        PictureBox6.Image = optionImages("Fgray")



                        Dim t1, t2 As String
                        Dim Wlen As Integer = ee(0).Item("zhidao").ToString.Length

                        t1 = ""
                        Dim rightAnswer As String = ee(0).Item("zhidao").ToString.PadRight(Wlen, "0")
                        t1 = "E".PadRight(Wlen, "0")
                        ' An E choice against zhidao "E" gives t2 1, which the update writes to
                        ' zhidao3.
                        If rightAnswer = t1 Then
                            t2 = 1
                        Else
                            t2 = 2

                        End If

                        If Val(ee(0).Item("zcs")) = 0 Then
                            Label5.Text = Val(Label5.Text) + 1
                            ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                            itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                        End If

                        Dim strsql As String = BuildAnswerSql(ee, t1, t2)
                        db.add(strsql)
                        ListView1.Items(CInt(ids.Text) - 1).Tag = 1
                        MarkAnswer(t1)
                        If CheckBox1.Checked Then
                            NextTimer.Enabled = True
                        Else
                            If ExamConfig.InstantFeedback = 1 Then
                                daan()
                            End If

                        End If
                    End If
                End If


            Catch ex As Exception
                MsgBoxEx.ShowWarning(ex, StringTable.GetText(105598))
            End Try
        End Sub

    End Class

End Namespace
