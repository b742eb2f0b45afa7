' Stand-in for the obfuscator's run time (outside code that can't be had). It decodes nothing:
' each numbered lookup answers with its own number, "#" & n, so distinct lookups stay distinct,
' and the start-up hooks do nothing.
Namespace nXSohqdR04NOO0Kdu9
    Public Class pwPXs6CEcSQAeFMSmG
        Public Shared Function kDOwuoFEqS5(ByVal n As Integer) As String
            Return "#" & n
        End Function

        Public Shared Sub OmZwuHtMDF7()
        End Sub
    End Class
End Namespace

Namespace vvLeT5j3V1N1c64UUD6
    Public Class gsBHmQjQTOlJKFpFBkV
        Public Shared Sub EI4vYglz4bJap()
        End Sub
    End Class
End Namespace
