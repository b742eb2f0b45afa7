' A Windows form that lists entries in ListView1, where sub-item 1 holds an identifier and
' sub-item 2 a second value. From that list the user can delete or clear one entry, queue entries
' for download, open a print view of its questions, or open a repair dialog for flagged questions.
' Deleting and clearing each run two statements from clsDll.GetSqlMo2 through accData, then
' rebuild the list with LoadJuanList, as the handlers that open dialogs also do once those close.
' State shared with other forms lives in MoGJ (JuanSel, TiDown, DownState, MsgState, MsgResult).
' The download handlers fill My.Forms.download, start it with kaishi and then dispose this form.
Imports System.Threading.Thread
Imports System.Windows.Forms
Imports System.Web
Imports System.Security.Cryptography
Imports System.Data.SqlClient

Namespace evteren

Partial Public Class mo2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One data object takes every statement this form runs through add and supplies the table that
    ''' fix_Click reads through DsData.
    ''' </summary>
    Dim accData As accDataClass = New accDataClass

    Dim mkTool As New MK

    ''' <summary>
    ''' Set only by the one-argument constructor; after the parameterless one it stays Nothing.
    ''' </summary>
    Dim strJuanId As String

    Private Sub LinkWeb_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        My.Forms.ie.ti.Text = ""
        ' The address is WebUrl, UserName and UserId joined with empty strings between them, so a
        ' base of "u?n=" with user "a" and id 5 gives "u?n=a5".
        My.Forms.ie.WebBrowser1.Navigate(MoGJ.WebUrl & "" & MoGJ.UserName & "" & CStr(MoGJ.UserId))
        My.Forms.ie.Show()
        ' After the page opens, MsgState is reset to 0 and Panel4 is hidden.
        MoGJ.MsgState = 0
        Panel4.Visible = False
    End Sub

    Private Sub LinkXl_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim frm As New xl()
        frm.ShowDialog()
        ' Once the modal xl dialog closes, focus returns here and the list is reloaded so any
        ' changes made there show up.
        Me.Select()
        LoadJuanList()
    End Sub

    Private Sub DelJuan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Exactly one selected row is required; zero or several rows lead to the info box.
        If ListView1.SelectedItems.Count = 1 Then
            MoGJ.MsgResult = MsgBoxEx.ShowYesNo("")
            ' Only a result of 1 from the yes/no box runs the two statements.
            If MoGJ.MsgResult = 1 Then
                ' Single quotes are doubled before the text goes into the template, so O'Neil
                ' becomes O''Neil; templates 13 and 14 get the same value and run in that order
                ' before the reload.
                Dim sqlx As String = String.Format(clsDll.GetSqlMo2(13), ListView1.SelectedItems(0).SubItems(1).Text.Replace("'", "''"))
                accData.add(sqlx)
                sqlx = String.Format(clsDll.GetSqlMo2(14), ListView1.SelectedItems(0).SubItems(1).Text.Replace("'", "''"))
                accData.add(sqlx)
                LoadJuanList()
            End If
        Else
            MsgBoxEx.ShowInfo("")
        End If
    End Sub

    Private Sub ClearJuan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ListView1.SelectedItems.Count = 1 Then
            MoGJ.MsgResult = MsgBoxEx.ShowYesNo("")
            If MoGJ.MsgResult = 1 Then
                ' Same pattern as deleting, but with templates 15 and 16.
                Dim sqlx As String = String.Format(clsDll.GetSqlMo2(15), ListView1.SelectedItems(0).SubItems(1).Text.Replace("'", "''"))
                accData.add(sqlx)
                sqlx = String.Format(clsDll.GetSqlMo2(16), ListView1.SelectedItems(0).SubItems(1).Text.Replace("'", "''"))
                accData.add(sqlx)
                LoadJuanList()
            End If
        Else
            MsgBoxEx.ShowInfo("")
        End If
    End Sub

    Private Sub OpenAn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.An.ShowDialog()
        LoadJuanList()
        Me.Select()
    End Sub

    Private Sub DownSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ListView1.SelectedItems.Count > 0 Then
            Dim found As Integer = 0
            For i As Integer = 0 To ListView1.SelectedItems.Count - 1
                ' Only rows with an empty ImageKey are queued; each becomes a download row holding
                ' the identifier, the sub-item 2 text and two empty sub-items.
                If ListView1.SelectedItems(i).ImageKey = "" Then
                    My.Forms.download.ListView1.Items.Add(ListView1.SelectedItems(i).SubItems(1).Text)
                    My.Forms.download.ListView1.Items(My.Forms.download.ListView1.Items.Count - 1).SubItems.Add(ListView1.SelectedItems(i).SubItems(2).Text)
                    My.Forms.download.ListView1.Items(My.Forms.download.ListView1.Items.Count - 1).SubItems.Add("")
                    My.Forms.download.ListView1.Items(My.Forms.download.ListView1.Items.Count - 1).SubItems.Add("")
                    found = 1
                End If
            Next
            ' found stays 0 when every selected row has an ImageKey; the info box then shows and
            ' this form stays open.
            If found = 1 Then
                MoGJ.DownState = 1
                My.Forms.download.Show()
                My.Forms.download.kaishi()
                ' This form is disposed once the download window is running.
                Me.Dispose()
            Else
                MsgBoxEx.ShowInfo("")
            End If
        Else
            MsgBoxEx.ShowInfo("")
        End If
    End Sub

    Private Sub DownAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim found As Integer = 0
        ' Every row is scanned, whatever the selection; the rest matches DownSelected_Click.
        For i As Integer = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).ImageKey = "" Then
                My.Forms.download.ListView1.Items.Add(ListView1.Items(i).SubItems(1).Text)
                My.Forms.download.ListView1.Items(My.Forms.download.ListView1.Items.Count - 1).SubItems.Add(ListView1.Items(i).SubItems(2).Text)
                My.Forms.download.ListView1.Items(My.Forms.download.ListView1.Items.Count - 1).SubItems.Add("")
                My.Forms.download.ListView1.Items(My.Forms.download.ListView1.Items.Count - 1).SubItems.Add("")
                found = 1
            End If
        Next
        If found = 1 Then
            MoGJ.DownState = 1
            My.Forms.download.Show()
            My.Forms.download.kaishi()
            Me.Dispose()
        Else
            MsgBoxEx.ShowInfo("")
        End If
    End Sub

    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。

        InitializeComponent()
        InitSkinMenu()
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    ''' <summary>
    ''' Same set-up as the parameterless constructor, and it also keeps JuanId.
    ''' </summary>
    Public Sub New(ByVal JuanId As String)

        ' 此调用是 Windows 窗体设计器所必需的。

        InitializeComponent()
        InitSkinMenu()
        ' 在 InitializeComponent() 调用之后添加任何初始化。

        Me.strJuanId = JuanId
    End Sub

    Private Sub TopMenu_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Mouse capture is released before the message is sent to this window's handle.
            MoGJ.ReleaseCapture()
            MoGJ.SendMessage(Me.Handle.ToInt32, &HA1, 17, IntPtr.Zero)
        End If
    End Sub

    Private Sub mo2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' For a form 600 wide and 400 high, with md 30 high, m runs from x 2 to 598 and md sits at
        ' top 368 with the same left edge and width.
        m.Left = 2
        m.Top = 2
        m.Width = Me.Width - 4
        md.Left = m.Left
        md.Top = Me.Height - md.Height - 2
        md.Width = m.Width
        Me.Refresh()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' Unless exactly one row is selected, the handler returns without any message.
            If ListView1.SelectedItems.Count <> 1 Then
                Exit Sub
            End If
            Dim strTi As String = ListView1.SelectedItems(0).SubItems(1).Text
            Dim sqlX As String = ""
            ' JuanSel = 1 compares TiHao for equality; any other value matches the TiHao values that
            ' start with it (LIKE with a trailing %).
            If MoGJ.JuanSel = 1 Then
                sqlX = "select * from ShiTi where TiHao='" & strTi.Replace("'", "''") & "'"
            Else
                sqlX = "select * from ShiTi where TiHao like '" & strTi.Replace("'", "''") & "%'"
            End If

            Dim frm As New frmPrint()
            ' frmPrint gets only the query text and opens without blocking this form.
            frm.sqlText = sqlX
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.Show()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try

    End Sub

    Private Sub fix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' The checks run in this order: something has been downloaded, a selection is set in
            ' JuanSel, and the login form's worker is idle; only then is the database read.
            If MoGJ.TiDown = 0 Then
                MsgBoxEx.ShowInfo("请先点击试题列表的下载按钮下载一份试题到本地！")
                Exit Sub
            End If
            If MoGJ.JuanSel = 0 Then
                MsgBoxEx.ShowInfo("请选择一张试卷！")
                Exit Sub
            End If

            If My.Forms.login.GetWorker().IsBusy = True Then
                MsgBoxEx.ShowInfo("系统繁忙，请稍后再试！")
                Exit Sub
            End If

            Dim sqlx As String = "select * from shiti where juanhao='fix'"
            Dim dv As DataView = New DataView(accData.DsData(sqlx))
            ' When no row has juanhao 'fix', an info box shows and no dialog opens.
            If dv.Count = 0 Then
                MsgBoxEx.ShowInfo("未发现需要修复的错误题目！")
                Exit Sub
            End If
            Dim frmx As New frmFixCuoTi()
            frmx.dv = dv
            ' The repair dialog gets the filtered view and opens modally with this form as its
            ' owner.
            frmx.ShowDialog(Me)

        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, "修复题目出错")
        End Try

    End Sub

    Private Sub pan11_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter, ListView1.MouseEnter

        ' Listqu is hidden whenever the pointer enters the form or ListView1.
        If Me.Listqu.Visible = True Then
            Me.Listqu.Visible = False
        End If

    End Sub

End Class

End Namespace
