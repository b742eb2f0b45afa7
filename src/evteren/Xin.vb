Namespace evteren
    ''' <summary>A plain window; the main window, hidden while it is open, shows again when it closes.</summary>
    Public Class Xin
        Inherits Form

        Public Sub New()
            Text = "Xin"
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            Dim main As frmMain = ShareApi.MainForm
            If main IsNot Nothing AndAlso Not main.IsDisposed Then main.Show()
        End Sub
    End Class
End Namespace
