Imports System.IO
Imports System.Reflection
Imports Common
Imports Mono.Data.Sqlite

''' <summary>
''' The exam form mo5. Its SQL comes from hidden lookups (GetSqlMo5), so every job that
''' reads or writes the paper stops at its first statement; those tests check the path it takes there.
''' </summary>
Public Class Mo5Tests

    ''' <summary>Opens mo5 as frmMain does (its Load reads the list, warns, and starts the exam).</summary>
    Private Shared Function Open() As mo5
        ' Messages and the answer are reset before the form is shown, so the load's warning is the
        ' only message at the start.
        Ui.Seen.Clear()
        Ui.Answer = DialogResult.Yes
        Return Ui.Run(Function()
                          Dim f As New mo5
                          f.Show()
                          Return f
                      End Function)
    End Function

    ''' <summary>The same form with three questions in its list, the first one selected.</summary>
    Private Shared Function OpenWithList() As mo5
        ' Three items are added straight to the list, with Label6 set to the same count, and the
        ' first item is selected.
        Dim f = Open()
        Ui.Run(Sub()
                   For Each n In {"1", "2", "3"}
                       f.ListView1.Items.Add(n)
                   Next
                   f.Label6.Text = 3
                   f.ListView1.Items(0).Selected = True
               End Sub)
        Return f
    End Function

    Private Shared Sub Close(ByVal f As Form)
        Ui.Run(Sub() f.Dispose())
        ' Answer goes back to Yes for the next test.
        Ui.Answer = DialogResult.Yes
    End Sub

    Private Shared Sub ClickLink(ByVal l As LinkLabel)
        ' Uses the label's own first link, whereas mo4's Link helper passes a new empty one.
        Raise(l, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(l.Links(0)))
    End Sub

    ''' <summary>The innermost exception a UI step ends in, or Nothing.</summary>
    Private Shared Function Fails(ByVal stepToRun As Action) As Exception
        ' Unwraps down to the innermost exception, so tests can check the SQL exception type
        ' through any wrappers. A failed Assert inside the step is caught and unwrapped in the
        ' same way, and Nothing means the step ran cleanly.
        Try
            Ui.Run(stepToRun)
        Catch ex As Exception
            While ex.InnerException IsNot Nothing
                ex = ex.InnerException
            End While
            Return ex
        End Try
        Return Nothing
    End Function

    Private Shared Function Field(ByVal f As mo5, ByVal name As String) As FieldInfo
        ' Looks the field up on mo5's private instance members by name; a wrong name gives
        ' Nothing.
        Return GetType(mo5).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    <Fact>
    Public Sub LoadReadsTheListThroughStatement16AndStartsTheExam()
        Dim f = Open()
        ' Statement 16 is a hidden lookup: the load warns once and leaves the list empty.
        Assert.Equal(1, Ui.Seen.Count)
        Assert.Contains("#Mo5", Ui.Seen(0))
        Ui.Run(Sub()
                   ' The load leaves the list empty but still starts ClockTimer.
                   Assert.Equal(0, f.ListView1.Items.Count)
                   Assert.True(f.ClockTimer.Enabled)
               End Sub)
        Close(f)
    End Sub

    <Fact>
    Public Sub SelectingAQuestionShowsItsNumberAndClearsTheFlags()
        Dim f = OpenWithList()
        Ui.Run(Sub()
                   Assert.Equal("1", f.ids.Text)
                   ' dx2 is set to 1 by hand; selecting another question must reset it to "0".
                   f.dx2.Text = 1
                   f.ListView1.Items(2).Selected = True
                   Assert.Equal("3", f.ids.Text)
                   Assert.Equal("0", f.dx2.Text)
               End Sub)
        Close(f)
    End Sub

    <Fact>
    Public Sub TheClockRunsAndStandsStillWhileOnlyTheStatisticsAreShown()
        Dim f = Open()
        ' elapsed is private. After 1.3 s it has moved past Date.MinValue and Label3 shows the
        ' fixed text looked up here; once 只看统计 is 1, another 1.3 s leaves it unchanged.
        Dim elapsed = Field(f, "elapsed")
        Ui.Pump(1300)
        Dim t1 = Ui.Run(Function() CDate(elapsed.GetValue(f)))
        Ui.Run(Sub() Assert.Equal(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(98552), f.Label3.Text))
        Assert.True(t1 > Date.MinValue)
        Ui.Run(Sub() f.只看统计 = 1)
        Dim t2 = Ui.Run(Function() CDate(elapsed.GetValue(f)))
        Ui.Pump(1300)
        Assert.Equal(t2, Ui.Run(Function() CDate(elapsed.GetValue(f))))
        Close(f)
    End Sub

    <Fact>
    Public Sub OptionPicturesActOnlyForTheirKindOfQuestionAndReadStatement7()
        Dim f = OpenWithList()
        ' Kind in Label21: 1 single choice (PictureBox1-6), 3 judge (7, 8), 2 multiple choice (9-14).
        Dim groups = Ui.Run(Function() New Dictionary(Of Integer, PictureBox()) From {
            {1, {f.PictureBox1, f.PictureBox2, f.PictureBox3, f.PictureBox4, f.PictureBox5, f.PictureBox6}},
            {3, {f.PictureBox7, f.PictureBox8}},
            {2, {f.PictureBox9, f.PictureBox10, f.PictureBox11, f.PictureBox12, f.PictureBox13, f.PictureBox14}}})
        ' For each kind, a fill-in kind (4) makes every picture click a no-op, while the picture's
        ' own kind makes the click reach statement 7 and fail with SqliteException. None of these
        ' clicks raises Label5 above "0".
        For Each kind In groups.Keys
            For Each pb In groups(kind)
                Ui.Run(Sub() f.Label21.Text = 4)
                Assert.Null(Fails(Sub() Raise(pb, "OnClick", EventArgs.Empty)))
                Ui.Run(Sub() f.Label21.Text = kind)
                Assert.IsType(Of SqliteException)(Fails(Sub() Raise(pb, "OnClick", EventArgs.Empty)))
            Next
        Next
        Ui.Run(Sub() Assert.Equal("0", f.Label5.Text))
        Close(f)
    End Sub

    <Fact>
    Public Sub FillInAnswerCountsTheQuestionThenWritesThroughStatement9()
        Dim f = OpenWithList()
        Ui.Run(Sub() f.Label21.Text = 4)
        ' A fill-in confirmation fails at statement 9, but only after it has set TextBox3, counted
        ' the question (Label5 "1") and coloured the item Gold.
        Assert.IsType(Of SqliteException)(Fails(Sub() f.Button12.PerformClick()))
        Ui.Run(Sub()
                   Assert.Equal(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4652), f.TextBox3.Text)
                   Assert.Equal("1", f.Label5.Text)
                   Assert.Equal(Color.Gold, f.ListView1.Items(0).BackColor)
               End Sub)
        ' LinkLabel5 submits a fill-in answer through statement 42 first.
        Assert.IsType(Of SqliteException)(Fails(Sub() ClickLink(f.LinkLabel5)))
        Ui.Run(Sub() f.Label21.Text = 1)
        ' With kind 1 set, LinkLabel5 skips the fill-in statement and finishes without an error.
        Assert.Null(Fails(Sub() ClickLink(f.LinkLabel5)))
        Close(f)
    End Sub

    <Fact>
    Public Sub TheAutoNextTimerMovesToTheNextQuestionOnce()
        Dim f = OpenWithList()
        ' After one run of Timer1 the form is on question 2 and the timer is off, so it moves only
        ' once.
        Ui.Run(Sub() f.Timer1.Enabled = True)
        Ui.Pump(1500)
        Ui.Run(Sub()
                   Assert.False(f.Timer1.Enabled)
                   Assert.Equal("2", f.ids.Text)
               End Sub)
        Close(f)
    End Sub

    <Fact>
    Public Sub NextPreviousBackAndButton8MoveThroughTheList()
        Dim f = OpenWithList()
        Ui.Run(Sub() f.Button7.PerformClick())
        Ui.Run(Sub() Assert.Equal("2", f.ids.Text))
        Threading.Thread.Sleep(250)
        Ui.Run(Sub() f.Button7.PerformClick())
        Threading.Thread.Sleep(250)
        ' At the last question Next stays.
        Ui.Run(Sub() f.Button7.PerformClick())
        Ui.Run(Sub() Assert.Equal("3", f.ids.Text))
        Ui.Run(Sub() f.Button6.PerformClick())
        Ui.Run(Sub() Assert.Equal("2", f.ids.Text))
        ' Button8 shows the answer instead of moving on while ShowAnswerMode is 1.
        Threading.Thread.Sleep(250)
        ' ShowAnswerMode is shared by other tests, so it is set back to 0 right after use.
        MarkInfo.ShowAnswerMode = 1
        Ui.Run(Sub() f.Button8.PerformClick())
        Ui.Run(Sub() Assert.Equal("2", f.ids.Text))
        MarkInfo.ShowAnswerMode = 0
        Ui.Run(Sub() f.Button8.PerformClick())
        Ui.Run(Sub() Assert.Equal("3", f.ids.Text))
        Ui.Run(Sub()
                   f.GroupBox4.Visible = True
                   f.Panel17.Visible = True
                   ' Button1 still goes to the first question even when nothing is selected in the
                   ' list.
                   f.ListView1.Items(0).Selected = False
                   f.Button1.PerformClick()
                   Assert.False(f.GroupBox4.Visible)
                   Assert.Equal("1", f.ids.Text)
               End Sub)
        Close(f)
    End Sub

    <Fact>
    Public Sub HandingInAsksWhenQuestionsAreLeftThenMarksOnTheTimer()
        Dim f = OpenWithList()
        Dim times = MarkInfo.MarkTimes
        ' No: nothing closes, but the hand-in still counts and runs statement 11.
        Ui.Answer = DialogResult.No
        ' With No, the hand-in is still counted (+1) and fails at statement 11; the answers stay
        ' open and p1 stays off. The last message is the prompt text looked up here.
        Assert.IsType(Of SqliteException)(Fails(Sub() f.Button9.PerformClick()))
        Ui.Run(Sub()
                   Assert.True(f.GroupBox1.Enabled)
                   Assert.False(f.p1.Enabled)
               End Sub)
        Assert.Equal(times + 1, MarkInfo.MarkTimes)
        Assert.Equal(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101010), Ui.Seen.Last())
        ' Yes: the answers close and the hand-in timer starts; its tick (run here, so that its
        ' error reaches the test) is StartMarking, which stops the timer, swaps the panels and
        ' stops at statement 11.
        Ui.Answer = DialogResult.Yes
        Dim err = Fails(Sub()
                            ' If the click did not throw, this Assert's own failure would be the
                            ' exception Fails returns, and the IsType check below would fail.
                            Assert.Throws(Of SqliteException)(Sub() f.Button9.PerformClick())
                            Assert.False(f.GroupBox1.Enabled Or f.GroupBox2.Enabled Or f.GroupBox3.Enabled)
                            Assert.True(f.GroupBox4.Visible)
                            Assert.True(f.p1.Enabled)
                            Raise(f.p1, "OnTick", EventArgs.Empty)
                        End Sub)
        Assert.IsType(Of SqliteException)(err)
        Ui.Run(Sub()
                   Assert.False(f.p1.Enabled)
                   Assert.False(f.Button7.Enabled)
                   Assert.False(f.Panel9.Visible)
                   Assert.True(f.Panel10.Visible)
                   Assert.False(f.Panel17.Visible)
                   ' GetChildAtPoint confirms that GroupBox4 is the topmost control at its corner,
                   ' not merely visible. The count went up by 3: one for the No click, one for the
                   ' Yes click and one for the tick.
                   Assert.Same(f.GroupBox4, f.GetChildAtPoint(f.GroupBox4.Location + New Size(5, 5), GetChildAtPointSkip.Invisible))
               End Sub)
        Assert.Equal(times + 3, MarkInfo.MarkTimes)
        Close(f)
    End Sub

    <Fact>
    Public Sub FontSettingsFillTheFontsPreviewAndClose()
        Dim f = Open()
        Ui.Run(Sub()
                   ' In mo5, Button16 opens the font panel, and the list holds every installed
                   ' family.
                   f.Button16.PerformClick()
                   Assert.True(f.GroupBox9.Visible)
                   ' Checks that GroupBox9 is the topmost control at Button19's offset inside it.
                   Assert.Same(f.GroupBox9, f.GetChildAtPoint(f.GroupBox9.Location + New Size(f.Button19.Left + 5, f.Button19.Top + 5), GetChildAtPointSkip.Invisible))
                   Assert.Equal(FontFamily.Families.Length, f.ComboBox1.Items.Count)
                   f.TrackBar1.Value = 9
                   f.Button18.PerformClick()
                   ' The size is twice the TrackBar value in pixels: 9 gives 18 and 6 gives 12.
                   Assert.Equal(18.0F, f.Label9.Font.Size)
                   ' Choosing a font or size previews it at once.
                   f.ComboBox1.SelectedIndex = 0
                   Assert.Equal(CStr(f.ComboBox1.Items(0)), f.Label9.Font.FontFamily.Name)
                   f.TrackBar1.Value = 6
                   ' Setting Value from code does not raise TrackBar's Scroll event, so it is
                   ' raised by hand to trigger the preview.
                   Raise(f.TrackBar1, "OnScroll", EventArgs.Empty)
                   Assert.Equal(12.0F, f.Label9.Font.Size)
                   f.Button19.PerformClick()
                   Assert.False(f.GroupBox9.Visible)
               End Sub)
        Close(f)
    End Sub

    <Fact>
    Public Sub ColoursAreTakenOnlyWhenTheDialogSaysOK()
        Dim f = Open()
        Ui.Answer = DialogResult.Cancel
        Ui.Run(Sub()
                   Dim before = f.Button16.BackColor
                   f.GroupBox9.Visible = True
                   f.Button2.PerformClick()
                   ' Cancel leaves Button16's colour unchanged; the two messages are the load's
                   ' warning and the dialog.
                   Assert.Equal(2, Ui.Seen.Count)
                   Assert.Equal(before, f.Button16.BackColor)
               End Sub)
        Ui.Answer = DialogResult.OK
        Ui.Run(Sub()
                   f.Button2.PerformClick()
                   ' With OK, Button2 sets Button16's face and Label9's text colour, and Button17
                   ' sets its own face and Label9's background.
                   Assert.Equal(f.colorDlg.Color, f.Button16.BackColor)
                   Assert.Equal(f.colorDlg.Color, f.Label9.ForeColor)
                   f.Button17.PerformClick()
                   Assert.Equal(f.colorDlg.Color, f.Button17.BackColor)
                   Assert.Equal(f.colorDlg.Color, f.Label9.BackColor)
               End Sub)
        Close(f)
    End Sub

    <Fact>
    Public Sub ThePageFileIsWrittenFromMoHtmlOrReportedMissing()
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Dim f = Open()
        ' With mo.html missing, Button20 reports "文件不存在" and writes nothing.
        File.Delete(dir & "mo.html")
        Ui.Run(Sub()
                   f.GroupBox9.Visible = True
                   f.Button20.PerformClick()
               End Sub)
        Assert.Equal("文件不存在", Ui.Seen.Last())
        ' The page's tags keep their place and take the colours, the size and the font.
        Dim stem = "font style=""background-color: transparent;font-size: 2.15px;font-family: '{0}'"" size=""+1"" face=""{0}"" id=""stem""><center>"
        File.WriteAllText(dir & "mo.html", "<div style=""padding: 5px"" align=""center"" id=""title"">t<div style=""font-size:14px;margin:5px"" id=""main"">x<font color=""red"" size=""+1"" id=""stem""><B><center>y<" & String.Format(stem, "宋体"), Text.Encoding.Default)
        Dim ff = FontFamily.Families(0).Name
        Try
            Ui.Run(Sub()
                       f.Button16.BackColor = Color.FromArgb(1, 2, 3)
                       f.Button17.BackColor = Color.FromArgb(4, 5, 6)
                       f.TrackBar1.Value = 9
                       f.ComboBox1.Items.Add(ff)
                       f.ComboBox1.SelectedIndex = 0
                       f.Button20.PerformClick()
                       Assert.False(f.GroupBox9.Visible)
                   End Sub)
            ' In the output, the title div gets Button17's colour as its background, the main div
            ' gets Button16's colour as its text, the stem font gets font-size 18px (9 × 2), and
            ' the chosen font replaces 宋体. The file is read back in Encoding.Default.
            Assert.Equal("<div style=""padding: 5px;background-color:rgb(4,5,6)"" align=""center"" id=""title"">t<div style=""font-size:14px;margin:5px;color:rgb(1,2,3)"" id=""main"">x<font color=""red"" size=""+1"" style=""font-size:18px"" id=""stem""><B><center>y<" & String.Format(stem, ff), File.ReadAllText(dir & "mo_user.html", Text.Encoding.Default))
        Finally
            File.Delete(dir & "mo.html")
            File.Delete(dir & "mo_user.html")
        End Try
        Close(f)
    End Sub

    <Fact>
    Public Sub PanelsAndFullScreenReadingToggle()
        Dim f = Open()
        Ui.Run(Sub()
                   ' Full-screen reading hides Button10, Button3, Button13 and Button15, and the
                   ' second click brings them back.
                   f.Button11.PerformClick()
                   Assert.Equal("退出全屏阅读", f.Button11.Text)
                   Assert.False(f.Button10.Visible Or f.Button3.Visible Or f.Button13.Visible Or f.Button15.Visible)
                   f.Button11.PerformClick()
                   Assert.Equal("全屏阅读", f.Button11.Text)
                   Assert.True(f.Button10.Visible And f.Button3.Visible And f.Button13.Visible And f.Button15.Visible)
                   ' The shortcut-key picture opens from LinkLabel2 and closes on a press.
                   ClickLink(f.LinkLabel2)
                   Assert.True(f.Panel8.Visible)
                   Assert.Same(f.Panel8, f.GetChildAtPoint(f.Panel8.Location + New Size(5, 5), GetChildAtPointSkip.Invisible))
                   Assert.NotNull(f.Panel8.BackgroundImage)
                   ' The shortcut picture closes on a mouse press on itself, and GroupBox10 closes
                   ' on a press on Panel1.
                   Raise(f.Panel8, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
                   Assert.False(f.Panel8.Visible)
                   f.GroupBox10.Visible = True
                   Raise(f.Panel1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
                   Assert.False(f.GroupBox10.Visible)
                   ' LinkLabel3 shows and hides the extra tools.
                   ClickLink(f.LinkLabel3)
                   Assert.Equal("收起", f.LinkLabel3.Text)
                   Assert.True(f.PictureBox29.Visible And f.Label41.Visible)
                   ClickLink(f.LinkLabel3)
                   Assert.Equal("更多小工具", f.LinkLabel3.Text)
                   Assert.False(f.PictureBox29.Visible Or f.Label41.Visible)
                   ' Button14 sets the order and hides the picture even when there is nothing to set.
                   f.Panel8.Visible = True
                   f.Button14.PerformClick()
                   Assert.False(f.Panel8.Visible)
               End Sub)
        Close(f)
    End Sub

    <Fact>
    Public Sub TheToolsOpenIeAndMsg2WithTheQuestionsParts()
        Dim f = Open()
        Ui.Run(Sub()
                   ' The answer key opens empty while no question is shown, then with the question's tags.
                   Raise(f.PictureBox29, "OnClick", EventArgs.Empty)
                   Dim key = My.MyProject.Forms.msg2
                   Assert.True(key.Visible)
                   Field(f, "xmlstr").SetValue(f, "<STEM>A b</STEM><DA>C</DA><JX>d e</JX>")
                   Raise(f.PictureBox29, "OnClick", EventArgs.Empty)
                   ClickLink(f.LinkLabel1)
                   Dim page = My.MyProject.Forms.ie
                   Assert.Equal("autointernet", page.Text)
                   page.Hide()
                   ' LinkLabel4 opens the shop of the question's owner only when there is one.
                   ClickLink(f.LinkLabel4)
                   Assert.False(page.Visible)
                   f.yuantiuser = "u1"
                   ClickLink(f.LinkLabel4)
                   Assert.True(page.Visible)
                   Assert.Equal("u1的店铺有你需要的原题", page.ti.Text)
                   key.Hide()
                   page.Hide()
               End Sub)
        Close(f)
    End Sub

    <Fact>
    Public Sub SettingTheQuestionFileStopsAtStatement34()
        Dim f = Open()
        ' Setting the question file fails at statement 34 and leaves Button22 without a background
        ' image.
        Assert.IsType(Of SqliteException)(Fails(Sub() f.Button22.PerformClick()))
        Ui.Run(Sub() Assert.Null(f.Button22.BackgroundImage))
        Close(f)
    End Sub
End Class
