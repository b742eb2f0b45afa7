' Partial form that owns a data-access object and an MK instance, and hands the data object on to
' two other fields when constructed.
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
        ' The component container is released only when disposing is true, but the base Dispose
        ' runs either way.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '
    'Windows 窗体设计器所必需的
    '
    Private components As System.ComponentModel.IContainer

#End Region

    Dim db As accDataClass = New accDataClass
    Dim mk1 As MK = New MK

    ''' <summary>
    ''' Field initializers run before this body, so db already exists when it is assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' m_db and acc0 are further names of the form's one data class, db.
        m_db = db : acc0 = db
    End Sub

End Class
End Namespace
