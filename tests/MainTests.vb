Imports System.Reflection
Imports System.ComponentModel
Imports Common

''' <summary>The start, sign-in, crash report and the main window's jobs.</summary>
Public Class MainTests
    Implements IDisposable

    ''' <summary>
    ''' Reflection has to reach private and public instance members alike, so that CallPrivate and
    ''' the downForm lookup can drive handlers and fields the forms do not expose.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test: no recorded
    ''' messages, dialogs answering Yes, and no ServiceStandIn data file, so papers or reports
    ''' written by an earlier test cannot show up in the next one.
    ''' </summary>
    Public Sub New()
        Ui.Seen.Clear()
        Ui.Answer = DialogResult.Yes
        IO.File.Delete(ServiceStandIn.DataFile)
    End Sub

    ''' <summary>
    ''' Answer is set back to Yes before forms are disposed, so a close that asks a question is not
    ''' held back by a No left over from a test; the data file is removed again at the end.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub()
                   ' OpenForms is copied with ToList first, because disposing a form takes it out
                   ' of the collection that is being walked.
                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                       ' Only forms of a derived type are disposed (login, frmMain and the windows
                       ' they open); an instance of the exact type Form is left open.
                       If f.GetType() IsNot GetType(Form) Then f.Dispose()
                   Next
               End Sub)
        IO.File.Delete(ServiceStandIn.DataFile)
    End Sub

    Private Shared Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        ' GetMethod returns Nothing for a misspelt name, so a typo shows up as a
        ' NullReferenceException; an exception thrown by the handler itself comes back wrapped in
        ' TargetInvocationException.
        Return target.GetType().GetMethod(name, Flags).Invoke(target, args)
    End Function

    ''' <summary>Signs in as the program starts: the login form OnCreateMainForm makes, a name typed, the button clicked.</summary>
    Private Shared Function SignIn(ByVal name As String) As frmMain
        ' The login form is My.Forms' default instance, so later reads of Forms.login in the tests
        ' get this same object; typing and clicking happen on the UI thread.
        Ui.Run(Sub()
                   Dim lg As login = Global.My.MyProject.Forms.login
                   lg.Show()
                   lg.txtName.Text = name
                   lg.btnLogin.PerformClick()
               End Sub)
        ' SignIn relies on the login click having created frmMain and stored it in
        ' ShareApi.MainForm; waiting on BackgroundWorker5 lets the main window's start-up work
        ' finish before the caller asserts anything.
        Dim main As frmMain = ShareApi.MainForm
        WaitIdle(main.BackgroundWorker5)
        Return main
    End Function

    ''' <summary>
    ''' Polls at most 100 times with 100 ms each, so it gives up after about 10 s without failing;
    ''' the extra 200 ms after the worker goes idle leaves time for the work that follows its
    ''' completion.
    ''' </summary>
    Private Shared Sub WaitIdle(ByVal worker As BackgroundWorker)
        For i As Integer = 1 To 100
            Ui.Pump(100)
            If Not worker.IsBusy Then Exit For
        Next
        Ui.Pump(200)
    End Sub

    ''' <summary>A local HTTP server answering every request with the reply; it records "path?body".</summary>
    Private Shared Function Serve(ByVal reply As String, ByVal got As List(Of String)) As Net.HttpListener
        ' Port 0 makes the OS pick a free loopback port; the probe is stopped at once so that
        ' HttpListener can take the same number.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim l As New Net.HttpListener
        l.Prefixes.Add("http://localhost:" & port & "/")
        l.Start()
        ' Each request gets the same reply, and its "path?body" is added under a lock because the
        ' test thread reads got. Stop makes GetContext throw, which ends the loop through the
        ' empty Catch; IsBackground stops the thread from keeping the process alive.
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              While l.IsListening
                                                  Dim c = l.GetContext()
                                                  Using r As New IO.StreamReader(c.Request.InputStream)
                                                      SyncLock got
                                                          got.Add(c.Request.Url.AbsolutePath & "?" & r.ReadToEnd())
                                                      End SyncLock
                                                  End Using
                                                  Dim b = Text.Encoding.UTF8.GetBytes(reply)
                                                  c.Response.OutputStream.Write(b, 0, b.Length)
                                                  c.Response.Close()
                                              End While
                                          Catch
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.Start()
        ds.Session.baseUrl = l.Prefixes.First()
        Return l
    End Function

    ''' <summary>The platform's paper lists: user id, paper id and its "┆" record.</summary>
    Private Shared Sub PutPapers(ParamArray papers As Object()())
        ' Loads what is already stored and appends to it, so successive calls add up. Each row is
        ' user id p(0), paper id p(1), two zero columns and the "┆" record p(2).
        Dim data As DataSet = ServiceStandIn.Load()
        For Each p In papers
            data.Tables("ShiJuan").Rows.Add(p(0), p(1), 0, 0, p(2))
        Next
        data.WriteXml(ServiceStandIn.DataFile)
    End Sub

    <Fact>
    Public Sub Start_EmptyNameIsRefused_SigningInOpensMain_ClosingMainEndsTheProgram()
        ' A name made only of spaces must be refused: one message, no main window, and the login
        ' form stays on screen.
        Dim lg As login = Ui.Run(Function()
                                     Dim f As login = Global.My.MyProject.Forms.login
                                     f.Show()
                                     f.txtName.Text = "  "
                                     f.btnLogin.PerformClick()
                                     Return f
                                 End Function)
        Assert.Equal({"请输入用户名！"}, Ui.Seen)
        Assert.Empty(Ui.OpenForms(Of frmMain)())
        Assert.True(lg.Visible)

        ' After a real sign-in, the typed name has to reach g_TrueName, MoGJ.UserName and
        ' ds.Session.nameid, and g_UserID has to reach MoGJ.UserId and ds.Session.userId.
        Dim main As frmMain = SignIn("alice")
        Assert.Same(main, Ui.OpenForms(Of frmMain)().Single())
        Assert.False(lg.Visible)
        Assert.Equal("alice", g_TrueName)
        Assert.Equal("alice", MoGJ.UserName)
        Assert.Equal("alice", ds.Session.nameid)
        Assert.Equal(g_UserID, MoGJ.UserId)
        Assert.Equal(g_UserID, ds.Session.userId)
        Assert.Equal(-1, g_ngaofen)
        Assert.Same(main, ShareApi.MainForm)

        ' The login form was only hidden, so closing the main window has to dispose it as well for
        ' the program to end.
        Ui.Run(Sub() main.Close())
        Assert.True(lg.IsDisposed)
    End Sub

    <Fact>
    Public Sub UnhandledException_AppendsToTheCrashLog_SavesTheScreen_ShowsCrashReport()
        ' Runs in a fresh temp directory, so the crash log and the saved screen land there and not
        ' next to the tests; Finally puts the working directory back.
        Dim keep As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "crash" & Guid.NewGuid().ToString("N"))).FullName
        Try
            Dim ex As Exception = Nothing
            Try
                Throw New InvalidOperationException("boom")
            Catch e As Exception
                ex = e
            End Try
            ' OnUnhandledException is a protected member of MyApplication, which is why it goes
            ' through CallPrivate; the False argument means the application is not asked to exit.
            Dim app As New Global.My.MyApplication
            ' The same exception is raised twice, so the log must show two entries and two crash
            ' reports must appear; an overwritten log would hold only one.
            For i As Integer = 1 To 2
                Ui.Run(Sub() CallPrivate(app, "OnUnhandledException", New ApplicationServices.UnhandledExceptionEventArgs(False, ex)))
            Next
            Assert.Equal({"CrashReport", "CrashReport"}, Ui.Seen)
            Dim log As String = IO.File.ReadAllText(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(790))
            ' Counts the occurrences of "boom" from the length lost when they are removed. For
            ' example, a 100-character log with two occurrences shrinks to 92, and (100 - 92) \ 4
            ' = 2.
            Assert.Equal(2, (log.Length - log.Replace("boom", "").Length) \ 4)
            Assert.True(IO.File.Exists(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(818)))
        Finally
            Environment.CurrentDirectory = keep
        End Try
    End Sub

    <Fact>
    Public Sub MainOpen_HiddenSqlLeavesNoResult_ACompletedResultShowsBadgePageAndTimer()
        Dim main As frmMain = SignIn("alice")
        ' Sign-in alone gives no result, because the worker's lookup fails quietly: the badge
        ' stays hidden, Timer1 stays off and nothing is shown.
        Assert.False(Ui.Run(Function() main.Label1.Visible))
        Assert.False(main.Timer1.Enabled)
        Assert.Empty(Ui.Seen)

        ds.Session.tipsShown = 1
        ' The completion handler is fed a result directly. Its first element, "3", becomes the
        ' badge text in Label1, and Timer1 starts.
        Ui.Run(Sub() CallPrivate(main, "BackgroundWorker5_RunWorkerCompleted", main.BackgroundWorker5, New RunWorkerCompletedEventArgs(New Object() {"3", "a", "b", "0"}, Nothing, False)))
        Assert.Equal("3", main.Label1.Text)
        Assert.True(Ui.Run(Function() main.Label1.Visible))
        Assert.True(main.Timer1.Enabled)
        Assert.Empty(Ui.Seen)
    End Sub

    <Fact>
    Public Sub QueuedPapers_FillTheDownloadWindow_WhichOpensAndHoldsBackTimer5()
        ' A paper queued for another user ("x") before sign-in must not reach the download list;
        ' only the signed-in user's two papers may appear there.
        PutPapers({"x", "1", "9┆bob's paper┆b"})
        Dim main As frmMain = SignIn("alice")
        ' Each list row is built from record field 1, record field 2, the paper id from p(1), and
        ' record field 7. "8┆Paper B┆…" has no seventh field, so its last column shows "0".
        PutPapers({CStr(g_UserID), "7", "7┆Paper A┆2024┆d┆e┆f┆g┆5"}, {CStr(g_UserID), "8", "8┆Paper B┆2025"})
        ' CheckWrongUpdate returns 1 here, with readable papers queued, and 0 when a record cannot
        ' be read (see the next test).
        Assert.Equal(1, Ui.Run(Function() CallPrivate(main, "CheckWrongUpdate")))
        Dim down As download = main.GetType().GetField("downForm", Flags).GetValue(main)
        Dim rows = down.ListView1.Items.Cast(Of ListViewItem)().Select(Function(it) String.Join(",", it.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToList()
        Assert.Equal({"Paper A,2024,7,5", "Paper B,2025,8,0"}, rows)

        ds.Session.tipsShown = 1
        ' A last element of "1" in the completion result makes the filled download window show;
        ' after 1.5 s Timer5 must have been switched on.
        Ui.Run(Sub() CallPrivate(main, "BackgroundWorker5_RunWorkerCompleted", main.BackgroundWorker5, New RunWorkerCompletedEventArgs(New Object() {"0", "a", "b", "1"}, Nothing, False)))
        Assert.True(down.Visible)
        Ui.Pump(1500)
        Assert.True(main.Timer5.Enabled)
    End Sub

    <Fact>
    Public Sub AMalformedPaperList_IsShownAsANotice()
        Dim main As frmMain = SignIn("alice")
        ' A record with only two fields fails while the list is being built; the
        ' IndexOutOfRangeException message is shown as a notice, and CheckWrongUpdate returns 0.
        PutPapers({CStr(g_UserID), "7", "7┆only two"})
        Ui.Seen.Clear()
        Assert.Equal(0, Ui.Run(Function() CallPrivate(main, "CheckWrongUpdate")))
        Assert.Equal(1, Ui.Seen.Count)
        Assert.Equal(New IndexOutOfRangeException().Message, Ui.Seen(0))
    End Sub

    <Fact>
    Public Sub Tips_AreFetchedByBackgroundWorker4_AndShownInFrmTips2()
        Dim main As frmMain = SignIn("alice")
        Dim got As New List(Of String)
        ' First reply: "1" followed by five characters. The worker asks once, and tipsShown stays
        ' 0 with nothing shown. The second reply carries 20 characters after the "1", and that one
        ' opens frmTips2.
        Dim l = Serve("1short", got)
        Try
            ds.Session.tipsShown = 0
            Ui.Run(Sub() main.BackgroundWorker4.RunWorkerAsync())
            WaitIdle(main.BackgroundWorker4)
            Assert.Single(got)
            Assert.Equal(0, ds.Session.tipsShown)
            Assert.Empty(Ui.Seen)
        Finally
            l.Stop()
        End Try
        l = Serve("1" & New String("t"c, 20), got)
        ' Cleared before the second run, so the check below counts only what happens while the tip
        ' window opens.
        Ui.OffThread = 0
        Try
            Ui.Run(Sub() main.BackgroundWorker4.RunWorkerAsync())
            WaitIdle(main.BackgroundWorker4)
            Assert.Equal(1, ds.Session.tipsShown)
            Assert.Equal({"frmTips2"}, Ui.Seen)
            ' The tip window was opened on the main window's thread, not the worker's.
            Assert.Equal(0, Ui.OffThread)
        Finally
            l.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Timer5_AsksTheExamAlertOnce_AndStops()
        Dim main As frmMain = SignIn("alice")
        ds.Session.ks_alert = "exam alert"
        ' Answering No must still clear ks_alert and stop Timer5, so the alert is asked once
        ' whatever the reply.
        Ui.Answer = DialogResult.No
        Ui.Run(Sub() main.Timer5.Enabled = True)
        Ui.Pump(2500)
        Assert.Equal({"exam alert"}, Ui.Seen)
        Assert.Equal("", ds.Session.ks_alert)
        Assert.False(main.Timer5.Enabled)
    End Sub

    <Fact>
    Public Sub MainButtons_OpenTheirDialogs()
        Dim main As frmMain = SignIn("alice")
        ' Each button's dialog is recorded by form name in Ui.Seen, in the order the buttons were
        ' clicked.
        Ui.Run(Sub()
                   main.btnShuli.PerformClick()
                   main.btnSetpwd.PerformClick()
                   main.cmdKaoQin.PerformClick()
                   main.cmdSendInfo.PerformClick()
               End Sub)
        Assert.Equal({"frmShuLiang", "frmPwd2", "frmOpt", "frmGuanzhu"}, Ui.Seen)
    End Sub

    <Fact>
    Public Sub MainButtons_OpenTheirWindows_ExamFormsAndCatalogue()
        Dim main As frmMain = SignIn("alice")
        Ui.Run(Sub()
                   ' 符号 is clicked twice, yet only one frmCode may be open afterwards. 主操作面板 opens
                   ' zh1 while login.blMainMuen stays False. The 1 s pump leaves time for windows
                   ' that open late.
                   main.符号.PerformClick()
                   main.符号.PerformClick()
                   main.btnButton44.PerformClick()
                   main.btnMo4.PerformClick()
                   main.btnMo5.PerformClick()
                   main.主操作面板.PerformClick()
               End Sub)
        Ui.Pump(1000)
        Assert.Single(Ui.OpenForms(Of frmCode)())
        Assert.Single(Ui.OpenForms(Of An)())
        Assert.Single(Ui.OpenForms(Of mo4)())
        Assert.Single(Ui.OpenForms(Of mo5)())
        Assert.Single(Ui.OpenForms(Of zh1)())
        Assert.False(Ui.Run(Function() Global.My.MyProject.Forms.login.blMainMuen))
    End Sub

    <Fact>
    Public Sub HandlersReachingHiddenSql_TakeTheirOwnErrorPaths()
        Dim main As frmMain = SignIn("alice")
        ' btnGetid catches its own failure and shows the SqlError text for main statement 18.
        Ui.Run(Sub() main.btnGetid.PerformClick())
        Assert.Equal({SqlError(clsDll.GetSqlMain(18))}, Ui.Seen)
        ' These two have no Try: the error goes on to the program's crash report.
        Dim err = Assert.ThrowsAny(Of Exception)(Sub() Ui.Run(Sub() main.cmdShiyongxinte.PerformClick()))
        Assert.Equal(SqlError(clsDll.GetSqlMain(11)), err.Message)
        err = Assert.ThrowsAny(Of Exception)(Sub() Ui.Run(Sub() main.btnDuihuan.PerformClick()))
        Assert.Equal(SqlError(clsDll.GetSqlMain(13)), err.Message)
        Assert.Empty(Ui.OpenForms(Of Xin)())
        ' 设置 opens its page (a hidden lookup) through OpenLink; with no browser here, the link is handed to the user.
        Ui.Seen.Clear()
        Ui.Run(Sub() main.设置.PerformClick())
        ' The link handed to the user contains the text of main statement 24 in square brackets.
        Assert.Contains(Ui.Seen, Function(s) s.Contains("[" & clsDll.GetSqlMain(24) & "]"))
        ' cmd_ll looks up its program under a hidden registry key, which does not exist.
        Ui.Seen.Clear()
        Ui.Run(Sub() main.cmd_ll.PerformClick())
        ' This is the framework's default NullReferenceException message, so the check assumes
        ' English messages.
        Assert.StartsWith("Object reference not set", Ui.Seen.Single())
    End Sub

    <Fact>
    Public Sub Xin_ShowsTheHiddenMainWindowAgainWhenItCloses()
        Dim main As frmMain = SignIn("alice")
        Ui.Run(Sub()
                   Dim showfor As New Xin
                   showfor.Show()
                   main.Hide()
                   showfor.Close()
               End Sub)
        Assert.True(Ui.Run(Function() main.Visible))
    End Sub

    <Fact>
    Public Sub Reports_ReachThePlatform_AndAFailureIsShown()
        Dim main As frmMain = SignIn("alice")
        Dim lg As login = Ui.Run(Function() Global.My.MyProject.Forms.login)
        Ui.Run(Sub()
                   ' Both reports run on the login form's worker. The rows must start with the
                   ' signed-in name and hold the numbers as text: 10D becomes "10" and 7.5D
                   ' becomes "7.5".
                   lg.yc("|3|4", "|5")
                   lg.ksfs(10D, 7.5D, "00:12:00", "u1", 42, 3)
               End Sub)
        WaitIdle(lg.GetWorker())
        Dim data As DataSet = ServiceStandIn.Load()
        Assert.Equal({"alice", "|3|4", "|5"}, data.Tables("Yc").Rows(0).ItemArray)
        Assert.Equal({"alice", "10", "7.5", "00:12:00", "u1", "42", "3"}, data.Tables("Ksfs").Rows(0).ItemArray)
        Assert.Empty(Ui.Seen)

        Dim keep As String = ServiceStandIn.DataFile
        ' Pointing DataFile into a folder that does not exist makes the report fail; exactly one
        ' message must result. Finally restores the path, so that Dispose deletes the right file.
        ServiceStandIn.DataFile = IO.Path.Combine(keep & ".missing", "services.xml")
        Try
            Ui.Run(Sub() lg.ksfs(10D, 7.5D, "00:12:00", "u1", 42, 3))
            WaitIdle(lg.GetWorker())
        Finally
            ServiceStandIn.DataFile = keep
        End Try
        Assert.Single(Ui.Seen)
    End Sub
End Class
