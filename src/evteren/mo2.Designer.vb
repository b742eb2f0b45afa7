Namespace evteren
Partial Public Class mo2
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents TitleBar As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents btnClose As MyButton
    Friend WithEvents btnMin As MyButton
    Friend WithEvents m As System.Windows.Forms.Panel
    Friend WithEvents TopMenu As System.Windows.Forms.Panel
    Friend WithEvents LinkWeb As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkXl As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Listqu As System.Windows.Forms.ListBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents md As System.Windows.Forms.Panel
    Friend WithEvents DelJuan As System.Windows.Forms.Button
    Friend WithEvents ClearJuan As System.Windows.Forms.Button
    Friend WithEvents OpenAn As System.Windows.Forms.Button
    Friend WithEvents DownSelected As System.Windows.Forms.Button
    Friend WithEvents DownAll As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents fix As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TitleBar = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.btnClose = New MyButton()
        Me.btnMin = New MyButton()
        Me.m = New System.Windows.Forms.Panel()
        Me.TopMenu = New System.Windows.Forms.Panel()
        Me.LinkWeb = New System.Windows.Forms.LinkLabel()
        Me.LinkXl = New System.Windows.Forms.LinkLabel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Listqu = New System.Windows.Forms.ListBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.md = New System.Windows.Forms.Panel()
        Me.DelJuan = New System.Windows.Forms.Button()
        Me.ClearJuan = New System.Windows.Forms.Button()
        Me.OpenAn = New System.Windows.Forms.Button()
        Me.DownSelected = New System.Windows.Forms.Button()
        Me.DownAll = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.fix = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Title bar (skinned by InitSkinMenu)
        '
        Me.TitleBar.Name = "TitleBar"
        Me.TitleBar.Size = New System.Drawing.Size(20, 20)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Text = "mo2"
        Me.TitleLabel.AutoSize = True
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(30, 24)
        Me.btnClose.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.btnMin.Name = "btnMin"
        Me.btnMin.Size = New System.Drawing.Size(30, 24)
        Me.btnMin.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        '
        'm: the top bar (TopMenu drags the window; links, notice badge, quick list)
        '
        Me.LinkWeb.Name = "LinkWeb"
        Me.LinkWeb.Text = "LinkWeb"
        Me.LinkWeb.AutoSize = True
        Me.LinkWeb.Location = New System.Drawing.Point(8, 36)
        Me.LinkXl.Name = "LinkXl"
        Me.LinkXl.Text = "LinkXl"
        Me.LinkXl.AutoSize = True
        Me.LinkXl.Location = New System.Drawing.Point(100, 36)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.BackColor = Color.Red
        Me.Panel4.Size = New System.Drawing.Size(8, 8)
        Me.Panel4.Location = New System.Drawing.Point(70, 34)
        Me.Listqu.Name = "Listqu"
        Me.Listqu.Size = New System.Drawing.Size(120, 40)
        Me.Listqu.Location = New System.Drawing.Point(200, 30)
        Me.TopMenu.Name = "TopMenu"
        Me.TopMenu.Dock = DockStyle.Fill
        Me.TopMenu.Controls.AddRange(New Control() {Me.LinkWeb, Me.LinkXl, Me.Panel4, Me.Listqu})
        Me.m.Name = "m"
        Me.m.Location = New System.Drawing.Point(2, 2)
        Me.m.Size = New System.Drawing.Size(596, 72)
        Me.m.Controls.Add(Me.TopMenu)
        '
        'ListView1: the papers (name, id, details)
        '
        Me.ListView1.Name = "ListView1"
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Columns.Add("ListView1", 240)
        Me.ListView1.Columns.Add("", 120)
        Me.ListView1.Columns.Add("", 200)
        Me.ListView1.Location = New System.Drawing.Point(2, 76)
        Me.ListView1.Size = New System.Drawing.Size(596, 282)
        Me.ListView1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        '
        'md: the bottom bar with the paper buttons
        '
        Dim x As Integer = 4
        For Each b As Button In New Button() {Me.DelJuan, Me.ClearJuan, Me.OpenAn, Me.DownSelected, Me.DownAll, Me.Button1, Me.fix}
            b.Location = New System.Drawing.Point(x, 5)
            b.Size = New System.Drawing.Size(80, 26)
            x += 84
        Next
        Me.DelJuan.Name = "DelJuan"
        Me.DelJuan.Text = "DelJuan"
        Me.ClearJuan.Name = "ClearJuan"
        Me.ClearJuan.Text = "ClearJuan"
        Me.OpenAn.Name = "OpenAn"
        Me.OpenAn.Text = "OpenAn"
        Me.DownSelected.Name = "DownSelected"
        Me.DownSelected.Text = "DownSelected"
        Me.DownAll.Name = "DownAll"
        Me.DownAll.Text = "DownAll"
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Button1"
        Me.fix.Name = "fix"
        Me.fix.Text = "fix"
        Me.md.Name = "md"
        Me.md.Size = New System.Drawing.Size(596, 36)
        Me.md.Location = New System.Drawing.Point(2, 362)
        Me.md.Controls.AddRange(New Control() {Me.DelJuan, Me.ClearJuan, Me.OpenAn, Me.DownSelected, Me.DownAll, Me.Button1, Me.fix})
        '
        'mo2
        '
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.AddRange(New Control() {Me.TitleBar, Me.TitleLabel, Me.btnClose, Me.btnMin, Me.m, Me.ListView1, Me.md})
        Me.Name = "mo2"
        Me.Text = "mo2"
        Me.StartPosition = FormStartPosition.CenterScreen
        AddHandler Me.LinkWeb.LinkClicked, AddressOf Me.LinkWeb_LinkClicked
        AddHandler Me.LinkXl.LinkClicked, AddressOf Me.LinkXl_LinkClicked
        AddHandler Me.DelJuan.Click, AddressOf Me.DelJuan_Click
        AddHandler Me.ClearJuan.Click, AddressOf Me.ClearJuan_Click
        AddHandler Me.OpenAn.Click, AddressOf Me.OpenAn_Click
        AddHandler Me.DownSelected.Click, AddressOf Me.DownSelected_Click
        AddHandler Me.DownAll.Click, AddressOf Me.DownAll_Click
        AddHandler Me.TopMenu.MouseDown, AddressOf Me.TopMenu_MouseDown
        AddHandler Me.Button1.Click, AddressOf Me.Button1_Click
        AddHandler Me.fix.Click, AddressOf Me.fix_Click
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
End Namespace
