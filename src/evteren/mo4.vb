' A Windows Forms form that, on construction, builds its designer controls and then shares one
' data object, one MK helper and three dictionaries under several field names. Dispose releases
' the designer's component container before the base form cleans up.
Imports System.Math
Imports System.Diagnostics.Process
Imports System.Drawing.Drawing2D
Namespace evteren
Partial Public Class mo4
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Dim cDATA As accDataClass = New accDataClass
    Dim mK_0 As New MK
    Dim famiID As Long = 0
    Dim mrID As Long = 0

    Dim xiaojuanbili As Single = 0
    Dim jingbiString As String = ""

    Dim buchong_huamode As Integer = 0
    Dim isMouseUp As Boolean = True
    Dim isFirstSelect As Boolean = False
    Dim buchong_text_index As Integer = 0
    Dim replaceTexts As New Dictionary(Of String, String)
    Dim isSaveOk As Boolean = False
    Dim imageCache As New Dictionary(Of String, Image)
    Dim prior_string As String = ""
    Private ReadOnly fixedStrings As String() = {""}
    Public ShowDaAn As Integer = 0
    Dim pageFlags As New Dictionary(Of Integer, Byte)

    Public Sub New()
        InitializeComponent()
        ' The fields assigned here are further names for the one data class, marking helper and dictionaries.
        db = cDATA : adocurr = cDATA : acc = cDATA : accData = cDATA : da = cDATA
        x1 = mK_0 : ms = mK_0
        ' These fields point at the same dictionaries rather than copies, so an entry added or
        ' cleared through any one name shows under every other.
        optionImages = imageCache : LB1 = imageCache : images = imageCache
        dic = pageFlags : xmlDox = replaceTexts
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only on explicit disposal, and skipped when it was
        ' never created.
        If disposing AndAlso (Not components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
