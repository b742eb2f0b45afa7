Namespace evteren
    ''' <summary>Shows a tip's text.</summary>
    Public Class frmTips2
        Inherits Form

        Friend ReadOnly txtTip As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill}

        Public Sub New()
            Text = "frmTips2"
            ClientSize = New Size(420, 260)
            Controls.Add(txtTip)
        End Sub

        Public Sub ShowTipText(ByVal text As String)
            txtTip.Text = text
        End Sub
    End Class
End Namespace
