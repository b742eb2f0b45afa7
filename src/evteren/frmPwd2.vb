Namespace evteren
    ''' <summary>A plain window (its callers only open it).</summary>
    Public Class frmPwd2
        Inherits Form

        Public Sub New()
            Text = "frmPwd2"
        End Sub
    End Class
End Namespace
