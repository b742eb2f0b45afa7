Namespace evteren
    ''' <summary>A window its callers only open: a plain form.</summary>
    Public Class An
        Inherits Form

        Public Sub New()
            Text = "An"
            StartPosition = FormStartPosition.CenterScreen
        End Sub
    End Class
End Namespace
