Namespace evteren
    ''' <summary>
    ''' Names the data columns the exam forms share. g_db_OK_Mistake is the question row's status
    ''' column (0 until the question is answered), the lookup the mo5 exam form reads in its place.
    ''' </summary>
    Public Module mDefine
        Public ReadOnly Property g_db_OK_Mistake As String
            Get
                Return nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65784)
            End Get
        End Property
    End Module
End Namespace
