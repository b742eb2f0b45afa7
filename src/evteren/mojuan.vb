Namespace evteren
    ''' <summary>Globals of the open paper: exam state, the question service and the order settings.</summary>
    Public Module mojuan
        Public KaoShiZhuangTai As Integer
        Public MimaSf As Integer
        Public YongHuMa As String = ""
        Public ShunXuGengGai As Integer
        Public dvShunXu As DataView

        ''' <summary>The question-bank service: ShareApi's PzService proxy.</summary>
        Public ReadOnly Property TiKuFuWu As evteren.pz.pz
            Get
                Return ShareApi.PzService
            End Get
        End Property
    End Module
End Namespace
