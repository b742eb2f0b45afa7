Namespace evteren
    ''' <summary>Shows a question's key sections (mo4 ShowYaoShi, mo5) in WebBrowser3.</summary>
    Public Class msg2
        Inherits Form
        Friend WithEvents WebBrowser3 As New WebBrowser With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "msg2"
            ClientSize = New Size(640, 480)
            Controls.Add(WebBrowser3)
        End Sub
    End Class
End Namespace
