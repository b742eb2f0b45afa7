Namespace evteren
    ''' <summary>Shows the rows that sqlText selects; setting sqlText again shows the new rows.</summary>
    Public Class frmPrint
        Inherits Form

        Private m_sqlText As String
        Friend ReadOnly DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

        Public Sub New()
            Text = "frmPrint"
            ClientSize = New Size(640, 420)
            Controls.Add(DataGridView1)
        End Sub

        Public Property sqlText As String
            Get
                Return m_sqlText
            End Get
            Set(ByVal value As String)
                m_sqlText = value
                ' Before the window is shown, only the text is stored. The Shown handler then runs
                ' the query, so setting sqlText and then calling Show queries once.
                If Visible Then ShowRows()
            End Set
        End Property

        Private Sub frmPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            ShowRows()
        End Sub

        Private Sub ShowRows()
            Try
                ' A new accDataClass is made for each query. If the query fails, a warning appears
                ' and the grid keeps its previous rows.
                DataGridView1.DataSource = New accDataClass().DsData(m_sqlText)
            Catch ex As Exception
                MsgBoxEx.ShowWarning(ex, "frmPrint")
            End Try
        End Sub
    End Class
End Namespace
