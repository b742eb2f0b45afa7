Imports Common
Imports System.Reflection

''' <summary>
''' The exam form mo4, opened as frmMain's btnMo4 opens it. Its question rows come from hidden
''' lookups (GetSqlMo4), so jobs that read them end in their own error path (a warning).
''' </summary>
Public Class Mo4Tests
    Implements IDisposable

    ''' <summary>
    ''' The mo4 under test, created and shown anew by the constructor for each test.
    ''' </summary>
    Private f As mo4
    ''' <summary>What every hidden lookup's SQL ends in (the lookups answer "#Mo4-n").</summary>
    Private Const Hidden As String = "near ""#Mo4"""
    ''' <summary>
    ''' Copy of the messages raised while the form loaded, taken before Ui.Seen is cleared, so that
    ''' the load test can inspect them.
    ''' </summary>
    Private loaded As List(Of String)

    Public Sub New()
        Ui.Seen.Clear()
        Ui.Answer = DialogResult.Yes
        ' Created and shown on the UI thread, so Load runs there and its warning is recorded in
        ' Ui.Seen.
        f = Ui.Run(Function()
                       Dim m As New mo4
                       m.Show()
                       Return m
                   End Function)
        loaded = Ui.Seen.ToList()
        Ui.Seen.Clear()
        ' The hand-in's marking (SubmitAnswers) has no Try of its own: its hidden statement's error
        ' would reach the test host's message loop, so the tests give it its tick themselves.
        Ui.Run(Sub() f.SubmitTimer.Interval = 600000)
    End Sub

    ''' <summary>
    ''' The exam settings are shared across tests, so the values tests change (TimeLimitMode,
    ''' InstantFeedback, KaoShiZhuangTai) and the dialog answer go back to their starting values.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub() If Not f.IsDisposed Then f.Dispose())
        ExamConfig.TimeLimitMode = 0
        ExamConfig.InstantFeedback = 0
        mojuan.KaoShiZhuangTai = 0
        Ui.Answer = DialogResult.Yes
    End Sub

    Private Sub Link(ByVal l As LinkLabel)
        ' Calls the protected OnLinkClicked with a new, empty Link, so that the handler runs
        ' without a real click.
        Raise(l, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(New LinkLabel.Link()))
    End Sub

    ''' <summary>The hand-in's marking runs (a tick of SubmitTimer), ending in its hidden statement's error.</summary>
    Private Sub Mark()
        Assert.True(f.SubmitTimer.Enabled)
        ' The hidden statement's message sits two InnerException levels below the exception that
        ' Raise lets out.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() Raise(f.SubmitTimer, "OnTick", EventArgs.Empty))
        Assert.Contains(Hidden, ex.InnerException.InnerException.Message)
    End Sub

    Private Sub Click(ByVal b As Button)
        Ui.Run(Sub() b.PerformClick())
    End Sub

    ''' <summary>Three questions in the list, the first selected (as the load would give them).</summary>
    Private Sub ThreeItems()
        Ui.Run(Sub()
                   ' Three items, with the first one selected; Ui.Seen is cleared afterwards so
                   ' the warnings these selections cause are not counted.
                   f.ListView1.Items.AddRange({New ListViewItem("1"), New ListViewItem("2"), New ListViewItem("3")})
                   f.ListView1.Items(0).Selected = True
               End Sub)
        Ui.Seen.Clear()
    End Sub

    <Fact>
    Public Sub Load_FillsOptionPicturesAndStopsAtTheHiddenQuestionList()
        Assert.Single(loaded)
        Assert.Contains(Hidden, loaded(0))
        ' The load stops at the question list, which stays empty, but the option pictures are
        ' already set; the first and last of them are checked.
        Assert.Empty(f.ListView1.Items)
        Assert.NotNull(f.PictureBox1.Image)
        Assert.NotNull(f.PictureBox14.Image)
    End Sub

    <Fact>
    Public Sub SelectingAQuestion_ShowsItsNumber_ThenWarnsWithoutItsRow()
        ThreeItems()
        ' Selecting the third item puts "3" in ids and then gives exactly one warning, because its
        ' row cannot be read.
        Ui.Run(Sub() f.ListView1.Items(2).Selected = True)
        Assert.Equal("3", f.ids.Text)
        Assert.Single(Ui.Seen)
    End Sub

    <Fact>
    Public Sub StartExam_AllowsAnswersAndRunsTheClockUp()
        ' Kind "1" is a single-choice question. Before StartButton a click on PictureBox1 does
        ' nothing; after it, the same click reaches the hidden rows and warns.
        Ui.Run(Sub() f.Label21.Text = "1")
        Ui.Seen.Clear()
        Raise(f.PictureBox1, "OnClick", EventArgs.Empty)
        Assert.Empty(Ui.Seen)
        Click(f.StartButton)
        Assert.Equal(1, mojuan.KaoShiZhuangTai)
        ' The clock counts up from zero; after 2.3 s it reads one or two seconds, depending on
        ' where the first tick falls.
        Ui.Pump(2300)
        Assert.Matches("^00:00:0[12]$", f.Label3.Text)
        Raise(f.PictureBox1, "OnClick", EventArgs.Empty)
        Assert.Contains(Ui.Seen, Function(s) s.Contains(Hidden))
    End Sub

    <Fact>
    Public Sub Countdown_RunsPastTheFirstMinuteTick()
        ' With TimeLimitMode 1 the clock counts down: from 00:01:00 it reads 58 or 59 seconds
        ' after 2.3 s, with no message and no results panel.
        ExamConfig.TimeLimitMode = 1
        Ui.Run(Sub() f.Label3.Text = "00:01:00")
        Click(f.StartButton)
        Ui.Pump(2300)
        Assert.Matches("^00:00:5[89]$", f.Label3.Text)
        Assert.Empty(Ui.Seen)
        Assert.False(f.GroupBox4.Visible)
    End Sub

    <Fact>
    Public Sub Countdown_TimeUp_ShowsMsgAndHandsInWithoutAsking()
        ExamConfig.TimeLimitMode = 1
        ' Starting from one second, time runs out within the 2.6 s. "msg" is shown first, and even
        ' though Label6 reports 5 open questions, the unanswered-questions prompt (101010) is not
        ' asked. The clock stops, the results show, and one marking is counted.
        Dim marks As Integer = MarkInfo.MarkTimes
        Ui.Run(Sub()
                   f.Label3.Text = "00:00:01"
                   f.Label6.Text = "5"
               End Sub)
        Click(f.StartButton)
        Ui.Pump(2600)
        Assert.Equal("msg", Ui.Seen(0))
        Assert.DoesNotContain(Ui.Seen, Function(s) s.Contains("101010"))
        Assert.False(f.ClockTimer.Enabled)
        Assert.True(f.GroupBox4.Visible)
        Mark()
        Assert.True(f.Panel10.Visible)
        Assert.Equal(marks + 1, MarkInfo.MarkTimes)
    End Sub

    <Fact>
    Public Sub HandIn_WithUnansweredQuestions_AsksFirst()
        ' With 3 questions open, Button9 asks first (prompt #101010). No leaves the results
        ' hidden; Yes hands in, locks GroupBox1, and after marking disables SubmitTimer and
        ' Button7.
        Ui.Run(Sub() f.Label6.Text = "3")
        Ui.Seen.Clear()
        Ui.Answer = DialogResult.No
        Click(f.Button9)
        Assert.Contains("#101010", Ui.Seen(0))
        Assert.False(f.GroupBox4.Visible)
        Ui.Answer = DialogResult.Yes
        Dim marks As Integer = MarkInfo.MarkTimes
        Click(f.Button9)
        Assert.True(f.GroupBox4.Visible)
        Assert.False(f.GroupBox1.Enabled)
        Mark()
        Assert.False(f.SubmitTimer.Enabled)
        Assert.False(f.Button7.Enabled)
        Assert.True(f.Panel10.Visible)
        Assert.Equal(marks + 1, MarkInfo.MarkTimes)
    End Sub

    <Fact>
    Public Sub Navigation_NextPreviousAndBackToTheList()
        ThreeItems()
        ' Button7 moves forward one item at a time and stays on "3" at the end of the list;
        ' Button6 steps back one.
        Click(f.Button7)
        Assert.Equal("2", f.ids.Text)
        Ui.Pump(250)
        Click(f.Button7)
        Assert.Equal("3", f.ids.Text)
        Ui.Pump(250)
        Click(f.Button7)
        Assert.Equal("3", f.ids.Text)
        Ui.Pump(250)
        Click(f.Button6)
        Assert.Equal("2", f.ids.Text)
        Ui.Run(Sub()
                   f.GroupBox4.Visible = True
                   f.Panel17.Visible = True
               End Sub)
        ' With the results showing, Button1 hides them and goes back to the first question in the
        ' list.
        Click(f.Button1)
        Assert.False(f.GroupBox4.Visible)
        Assert.Equal("1", f.ids.Text)
    End Sub

    <Fact>
    Public Sub MultipleChoice_ConfirmWithNothingChosen_ClearsTheItemAndGoesNext()
        ThreeItems()
        Ui.Run(Sub() f.ids.Text = "1")
        ' Confirming with nothing chosen marks the first item LightCyan with Tag 1 and moves on to
        ' the second.
        Click(f.AffixBtn)
        Assert.Equal(Color.LightCyan, f.ListView1.Items(0).BackColor)
        Assert.Equal(1, f.ListView1.Items(0).Tag)
        Assert.Equal("2", f.ids.Text)
    End Sub

    <Fact>
    Public Sub Answering_FillInAndOptions_StopAtTheHiddenQuestionRows()
        ThreeItems()
        ' After the start, a judge click (kind 3, PictureBox7) and a multiple-choice click (kind
        ' 2, PictureBox13) each stop at the hidden rows: two warnings.
        Click(f.StartButton)
        Ui.Run(Sub() f.Label21.Text = "3")
        Raise(f.PictureBox7, "OnClick", EventArgs.Empty)
        Ui.Run(Sub() f.Label21.Text = "2")
        Raise(f.PictureBox13, "OnClick", EventArgs.Empty)
        Assert.Equal(2, Ui.Seen.Count)
        Assert.All(Ui.Seen, Sub(s) Assert.Contains(Hidden, s))
        Ui.Run(Sub() f.Label21.Text = "4")
        ' A fill-in (kind 4) confirmation is counted before its statement fails: Label5 becomes
        ' "1" and the item turns Gold.
        Assert.ThrowsAny(Of Exception)(Sub() Click(f.Button12))
        Assert.Equal("1", f.Label5.Text)
        Assert.Equal(Color.Gold, f.ListView1.Items(0).BackColor)
        ' Confirmed again once its statement has run (Tag 1): counted once.
        Ui.Run(Sub() f.ListView1.Items(0).Tag = 1)
        Assert.ThrowsAny(Of Exception)(Sub() Click(f.Button12))
        Assert.Equal("1", f.Label5.Text)
        ' Button2's error arrives with the message directly, while LinkLabel5's error comes two
        ' InnerException levels down.
        Assert.Contains(Hidden, Assert.ThrowsAny(Of Exception)(Sub() Click(f.Button2)).Message)
        Assert.Contains(Hidden, Assert.ThrowsAny(Of Exception)(Sub() Link(f.LinkLabel5)).InnerException.InnerException.Message)
    End Sub

    <Fact>
    Public Sub FontSettings_ListApplyAndClose()
        ' The font list holds one name fewer than the installed families. The applied size is
        ' twice the TrackBar value in pixels, so 10 gives 20 and 6 gives 12; changing the font
        ' choice previews it at once.
        Click(f.Button10)
        Assert.True(f.GroupBox9.Visible)
        Assert.Equal(FontFamily.Families.Length - 1, f.ComboBox1.Items.Count)
        Dim family As String = FontFamily.GenericSansSerif.Name
        Ui.Run(Sub()
                   f.ComboBox1.Text = family
                   f.TrackBar1.Value = 10
               End Sub)
        Click(f.Button18)
        Assert.Equal(20.0F, f.Label9.Font.Size)
        Assert.Equal(GraphicsUnit.Pixel, f.Label9.Font.Unit)
        Ui.Run(Sub()
                   f.TrackBar1.Value = 6
                   f.ComboBox1.SelectedIndex = If(f.ComboBox1.SelectedIndex = 1, 0, 1)
               End Sub)
        Assert.Equal(12.0F, f.Label9.Font.Size)
        Assert.Equal(f.ComboBox1.Text, f.Label9.Font.FontFamily.Name)
        ' With OK answered the colour dialog's choice is taken. After Button16 and Button17, both
        ' Label9's text colour and Button17's face carry it.
        Ui.Answer = DialogResult.OK
        Ui.Run(Sub() f.ColorDialog1.Color = Color.Red)
        Click(f.Button16)
        Click(f.Button17)
        Assert.Equal(f.ColorDialog1.Color.ToArgb(), f.Label9.ForeColor.ToArgb())
        Assert.Equal(f.ColorDialog1.Color.ToArgb(), f.Button17.BackColor.ToArgb())
        Click(f.Button19)
        Assert.False(f.GroupBox9.Visible)
    End Sub

    <Fact>
    Public Sub PageTemplate_WithoutTextboxTxt_SaysSo_ElseWritesTheCurrentText()
        ' Without 模考\textbox.txt, Button20 only says the template is not supported. With it, the
        ' four placeholders become rgb of Button16, rgb of Button17, TrackBar×2 (7 gives 14) and
        ' 微软雅黑, and the result goes to 当前文本.txt.
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory & "模考"
        If IO.Directory.Exists(dir) Then IO.Directory.Delete(dir, True)
        Ui.Run(Sub() f.GroupBox9.Visible = True)
        Click(f.Button20)
        Assert.Equal("当前模考不支持改版", Ui.Seen(0))
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(dir & "/textbox.txt", "<color>|<bgcolor>|<size>|<font>")
        Ui.Run(Sub()
                   f.Button16.BackColor = Color.FromArgb(1, 2, 3)
                   f.Button17.BackColor = Color.FromArgb(4, 5, 6)
                   f.TrackBar1.Value = 7
                   f.GroupBox9.Visible = True
               End Sub)
        Click(f.Button20)
        Assert.Equal("rgb(1,2,3);|rgb(4,5,6);|14|微软雅黑", IO.File.ReadAllText(dir & "/当前文本.txt"))
        Assert.False(f.GroupBox9.Visible)
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub Panels_ZoomShortcutsMultipleChoiceWordingAndAnswerBox()
        ' Button11 swaps between zoom and show and hides Button10 while zoomed. LinkLabel2's
        ' shortcut panel closes on a click, LinkLabel3 changes the wording to multiple choice, and
        ' Button8 closes GroupBox10.
        Click(f.Button11)
        Assert.Equal("点击显示", f.Button11.Text)
        Assert.False(f.Button10.Visible)
        Click(f.Button11)
        Assert.Equal("点击缩放", f.Button11.Text)
        Assert.True(f.Button10.Visible)
        Link(f.LinkLabel2)
        Assert.True(f.Panel8.Visible)
        Raise(f.Panel8, "OnClick", EventArgs.Empty)
        Assert.False(f.Panel8.Visible)
        Link(f.LinkLabel3)
        Assert.Equal("下列选项中，哪些是错的(多选)", f.LinkLabel3.Text)
        Assert.False(f.Label41.Visible)
        Ui.Run(Sub() f.GroupBox10.Visible = True)
        Click(f.Button8)
        Assert.False(f.GroupBox10.Visible)
    End Sub

    <Fact>
    Public Sub OriginalAnswerAndCustomerService_OpenIe()
        ' With no zhucekefu, LinkLabel4 opens no window. LinkLabel1 opens the "原始答案" window, and
        ' once zhucekefu is "k1", LinkLabel4 puts its text into that same window's ti.
        Dim before As Integer = Ui.OpenForms(Of ie)().Count
        Link(f.LinkLabel4)
        Assert.Equal(before, Ui.OpenForms(Of ie)().Count)
        Link(f.LinkLabel1)
        Dim w = Ui.OpenForms(Of ie)().Where(Function(x) x.Text = "原始答案").ToList()
        Assert.Single(w)
        GongYong.zhucekefu = "k1"
        Try
            Link(f.LinkLabel4)
            Assert.Equal("k1左伸缩版版", w(0).ti.Text)
        Finally
            GongYong.zhucekefu = ""
            Ui.Run(Sub() w(0).Hide())
        End Try
    End Sub

    <Fact>
    Public Sub UpdateQuestion_FromTheService_ThenItsKeyShowsInMsg2()
        ' The test replaces the data file, so the previous contents are kept here and put back in
        ' Finally.
        Dim file As String = ServiceStandIn.DataFile
        Dim saved As String = If(IO.File.Exists(file), IO.File.ReadAllText(file), Nothing)
        Try
            If IO.File.Exists(file) Then IO.File.Delete(file)
            Ui.Run(Sub() f.tiid.Text = "5")
            ' With no file, Button15 reports that the question is being updated. The XML record
            ' for tiId 5 is escaped with &lt;, and once it is present the update gets as far as
            ' the hidden statement.
            Click(f.Button15)
            Assert.Equal("服务器题目更新中，请等会再缓存", Ui.Seen(0))
            IO.File.WriteAllText(file, "<services><TiMu><tiId>5</tiId><record>&lt;tixing1|a|b|c|d|e|f|g|h|i|j|k|&lt;钥匙key5钥匙&gt;</record></TiMu></services>")
            Click(f.Button15)
            Assert.Contains(Hidden, Ui.Seen(1))
            Click(f.Button13)
            Assert.Single(Ui.OpenForms(Of msg2)())
        Finally
            If saved Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllText(file, saved)
            Ui.Run(Sub() Ui.OpenForms(Of msg2)().ForEach(Sub(m) m.Close()))
        End Try
    End Sub

    <Fact>
    Public Sub DeleteWrongQuestion_RemovesItsRow()
        ' Two real rows are written; Button3 must delete only the one whose id is in tiid (7). The
        ' last line removes row 8 again.
        Dim db As New accDataClass
        db.add("insert into cuodati (id) values (7)")
        db.add("insert into cuodati (id) values (8)")
        Ui.Run(Sub() f.tiid.Text = "7")
        Click(f.Button3)
        Dim left = db.DsData("select id from cuodati where id in (7,8)")
        Assert.Equal(1, left.Rows.Count)
        Assert.Equal(8L, CLng(left.Rows(0)(0)))
        db.add("delete from cuodati where id=8")
    End Sub

    <Fact>
    Public Sub SetOrder_MarksTheFirstUnorderedRowAndHidesThePanel()
        ' Row 0 has an order ("x") and row 1 has none. Button14 sets sort to 1 on the first row
        ' without an order, counts one change and hides Panel8.
        Dim t As New DataTable
        t.Columns.Add("shunxu")
        t.Columns.Add("sort", GetType(Integer))
        t.Rows.Add("x", 0)
        t.Rows.Add("", 0)
        mojuan.dvShunXu = New DataView(t)
        Dim n As Integer = mojuan.ShunXuGengGai
        Ui.Run(Sub() f.Panel8.Visible = True)
        Click(f.Button14)
        Assert.Equal(n + 1, mojuan.ShunXuGengGai)
        Assert.Equal(1, t.Rows(1)("sort"))
        Assert.Equal(0, t.Rows(0)("sort"))
        Assert.False(f.Panel8.Visible)
        Assert.Empty(Ui.Seen)
        mojuan.dvShunXu = Nothing
    End Sub

    <Fact>
    Public Sub Rating_StopsAtTheHiddenStatement()
        ' The rating stops at its hidden statement, and Button23 gets no background image.
        Click(f.Button23)
        Assert.Contains(Hidden, Ui.Seen(0))
        Assert.Null(f.Button23.BackgroundImage)
    End Sub

    <Fact>
    Public Sub Closing_WritesTheExitTime()
        ' Cleared first, so the text found afterwards must have been written by the close.
        GongYong.UserRecord.ExitTimeText = ""
        Ui.Run(Sub() f.Close())
        Assert.NotEqual("", GongYong.UserRecord.ExitTimeText)
        ' The paper's statistics, worked out after closing, stop at their hidden statement: shown.
        Ui.Pump(1500)
        Assert.Contains(Ui.Seen, Function(s) s.Contains(Hidden))
    End Sub

    <Fact>
    Public Sub AnswerBox_LeavingRegistersTheArrowHotKeys_HandInFreesThem()
        ' RegisterHotKey fails while another registration holds Left with no modifiers, so False
        ' means the answer box took it and True after the hand-in means it was freed. The test
        ' then drops its own registration.
        Raise(f.TextBox1, "OnLeave", EventArgs.Empty)
        Dim h As IntPtr = IntPtr.Zero
        Assert.False(ShareApi.RegisterHotKey(h, 9, 0, Keys.Left))
        Click(f.Button9)
        Assert.True(ShareApi.RegisterHotKey(h, 9, 0, Keys.Left))
        ShareApi.UnregisterHotKey(h, 9)
    End Sub
End Class
