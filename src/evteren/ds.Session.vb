Namespace evteren.ds
    ''' <summary>The session's shared values used by the main window (its notices, paper list and tips).</summary>
    Public Module Session
        Public alertReplay As Integer
        ''' <summary>
        ''' This is read once, when the module is first used, so later changes to PzService.Url are
        ''' not seen here. The properties below differ: they read ShareApi on every access.
        ''' </summary>
        Public baseUrl As String = ShareApi.PzService.Url
        Public cpacommend As Integer
        Public CSJB As Integer
        Public dvKaoshi As DataView
        Public startArguments As String = ""
        Public gradeId As Integer
        Public wrongPageUrl As String = ""
        Public ks_alert As String = ""
        Public lastMsg As String = ""
        Public lessonId As Integer
        ''' <summary>
        ''' A value of 2 makes CheckWrongUpdate skip loading the paper list and return 0.
        ''' </summary>
        Public ls As Integer
        Public MuksiFlag As Integer
        Public nameid As String = ""
        Public needList As Boolean
        Public pendingCount As Integer
        Public schoolId As Integer
        Public sdcejunfen As Integer
        ''' <summary>
        ''' This works as a one-shot request: ckNr(1) resets it to 0 before acting on it.
        ''' </summary>
        Public testbenfenKZ As Integer
        ''' <summary>
        ''' While this is 0, BackgroundWorker5's completion starts the tip fetch. The tip worker
        ''' sets it to 1 before a tip is shown.
        ''' </summary>
        Public tipsShown As Integer
        Public typeList As String = ""
        Public userId As Integer

        Public ReadOnly Property webService As evteren.pz.pz
            Get
                Return ShareApi.PzService
            End Get
        End Property

        Public ReadOnly Property webService2 As evteren.emf.emf
            Get
                Return ShareApi.EmfService
            End Get
        End Property

        Public ReadOnly Property htmlLoader As frmMain
            Get
                Return ShareApi.MainForm
            End Get
        End Property

        Public Sub OpenUrl(ByVal url As String)
            ShareApi.OpenLink(url)
        End Sub

        Public Function ReadIni(ByVal section As String, ByVal key As String) As String
            Return ShareApi.ReadIni(section, key)
        End Function
    End Module
End Namespace
