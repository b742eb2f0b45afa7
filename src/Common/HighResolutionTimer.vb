Namespace Common
''' <summary>
''' Measures elapsed time with the Windows performance counter. The constructor reads the counter
''' frequency once, Start and Stop each take a counter sample, and DurationSeconds divides the tick
''' difference by that frequency. Stop must follow Start for the result to mean anything.
''' </summary>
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
            ' The / operator gives a Double, so fractions of a second are kept: 5,000 ticks at
            ' 10,000,000 per second gives 0.0005. Before any Stop call, endTime is still 0 and the
            ' result is negative.
            Return (endTime - startTime) / frequency
        End Get
    End Property
End Class
End Namespace
