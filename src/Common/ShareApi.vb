' Gathers shared helpers for a Windows Forms program: Win32 declarations, title-bar and border
' drawing with rounded window regions, a ping-based reachability check, the registry setting for
' browser emulation, INI file access, opening links with fallbacks, global hotkey registration,
' and a distinct-character similarity score. Many public module fields hold state that every form
' reads and writes. InitBrowserEmulation chains ReadIni, GetIEVersion, SetBrowserEmulation and
' WriteIni, so it does its work only once per INI file. OpenLink tries ShellExecute, then the
' registry's default browser, then the clipboard. ReadIni and WriteIni both resolve the file as
' the application base directory plus frmMain.isys_ini and store line breaks as Chr(1), so
' multi-line values survive the round trip.
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports System.Resources
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports evteren
Namespace Common
Partial Module ShareApi

#Region "Recognize and Close Process"
    ''' <summary>
    ''' Module field initializers run when the module is first used, so these two service objects
    ''' are created once and shared by every caller.
    ''' </summary>
    Public PzService As New evteren.pz.pz
    Public EmfService As New evteren.emf.emf
    ''' <summary>
    ''' The views and values start as Nothing or 0 until some form assigns them, so readers must
    ''' handle the unset case.
    ''' </summary>
    Public GlobalView1 As DataView
    Public GlobalText1 As String
    Public GlobalView2 As DataView
    Public GlobalView3 As DataView
    Public GlobalNumber1 As Integer
#End Region
#Region " API Function "

    ''' <summary>
    ''' Laid out like the Win32 RECT: four 32-bit integers in left, top, right, bottom order.
    ''' GetClientRect fills it by reference, so the field order must not change. For a client
    ''' rectangle Left and Top are 0, so Right and Bottom give the width and height.
    ''' </summary>
    Public Structure ClientRect
        Dim Left As Integer '窗口左上角x轴坐标
        Dim Top As Integer '窗口左上角y轴坐标
        Dim Right As Integer '窗口右下角x轴坐标
        Dim Bottom As Integer '窗口右下角y轴坐标
    End Structure

    ''' <summary>
    ''' A null class or title argument matches any window. Chained calls that pass a found handle as
    ''' the parent walk down a window hierarchy, as GetDesktopListView does.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindowEx", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function FindWindowEx(ByVal hWnd1 As IntPtr, ByVal hWnd2 As IntPtr, ByVal lpsz1 As String, ByVal lpsz2 As String) As IntPtr
    End Function
    <DllImport("user32.dll", EntryPoint:="RegisterWindowMessage", CharSet:=CharSet.Auto)>
    Public Function RegisterWindowMessage(ByVal lpString As String) As UInteger
    End Function
    <DllImport("user32.dll", EntryPoint:="RegisterHotKey", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function RegisterHotKey(ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    End Function
    <DllImport("user32.dll", EntryPoint:="UnregisterHotKey", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function UnregisterHotKey(ByVal hwnd As IntPtr, ByVal id As Integer) As Boolean
    End Function
    Public Declare Function ChangeWindowMessageFilter Lib "user32.dll" (ByVal msg As Integer, ByVal flags As Integer) As Boolean
    Public Declare Unicode Function SetWindowTheme Lib "uxtheme.dll" (ByVal hwnd As IntPtr, ByVal pszSubAppName As String, ByVal pszSubIdList As String) As Integer
    Public Declare Function EnableWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal bEnable As Boolean) As Boolean '使指定的窗口或控件可用
    Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As IntPtr) As Integer '将某一窗口提到其它窗口的上面
    ''' <summary>
    ''' The flags argument receives bits that describe the connection type. The Boolean result is
    ''' True when the system reports any connection.
    ''' </summary>
    Public Declare Function InternetGetConnectedState Lib "wininet.dll" (ByRef lpSFlags As Integer, ByVal dwReserved As Integer) As Boolean '是否已连网
    Public Declare Auto Function FindWindowExInt Lib "user32" Alias "FindWindowEx" (ByVal hwnd1 As Integer, ByVal hwnd2 As Integer, ByVal lpsz1 As String, ByVal lpsz2 As String) As Integer '查找窗口句柄
    Public Declare Auto Function GetWindowText Lib "user32" Alias "GetWindowText" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer '返回窗口标题
    Public Declare Auto Function SetWindowText Lib "user32" Alias "SetWindowText" (ByVal hwnd As Integer, ByVal lpString As String) As Integer '设置窗口标题
    Public Declare Auto Function SendMessageToHandle Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer '向窗口(包括父窗口及子窗口)发送消息 
    Public Declare Auto Function GetClientRect Lib "user32" Alias "GetClientRect" (ByVal hwnd As IntPtr, ByRef lpRect As ClientRect) As Integer '得到窗口区域坐标
    Public Declare Auto Function GetWindow Lib "user32" Alias "GetWindow" (ByVal hwnd As IntPtr, ByVal wCmd As UInt32) As IntPtr '获取指定窗口的句柄
    Public Declare Auto Function ReleaseCapture Lib "user32" Alias "ReleaseCapture" () As Integer ' 放开被捕获的鼠标
    ''' <summary>
    ''' nIndex picks the value to read, for example -16 for the window style. SetWindowLong returns
    ''' the previous value, or 0 on failure.
    ''' </summary>
    Public Declare Auto Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer '获取窗口有关信息
    Public Declare Auto Function SetWindowLong Lib "user32.dll" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer '更改窗口特征
    ''' <summary>
    ''' The ANSI entry point writes bytes into the array and returns the count copied without the
    ''' terminating null. ReadIni relies on that count when it decodes.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString() As Byte, ByVal nSize As Integer, ByVal lpFileName As String) As Integer '读写*.ini
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer '读写*.ini
    ''' <summary>
    ''' hWndInsertAfter takes a handle or a special value such as -1 (HWND_TOPMOST). wFlags decides
    ''' which of position, size and z-order are applied.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer '执行窗口位置
    Public Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer '得到默认的区域设置ID
    ''' <summary>
    ''' Returns a value above 32 on success and an error code of 32 or less on failure, the test
    ''' OpenLink uses.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr,
                           ByVal lpOperation As String,
                           ByVal lpFile As String,
                           ByVal lpParameters As String,
                           ByVal lpDirectory As String,
                           ByVal nShowCmd As Int32) As IntPtr
    ''' <summary>
    ''' SetHotKey reads errors with Marshal.GetLastWin32Error instead, which works with the
    ''' SetLastError:=True set on RegisterHotKey.
    ''' </summary>
    Public Declare Function GetLastError Lib "kernel32" () As Integer

    ''' <summary>
    ''' Sends the message but gives up after utimeout milliseconds. lpdwResult receives the
    ''' message's own result, and the function returns nonzero on success.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessageTimeout", SetLastError:=True)>
    Public Function SendMessageTimeout(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal Lparam As IntPtr, ByVal fuflags As SendMessageTimeoutFlags, ByVal utimeout As Integer, ByRef lpdwResult As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Returns the process handle as an Integer. Each opened handle must later go to CloseHandle.
    ''' </summary>
    Public Declare Function OpenProcess Lib "kernel32.dll" Alias "OpenProcess" (ByVal dwDesiredAccess As UInteger, ByVal bInheritHandle As Boolean, ByVal dwProcessId As Integer) As Integer

    Public Declare Function GetCurrentProcessId Lib "kernel32.dll" Alias "GetCurrentProcessId" () As Integer

    ''' <summary>
    ''' The StringBuilder's capacity must be at least nMaxCount, because the class name is written
    ''' straight into its buffer.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetClassName")>
    Public Sub GetClassName(ByVal hWnd As IntPtr, ByVal lpClassName As System.Text.StringBuilder, ByVal nMaxCount As Integer)
    End Sub

    <DllImport("user32.dll", EntryPoint:="SetForegroundWindow", SetLastError:=True)>
    Public Sub SetForegroundWindow(ByVal hWnd As IntPtr)
    End Sub

    <DllImport("user32.dll", EntryPoint:="GetDlgItem", SetLastError:=True)>
    Public Function GetDlgItem(ByVal hWnd As Integer, ByVal nIDDlgItem As IntPtr) As IntPtr
    End Function

    <DllImport("kernel32", EntryPoint:="OpenProcess")>
    Public Function OpenProcessPtr(ByVal dwDesiredAccess As Int32, ByVal bInheritHandle As IntPtr, ByVal dwProcessId As IntPtr) As IntPtr
    End Function

    <DllImport("kernel32", EntryPoint:="CloseHandle")>
    Public Function CloseHandle(ByVal hObject As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The return value is the thread id. The id of the owning process is written to lpdwProcessId.
    ''' </summary>
    <DllImport("user32", EntryPoint:="GetWindowThreadProcessId")>
    Public Function GetWindowThreadProcessId(ByVal hwnd As IntPtr, ByRef lpdwProcessId As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Queues the message and returns at once. The SendMessage variants below wait until the target
    ''' window has handled it.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="PostMessage")>
    Public Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As UInteger,
         ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' All three SendMessage declarations call the same entry point. They differ only in how wParam
    ''' and lParam are typed, for integer or pointer arguments.
    ''' </summary>
    <DllImport("user32", EntryPoint:="SendMessage")>
    Public Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer,
        ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function
    <DllImport("user32", EntryPoint:="SendMessage")>
    Public Function SendMessageWithPointer(ByVal hwnd As IntPtr, ByVal uMsg As Integer,
      ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="GetWindow")>
    Public Function GetWindowInt(ByVal hWnd As Integer, ByVal wCmd As Integer) As Integer
    End Function
    <DllImport("user32.dll", EntryPoint:="GetWindowLongA")>
    Public Function GetWindowLongAnsi(ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' nMaxCount counts the terminating null. Callers size the builder to GetWindowTextLength + 1
    ''' to get the whole title.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetWindowText")>
    Public Function GetWindowTextBuilder(ByVal hWnd As Integer, ByVal lpWindowText As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Boolean
    End Function
    <DllImport("user32.dll", EntryPoint:="GetWindowTextLength", CharSet:=CharSet.Auto)>
    Public Function GetWindowTextLength(ByVal hWnd As IntPtr) As Int32
    End Function

    <DllImport("user32.dll", EntryPoint:="FindWindow")>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpCaption As String) As IntPtr
    End Function

    ''' <summary>
    ''' nCmdShow uses the SW_ values, for example 0 to hide and 5 to show.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="ShowWindow", SetLastError:=True)>
    Public Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessageA")>
    Public Function SendMessagePointers(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function

#End Region

#Region "边框"
    ''' <summary>
    ''' sender is late-bound and must expose Width, Controls and TitleHeight, and contain controls
    ''' named "TitleBar" and "TitleLabel", or the final steps raise an exception. Any of the three
    ''' buttons may be Nothing. Its images are then skipped and the placement rule below changes.
    ''' </summary>
    Public Sub SetTitleButtons(ByVal sender As System.Object, ByVal c As MyButton, ByVal maxBtn As MyButton, ByVal minBtn As MyButton)


        Dim hasMin As Boolean = False
        Dim hasClose As Boolean = False
        Dim hasMax As Boolean = False

        hasClose = c IsNot Nothing
        hasMax = maxBtn IsNot Nothing
        hasMin = minBtn IsNot Nothing

        If hasMin Then
            minBtn.ImageDefault = My.Resources.btn_min_normal
            minBtn.ImageMove = My.Resources.btn_min_highlight
            minBtn.ImageDown = My.Resources.btn_min_down

        End If

        If hasClose Then

            c.ImageDefault = My.Resources.btn_close_normal
            c.ImageMove = My.Resources.btn_close_highlight
            c.ImageDown = My.Resources.btn_close_down

        End If

        If hasMax Then

            maxBtn.ImageDefault = My.Resources.btn_max_normal
            maxBtn.ImageMove = My.Resources.btn_max_highlight
            maxBtn.ImageDown = My.Resources.btn_max_down

        End If

        ' Only three layouts are placed: close alone, close with minimise, and all three. Other
        ' combinations keep their positions.
        If Not hasMin And Not hasMax And hasClose Then

            ' Puts the close button 2 px past the right edge and 2 px above the top. Example: with
            ' a sender width of 400 and a button width of 30, x = 400 - 30 + 2 = 372.
            c.Location = New Point(sender.Width - c.Width + 1 + 1, -2)

        ElseIf Not hasMax And hasClose And hasMin Then

            c.Location = New Point(sender.Width - c.Width + 1 + 1, -2)
            ' The minimise button overlaps the close button by 3 px. With close at 372 and a
            ' minimise width of 30, it lands at 372 - 30 + 3 = 345.
            minBtn.Location = New Point(c.Left - minBtn.Width + 1 + 1 + 1, -2)

        ElseIf hasMax And hasClose And hasMin Then

            c.Location = New Point(sender.Width - c.Width + 1 + 1, -2)
            ' The maximise button overlaps close by 1 px and minimise overlaps maximise by 2 px.
            ' With widths of 30 and close at 372: maximise at 343, minimise at 315.
            maxBtn.Location = New Point(c.Left - maxBtn.Width + 1, -2)
            minBtn.Location = New Point(maxBtn.Left - minBtn.Width + 1 + 1, -2)

        End If

        ' The title label is placed 2 px right of the title bar. With a bar width of 20, the label
        ' goes to x = 4 + 20 + 2 = 26. MinimumSize keeps that width from dropping below 20.
        sender.Controls("TitleBar").Location = New Point(4, 4)
        sender.Controls("TitleBar").MinimumSize = New Size(20, 20)
        sender.Controls("TitleBar").BackgroundImageLayout = ImageLayout.Stretch
        sender.Controls("TitleLabel").Location = New Point(4 + sender.Controls("TitleBar").Width + 2, 8)
        sender.Controls("TitleLabel").BackColor = Color.White
        sender.TitleHeight = 30

    End Sub

    ''' <summary>
    ''' Draws a 2-pixel frame inside the form's edge: dark gray outside, light blue one pixel in. It
    ''' draws on the Graphics the paint event owns, so only the pens it creates are disposed here.
    ''' </summary>
    Public Sub DrawFormBorder(frm As Form, e As PaintEventArgs)

        Dim grap As Graphics = e.Graphics
        Dim outerPen As New Pen(Color.FromArgb(88, 88, 88), 1) '绘制下笔为88,88,88颜色,宽度为1
        Dim innerPen As New Pen(Color.FromArgb(156, 218, 249), 1) '绘制下笔为156,218,249颜色,宽度为1

        'frm.Width - 1, frm.Height - 1为最大宽度和高度所占的值,由于从0开始计算,所以要-1.
        '减去1像素，画线外围
        grap.DrawLine(outerPen, 0, 0, 0, (frm.Height - 1))
        grap.DrawLine(outerPen, 0, 0, (frm.Width), 0)
        grap.DrawLine(outerPen, 0, (frm.Height - 1), (frm.Width - 1), (frm.Height - 1))
        grap.DrawLine(outerPen, (frm.Width - 1), 0, (frm.Width - 1), (frm.Height - 1))

        '减去2像素，画线里圈
        grap.DrawLine(innerPen, 1, 1, 1, (frm.Height - 2))
        grap.DrawLine(innerPen, 1, 1, (frm.Width - 2), 1)
        grap.DrawLine(innerPen, 1, (frm.Height - 2), (frm.Width - 2), (frm.Height - 2))
        grap.DrawLine(innerPen, (frm.Width - 2), 1, (frm.Width - 2), (frm.Height - 2))
        outerPen.Dispose()
        innerPen.Dispose()

    End Sub

    ''' <summary>
    ''' Builds a rounded rectangle from four quarter arcs, top-left, top-right, bottom-right,
    ''' bottom-left, and CloseFigure joins them with straight edges. radius is the side of each
    ''' corner's arc box, so the curve's true radius is about half of it. bounds is a structure
    ''' passed ByVal, so Offset only shifts this copy. Example: 300x200 with 20 becomes
    ''' (-1,-1,300,200). The 19x19 corner boxes then sit at x -1 and 279 and at y -1 and 179.
    ''' </summary>
    Private Function CreateRoundPath(bounds As Rectangle, radius As Integer) As System.Drawing.Drawing2D.GraphicsPath
        bounds.Offset(-1, -1) 'Offset是控件边缘坐标偏移量
        Dim diameter As New Rectangle(bounds.Location, New Size(radius - 1, radius - 1))
        Dim graphicsPath As New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate)

        '左上
        graphicsPath.AddArc(diameter, 180, 90)
        '右上
        diameter.X = bounds.Right - radius
        graphicsPath.AddArc(diameter, 270, 90)
        '右下
        diameter.Y = bounds.Bottom - radius
        graphicsPath.AddArc(diameter, 0, 90)
        '左下
        diameter.X = bounds.Left
        graphicsPath.AddArc(diameter, 90, 90)

        graphicsPath.CloseFigure()
        Return graphicsPath
    End Function

    '开始设置圆角  
    Public Sub SetFormRoundCorner(form As Form)
        ' The Region clips both painting and mouse hit-testing. It is computed from the current
        ' ClientRectangle, so it must be set again after the form changes size.
        Dim graphicsPath As System.Drawing.Drawing2D.GraphicsPath = CreateRoundPath(form.ClientRectangle, 20)
        form.Region = New System.Drawing.Region(graphicsPath)
        'CreateRoundPath(form.ClientRectangle, 20)中的数字是设置圆角的大小
    End Sub
    ''' <summary>
    ''' Moves the rectangle 8 right and 30 down without shrinking it. Example: (0,0,300,200) becomes
    ''' (8,30,300,200), which covers up to x 308 and y 230.
    ''' </summary>
    Public Function CreateClientPath(clientRectangle As Rectangle) As System.Drawing.Drawing2D.GraphicsPath
        Dim path As New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate)

        clientRectangle.X = clientRectangle.X + 8
        clientRectangle.Y = clientRectangle.Y + 30
        path.AddRectangle(clientRectangle)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Same rounding as the form version, with a 15-pixel corner box.
    ''' </summary>
    Public Sub SetPictureRoundCorner(element As PictureBox)
        Dim graphicsPath As System.Drawing.Drawing2D.GraphicsPath = CreateRoundPath(element.ClientRectangle, 15)
        element.Region = New System.Drawing.Region(graphicsPath)
        'CreateRoundPath(element.ClientRectangle, 15)中的数字是设置圆角的大小
    End Sub
#End Region
#Region "测试连接地址"
    ''' <summary>
    ''' Returns 1 when ping's output contains a reply line and 0 in every other case. Any exception
    ''' shows a warning and also returns 0. The process runs hidden with its standard streams
    ''' redirected, so nothing appears on screen.
    ''' </summary>
    Public Function PingHost(Optional ByVal sPingURL As String = "203.0.113.10") As Integer


        Try

            Dim sProcess As New System.Diagnostics.Process()

            With sProcess.StartInfo
                .FileName = "ping.exe"
                ' The host is one quoted argument: quotes and the backslashes before them are escaped.
                .Arguments = """" & RegularExpressions.Regex.Replace(RegularExpressions.Regex.Replace(sPingURL, "(\\*)""", "$1$1\"""), "(\\+)$", "$1$1") & """"
                .UseShellExecute = False
                .RedirectStandardInput = True
                .RedirectStandardOutput = True
                .RedirectStandardError = True
                .CreateNoWindow = True
            End With
            ' start the process (ping)
            sProcess.Start()

            'Provide the command line input ("exit")
            sProcess.StandardInput.WriteLine("ping " & sPingURL)
            sProcess.StandardInput.WriteLine("exit")
            Dim bHost As Boolean = False
            ' ReadToEnd blocks until ping closes its output, so the call takes as long as the
            ' whole ping run.
            Dim sLine As String = sProcess.StandardOutput.ReadToEnd

            ' Chinese and English reply texts are both checked, so ping's localized output is
            ' recognized in either language. Every other branch, including unreachable, timeout
            ' and unknown host, ends with False.
            If sLine.IndexOf("来自") <> -1 OrElse sLine.IndexOf("Reply") <> -1 Then
                bHost = True
            ElseIf sLine.IndexOf("不可到达") <> -1 Then

                bHost = False
            ElseIf sLine.IndexOf("请求超时") <> -1 OrElse sLine.IndexOf("Request timed") <> -1 OrElse sLine.IndexOf("Destination host unreachable") <> -1 Then
                bHost = False
            ElseIf sLine.IndexOf("could not find host") <> -1 Then
                bHost = False
            Else
                bHost = False
            End If

            ' Close frees the process object. The collected output then goes to the trace
            ' listeners for diagnosis.
            sProcess.Close()
            Trace.WriteLine(sLine)
            If bHost Then
                Return 1
            Else
                Return 0
            End If

        Catch ex As Exception

            MsgBoxEx.ShowWarning(ex)
            Return 0

        End Try

    End Function
#End Region
#Region "IE浏览器兼容模式"
    ''' <summary>
    ''' Stores iValue, for example 11000, as a DWORD named after this executable's file name under
    ''' FEATURE_BROWSER_EMULATION in HKLM. That tells a web browser control hosted by this
    ''' executable which rendering mode to use. Writing to HKLM needs administrator rights; on
    ''' failure it returns False and shows a message only when showmsg is True.
    ''' </summary>
    Public Function SetBrowserEmulation(ByVal iValue As Integer, ByVal showmsg As Boolean) As Boolean
        Dim ieKey As RegistryKey
        Try

            ' An IntPtr.Size of 4 means a 32-bit process, which Windows redirects to the 32-bit view;
            ' an 8-byte process writes to its own 64-bit view, where it reads the setting.
            If IntPtr.Size = 4 Then
                ieKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            Else
                ieKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            End If

            '取得文件名字
            Dim strFName As String = System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName)

            ieKey.SetValue(strFName, iValue, RegistryValueKind.DWord)
            ieKey.Close()
            Return True
        Catch ex As Exception
            If showmsg Then
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "易满分")
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs at most once per INI file: a stored userinfo/init of "0" returns at once, and that
    ''' value is written after the attempt. Because the write comes after the Try, the step is not
    ''' retried even if SetBrowserEmulation returned False or something threw.
    ''' </summary>
    Public Sub InitBrowserEmulation()

        Try
            If ReadIni("userinfo", "init") = "0" Then
                Return
            End If
            Dim ieVersion As Integer = GetIEVersion()

            ' Covers -1 (version not found) and 0 (version text not numeric), so an unknown
            ' version gets the 8000 mode. Versions above 11 write nothing.
            If ieVersion <= 8 Then
                SetBrowserEmulation(8000, False)
            ElseIf ieVersion = 9 Then
                SetBrowserEmulation(9000, False)
            ElseIf ieVersion = 10 Then
                SetBrowserEmulation(10000, False)
            ElseIf ieVersion = 11 Then
                SetBrowserEmulation(11000, False)

            End If


        Catch ex As Exception
        End Try
        WriteIni("userinfo", "init", "0")

    End Sub

    ''' <summary>
    ''' A missing value yields the default -1, so -1 is returned. If anything throws, sValue stays
    ''' empty, Val("") is 0, and 0 is returned after a message box. CreateSubKey creates the key if
    ''' it is absent, so this read also needs write access to HKLM.
    ''' </summary>
    Public Function GetBrowserEmulation() As Integer
        Dim sValue As String = ""
        Try

            Dim ieKey As RegistryKey
            If IntPtr.Size = 4 Then
                ieKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            Else
                ieKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            End If

            '取得文件名字
            Dim strFName As String = System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName)
            sValue = ieKey.GetValue(strFName, -1).ToString

            ieKey.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "易满分")
        End Try

        ' Val reads the leading number of the string, and Convert.ToInt32 turns the resulting
        ' Double into an Integer.
        Return Convert.ToInt32(Val(sValue))
    End Function

    ''' <summary>
    ''' Reads the "IE" value, or failing that "Internet Explorer", under Version Vector and keeps
    ''' the text before the first dot, so "11.0000" gives 11. It returns -1 if neither value exists,
    ''' or if the key is missing, since the null key throws and the Catch leaves -1.
    ''' </summary>
    Public Function GetIEVersion() As Integer
        '增加注册表中关于浏览器的版本 判断，确保与实际版本一致
        'HKEY_LOCAL_MACHINE\\SOFTWARE\Microsoft\Internet Explorer\Version Vector
        '获取浏览器的版本

        Dim browserVersion As Integer = -1
        Try

            Dim localKey1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\Version Vector", RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.QueryValues)

            Dim iefind As Object = localKey1.GetValue("IE")

            If iefind Is Nothing Then
                iefind = localKey1.GetValue("Internet Explorer")
                If (iefind Is Nothing) Then
                    Return browserVersion
                End If
            End If


            localKey1.Close()

            ' TryParse sets browserVersion to 0 when the text is not a number, so the result is
            ' then 0 rather than -1.
            Integer.TryParse(iefind.ToString.Split("."c)(0), browserVersion)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "易满分")
        End Try

        Return browserVersion

    End Function

    ''' <summary>
    ''' Under UAC a non-elevated process runs with a filtered token, so this is True only when the
    ''' process is actually elevated.
    ''' </summary>
    Public Function IsRunAsAdmin() As Boolean
        Dim identity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim principal As System.Security.Principal.WindowsPrincipal = New System.Security.Principal.WindowsPrincipal(identity)

        Return principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
    End Function

    ''' <summary>
    ''' Major version 6 is Vista. Any later Windows reports 6 or more, so the test passes there too.
    ''' </summary>
    Private Function IsVistaOrLater() As Boolean
        Dim os As OperatingSystem = Environment.OSVersion
        Return os.Version.Major >= 6
    End Function

    ''' <summary>
    ''' Starts a second copy of this executable with strMode as its command line, using the "runas"
    ''' verb to raise the elevation prompt. The current process keeps running, and the caller
    ''' decides whether to exit. If the user declines the prompt, Process.Start throws, and the
    ''' exception reaches the caller.
    ''' </summary>
    Public Sub RunAsAdmin(strMode As String)
        ' 启动新进程并使用runas
        Dim psi As New ProcessStartInfo()
        psi.FileName = Application.ExecutablePath
        psi.Arguments = strMode
        psi.Verb = "runas" '请求管理员权限
        Process.Start(psi)
        Return

    End Sub

    ''' <summary>
    ''' Waits without blocking the UI by pumping messages in a loop. DateTime ticks are 100 ns, so
    ''' 500 ms becomes 5,000,000 ticks. Event handlers can run again during the wait, and a system
    ''' clock change alters how long the wait lasts.
    ''' </summary>
    Public Sub Delay(delayTime As Long)
        Dim startTime = DateTime.Now
        Dim s As Long


        s = delayTime * 10000 '将毫秒数转换为计时周期
        Do While DateTime.Now.Ticks - startTime.Ticks < s
            My.Application.DoEvents()
        Loop
    End Sub

    'GetPrivateProfileString 读取*.ini文件
    '1:lpApplicationName 字符表达式，用来指定*.ini文件段落
    '2:lpKeyName 字符表达式，用来指定*.ini文件关键字
    '3:lpDefault 未在*.ini文件找到的所指定的缺省值 
    '4:lpReturnedString 用来放置由*.ini文件返回来的值
    '5:nSize 放置返回值的*.ini数组大小 
    '6:lpFileName 字符表达式，用来指定*.ini文件的完整路径和文件名

    'WritePrivateProfileString 写*.ini文件
    '1:lpApplicationName 字符表达式，用来指定*.ini文件段落 
    '2:lpKeyName 字符表达式，*.ini文件关键字。
    '3 lpString 是字符表达式，用来指定放在*.ini段落的关键字之后的关键字值 
    '4:lpFileName 字符表达式，用来指定所写的*.ini文件的完整路径和文件名

    '*.ini文件由段落组成，段落是放在方括号中的词，诸如：[Windows]，在段落之上下添加一个Name=VALUE即为一个关键字。关键字必须放在*.ini文件之段落之下。 

    Public Function ReadIni(ByVal lpApplicationName As String, ByVal lpKeyName As String) As String '读取特定名称的*.ini文件的关键字
        ' The array holds 513 bytes, and 512 is passed as its size, leaving one byte spare. A
        ' missing key returns the empty default with a count of 0, so the result is "". Longer
        ' values are cut short by the buffer.
        Dim cRet As Integer, abData(512) As Byte

        Dim sFile As String = System.AppDomain.CurrentDomain.BaseDirectory & frmMain.isys_ini
        Dim lpDefault As String = ""

        cRet = GetPrivateProfileString(lpApplicationName, lpKeyName, lpDefault, abData, abData.GetUpperBound(0), sFile)

        ' Encoding 0 is the system ANSI code page, which matches the ANSI API. Chr(1) is turned
        ' back into CRLF, undoing what WriteIni stored.
        ReadIni = System.Text.Encoding.GetEncoding(0).GetString(abData, 0, cRet).Trim().Replace(Chr(1), vbCrLf)
    End Function

    ''' <summary>
    ''' Returns nonzero on success. The Windows API creates the file or section if it does not exist
    ''' yet. A Nothing lpString throws at the Replace call before anything is written.
    ''' </summary>
    Public Function WriteIni(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String) As Integer
        '写*.ini文件段落(lpApplicationName)的关键字

        Dim sFile As String = System.AppDomain.CurrentDomain.BaseDirectory & frmMain.isys_ini

        '关键字中的换行符以chr(1)保存
        lpString = lpString.Replace(vbCrLf, Chr(1))
        '写关键字到*.ini文件段落(lpApplicationName)
        Return WritePrivateProfileString(lpApplicationName, lpKeyName, lpString, sFile)
    End Function

#End Region
#Region "open link by browser"
    ''' <summary>
    ''' open link by browser
    ''' </summary>
    ''' <param name="link"></param>
    ''' <remarks></remarks>
    Public Sub OpenLink(ByVal link As String)
        Dim browser As String = ""
        Dim ret As Boolean = True
        Try
            ' Links of fewer than 2 characters are ignored without any message.
            If link.Length < 2 Then
                Return
            End If
            ' Full-width less-than signs are turned into ASCII '<' before the link is opened.
            link = link.Replace("＜", "<")
            ' A show value of 3 is SW_SHOWMAXIMIZED. On success the method returns here and tries
            ' no fallback.
            Dim re As IntPtr = ShellExecute(IntPtr.Zero, "open", link, "", "", 3)

            If re.ToInt32 <= 32 Then
                ret = False
            Else
                Return
            End If
        Catch ex As Exception
            ret = False
        End Try

        If ret = False Then
            ' Reached only when ShellExecute failed or threw. An empty or too-short browser path
            ' sends the link straight to the clipboard.
            browser = GetDefaultWebBrowser()
        End If

        If browser.Length < 2 Then
            CopyLinkToClipboard(link)
            Return
        End If
        ret = True

        Try

            ' Runs the browser executable with the raw link as its argument, maximized. If the
            ' start throws, the clipboard path below is used.
            Dim pro As New Process
            With pro.StartInfo

                .FileName = browser
                .Arguments = link
                .WindowStyle = ProcessWindowStyle.Maximized
            End With
            pro.Start()
        Catch ex As Exception
            ret = False

        End Try

        If ret = False Then
            CopyLinkToClipboard(link)
            Return
        End If

    End Sub

    ''' <summary>
    ''' Reads the default command for http links. A typical value is "C:\B\b.exe" -- "%1". Split on
    ''' quotes, that gives "", C:\B\b.exe, " -- ", %1, "", so element 1 is the executable path. An
    ''' unquoted value keeps the whole command text. A missing key throws, shows a warning, and
    ''' moves on to the fixed path check below.
    ''' </summary>
    Public Function GetDefaultWebBrowser() As String
        Dim retpath As String = ""
        Dim ret As Boolean = True

        Try
            retpath = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("http\shell\open\command").GetValue("").ToString()
            Dim s2 As String() = retpath.Split(New [Char]() {(""""c)})
            If s2.Length > 1 Then
                retpath = s2(1)
            End If

        Catch ex As Exception
            ret = False
            MsgBoxEx.ShowWarning(ex, "Get default browser error")
        End Try

        ' Any path of 2 or fewer characters counts as not found. The method then returns the
        ' standard Internet Explorer path if that file exists, or "".
        If ret And retpath.Length > 2 Then
            Return retpath
        End If

        Try


            If My.Computer.FileSystem.FileExists("C:\Program Files\Internet Explorer\iexplore.exe") Then
                Return "C:\Program Files\Internet Explorer\iexplore.exe"
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Tells the user to open the link by hand. If setting the clipboard fails, the message leaves
    ''' out the claim that the link was copied.
    ''' </summary>
    Private Sub CopyLinkToClipboard(ByVal link As String)


        Try


            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(link)
            MsgBoxEx.ShowInfo("无法找到浏览器程序，请手动打开[" + link + "],链接已经复制到剪贴板")
        Catch ex As Exception
            MsgBoxEx.ShowInfo("无法找到浏览器程序，请手动打开[" + link + "]")
        End Try

    End Sub
#End Region
#Region "Set Short Key"
    ''' <summary>
    ''' Parses text such as "Ctrl+Alt+F5". The modifiers map to MOD_CONTROL 2, MOD_ALT 1 and
    ''' MOD_SHIFT 4 and are ORed together. The key is the text after the last '+'.
    ''' </summary>
    Public Sub SetHotKey(ByVal hotKey As String, Optional ByRef IsShowMsg As Boolean = True)
        Dim byKey As Integer = 0
        If hotKey.IndexOf("Ctrl") > -1 Then
            byKey = byKey Or 2
        End If
        If hotKey.IndexOf("Alt") > -1 Then
            byKey = byKey Or 1
        End If
        If hotKey.IndexOf("Shift") > -1 Then
            byKey = byKey Or 4
        End If
        Dim byCode As Integer = 0
        Dim kStr As String = ""
        Dim ts As String() = hotKey.Split("+"c)
        kStr = ts(ts.Length - 1).Trim

        ' A single character uses its character code, so "A" gives 65, which is also its
        ' virtual-key code. Otherwise the "F" is removed and the number added to &H6F, so "F5"
        ' gives 116 (VK_F5). A non-numeric remainder makes CInt throw here, outside the Try.
        If kStr.Length = 1 Then
            byCode = Asc(kStr)
        Else
            kStr = kStr.Replace("F", "")
            byCode = &H6F + CInt(kStr) 'F1-112  F2-113 类推
        End If

        ' Accepts the codes for 1-9 (49-57) and 65 through &H7B, the last being F12. "0" or F13
        ' (124) is rejected, and the stored shortcut is then cleared.
        If Not (byCode >= Asc("1") And byCode <= Asc("9") Or byCode >= Asc("A") And byCode <= &H7B) Then
            MsgBoxEx.ShowWarning("请设置1~9或A-Z+F1~F12的快捷键!")
            WriteIni("shortkey", "temp", "")
            Return
        End If

        Try
            ' Registers hotkey id 273 on the login form's window, which then receives WM_HOTKEY
            ' for it. Reading Handle creates that window if it does not exist yet. Error 1409
            ' means the combination is already registered. The shortcut is saved to the INI only
            ' when registration succeeds.
            If Not RegisterHotKey(My.Forms.login.Handle, 273, byKey, byCode) Then
                Dim nError As Integer
                nError = Marshal.GetLastWin32Error()
                If nError = 1409 Then
                    MsgBoxEx.ShowWarning("快捷键已经注册,请更换快捷键 !")
                Else

                    MsgBoxEx.ShowWarning("错误号：" + CStr(nError))
                End If
            Else

                If IsShowMsg Then MsgBoxEx.ShowInfo("快捷键设置成功！")
                WriteIni("shortkey", "temp", hotKey)

            End If
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, "shortkey")
        End Try

    End Sub
#End Region

#Region "Check System"

    ''' <summary>
    ''' Performs no check. It shows the warning unconditionally and always returns False.
    ''' </summary>
    Public Function CheckSystem() As Boolean
        MsgBoxEx.ShowWarning("对不起，当前操作系统的登录信息不符合要求，无法启动考试！")
        Return False
    End Function
#End Region

#Region "CheckKeyWord"
    ''' <summary>
    ''' Returns a percentage from 0 to 100, rounded to 2 decimals: shared distinct characters
    ''' divided by the size of the union of the two character sets. Example: "abca" and "bcd" give
    ''' the sets "abc" and "bcd", 2 shared, union 3 + 3 - 2 = 4, so 50. Either string empty gives 0.
    ''' The two branches only swap the loop order, so they count the same shared total.
    ''' </summary>
    Public Function KeywordSimilarity(ByVal string1 As String, ByVal StringKey As String) As Double
        If string1.Length = 0 OrElse StringKey.Length = 0 Then
            Return 0
        End If
        Dim CountAvgStr As String = ""
        Dim CountKeyStr As String = ""
        Dim i, j, c1, c2 As Integer
        For i = 0 To string1.Length - 1
            Dim tmpstr As String = string1.Substring(i, 1)
            ' The first character seeds the list. IndexOf then finds it, so it is not appended
            ' twice and each character appears once, in order of first appearance.
            If CountAvgStr.Length = 0 Then
                CountAvgStr = tmpstr
            End If
            c1 = CountAvgStr.IndexOf(tmpstr, 0)
            If c1 < 0 Then
                CountAvgStr &= tmpstr
            End If
        Next
        For i = 0 To StringKey.Length - 1
            Dim tmpstr As String = StringKey.Substring(i, 1)
            If CountKeyStr.Length = 0 Then
                CountKeyStr = tmpstr
            End If
            c2 = CountKeyStr.IndexOf(tmpstr, 0)
            If c2 < 0 Then
                CountKeyStr &= tmpstr
            End If
        Next
        If CountAvgStr.Length >= CountKeyStr.Length Then
            Dim sharedCount As Integer = 0
            For i = 0 To CountKeyStr.Length - 1
                For j = 0 To CountAvgStr.Length - 1
                    If CountKeyStr.Substring(i, 1) = CountAvgStr.Substring(j, 1) Then
                        sharedCount = sharedCount + 1
                    End If
                Next
            Next
            ' Identical sets give 100. For example "ab" and "ba" give 2 * 100 / (2 + 2 - 2) = 100.
            Return Math.Round(((sharedCount * 100) / (CountAvgStr.Length + CountKeyStr.Length - sharedCount)), 2)
        Else
            Dim sharedCount As Integer = 0
            For i = 0 To CountAvgStr.Length - 1
                For j = 0 To CountKeyStr.Length - 1
                    If CountAvgStr.Substring(i, 1) = CountKeyStr.Substring(j, 1) Then
                        sharedCount = sharedCount + 1
                    End If
                Next
            Next
            Return Math.Round(((sharedCount * 100) / (CountAvgStr.Length + CountKeyStr.Length - sharedCount)), 2)
        End If
    End Function

    ''' <summary>
    ''' Shortens text and appends "...". Input of length 0 or 1 is replaced by "干", lengths 2-5 keep
    ''' 1, 2, 3 and 3 characters, and longer text drops its last two characters, so "abcdef" becomes
    ''' "abcd...". A Nothing argument throws.
    ''' </summary>
    Public Function ShortenText(ByVal s1 As String) As String '测试试题干
        Dim s2 As String = ""
        If (s1.Length <= 1) Then
            s2 = "干"
        ElseIf (s1.Length = 2) Then
            s2 = s1.Substring(0, 1)
        ElseIf (s1.Length = 3) Then
            s2 = s1.Substring(0, 2)
        ElseIf (s1.Length = 4) Then
            s2 = s1.Substring(0, 3)
        ElseIf (s1.Length = 5) Then
            s2 = s1.Substring(0, 3)
        Else
            s2 = s1.Substring(0, s1.Length - 2)
        End If
        Return (s2 + "...")
    End Function

    ''' <summary>
    ''' Walks Progman, then SHELLDLL_DefView, then SysListView32, then a child of class
    ''' systreelistview32. Class names match case-insensitively. If a level is not found, Zero
    ''' becomes the next parent, and FindWindowEx then searches top-level windows.
    ''' </summary>
    Private Function GetDesktopListView() As IntPtr
        Dim hdlDesk As IntPtr = IntPtr.Zero


        'Obtain desktop window handle
        hdlDesk = FindWindowEx(FindWindowEx(FindWindowEx(FindWindow("Progman", Nothing), IntPtr.Zero, "shelldll_defview", Nothing),
            IntPtr.Zero, "syslistview32", Nothing), IntPtr.Zero, "systreelistview32", Nothing)

        Return hdlDesk
    End Function

    Public Sub SetDesktopIcon(ByVal s1 As String, ByVal s2 As Boolean)

    End Sub

    ''' <summary>
    ''' Returns the Program Manager top-level window, or IntPtr.Zero if no window of that class
    ''' exists.
    ''' </summary>
    Public Function GetProgmanWindow() As IntPtr

        Dim ph As IntPtr = IntPtr.Zero

        ph = FindWindow("progman", Nothing)
        Return (ph)


    End Function
#End Region
#Region "处理全局变量"
    Public GlobalNumber2 As Integer = 0
    ''' <summary>
    ''' Comma-separated column captions: an identifier caption followed by option letters A to H.
    ''' </summary>
    Public PaperColumns As String = "原卷编号,A,B,C,D,E,F,G,H"
    Public AnswerColumns As String = "标准答案,标准分数,考生答案,考生得分,标准维度,考生维度"
    ''' <summary>
    ''' Comma-separated captions, one for each setting of the answer-similarity calculation.
    ''' </summary>
    Public SimilarityColumns As String = "答案相似度计算方法,汉字差异,字母差异,数字差异,词组差异,标点差异,多项差异,错位差异,全排列差异,认定空白的类型,倍数,涵盖率ESTFIDOQR,序列"
    Public GlobalText2 As String = ""
    Public GlobalText3 As String = ""
    Public GlobalText4 As String = ""
    Public GlobalText5 As String = ""
    Public GlobalText6 As String = ""
    Public GlobalText7 As String = ""
    Public GlobalText8 As String = ""
    Public GlobalText9 As String = ""
    Public GlobalText10 As String = ""
    Public GlobalNumber3 As Integer
    Public GlobalText11 As String = ""
    Public GlobalNumber4 As Integer
    Public GlobalText12 As String = ""
    Public GlobalNumber5 As Integer
    Public GlobalNumber6 As Integer
    Public GlobalNumber7 As Integer
    Public GlobalText13 As String = ""
    Public GlobalText14 As String = ""
    Public GlobalText15 As String = ""
    Public GlobalText16 As String = ""
    Public GlobalText17 As String = ""
    Public GlobalNumber8 As Integer
    Public GlobalNumber9 As Integer
    Public GlobalNumber10 As Integer
    Public GlobalText18 As String = ""
    Public GlobalNumber11 As Integer
    Public GlobalNumber12 As Integer
    Public GlobalNumber13 As Integer
    Public GlobalNumber14 As Integer
    Public GlobalNumber15 As Integer
    Public GlobalNumber16 As Integer
    Public GlobalNumber17 As Integer
    Public GlobalText19 As String = ""
    Public GlobalText20 As String = ""
    Public GlobalText21 As String = ""
    Public GlobalNumber18 As Integer
    Public GlobalNumber19 As Integer
    Public GlobalNumber20 As Integer
    Public GlobalNumber21 As Integer
    Public GlobalNumber22 As Integer = 0
    Public GlobalNumber23 As Integer = 1
    Public GlobalNumber24 As Integer
    Public GlobalText22 As String = ""
    Public GlobalText23 As String = ""
    Public GlobalText24 As String = ""
    Public GlobalText25 As String = ""
    Public GlobalNumber25 As Integer
    Public GlobalText26 As String = ""
    Public GlobalNumber26 As Integer
    Public GlobalText27 As String = ""
    Public GlobalText28 As String = ""
    Public GlobalText29 As String = ""
    Public GlobalNumber27 As Integer = 0
    Public GlobalNumber28 As Integer
    Public GlobalNumber29 As Integer
    Public GlobalNumber30 As Integer
    Public GlobalNumber31 As Integer
    Public GlobalText30 As String = ""
    Public GlobalNumber32 As Integer
    Public GlobalNumber33 As Integer
    Public GlobalNumber34 As Integer
    Public GlobalNumber35 As Integer
    Public GlobalNumber36 As Integer
    Public GlobalNumber37 As Integer
    Public GlobalText31 As String = ""
    Public GlobalText32 As String = ""
    Public GlobalText33 As String = ""
    Public GlobalAmount As Decimal
    Public GlobalText34 As String = ""
    Public GlobalNumber38 As Integer
    Public GlobalNumber39 As Integer
    Public GlobalNumber40 As Integer
    Public GlobalNumber41 As Integer
    Public GlobalText35 As String = ""
    Public GlobalText36 As String = ""
    Public GlobalText37 As String = ""
    Public GlobalText38 As String = ""
    Public GlobalNumber42 As Integer
    Public GlobalText39 As String = ""
    Public GlobalText40 As String = ""
    Public GlobalText41 As String = ""
    Public GlobalText42 As String
    Public GlobalNumber43 As Integer
    Public GlobalNumber44 As Integer
    Public GlobalText43 As String = ""
    Public GlobalNumber45 As Integer = 0
    Public GlobalNumber46 As Integer = 30
    Public GlobalNumber47 As Integer = 0
    Public GlobalNumber48 As Integer = 0
    Public GlobalNumber49 As Integer = 0
    Public GlobalText44 As String = ""
    Public GlobalText45 As String = ""
    Public GlobalText46 As String = ""
    Public GlobalNumber50 As Integer = 0
    Public GlobalNumber51 As Integer = 2
    Public FailText As String = "失败！"
    Public GlobalText47 As String = ""
    Public GlobalNumber52 As Integer = 0
#End Region
#Region "全局对象"
    ''' <summary>
    ''' Stays Nothing until startup code assigns the main form.
    ''' </summary>
    Public MainForm As evteren.frmMain
    ''' <summary>
    ''' Created when the module is first used and shared by every caller.
    ''' </summary>
    Public Database As New SQLiteClass
#End Region
    Public GlobalLong As Long
    Public GlobalNumber53 As Integer = 0
    Public GlobalNumber54 As Integer = 0
    Public GlobalNumber55 As Integer = 0
    Public GlobalNumber56 As Integer = 0
#Region "在线考试"
    Public OnlineText1 As String = ""
    Public OnlineText2 As String = ""
    Public OnlineText3 As String = ""
    Public OnlineText4 As String = ""
    Public OnlineText5 As String = ""
    Public OnlineText6 As String = ""
    Public OnlineScore As Single = 0
    Public OnlineText7 As String = ""
    Public OnlineText8 As String = ""
    ''' <summary>
    ''' Holds DateTime.MinValue until a value is assigned.
    ''' </summary>
    Public OnlineTime As DateTime
    Public OnlineNumber1 As Integer = 0
    Public OnlineNumber2 As Integer = 0
    Public OnlineText9 As String = ""
    Public OnlineFlag As Boolean = False
    Public OnlineNumber3 As Integer = 0
    Public OnlineNumber4 As Integer = 0
    Public OnlineNumber5 As Integer = 0
    Public OnlineNumber6 As Integer = 0
    Public OnlineText10 As String = ""
    Public OnlineNumber7 As Integer = 0
    Public OnlineNumber8 As Integer = 0
#End Region
    Public GlobalNumber57 As Integer = 1
    Public GlobalText48 As String = ""
    ''' <summary>
    ''' Must stay declared before the three fields below. Field initializers run in declaration
    ''' order, and those fields read AppEdition.
    ''' </summary>
    Public AppEdition As Edition = Edition.bc
    ''' <summary>
    ''' IIf evaluates both branches, so both resources are loaded whichever edition is chosen. The
    ''' Object result is converted when it is assigned to the typed field.
    ''' </summary>
    Public AppIcon As Icon = IIf(AppEdition = Edition.bc, My.Resources.ico_bc, My.Resources.ico_emf)
    Public AppImage As Bitmap = IIf(AppEdition = Edition.bc, My.Resources.icon_bc, My.Resources.icon_emf)
    ''' <summary>
    ''' The title follows the same edition switch as the icon and image.
    ''' </summary>
    Public AppTitle As String = IIf(AppEdition = Edition.bc, "易满分", "万能答题卡")
    Public GlobalNumber58 As Integer = 0
    Public GlobalNumber59 As Integer = 0
    Public ForceCloseText As String = "强制关闭"
    Public GlobalText49 As String = ""
    Public GlobalText50 As String = ""
    Public GlobalText51 As String = ""
End Module
End Namespace
