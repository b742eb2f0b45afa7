Imports Common

Namespace evteren
    ''' <summary>The paper list's (mo2) session values: the signed-in user, its web page, and the
    ''' state of downloads, selection and messages.</summary>
    Public Module MoGJ
        Public WebUrl As String = ShareApi.PzService.Url
        Public UserName As String
        Public UserId As Integer
        Public MsgState As Integer
        Public MsgResult As Integer
        Public DownState As Integer
        Public JuanSel As Integer
        Public TiDown As Integer

        Public Function ReleaseCapture() As Integer
            Return ShareApi.ReleaseCapture()
        End Function

        Public Function SendMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
            Return ShareApi.SendMessageToHandle(hwnd, wMsg, wParam, lParam)
        End Function
    End Module
End Namespace
