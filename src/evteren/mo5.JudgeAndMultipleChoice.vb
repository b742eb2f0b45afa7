' Records exam answers clicked on the picture boxes of the mo5 form, for two kinds of question
' chosen by Label21. When it is 3, the choice is a two-way pick between PictureBox7 and
' PictureBox8; when it is 2, PictureBox9 to PictureBox12 toggle options on and off. Each handler
' reads the current question's row by ids.Text through m_db, builds the chosen answer as a digit
' string the length of the stored answer, and marks it 1 when it matches or 2 otherwise. It then
' writes the choice and mark back with a second query. The handlers share Label5 as a running
' count, ListView1 item colors and itemColor, and do nothing while examStarted is 0.
Namespace evteren
Partial Public Class mo5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Data access object for every handler here: DsData reads the current question row, and add
    ''' runs the write that stores the choice.
    ''' </summary>
    Dim m_db As accDataClass

    ''' <summary>
    ''' Handles the PictureBox7 choice. It acts only after examStarted is set and only when Label21 holds
    ''' 3. Label21's text is compared as a number.
    ''' </summary>
    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        If examStarted = 0 Then Return
        If Label21.Text = 3 Then
            ' Query template 7, filled with the question id, fetches the current question. The
            ' handler goes on only when exactly one row comes back, so no row or several rows
            ' leave the form and the database untouched.
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim oDt As DataView = New DataView(m_db.DsData(sql))
            If oDt.Count = 1 Then
                PictureBox7.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\完好.jpg"
                PictureBox8.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\问题.jpg"
                ' t1 is this picture's choice: as many zeros as the stored answer has characters.
                ' t3 equals the stored answer, since padding it to its own length adds nothing.
                ' For example, answer "0" gives t1 "0" and t2 "1", while answer "1" gives t2 "2".
                ' An empty answer makes t1 and t3 both empty, so t2 is "1".
                Dim t1Len As Integer = oDt(0)("answer").ToString.Length
                Dim t1, t2 As String
                t1 = ""
                Dim t3 As String = oDt(0)("answer").ToString.PadRight(t1Len, "0"c)
                t1 = "".PadRight(t1Len, "0"c)
                If t3 = t1 Then
                    t2 = "1"
                Else
                    t2 = "2"
                End If

                ' Label5 is raised only when the row's g_db_OK_Mistake value is 0; its text is
                ' converted to a number, incremented and stored back as text. ids is 1-based, so
                ' the ListView item at ids minus one turns gold, and itemColor keeps that color.
                If oDt(0)(mDefine.g_db_OK_Mistake) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                ' Template 8 receives the choice, the mark and the question id, in that order.
                sql = String.Format(clsDll.GetSqlMo5(8), t1, t2, ids.Text)
                m_db.add(sql)
                ' With CheckBox1 on, Timer1 takes over what happens next. Otherwise the answer is
                ' shown only when 显示答案 is 1.
                If CheckBox1.Checked Then
                    Timer1.Enabled = True
                Else
                    If 显示答案 = 1 Then
                        daan()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as PictureBox7_Click for PictureBox8, also gated on Label21 being 3. The pictures swap
    ''' and the choice is written as "1" padded with zeros, where PictureBox7_Click writes only zeros.
    ''' </summary>
    Private Sub PictureBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox8.Click
        If examStarted = 0 Then Exit Sub
        If Label21.Text = 3 Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim oDt As DataView = New DataView(m_db.DsData(sql))
            If oDt.Count = 1 Then
                PictureBox7.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\问题.jpg"
                PictureBox8.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\完好.jpg"
                Dim t1Len As Integer = oDt(0)("answer").ToString.Length
                Dim t1, t2 As String
                t1 = ""
                Dim t3 As String = oDt(0)("answer").ToString.PadRight(t1Len, "0"c)
                ' Here the choice is a 1 followed by zeros, so answer "10" gives t1 "10" and t2
                ' "1". With an empty answer, t1 stays "1" because PadRight never shortens a
                ' string, and t2 becomes "2".
                t1 = "1".PadRight(t1Len, "0"c)
                If t3 = t1 Then
                    t2 = "1"
                Else
                    t2 = "2"
                End If

                If oDt(0)(mDefine.g_db_OK_Mistake) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                sql = String.Format(clsDll.GetSqlMo5(8), t1, t2, ids.Text)
                m_db.add(sql)
                If CheckBox1.Checked Then
                    Timer1.Enabled = True
                Else
                    If 显示答案 = 1 Then
                        daan()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the first option of a multiple-choice question (Label21 is 2) and re-marks the whole
    ''' answer after each click. Unlike the two-way handlers, it neither starts Timer1 nor shows the
    ''' answer.
    ''' </summary>
    Private Sub PictureBox9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox9.Click
        If examStarted = 0 Then Exit Sub
        If Label21.Text = 2 Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim oDt As DataView = New DataView(m_db.DsData(sql))
            If oDt.Count = 1 Then
                ' dx1 holds this option's state. Any text other than "0" counts as selected and is
                ' cleared to 0. The toggle comes first so that t1 below reflects this click.
                If dx1.Text = "0" Then
                    PictureBox9.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\dui2.jpg"
                    dx1.Text = 1
                Else
                    PictureBox9.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\cuo2.jpg"
                    dx1.Text = 0
                End If
                Dim t1Len As Integer = oDt(0)("answer").ToString.Length
                ' The six option flags are joined in order and cut to the stored answer's length,
                ' so flags beyond that length are ignored. For example, answer "101" with dx1 1,
                ' dx2 0 and dx3 1 gives t1 "101" and mark "1". If the answer is longer than the
                ' joined flags, Substring throws an exception.
                Dim t1 As String = (dx1.Text + dx2.Text + dx3.Text + dx4.Text + dx5.Text + dx6.Text).Substring(0, t1Len)
                Dim t2 As String
                If oDt(0)("answer").ToString.PadRight(t1Len, "0"c) = t1 Then
                    t2 = "1"
                Else
                    t2 = "2"
                End If
                If oDt(0)(mDefine.g_db_OK_Mistake) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If

                ' When every kept option is cleared, the mark becomes "0", Label5 drops by one and
                ' the item turns light cyan. If the gold branch above also ran in this click,
                ' Label5 ends where it began.
                If t1 = "".PadRight(t1Len, "0"c) Then
                    t2 = "0"
                    Label5.Text -= 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.LightCyan
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                ' The write runs on every click that finds the row, including one that clears all
                ' options, so the stored choice follows the flags after each click.
                sql = String.Format(clsDll.GetSqlMo5(8), t1, t2, ids.Text)
                m_db.add(sql)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as PictureBox9_Click, for PictureBox10 and flag dx2.
    ''' </summary>
    Private Sub PictureBox10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox10.Click
        If examStarted = 0 Then Exit Sub
        If Label21.Text = 2 Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim oDt As DataView = New DataView(m_db.DsData(sql))
            If oDt.Count = 1 Then
                ' Only the flag differs from PictureBox9_Click: dx2 supplies the second character
                ' of t1, so it is ignored for a one-character answer.
                If dx2.Text = "0" Then
                    PictureBox10.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\dui2.jpg"
                    dx2.Text = 1
                Else
                    PictureBox10.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\cuo2.jpg"
                    dx2.Text = 0
                End If
                Dim t1Len As Integer = oDt(0)("answer").ToString.Length
                Dim t1 As String = (dx1.Text + dx2.Text + dx3.Text + dx4.Text + dx5.Text + dx6.Text).Substring(0, t1Len)
                Dim t2 As String
                If oDt(0)("answer").ToString.PadRight(t1Len, "0"c) = t1 Then
                    t2 = "1"
                Else
                    t2 = "2"
                End If
                If oDt(0)(mDefine.g_db_OK_Mistake) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                ' Clearing the last selected option here undoes the count and color just as in
                ' PictureBox9_Click.
                If t1 = "".PadRight(t1Len, "0"c) Then
                    t2 = "0"
                    Label5.Text -= 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.LightCyan
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                sql = String.Format(clsDll.GetSqlMo5(8), t1, t2, ids.Text)
                m_db.add(sql)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as PictureBox9_Click, for PictureBox11 and flag dx3.
    ''' </summary>
    Private Sub PictureBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox11.Click
        If examStarted = 0 Then Exit Sub
        If Label21.Text = 2 Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim oDt As DataView = New DataView(m_db.DsData(sql))
            If oDt.Count = 1 Then
                ' dx3 is the third character of t1, so this option affects the mark only when the
                ' stored answer has at least three characters.
                If dx3.Text = "0" Then
                    PictureBox11.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\dui2.jpg"
                    dx3.Text = 1
                Else
                    PictureBox11.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\cuo2.jpg"
                    dx3.Text = 0
                End If

                Dim t1Len As Integer = oDt(0)("answer").ToString.Length
                Dim t1 As String = (dx1.Text + dx2.Text + dx3.Text + dx4.Text + dx5.Text + dx6.Text).Substring(0, t1Len)
                Dim t2 As String
                If oDt(0)("answer").ToString.PadRight(t1Len, "0"c) = t1 Then
                    t2 = "1"
                Else
                    t2 = "2"
                End If
                If oDt(0)(mDefine.g_db_OK_Mistake) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                ' With answer "001" and only dx3 set, clicking here clears it, so t1 is "000", the
                ' mark is "0" and Label5 drops by one.
                If t1 = "".PadRight(t1Len, "0"c) Then
                    t2 = "0"
                    Label5.Text -= 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.LightCyan
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                sql = String.Format(clsDll.GetSqlMo5(8), t1, t2, ids.Text)
                m_db.add(sql)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as PictureBox9_Click, for PictureBox12 and flag dx4.
    ''' </summary>
    Private Sub PictureBox12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox12.Click
        If examStarted = 0 Then Exit Sub
        If Label21.Text = 2 Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim oDt As DataView = New DataView(m_db.DsData(sql))
            If oDt.Count = 1 Then
                ' dx4 is the fourth character of t1. For a three-character answer, clicking here
                ' still toggles the image and rewrites the row, but the mark does not change.
                If dx4.Text = "0" Then
                    PictureBox12.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\dui2.jpg"
                    dx4.Text = 1
                Else
                    PictureBox12.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & "movie\cuo2.jpg"
                    dx4.Text = 0
                End If
                Dim t1Len As Integer = oDt(0)("answer").ToString.Length
                Dim t1 As String = (dx1.Text + dx2.Text + dx3.Text + dx4.Text + dx5.Text + dx6.Text).Substring(0, t1Len)
                Dim t2 As String
                If oDt(0)("answer").ToString.PadRight(t1Len, "0"c) = t1 Then
                    t2 = "1"
                Else
                    t2 = "2"
                End If
                If oDt(0)(mDefine.g_db_OK_Mistake) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                ' The all-zero test uses the cut string, so a selected option beyond the answer's
                ' length still counts as nothing chosen.
                If t1 = "".PadRight(t1Len, "0"c) Then
                    t2 = "0"
                    Label5.Text -= 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.LightCyan
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                ' The stored choice string never includes dx5 or dx6 beyond the answer's length,
                ' matching the cut made above.
                sql = String.Format(clsDll.GetSqlMo5(8), t1, t2, ids.Text)
                m_db.add(sql)
            End If
        End If
    End Sub
End Class
End Namespace
