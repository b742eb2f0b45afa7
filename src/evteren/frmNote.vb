Namespace evteren
    ''' <summary>Shows a question's explanation page in WebBrowser1.</summary>
    Public Class frmNote
        Inherits Form
        ''' <summary>
        ''' WithEvents lets other members attach Handles clauses to the browser's events. Fill
        ''' docking makes the browser cover the whole window.
        ''' </summary>
        Friend WithEvents WebBrowser1 As New WebBrowser With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "frmNote"
            ClientSize = New Size(800, 600)
            Controls.Add(WebBrowser1)
        End Sub
    End Class
End Namespace
