Namespace evteren
    ''' <summary>Shows the questions to repair (dv: the shiti rows marked juanhao='fix').</summary>
    Public Class frmFixCuoTi
        Inherits Form

        ''' <summary>
        ''' This must be assigned before the window loads. Load binds it once, so a later assignment
        ''' does not reach the grid.
        ''' </summary>
        Public dv As DataView
        ''' <summary>
        ''' The grid is read-only and has no new-row line, so it only displays the view.
        ''' </summary>
        Friend ReadOnly DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

        Public Sub New()
            Text = "frmFixCuoTi"
            ClientSize = New Size(520, 360)
            StartPosition = FormStartPosition.CenterParent
            Controls.Add(DataGridView1)
        End Sub

        Private Sub frmFixCuoTi_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            DataGridView1.DataSource = dv
        End Sub
    End Class
End Namespace
