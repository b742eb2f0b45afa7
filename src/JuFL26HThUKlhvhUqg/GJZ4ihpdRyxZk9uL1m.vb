Namespace JuFL26HThUKlhvhUqg
    ''' <summary>Marking state shared by the exam forms (mo5.5 calls it MarkInfo) and the single-copy mutex name.</summary>
    Public Module GJZ4ihpdRyxZk9uL1m
        Public A0aRXBc5sO As String = GetType(GJZ4ihpdRyxZk9uL1m).FullName
        Public CRAJt0Okid As Integer  'TaskId
        Public FrpJYm85xk As Integer  'MarkTimes
        Public lyFJxdpVtH As Integer  'MarkState
        Public sGOIwrQeP9 As Integer
        Public U9mIrUjiQb As Integer  'MultiScoreMode
        Public v9xIo0Ndkh As Integer  'AllowOvertime
        Public e3bJ2k4x43 As String = ""  'UserCode
        Public jDaJnGqbpW As Integer  'DispatchMode
        Public bFmJTh8Tx5 As Object  'GroupId
        Public bQDIVg6LuT As String = ""  'ScoreText
        Public gosRqZp73s As Integer  'ResetFlag
        Public yFdIKElMx0 As Integer  'NextId
        Public Ak0J1mxP17 As Integer

        Public Property TxMIM4CRvy As evteren.frmMain
            Get
                Return ShareApi.MainForm
            End Get
            Set(value As evteren.frmMain)
                ShareApi.MainForm = value
            End Set
        End Property
    End Module
End Namespace
