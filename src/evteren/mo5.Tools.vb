Imports System.IO
Namespace evteren
Partial Public Class mo5
    Inherits System.Windows.Forms.Form

    Dim acc0 As accDataClass
    Dim pageurl As String
    Dim quanping As Integer
    Dim xmlstr As String
    Dim voteid As Integer
    Dim onlyid As String
    Dim quanxian As Integer
    Dim sql501 As String
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Builds a sort clause and runs up to four statements through acc0, then marks Button23 as the
    ''' active choice. Each statement is formatted into sql501 and sent before the next one
    ''' overwrites it.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 
        Dim users As String = ""
        Dim orderby As String = ""
        ' CDbl throws on empty or non-numeric text, so yuantiid must hold a number. Only a
        ' positive value adds the users fragment, which is appended to tiid.Text and passed as the
        ' second argument of template 35 or 36.
        If CDbl(yuantiid.Text) > 0 Then
            users = " and users like '%" & yuantiid.Text
        End If
        ' An empty onlyid puts rows whose nianji equals the current year first and also runs
        ' statement 34 with that year and tiid.Text. Any other onlyid leaves orderby empty at this
        ' point.
        If onlyid = "" Then
            orderby = "order by case when nianji='"&Now.ToString("yyyy")&"' then 0 else 1 end desc, nianji desc,users desc,case FROM_BASE64(format) when 65001 then 1 else 0 end desc"
            sql501 = String.Format(clsDll.GetSqlMo5(34), Now.ToString("yyyy"), tiid.Text)
            acc0.add(sql501)
        End If
        ' When quanxian is 0, these sort keys are appended after whatever orderby already holds.
        If quanxian = 0 Then
            orderby &= ",nianji desc,leixing,kelei,dengji,users desc,case FROM_BASE64(format) when 65001 then 1 else 0 end desc"
        End If
        ' voteid above 10 selects template 35, and 10 or below selects template 36. Both receive
        ' the same orderby and filter arguments.
        If voteid>10 Then
            sql501 = String.Format(clsDll.GetSqlMo5(35), orderby, tiid.Text & users)
            acc0.add(sql501)
        Else
            sql501 = String.Format(clsDll.GetSqlMo5(36), orderby, tiid.Text & users)
            acc0.add(sql501)
        End If
        ' Statement 37 runs on every click, whichever branches were taken above.
        sql501 = String.Format(clsDll.GetSqlMo5(37), tiid.Text)
        acc0.add(sql501)
        Button21.BackgroundImage = My.Resources.dui0
        Button22.BackgroundImage = My.Resources.dui0
        Button23.BackgroundImage = My.Resources.dui1
        ' A checked CheckBox1 re-arms the one-shot Timer1, which then moves on through
        ' Button7_Click.
        If CheckBox1.Checked=True Then
            Timer1.Enabled=True
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) 
        ie.Text = "autointernet"
        ' pageurl is loaded as document text, so its value is rendered as HTML and is not
        ' navigated to as an address.
        ie.WebBrowser1.DocumentText = pageurl
        ie.MinimumSize = New Size(400,300)
        ie.Show()
        ie.Select()
    End Sub
    
    ''' <summary>
    ''' Intercepts new-window requests and routes them by the src attribute of the element that has
    ''' focus. Any exception raised in the branches is shown as a warning by the Catch below.
    ''' </summary>
    Private Sub WebBrowser1_NewWindow(ByVal sender As System.Object, ByVal b As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        Try
            ' InStr returns a 1-based position and 0 when the text is absent, so any nonzero
            ' position counts as a match. Only sources that carry the download marker for the
            ' current tiid enter these branches.
            If InStr(WebBrowser1.Document.ActiveElement.GetAttribute("src"), "download_doc_"&tiid.Text) Then
                If InStr(WebBrowser1.Document.ActiveElement.GetAttribute("src"), "|down|") Then
                    b.Cancel = True
                    If downquanxian = 1 Then
                        ' The reply is expected as '|'-separated fields. Single quotes are doubled
                        ' before splitting.
                        Dim txt2 As String = mk1.downhtml(cloudhost & "autointernet/down_daan.aspx?id=" & zhanghao & "&xuexiao=" & tiid.Text)
                        If InStr(txt2, "|") Then
                            Dim daanstr() As String = txt2.Replace("'", "''").Split("|"c)
                            ' The reply needs at least 13 fields, indices 0 to 12. Fewer fields
                            ' throw IndexOutOfRangeException, which the Catch reports. Field order
                            ' is 1, 2, 0, then 3 to 12, so template 38 receives the second and
                            ' third fields first.
                            sql501 = String.Format(clsDll.GetSqlMo5(38), daanstr(1), daanstr(2), daanstr(0), daanstr(3), daanstr(4), daanstr(5), daanstr(6), daanstr(7), daanstr(8), daanstr(9), daanstr(10), daanstr(11), daanstr(12), tiid.Text)
                            acc0.add(sql501)
                            daan()
                        End If
                    Else
                        MsgBoxEx.ShowInfo("没有权限")
                    End If
                ElseIf InStr(WebBrowser1.Document.ActiveElement.GetAttribute("src"), "|studt|")
                    b.Cancel = True
                    sql501 = String.Format(clsDll.GetSqlMo5(39), tiid.Text)
                    ' dv(0) throws when statement 39 returns no rows, and the Catch reports it.
                    Dim dv As DataView = New DataView(acc0.DsData(sql501))
                    Dim mainstr As String = "<html><head><link href=""daan_yanshi_wenzi.css"" type=""text/css"" rel=""stylesheet""><link href=""ShiTi.css"" type=""text/css"" rel=""stylesheet""><script src=""jquery.js"" type=""text/javascript""></script><script src=""ShiTi.js"" type=""text/javascript""></script></head><div id=""stem"" class=""w"">" & dv(0)("content").ToString.Replace("""", "'").Replace("src=""..\copy\png\", "src=""copy\png\") & "</div><div id=""answer"" class=""w"">" & dv(0)("namespace").ToString & "</div><div id=""analysis"" class=""w"">" & dv(0)("jiexi").ToString.Replace("""", "'").Replace("src=""..\copy\png\", "src=""copy\png\")
                    ' The assembled HTML is posted as a UTF-8 request body to the element's own
                    ' src address in jc1.
                    Dim pd() As Byte = System.Text.Encoding.UTF8.GetBytes(mainstr)
                    Dim headers As String = "Content-Type: application/x-www-form-urlencoded"
                    Dim target As String = WebBrowser1.Document.ActiveElement.GetAttribute("src")
                    jc1.WebBrowser1.Navigate(target, "", pd, headers)
                    jc1.Label1.Text = tiid.Text
                    ' ShowDialog blocks, so daan refreshes the view only after jc1 closes.
                    jc1.ShowDialog()
                    daan()
                    Me.Select()
                ElseIf InStr(WebBrowser1.Document.ActiveElement.GetAttribute("src"), "|shitidiyu|")
                    b.Cancel = True
                    ' A value derived from tiid.Text is appended as passkey before frmNote opens
                    ' modally.
                    frmNote.WebBrowser1.Navigate(WebBrowser1.Document.ActiveElement.GetAttribute("src") & "&passkey=" & clsDll.GuDingJiaMi(tiid.Text))
                    frmNote.ShowDialog()
                Else
                    b.Cancel = True
                    jc1.WebBrowser1.Navigate(WebBrowser1.Document.ActiveElement.GetAttribute("src"))
                    jc1.ShowDialog()
                End If
            Else
                ' Outside the download marker, only sources containing picture6/ are intercepted.
                ' All other new windows are not cancelled and open normally.
                If WebBrowser1.Document.ActiveElement.GetAttribute("src").IndexOf("picture6/") > -1 Then
                    b.Cancel = True
                    ' Substring(8) drops the first eight characters. A match on "picture6/"
                    ' guarantees at least nine characters, so this cannot throw. The remainder is
                    ' turned into a local path under the base directory.
                    Dim src As String = WebBrowser1.Document.ActiveElement.GetAttribute("src").Substring(8)
                    src = src.Replace("/", "\")
                    src = System.AppDomain.CurrentDomain.BaseDirectory() & src
                    frmImgView.imgURL = src
                    frmImgView.Show()
                End If
            End If
        Catch ex as Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GroupBox10.Visible = False
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Toggles quanping between 0 and 1, hides or shows four buttons, and swaps the label. daan
        ' runs in both branches so the displayed content is rebuilt for the new mode.
        If quanping = 0 Then
            quanping = 1
            Button10.Visible = False
            Button3.Visible = False
            Button13.Visible = False
            Button15.Visible = False
            Button11.Text = "退出全屏阅读"
            daan()
        Else
            quanping = 0
            Button10.Visible = True
            Button3.Visible = True
            Button13.Visible = True
            Button15.Visible = True
            Button11.Text = "全屏阅读"
            daan()
        End If
        
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' curid advances on every click, even when no row is found below.
            curid = curid + 1
            ' The RowFilter stays set on NowRows after this method. Only the first row with
            ' zhuangtai 0 is marked 1, and two statements then run through acc0.
            NowRows.RowFilter = "zhuangtai=0"
            If NowRows.Count > 0 Then
                NowRows.Item(0)("zhuangtai") = 1
                acc0.add(clsDll.GetSqlMo4(52))
                acc0.add(clsDll.GetSqlMo4(53))
            End If
        Catch y as Exception
               
        End Try
        ' Exceptions above are swallowed, so Panel8 is hidden whether or not the update succeeded.
        Panel8.Visible = False
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) 
        Panel8.BackgroundImage = My.Resources.kuaijiejian
        Panel8.Visible = True
    End Sub

    Private Sub Panel8_MouseDown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel8.Visible = False
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Disabling the timer first makes each enable fire exactly once, so one answer produces at
        ' most one move to the next question.
        Timer1.Enabled=False
        Button7_Click(Nothing, Nothing)
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) 
        Dim qt As String = ""
        ' [\s\S] matches across line breaks and +? stops at the first closing tag. The three
        ' results are concatenated in stem, answer, analysis order.
        qt += mk1.zhengzechaxun("<STEM>([\s\S]+?)</STEM>",xmlstr)
        qt += mk1.zhengzechaxun("<DA>([\s\S]+?)</DA>",xmlstr)
        qt += mk1.zhengzechaxun("<JX>([\s\S]+?)</JX>",xmlstr)        
        ' The base directory path and "copy\" are inserted as text at the start of the body, ahead
        ' of the extracted content.
        msg2.WebBrowser3.DocumentText = "<html><link href=""daan_yanshi_wenzi.css"" type=""text/css"" rel=""stylesheet""><script src=""ShiTi.js"" type=""text/javascript""></script><body>"& System.AppDomain.CurrentDomain.BaseDirectory & "copy\" & qt & "</body></html>"
        msg2.Show()
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GroupBox9.Visible=true
        ComboBox1.Items.Clear
        Dim i As Integer
        ' Font families are added in reverse of the order FontFamily.Families returns them.
        for i = 0 To FontFamily.Families.Length - 1
            Dim fontfam As String = FontFamily.Families(FontFamily.Families.Length - 1 - i).Name
            ComboBox1.Items.Add(fontfam)
        next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If colorDlg.ShowDialog = DialogResult.OK Then
            ' The chosen colour is kept in Button16.BackColor, which Button20_Click reads when
            ' writing mo_user.html. Button17.BackColor plays the same role for the background
            ' colour.
            Button16.BackColor = colorDlg.Color
            label9.ForeColor = colorDlg.Color
        End If
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If colorDlg.ShowDialog = DialogResult.OK Then
            Button17.BackColor = colorDlg.Color
            label9.BackColor = colorDlg.Color
        End If
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim newfs As String
        Dim newff As String
        ' An empty font box falls back to 宋体. New FontFamily throws ArgumentException when the
        ' named family is not installed.
        If ComboBox1.Text <> "" Then
            newff = ComboBox1.Text
        Else
            newff = "宋体"
        End If
        Dim newpf As Font
        Dim style1 As System.Drawing.FontStyle
        ' Size is TrackBar1.Value times 2 in pixels, so a value of 7 gives 14 px. newfs is a
        ' String and is converted back to a number by the Font constructor call. style1 is never
        ' set, so it stays at Regular.
        newfs = TrackBar1.Value * 2
        Dim font1 As FontFamily
        font1 = New FontFamily(newff)
        newpf = New Font(font1, newfs, style1, GraphicsUnit.Pixel)
        Label9.Font = newpf
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GroupBox9.Visible=False
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Edits the template mo.html by exact string replacement and saves the result as
        ' mo_user.html, overwriting any earlier copy. A fragment that does not match character for
        ' character is left as it was.
        If file.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "mo.html") Then
            ' The template is read with the system default encoding. WriteAllText below writes
            ' UTF-8.
            Dim txt As String = file.ReadAllText(System.AppDomain.CurrentDomain.BaseDirectory & "mo.html", system.Text.Encoding.Default)
            txt = txt.Replace("<div style=""font-size:14px;margin:5px"" id=""main"">" ,"<div style=""font-size:14px;margin:5px;color:rgb(" & Button16.BackColor.R & "," & Button16.BackColor.G &"," & Button16.BackColor.B & ")"" id=""main"">")
            txt = txt.Replace("<div style=""padding: 5px"" align=""center"" id=""title"">" ,"<div style=""padding: 5px;background-color:rgb(" & Button17.BackColor.R & "," & Button17.BackColor.G &"," & Button17.BackColor.B & ")"" align=""center"" id=""title"">")
            txt = txt.Replace("<font color=""red"" size=""+1"" id=""stem""><B><center>" ,"<font color=""red"" size=""+1"" style=""font-size:" & TrackBar1.Value * 2 & "px"" id=""stem""><B><center>")
            If ComboBox1.Text <> "" Then
                txt = txt.Replace("font style=""background-color: transparent;font-size: 2.15px;font-family: '宋体'"" size=""+1"" face=""宋体"" id=""stem""><center>" ,"font style=""background-color: transparent;font-size: 2.15px;font-family: '" & ComboBox1.Text & "'"" size=""+1"" face=""" & ComboBox1.Text & """ id=""stem""><center>")
            Else
                ' With no font chosen, the replacement text equals the search text, so the stem
                ' markup stays as it is.
                txt = txt.Replace("font style=""background-color: transparent;font-size: 2.15px;font-family: '宋体'"" size=""+1"" face=""宋体"" id=""stem""><center>" ,"font style=""background-color: transparent;font-size: 2.15px;font-family: '宋体'"" size=""+1"" face=""宋体"" id=""stem""><center>")
            End If
            file.WriteAllText(System.AppDomain.CurrentDomain.BaseDirectory & "mo_user.html", txt)
            daan()
            GroupBox9.Visible=false
        Else
            MsgBoxEx.ShowInfo("文件不存在")
        End If
    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) 
        ' The shop page opens only when yuantiuser is non-empty. Otherwise the click does nothing.
        If yuantiuser<>"" Then
            ie.ti.Text = GetNickName(yuantiuser) & "的店铺有你需要的原题"
            ie.WebBrowser1.Navigate(cloudhost & "user/default.aspx?zhanghao=" & zhanghao & "&tupian=2&xingming=" & yuantiuser)
            ie.Show()
        End If
        
    End Sub

    ''' <summary>
    ''' Repeats Button18_Click's steps, building the font from ComboBox1 and TrackBar1 and applying
    ''' it to Label9.
    ''' </summary>
    Private Sub Button16_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim newfs As String
        Dim newff As String
        If ComboBox1.Text <> "" Then
            newff = ComboBox1.Text
        Else
            newff = "宋体"
        End If
        Dim newpf As Font
        Dim style1 As System.Drawing.FontStyle
        newfs = TrackBar1.Value * 2
        Dim font1 As FontFamily
        font1 = New FontFamily(newff)
        newpf = New Font(font1, newfs, style1, GraphicsUnit.Pixel)
        Label9.Font = newpf
    End Sub

    Private Sub LinkLabel5_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) 
        ' Acts only when Label21 reads 4. The comparison converts the label's text to a number.
        If Label21.Text=4 then
            sql501 = String.Format(clsDll.GetSqlMo5(42),ids.Text)
            Dim dv As DataView = New DataView(acc0.DsData(sql501))
            If dv.Count = 1 Then
                ' As in the picture handlers, counting and gold colouring happen only while pos is
                ' 0. The answer is saved on every click.
                If dv(0)("pos") = 0 Then
                    Label5.text += 1
                    ListView1.Items(CInt(ids.Text) - 1).BackColor = Color.Gold
                    itemColor = ListView1.Items(CInt(ids.Text) - 1).BackColor
                End If
                Dim aniwser As String = ""
                ' Each doc element contributes its value plus '|'. Values A and B give "A|B|", and
                ' with no elements the answer is "".
                For i = 0 To WebBrowser1.Document.GetElementsByTagName("doc").Count - 1
                    aniwser += WebBrowser1.Document.GetElementsByTagName("doc")(i).GetAttribute("value") & "|"
                Next
                Dim score As decimal = mk1.panti(dv(0)("namespace").ToString, aniwser, dv(0)("nandu"), dv(0)("voteid"))
                ' The score comes from mk1.panti before quotes are doubled, while the stored
                ' answer has them doubled. The row is located by tiid.Text here but by ids.Text in
                ' the query above.
                sql501 = String.Format(clsDll.GetSqlMo5(43), aniwser.Replace("'", "''"), score, tiid.Text)
                acc0.add(sql501)
                ' With 显示答案 set to 1 the answer is shown; otherwise the form moves straight on
                ' through Button7_Click.
                If 显示答案 = 1 Then
                    daan()
                Else
                    Button7_Click(Nothing, Nothing)
                End If
            End If    
        End If
    End Sub

    Private Sub LinkLabel3_LinkClicked_1(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) 
        ' The link's current text holds the toggle state, so renaming either caption breaks the
        ' switch.
        If LinkLabel3.Text="收起" Then
            PictureBox29.Visible = False
            Label41.Visible = False
            LinkLabel3.Text = "更多小工具"
        Else
            PictureBox29.Visible = True
            Label41.Visible = True
            LinkLabel3.Text = "收起"
        End If
        
    End Sub

End Class    
End Namespace
