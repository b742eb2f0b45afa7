Namespace evteren
    ''' <summary>A plain window (its callers only open it).</summary>
    Public Class frmShuLiang
        Inherits Form

        Public Sub New()
            Text = "frmShuLiang"
        End Sub
    End Class
End Namespace
