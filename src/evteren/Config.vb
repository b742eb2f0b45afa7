Namespace evteren
    ''' <summary>The catalogue's display settings (zh1): list style, pass-rate icons and colour mode.</summary>
    Public Module Config
        Public style As Integer
        Public PassRate As Integer
        Public mode As Integer
    End Module
End Namespace
