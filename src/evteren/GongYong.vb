Namespace evteren
    ''' <summary>
    ''' Globals of the practice papers: the paper's statistics (filled by mo4's testjuantongji3),
    ''' the customer-service settings and the user's record.
    ''' </summary>
    Public Module GongYong
        Public zhucekefu As String = ""
        Public XmlURL As String = ""
        Public ID As Integer
        Public keguanjinqian As Integer
        Public ceshikaoshi As Integer
        Public zongtishu As Integer
        Public okanswer As Integer
        Public oktihao As String = ""
        Public cuodashu As Integer
        Public cuodatihao As String = ""
        Public noindex As Integer
        Public weidatihao As String = ""
        Public Totalpoint As String = ""
        Public Totalscore As String = ""
        Public Averagescore As String = ""
        Public UserAllAnswer As String = ""
        Public AllUseTime As String = ""

        ''' <summary>"Show the answer at once": the one setting, ExamConfig.InstantFeedback.</summary>
        Public ReadOnly Property suijikaoshi As Integer
            Get
                Return ExamConfig.InstantFeedback
            End Get
        End Property

        ''' <summary>The name shown for a customer-service code.</summary>
        Public Function GetKefuName(ByVal kefu As String) As String
            Return kefu
        End Function

        ''' <summary>The user's record: sign-in and exit times and the practice log, kept in a file beside the program.</summary>
        Public Class UserRecord
            Public Shared LogFile As String = AppDomain.CurrentDomain.BaseDirectory & "zuotilog.txt"
            Public Shared LoginTimeText As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
            Public Shared ExitTimeText As String = ""

            Public Shared Sub WriteExitTime()
                ExitTimeText = Now.ToString("yyyy-MM-dd HH:mm:ss")
            End Sub

            ''' <summary>Appends one entry of the given kind with its key=value pairs.</summary>
            Public Shared Sub WriteZuoTiLog(ByVal kind As Integer, ByVal data As Dictionary(Of String, String))
                Dim pairs = From p In data Select p.Key & "=" & p.Value
                IO.File.AppendAllText(LogFile, kind & vbTab & Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & String.Join(vbTab, pairs) & vbCrLf)
            End Sub

            ''' <summary>Writes the user's times and paper totals to the log as an entry of the given kind.</summary>
            Public Shared Sub UploadUserInfo(ByVal kind As Integer)
                WriteZuoTiLog(kind, New Dictionary(Of String, String) From {{"login", LoginTimeText}, {"exit", ExitTimeText}, {"total", Totalpoint}, {"score", Totalscore}, {"average", Averagescore}})
            End Sub
        End Class
    End Module
End Namespace
