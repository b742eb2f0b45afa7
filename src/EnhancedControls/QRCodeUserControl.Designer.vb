Namespace EnhancedControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QRCodeUserControl
  Inherits System.Windows.Forms.UserControl

  'UserControl は、コンポーネント一覧をクリーンアップするための dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Windows フォーム デザイナで必要です。
  Private components As System.ComponentModel.IContainer

  '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
  'Windows フォーム デザイナを使用して変更できます。  
  'コード エディタを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.SuspendLayout()
    '
    'QRCodeUserControl
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
    Me.BackColor = System.Drawing.Color.Transparent
    Me.BackgroundImage = Global.My.Resources.Resources.thisBackgroundImage
    Me.Name = "QRCodeUserControl"
    Me.Size = New System.Drawing.Size(16, 15)
    Me.ResumeLayout(False)

  End Sub

End Class
End Namespace
