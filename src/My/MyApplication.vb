Imports nXSohqdR04NOO0Kdu9

Namespace My
'''<summary>
'''Provides access to the default application instance for this application.
'''</summary>
Partial Friend Class MyApplication


    Private knownAssemblies As New System.Collections.Generic.Dictionary(Of String, String)

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        ' Dictionary.Add throws on a duplicate key, so every key here must be distinct.
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(0), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(66), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(106))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(142), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(184))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(220), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(256), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(184))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(292), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(184))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(338), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(376), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(430), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(480))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(516), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(184))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(580), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30))
        knownAssemblies.Add(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(608), pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(622))


        ' Handlers are added after the known list is filled, because AssemblyLoad compares against
        ' it; assemblies loaded before this point are never checked.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
        AddHandler AppDomain.CurrentDomain.AssemblyLoad, AddressOf CurrentDomain_AssemblyLoad
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf CurrentDomain_DomainUnload
        Dim args As String() = Environment.GetCommandLineArgs()
        ' The single-copy check is skipped when there is exactly one argument that equals or
        ' contains the given values; args(1) exists whenever Length = 2.
        If (Not (args.Length = 2 AndAlso (args(1) = pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(658) Or args(1).IndexOf(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(664)) > -1))) Then
            Dim createdNew As Boolean = False
            ' Static keeps the mutex object referenced for the life of the process, so the named
            ' mutex stays in existence and any later copy gets createdNew = False.
            Static instanceMutex As System.Threading.Mutex = New System.Threading.Mutex(True, MarkInfo.MutexName, createdNew)
            If createdNew Then
                ' Created with initial ownership, so ownership is released here while the handle
                ' stays open; only the existence of the name is used as the marker.
                instanceMutex.ReleaseMutex()
            Else
                evteren.MsgBoxEx.ShowInfo(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(678))
                End
            End If
        End If

    End Sub
    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException


        ' The screenshot is taken before the crash report dialog opens, so the dialog is not in
        ' the picture.
        CaptureScreen()
        Dim content As String = DateTime.Now.ToString(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) + pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(782) + _
                        e.Exception.Message + pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(782) + _
                        e.Exception.GetType().ToString() + pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(782) + _
                        e.Exception.Source + pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(782) + _
                        e.Exception.TargetSite.ToString() + pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(782)

        My.Computer.FileSystem.WriteAllText(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(790), content, True)

        Dim report As New evteren.CrashReport(e.Exception)
        report.ShowDialog()

    End Sub
    ''' <summary>
    ''' All errors are swallowed so a failed screenshot does not stop logging or the crash report.
    ''' </summary>
    Private Sub CaptureScreen()

        Try
            ' Creating new Point object for co-ordinates to capture screen.
            Dim coordinates As Point = New Point(0, 0)
            ' Only the primary screen is captured; other monitors are left out.
            Dim screenSize As Point = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)

            ' Creating new Bitmap to store Image.
            Using bmp As Bitmap = New Bitmap(screenSize.X, screenSize.Y)

                ' Get graphics to paint with
                Using gr As Graphics = Graphics.FromImage(bmp)

                    ' Create size object to store size of Bitmap
                    Dim capturesize As Size = New Size(screenSize.X, screenSize.Y)

                    ' Copy screen image to Bitmap
                    gr.CopyFromScreen(coordinates, coordinates, capturesize)
                    ' Release resources.
                End Using

                ' if path already exists, then delete first.
                If IO.File.Exists(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(818)) Then
                    IO.File.Delete(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(818))
                End If
                ' save Bitmap to path.
                bmp.Save(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(818), System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returning Nothing leaves the load to fail in the runtime's usual way.
    ''' </summary>
    Private Shared Function CurrentDomain_AssemblyResolve(ByVal sender As Object, ByVal e As System.ResolveEventArgs) As Reflection.Assembly
        Dim requestedName As String = New System.Reflection.AssemblyName(e.Name).FullName
        Return Nothing
    End Function

    Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)

    End Sub
    Private Sub CurrentDomain_AssemblyLoad(ByVal sender As Object, ByVal e As System.AssemblyLoadEventArgs)

        Dim Module_Name As String = ""
        Dim Assembly_name As String = ""

        ' When the separator is absent, LastIndexOf returns -1 and Substring(0) yields the whole
        ' full name.
        Dim iIndex As Integer = e.LoadedAssembly.FullName.LastIndexOf(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(852))
        Module_Name = e.LoadedAssembly.FullName.Substring(iIndex + 1)
        iIndex = e.LoadedAssembly.FullName.IndexOf(pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(858))
        Assembly_name = e.LoadedAssembly.FullName.Substring(0, iIndex)

        ' An assembly is recorded only when its name and trailing part are both unknown and it has
        ' an entry point, so plain class libraries are never recorded.
        If (Not knownAssemblies.ContainsValue(Module_Name)) AndAlso (Not knownAssemblies.ContainsKey(Assembly_name)) AndAlso (Not e.LoadedAssembly.EntryPoint Is Nothing) Then
            evteren.login.inJect.Add(Assembly_name, e.LoadedAssembly.FullName)
        End If
    End Sub
    Private Sub CurrentDomain_DomainUnload(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Public Sub AddKnownAssembly(ByVal name As String)
        If Not knownAssemblies.ContainsKey(name) Then
            knownAssemblies.Add(name, pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30))
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
        pwPXs6CEcSQAeFMSmG.OmZwuHtMDF7()
        ' Single-copy enforcement is done by the mutex in Startup, which allows the argument
        ' exemption.
        Me.IsSingleInstance = False
        Me.EnableVisualStyles = True
        Me.SaveMySettingsOnExit = True
        Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose

    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = My.Forms.login
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function OnInitialize(
    ByVal commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean

        ' The MinimumSplashScreenDisplay property can be set to 
        ' a TimeSpan during design time; however, to determine an appropriate 
        ' TimeSpan at run time you can add logic for conditionally setting the value.
        Me.MinimumSplashScreenDisplayTime = 0
        Return MyBase.OnInitialize(commandLineArgs)
    End Function
End Class
End Namespace
