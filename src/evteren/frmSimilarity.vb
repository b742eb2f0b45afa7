Namespace evteren
    ''' <summary>
    ''' The similar-questions window opened from mo4's question page. frmMo4 is the exam form that
    ''' opened it and TiMuID the question searched for; FindTimu runs the search again for a new id.
    ''' </summary>
    Public Class frmSimilarity
        Inherits Form
        Public frmMo4 As Form
        Public TiMuID As Integer
        Friend WithEvents Label1 As New Label With {.Dock = DockStyle.Top, .Text = "Label1"}

        Public Sub New()
            Text = "frmSimilarity"
            ClientSize = New Size(480, 360)
            Controls.Add(Label1)
        End Sub

        Public Sub FindTimu()
            Label1.Text = CStr(TiMuID)
            Activate()
        End Sub

        Private Sub frmSimilarity_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            FindTimu()
        End Sub
    End Class
End Namespace
