' Hosts a user control whose construction runs only the designer-generated component
' initialization.
Namespace EnhancedControls
Friend Class QRCodeUserControl

  Public Sub New()
    MyBase.New()

    'この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

  End Sub

  Private Sub QRCodeUserControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub

End Class
End Namespace
