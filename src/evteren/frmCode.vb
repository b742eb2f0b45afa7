Namespace evteren
    ''' <summary>A plain window (its callers only open it).</summary>
    Public Class frmCode
        Inherits Form

        Public Sub New()
            Text = "frmCode"
        End Sub
    End Class
End Namespace
