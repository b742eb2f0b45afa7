Namespace Common
    ''' <summary>Marking state shared by the exam forms, and the single-copy mutex name.</summary>
    Public Module MarkInfo
        Public MutexName As String = GetType(MarkInfo).FullName
        Public TaskId As Integer
        Public MarkTimes As Integer
        Public MarkState As Integer
        ''' <summary>1 shows the answer after each question instead of moving on.</summary>
        Public ShowAnswerMode As Integer
        Public MultiScoreMode As Integer
        Public AllowOvertime As Integer
        Public UserCode As String = ""
        Public DispatchMode As Integer
        Public GroupId As Object
        Public ScoreText As String = ""
        Public ResetFlag As Integer
        Public NextId As Integer
        ''' <summary>The reply (1 = yes) to mo5's question before handing in unanswered questions.</summary>
        Public ConfirmReply As Integer
    End Module
End Namespace
