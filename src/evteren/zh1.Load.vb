Namespace evteren
Partial Public Class zh1

    ''' <summary>The whole-range text the filter labels are compared with (zh1.vb uses the same lookup).</summary>
    Private ReadOnly Property WholeRangeText As String
        Get
            Return StringTable.Decode(4404)
        End Get
    End Property

    Private Sub zh1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The paper queries add " And" terms to 路径, so it opens the WHERE clause; -1 takes the
            ' unit filter from l99.
            路径 = " Where 1=1"
            m_id = -1
            FillTree()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, "zh1")
        End Try
    End Sub

    ''' <summary>Once the list is built: shows the tips that the settings have not turned off.</summary>
    Private Sub ShowTips()
        If ComData.设置视图 Is Nothing Then Exit Sub
        ComData.设置视图.RowFilter = "不调整='t'"
        Panel2.Visible = ComData.设置视图.Count > 0
        ComData.设置视图.RowFilter = "不调整='f'"
        Panel3.Visible = ComData.设置视图.Count > 0
    End Sub

End Class
End Namespace
