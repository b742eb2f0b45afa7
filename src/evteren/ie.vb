Namespace evteren
    ''' <summary>A page window: a title line (ti) over a browser (WebBrowser1).</summary>
    Public Class ie
        Inherits Form

        Friend WithEvents ti As New Label With {.Dock = DockStyle.Top, .Text = "ti"}
        Friend WithEvents WebBrowser1 As New WebBrowser With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "ie"
            ClientSize = New Size(800, 560)
            Controls.Add(WebBrowser1)
            Controls.Add(ti)
        End Sub
    End Class
End Namespace
