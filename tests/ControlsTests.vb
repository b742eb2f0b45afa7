Imports System.Reflection
Imports HorizontalDragScrollClass
Imports Common

''' <summary>
''' The Win32 stand-in (stubs/win32), FullPictureBox in frmImgView, QRCodeUserControl,
''' HighResolutionTimer, ShareApi's helpers and mo2's skin.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' Writes a blank PNG of the given size to the temp folder. The file is named by its size, so
    ''' equal sizes reuse the same path.
    ''' </summary>
    Private Shared Function PictureFile(ByVal w As Integer, ByVal h As Integer) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "imgview_" & w & "x" & h & ".png")
        Using b As New Bitmap(w, h)
            b.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function

    ''' <summary>The program's default frmImgView instance, as mo4 and mo5 reach it.</summary>
    Private Shared ReadOnly Property frmImgView As frmImgView
        Get
            ' The default instance is created on first access and reused afterwards, so every call
            ' reaches one form. That is why each test closes it at the end.
            Return My.MyProject.Forms.frmImgView
        End Get
    End Property

    Private Shared Function ShowPicture(ByVal path As String) As FullPictureBox
        ' imgURL is set before Show so that the form loads this picture; the 800×600 client is the
        ' area the picture is fitted into.
        frmImgView.imgURL = path
        frmImgView.ClientSize = New Size(800, 600)
        frmImgView.Show()
        Return frmImgView.FullPictureBox1
    End Function

    <Fact>
    Public Sub ImageViewFitsALargePictureAndZoomsByMenuAndWheel()
        Dim rates As New List(Of Integer)
        Ui.Run(Sub()
                   Dim box = ShowPicture(PictureFile(1600, 1200))
                   AddHandler box.ZoomStatusChanged, Sub(rate, full) rates.Add(rate)
                   ' Fit: the whole picture in 800x600, and a menu of rates whose first is the fit rate.
                   Assert.True(box.PictureBox.Width <= box.ClientSize.Width AndAlso box.PictureBox.Height <= box.ClientSize.Height)
                   Dim menu = box.ContextMenuStrip
                   Assert.NotNull(menu)
                   ' For 1600×1200 in an 800×600 box the fit rate is min(0.5, 0.5) × 100 = 50.
                   Dim fit As Integer = CInt(Math.Min(box.ClientSize.Width / 1600, box.ClientSize.Height / 1200) * 100)
                   Assert.Equal(fit, CInt(menu.Items("FullDisplayMenuItem").Tag))
                   ' After the fit and actual rates come the tens above the fit rate.
                   Assert.Equal((fit \ 10 + 1) * 10, CInt(menu.Items(2).Tag))
                   ' With a fit rate of 50 the next ten is 60 = (5 + 1) × 10. Choosing it gives
                   ' 1600 × 0.6 = 960 px wide and checks that item.
                   DirectCast(menu.Items("60"), ToolStripMenuItem).PerformClick()
                   Assert.Equal(960, box.PictureBox.Width)
                   Assert.True(DirectCast(menu.Items("60"), ToolStripMenuItem).Checked)
                   ' One notch up adds 4 to the rate: 60 → 64, so 1600 × 0.64 = 1024 px wide.
                   Raise(box.PictureBox, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, 120))
                   Assert.Equal(64, rates.Last())
                   Assert.Equal(1024, box.PictureBox.Width)
                   ' The wheel zooms by 4 within 30..500.
                   For i As Integer = 1 To 10
                       ' Ten notches down from 64 would reach 24, but the rate stops at 30.
                       Raise(box.PictureBox, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120))
                   Next
                   Assert.Equal(30, rates.Last())
                   ' 120 notches up passes the top, so the rate stops at 500 and the width is 1600
                   ' × 5 = 8000 px.
                   For i As Integer = 1 To 120
                       Raise(box.PictureBox, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, 120))
                   Next
                   Assert.Equal(500, rates.Last())
                   Assert.Equal(8000, box.PictureBox.Width)
                   frmImgView.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ImageViewScrollsByLeftDragAndMoveVisibleRectangle()
        Dim visible As Rectangle
        Ui.Run(Sub()
                   Dim box = ShowPicture(PictureFile(1600, 1200))
                   AddHandler box.VisibleRectangleChanged, Sub(v, p) visible = v
                   ' At 100 the picture is 1600×1200, larger than the box, so there is room to
                   ' scroll.
                   DirectCast(box.ContextMenuStrip.Items("100"), ToolStripMenuItem).PerformClick()
                   ' The pointer enters (the box takes focus), presses and drags; only the left button scrolls.
                   Raise(box.PictureBox, "OnMouseEnter", EventArgs.Empty)
                   Raise(box.PictureBox, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 300, 300, 0))
                   Raise(box.PictureBox, "OnMouseMove", New MouseEventArgs(MouseButtons.Right, 0, 100, 100, 0))
                   Assert.Equal(Point.Empty, box.AutoScrollPosition)
                   ' Dragging from (300, 300) to (200, 250) scrolls by the 100, 50 difference.
                   ' WinForms reports AutoScrollPosition as negative offsets.
                   Raise(box.PictureBox, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 200, 250, 0))
                   Assert.Equal(New Point(-100, -50), box.AutoScrollPosition)
                   ' Moving by 10% of 1600×1200 adds 160 and 120 to the current offsets: (−100 −
                   ' 160, −50 − 120) = (−260, −170).
                   box.MoveVisibleRectangle(0.1F, 0.1F)
                   Assert.Equal(New Point(-260, -170), box.AutoScrollPosition)
                   box.PictureBox.Refresh()
               End Sub)
        Ui.Pump(200)
        ' After the pumped repaint, the event reports the visible rectangle at the positive
        ' offsets (260, 170).
        Assert.Equal(New Point(260, 170), visible.Location)
        Ui.Run(Sub() frmImgView.Close())
    End Sub

    <Fact>
    Public Sub ImageViewPictureThatFitsHasNoMenu()
        Ui.Run(Sub()
                   Dim box = ShowPicture(PictureFile(100, 80))
                   ' A 100×80 picture fits the box, so no zoom menu is built and it shows at its
                   ' own size.
                   Assert.Null(box.ContextMenuStrip)
                   Assert.Equal(New Size(100, 80), box.PictureBox.Size)
                   ' The picture shown, given again, stays shown (a disposed one throws when painted).
                   box.Image = box.Image
                   Try
                       box.PictureBox.Refresh()
                   Finally
                       frmImgView.Close()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub QRCodeControlShowsItsBackgroundImage()
        Ui.Run(Sub()
                   Using f As New Form, c As New EnhancedControls.QRCodeUserControl
                       f.Controls.Add(c)
                       f.Show()
                       ' The control's background is the size of the resource thisBackgroundImage.
                       Assert.Equal(My.Resources.Resources.thisBackgroundImage.Size, c.BackgroundImage.Size)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub HighResolutionTimerMeasuresASleep()
        Dim t As New Common.HighResolutionTimer()
        t.Start()
        Threading.Thread.Sleep(250)
        t.Stop()
        ' The 0.24–0.6 s range allows for sleep granularity and a loaded machine around the 250 ms
        ' sleep.
        Assert.InRange(t.DurationSeconds, 0.24, 0.6)
    End Sub

    <Fact>
    Public Sub IniRoundTripsLineBreaksAndMissingKeysReadEmpty()
        ' The ini file sits in the application's base directory under frmMain.isys_ini.
        Dim file As String = AppDomain.CurrentDomain.BaseDirectory & frmMain.isys_ini
        ' A nonzero return means the write succeeded.
        Assert.NotEqual(0, ShareApi.WriteIni("ControlsTests", "note", "line one" & vbCrLf & "第二行"))
        ShareApi.WriteIni("ControlsTests", "other", "x")
        ' Writing "other" twice leaves a single line with the last value, and the "=" inside the
        ' value is kept.
        ShareApi.WriteIni("ControlsTests", "other", "y = z")
        Assert.Equal("line one" & vbCrLf & "第二行", ShareApi.ReadIni("ControlsTests", "note"))
        ' Section and key names are matched without regard to case.
        Assert.Equal("y = z", ShareApi.ReadIni("controlstests", "OTHER"))
        Assert.Equal("", ShareApi.ReadIni("ControlsTests", "missing"))
        Assert.Equal("", ShareApi.ReadIni("NoSuchSection", "note"))
        ' A key of another section is another value; a value is read back to at most 511 bytes.
        ShareApi.WriteIni("ControlsTests2", "note", New String("x"c, 600))
        Assert.Equal("line one" & vbCrLf & "第二行", ShareApi.ReadIni("ControlsTests", "note"))
        Assert.Equal(511, ShareApi.ReadIni("ControlsTests2", "note").Length)
        Dim text As String = IO.File.ReadAllText(file)
        ' In the file the CRLF is stored as Chr(1) and turned back into CRLF on reading.
        Assert.Contains("note=line one" & Chr(1) & "第二行", text)
        Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(text, "(?m)^other=").Count)
    End Sub

    <Fact>
    Public Sub HotKeyRegistersOnceIsSavedAndOutOfRangeIsRefused()
        Ui.Seen.Clear()
        Ui.Run(Sub() ShareApi.SetHotKey("Ctrl+Alt+F5"))
        ' A successful registration saves the key text under section shortkey, key temp.
        Assert.Equal("Ctrl+Alt+F5", ShareApi.ReadIni("shortkey", "temp"))
        Ui.Run(Sub() ShareApi.SetHotKey("Ctrl+Alt+F5"))
        ' The second call finds the key already registered; F13 is outside the allowed keys. After
        ' these, the saved value reads empty.
        Ui.Run(Sub() ShareApi.SetHotKey("Ctrl+F13"))
        Assert.Equal({"快捷键设置成功！", "快捷键已经注册,请更换快捷键 !", "请设置1~9或A-Z+F1~F12的快捷键!"}, Ui.Seen.ToArray())
        Assert.Equal("", ShareApi.ReadIni("shortkey", "temp"))
        ' A digit key, as the message allows.
        Ui.Run(Sub() ShareApi.SetHotKey("Ctrl+Alt+5"))
        Assert.Equal("快捷键设置成功！", Ui.Seen.Last())
        Assert.Equal("Ctrl+Alt+5", ShareApi.ReadIni("shortkey", "temp"))
    End Sub

    <Fact>
    Public Sub OpenLinkWithoutABrowserCopiesTheLinkAndSaysSo()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' PATH points at the temp folder so that no browser program can be found. Finally restores
        ' it even if OpenLink throws.
        Environment.SetEnvironmentVariable("PATH", IO.Path.GetTempPath())
        Ui.Seen.Clear()
        Try
            Ui.Run(Sub() ShareApi.OpenLink("http://localhost/paper?id=1"))
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
        ' No xdg-open, no registered browser (a warning), no iexplore.exe: the clipboard and its message.
        Assert.Equal(2, Ui.Seen.Count)
        Assert.Equal("无法找到浏览器程序，请手动打开[http://localhost/paper?id=1],链接已经复制到剪贴板", Ui.Seen(1))
        Assert.Equal("http://localhost/paper?id=1", Ui.Run(Function() Clipboard.GetText()))
        ' No default browser is found here either.
        Assert.Equal("", Ui.Run(Function() ShareApi.GetDefaultWebBrowser()))
    End Sub

    <Fact>
    Public Sub PingHostAnswersOneForLocalhostAndZeroForAnUnknownName()
        Ui.Seen.Clear()
        ' PingHost answers 1 for a reachable address and 0 for a name that does not resolve,
        ' recording no message either way.
        Assert.Equal(1, Ui.Run(Function() ShareApi.PingHost("127.0.0.1")))
        Assert.Equal(0, Ui.Run(Function() ShareApi.PingHost("no-such-host.invalid")))
        Assert.Empty(Ui.Seen)
    End Sub

    <Fact>
    Public Sub BrowserEmulationIsInitialisedOnce()
        ' Clearing init makes InitBrowserEmulation run its first-time setup, after which init
        ' reads "0".
        ShareApi.WriteIni("userinfo", "init", "")
        Ui.Run(Sub() ShareApi.InitBrowserEmulation())
        Assert.Equal("0", ShareApi.ReadIni("userinfo", "init"))
        ' No IE version here (-1), so the first run writes 8000.
        Assert.Equal(-1, Ui.Run(Function() ShareApi.GetIEVersion()))
        Assert.Equal(8000, Ui.Run(Function() ShareApi.GetBrowserEmulation()))
        ' Written to this process's own registry view (64-bit here), where it reads the setting.
        Dim key As String = "SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
        Dim exe As String = IO.Path.GetFileName(Process.GetCurrentProcess.MainModule.FileName)
        Assert.Equal(8000, Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key).GetValue(exe))
        ' SetBrowserEmulation returns True for 11000. With init already done, a later
        ' InitBrowserEmulation leaves 11000 in place instead of writing 8000.
        Assert.True(ShareApi.SetBrowserEmulation(11000, False))
        Ui.Run(Sub() ShareApi.InitBrowserEmulation())
        Assert.Equal(11000, Ui.Run(Function() ShareApi.GetBrowserEmulation()))
        Assert.Equal(11000, Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key).GetValue(exe))
    End Sub

    <Fact>
    Public Sub IsRunAsAdminAndDelayKeepsTheWindowWorking()
        ' Here the process counts as admin only when run by the root user.
        Assert.Equal(Environment.UserName = "root", ShareApi.IsRunAsAdmin())
        Dim ticks As Integer = 0
        Dim watch As Stopwatch = Nothing
        Ui.Run(Sub()
                   Dim t As New Windows.Forms.Timer With {.Interval = 30}
                   AddHandler t.Tick, Sub() ticks += 1
                   t.Start()
                   watch = Stopwatch.StartNew()
                   ' Delay(300) waits at least 300 ms while still handling messages; the 30 ms
                   ' timer ticks at least 3 times during it.
                   ShareApi.Delay(300)
                   watch.Stop()
                   t.Dispose()
               End Sub)
        Assert.InRange(watch.ElapsedMilliseconds, 300, 1500)
        Assert.True(ticks >= 3)
    End Sub

    <Fact>
    Public Sub KeywordSimilarityShortenTextAndCheckSystem()
        ' The score is the same in either order and 0 when one text is empty. Repeated characters
        ' do not lower it: "aab" and "ba" score 100.
        Assert.Equal(50.0, ShareApi.KeywordSimilarity("abca", "bcd"))
        Assert.Equal(50.0, ShareApi.KeywordSimilarity("bcd", "abca"))
        Assert.Equal(0.0, ShareApi.KeywordSimilarity("", "abc"))
        Assert.Equal(100.0, ShareApi.KeywordSimilarity("aab", "ba"))
        ' Each result ends in "..."; "abcd" and "abcde" both become "abc...", and "abcdefg"
        ' becomes "abcde...".
        Assert.Equal({"干...", "a...", "abc...", "abc...", "abcde..."},
                     {"x", "ab", "abcd", "abcde", "abcdefg"}.Select(Function(s) ShareApi.ShortenText(s)).ToArray())
        Ui.Seen.Clear()
        ' On this machine CheckSystem refuses and records one message.
        Assert.False(Ui.Run(Function() ShareApi.CheckSystem()))
        Assert.Equal({"对不起，当前操作系统的登录信息不符合要求，无法启动考试！"}, Ui.Seen.ToArray())
    End Sub

    <Fact>
    Public Sub Mo2IsSkinnedWithTitleButtonsRoundCornersAndBorder()
        Ui.Run(Sub()
                   Using f As New mo2()
                       Assert.Equal(30, f.TitleHeight)
                       Assert.NotNull(f.btnClose.ImageDefault)
                       Assert.Same(f.btnClose.ImageDefault, f.btnClose.BackgroundImage)
                       Assert.NotNull(f.btnClose.ImageMove)
                       Assert.NotNull(f.btnMin.ImageDown)
                       ' The close button overhangs the right edge by 2 px and the top by 2 px.
                       ' The minimise button sits to its left, overlapping it by 3 px.
                       Assert.Equal(New Point(f.Width - f.btnClose.Width + 2, -2), f.btnClose.Location)
                       Assert.Equal(New Point(f.btnClose.Left - f.btnMin.Width + 3, -2), f.btnMin.Location)
                       Assert.Equal(New Point(4, 4), f.TitleBar.Location)
                       ' The title label starts 2 px after the title icon and 8 px from the top.
                       Assert.Equal(New Point(4 + f.TitleBar.Width + 2, 8), f.TitleLabel.Location)
                       Assert.NotNull(f.TitleBar.Region)
                       f.Show()
                       ' Round corners: the corner pixel is outside the region; it follows a resize.
                       Using g = f.CreateGraphics()
                           Assert.False(f.Region.IsVisible(0, 0, g))
                           Assert.True(f.Region.IsVisible(f.ClientSize.Width \ 2, f.ClientSize.Height \ 2, g))
                           f.Size = New Size(f.Width + 100, f.Height + 50)
                           Assert.True(f.Region.IsVisible(f.ClientSize.Width - 30, f.ClientSize.Height - 30, g))
                       End Using
                       ' The two-pixel frame is painted by the form's own Paint.
                       Using b As New Bitmap(f.Width, f.Height), g = Graphics.FromImage(b)
                           Raise(f, "OnPaint", New PaintEventArgs(g, New Rectangle(Point.Empty, f.Size)))
                           ' At y = 40 the outer column 0 is dark grey and column 1 is light blue,
                           ' the two-pixel frame.
                           Assert.Equal(Color.FromArgb(88, 88, 88).ToArgb(), b.GetPixel(0, 40).ToArgb())
                           Assert.Equal(Color.FromArgb(156, 218, 249).ToArgb(), b.GetPixel(1, 40).ToArgb())
                       End Using
                       ' The close button closes the window.
                       f.btnClose.PerformClick()
                       Assert.False(f.Visible)
                   End Using
               End Sub)
        ' The path's bounds are the given rectangle moved 8 px across and 30 px down, with its
        ' size unchanged.
        Dim path = ShareApi.CreateClientPath(New Rectangle(0, 0, 300, 200))
        Assert.Equal(New RectangleF(8, 30, 300, 200), path.GetBounds())
    End Sub
End Class
