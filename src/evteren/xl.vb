Namespace evteren
    ''' <summary>A window its callers only open: a plain form.</summary>
    Public Class xl
        Inherits Form

        Public Sub New()
            Text = "xl"
            StartPosition = FormStartPosition.CenterScreen
        End Sub
    End Class
End Namespace
