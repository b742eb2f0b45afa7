Namespace evteren
    ''' <summary>Shows a page the exam forms open from a question's links; Label1 holds the question id.</summary>
    Public Class jc1
        Inherits Form
        Friend WithEvents WebBrowser1 As New WebBrowser With {.Dock = DockStyle.Fill}
        Friend WithEvents Label1 As New Label With {.Dock = DockStyle.Top, .Text = "Label1"}

        Public Sub New()
            Text = "jc1"
            ClientSize = New Size(800, 600)
            Controls.Add(WebBrowser1)
            Controls.Add(Label1)
        End Sub
    End Class
End Namespace
