Imports System.Text.RegularExpressions

Namespace evteren
    ''' <summary>
    ''' Marking and text helpers shared by the exam forms.
    ''' </summary>
    Public Class MK
        ''' <summary>
        ''' Marks an answer against the standard. Kind 4 (multiple choice) needs the same set of
        ''' options; kind 6 gives half the points for a right but incomplete set; the other kinds
        ''' need the same text.
        ''' </summary>
        Public Function panti(ByVal standard As Object, ByVal answer As Object, ByVal points As Object, ByVal kind As Object) As Decimal
            Dim s As String = CStr(standard).Trim(), a As String = CStr(answer).Trim()
            Dim full As Decimal = CDec(Val(CStr(points)))
            If a = "" Then Return 0
            If CInt(kind) = 4 OrElse CInt(kind) = 6 Then
                Dim want = Options(s), got = Options(a)
                If want.SetEquals(got) Then Return full
                If CInt(kind) = 6 AndAlso got.IsSubsetOf(want) Then Return full / 2
                Return 0
            End If
            Return If(String.Equals(s, a, StringComparison.OrdinalIgnoreCase), full, 0)
        End Function

        Private Shared Function Options(ByVal text As String) As HashSet(Of String)
            Return New HashSet(Of String)(From c In text.ToUpperInvariant() Where Char.IsLetterOrDigit(c) Select CStr(c))
        End Function

        ''' <summary>The first group of the pattern's first match in input, or "".</summary>
        Public Function zhengzechaxun(ByVal pattern As String, ByVal input As String) As String
            Dim m As Match = Regex.Match(If(input, ""), pattern)
            Return If(m.Success, m.Groups(1).Value, "")
        End Function

        Public Function zhengzechaxun2(ByVal input As String, ByVal pattern As String) As String
            Return zhengzechaxun(pattern, input)
        End Function

        Public Function downhtml(ByVal url As String) As String
            Using wc As New Net.WebClient
                wc.Encoding = System.Text.Encoding.UTF8
                Return wc.DownloadString(url)
            End Using
        End Function
    End Class
End Namespace
