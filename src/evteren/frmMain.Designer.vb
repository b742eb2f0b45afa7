Namespace evteren
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.主操作面板 = New System.Windows.Forms.ToolStripMenuItem()
        Me.设置 = New System.Windows.Forms.ToolStripMenuItem()
        Me.符号 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnMo4 = New System.Windows.Forms.Button()
        Me.btnMo5 = New System.Windows.Forms.Button()
        Me.btnShuli = New System.Windows.Forms.Button()
        Me.btnSetpwd = New System.Windows.Forms.Button()
        Me.btnGetid = New System.Windows.Forms.Button()
        Me.cmdKaoQin = New System.Windows.Forms.Button()
        Me.btnButton44 = New System.Windows.Forms.Button()
        Me.cmdShiyongxinte = New System.Windows.Forms.Button()
        Me.btnDuihuan = New System.Windows.Forms.Button()
        Me.cmdSendInfo = New System.Windows.Forms.Button()
        Me.cmd_ll = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker4 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker5 = New System.ComponentModel.BackgroundWorker()
        Me.MenuStrip1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.主操作面板, Me.设置, Me.符号})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.主操作面板.Name = "主操作面板"
        Me.主操作面板.Text = "主操作面板"
        Me.设置.Name = "设置"
        Me.设置.Text = "设置"
        Me.符号.Name = "符号"
        Me.符号.Text = "符号"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        For Each b As System.Windows.Forms.Button In New System.Windows.Forms.Button() {Me.btnMo4, Me.btnMo5, Me.btnShuli, Me.btnSetpwd, Me.btnGetid, Me.cmdKaoQin, Me.btnButton44, Me.cmdShiyongxinte, Me.btnDuihuan, Me.cmdSendInfo, Me.cmd_ll}
            b.AutoSize = True
            Me.FlowLayoutPanel1.Controls.Add(b)
        Next
        Me.btnMo4.Name = "btnMo4"
        Me.btnMo4.Text = "btnMo4"
        Me.btnMo5.Name = "btnMo5"
        Me.btnMo5.Text = "btnMo5"
        Me.btnShuli.Name = "btnShuli"
        Me.btnShuli.Text = "btnShuli"
        Me.btnSetpwd.Name = "btnSetpwd"
        Me.btnSetpwd.Text = "btnSetpwd"
        Me.btnGetid.Name = "btnGetid"
        Me.btnGetid.Text = "btnGetid"
        Me.cmdKaoQin.Name = "cmdKaoQin"
        Me.cmdKaoQin.Text = "cmdKaoQin"
        Me.btnButton44.Name = "btnButton44"
        Me.btnButton44.Text = "btnButton44"
        Me.cmdShiyongxinte.Name = "cmdShiyongxinte"
        Me.cmdShiyongxinte.Text = "cmdShiyongxinte"
        Me.btnDuihuan.Name = "btnDuihuan"
        Me.btnDuihuan.Text = "btnDuihuan"
        Me.cmdSendInfo.Name = "cmdSendInfo"
        Me.cmdSendInfo.Text = "cmdSendInfo"
        Me.cmd_ll.Name = "cmd_ll"
        Me.cmd_ll.Text = "cmd_ll"
        Me.FlowLayoutPanel1.Controls.Add(Me.Label1)
        '
        'Label1 (the notice badge)
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser2.Name = "WebBrowser2"
        '
        'Timer5
        '
        Me.Timer5.Interval = 1000
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.WebBrowser2)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "frmMain"
        AddHandler Me.BackgroundWorker5.RunWorkerCompleted, AddressOf Me.BackgroundWorker5_RunWorkerCompleted
        AddHandler Me.BackgroundWorker4.DoWork, AddressOf Me.BackgroundWorker1_DoWork
        AddHandler Me.BackgroundWorker4.RunWorkerCompleted, AddressOf Me.BackgroundWorker1_RunWorkerCompleted
        AddHandler Me.Timer5.Tick, AddressOf Me.Timer5_Tick
        AddHandler Me.主操作面板.Click, AddressOf Me.主操作面板_Click
        AddHandler Me.设置.Click, AddressOf Me.设置_Click
        AddHandler Me.符号.Click, AddressOf Me.符号_Click
        AddHandler Me.cmd_ll.Click, AddressOf Me.cmd_ll_Click
        AddHandler Me.btnShuli.Click, AddressOf Me.btnShuli_Click
        AddHandler Me.btnSetpwd.Click, AddressOf Me.setpwd
        AddHandler Me.btnGetid.Click, AddressOf Me.getid
        AddHandler Me.cmdKaoQin.Click, AddressOf Me.btnKaoQin
        AddHandler Me.btnButton44.Click, AddressOf Me.button44
        AddHandler Me.cmdShiyongxinte.Click, AddressOf Me.btnshiyongxinte
        AddHandler Me.btnDuihuan.Click, AddressOf Me.CmdDuihuan
        AddHandler Me.cmdSendInfo.Click, AddressOf Me.btnSendInfo
        Me.MenuStrip1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 主操作面板 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 设置 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 符号 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnMo4 As System.Windows.Forms.Button
    Friend WithEvents btnMo5 As System.Windows.Forms.Button
    Friend WithEvents btnShuli As System.Windows.Forms.Button
    Friend WithEvents btnSetpwd As System.Windows.Forms.Button
    Friend WithEvents btnGetid As System.Windows.Forms.Button
    Friend WithEvents cmdKaoQin As System.Windows.Forms.Button
    Friend WithEvents btnButton44 As System.Windows.Forms.Button
    Friend WithEvents cmdShiyongxinte As System.Windows.Forms.Button
    Friend WithEvents btnDuihuan As System.Windows.Forms.Button
    Friend WithEvents cmdSendInfo As System.Windows.Forms.Button
    Friend WithEvents cmd_ll As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker4 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker5 As System.ComponentModel.BackgroundWorker
End Class
End Namespace
