' Handles the question page of an exam form: submitting an answer, routing link clicks from the
' question's embedded browser, re-fetching a question from the question-bank service, and small
' display settings. Answer state goes to the local database through accData, using SQL text built
' from clsDll.GetSqlMo4 templates and the current question id in tiid. Fields such as yuanti,
' daanNum, nowSqlTime and TiMuFenXiSta carry state between handlers. Most handlers that change
' stored data end by calling daan(), so the page re-renders from the updated rows.
Imports System.Security.Cryptography
Imports System.Text
Namespace evteren
Partial Public Class mo4
    Inherits System.Windows.Forms.Form

    Dim accData As accDataClass
    ''' <summary>
    ''' Shared with ShowYaoShi, which reads the key sections out of yuanti.
    ''' </summary>
    Dim x1 As MK
    ''' <summary>
    ''' Raw answer HTML; LinkLabel1 shows it unchanged in the ie window.
    ''' </summary>
    Dim daanStr As String
    ''' <summary>
    ''' Layout flag, 0 for the full layout and 1 for the compact one, flipped only by ToggleSuoFang.
    ''' </summary>
    Dim isJuanShengChenging As Integer
    ''' <summary>
    ''' Last response from HuoQuTiMu; GengXinTiMu resets it to empty before each fetch.
    ''' </summary>
    Dim yuanti As String
    ''' <summary>
    ''' Above 10, Button23 writes with template 47; otherwise it uses template 48.
    ''' </summary>
    Dim daanNum As Integer
    ''' <summary>
    ''' When empty, submitting stamps an answer time and runs template 46 first.
    ''' </summary>
    Dim nowSqlTime As String
    ''' <summary>
    ''' When 0, submitting appends the &lt;fenXi1&gt; tag to the stored marker text.
    ''' </summary>
    Dim TiMuFenXiSta As Integer
    ''' <summary>
    ''' Shared SQL buffer that several handlers overwrite, so it only holds the most recent
    ''' statement.
    ''' </summary>
    Dim strSql As String
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Builds a marker string du and appends it through template 47 or 48, then runs template 49.
    ''' For example, with yuantiid "0", nowSqlTime empty and TiMuFenXiSta 0: nf stays empty and du
    ''' becomes "&lt;daantime" + timestamp + "&gt;&lt;fenXi1&gt;". Non-numeric yuantiid text makes
    ''' CDbl throw, so nothing is written and a warning is shown instead.
    ''' </summary>
    Private Sub Button23_Click(ByVal b As Object, ByVal c As EventArgs) Handles Button23.Click
        Try
            Dim nf As String
            nf = ""
            Dim du As String
            du = ""
            If CDbl(yuantiid.Text) > 0 Then
                nf = "<yuanti" + yuantiid.Text
            End If
            If nowSqlTime = "" Then
                du = "<daantime" + Now.ToString("yy-MM-dd HH:mm:ss") + ">"
                strSql = String.Format(clsDll.GetSqlMo4(46), Now.ToString("yy-MM-dd HH:mm:ss"), tiid.Text)
                accData.add(strSql)
            End If
            If TiMuFenXiSta = 0 Then
                du = du + "<fenXi1>"
            End If
            If daanNum > 10 Then
                strSql = String.Format(clsDll.GetSqlMo4(47), du, tiid.Text + nf)
                accData.add(strSql)
            Else
                strSql = String.Format(clsDll.GetSqlMo4(48), du, tiid.Text + nf)
                accData.add(strSql)
            End If

            strSql = String.Format(clsDll.GetSqlMo4(49), tiid.Text)
            accData.add(strSql)

            ' Marks Button23 as the chosen state and resets Button21 and Button22.
            Button21.BackgroundImage = My.Resources.dui0
            Button22.BackgroundImage = My.Resources.dui0
            Button23.BackgroundImage = My.Resources.dui1
            ' The auto-next timer starts only when CheckBox1 is ticked.
            If CheckBox1.Checked Then
                NextTimer.Enabled = True
            End If

        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, "错误：交卷出错")
        End Try
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal b As Object, ByVal c As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ie.Text = "原始答案"
        ie.WebBrowser1.DocumentText = daanStr
        ie.MinimumSize = New System.Drawing.Size(400, 300)
        ie.Show()
        ie.Select()
    End Sub
    ''' <summary>
    ''' Replaces the browser's new-window behaviour by routing on the active element's href. Only
    ''' links for the current question id reach the first branch. Within it, the tijiao2, tijiao1
    ''' and daanjiexi links are handled, and anything else opens in jc1. Links that match no branch
    ''' keep Cancel False, so the browser opens its own window.
    ''' </summary>
    Private Sub WebBrowser1_NewWindow(ByVal b As Object, ByVal c As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        Try
            If InStr(WebBrowser1.Document.ActiveElement.GetAttribute("href"), "zuoti2?ti=" + tiid.Text) Then '跳超链接
                If InStr(WebBrowser1.Document.ActiveElement.GetAttribute("href"), "tijiao2") Then
                    c.Cancel = True
                    ' A status other than 1 means the exam has not been started.
                    If (mojuan.KaoShiZhuangTai <> 1) Then
                        MsgBoxEx.ShowInfo("需先点开始考试")
                    End If
                ElseIf InStr(WebBrowser1.Document.ActiveElement.GetAttribute("href"), "tijiao1") Then
                    c.Cancel = True
                    strSql = String.Format(clsDll.GetSqlMo4(51), tiid.Text)
                    Dim dv1 As DataView
                    ' Without a stored row from template 51 there is nothing to post, so the
                    ' handler returns quietly.
                    dv1 = New DataView(accData.DsData(strSql))
                    If dv1.Count = 0 Then
                        Exit Sub
                    End If
                    Dim dat As String
                    ' Every value is URL-encoded; "*" in daan and ctime still goes out as %2a. The
                    ' w=98 matches the 98 sent to HuoQuTiMu.
                    dat = "h=" + System.Web.HttpUtility.UrlEncode(dv1(0)("daan").ToString()).Replace("*", "%2a") + "&t=" + System.Web.HttpUtility.UrlEncode(dv1(0)("shijian").ToString()) + "&c=" + System.Web.HttpUtility.UrlEncode(dv1(0)("ctime").ToString()).Replace("*", "%2a") + "&tid=" + System.Web.HttpUtility.UrlEncode(dv1(0)("id").ToString()) + "&w=" + CStr(98) + "&b=" + System.Web.HttpUtility.UrlEncode(clsDll.GuDingJiaMi(tiid.Text))
                    Dim bs() As Byte
                    bs = System.Text.Encoding.UTF8.GetBytes(dat)
                    Dim s2 As String
                    s2 = "Content-type: application/x-www-form-urlencoded" + vbCrLf
                    Dim u As String
                    u = WebBrowser1.Document.ActiveElement.GetAttribute("href")
                    ' Posts the form body to the link target inside jc1 rather than opening a new
                    ' window.
                    jc1.WebBrowser1.Navigate(u, "", bs, s2)
                    jc1.Label1.Text = tiid.Text
                    jc1.Show(Me)
                    ' Re-renders this page and takes focus back after jc1 has been shown.
                    daan()
                    Me.Select()
                ElseIf InStr(WebBrowser1.Document.ActiveElement.GetAttribute("href"), "daanjiexi?ti") Then
                    c.Cancel = True
                    ' Adds the GuDingJiaMi value of the id as y before opening the analysis page
                    ' in frmNote.
                    frmNote.WebBrowser1.Navigate(WebBrowser1.Document.ActiveElement.GetAttribute("href") + "&y=" + clsDll.GuDingJiaMi(tiid.Text))
                    frmNote.Show(Me)
                Else
                    c.Cancel = True
                    jc1.WebBrowser1.Navigate(WebBrowser1.Document.ActiveElement.GetAttribute("href"))
                    jc1.Show(Me)
                End If
            ElseIf WebBrowser1.Document.ActiveElement.GetAttribute("href").IndexOf("/imgs/") > -1 Then
                c.Cancel = True
                Dim ImgUrl As String
                ImgUrl = WebBrowser1.Document.ActiveElement.GetAttribute("href").Substring(8)
                ' Turns the link's path into a Windows path under the application directory for
                ' frmImgView.
                ImgUrl = ImgUrl.Replace("/", "\")
                ImgUrl = AppDomain.CurrentDomain.BaseDirectory + ImgUrl
                frmImgView.imgURL = ImgUrl
                frmImgView.Show()
            Else
                If WebBrowser1.Document.ActiveElement.GetAttribute("href").IndexOf("similarity?tid=") > -1 Then
                    Try
                        c.Cancel = True
                        frmSimilarity.frmMo4 = Me
                        ' A non-numeric id makes CInt throw; the inner Catch warns and stops here.
                        frmSimilarity.TiMuID = CInt(tiid.Text)
                        If frmSimilarity.Visible Then
                            ' A window that is already open is reused and refreshed rather than
                            ' shown a second time.
                            frmSimilarity.FindTimu()
                        Else
                            frmSimilarity.Show(Me)
                        End If
                        Exit Sub
                    Catch ex As Exception
                        MsgBoxEx.ShowWarning(ex)
                        Exit Sub
                    End Try
                End If
                If WebBrowser1.Document.ActiveElement.GetAttribute("href").IndexOf("daanjiexi?ti") > -1 Then
                    c.Cancel = True
                    ' This fallback for other question ids navigates without the y parameter.
                    frmNote.WebBrowser1.Navigate(WebBrowser1.Document.ActiveElement.GetAttribute("href"))
                    frmNote.Show(Me)
                End If
            End If

        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Re-downloads the current question and overwrites its stored row through template 50. A reply
    ''' is accepted only if it contains "&lt;tixing". It must then split on "|" into at least 13
    ''' fields, and field 0 goes to the third placeholder. Fewer fields throw IndexOutOfRange, which
    ''' is not caught here.
    ''' </summary>
    Private Sub GengXinTiMu()
        Dim st As String
        st = ""
        yuanti = ""
        Dim dv3 As DataView
        If mojuan.MimaSf = 0 Then
            '没有密码直接更新
            yuanti = mojuan.TiKuFuWu.HuoQuTiMu(mojuan.YongHuMa, CInt(Val(tiid.Text)), 98)
            If InStr(yuanti, "<tixing") Then

                Dim ss As String()
                ss = yuanti.Split("|"c)
                st = String.Format(clsDll.GetSqlMo4(50), SqlValue(ss(1)), SqlValue(ss(2)), SqlValue(ss(0)), SqlValue(ss(3)), SqlValue(ss(4)), SqlValue(ss(5)), SqlValue(ss(6)), SqlValue(ss(7)), SqlValue(ss(8)), SqlValue(ss(9)), SqlValue(ss(10)), SqlValue(ss(11)), SqlValue(ss(12)), tiid.Text)
                accData.add(st)
                daan()
            Else
                MsgBoxEx.ShowInfo("服务器题目更新中，请等会再缓存")

            End If
        Else
            ' While the login worker is busy, the whole refresh is skipped.
            If login.BackgroundWorker1.IsBusy Then
                MsgBoxEx.ShowInfo("操作频繁，请稍后")
                Exit Sub
            End If
            '有密码需要重新获取
            st = "select * from shijuan where daan<>'' order by zuzhi"
            dv3 = New DataView(accData.DsData(st))
            If dv3.Count > 0 Then
                ' Modal, so the fetch below waits until the user closes the dialog of answered
                ' shijuan rows.
                Dim f As New frmFixCuoTi
                f.dv = dv3
                f.ShowDialog(Me)
            End If
            yuanti = mojuan.TiKuFuWu.HuoQuTiMu(mojuan.YongHuMa, CInt(Val(tiid.Text)), 98)
            If InStr(yuanti, "<tixing") Then

                Dim ss As String()
                ss = yuanti.Split("|"c)
                st = String.Format(clsDll.GetSqlMo4(50), SqlValue(ss(1)), SqlValue(ss(2)), SqlValue(ss(0)), SqlValue(ss(3)), SqlValue(ss(4)), SqlValue(ss(5)), SqlValue(ss(6)), SqlValue(ss(7)), SqlValue(ss(8)), SqlValue(ss(9)), SqlValue(ss(10)), SqlValue(ss(11)), SqlValue(ss(12)), tiid.Text)
                accData.add(st)
                daan()
            Else
                MsgBoxEx.ShowInfo("服务器题目更新中，请等会再缓存")

            End If
        End If
    End Sub
    ''' <summary>
    ''' Doubles single quotes so a value fits in a quoted SQL literal; for example, it's becomes
    ''' it''s. Nothing is returned as Nothing.
    ''' </summary>
    Private Shared Function SqlValue(ByVal v As String) As String
        If v Is Nothing Then
            Return v
        End If
        Return v.Replace("'", "''")
    End Function
    Private Sub CloseGroupBox10(ByVal b As Object, ByVal c As EventArgs)
        GroupBox10.Visible = False
    End Sub
    ''' <summary>
    ''' Toggles isJuanShengChenging and the visibility of five buttons together. Both branches call
    ''' daan() so the content is redrawn for the new layout.
    ''' </summary>
    Private Sub ToggleSuoFang(ByVal sender As Object, ByVal e As System.EventArgs)

        If isJuanShengChenging = 0 Then
            isJuanShengChenging = 1
            Button10.Visible = False
            Button3.Visible = False
            Button13.Visible = False
            Button15.Visible = False
            Button25.Visible = False
            Button11.Text = "点击显示"
            daan()
        Else
            isJuanShengChenging = 0
            Button10.Visible = True
            Button3.Visible = True
            Button13.Visible = True
            Button15.Visible = True
            Button25.Visible = True
            Button11.Text = "点击缩放"
            daan()
        End If
    End Sub
    Private Sub DeleteCuoTi(ByVal b As Object, ByVal c As EventArgs)
        Dim st As String
        ' Val turns non-numeric text into 0, so the statement then targets id 0.
        st = "delete from cuodati where id=" + CStr(Val(tiid.Text))
        Try
            accData.add(st)
            ' Hands on to PictureBox11_Click with the same sender and args, only after the delete
            ' succeeded.
            PictureBox11_Click(b, c)
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, "状态错误")
        End Try
    End Sub
    ''' <summary>
    ''' Increments mojuan.ShunXuGengGai on every call. Only when some row has an empty shunxu does
    ''' it set the first such row's sort to 1 and run templates 52 and 53. Errors are ignored, and
    ''' Panel8 is hidden in every case. The RowFilter stays applied to dvShunXu after return.
    ''' </summary>
    Private Sub SetShunXu(ByVal b As Object, ByVal c As EventArgs)
        Try
            mojuan.ShunXuGengGai += 1
            mojuan.dvShunXu.RowFilter = "shunxu=''"
            If mojuan.dvShunXu.Count > 0 Then
                mojuan.dvShunXu(0)("sort") = 1
                accData.add(clsDll.GetSqlMo4(52))
                accData.add(clsDll.GetSqlMo4(53))

            End If
        Catch ex As Exception

        End Try
        Panel8.Visible = False
    End Sub
    Private Sub ShowKuaiJieJian(ByVal b As Object, ByVal c As LinkLabelLinkClickedEventArgs)
        Panel8.BackgroundImage = My.Resources.kuaijiejian
        Panel8.Visible = True
    End Sub
    Private Sub HidePanel8(ByVal b As Object, ByVal c As EventArgs)
        Panel8.Visible = False
    End Sub
    Private Sub NextTimer_Tick(ByVal b As Object, ByVal c As EventArgs)
        ' Disabled first so each enable produces a single automatic advance.
        NextTimer.Enabled = False
        ' Passes Nothing for both sender and args.
        PictureBox11_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Collects the key section of yuanti into sval. While sval lacks any of the four markers
    ''' &lt;justhis, &lt;juswx, &lt;nitx and &lt;edsfd, the e and then f sections are appended in
    ''' that order.
    ''' </summary>
    Private Sub ShowYaoShi(ByVal b As Object, ByVal c As EventArgs)
        Dim sval As String = ""
        sval = x1.zhengzechaxun2(yuanti, "<钥匙(.+?)钥匙>")
        If Not (sval.IndexOf("<justhis") > -1 And sval.IndexOf("<juswx") > -1 And sval.IndexOf("<nitx") > -1 And sval.IndexOf("<edsfd") > -1) Then
            sval = sval + x1.zhengzechaxun2(yuanti, "<钥匙e(.+?)钥匙e>")
            If Not (sval.IndexOf("<justhis") > -1 And sval.IndexOf("<juswx") > -1 And sval.IndexOf("<nitx") > -1 And sval.IndexOf("<edsfd") > -1) Then
                sval = sval + x1.zhengzechaxun2(yuanti, "<钥匙f(.+?)钥匙f>")
            End If
        End If
        ' Removes full-width colons before display.
        sval = sval.Replace("：", "")
        ' The base href is the application directory as a file URI, so the relative chuli.js and
        ' echarts.min.js resolve to local files.
        msg2.WebBrowser3.DocumentText = "<script src=" + Chr(34) + "/js/jquery-1.7.2.min.js" + Chr(34) + "></script><base href=" + Chr(34) + New Uri(AppDomain.CurrentDomain.BaseDirectory).AbsoluteUri + Chr(34) + "><script src=" + Chr(34) + "echarts.min.js" + Chr(34) + "></script><div id=""outmain"">" + sval + "</div><script src=" + Chr(34) + "chuli.js" + Chr(34) + "></script>"
        msg2.Show()
    End Sub
    Private Sub ShowFontSettings(ByVal b As Object, ByVal c As EventArgs)
        GroupBox9.Visible = True
        ComboBox1.Items.Clear()
        ' Lists families in reverse index order from Length-2 down to 0. With 5 families, indices
        ' 3, 2, 1 and 0 are added.
        For i As Integer = 1 To System.Drawing.FontFamily.Families.Length - 1
            Dim strFontName As String
            strFontName = System.Drawing.FontFamily.Families(System.Drawing.FontFamily.Families.Length - 1 - i).Name
            Me.ComboBox1.Items.Add(strFontName)
        Next
        GroupBox9.BringToFront()
    End Sub
    Private Sub ChooseForeColor(ByVal b As Object, ByVal c As EventArgs)
        ' The colour is applied to the swatch Button16 and to the Label9 preview only when the
        ' dialog returns OK.
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            '选择了
            Button16.BackColor = ColorDialog1.Color
            Label9.ForeColor = ColorDialog1.Color
        End If
    End Sub
    Private Sub ChooseBackColor(ByVal b As Object, ByVal c As EventArgs)
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            '选择了
            Button17.BackColor = ColorDialog1.Color
            Label9.BackColor = ColorDialog1.Color
        End If
    End Sub
    ''' <summary>
    ''' Only direct children of the form are changed; controls nested in panels or group boxes keep
    ''' their colours.
    ''' </summary>
    Private Sub SetControlsBackColor(ByVal b As Color)
        Dim c As Control
        For Each c In Me.Controls
            c.BackColor = b
        Next
    End Sub
    ''' <summary>
    ''' The font is Regular style, sized in pixels at twice the TrackBar value, so a value of 8
    ''' gives 16 px. It falls back to 宋体 when no font name is chosen.
    ''' </summary>
    Private Sub ApplyFont(ByVal b As Object, ByVal c As EventArgs)
        Dim f As Font
        Dim n As String
        If ComboBox1.Text <> "" Then
            n = ComboBox1.Text
        Else
            n = "宋体"
        End If
        f = New System.Drawing.Font(New System.Drawing.FontFamily(n), TrackBar1.Value * 2, Nothing, System.Drawing.GraphicsUnit.Pixel)
        Label9.Font = f
    End Sub
    Private Sub CloseGroupBox9(ByVal b As Object, ByVal c As EventArgs)
        GroupBox9.Visible = False
    End Sub
End Class
End Namespace
