Imports System.ComponentModel

Namespace evteren
Partial Public Class frmMain
    ''' <summary>The program's INI file name, beside the program (ShareApi.ReadIni/WriteIni).</summary>
    Public Shared isys_ini As String = "sys.ini"

    Public Sub New()
        InitializeComponent()
        adocmd = New accDataClass
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        reset_value()
        BackgroundWorker5.RunWorkerAsync()
    End Sub

    ''' <summary>The notice list, reply count and local count (zdbcj_data) and the paper-list check; Result stays Nothing when they fail.</summary>
    Private Sub BackgroundWorker5_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker5.DoWork
        Try
            Dim zd As String() = zdbcj_data()
            e.Result = New Object() {zd(0), zd(1), zd(2), CheckWrongUpdate()}
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Shows the main page again; True fetches the notices first.</summary>
    Public Sub LoadWebHtml(ByVal refresh As Boolean)
        If refresh AndAlso Not BackgroundWorker5.IsBusy Then
            BackgroundWorker5.RunWorkerAsync()
        ElseIf WebBrowser2.Document Is Nothing Then
            WebBrowser2.DocumentText = My.Resources.def
        End If
    End Sub

    ''' <summary>Closing the main window ends the program: the hidden sign-in window closes with it.</summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        For Each f As login In Application.OpenForms.OfType(Of login)().ToList()
            f.Close()
        Next
    End Sub

    Private Sub btnMo4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMo4.Click
        Dim f As New mo4
        f.Show()
    End Sub

    Private Sub btnMo5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMo5.Click
        Dim f As New mo5
        f.Show()
    End Sub
End Class
End Namespace
