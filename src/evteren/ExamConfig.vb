Namespace evteren
    ''' <summary>
    ''' The exam settings. InstantFeedback is the one "show the answer at once" setting; the other
    ''' names the forms give it point here.
    ''' </summary>
    Public Module ExamConfig
        Public TimeLimitMode As Integer
        Public InstantFeedback As Integer
    End Module
End Namespace
