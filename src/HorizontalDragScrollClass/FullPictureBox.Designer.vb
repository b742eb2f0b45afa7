Namespace HorizontalDragScrollClass
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FullPictureBox
  Inherits System.Windows.Forms.UserControl

  'UserControl は dispose をオーバーライドしてコンポーネント
  'のクリーンアップを実行します。
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
      If Not (pictureBox_Renamed Is Nothing) Then
        pictureBox_Renamed.Dispose()
        pictureBox_Renamed = Nothing
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Windows フォーム デザイナで必要です。
  Private components As System.ComponentModel.IContainer

  'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
  'Windows フォーム デザイナを使用して変更できます。  
  'コード エディタを使って変更しないでください。
  Private WithEvents pictureBox_Renamed As System.Windows.Forms.PictureBox
  Private ContextMenuStrip_Renamed As ContextMenuStrip
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.pictureBox_Renamed = New PictureBox()
    Me.ContextMenuStrip_Renamed = New ContextMenuStrip(Me.components)
    CType(Me.pictureBox_Renamed, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'pictureBox_Renamed
    '
    Me.pictureBox_Renamed.Cursor = System.Windows.Forms.Cursors.Default
    Me.pictureBox_Renamed.Location = New System.Drawing.Point(25, 24)
    Me.pictureBox_Renamed.Name = "pictureBox_Renamed"
    Me.pictureBox_Renamed.Size = New System.Drawing.Size(249, 138)
    Me.pictureBox_Renamed.TabIndex = 0
    Me.pictureBox_Renamed.TabStop = False
    '
    'ContextMenuStrip_Renamed
    '
    Me.ContextMenuStrip_Renamed.Name = "ContextMenuStrip_Renamed"
    Me.ContextMenuStrip_Renamed.Size = New System.Drawing.Size(61, 4)
    '
    'FullPictureBox
    '
    Me.AutoScroll = True
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ContextMenuStrip = Me.ContextMenuStrip_Renamed
    Me.Controls.Add(Me.pictureBox_Renamed)
    Me.Name = "FullPictureBox"
    Me.Size = New System.Drawing.Size(308, 188)
    CType(Me.pictureBox_Renamed, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
End Namespace
