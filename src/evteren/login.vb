Imports System.ComponentModel

Namespace evteren
''' <summary>
''' The sign-in window, the program's main form. Signing in (a plain stand-in check: a name is
''' needed) sets the session values and opens the main window; this window then hides. It also
''' holds the session's background work: results reported to the platform (yc, ksfs) and the
''' catalogue opened from the main window (BackgroundWorker2).
''' </summary>
Partial Public Class login
    ''' <summary>Programs loaded into the process that are not known (MyApplication's AssemblyLoad watch).</summary>
    Public Shared inJect As New Dictionary(Of String, String)
    Private Shared notifyOwner As Control
    Private ReadOnly reports As New Queue(Of Action)
    Public blMainMuen As Boolean

    Public Sub New()
        InitializeComponent()
        notifyOwner = Me
    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogin.Click
        Dim name As String = txtName.Text.Trim()
        If name = "" Then
            MsgBoxEx.ShowInfo("请输入用户名！")
            Exit Sub
        End If
        Dim id As Integer = 0
        For Each ch As Char In name
            id = (id * 31 + AscW(ch)) And &HFFFFFF
        Next
        g_TrueName = name
        g_UserID = id
        MoGJ.UserName = name
        MoGJ.UserId = id
        ds.Session.nameid = name
        ds.Session.userId = id
        mojuan.YongHuMa = name
        g_bStatInfoFromServer = 1
        ShareApi.MainForm = New frmMain
        ShareApi.MainForm.Show()
        Me.Hide()
    End Sub

    ''' <summary>The papers queued for this user on the platform (the wrong-question update list).</summary>
    Public Shared Function cuotigengxin() As String
        Return ds.Session.webService.shijuanliebiao3(ds.Session.userId, ds.Session.CSJB, "", "", 0, 0, ds.Session.lessonId, ds.Session.gradeId, ds.Session.nameid)
    End Function

    ''' <summary>Shows a message to the user; callable from any thread.</summary>
    Public Shared Sub ShowNotify(ByVal text As String)
        If notifyOwner IsNot Nothing AndAlso notifyOwner.IsHandleCreated AndAlso notifyOwner.InvokeRequired Then
            notifyOwner.BeginInvoke(New Action(Of String)(AddressOf ShowNotify), text)
        Else
            MsgBoxEx.ShowInfo(text)
        End If
    End Sub

    Public Function GetWorker() As BackgroundWorker
        Return BackgroundWorker1
    End Function

    ''' <summary>Reports the question ids answered wrong and right to the platform.</summary>
    Public Sub yc(ByVal wrongIds As String, ByVal rightIds As String)
        Report(Sub() ds.Session.webService.yc(ds.Session.nameid, wrongIds, rightIds))
    End Sub

    ''' <summary>Reports a marked exam's score to the platform's task.</summary>
    Public Sub ksfs(ByVal total As Decimal, ByVal score As Decimal, ByVal timeText As String, ByVal userCode As String, ByVal taskId As Integer, ByVal groupId As Object)
        Report(Sub() ds.Session.webService.ksfs(ds.Session.nameid, total, score, timeText, userCode, taskId, groupId))
    End Sub

    Private Sub Report(ByVal send As Action)
        SyncLock reports
            reports.Enqueue(send)
        End SyncLock
        If Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>Sends the queued reports to the platform in order; a failure is shown when the work ends.</summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        While True
            Dim send As Action
            SyncLock reports
                If reports.Count = 0 Then Exit While
                send = reports.Dequeue()
            End SyncLock
            send()
        End While
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then ShowNotify(e.Error.Message)
        If reports.Count > 0 Then BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>The main window's 主操作面板 runs this worker; when it ends with blMainMuen set, the catalogue opens.</summary>
    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
        If blMainMuen Then
            blMainMuen = False
            Dim f As New zh1
            f.Show()
        End If
    End Sub
End Class
End Namespace
