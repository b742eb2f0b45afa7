Imports System.ComponentModel
Imports Common

Namespace evteren
    ''' <summary>
    ''' The download window: ListView1 holds the queued papers (id, name and two cells of details);
    ''' kaishi() fetches each paper's questions from the platform into the local shiti table
    ''' (TiHao = paper id, juanhao = question id), marking each row green when stored, red when the
    ''' platform has none.
    ''' </summary>
    Public Class download
        Inherits Form

        ''' <summary>
        ''' Each row's Text is the paper id that kaishi hands to the worker. The rows keep the order
        ''' of that list, so a progress index points back at the same row.
        ''' </summary>
        Friend ReadOnly ListView1 As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        Friend ReadOnly Label1 As New Label With {.Dock = DockStyle.Bottom, .Height = 24}
        Friend WithEvents BackgroundWorker1 As New BackgroundWorker With {.WorkerReportsProgress = True}

        Public Sub New()
            Text = "download"
            ClientSize = New Size(520, 300)
            StartPosition = FormStartPosition.CenterScreen
            ListView1.Columns.Add("ListView1", 140)
            ListView1.Columns.Add("", 200)
            ListView1.Columns.Add("", 80)
            ListView1.Columns.Add("", 80)
            Controls.Add(ListView1)
            Controls.Add(Label1)
        End Sub

        ''' <summary>Starts fetching the queued papers (once; a second call while it runs does nothing).</summary>
        Public Sub kaishi()
            ' RunWorkerAsync throws while the worker is still running, so this check has to come
            ' first.
            If BackgroundWorker1.IsBusy Then Exit Sub
            ' The ids are copied here on the window's thread because DoWork runs on another thread
            ' and must not read the ListView.
            Dim ids As New List(Of String)
            For Each item As ListViewItem In ListView1.Items
                ids.Add(item.Text)
            Next
            Label1.Text = "0/" & ids.Count
            BackgroundWorker1.RunWorkerAsync(ids)
        End Sub

        Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
            Dim ids As List(Of String) = DirectCast(e.Argument, List(Of String))
            Dim db As New accDataClass
            Dim stored As Integer = 0
            For i As Integer = 0 To ids.Count - 1
                ' The local table is read again for each paper, so rows stored for the previous
                ' paper are already included in the duplicate check below.
                Dim questions As DataTable = ShareApi.PzService.ShiJuanTiMu(ids(i))
                Dim local As DataTable = db.DsData("select TiHao, juanhao from shiti")
                For Each q As DataRow In questions.Rows
                    ' Quotes are doubled because both values sit inside quoted literals of the
                    ' Select filter. A question already stored for this paper is skipped, so a
                    ' rerun adds nothing twice.
                    If local.Select("TiHao='" & ids(i).Replace("'", "''") & "' and juanhao='" & q("tiId").ToString.Replace("'", "''") & "'").Length = 0 Then
                        ' Values are added in column order TiHao, juanhao, matching the order of
                        ' the select.
                        local.Rows.Add(ids(i), q("tiId"))
                    End If
                Next
                db.update(local.DefaultView, "select TiHao, juanhao from shiti")
                ' This counts papers with at least one question. For example, three papers
                ' returning 5, 0 and 2 questions give 2.
                If questions.Rows.Count > 0 Then stored += 1
                ' The row index travels in the percentage slot and the question count in
                ' UserState.
                BackgroundWorker1.ReportProgress(i, questions.Rows.Count)
            Next
            e.Result = stored
        End Sub

        Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
            ' The window may be closed while the worker is still running, so a late report is
            ' dropped.
            If IsDisposed Then Exit Sub
            ' Continuing the example above, row 1 turns red and the label then reads 2/3.
            ListView1.Items(e.ProgressPercentage).ForeColor = If(CInt(e.UserState) > 0, Color.Green, Color.Red)
            Label1.Text = (e.ProgressPercentage + 1) & "/" & ListView1.Items.Count
        End Sub

        Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
            MoGJ.DownState = 0
            ' Result is read only when there is no error, because reading it after a failure
            ' throws. DownState is reset in every case, while TiDown is set only when some paper
            ' returned questions.
            If e.Error IsNot Nothing Then
                MsgBoxEx.ShowWarning(e.Error, "download")
            ElseIf CInt(e.Result) > 0 Then
                MoGJ.TiDown = 1
            End If
        End Sub
    End Class
End Namespace
