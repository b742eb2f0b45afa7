Namespace evteren
Partial Public Class mo4
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView1 As ListView
    Friend WithEvents ListView2 As ListView
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents PictureBox9 As PictureBox
    Friend WithEvents PictureBox10 As PictureBox
    Friend WithEvents PictureBox11 As PictureBox
    Friend WithEvents PictureBox12 As PictureBox
    Friend WithEvents PictureBox13 As PictureBox
    Friend WithEvents PictureBox14 As PictureBox
    Friend WithEvents PictureBox29 As PictureBox
    Friend WithEvents ids As Label
    Friend WithEvents tiid As Label
    Friend WithEvents yuantiid As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents pf2 As Label
    Friend WithEvents pf4 As Label
    Friend WithEvents pf6 As Label
    Friend WithEvents pf8 As Label
    Friend WithEvents dx1 As Label
    Friend WithEvents dx2 As Label
    Friend WithEvents dx3 As Label
    Friend WithEvents dx4 As Label
    Friend WithEvents dx5 As Label
    Friend WithEvents dx6 As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents ClockTimer As System.Windows.Forms.Timer
    Friend WithEvents SubmitTimer As System.Windows.Forms.Timer
    Friend WithEvents NextTimer As System.Windows.Forms.Timer
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents Button17 As Button
    Friend WithEvents Button18 As Button
    Friend WithEvents Button19 As Button
    Friend WithEvents Button20 As Button
    Friend WithEvents Button21 As Button
    Friend WithEvents Button22 As Button
    Friend WithEvents Button23 As Button
    Friend WithEvents Button25 As Button
    Friend WithEvents StartButton As Button
    Friend WithEvents AffixBtn As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents Panel8 As Panel
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Panel10 As Panel
    Friend WithEvents Panel17 As Panel
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents LinkLabel3 As LinkLabel
    Friend WithEvents LinkLabel4 As LinkLabel
    Friend WithEvents LinkLabel5 As LinkLabel
    Friend WithEvents WebBrowser1 As WebBrowser

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ListView1 = New ListView
        Me.ListView2 = New ListView
        Me.PictureBox1 = New PictureBox
        Me.PictureBox2 = New PictureBox
        Me.PictureBox3 = New PictureBox
        Me.PictureBox4 = New PictureBox
        Me.PictureBox5 = New PictureBox
        Me.PictureBox6 = New PictureBox
        Me.PictureBox7 = New PictureBox
        Me.PictureBox8 = New PictureBox
        Me.PictureBox9 = New PictureBox
        Me.PictureBox10 = New PictureBox
        Me.PictureBox11 = New PictureBox
        Me.PictureBox12 = New PictureBox
        Me.PictureBox13 = New PictureBox
        Me.PictureBox14 = New PictureBox
        Me.PictureBox29 = New PictureBox
        Me.ids = New Label
        Me.tiid = New Label
        Me.yuantiid = New Label
        Me.Label3 = New Label
        Me.Label5 = New Label
        Me.Label6 = New Label
        Me.Label9 = New Label
        Me.Label14 = New Label
        Me.Label21 = New Label
        Me.Label25 = New Label
        Me.Label41 = New Label
        Me.pf2 = New Label
        Me.pf4 = New Label
        Me.pf6 = New Label
        Me.pf8 = New Label
        Me.dx1 = New Label
        Me.dx2 = New Label
        Me.dx3 = New Label
        Me.dx4 = New Label
        Me.dx5 = New Label
        Me.dx6 = New Label
        Me.CheckBox1 = New CheckBox
        Me.ClockTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SubmitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.NextTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New Button
        Me.Button2 = New Button
        Me.Button3 = New Button
        Me.Button4 = New Button
        Me.Button6 = New Button
        Me.Button7 = New Button
        Me.Button8 = New Button
        Me.Button9 = New Button
        Me.Button10 = New Button
        Me.Button11 = New Button
        Me.Button12 = New Button
        Me.Button13 = New Button
        Me.Button14 = New Button
        Me.Button15 = New Button
        Me.Button16 = New Button
        Me.Button17 = New Button
        Me.Button18 = New Button
        Me.Button19 = New Button
        Me.Button20 = New Button
        Me.Button21 = New Button
        Me.Button22 = New Button
        Me.Button23 = New Button
        Me.Button25 = New Button
        Me.StartButton = New Button
        Me.AffixBtn = New Button
        Me.TextBox1 = New TextBox
        Me.TextBox3 = New TextBox
        Me.GroupBox1 = New GroupBox
        Me.GroupBox2 = New GroupBox
        Me.GroupBox3 = New GroupBox
        Me.GroupBox4 = New GroupBox
        Me.GroupBox9 = New GroupBox
        Me.GroupBox10 = New GroupBox
        Me.Panel8 = New Panel
        Me.Panel9 = New FlowLayoutPanel
        Me.Panel10 = New Panel
        Me.Panel17 = New Panel
        Me.ProgressBar1 = New ProgressBar
        Me.ColorDialog1 = New ColorDialog
        Me.TrackBar1 = New TrackBar
        Me.LinkLabel1 = New LinkLabel
        Me.LinkLabel2 = New LinkLabel
        Me.LinkLabel3 = New LinkLabel
        Me.LinkLabel4 = New LinkLabel
        Me.LinkLabel5 = New LinkLabel
        Me.WebBrowser1 = New WebBrowser
        Me.ComboBox1 = New ComboBox
        Me.ListView1.Name = "ListView1"
        Me.ListView2.Name = "ListView2"
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox29.Name = "PictureBox29"
        Me.ids.Name = "ids"
        Me.tiid.Name = "tiid"
        Me.yuantiid.Name = "yuantiid"
        Me.Label3.Name = "Label3"
        Me.Label5.Name = "Label5"
        Me.Label6.Name = "Label6"
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Label9"
        Me.Label9.AutoSize = True
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Label14"
        Me.Label14.AutoSize = True
        Me.Label21.Name = "Label21"
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "Label25"
        Me.Label25.AutoSize = True
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "Label41"
        Me.Label41.AutoSize = True
        Me.pf2.Name = "pf2"
        Me.pf2.Text = "pf2"
        Me.pf2.AutoSize = True
        Me.pf4.Name = "pf4"
        Me.pf4.Text = "pf4"
        Me.pf4.AutoSize = True
        Me.pf6.Name = "pf6"
        Me.pf6.Text = "pf6"
        Me.pf6.AutoSize = True
        Me.pf8.Name = "pf8"
        Me.pf8.Text = "pf8"
        Me.pf8.AutoSize = True
        Me.dx1.Name = "dx1"
        Me.dx2.Name = "dx2"
        Me.dx3.Name = "dx3"
        Me.dx4.Name = "dx4"
        Me.dx5.Name = "dx5"
        Me.dx6.Name = "dx6"
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.AutoSize = True
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Button1"
        Me.Button1.AutoSize = True
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Button2"
        Me.Button2.AutoSize = True
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Button3"
        Me.Button3.AutoSize = True
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "Button4"
        Me.Button4.AutoSize = True
        Me.Button6.Name = "Button6"
        Me.Button6.Text = "Button6"
        Me.Button6.AutoSize = True
        Me.Button7.Name = "Button7"
        Me.Button7.Text = "Button7"
        Me.Button7.AutoSize = True
        Me.Button8.Name = "Button8"
        Me.Button8.Text = "Button8"
        Me.Button8.AutoSize = True
        Me.Button9.Name = "Button9"
        Me.Button9.Text = "Button9"
        Me.Button9.AutoSize = True
        Me.Button10.Name = "Button10"
        Me.Button10.Text = "Button10"
        Me.Button10.AutoSize = True
        Me.Button11.Name = "Button11"
        Me.Button12.Name = "Button12"
        Me.Button13.Name = "Button13"
        Me.Button13.Text = "Button13"
        Me.Button13.AutoSize = True
        Me.Button14.Name = "Button14"
        Me.Button14.Text = "Button14"
        Me.Button14.AutoSize = True
        Me.Button15.Name = "Button15"
        Me.Button15.Text = "Button15"
        Me.Button15.AutoSize = True
        Me.Button16.Name = "Button16"
        Me.Button16.Text = "Button16"
        Me.Button16.AutoSize = True
        Me.Button17.Name = "Button17"
        Me.Button17.Text = "Button17"
        Me.Button17.AutoSize = True
        Me.Button18.Name = "Button18"
        Me.Button18.Text = "Button18"
        Me.Button18.AutoSize = True
        Me.Button19.Name = "Button19"
        Me.Button19.Text = "Button19"
        Me.Button19.AutoSize = True
        Me.Button20.Name = "Button20"
        Me.Button20.Text = "Button20"
        Me.Button20.AutoSize = True
        Me.Button21.Name = "Button21"
        Me.Button21.Text = "Button21"
        Me.Button21.AutoSize = True
        Me.Button22.Name = "Button22"
        Me.Button22.Text = "Button22"
        Me.Button22.AutoSize = True
        Me.Button23.Name = "Button23"
        Me.Button23.Text = "Button23"
        Me.Button23.AutoSize = True
        Me.Button25.Name = "Button25"
        Me.Button25.Text = "Button25"
        Me.Button25.AutoSize = True
        Me.StartButton.Name = "StartButton"
        Me.AffixBtn.Name = "AffixBtn"
        Me.AffixBtn.Text = "AffixBtn"
        Me.AffixBtn.AutoSize = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox3.Name = "TextBox3"
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Text = "GroupBox1"
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Text = "GroupBox2"
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Text = "GroupBox3"
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Text = "GroupBox4"
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Text = "GroupBox9"
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Text = "GroupBox10"
        Me.Panel8.Name = "Panel8"
        Me.Panel9.Name = "Panel9"
        Me.Panel10.Name = "Panel10"
        Me.Panel17.Name = "Panel17"
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.TrackBar1.Name = "TrackBar1"
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Text = "LinkLabel1"
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Text = "LinkLabel2"
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Text = "LinkLabel4"
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Text = "LinkLabel5"
        Me.LinkLabel5.AutoSize = True
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.ComboBox1.Name = "ComboBox1"
        Me.SuspendLayout()
        ' Numbers the code does arithmetic with start at 0; the clock starts at 00:00:00.
        For Each l As Label In New Label() {ids, tiid, yuantiid, Label5, Label6, Label21, dx1, dx2, dx3, dx4, dx5, dx6}
            l.Text = "0"
            l.AutoSize = True
        Next
        Me.Label3.Text = "00:00:00"
        Me.Label3.AutoSize = True
        Me.ClockTimer.Interval = 1000
        Me.SubmitTimer.Interval = 100
        Me.NextTimer.Interval = 1000
        Me.StartButton.Text = "开始考试"
        Me.Button11.Text = "点击缩放"
        Me.Button12.Text = clsDll.u3Str(2828)
        Me.LinkLabel3.Text = "下列选项中，哪些是对的(多选)"
        Me.LinkLabel3.AutoSize = True
        ' Toolbar: the exam's buttons and counters (hidden while marking).
        Me.Panel9.Dock = DockStyle.Top
        Me.Panel9.Height = 64
        Me.Panel9.Controls.AddRange(New Control() {StartButton, Button6, Button7, Button9, CheckBox1, Label3, Label5, Label6, ids, tiid, yuantiid, Label21, Button3, Button10, Button11, Button13, Button15, Button25, Button21, Button22, Button23, LinkLabel1, LinkLabel2, LinkLabel4, LinkLabel5})
        Me.Panel10.Dock = DockStyle.Top
        Me.Panel10.Height = 24
        Me.Panel10.Visible = False
        Me.ProgressBar1.Dock = DockStyle.Fill
        Me.Panel10.Controls.Add(ProgressBar1)
        Me.ListView1.Dock = DockStyle.Left
        Me.ListView1.Width = 160
        Me.ListView1.View = View.List
        Me.ListView1.MultiSelect = False
        Me.ListView1.HideSelection = False
        Me.WebBrowser1.Dock = DockStyle.Fill
        ' Answer areas: single choice, judge and fill-in, multiple choice.
        Me.GroupBox1.Dock = DockStyle.Bottom
        Me.GroupBox1.Height = 70
        Me.GroupBox2.Dock = DockStyle.Bottom
        Me.GroupBox2.Height = 70
        Me.GroupBox3.Dock = DockStyle.Bottom
        Me.GroupBox3.Height = 100
        Dim x As Integer = 8
        For Each p As PictureBox In New PictureBox() {PictureBox1, PictureBox2, PictureBox3, PictureBox4, PictureBox5, PictureBox6}
            p.SetBounds(x, 18, 48, 48)
            x += 56
        Next
        Me.GroupBox1.Controls.AddRange(New Control() {PictureBox1, PictureBox2, PictureBox3, PictureBox4, PictureBox5, PictureBox6})
        Me.PictureBox7.SetBounds(8, 18, 48, 48)
        Me.PictureBox8.SetBounds(64, 18, 48, 48)
        Me.TextBox3.SetBounds(130, 28, 300, 24)
        Me.Button12.SetBounds(440, 26, 90, 28)
        Me.Button2.SetBounds(540, 26, 90, 28)
        Me.Button4.SetBounds(640, 26, 90, 28)
        Me.GroupBox2.Controls.AddRange(New Control() {PictureBox7, PictureBox8, TextBox3, Button12, Button2, Button4})
        x = 8
        Dim flags As Label() = {dx1, dx2, dx3, dx4, dx5, dx6}
        Dim boxes As PictureBox() = {PictureBox9, PictureBox10, PictureBox11, PictureBox12, PictureBox13, PictureBox14}
        For i As Integer = 0 To 5
            boxes(i).SetBounds(x, 36, 48, 48)
            flags(i).Location = New Point(x, 86)
            x += 56
        Next
        Me.LinkLabel3.Location = New Point(8, 16)
        Me.PictureBox29.SetBounds(x, 36, 24, 24)
        Me.Label41.Location = New Point(x + 28, 40)
        Me.AffixBtn.SetBounds(x + 140, 40, 90, 28)
        Me.GroupBox3.Controls.AddRange(New Control() {LinkLabel3, PictureBox29, Label41, AffixBtn})
        Me.GroupBox3.Controls.AddRange(boxes)
        Me.GroupBox3.Controls.AddRange(flags)
        ' Results of the hand-in.
        Me.GroupBox4.Dock = DockStyle.Right
        Me.GroupBox4.Width = 380
        Me.GroupBox4.Visible = False
        Me.ListView2.SetBounds(8, 110, 364, 300)
        Me.ListView2.View = View.Details
        Me.ListView2.Columns.Add("ListView2", 160)
        Me.ListView2.Columns.Add("", 60)
        Me.ListView2.Columns.Add("", 60)
        Me.ListView2.Columns.Add("", 60)
        Dim y As Integer = 18
        For Each l As Label In New Label() {Label14, pf2, pf4, pf6, pf8, Label25}
            l.SetBounds(8, y, 360, 14)
            y += 15
        Next
        Me.Panel17.SetBounds(8, 420, 364, 36)
        Me.Panel17.Visible = False
        Me.Button1.SetBounds(0, 4, 120, 28)
        Me.Panel17.Controls.Add(Button1)
        Me.GroupBox4.Controls.AddRange(New Control() {Label14, pf2, pf4, pf6, pf8, Label25, ListView2, Panel17})
        ' Font settings, the fill-in answer box and the shortcut panel float over the page.
        Me.GroupBox9.SetBounds(240, 80, 380, 200)
        Me.GroupBox9.Visible = False
        Me.ComboBox1.SetBounds(8, 20, 200, 24)
        Me.TrackBar1.SetBounds(8, 50, 200, 40)
        Me.TrackBar1.Minimum = 4
        Me.TrackBar1.Maximum = 20
        Me.TrackBar1.Value = 8
        Me.Label9.SetBounds(220, 20, 150, 70)
        x = 8
        For Each b As Button In New Button() {Button16, Button17, Button18, Button19, Button20}
            b.SetBounds(x, 150, 70, 28)
            x += 74
        Next
        Me.GroupBox9.Controls.AddRange(New Control() {ComboBox1, TrackBar1, Label9, Button16, Button17, Button18, Button19, Button20})
        Me.GroupBox10.SetBounds(240, 300, 420, 160)
        Me.GroupBox10.Visible = False
        Me.TextBox1.SetBounds(8, 20, 404, 100)
        Me.TextBox1.Multiline = True
        Me.Button8.SetBounds(8, 124, 80, 28)
        Me.GroupBox10.Controls.AddRange(New Control() {TextBox1, Button8})
        Me.Panel8.SetBounds(200, 100, 400, 300)
        Me.Panel8.Visible = False
        Me.Panel8.BackgroundImageLayout = ImageLayout.Stretch
        Me.Button14.SetBounds(8, 264, 90, 28)
        Me.Panel8.Controls.Add(Button14)
        Me.Controls.AddRange(New Control() {GroupBox9, GroupBox10, Panel8, WebBrowser1, GroupBox4, ListView1, GroupBox3, GroupBox2, GroupBox1, Panel10, Panel9})
        Me.ClientSize = New Size(1000, 680)
        Me.Text = "mo4"
        ' Handlers wired here instead of with a Handles clause.
        AddHandler Me.ClockTimer.Tick, AddressOf ClockTimer_Tick
        AddHandler Me.SubmitTimer.Tick, AddressOf SubmitAnswers
        AddHandler Me.NextTimer.Tick, AddressOf NextTimer_Tick
        AddHandler Me.AffixBtn.Click, AddressOf AffixBtn_Click
        AddHandler Me.Button12.Click, AddressOf Button12_Click
        AddHandler Me.Button2.Click, AddressOf whuxuan
        AddHandler Me.Button4.Click, AddressOf whuxuan2
        AddHandler Me.Button8.Click, AddressOf CloseGroupBox10
        AddHandler Me.Button11.Click, AddressOf ToggleSuoFang
        AddHandler Me.Button3.Click, AddressOf DeleteCuoTi
        AddHandler Me.Button14.Click, AddressOf SetShunXu
        AddHandler Me.LinkLabel2.LinkClicked, AddressOf ShowKuaiJieJian
        AddHandler Me.Panel8.Click, AddressOf HidePanel8
        AddHandler Me.Button13.Click, AddressOf ShowYaoShi
        AddHandler Me.Button10.Click, AddressOf ShowFontSettings
        AddHandler Me.Button16.Click, AddressOf ChooseForeColor
        AddHandler Me.Button17.Click, AddressOf ChooseBackColor
        AddHandler Me.Button18.Click, AddressOf ApplyFont
        AddHandler Me.Button19.Click, AddressOf CloseGroupBox9
        AddHandler Me.Button20.Click, AddressOf zixingTextBoxText
        AddHandler Me.LinkLabel4.LinkClicked, AddressOf Zdy
        AddHandler Me.ComboBox1.SelectedIndexChanged, AddressOf comboboxfont
        AddHandler Me.TrackBar1.Scroll, AddressOf comboboxfont
        AddHandler Me.LinkLabel3.LinkClicked, AddressOf duoxuan
        AddHandler Me.LinkLabel5.LinkClicked, AddressOf jia
        AddHandler Me.TextBox1.Click, AddressOf TextBox1_Click
        AddHandler Me.TextBox1.TextChanged, AddressOf TextBox1_TextChanged
        AddHandler Me.FormClosed, AddressOf exitac
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
