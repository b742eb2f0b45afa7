Namespace evteren
    ''' <summary>
    ''' The program's message window: a text and OK, or Yes and No (ShowYesNo answers 1 for yes).
    ''' </summary>
    Public Class MsgBoxEx
        Inherits Form

        Public ReadOnly Message As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        ''' <summary>
        ''' RightToLeft places the first button added at the right edge and each later one to its
        ''' left.
        ''' </summary>
        Private ReadOnly buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}

        Private Sub New(ByVal text As String, ByVal title As String, ByVal yesNo As Boolean)
            Me.Text = title
            Message.Text = text
            StartPosition = FormStartPosition.CenterScreen
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ClientSize = New Size(360, 140)
            If yesNo Then
                ' No is added first so it sits at the right, with Yes to its left.
                AddButton("否", DialogResult.No)
                AddButton("是", DialogResult.Yes)
            Else
                AddButton("确定", DialogResult.OK)
            End If
            ' Message fills and buttons dock at the bottom; adding the Fill control first makes
            ' the bottom panel lay out first, so the text never runs under the buttons.
            Controls.Add(Message)
            Controls.Add(buttons)
        End Sub

        Private Sub AddButton(ByVal caption As String, ByVal result As DialogResult)
            buttons.Controls.Add(New Button With {.Text = caption, .DialogResult = result})
        End Sub

        ''' <summary>A message from a background thread opens on the main window's thread, as frmTips2 does.</summary>
        Private Shared Function Ask(ByVal text As String, ByVal title As String, ByVal yesNo As Boolean) As DialogResult
            Dim owner As Form = ShareApi.MainForm
            ' IsHandleCreated is checked because InvokeRequired reports False, and Invoke cannot
            ' be used, while the main window has no handle yet.
            If owner IsNot Nothing AndAlso owner.IsHandleCreated AndAlso owner.InvokeRequired Then
                ' The inner Ask runs on the main window's thread, where InvokeRequired is False,
                ' so it falls through and shows the box there.
                Return CType(owner.Invoke(New Func(Of DialogResult)(Function() Ask(text, title, yesNo))), DialogResult)
            End If
            ' A form shown with ShowDialog is only hidden when it closes, so Using is what
            ' disposes it.
            Using box As New MsgBoxEx(text, title, yesNo)
                Return box.ShowDialog()
            End Using
        End Function

        Public Shared Sub ShowInfo(ByVal text As String, Optional ByVal title As String = "提示")
            Ask(text, title, False)
        End Sub

        Public Shared Sub ShowWarning(ByVal ex As Exception, Optional ByVal title As String = "警告")
            ' Only ex.Message is shown; the stack trace is left out.
            Ask(ex.Message, title, False)
        End Sub

        Public Shared Sub ShowWarning(ByVal text As String)
            Ask(text, "警告", False)
        End Sub

        Public Shared Function ShowYesNo(ByVal text As String) As Integer
            ' Any result other than Yes, including Cancel from the title-bar close button, gives
            ' 0.
            Return If(Ask(text, "提示", True) = DialogResult.Yes, 1, 0)
        End Function
    End Class
End Namespace
