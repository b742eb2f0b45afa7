Namespace evteren
    ''' <summary>A window its callers only open: a plain form.</summary>
    Public Class mo3
        Inherits Form

        Public Sub New()
            Text = "mo3"
            StartPosition = FormStartPosition.CenterScreen
        End Sub
    End Class
End Namespace
