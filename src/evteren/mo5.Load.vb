Imports System.IO
Namespace evteren
Partial Public Class mo5
    Inherits System.Windows.Forms.Form

    ''' <summary>While 只看统计 is 1 only the statistics are looked at and the clock stands still.</summary>
    Friend 只看统计 As Integer
    Private sqlstr As String
    Private DSdat As DataView
    ''' <summary>1 when marking goes on to the next paper (no2) instead of staying on the results.</summary>
    Private autoNext As Integer
    Private NowRows As DataView
    Private curid As Integer
    Friend yuantiuser As String = ""
    Private downquanxian As Integer

    ''' <summary>
    ''' Opens the paper: the question list is read as StartMarking rebuilds it (statement 16, one
    ''' item per row, numbered by idz); then the exam starts: answers are allowed and the clock runs.
    ''' </summary>
    Private Sub mo5_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            DSdat = New DataView(db.DsData(clsDll.GetSqlMo5(16)))
            ListView1.Items.Clear()
            For ti As Integer = 0 To DSdat.Count - 1
                ListView1.Items.Add(idz(DSdat(ti)("par_sort")))
            Next
            Label6.Text = DSdat.Count
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
        examStarted = 1
        ClockTimer.Start()
        If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True
    End Sub

    ''' <summary>The text of a question's list item: its number in the paper.</summary>
    Private Function idz(ByVal o As Object) As String
        Return Convert.ToString(o).Trim()
    End Function

    ''' <summary>
    ''' Shows the selected question: ids takes its 1-based number, the option flags start clear,
    ''' and the question's list row gives tiid and the kind in Label21. Statement 39 (the row the
    ''' |studt| page reads) gives the stem, answer and analysis that WebBrowser1 shows after the
    ''' page file the settings write (mo_user.html), and that xmlstr and pageurl keep for msg2 and ie.
    ''' </summary>
    Private Sub daan()
        If ListView1.SelectedIndices.Count = 0 Then Exit Sub
        ids.Text = ListView1.SelectedIndices(0) + 1
        For Each flag As Label In New Label() {dx1, dx2, dx3, dx4, dx5, dx6}
            flag.Text = 0
        Next
        If DSdat Is Nothing OrElse DSdat.Count < CInt(ids.Text) Then Exit Sub
        Try
            tiid.Text = DSdat(CInt(ids.Text) - 1)("par_sid").ToString
            Label21.Text = DSdat(CInt(ids.Text) - 1)("par_kind").ToString
            sql501 = String.Format(clsDll.GetSqlMo5(39), tiid.Text)
            Dim dv As DataView = New DataView(acc0.DsData(sql501))
            If dv.Count = 1 Then
                xmlstr = "<STEM>" & dv(0)("content").ToString & "</STEM><DA>" & dv(0)("namespace").ToString & "</DA><JX>" & dv(0)("jiexi").ToString & "</JX>"
                Dim page As String = System.AppDomain.CurrentDomain.BaseDirectory & "mo_user.html"
                pageurl = If(File.Exists(page), File.ReadAllText(page, System.Text.Encoding.Default), "") & "<div id=""stem"">" & dv(0)("content").ToString & "</div><div id=""answer"">" & dv(0)("namespace").ToString & "</div><div id=""analysis"">" & dv(0)("jiexi").ToString & "</div>"
                WebBrowser1.DocumentText = pageurl
            End If
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    ''' <summary>Removes the exam forms' hot keys (1 previous, 2 next question; Panel8 shows them) from this window before marking.</summary>
    Private Sub shanchurejian()
        ShareApi.UnregisterHotKey(Handle, 1)
        ShareApi.UnregisterHotKey(Handle, 2)
    End Sub

    ''' <summary>A user's display name, as the platform gives it.</summary>
    Private Function GetNickName(ByVal user As String) As String
        Return GongYong.GetKefuName(user)
    End Function

    ''' <summary>The platform's address and the signed-in account.</summary>
    Private ReadOnly Property cloudhost As String
        Get
            Return MoGJ.WebUrl
        End Get
    End Property

    Private ReadOnly Property zhanghao As String
        Get
            Return MoGJ.UserName
        End Get
    End Property

    ''' <summary>"Show the answer at once": ExamConfig's setting.</summary>
    Private ReadOnly Property 显示答案 As Integer
        Get
            Return ExamConfig.InstantFeedback
        End Get
    End Property

End Class
End Namespace
