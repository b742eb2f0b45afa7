' Fills the static fields of a type with delegates. The type is found from a row number, and each
' field's own metadata token is turned into the token of its target method.
Namespace Common
Friend Class DelegateBinder
    Friend Delegate Sub ProxyDelegate(ByVal o As Object)
    Friend Shared myModule As System.Reflection.Module

    ''' <summary>
    ''' Runs before any use of the class, so myModule is always set by the time BindDelegates
    ''' resolves tokens.
    ''' </summary>
    Shared Sub New()
        myModule = GetType(DelegateBinder).Assembly.ManifestModule
    End Sub

    Friend Shared Sub BindDelegates(ByVal typemdt As Integer)
        Dim t As Type = myModule.ResolveType(&H2000000 + typemdt)
        Dim m As System.Reflection.MethodInfo
        For Each item As System.Reflection.FieldInfo In t.GetFields()
            ' The method token comes from the field's token plus a fixed offset, so field and
            ' target method are paired by position. A token that resolves to nothing makes the
            ' call throw.
            m = myModule.ResolveMethod(item.MetadataToken + &H6000000)
            item.SetValue(Nothing, System.Delegate.CreateDelegate(t, m))
        Next
    End Sub
End Class
End Namespace
