Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data
Imports System.Math
Imports ThoughtWorks.QRCode.Codec
Imports System.Windows.Forms
Imports System.Drawing.Image
Imports System.Timers
Imports System.Threading
Imports System.Drawing.Imaging


Namespace evteren
Partial Public Class mo4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays 0 until StartButton_Click sets it to 1, so the option handlers below do nothing before
    ''' the exam starts.
    ''' </summary>
    Dim dan As Integer

    Dim acc As accDataClass
    Dim ccColor As System.Drawing.Color
    Dim ztype As String
    Dim xh As Integer

    ''' <summary>
    ''' Set True by save1 when the paper is handed in. JuanTongJi passes it to testjuantongji3 on
    ''' closing, so the statistics count a whole paper only after a hand-in.
    ''' </summary>
    Dim kg As Boolean
    ''' <summary>
    ''' Option pictures looked up by key when an option toggles. A missing key throws, and the
    ''' handler's Catch shows the warning.
    ''' </summary>
    Dim images As Dictionary(Of String, System.Drawing.Image)

    ''' <summary>
    ''' Maps a question number to 1 once that question is counted in Label5's answered total, and to
    ''' 0 otherwise. This keeps AffixBtn_Click from counting the same question twice.
    ''' </summary>
    Dim dic As Dictionary(Of Integer, Byte)

    Private Sub PictureBox13_Click(ByVal b As Object, ByVal C As EventArgs) Handles PictureBox13.Click
        Try


            If dan = 0 Then Exit Sub
            ' Only question type 2 (Label21, as daan sets it) reacts to these toggles; other types
            ' ignore the click.
            If Label21.Text = 2 Then
                sqlText = String.Format(clsDll.GetSqlMo4(19), ids.Text)
                Dim dataView As System.Data.DataView = New System.Data.DataView(acc.DsData(sqlText))
                If dataView.Count = 1 Then
                    ' When dx5 equals the 4404 text it becomes 1, otherwise 0, and the picture is
                    ' swapped to match the new state.
                    If dx5.Text = clsDll.u3Str(4404) Then
                        PictureBox13.Image = images(clsDll.u3Str(104708))
                        dx5.Text = 1
                    Else
                        PictureBox13.Image = images(clsDll.u3Str(104716))
                        dx5.Text = 0
                    End If
                    Dim X As Integer

                    ' X is the stored answer's length capped at 6, the number of option labels.
                    ' For example, a four-character stored answer is compared with dx1 to dx4
                    ' only.
                    X = dataView(0)(clsDll.u3Str(3954)).ToString.Length
                    If X > 6 Then
                        X = 6
                    End If

                    ' Joins the option labels in order and cuts the result to X characters.
                    ' Example: labels 1,0,1,0,0,0 with X = 4 give "1010".
                    Dim sWer As String = (dx1.Text & dx2.Text & dx3.Text & dx4.Text & dx5.Text & dx6.Text).Substring(0, X)
                    Dim answerState As String
                    If CStr(dataView(0)(clsDll.u3Str(3954)).PadRight(X, clsDll.u3Str(4404))) = sWer Then
                        answerState = 1
                    Else
                        answerState = 2
                    End If

                    ' A row whose status column (the 65784 key that g_db_OK_Mistake also reads)
                    ' equals 1 keeps state 1 whatever was chosen. An answer of all zeros then
                    ' overrides both cases as state 0.
                    If dataView(0)(clsDll.u3Str(65784)) = 1 Then
                        answerState = 1
                    End If
                    If sWer = "".PadRight(X, "0"c) Then
                        answerState = 0
                    End If
                    ' AffixBtn_Click later splits ztype on "|". When that gives two parts, it runs
                    ' the second as SQL and keeps the first as the answer.
                    Dim s As String = BuildAnswerSql(dataView, sWer, answerState)
                    ztype = sWer & clsDll.u3Str(3350) & s
                End If
            End If
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, clsDll.u3Str(105972))
        End Try
    End Sub

    ''' <summary>
    ''' Works like PictureBox13_Click but toggles the sixth option (dx6) and pads the stored answer
    ''' with the character "0".
    ''' </summary>
    Private Sub PictureBox14_Click(ByVal b As Object, ByVal C As EventArgs) Handles PictureBox14.Click
        Try


            If dan = 0 Then Exit Sub
            If Label21.Text = 2 Then
                sqlText = String.Format(clsDll.GetSqlMo4(19), ids.Text)

                Dim dataView As System.Data.DataView = New System.Data.DataView(acc.DsData(sqlText))
                If dataView.Count = 1 Then
                    If dx6.Text = clsDll.u3Str(4404) Then
                        PictureBox14.Image = images(clsDll.u3Str(2860))
                        dx6.Text = 1
                    Else
                        PictureBox14.Image = images(clsDll.u3Str(104722))
                        dx6.Text = 0
                    End If
                    Dim X As Integer

                    X = dataView(0)(clsDll.u3Str(3954)).ToString.Length
                    If X > 6 Then
                        X = 6
                    End If

                    Dim sWer As String = (dx1.Text & dx2.Text & dx3.Text & dx4.Text & dx5.Text & dx6.Text).Substring(0, X)
                    Dim answerState As String
                    If dataView(0)(clsDll.u3Str(3954)).ToString.PadRight(X, "0"c) = sWer Then
                        answerState = 1
                    Else
                        answerState = 2
                    End If

                    If dataView(0)(clsDll.u3Str(65784)) = 1 Then
                        answerState = 1
                    End If
                    If sWer = "".PadRight(X, "0"c) Then
                        answerState = 0
                    End If
                    Dim s As String = BuildAnswerSql(dataView, sWer, answerState)
                    ztype = sWer & clsDll.u3Str(3350) & s
                End If
            End If
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, clsDll.u3Str(106020))
        End Try
    End Sub

    Private Sub AffixBtn_Click(ByVal b As Object, ByVal C As EventArgs)
        Try

            ' uid is the shown question's zero-based list index. ids is 0 before any question is
            ' shown, and that case exits here.
            Dim uid As Integer = CInt(ids.Text) - 1

            If uid < 0 Then Exit Sub
            If Not dic.ContainsKey(ids.Text) Then
                dic.Add(ids.Text, 0)
            End If

            ' A pending ztype marks the question as answered. It is counted once in Label5 through
            ' dic and painted gold.
            If ztype <> "" Then

                Dim list As String() = ztype.Split("|"c)
                If list.Length > 1 Then
                    ztype = list(0)
                    acc.add(list(1))
                    MarkAnswer(ztype)
                End If

                If dic.Item(ids.Text) = 0 Then
                    Label5.Text = Label5.Text + 1
                    dic.Item(ids.Text) = 1
                End If


                ccColor = System.Drawing.Color.Gold
                Me.ListView1.Items(uid).BackColor = System.Drawing.Color.Gold
            End If

            ' When the option labels sum to 0, the question counts as unanswered again: Label5
            ' drops if it had been counted and the row turns light cyan. This runs after the gold
            ' step, so an all-zero answer ends up cyan.
            If CInt(Val(dx1.Text) + Val(dx2.Text) + Val(dx3.Text) + Val(dx4.Text) + Val(dx5.Text) + Val(dx6.Text)) = 0 Then
                If dic.Item(ids.Text) = 1 Then
                    Label5.Text = Label5.Text - 1
                    dic.Item(ids.Text) = 0
                End If

                ccColor = System.Drawing.Color.LightCyan
                Me.ListView1.Items(uid).BackColor = System.Drawing.Color.LightCyan
            End If

            Me.ListView1.Items(uid).Tag = 1
            ' With instant feedback on, daan refreshes the question. If a question is shown, the
            ' window repaints and waits half a second before moving on. Otherwise the next
            ' question is selected at once.
            If markByRow = 1 Then
                If daan() = 1 Then
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(500)
                    下一题(Nothing, Nothing)
                End If
            Else
                下一题(Nothing, Nothing)
            End If
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, clsDll.u3Str(106068))
        End Try
    End Sub

    ''' <summary>
    ''' For type 4, TextBox3's typed answer is saved, with the 4652 text used when the box is empty.
    ''' Single quotes are doubled so the text can sit inside the SQL literal.
    ''' </summary>
    Private Sub Button12_Click(ByVal b As Object, ByVal C As EventArgs)
        If Button12.Text = clsDll.u3Str(2828) Then
            If TextBox3.Text = "" Then TextBox3.Text = clsDll.u3Str(4652)
            If Label21.Text = 4 Then
                ' Label5 rises only when the item's Tag isn't 1, so a question already marked by
                ' AffixBtn_Click or here is not counted again.
                If ListView1.Items(CInt(ids.Text) - 1).Tag <> 1 Then Label5.Text = Label5.Text + 1
                ListView1.Items(CInt(ids.Text) - 1).BackColor = System.Drawing.Color.Gold
                ccColor = ListView1.Items(CInt(ids.Text) - 1).BackColor

                sqlText = String.Format(clsDll.GetSqlMo4(20), TextBox3.Text.Replace(clsDll.u3Str(4658), "").Replace("'", "''"), ids.Text)
                acc.add(sqlText)
                Me.ListView1.Items(CInt(ids.Text) - 1).Tag = 1
                If markByRow = 1 Then
                    daan()
                Else
                    下一题(Nothing, Nothing)
                End If
            End If
        Else
            ' With the other button text, TextBox1 shows the typed answer, joined with the row's
            ' 35012 column when that is not empty, and GroupBox10 opens.
            sqlText = String.Format(clsDll.GetSqlMo4(21), tiid.Text)
            Dim dataView As System.Data.DataView = New System.Data.DataView(acc.DsData(sqlText))
            If dataView.Count = 1 Then
                If dataView(0)(clsDll.u3Str(35012)).ToString <> "" Then
                    TextBox1.Text = TextBox3.Text & clsDll.u3Str(100998) & dataView(0)(clsDll.u3Str(35012))
                Else
                    TextBox1.Text = TextBox3.Text
                End If

            End If
            GroupBox10.Visible = True
        End If
    End Sub



    Private Sub save1(ByVal b As Object, ByVal C As EventArgs) Handles Button9.Click

        Try


            ' If fewer questions are answered (Label5) than exist (Label6), the user must confirm.
            ' When timeUp is set, the paper is handed in without asking.
            If CInt(Label5.Text) < CInt(Label6.Text) Then
                If timeUp = 0 Then
                    msgResult = MsgBoxEx.ShowYesNo(clsDll.u3Str(101010))
                Else
                    msgResult = 1
                End If

                If msgResult = 1 Then
                    ' To hand in, kg is set, the answer panels are locked, the hot keys are
                    ' released and SubmitTimer starts. SubmitAnswers turns that timer off again
                    ' when it begins.
                    kg = True
                    GroupBox1.Enabled = False
                    GroupBox2.Enabled = False
                    GroupBox3.Enabled = False
                    GroupBox4.Visible = True
                    shanchurejian()     '删除软件重建的字段
                    SubmitTimer.Enabled = True
                End If
            Else
                kg = True
                GroupBox1.Enabled = False
                GroupBox2.Enabled = False
                GroupBox3.Enabled = False
                GroupBox4.Visible = True
                shanchurejian()     '删除软件重建的字段
                SubmitTimer.Enabled = True
            End If
            ' These two steps run even when the user declines the confirmation.
            dkwjs += 1
            acc.add(clsDll.GetSqlMo4(22))
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, clsDll.u3Str(106094))
        End Try
    End Sub

    Private Sub 返回打开文件夹界面(ByVal b As Object, ByVal C As EventArgs) Handles Button1.Click


        GroupBox4.Visible = False
        ' With ids at 0, daan treats whatever question it shows next as new and clears its
        ' options.
        ids.Text = 0
        If ListView1.Items.Count > 0 Then
            ListView1.Items(0).Selected = True
        End If

    End Sub

    Private Sub Button6_Click(ByVal b As Object, ByVal C As EventArgs) Handles Button6.Click
        ' Static lastTick belongs to this method alone. A call within 200 ms of the previous one
        ' is ignored, and this also throttles Left hot-key repeats arriving through WndProc.
        Static lastTick As Long = 0
        If (Environment.TickCount - lastTick) < 200 Then Exit Sub
        lastTick = Environment.TickCount
        Dim p As Integer

        ' ids is one-based, so the previous item's index is ids - 2. On the first question p is -1
        ' and nothing is selected.
        p = Val(ids.Text) - 2
        If ListView1.Items.Count > 0 Then
            If p >= 0 And (p <= ListView1.Items.Count - 1) Then
                ListView1.Items(p).Selected = True
            End If
        End If
    End Sub

    Private Sub 下一题(ByVal b As Object, ByVal C As EventArgs) Handles Button7.Click
        ' Uses the same 200 ms guard as Button6_Click. The 500 ms sleep in AffixBtn_Click means
        ' that call always gets past it.
        Static lastTick As Long = 0
        If (Environment.TickCount - lastTick) < 200 Then Exit Sub
        lastTick = Environment.TickCount

        ' The next item's index equals the one-based ids. Example: with 10 questions and ids at
        ' 10, the method exits on the last question.
        If Val(ids.Text) > (ListView1.Items.Count - 1) Then Exit Sub
        ListView1.Items(CInt(ids.Text)).Selected = True

    End Sub
End Class
End Namespace
