Namespace evteren
    ''' <summary>A plain window (its callers only open it).</summary>
    Public Class frmOpt
        Inherits Form

        Public Sub New()
            Text = "frmOpt"
        End Sub
    End Class
End Namespace
