Namespace evteren
    ''' <summary>
    ''' The program's numbered lookups (its hidden strings and SQL) answer through the string table;
    ''' GuDingJiaMi is the fixed encoding of a question id that goes into a server URL.
    ''' </summary>
    Public Class clsDll
        Public Shared Function u3Str(ByVal n As Integer) As String
            ' Same lookup as StringTable.GetText and Decode: all three return the same text for
            ' the same n.
            Return nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(n)
        End Function

        Public Shared Function GetQinXiongX() As String
            ' A fixed key; it takes no number.
            Return "#QinXiongX"
        End Function

        Public Shared Function GetSqlMain(ByVal n As Integer) As String
            ' Builds a key from the form's name and n, for example GetSqlMain(3) gives "#Main-3";
            ' the Mo2, Mo4, Mo5 and Zh1 versions follow the same pattern.
            Return "#Main-" & n
        End Function

        Public Shared Function GetSqlMo2(ByVal n As Integer) As String
            Return "#Mo2-" & n
        End Function

        Public Shared Function GetSqlMo4(ByVal n As Integer) As String
            Return "#Mo4-" & n
        End Function

        Public Shared Function GetSqlMo5(ByVal n As Integer) As String
            Return "#Mo5-" & n
        End Function

        Public Shared Function GetSqlZh1(ByVal n As Integer) As String
            Return "#Zh1-" & n
        End Function

        Public Shared Function GuDingJiaMi(ByVal s As String) As String
            ' Base64 of the UTF-8 bytes, so it can be reversed: "12" is the bytes 0x31 0x32, which
            ' gives "MTI=".
            Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(s))
        End Function
    End Class

    Public Class StringTable
        Public Shared Function GetText(ByVal n As Integer) As String
            Return nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(n)
        End Function

        Public Shared Function Decode(ByVal n As Integer) As String
            Return nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(n)
        End Function
    End Class
End Namespace
