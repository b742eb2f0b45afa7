Namespace Common
Friend Class HighResolutionTimer
    Private startTime As Long
    Private endTime As Long
    Private frequency As Long

    <Runtime.InteropServices.DllImport("kernel32.dll")> Private Shared Function QueryPerformanceCounter(ByRef performanceCount As Long) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("kernel32.dll")> Private Shared Function QueryPerformanceFrequency(ByRef frequencyValue As Long) As Boolean
    End Function

    Public Sub New()
        nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.OmZwuHtMDF7()
        vvLeT5j3V1N1c64UUD6.gsBHmQjQTOlJKFpFBkV.EI4vYglz4bJap()
        startTime = 0
        endTime = 0
        ' Without a high-resolution counter no frequency is available, so creation fails with the
        ' Win32 error.
        If (Not QueryPerformanceFrequency(frequency)) Then
            Throw New ComponentModel.Win32Exception()
        End If
    End Sub

    Public Sub Start()
        ' Gives up the rest of the current time slice before the start sample is taken.
        Threading.Thread.Sleep(0)
        QueryPerformanceCounter(startTime)
    End Sub

    Public Sub [Stop]()
        QueryPerformanceCounter(endTime)
    End Sub

    Public ReadOnly Property DurationSeconds() As Double
        Get
            ' Elapsed counter ticks divided by ticks per second, e.g. 3,000,000 ticks at
            ' 10,000,000 per second gives 0.3 seconds.
            Return CDbl((endTime - startTime)) / CDbl(frequency)
        End Get
    End Property
End Class
End Namespace
