Imports Common

Namespace evteren
Partial Public Class mo2

    ''' <summary>The image key of a paper whose questions are already in the local shiti table.</summary>
    Private Const DownKey As String = "down"

    Private Sub mo2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadJuanList()
    End Sub

    ''' <summary>
    ''' Fills ListView1 with the user's papers from the platform (name, id, details); a paper held
    ''' locally carries an image key, so the downloads skip it. The paper given to New(JuanId) is
    ''' selected.
    ''' </summary>
    Private Sub LoadJuanList()
        Try
            ListView1.Items.Clear()
            Dim held As New List(Of String)
            For Each r As DataRow In accData.DsData("select distinct TiHao from shiti").Rows
                held.Add(r(0).ToString)
            Next
            Dim b As String = ds.Session.webService.shijuanliebiao3(MoGJ.UserId, ds.Session.CSJB, "", "", 0, 0, ds.Session.lessonId, ds.Session.gradeId, MoGJ.UserName)
            For Each p As String In b.Split("|"c)
                If p = "" Then Continue For
                Dim x() As String = p.Split("┆"c)
                Dim item As ListViewItem = ListView1.Items.Add(x(0))
                item.SubItems.Add(x(1))
                item.SubItems.Add(If(x.Length > 2, x(2), ""))
                If held.Contains(x(1)) Then item.ImageKey = DownKey
                If x(1) = strJuanId Then item.Selected = True
            Next
            ListView1_SelectedIndexChanged(ListView1, EventArgs.Empty)
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        MoGJ.JuanSel = If(ListView1.SelectedItems.Count = 1, 1, 0)
    End Sub

End Class
End Namespace
