Imports ADOX
Imports System.Net.Sockets
Imports System.Data.SqlClient
Imports ThoughtWorks.QRCode.Codec
Imports ThoughtWorks.QRCode.Codec.Data
Imports System.Data.OleDb
Imports System.Text.StringBuilder

Namespace evteren
Partial Public Class mo5
    Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

    '窗体重写Dispose以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As [Boolean])
        ' Managed components are released only on an explicit Dispose call, not from the
        ' finalizer.
        If disposing Then
            ' The container stays Nothing when the form has no components.
            If Not (qFJXib29P7 Is Nothing) Then
                qFJXib29P7.Dispose()
            End If
        End If
        ' Base form cleanup must run on both paths.
        MyBase.Dispose(disposing)
    End Sub

    '
    'Windows 窗体设计器所必需的
    '
    Private qFJXib29P7 As System.ComponentModel.IContainer

#End Region

    ''' <summary>
    ''' Field initializers run before the constructor body.
    ''' </summary>
    Dim jq352YVUOi As accDataClass = New accDataClass
    Dim NpY5kfYQIH As MK = New MK
    Dim a3rAie5ZTt As Boolean = True
    Dim WBAAh1IiRg As Boolean = False
    Dim Y6fAjXfhan As Integer = 0
    Dim tJZAE1yWpV As String = ""

    Public Sub New()
        InitializeComponent()
        ' The fragments' data classes and marking helper are the form's one instance of each.
        db = jq352YVUOi : m_db = jq352YVUOi : acc0 = jq352YVUOi
        mk1 = NpY5kfYQIH
    End Sub

End Class
End Namespace
