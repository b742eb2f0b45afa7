Namespace evteren
    ''' <summary>The window opened after a paper is marked and the next one is queued.</summary>
    Public Class no2
        Inherits Form

        Public Sub New()
            Text = "no2"
            ClientSize = New Size(320, 160)
        End Sub
    End Class
End Namespace
