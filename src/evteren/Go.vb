Namespace evteren
    ''' <summary>A window its callers only open: a plain form.</summary>
    Public Class Go
        Inherits Form

        Public Sub New()
            Text = "Go"
            StartPosition = FormStartPosition.CenterScreen
        End Sub
    End Class
End Namespace
