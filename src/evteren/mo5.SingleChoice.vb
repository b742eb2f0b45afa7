' Records answers on a form where six picture boxes act as answer options and a list view holds
' one item per question. Each PictureBoxN_Click handler reads the current question's row with
' query 7 of clsDll.GetSqlMo5 and repaints all six boxes, giving the clicked one its own image. It
' then pads that box's option string to the stored value's length, grades it 1 when it matches the
' stored value and 2 otherwise, and writes both with query 8. After the write, either Timer1 is
' enabled or daan is called; daan also runs whenever the list selection changes. The handlers
' share the sql field, take the question number from ids.Text and add to the Label5 counter, while
' ClockTimer_Tick shows and advances the elapsed time.
Namespace evteren
Partial Public Class mo5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gate for every answer click: while it is 0, the six click handlers return without querying
    ''' or writing anything.
    ''' </summary>
    Private examStarted As Integer
    ''' <summary>
    ''' Used as a running clock rather than a calendar date: each tick adds one second, and the
    ''' label shows it through the format string from lookup 98552.
    ''' </summary>
    Private elapsed As Date
    ''' <summary>
    ''' Holds the back colour last given to a list item when that item was marked gold.
    ''' </summary>
    Private itemColor As Color
    ''' <summary>
    ''' Scratch buffer shared by all handlers; each click overwrites it first with the read query
    ''' and then with the write query.
    ''' </summary>
    Private sql As String

    ''' <summary>
    ''' WinForms raises this event once for each item whose selection state changes, so moving from
    ''' one item to another can call daan twice: once for the deselected item and once for the newly
    ''' selected one.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        daan()
    End Sub
    ''' <summary>
    ''' The label is written before elapsed is advanced, so it shows the value from the previous
    ''' tick. While 只看统计 is 1 the clock stops, but the label is still refreshed.
    ''' </summary>
    Private Sub ClockTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Label3.Text = elapsed.ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(98552))
        If 只看统计 <> 1 Then
            elapsed = elapsed.AddSeconds(1)
        End If
    End Sub
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Proceeds only when examStarted is nonzero and Label21 reads 1. Label21.Text is compared
        ' with the number 1, so its text has to read as that number for the click to count.
        If Not (examStarted = 0 OrElse Label21.Text <> 1) Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            ' Query 7 is filled with ids.Text. Anything other than exactly one row leaves the
            ' images, the counter and the stored answer untouched.
            Dim dv As DataView = New DataView(db.DsData(sql))
            If dv.Count = 1 Then
                ' All six options are repainted at once, so an image set by an earlier click on
                ' another box is replaced. Here box 1 takes the path from lookup 99680, while
                ' every other handler gives box 1 the path from lookup 99710.
                PictureBox1.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99680)
                PictureBox2.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99768)
                PictureBox3.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99826)
                PictureBox4.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99884)
                PictureBox5.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99942)
                PictureBox6.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100000)

                Dim answer As String
                ' The length of the value stored in column 3954 sets the width of the new answer,
                ' so the two strings can be compared position for position.
                Dim answerLength As Integer = dv(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString.Length
                answer = ""
                ' Calls the member named by lookup 100918 on the stored column value through late
                ' binding. It passes the stored length and the string from lookup 4404, and the
                ' returned string is what the new answer is graded against.
                Dim oldAnswer As String = CStr(CallByName(dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)), nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100918), CallType.Get, answerLength, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404)))
                ' PadRight fills with "0" up to the stored length. For example, a one-character
                ' option string and a stored value of length 4 give that character followed by
                ' "000"; a string that is already long enough is not cut.
                answer = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(658).PadRight(answerLength, "0"c)

                Dim result As String
                ' Because result is a String, the integer 1 or 2 becomes the text "1" or "2"
                ' before it goes into query 8.
                If oldAnswer = answer Then
                    result = 1
                Else
                    result = 2
                End If
                ' Checked against the row read before this click's write, so the count and the
                ' gold marking react to that column's value as it was when the click started.
                If dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)) = 0 Then
                    ' Label5.Text holds a number; adding 1 makes Visual Basic convert the text to
                    ' a number, add, and write the sum back, so "7" becomes "8".
                    Label5.Text += 1
                    ' ids.Text is one-based while ListView items are zero-based, so question 3
                    ' colours item 2. ids must hold a number from 1 to the item count, or the
                    ' indexer throws.
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                ' Query 8 receives the padded answer, the grade and the question number as format
                ' arguments 0, 1 and 2.
                sql = String.Format(clsDll.GetSqlMo5(8), answer, result, ids.Text)
                ' The answer is saved before Timer1 is enabled or daan is called, so a failure in
                ' either step leaves the write in place.
                db.add(sql)
                ' When CheckBox1 is checked, the auto-next timer Timer1 is enabled instead of
                ' showing the answer. Otherwise daan runs only when 显示答案 is 1.
                If Me.CheckBox1.Checked Then
                    Me.Timer1.Enabled = True
                Else
                    If 显示答案 = 1 Then daan()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as PictureBox1_Click for option 2. Box 2 takes the path from lookup 99738 instead
    ''' of 99768, and the answer is padded from lookup 100938.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        If Not (examStarted = 0 OrElse Label21.Text <> 1) Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim dv As DataView = New DataView(db.DsData(sql))
            If dv.Count = 1 Then
                ' Box 1 returns to the path from lookup 99710, which every handler except
                ' PictureBox1_Click uses.
                PictureBox1.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99710)
                PictureBox2.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99738)
                PictureBox3.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99826)
                PictureBox4.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99884)
                PictureBox5.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99942)
                PictureBox6.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100000)
                Dim answer As String

                Dim answerLength As Integer = dv(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString.Length
                answer = ""
                Dim oldAnswer As String = CStr(CallByName(dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)), nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100918), CallType.Get, answerLength, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404)))
                ' For example, a stored value of length 3 makes the answer the string from lookup
                ' 100938, padded with zeros to three characters.
                answer = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100938).PadRight(answerLength, "0"c)

                Dim result As String
                If oldAnswer = answer Then
                    result = 1
                Else
                    result = 2
                End If
                ' As in the other handlers, only a 0 in column 65784 of the pre-write row counts
                ' the question and colours its list item gold.
                If dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                sql = String.Format(clsDll.GetSqlMo5(8), answer, result, ids.Text)
                db.add(sql)
                If Me.CheckBox1.Checked Then
                    Me.Timer1.Enabled = True
                Else
                    If 显示答案 = 1 Then daan()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Option 3 variant: box 3 takes the path from lookup 99796 rather than 99826, and the answer
    ''' comes from lookup 100946.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        If Not (examStarted = 0 OrElse Label21.Text <> 1) Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim dv As DataView = New DataView(db.DsData(sql))
            If dv.Count = 1 Then
                PictureBox1.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99710)
                PictureBox2.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99768)
                PictureBox3.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99796)
                PictureBox4.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99884)
                PictureBox5.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99942)
                PictureBox6.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100000)
                Dim answer As String

                Dim answerLength As Integer = dv(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString.Length
                answer = ""
                ' Every handler computes this stored value the same way, so only the padded option
                ' string differs between the six clicks.
                Dim oldAnswer As String = CStr(CallByName(dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)), nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100918), CallType.Get, answerLength, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404)))
                answer = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100946).PadRight(answerLength, "0"c)


                Dim result As String
                ' Clicking the same option again gives the same grade, and query 8 runs again with
                ' the same values.
                If oldAnswer = answer Then
                    result = 1
                Else
                    result = 2
                End If
                If dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                sql = String.Format(clsDll.GetSqlMo5(8), answer, result, ids.Text)
                db.add(sql)
                If Me.CheckBox1.Checked Then
                    Me.Timer1.Enabled = True
                Else
                    If 显示答案 = 1 Then daan()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Option 4 variant: box 4 takes the path from lookup 99854 in place of 99884, and the answer
    ''' is built from lookup 100956.
    ''' </summary>
    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        If Not (examStarted = 0 OrElse Label21.Text <> 1) Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim dv As DataView = New DataView(db.DsData(sql))
            If dv.Count = 1 Then
                PictureBox1.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99710)
                PictureBox2.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99768)
                PictureBox3.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99826)
                PictureBox4.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99854)
                PictureBox5.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99942)
                PictureBox6.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100000)
                Dim answer As String

                Dim answerLength As Integer = dv(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString.Length
                answer = ""
                Dim oldAnswer As String = CStr(CallByName(dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)), nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100918), CallType.Get, answerLength, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404)))
                answer = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100956).PadRight(answerLength, "0"c)

                Dim result As String
                If oldAnswer = answer Then
                    result = 1
                Else
                    result = 2
                End If
                If dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    ' itemColor is read back from the item, so it holds the colour the list view
                    ' reports after the assignment.
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                sql = String.Format(clsDll.GetSqlMo5(8), answer, result, ids.Text)
                db.add(sql)
                If Me.CheckBox1.Checked Then
                    Me.Timer1.Enabled = True
                Else
                    If 显示答案 = 1 Then daan()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Option 5 variant: box 5 takes the path from lookup 99912 instead of 99942, and the answer is
    ''' built from lookup 100968.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        If Not (examStarted = 0 OrElse Label21.Text <> 1) Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim dv As DataView = New DataView(db.DsData(sql))
            If dv.Count = 1 Then
                PictureBox1.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99710)
                PictureBox2.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99768)
                PictureBox3.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99826)
                PictureBox4.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99884)
                PictureBox5.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99912)
                PictureBox6.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100000)
                Dim answer As String

                Dim answerLength As Integer = dv(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString.Length
                answer = ""
                Dim oldAnswer As String = CStr(CallByName(dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)), nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100918), CallType.Get, answerLength, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404)))
                answer = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100968).PadRight(answerLength, "0"c)

                Dim result As String
                If oldAnswer = answer Then
                    result = 1
                Else
                    result = 2
                End If
                If dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                sql = String.Format(clsDll.GetSqlMo5(8), answer, result, ids.Text)
                db.add(sql)
                If Me.CheckBox1.Checked Then
                    Me.Timer1.Enabled = True
                Else
                    If 显示答案 = 1 Then daan()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Option 6 variant: box 6 takes the path from lookup 99970 rather than 100000, and the answer
    ''' is built from lookup 100982.
    ''' </summary>
    Private Sub PictureBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        If Not (examStarted = 0 OrElse Label21.Text <> 1) Then
            sql = String.Format(clsDll.GetSqlMo5(7), ids.Text)
            Dim dv As DataView = New DataView(db.DsData(sql))
            If dv.Count = 1 Then
                PictureBox1.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99710)
                PictureBox2.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99768)
                PictureBox3.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99826)
                PictureBox4.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99884)
                PictureBox5.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99942)
                PictureBox6.ImageLocation = System.AppDomain.CurrentDomain.BaseDirectory & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(99970)
                Dim answer As String

                Dim answerLength As Integer = dv(0)(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString.Length
                answer = ""
                Dim oldAnswer As String = CStr(CallByName(dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)), nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100918), CallType.Get, answerLength, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404)))
                answer = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(100982).PadRight(answerLength, "0"c)

                Dim result As String
                If oldAnswer = answer Then
                    result = 1
                Else
                    result = 2
                End If
                ' Counts the question and marks it gold only when column 65784 held 0 before this
                ' click's write.
                If dv(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)) = 0 Then
                    Label5.Text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                ' Query 8 runs whether the grade is 1 or 2, so a non-matching choice is stored as
                ' well.
                sql = String.Format(clsDll.GetSqlMo5(8), answer, result, ids.Text)
                db.add(sql)
                If Me.CheckBox1.Checked Then
                    Me.Timer1.Enabled = True
                Else
                    If 显示答案 = 1 Then daan()
                End If
            End If
        End If
    End Sub

End Class
End Namespace
