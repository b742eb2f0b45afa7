Namespace evteren
    ''' <summary>A notice window: Label1 holds the text, OK closes it.</summary>
    Public Class msg
        Inherits Form
        Friend WithEvents Label1 As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        ''' <summary>
        ''' Setting DialogResult to OK lets this button close the window when it is shown with
        ''' ShowDialog, with no Click handler needed.
        ''' </summary>
        Friend WithEvents Button1 As New Button With {.Text = "确定", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

        Public Sub New()
            Text = "提示"
            ClientSize = New Size(360, 140)
            StartPosition = FormStartPosition.CenterParent
            ' Label1 is added before Button1, so docking places the bottom button first and the
            ' filling label gets only the space above it.
            Controls.Add(Label1)
            Controls.Add(Button1)
            ' Pressing Enter clicks Button1.
            AcceptButton = Button1
        End Sub
    End Class
End Namespace
