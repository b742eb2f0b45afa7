Namespace evteren
    ''' <summary>A plain window (its callers only open it).</summary>
    Public Class frmGuanzhu
        Inherits Form

        Public Sub New()
            Text = "frmGuanzhu"
        End Sub
    End Class
End Namespace
