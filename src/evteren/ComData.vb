Imports Common

Namespace evteren
    ''' <summary>
    ''' What the catalogue (zh1) hands to the paper and training forms it opens (mo3, Go), and its
    ''' settings view.
    ''' </summary>
    Public Module ComData
        ''' <summary>
        ''' Named constant with the value 1; a mode field holding 1 can be compared against it
        ''' instead of the bare number.
        ''' </summary>
        Public Const 上考场训练 As Integer = 1

        ''' <summary>
        ''' These module fields start at 0 or Nothing until a caller sets them, so the string fields
        ''' are Nothing rather than "", unlike GongYong's string fields.
        ''' </summary>
        Public xs As Integer
        Public 新建试卷名 As String
        Public 试卷试题数量 As Integer
        Public 显示解析 As Integer
        Public 试卷句子 As String
        Public 无用的 As Integer
        Public TmMode As Integer
        Public 最优难度 As Integer
        Public 室内参数 As String
        Public 多训次数 As Integer
        Public exWord As Integer
        Public 发音次数 As Integer
        Public ModelCode As Integer
        Public curRes As Integer
        Public 注册表分支 As String
        Public MicroPhone As String
        Public 训练模式 As Integer
        Public MicroPhoneBatch As Integer
        ''' <summary>
        ''' accDataClass.update takes a DataView of this kind and saves its whole underlying Table,
        ''' not only the rows the view shows.
        ''' </summary>
        Public 设置视图 As DataView

        ''' <summary>
        ''' Passes straight through to ShareApi, the same as MoGJ's copy.
        ''' </summary>
        Public Function ReleaseCapture() As Integer
            Return ShareApi.ReleaseCapture()
        End Function

        ''' <summary>
        ''' hwnd arrives as an Integer and is handed on unchanged with the other arguments.
        ''' </summary>
        Public Function SendMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
            Return ShareApi.SendMessageToHandle(hwnd, wMsg, wParam, lParam)
        End Function
    End Module
End Namespace
