Namespace evteren
    ''' <summary>
    ''' The catalogue's item texts: the section-title image key (Str1), the tree marks taken off an
    ''' item's text (Str4, Str5, Str8) and the suffixes of a new paper's name (Str9, Str10). They are
    ''' the program's hidden strings: like the string table's lookups, each answers with its own name.
    ''' </summary>
    Public Module 条目
        Public ReadOnly Str1 As String = "#条目.Str1"
        Public ReadOnly Str4 As String = "#条目.Str4"
        Public ReadOnly Str5 As String = "#条目.Str5"
        Public ReadOnly Str8 As String = "#条目.Str8"
        Public ReadOnly Str9 As String = "#条目.Str9"
        Public ReadOnly Str10 As String = "#条目.Str10"
    End Module
End Namespace
