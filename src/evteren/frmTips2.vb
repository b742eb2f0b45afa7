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

        ''' <summary>
        ''' The tip is shown from a background worker; the window opens on the main window's thread,
        ''' where Mono's windowing and drawing run (two threads drawing at once crash it).
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            Dim owner As Form = ShareApi.MainForm
            If owner IsNot Nothing AndAlso owner.InvokeRequired Then
                Return CType(owner.Invoke(New Func(Of DialogResult)(AddressOf MyBase.ShowDialog)), DialogResult)
            End If
            Return MyBase.ShowDialog()
        End Function
    End Class
End Namespace
