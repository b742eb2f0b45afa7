Namespace evteren
Partial Public Class mo5
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView1 As ListView
    Friend WithEvents ListView2 As ListView
    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents Panel1, Panel8, Panel9, Panel10, Panel17 As Panel
    Friend WithEvents GroupBox1, GroupBox2, GroupBox3, GroupBox4, GroupBox9, GroupBox10 As GroupBox
    Friend WithEvents PictureBox1, PictureBox2, PictureBox3, PictureBox4, PictureBox5, PictureBox6, PictureBox7 As PictureBox
    Friend WithEvents PictureBox8, PictureBox9, PictureBox10, PictureBox11, PictureBox12, PictureBox13, PictureBox14, PictureBox29 As PictureBox
    Friend WithEvents ids, tiid, yuantiid, Label3, Label5, Label6, Label9, Label14, Label21, Label25, Label41 As Label
    Friend WithEvents pf2, pf4, pf6, pf8, dx1, dx2, dx3, dx4, dx5, dx6 As Label
    Friend WithEvents Button1, Button2, Button3, Button6, Button7, Button8, Button9, Button10, Button11, Button12 As Button
    Friend WithEvents Button13, Button14, Button15, Button16, Button17, Button18, Button19, Button20, Button21, Button22, Button23 As Button
    Friend WithEvents LinkLabel1, LinkLabel2, LinkLabel3, LinkLabel4, LinkLabel5 As LinkLabel
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TextBox1, TextBox3 As TextBox
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents colorDlg As ColorDialog
    Friend WithEvents Timer1, p1, ClockTimer As Timer

    ''' <summary>
    ''' Places a control in its parent with the given bounds and caption (the control's own name
    ''' when the code gives it no text).
    ''' </summary>
    Private Shared Function Put(Of T As Control)(ByVal c As T, ByVal name As String, ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, Optional ByVal text As String = Nothing) As T
        c.Name = name
        If text <> "" OrElse text Is Nothing Then c.Text = If(text, name)
        c.SetBounds(x, y, w, h)
        parent.Controls.Add(c)
        Return c
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Timer1 = New Timer(components) With {.Interval = 1000}
        p1 = New Timer(components) With {.Interval = 100}
        ClockTimer = New Timer(components) With {.Interval = 1000}
        colorDlg = New ColorDialog()
        SuspendLayout()
        Text = "mo5"
        ClientSize = New Size(1000, 660)
        StartPosition = FormStartPosition.CenterScreen

        ' The question list, the page and the hidden state labels.
        ListView1 = Put(New ListView With {.View = View.List, .MultiSelect = False, .HideSelection = False, .FullRowSelect = True}, "ListView1", Me, 8, 8, 200, 600, "")
        Panel1 = Put(New Panel, "Panel1", Me, 216, 8, 560, 400, "")
        WebBrowser1 = Put(New WebBrowser With {.Dock = DockStyle.Top, .Height = 380}, "WebBrowser1", Panel1, 0, 0, 560, 380, "")
        ids = Put(New Label With {.Visible = False}, "ids", Me, 0, 0, 10, 10, "0")
        tiid = Put(New Label With {.Visible = False}, "tiid", Me, 0, 0, 10, 10, "0")
        yuantiid = Put(New Label With {.Visible = False}, "yuantiid", Me, 0, 0, 10, 10, "0")
        Label21 = Put(New Label With {.Visible = False}, "Label21", Me, 0, 0, 10, 10, "0")

        ' Single choice, judge, multiple choice and fill-in answers.
        GroupBox1 = Put(New GroupBox, "GroupBox1", Me, 216, 412, 560, 60)
        PictureBox1 = Put(New PictureBox, "PictureBox1", GroupBox1, 10, 18, 80, 36)
        PictureBox2 = Put(New PictureBox, "PictureBox2", GroupBox1, 100, 18, 80, 36)
        PictureBox3 = Put(New PictureBox, "PictureBox3", GroupBox1, 190, 18, 80, 36)
        PictureBox4 = Put(New PictureBox, "PictureBox4", GroupBox1, 280, 18, 80, 36)
        PictureBox5 = Put(New PictureBox, "PictureBox5", GroupBox1, 370, 18, 80, 36)
        PictureBox6 = Put(New PictureBox, "PictureBox6", GroupBox1, 460, 18, 80, 36)
        GroupBox2 = Put(New GroupBox, "GroupBox2", Me, 216, 476, 560, 60)
        PictureBox7 = Put(New PictureBox, "PictureBox7", GroupBox2, 10, 18, 80, 36)
        PictureBox8 = Put(New PictureBox, "PictureBox8", GroupBox2, 100, 18, 80, 36)
        GroupBox3 = Put(New GroupBox, "GroupBox3", Me, 216, 540, 560, 110)
        PictureBox9 = Put(New PictureBox, "PictureBox9", GroupBox3, 10, 18, 80, 36)
        PictureBox10 = Put(New PictureBox, "PictureBox10", GroupBox3, 100, 18, 80, 36)
        PictureBox11 = Put(New PictureBox, "PictureBox11", GroupBox3, 190, 18, 80, 36)
        PictureBox12 = Put(New PictureBox, "PictureBox12", GroupBox3, 280, 18, 80, 36)
        PictureBox13 = Put(New PictureBox, "PictureBox13", GroupBox3, 370, 18, 80, 36)
        PictureBox14 = Put(New PictureBox, "PictureBox14", GroupBox3, 460, 18, 80, 36)
        dx1 = Put(New Label With {.Visible = False}, "dx1", GroupBox3, 0, 0, 10, 10, "0")
        dx2 = Put(New Label With {.Visible = False}, "dx2", GroupBox3, 0, 0, 10, 10, "0")
        dx3 = Put(New Label With {.Visible = False}, "dx3", GroupBox3, 0, 0, 10, 10, "0")
        dx4 = Put(New Label With {.Visible = False}, "dx4", GroupBox3, 0, 0, 10, 10, "0")
        dx5 = Put(New Label With {.Visible = False}, "dx5", GroupBox3, 0, 0, 10, 10, "0")
        dx6 = Put(New Label With {.Visible = False}, "dx6", GroupBox3, 0, 0, 10, 10, "0")
        TextBox3 = Put(New TextBox, "TextBox3", GroupBox3, 10, 66, 300, 24, "")
        Button12 = Put(New Button, "Button12", GroupBox3, 320, 64, 90, 28, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(2828))
        LinkLabel5 = Put(New LinkLabel, "LinkLabel5", GroupBox3, 420, 70, 120, 20)

        ' The side bar: clock, counts, moving between questions, handing in and the tools.
        Label3 = Put(New Label, "Label3", Me, 784, 8, 200, 20)
        Label5 = Put(New Label, "Label5", Me, 784, 32, 90, 20, "0")
        Label6 = Put(New Label, "Label6", Me, 884, 32, 90, 20, "0")
        Button6 = Put(New Button, "Button6", Me, 784, 60, 96, 28)
        Button7 = Put(New Button, "Button7", Me, 888, 60, 96, 28)
        Button8 = Put(New Button, "Button8", Me, 784, 92, 96, 28)
        Button9 = Put(New Button, "Button9", Me, 888, 92, 96, 28)
        CheckBox1 = Put(New CheckBox, "CheckBox1", Me, 784, 124, 200, 24)
        Button11 = Put(New Button, "Button11", Me, 784, 152, 96, 28, "全屏阅读")
        Button16 = Put(New Button With {.BackColor = SystemColors.ControlText, .ForeColor = SystemColors.Control}, "Button16", Me, 888, 152, 96, 28)
        Button10 = Put(New Button, "Button10", Me, 784, 184, 96, 28)
        Button3 = Put(New Button, "Button3", Me, 888, 184, 96, 28)
        Button13 = Put(New Button, "Button13", Me, 784, 216, 96, 28)
        Button15 = Put(New Button, "Button15", Me, 888, 216, 96, 28)
        Button21 = Put(New Button With {.BackgroundImageLayout = ImageLayout.Zoom}, "Button21", Me, 784, 248, 64, 28)
        Button22 = Put(New Button With {.BackgroundImageLayout = ImageLayout.Zoom}, "Button22", Me, 852, 248, 64, 28)
        Button23 = Put(New Button With {.BackgroundImageLayout = ImageLayout.Zoom}, "Button23", Me, 920, 248, 64, 28)
        LinkLabel1 = Put(New LinkLabel, "LinkLabel1", Me, 784, 284, 96, 20)
        LinkLabel2 = Put(New LinkLabel, "LinkLabel2", Me, 888, 284, 96, 20)
        LinkLabel4 = Put(New LinkLabel, "LinkLabel4", Me, 784, 308, 96, 20)
        LinkLabel3 = Put(New LinkLabel, "LinkLabel3", Me, 888, 308, 96, 20, "更多小工具")
        PictureBox29 = Put(New PictureBox With {.Visible = False}, "PictureBox29", Me, 784, 332, 32, 32)
        Label41 = Put(New Label With {.Visible = False}, "Label41", Me, 820, 340, 120, 20)

        ' The reference answer of a fill-in question.
        GroupBox10 = Put(New GroupBox With {.Visible = False}, "GroupBox10", Me, 784, 370, 200, 120)
        TextBox1 = Put(New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill}, "TextBox1", GroupBox10, 0, 0, 200, 120, "")

        ' The shortcut-key picture.
        Panel8 = Put(New Panel With {.Visible = False, .BackgroundImageLayout = ImageLayout.Zoom}, "Panel8", Me, 216, 8, 560, 400, "")
        Button14 = Put(New Button, "Button14", Panel8, 450, 360, 100, 28)

        ' Fonts, colours and the page file.
        GroupBox9 = Put(New GroupBox With {.Visible = False}, "GroupBox9", Me, 300, 100, 400, 220)
        ComboBox1 = Put(New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}, "ComboBox1", GroupBox9, 10, 20, 180, 24, "")
        TrackBar1 = Put(New TrackBar With {.Minimum = 5, .Maximum = 20, .Value = 7}, "TrackBar1", GroupBox9, 200, 20, 190, 40, "")
        Label9 = Put(New Label, "Label9", GroupBox9, 10, 70, 380, 60)
        Button2 = Put(New Button, "Button2", GroupBox9, 10, 140, 70, 28)
        Button17 = Put(New Button, "Button17", GroupBox9, 88, 140, 70, 28)
        Button18 = Put(New Button, "Button18", GroupBox9, 166, 140, 70, 28)
        Button19 = Put(New Button, "Button19", GroupBox9, 244, 140, 70, 28)
        Button20 = Put(New Button, "Button20", GroupBox9, 322, 140, 70, 28)

        ' The results of marking.
        GroupBox4 = Put(New GroupBox With {.Visible = False}, "GroupBox4", Me, 216, 8, 560, 640)
        Panel9 = Put(New Panel, "Panel9", GroupBox4, 10, 20, 540, 40, "")
        ProgressBar1 = Put(New ProgressBar, "ProgressBar1", Panel9, 0, 8, 540, 24, "")
        Panel10 = Put(New Panel With {.Visible = False}, "Panel10", GroupBox4, 10, 20, 540, 560, "")
        pf2 = Put(New Label, "pf2", Panel10, 0, 0, 260, 20)
        Label14 = Put(New Label, "Label14", Panel10, 270, 0, 260, 20)
        pf4 = Put(New Label, "pf4", Panel10, 0, 24, 260, 20)
        Label25 = Put(New Label, "Label25", Panel10, 270, 24, 260, 20)
        pf6 = Put(New Label, "pf6", Panel10, 0, 48, 260, 20)
        pf8 = Put(New Label, "pf8", Panel10, 270, 48, 260, 20)
        ListView2 = Put(New ListView With {.View = View.Details, .FullRowSelect = True}, "ListView2", Panel10, 0, 76, 540, 480, "")
        ListView2.Columns.Add("ListView2", 240)
        ListView2.Columns.Add("", 90)
        ListView2.Columns.Add("", 90)
        ListView2.Columns.Add("", 90)
        Panel17 = Put(New Panel With {.Visible = False}, "Panel17", GroupBox4, 10, 590, 540, 40, "")
        Button1 = Put(New Button, "Button1", Panel17, 0, 6, 96, 28)
        ' The results, the shortcut picture and the settings show above the page.
        GroupBox4.BringToFront()
        Panel8.BringToFront()
        GroupBox9.BringToFront()

        AddHandler ClockTimer.Tick, AddressOf ClockTimer_Tick
        AddHandler Timer1.Tick, AddressOf Timer1_Tick
        AddHandler p1.Tick, AddressOf StartMarking
        AddHandler Button8.Click, AddressOf Button8_Click
        AddHandler Button12.Click, AddressOf Button12_Click
        AddHandler Button22.Click, AddressOf Button22_Click
        AddHandler Button11.Click, AddressOf Button11_Click
        AddHandler Button14.Click, AddressOf Button14_Click
        AddHandler Button16.Click, AddressOf Button16_Click
        AddHandler Button2.Click, AddressOf Button2_Click
        AddHandler Button17.Click, AddressOf Button17_Click
        AddHandler Button18.Click, AddressOf Button18_Click
        AddHandler Button19.Click, AddressOf Button19_Click
        AddHandler Button20.Click, AddressOf Button20_Click
        AddHandler ComboBox1.SelectedIndexChanged, AddressOf Button16_Click_1
        AddHandler TrackBar1.Scroll, AddressOf Button16_Click_1
        AddHandler Panel1.MouseDown, AddressOf Panel1_MouseDown
        AddHandler Panel8.MouseDown, AddressOf Panel8_MouseDown
        AddHandler LinkLabel1.LinkClicked, AddressOf LinkLabel1_LinkClicked
        AddHandler LinkLabel2.LinkClicked, AddressOf LinkLabel2_LinkClicked
        AddHandler LinkLabel3.LinkClicked, AddressOf LinkLabel3_LinkClicked_1
        AddHandler PictureBox29.Click, AddressOf LinkLabel3_LinkClicked
        AddHandler Label41.Click, AddressOf LinkLabel3_LinkClicked
        AddHandler LinkLabel4.LinkClicked, AddressOf LinkLabel4_LinkClicked
        AddHandler LinkLabel5.LinkClicked, AddressOf LinkLabel5_LinkClicked
        ResumeLayout(False)
    End Sub
End Class
End Namespace
