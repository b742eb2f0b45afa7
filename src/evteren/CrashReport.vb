Namespace evteren
    ''' <summary>Shows the exception that reached the top of the program (MyApplication's UnhandledException).</summary>
    Public Class CrashReport
        Inherits Form

        Friend ReadOnly txtError As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
        Friend ReadOnly btnOK As New Button With {.Text = "btnOK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

        Public Sub New(ByVal ex As Exception)
            Text = "CrashReport"
            ClientSize = New Size(560, 320)
            StartPosition = FormStartPosition.CenterScreen
            ' ToString gives the type, message, stack trace and any inner exceptions, not just the
            ' message.
            txtError.Text = ex.ToString()
            ' The Fill box is added before the Bottom button, so the button is docked first and
            ' the box fills only the space left above it.
            Controls.Add(txtError)
            Controls.Add(btnOK)
            ' Enter presses OK, and its DialogResult closes the form when it is shown modally.
            AcceptButton = btnOK
        End Sub
    End Class
End Namespace
