Imports System.Threading

Namespace evteren
Partial Public Class mo4
    Inherits System.Windows.Forms.Form

    Dim da As accDataClass
    ''' <summary>
    ''' Back colour last given to the current question's ListView row: Gold after a first answer in
    ''' whuxuan or whuxuan2, LightCyan after jia.
    ''' </summary>
    Dim colorchange As System.Drawing.Color
    Dim ms As MK
    ''' <summary>
    ''' Read only by the TextBox1 Enter and Click handlers, which call shanchurejian once it is
    ''' above 10.
    ''' </summary>
    Dim zhijiesum As Integer

    ''' <summary>
    ''' Key/value fields handed to WriteZuoTiLog at the end of testjuantongji3, which fills six keys
    ''' first only when zhidaole is set.
    ''' </summary>
    Dim xmlDox As Dictionary(Of String, String)
    Dim zhidaole As Boolean
    ''' <summary>
    ''' Shared scratch for the SQL text built from clsDll.GetSqlMo4 templates; each method
    ''' overwrites it before running it, so its value never carries meaning between calls.
    ''' </summary>
    Dim kuai As String

    ''' <summary>
    ''' Fills the textbox.txt template with the chosen styling and writes it to 当前文本.txt before daan
    ''' redraws. Button16 gives the text colour and Button17 the background. The size is TrackBar1
    ''' times 2, so a value of 8 writes 16. An empty ComboBox1 falls back to 微软雅黑.
    ''' </summary>
    Private Sub zixingTextBoxText(ByVal b As Object, ByVal c As System.EventArgs)
        If System.IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "模考\textbox.txt") Then
            Dim text As String = System.IO.File.ReadAllText(System.AppDomain.CurrentDomain.BaseDirectory & "模考\textbox.txt", System.Text.Encoding.Default)
            ' The replacement already ends in a semicolon, e.g. "rgb(255,0,0);", so the template
            ' must not add its own after <color>.
            text = text.Replace("<color>", "rgb(" & Button16.BackColor.R & "," & Button16.BackColor.G & "," & Button16.BackColor.B & ");")
            text = text.Replace("<bgcolor>", "rgb(" & Button17.BackColor.R & "," & Button17.BackColor.G & "," & Button17.BackColor.B & ");")
            text = text.Replace("<size>", TrackBar1.Value * 2)
            If ComboBox1.Text <> "" Then
                text = text.Replace("<font>", ComboBox1.Text)
            Else
                text = text.Replace("<font>", "微软雅黑")
            End If
            ' The file is written before daan is called, so anything daan reads from it sees the
            ' new styling.
            System.IO.File.WriteAllText(System.AppDomain.CurrentDomain.BaseDirectory & "模考\当前文本.txt", text)
            daan()
            GroupBox9.Visible = False
        Else
            ' Without the template nothing is written and the layout stays as it was.
            MsgBoxEx.ShowInfo("当前模考不支持改版")
        End If
    End Sub


    ''' <summary>
    ''' Acts only when GongYong.zhucekefu is set. It titles the ie form and opens yjjiekou.aspx with
    ''' this paper's GongYong.ID and that zhucekefu.
    ''' </summary>
    Private Sub Zdy(ByVal b As Object, ByVal c As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If GongYong.zhucekefu <> "" Then
            ie.ti.Text = GongYong.GetKefuName(GongYong.zhucekefu) & "左伸缩版版"
            ie.WebBrowser1.Navigate(GongYong.XmlURL & "yjjiekou.aspx?tixing=0&sjuanid=" & GongYong.ID & "&zhucekefu=" & GongYong.zhucekefu)
            ie.Show()
        End If
    End Sub
    ''' <summary>
    ''' Previews the choice on Label9 with the same font fallback and the same TrackBar1 times 2
    ''' size as zixingTextBoxText, here in pixels.
    ''' </summary>
    Private Sub comboboxfont(ByVal b As Object, ByVal c As System.EventArgs)
        Dim myfontstyle As FontStyle
        Dim Font1 As Font
        Dim myfont As System.Drawing.FontFamily
        Dim fontname As String
        If ComboBox1.Text <> "" Then
            fontname = ComboBox1.Text
        Else
            fontname = "微软雅黑"
        End If
        ' A name that is not an installed font family makes this constructor throw, and nothing in
        ' this method catches it.
        myfont = New System.Drawing.FontFamily(fontname)
        Font1 = New Drawing.Font(myfont, TrackBar1.Value * 2, myfontstyle, GraphicsUnit.Pixel)
        Label9.Font = Font1
    End Sub
    ''' <summary>
    ''' Submits a typed answer when Label21 shows 4. It looks up the row for ids.Text, joins every
    ''' input value, scores it with ms.panti and saves both. It then either redraws the question or
    ''' moves to the next one.
    ''' </summary>
    Private Sub whuxuan(ByVal b As Object, ByVal c As System.EventArgs)

        If Label21.Text = 4 Then
            kuai = String.Format(clsDll.GetSqlMo4(54), ids.Text)
            Dim i As Integer


            Dim dt As New DataView(da.DsData(kuai))
            Dim dafen As Decimal
            ' A lookup that returns zero rows or several rows saves nothing.
            If dt.Count = 1 Then
                ' Only when column 7 is 0 does the Label5 counter rise and the row turn Gold;
                ' otherwise the answer is just re-saved.
                If dt(0).Item(7) = 0 Then
                    Label5.Text = Label5.Text + 1
                    ' Rows are zero-based while ids.Text is one-based, so question 1 is row 0.
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = System.Drawing.Color.Gold
                    colorchange = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If

                Dim c1 As String
                c1 = ""

                ' Each value is followed by "|": inputs "a" and "b" give "a|b|", trailing bar
                ' included.
                For i = 0 To WebBrowser1.Document.GetElementsByTagName("input").Count - 1
                    c1 = c1 & WebBrowser1.Document.GetElementsByTagName("input")(i).GetAttribute("Value") & "|"
                Next
                dafen = ms.panti(dt(0).Item(2).ToString, c1, dt(0).Item(4), dt(0).Item(5))
                ' Single quotes are doubled because c1 is pasted into the SQL text; it's would
                ' become it''s.
                kuai = String.Format(clsDll.GetSqlMo4(55), c1.Replace("'", "''"), dafen, tiid.Text)
                da.add(kuai)
                ' When suijikaoshi is 1 the same question is redrawn by daan; otherwise 下一题
                ' advances.
                If GongYong.suijikaoshi = 1 Then
                    daan()

                Else
                    下一题(Nothing, Nothing)
                End If


            End If
        End If
    End Sub
    ''' <summary>
    ''' LinkLabel3's own text is the toggle state, so both literals must stay identical in the
    ''' comparison and in the assignments. PictureBox29 and Label41 show only with the first
    ''' wording.
    ''' </summary>
    Private Sub duoxuan(ByVal b As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If LinkLabel3.Text = "下列选项中，哪些是对的(多选)" Then
            PictureBox29.Visible = False
            Label41.Visible = False
            LinkLabel3.Text = "下列选项中，哪些是错的(多选)"

        Else
            PictureBox29.Visible = True
            Label41.Visible = True
            LinkLabel3.Text = "下列选项中，哪些是对的(多选)"

        End If

    End Sub

    ''' <summary>
    ''' Multiple-choice counterpart of whuxuan, acting when Label21 shows 5. The answer is the
    ''' InnerText of every checked child of each span, bar-joined, so checking A and C gives "A|C|".
    ''' </summary>
    Private Sub whuxuan2(ByVal b As Object, ByVal c As System.EventArgs)

        If Label21.Text = 5 Then
            kuai = String.Format(clsDll.GetSqlMo4(56), ids.Text)
            Dim i As Integer


            Dim dt As New DataView(da.DsData(kuai))
            Dim dafen As Decimal
            Dim c1 As String

            If dt.Count = 1 Then
                If dt(0).Item(7) = 0 Then
                    Label5.Text = Label5.Text + 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = System.Drawing.Color.Gold
                    colorchange = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                c1 = ""
                For i = 0 To WebBrowser1.Document.GetElementsByTagName("span").Count - 1
                    For j = 0 To WebBrowser1.Document.GetElementsByTagName("span")(i).Children.Count - 1
                        If WebBrowser1.Document.GetElementsByTagName("span")(i).Children(j).GetAttribute("checked") Then
                            c1 = c1 & WebBrowser1.Document.GetElementsByTagName("span")(i).Children(j).InnerText & "|"
                        End If
                    Next
                Next
                ' The type passed to panti is fixed at 4 here, matching testjuantongji3, which
                ' also scores type 5 rows as 4.
                dafen = ms.panti(dt(0).Item(2), c1, dt(0).Item(4), 4)
                kuai = String.Format(clsDll.GetSqlMo4(57), c1.Replace("'", "''"), dafen, tiid.Text)

                da.add(kuai)
                If GongYong.suijikaoshi = 1 Then
                    daan()

                Else
                    下一题(Nothing, Nothing)
                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' Flags the current question through template 58, turns its row LightCyan and redraws it.
    ''' </summary>
    Private Sub jia(ByVal b As Object, ByVal c As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        kuai = String.Format(clsDll.GetSqlMo4(58), ids.Text)
        da.add(kuai)

        ListView1.Items(CInt(ids.Text) - 1).BackColor = System.Drawing.Color.LightCyan

        colorchange = ListView1.Items(CInt(ids.Text) - 1).BackColor
        daan()

    End Sub


    ''' <summary>
    ''' Enter and Click call shanchurejian past the threshold, while Leave and TextChanged always
    ''' call zhucerejian.
    ''' </summary>
    Private Sub TextBox1_Enter(ByVal b As Object, ByVal c As System.EventArgs) Handles TextBox1.Enter
        If zhijiesum > 10 Then
            shanchurejian()
        End If
    End Sub
    Private Sub TextBox1_Leave(ByVal b As Object, ByVal c As System.EventArgs) Handles TextBox1.Leave
        zhucerejian()
    End Sub

    Private Sub TextBox1_Click(ByVal b As Object, ByVal c As System.EventArgs)
        If zhijiesum > 10 Then
            shanchurejian()
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal b As Object, ByVal c As System.EventArgs)
        zhucerejian()
    End Sub
    ''' <summary>
    ''' GetFormMoni is re-enabled right after the thread starts, not when JuanTongJi finishes. As a
    ''' background thread it does not keep the process alive.
    ''' </summary>
    Private Sub exitac(ByVal b As Object, ByVal c As System.EventArgs)


        Try

            Me.GetFormMoni.Enabled = False
            GongYong.UserRecord.WriteExitTime()
            Dim objThread As New Thread(New ParameterizedThreadStart(AddressOf JuanTongJi), 0)
            objThread.IsBackground = True
            objThread.Start()

            Me.GetFormMoni.Enabled = True
        Catch ex As Exception
            Me.GetFormMoni.Enabled = True
            MsgBoxEx.ShowInfo(ex.Message, "关闭模拟考试")
        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds the score summary in GongYong from every answer row. Column 6 is the answer, column
    ''' 4 the full points and column 1 the question number. A row counts as correct only when it
    ''' earns its full points.
    ''' </summary>
    Private Sub testjuantongji3(ByVal zongdati As Boolean)
        GongYong.okanswer = 0
        GongYong.oktihao = ""
        GongYong.cuodashu = 0
        GongYong.cuodatihao = ""
        GongYong.noindex = 0
        GongYong.weidatihao = ""
        GongYong.Totalpoint = ""
        GongYong.Totalscore = ""
        GongYong.UserAllAnswer = ""
        Try
            Dim countpoint As Single = 0
            Dim point As Single = 0
            Dim thispoint As Single = 0
            Dim useranswer As String = ""
            Dim dt As New DataView(da.DsData(clsDll.GetSqlMo4(59)))
            For i = 0 To dt.Count - 1
                ' DoEvents keeps the window responsive, but it also lets other handlers run while
                ' the totals are half built.
                My.Application.DoEvents()
                GongYong.UserAllAnswer = GongYong.UserAllAnswer + dt(i).Item(6).ToString + "|"
                useranswer = useranswer + dt(i).Item(7).ToString + "|"
                Dim tt As Integer = dt(i).Item(5)
                ' Type 5 is scored as 4, and type 2 as 6 when keguanjinqian is 1.
                If (dt(i).Item(5) = 5) Then
                    tt = 4
                End If
                If ((dt(i).Item(5) = 2) And (GongYong.keguanjinqian = 1)) Then
                    tt = 6
                End If
                thispoint = ms.panti(dt(i).Item(2).ToString, dt(i).Item(6).ToString, dt(i).Item(4), tt)
                point += thispoint
                If dt(i).Item(6).ToString <> "" Then
                    countpoint = countpoint + dt(i).Item(4)
                    If thispoint = dt(i).Item(4) Then
                        GongYong.okanswer = GongYong.okanswer + 1
                        GongYong.oktihao = GongYong.oktihao + dt(i).Item(1).ToString + "|"
                    Else
                        GongYong.cuodashu = GongYong.cuodashu + 1
                        GongYong.cuodatihao = GongYong.cuodatihao + dt(i).Item(1).ToString + "|"
                    End If

                Else
                    GongYong.weidatihao = GongYong.weidatihao + dt(i).Item(1).ToString + "|"
                End If
            Next

            ' With nothing answered the method returns before dividing by zero, so the counters
            ' stay reset and Averagescore keeps its earlier value.
            If countpoint = 0 Then
                Exit Sub
            End If

            If zongdati Then
                If GongYong.ceshikaoshi = 0 Then
                    da.add(clsDll.GetSqlMo4(60))
                Else
                    Dim ss As Integer
                    Dim ll As Integer
                    Dim s1 As DataView = New DataView(da.DsData(clsDll.GetSqlMo4(61)))

                    kuai = String.Format(clsDll.GetSqlMo4(62), GongYong.UserRecord.LoginTimeText)
                    Dim s2 As DataView = New DataView(da.DsData(kuai))


                    ' DataView.Find needs Sort on the key. s2's column 0 is looked up among s1's
                    ' tiid values, and -1 leaves that s2 row unchanged.
                    s1.Sort = "tiid"
                    For ss = 0 To s2.Count - 1
                        My.Application.DoEvents()
                        ll = s1.Find(s2(ss).Item(0))
                        If ll <> -1 Then
                            s2(ss).Item(3) = s1(ll).Item(3)
                        End If


                    Next
                    ' Writes the copied column 3 values in s2 back through template 63.
                    da.update(s2, clsDll.GetSqlMo4(63))
                    s1.Dispose()
                    s2.Dispose()
                End If

            End If
            dt.Dispose()
            ' Questions neither right nor wrong are unanswered: with 20 in all, 12 right and 5
            ' wrong, noindex is 3.
            GongYong.noindex = (GongYong.zongtishu - GongYong.okanswer - GongYong.cuodashu)
            ' With answered rows worth 2, 2 and 2 that score 2, 1 and 0, point is 3, countpoint is
            ' 6 and Averagescore is "50.00%".
            GongYong.Averagescore = (point / countpoint * 100).ToString("0.00") + "%"
            GongYong.Totalpoint = countpoint.ToString
            GongYong.Totalscore = point.ToString
            If zhidaole Then
                xmlDox("shijianID") = "658"
                ' Val tolerates non-numeric text, so "12" gives "11" and an empty box gives "-1".
                xmlDox("zujuanid") = CStr(Val(ids.Text) - 1)
                xmlDox("zhuti") = "快练导航台功能备案号：粤-互联网信息服务备-20000000000"
                xmlDox("leixing") = Label3.Text
                xmlDox("ResultText") = useranswer
                xmlDox("usetime") = GongYong.AllUseTime
            End If
            ' The log is written whether or not zhidaole filled the fields, and the upload follows
            ' it.
            GongYong.UserRecord.WriteZuoTiLog(2, xmlDox)
            GongYong.UserRecord.UploadUserInfo(-1)

        Catch ex As Exception
            ' Any failure is only shown, and GongYong fields already set before it keep their
            ' values.
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub
End Class
End Namespace
