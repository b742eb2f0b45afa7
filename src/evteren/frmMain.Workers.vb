' Fetches a notice count, a list of pending items and tip text, then fills a download form, shows
' tips and opens pages or external programs from the main form. BackgroundWorker5's result drives
' the flow: it updates Label1 and the embedded page, and when its fourth field is 1 it shows
' downForm, which LoadWrongList fills, runs ckNr(0) and starts Timer5. Timer5 then polls
' CanShowTips until no download form is open, and calls ckNr(1) once. The steps share state
' through ds.Session fields such as wrongPageUrl, ks_alert and tipsShown, and through the blshow
' field.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text
Imports ADOX
Imports System.Web.Security
Imports System.Web
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.Net
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Media
Imports evteren.mshtml

Namespace evteren
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written by CanShowTips and Timer5_Tick; True means no undisposed download form was found on
    ''' the last check.
    ''' </summary>
    Private blshow As Boolean
    ''' <summary>
    ''' Created by LoadWrongList only when the list string is longer than one character, and shown
    ''' here in BackgroundWorker5_RunWorkerCompleted when the flag field is 1.
    ''' </summary>
    Private downForm As download
    Private Delegate Sub MyDelegate() '事件委托
    ''' <summary>
    ''' e.Result is indexed as four values: a count, two script arguments and a flag. Val turns a
    ''' non-numeric count or flag into 0.
    ''' </summary>
    Private Sub BackgroundWorker5_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If WebBrowser2.IsDisposed Then Exit Sub
        If e.Result Is Nothing Then Exit Sub

        Dim cc As Integer = 0
        Dim js(1) As Object
        js(0) = ""
        js(1) = ""
        Try
            cc = Val(e.Result(0))
            js(0) = e.Result(1)
            js(1) = e.Result(2)
            Dim jj As Integer = Val(e.Result(3))
            Label1.Text = CStr(cc)
            ' The badge shows only for a positive count: "3" shows 3, while "0" or "abc" hides it.
            Label1.Visible = (cc > 0)
            ' With no document loaded, the def resource is loaded instead, so the script call is
            ' skipped this time.
            If WebBrowser2.Document IsNot Nothing Then
                WebBrowser2.Document.InvokeScript("tongzhi", js)
            Else
                WebBrowser2.DocumentText = My.Resources.def
            End If


            ' DoEvents lets pending UI messages run before the timers are restarted.
            My.Application.DoEvents()
            Timer1.Enabled = True
            If jj = 1 Then
                downForm.Show()
                downForm.kaishi()
                Call ckNr(0)
                blshow = False

                Timer5.Enabled = True

            Else

                Try
                    ' The filter compares XXid as the string '0' and stays applied to the shared
                    ' view afterwards. Errors here are ignored.
                    ds.Session.dvKaoshi.RowFilter = "XXid='" & 0 & "'"

                    If ds.Session.dvKaoshi.Count > 0 Then
                        ds.Session.dvKaoshi.Item(0).Item("CR") = 1
                    End If

                Catch ex As Exception

                End Try

            End If


        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, "开发者ID:224")
        End Try

        ' BackgroundWorker1 sets tipsShown to 1 once a tip is shown. The IsBusy check is needed
        ' because RunWorkerAsync throws on a busy worker.
        If ds.Session.tipsShown = 0 Then
            If Not (BackgroundWorker4.IsBusy) Then
                Call BackgroundWorker4.RunWorkerAsync()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False while Timer2 runs. Otherwise it returns False only if an open download form is
    ''' not disposed, and it stores the answer in blshow as a side effect.
    ''' </summary>
    Private Function CanShowTips() As Boolean
        If Timer2.Enabled Then Return False

        blshow = True
        For Each f As Form In Application.OpenForms
            If TypeOf (f) Is download Then
                If Not f.IsDisposed Then
                    blshow = False
                    Exit For 'Found
                End If
            End If
        Next
        Return blshow
    End Function
    ''' <summary>
    ''' Returns 0 without loading when ls is 2. Otherwise it returns LoadWrongList's result for the
    ''' string from login.cuotigengxin.
    ''' </summary>
    Private Function CheckWrongUpdate() As Integer
        Dim n As Integer = 0
        Dim b As String = login.cuotigengxin()

        If ds.Session.ls <> 2 Then
            n = LoadWrongList(b)
        End If
        Return n
    End Function
    ''' <summary>
    ''' With lx = 0, opens the pending wrong-answer page. Any other value shows a pending alert, may
    ''' show the Xin dialog, and reloads the web HTML.
    ''' </summary>
    Private Sub ckNr(ByVal lx As Integer)
        Dim sql As String = ""
        '===================================================
        If lx = 0 Then
            If ds.Session.wrongPageUrl <> "" Then

                ie.ti.Text = "考试错题"
                ie.WebBrowser1.Navigate(ds.Session.wrongPageUrl)
                ' Single quotes are doubled so the URL fits inside a SQL string literal, for
                ' example a'b becomes a''b.
                sql = String.Format(clsDll.GetSqlMain(18), ds.Session.wrongPageUrl.Replace("'", "''"))
                adocmd.add(sql)
                ' Clearing wrongPageUrl makes each URL open and be recorded once.
                ds.Session.wrongPageUrl = ""
                ie.Show()
                ie.BringToFront()

            End If
        Else
            If ds.Session.ks_alert <> "" Then
                ' Only a reply of 1 opens the built URL. ks_alert is cleared afterwards either
                ' way, so each alert is asked once.
                ds.Session.alertReplay = MsgBoxEx.ShowYesNo(ds.Session.ks_alert)

                If ds.Session.alertReplay = 1 Then
                    ds.Session.OpenUrl(ds.Session.baseUrl & clsDll.GetSqlMain(19) & ds.Session.userId & clsDll.GetSqlMain(20) & ds.Session.CSJB)
                End If
                ds.Session.ks_alert = ""
            End If

            If ds.Session.testbenfenKZ = 1 Then
                ' The flag is reset before the query, so the check runs once per setting. The
                ' dialog appears only when the query returns exactly two rows.
                ds.Session.testbenfenKZ = 0
                Dim dv As DataView
                If ds.Session.sdcejunfen = 0 Then
                    dv = New DataView(adocmd.DsData(clsDll.GetSqlMain(19)))
                Else
                    dv = New DataView(adocmd.DsData(clsDll.GetSqlMain(20)))
                End If
                If dv.Count = 2 Then
                    Dim t As New Xin
                    t.ShowDialog()

                End If
            End If

            ds.Session.htmlLoader.LoadWebHtml(False)
            Try
                ds.Session.dvKaoshi.RowFilter = "XXid='" & 0 & "'"
                If ds.Session.dvKaoshi.Count > 0 Then
                    ds.Session.dvKaoshi.Item(0).Item("CR") = 1
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Parses records split by "|", with fields split by "┆". Field 1 becomes the item text and
    ''' fields 2, 0 and then 7 (or "0") become subitems. For example, "A┆B┆C" gives item B with
    ''' subitems C, A, 0. Returns 1 if any non-empty record was added. Otherwise, or when an
    ''' exception is caught and shown through login.ShowNotify, it returns 0.
    ''' </summary>
    Private Function LoadWrongList(ByVal b As String) As Integer
        Dim n As Integer
        Dim e As Integer = 0
        Try
            Dim arr() As String
            ' When the caller passed an empty string and needList is set, the list is fetched from
            ' the web services, with ids built from local rows.
            If b.Length = 0 And ds.Session.needList Then
                Dim dv As New DataView(adocmd.DsData(clsDll.GetSqlMain(21)))
                Dim ids As String = ""
                For i As Integer = 0 To dv.Count - 1
                    ids = ids + (dv.Item(i).Item("") & "")
                Next
                b = ds.Session.webService.shijuanliebiao3(ds.Session.userId, ds.Session.CSJB, ids, "", 0, 0, ds.Session.lessonId, ds.Session.gradeId, ds.Session.nameid)
                b = ds.Session.webService2.shijuanliebiao_window(ds.Session.schoolId, ds.Session.CSJB, ds.Session.typeList, "", 0, 0, ds.Session.lessonId, ds.Session.gradeId, 98, ds.Session.nameid, ds.Session.userId)
            End If
            If b.Length > 1 Then
                downForm = New download
            End If
            arr = b.Split("|"c)
            For k As Integer = 0 To arr.Length - 1
                If arr(k) <> "" Then
                    Dim x() As String = arr(k).Split("┆"c)
                    downForm.ListView1.Items.Add(x(1))
                    downForm.ListView1.Items(downForm.ListView1.Items.Count - 1).SubItems.Add(x(2))
                    downForm.ListView1.Items(downForm.ListView1.Items.Count - 1).SubItems.Add(x(0))
                    If x.Length > 7 Then
                        downForm.ListView1.Items(downForm.ListView1.Items.Count - 1).SubItems.Add(x(7))
                    Else
                        downForm.ListView1.Items(downForm.ListView1.Items.Count - 1).SubItems.Add(CStr(0))
                    End If
                    e = 1
                End If
            Next
            ' Pending message state is reset after a parse attempt that did not throw.
            ds.Session.lastMsg = ""
            ds.Session.pendingCount = 0
            n = e
        Catch ex As Exception
            login.ShowNotify(ex.Message)
        End Try
        Return n
    End Function

    ''' <summary>
    ''' Checks on each tick. Once tips may show, it sets MuksiFlag and stops the timer before
    ''' calling ckNr(1), so that call happens once per start of Timer5.
    ''' </summary>
    Private Sub Timer5_Tick(sender As Object, e As EventArgs)
        If CanShowTips() Then
            ds.Session.MuksiFlag = 1
            Timer5.Enabled = False
            blshow = True
            ckNr(1)
        Else
            blshow = False
        End If


    End Sub

    Private Sub 主操作面板_Click(sender As Object, e As EventArgs)
        Try
            ' The IsBusy check avoids starting login's worker twice. blMainMuen is set before it
            ' starts.
            If Not login.BackgroundWorker2.IsBusy Then
                login.blMainMuen = True
                login.BackgroundWorker2.RunWorkerAsync()
            End If
        Catch ex As System.Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    Private Sub 设置_Click(sender As Object, e As EventArgs)
        ' cpacommend 0 selects one URL, and any other value selects the other.
        If ds.Session.cpacommend = 0 Then
            ds.Session.OpenUrl(clsDll.GetSqlMain(24))
        Else
            ds.Session.OpenUrl(clsDll.GetSqlMain(25))
        End If

    End Sub

    ''' <summary>
    ''' Performs a GET through the session proxy with 30-second timeouts and decodes the body as
    ''' UTF-8. A WebException yields "". Other exceptions reach the caller, which in
    ''' BackgroundWorker1_DoWork catches them.
    ''' </summary>
    Private Function gethtml(ByVal url As String) As String
        Dim temppath As String

        temppath = ""

        Try
            Dim wreq As HttpWebRequest = WebRequest.Create(url)
            wreq.Proxy = ds.Session.webService.Proxy
            wreq.ContentType = "text/html;charset=UTF-8"
            wreq.Timeout = 30000
            wreq.ReadWriteTimeout = 30000
            Using hwrs As HttpWebResponse = wreq.GetResponse()
                Dim mystream As Stream = hwrs.GetResponseStream()
                Using reader As StreamReader = New StreamReader(mystream, Encoding.UTF8)
                    temppath = reader.ReadToEnd()
                End Using
            End Using

            Return temppath
        Catch wex As WebException


            Return ""
        End Try


    End Function

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            ' nameid is URL-encoded so that spaces or symbols in it stay inside one query value.
            Dim urlnr As String = ds.Session.baseUrl & clsDll.GetSqlMain(26) & ds.Session.CSJB & clsDll.GetSqlMain(27) & System.Web.HttpUtility.UrlEncode(ds.Session.nameid)
            Dim gh As String = ""
            If ds.Session.cpacommend = 0 Then
                urlnr = urlnr & clsDll.GetSqlMain(28)
            Else
                urlnr = urlnr & clsDll.GetSqlMain(29)
            End If
            gh = gethtml(urlnr)
            e.Result = gh
        Catch ex As Exception
            e.Result = ""
        End Try
        Try
            If IsNothing(e.Result) Then Exit Sub
            Dim h As String = e.Result.ToString
            ' Responses under 10 characters are ignored. The first character is a marker, and the
            ' rest is the tip text.
            If h.Length < 10 Then Exit Sub
            Dim c As String = h.Substring(0, 1)
            Dim ts As Integer = Val(ds.Session.ReadIni(clsDll.GetSqlMain(30), clsDll.GetSqlMain(31)))

            ' A tip with the GetSqlMain(0) marker is skipped when the ini value reads 1. Any other
            ' marker shows it regardless.
            If c = clsDll.GetSqlMain(0) And ts = 1 Then
                Exit Sub
            End If
            ' Setting tipsShown stops later starts of BackgroundWorker4.
            ds.Session.tipsShown = 1
            h = h.Substring(1)

            Dim tipForm As New frmTips2
            tipForm.ShowTipText(h)
            tipForm.ShowDialog()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            ' On cancellation, any open frmTips2 is disposed.
            If e.Cancelled = True Then
                For Each f As Form In Application.OpenForms
                    If TypeOf (f) Is frmTips2 Then
                        f.Dispose()
                    End If
                Next
            End If

        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    Private Sub 符号_Click(sender As Object, e As EventArgs)
        Try
            ' Keeps a single frmCode window, owned by this form.
            If frmCode.Visible Then Exit Sub

            frmCode.Show(Me)
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    Private Sub cmd_ll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim path As String
        Try
            ' Reads the default value of a key under HKEY_CLASSES_ROOT and strips quotes to get an
            ' executable path.
            path = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(clsDll.GetSqlMain(32)).GetValue("", "").ToString
            path = path.Replace("""", "")
            path = path.Replace("exe""", "")
            If Not My.Computer.FileSystem.FileExists(path) Then
                MsgBoxEx.ShowWarning(clsDll.GetSqlMain(33))
                Exit Sub
            End If
            Dim pro As New Process
            With pro.StartInfo
                .FileName = path
                .Arguments = ds.Session.startArguments
                .WindowStyle = ProcessWindowStyle.Normal
            End With
            pro.Start()
            ' Dispose releases this Process object's resources, and the started program keeps
            ' running.
            pro.Dispose()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub


End Class
End Namespace
