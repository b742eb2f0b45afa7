Imports System.Threading.Thread
Namespace evteren
Partial Public Class mo5
    Inherits System.Windows.Forms.Form

    Dim sTime As String

#Region "事件"

    ''' <summary>
    ''' PictureBox13 flips the fifth option flag of a Label21 type 2 question, grades the whole
    ''' selection and writes it out at once. The answered count and list colour are updated here as
    ''' well.
    ''' </summary>
    Private Sub PictureBox13_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox13.Click
        ' While examStarted is 0, the click does nothing.
        If examStarted <> 0 Then
            ' Label21.Text is compared as a number, so non-numeric text throws an
            ' InvalidCastException at this test.
            If Label21.Text = 2 Then
                sTime = String.Format(clsDll.GetSqlMo5(7), ids.Text)
                Dim dsCardList As New DataView(db.DsData(sTime))
                ' Only one matching row is graded. With zero rows or more than one, the click
                ' changes nothing.
                If dsCardList.Count = 1 Then
                    ' Text equal to the string returned for key 4404 sets the flag to 1 and shows
                    ' the image at the path for key 99912. Any other text sets it to 0.
                    If dx5.Text = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404) Then
                        PictureBox13.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99912)
                        dx5.Text = 1
                    Else
                        PictureBox13.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99942)
                        dx5.Text = 0
                    End If
                    ' sTem is the length of the stored value in the column named by key 3954, and
                    ' it decides how many flags are compared. When each dx label holds one
                    ' character, daan01 is six characters long, so a length above six makes
                    ' Substring throw.
                    Dim sTem As Integer = dsCardList(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString.Length
                    Dim daan01 As String = dx1.Text & dx2.Text & dx3.Text & dx4.Text & dx5.Text & dx6.Text
                    Dim sTempp As String = daan01.Substring(0, sTem)
                    Dim results As String
                    ' CallByName makes a late-bound call, by name, on the stored column value. The
                    ' method name comes from key 100918, and the call takes sTem and the key 4404
                    ' string. Its result, as a String, is compared with the selection to grade it
                    ' as 1 or 2.
                    If CStr(CallByName(dsCardList(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)), nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100918), CallType.Get, sTem, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404))) = sTempp Then
                        results = "1"
                    Else
                        results = "2"
                    End If
                    ' A zero in the column named by key 65784 adds one to Label5 and colours the
                    ' item Gold. ids counts from 1 and list items count from 0, hence the minus
                    ' one.
                    If dsCardList(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)) = 0 Then
                        Label5.Text += 1
                        ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                        itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                    End If
                    ' An all-zero selection grades as "0", subtracts one from Label5 and turns the
                    ' item LightCyan. This check runs whatever the previous one found, so when
                    ' both run the count nets to zero. For example, with sTem 4, "0000" triggers
                    ' it.
                    If sTempp = "".PadRight(sTem, "0") Then
                        results = "0"
                        Label5.Text -= 1
                        ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.LightCyan
                        itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                    End If
                    ' The selection, the grade and the ids text fill the GetSqlMo5(8) template,
                    ' and the result is passed to db.add.
                    sTime = String.Format(clsDll.GetSqlMo5(8), sTempp, results, ids.Text)
                    db.add(sTime)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Works the same way as PictureBox13, but for the sixth flag and its images.
    ''' </summary>
    Private Sub PictureBox14_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles PictureBox14.Click
        If examStarted <> 0 Then
            If Label21.Text = 2 Then
                sTime = String.Format(clsDll.GetSqlMo5(7), ids.Text)
                Dim dsCardList As New DataView(db.DsData(sTime))
                If dsCardList.Count = 1 Then
                    If dx6.Text = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404) Then
                        PictureBox14.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99970)
                        dx6.Text = 1
                    Else
                        PictureBox14.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100000)
                        dx6.Text = 0
                    End If
                    Dim sTem As Integer = dsCardList(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString.Length
                    Dim daan01 As String = dx1.Text & dx2.Text & dx3.Text & dx4.Text & dx5.Text & dx6.Text
                    Dim sTempp As String = daan01.Substring(0, sTem)
                    Dim results As String
                    If CStr(CallByName(dsCardList(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)), nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100918), CallType.Get, sTem, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404))) = sTempp Then
                        results = "1"
                    Else
                        results = "2"
                    End If
                    If dsCardList(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)) = 0 Then
                        Label5.Text += 1
                        ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                        itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                    End If
                    If sTempp = "".PadRight(sTem, "0") Then
                        results = "0"

                        Label5.Text -= 1
                        ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.LightCyan
                        itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                    End If
                    sTime = String.Format(clsDll.GetSqlMo5(8), sTempp, results, ids.Text)
                    db.add(sTime)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' ShowAnswerMode 1 shows the answer through daan. Any other mode advances through
    ''' Button7_Click, so that method's 200 ms gate applies.
    ''' </summary>
    Private Sub Button8_Click(ByVal b As System.Object, ByVal c As System.EventArgs)
        If MarkInfo.ShowAnswerMode = 1 Then
            daan()
        Else
            Button7_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The button's caption selects the mode. When it matches key 2828, a type 4 answer is saved.
    ''' Otherwise the stored text is shown alongside the typed answer.
    ''' </summary>
    Private Sub Button12_Click(ByVal b As System.Object, ByVal c As System.EventArgs)

        If Button12.Text = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(2828) Then
            If TextBox3.Text = "" Then
                ' An empty answer is replaced with the key 4652 string before saving.
                TextBox3.Text = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4652)
            End If
            If Label21.Text = 4 Then
                Label5.Text += 1
                ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                ' Text for key 4658 is stripped out, and single quotes are doubled so the answer
                ' fits inside a quoted SQL literal. For example, it's becomes it''s.
                sTime = String.Format(clsDll.GetSqlMo5(9), TextBox3.Text.Replace(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4658), "").Replace("'", "''"), ids.Text)
                db.add(sTime)
                If MarkInfo.ShowAnswerMode = 1 Then
                    daan()
                Else
                    Button7_Click(Nothing, Nothing)
                End If

            End If
        Else
            ' The lookup is keyed on tiid, not ids.
            sTime = String.Format(clsDll.GetSqlMo5(10), tiid.Text)
            Dim dsCardList As New DataView(db.DsData(sTime))
            If dsCardList.Count = 1 Then
                ' When the column for key 35012 is non-empty, it is appended after the typed
                ' answer, joined by the key 100998 string.
                If dsCardList(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(35012)).ToString <> "" Then
                    TextBox1.Text = TextBox3.Text & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100998) & dsCardList(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(35012))
                Else
                    TextBox1.Text = TextBox3.Text
                End If
            End If
            ' GroupBox10 is shown even when the lookup finds no single row.
            GroupBox10.Visible = True
        End If
    End Sub

    Private Sub Button9_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles Button9.Click
        ' If the answered count in Label5 is below Label6, a confirmation is asked first, and a
        ' reply of 1 proceeds. CInt throws on non-numeric text.
        If CInt(Label5.Text) < CInt(Label6.Text) Then

            MarkInfo.ConfirmReply = MsgBoxEx.ShowYesNo(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101010))
            If MarkInfo.ConfirmReply = 1 Then
                GroupBox1.Enabled = False
                GroupBox2.Enabled = False
                GroupBox3.Enabled = False
                GroupBox4.Visible = True
                shanchurejian()
                p1.Enabled = True
            End If
        Else
            GroupBox1.Enabled = False
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
            GroupBox4.Visible = True
            shanchurejian()
            p1.Enabled = True
        End If
        ' The MarkTimes increment and the GetSqlMo5(11) call run on every click, even when the
        ' confirmation is declined.
        MarkInfo.MarkTimes += 1
        db.add(clsDll.GetSqlMo5(11))
    End Sub

    Private Sub Button1_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles Button1.Click
        GroupBox4.Visible = False
        ' Setting ids to 0 makes Button7 next select item 0, the first item.
        ids.Text = 0
        If ListView1.Items.Count > 0 Then
            ListView1.Items(0).Selected = True
        End If
    End Sub


    Private Sub Button6_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles Button6.Click
        '每次点击加0.2秒仓促时间 不易于考生循环劫答题目
        Static dLastDownTime As Long
        ' A Static value survives between calls. TickCount is in milliseconds, so a click within
        ' 200 ms of the last accepted one is ignored.
        If System.Environment.TickCount - dLastDownTime < 200 Then Exit Sub
        dLastDownTime = System.Environment.TickCount

        ' ids counts from 1, so the previous item sits at index ids minus 2. With ids 3 that is
        ' index 1, the second item. At the first item the index is -1 and nothing is selected.
        Dim oc As Integer = Val(ids.Text) - 2
        If (ListView1.Items.Count > 0) Then
            If oc >= 0 And oc <= ListView1.Items.Count - 1 Then
                ListView1.Items(oc).Selected = True
            End If

        End If

    End Sub

    Private Sub Button7_Click(ByVal b As System.Object, ByVal c As System.EventArgs) Handles Button7.Click
        Static dLastDownTime As Long
        If System.Environment.TickCount - dLastDownTime < 200 Then Exit Sub
        dLastDownTime = System.Environment.TickCount

        ' Because ids counts from 1, index ids is the next item. With ids 3 the fourth item is
        ' selected, and on the last item the method exits.
        If Val(ids.Text) > ListView1.Items.Count - 1 Then
            Exit Sub
        End If
        ListView1.Items(CInt(ids.Text)).Selected = True

    End Sub

End Class
End Namespace
