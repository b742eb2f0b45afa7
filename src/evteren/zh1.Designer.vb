Namespace evteren
Partial Public Class zh1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 清空ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents l97 As System.Windows.Forms.Label
    Friend WithEvents l98 As System.Windows.Forms.Label
    Friend WithEvents l99 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents guanbixiaojianpan As System.Windows.Forms.Button
    Friend WithEvents HidePanel2 As System.Windows.Forms.Button
    Friend WithEvents HidePanel3 As System.Windows.Forms.Button
    Friend WithEvents OpenUnitSelect As System.Windows.Forms.LinkLabel
    Friend WithEvents OpenGo As System.Windows.Forms.LinkLabel
    Friend WithEvents GenerateByCount As System.Windows.Forms.Button
    Friend WithEvents PrintPaper As System.Windows.Forms.Button
    Friend WithEvents DragForm As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.清空ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.l97 = New System.Windows.Forms.Label()
        Me.l98 = New System.Windows.Forms.Label()
        Me.l99 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.guanbixiaojianpan = New System.Windows.Forms.Button()
        Me.HidePanel2 = New System.Windows.Forms.Button()
        Me.HidePanel3 = New System.Windows.Forms.Button()
        Me.OpenUnitSelect = New System.Windows.Forms.LinkLabel()
        Me.OpenGo = New System.Windows.Forms.LinkLabel()
        Me.GenerateByCount = New System.Windows.Forms.Button()
        Me.PrintPaper = New System.Windows.Forms.Button()
        Me.DragForm = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'ListView1: the knowledge-point tree (name, kind|value, count, rate)
        '
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.MultiSelect = False
        Me.ListView1.Columns.Add("ListView1", 260)
        Me.ListView1.Columns.Add("", 0)
        Me.ListView1.Columns.Add("", 80)
        Me.ListView1.Columns.Add("", 80)
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Location = New System.Drawing.Point(12, 70)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(520, 330)
        Me.ListView1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.ContextMenuStrip1.Items.Add(Me.清空ToolStripMenuItem)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.清空ToolStripMenuItem.Name = "清空ToolStripMenuItem"
        Me.清空ToolStripMenuItem.Text = "清空"
        '
        'Filter labels: the whole range until a choice narrows it
        '
        Me.l97.Name = "l97"
        Me.l97.Text = StringTable.Decode(4404)
        Me.l97.Location = New System.Drawing.Point(12, 10)
        Me.l97.AutoSize = True
        Me.l98.Name = "l98"
        Me.l98.Text = StringTable.Decode(4404)
        Me.l98.Location = New System.Drawing.Point(112, 10)
        Me.l98.AutoSize = True
        Me.l99.Name = "l99"
        Me.l99.Text = StringTable.Decode(4404)
        Me.l99.Location = New System.Drawing.Point(212, 10)
        Me.l99.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 40)
        Me.Label1.AutoSize = True
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Label3"
        Me.Label3.Location = New System.Drawing.Point(112, 40)
        Me.Label3.AutoSize = True
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Label6"
        Me.Label6.Location = New System.Drawing.Point(212, 40)
        Me.Label6.AutoSize = True
        '
        'Panel4: the question count of a new paper
        '
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Text = "RadioButton1"
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 8)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Text = "RadioButton2"
        Me.RadioButton2.Location = New System.Drawing.Point(8, 32)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Text = "RadioButton3"
        Me.RadioButton3.Location = New System.Drawing.Point(8, 56)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Text = "RadioButton4"
        Me.RadioButton4.Location = New System.Drawing.Point(8, 80)
        Me.Panel4.Controls.AddRange(New Control() {Me.RadioButton1, Me.RadioButton2, Me.RadioButton3, Me.RadioButton4})
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Location = New System.Drawing.Point(540, 70)
        Me.Panel4.Size = New System.Drawing.Size(150, 110)
        Me.Panel4.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        '
        'Panel6: the catalogue's links and paper buttons
        '
        Me.OpenUnitSelect.Name = "OpenUnitSelect"
        Me.OpenUnitSelect.Text = "OpenUnitSelect"
        Me.OpenUnitSelect.Location = New System.Drawing.Point(8, 8)
        Me.OpenUnitSelect.AutoSize = True
        Me.OpenGo.Name = "OpenGo"
        Me.OpenGo.Text = "OpenGo"
        Me.OpenGo.Location = New System.Drawing.Point(8, 32)
        Me.OpenGo.AutoSize = True
        Me.GenerateByCount.Name = "GenerateByCount"
        Me.GenerateByCount.Text = "GenerateByCount"
        Me.GenerateByCount.Location = New System.Drawing.Point(8, 56)
        Me.GenerateByCount.Size = New System.Drawing.Size(134, 24)
        Me.PrintPaper.Name = "PrintPaper"
        Me.PrintPaper.Text = "PrintPaper"
        Me.PrintPaper.Location = New System.Drawing.Point(8, 86)
        Me.PrintPaper.Size = New System.Drawing.Size(134, 24)
        Me.Panel6.Controls.AddRange(New Control() {Me.OpenUnitSelect, Me.OpenGo, Me.GenerateByCount, Me.PrintPaper})
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Location = New System.Drawing.Point(540, 190)
        Me.Panel6.Size = New System.Drawing.Size(150, 120)
        Me.Panel6.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        '
        'Panel2, Panel3: tips, shown by ShowTips while the settings ask for them
        '
        Me.HidePanel2.Name = "HidePanel2"
        Me.HidePanel2.Text = "HidePanel2"
        Me.HidePanel2.Dock = DockStyle.Right
        Me.Panel2.Controls.Add(Me.HidePanel2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Location = New System.Drawing.Point(12, 406)
        Me.Panel2.Size = New System.Drawing.Size(330, 28)
        Me.Panel2.Visible = False
        Me.HidePanel3.Name = "HidePanel3"
        Me.HidePanel3.Text = "HidePanel3"
        Me.HidePanel3.Dock = DockStyle.Right
        Me.Panel3.Controls.Add(Me.HidePanel3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Location = New System.Drawing.Point(350, 406)
        Me.Panel3.Size = New System.Drawing.Size(330, 28)
        Me.Panel3.Visible = False
        '
        'Panel8: the small keyboard, closed by guanbixiaojianpan
        '
        Me.guanbixiaojianpan.Name = "guanbixiaojianpan"
        Me.guanbixiaojianpan.Text = "guanbixiaojianpan"
        Me.guanbixiaojianpan.Dock = DockStyle.Top
        Me.Panel8.Controls.Add(Me.guanbixiaojianpan)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Location = New System.Drawing.Point(540, 320)
        Me.Panel8.Size = New System.Drawing.Size(150, 80)
        Me.Panel8.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        '
        'DragForm: the bottom-right resize grip
        '
        Me.DragForm.Name = "DragForm"
        Me.DragForm.Size = New System.Drawing.Size(14, 14)
        Me.DragForm.Location = New System.Drawing.Point(686, 436)
        Me.DragForm.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.DragForm.Cursor = Cursors.SizeNWSE
        '
        'zh1
        '
        Me.ClientSize = New System.Drawing.Size(700, 450)
        Me.Controls.AddRange(New Control() {Me.ListView1, Me.l97, Me.l98, Me.l99, Me.Label1, Me.Label3, Me.Label6, Me.Panel4, Me.Panel6, Me.Panel2, Me.Panel3, Me.Panel8, Me.DragForm})
        Me.Name = "zh1"
        Me.Text = "zh1"
        Me.StartPosition = FormStartPosition.CenterScreen
        AddHandler Me.OpenUnitSelect.LinkClicked, AddressOf Me.OpenUnitSelect_LinkClicked
        AddHandler Me.OpenGo.LinkClicked, AddressOf Me.OpenGo_LinkClicked
        AddHandler Me.GenerateByCount.Click, AddressOf Me.GenerateByCount_Click
        AddHandler Me.HidePanel2.Click, AddressOf Me.HidePanel2_Click
        AddHandler Me.HidePanel3.Click, AddressOf Me.HidePanel3_Click
        AddHandler Me.DragForm.MouseDown, AddressOf Me.DragForm_MouseDown
        AddHandler Me.Resize, AddressOf Me.Form_Resize
        AddHandler Me.PrintPaper.Click, AddressOf Me.PrintPaper_Click
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
End Namespace
