' Builds a reminder summary for the main form and handles several menu actions. zdbcj_data reads
' the newest locally stored reminder date and, when server stats are on and g_IsUpState is 0,
' fetches newer reminders from the remote client. It copies them into the local table and renders
' up to eight rows as HTML between fixed header and footer strings. After a successful save it
' deletes the fetched reminders on the server. reset_value returns many shared globals to
' defaults, including g_IsUpState, which zdbcj_data sets to 1 when it finishes. The remaining
' handlers open dialogs or forms, or show values from local queries.
Namespace evteren
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carries every local query (DsData) and the save (update) used in this form.
    ''' </summary>
    Dim adocmd As accDataClass


    ''' <summary>
    ''' Returns three strings: (0) the summed chuangci count from the server, left Nothing if the
    ''' server is not queried or the sum fails; (1) the rendered HTML; (2) TotalNum from local query
    ''' 10. CurProcessValue is raised through 75, 85, 90, 95 and 100 as the steps complete.
    ''' </summary>
    Private Function zdbcj_data() As String()
        Dim zdDataview As New DataView
        Dim zdDataview2 As DataView '普通dataview
        Dim flag As Boolean = False
        ' zdStr starts as the fixed header, so comparing it with the header again later shows
        ' whether any row was appended.
        Dim zdStr As String = clsDll.GetQinXiongX()
        Dim zdStr2 As String = ""
        ' The default cutoff is sent to the server when no local date exists, so all reminders
        ' newer than it are requested.
        Dim zdStr3 As String = "1900-01-01"
        Dim zdArray(2) As String
        Dim zdSum As Integer
        Dim chuanci As String
        Try
            ' g_YoKetong selects which of two local queries supplies the last addDate.
            If g_YoKetong = 0 Then
                zdStr2 = clsDll.GetSqlMain(6)
            Else
                zdStr2 = clsDll.GetSqlMain(7)
            End If
            zdDataview2 = New DataView(adocmd.DsData(zdStr2))
            If zdDataview2.Count > 0 AndAlso zdDataview2(0).Item("addDate").ToString <> "" Then
                zdStr3 = zdDataview2(0).Item("addDate").ToString
                Dim zdDate As DateTime
                ' A parsable date is rewritten as yyyy-MM-dd HH:mm:ss so the server always
                ' receives one format; unparsable text falls back to the default cutoff.
                If (DateTime.TryParse(zdStr3, zdDate)) Then
                    zdStr3 = zdDate.ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    zdStr3 = "1900-01-01"
                End If

            End If

            CurProcessValue = 75
            ' If the remote call fails, the error is swallowed and zdDataview stays the empty view
            ' created above, so the copy loop below adds nothing.
            If g_bStatInfoFromServer = 1 And (g_IsUpState = 0) Then
                Try
                    zdDataview = New DataView(client.GetTiXingInfo(g_TrueName, CType(g_UserID, String), zdStr3))
                Catch ex As Exception


                End Try

            End If

            ' Each remote row becomes a new row in the local table from query 8. Numeric columns
            ' go through Val, so non-numeric text is stored as 0, and ischeck always starts at 0.
            zdDataview2 = New DataView(adocmd.DsData(clsDll.GetSqlMain(8)))
            For i = 0 To zdDataview.Count - 1
                Dim newgRow As DataRowView = zdDataview2.AddNew
                newgRow.Item("gid") = Val(zdDataview(i).Item("clientID").ToString)
                newgRow.Item("clientName") = zdDataview(i).Item("clientName").ToString
                newgRow.Item("userID") = Val(zdDataview(i).Item("userID").ToString)
                newgRow.Item("pName") = zdDataview(i).Item("pName").ToString
                newgRow.Item("sendName") = zdDataview(i).Item("sendName").ToString
                newgRow.Item("tUser") = Val(zdDataview(i).Item("tUser").ToString)
                newgRow.Item("bodyStr") = zdDataview(i).Item("bodyStr").ToString
                newgRow.Item("addDate") = zdDataview(i).Item("addDate").ToString
                newgRow.Item("fromUserName") = zdDataview(i).Item("fromUserName").ToString
                newgRow.Item("s2") = Val(zdDataview(i).Item("s2").ToString)
                newgRow.Item("ischeck") = 0
                newgRow.EndEdit()
            Next
            ' The save runs only when remote rows were added; its result in flag later decides
            ' whether the server copy is deleted.
            If zdDataview.Count > 0 Then
                flag = adocmd.update(zdDataview2, clsDll.GetSqlMain(9))

            End If
            CurProcessValue = 85

            Dim newstr As String = ""
            Dim jishu As Integer = 0
            ' Rendering walks zdDataview2, which holds the existing local rows plus the newly
            ' added ones, and stops after endNum (8) rows.
            Dim endNum As Integer = 8
            For i = 0 To zdDataview2.Count - 1
                ' c_fubu is placed before pName in the middle cell of each row.
                zdStr2 = c_fubu
                ' The onclick markup is left open here. Each row adds "') />" to close it, and all
                ' three branches build the same row.
                newstr = "<input value='查看' class='btnCss' type='button'  onclick=window.open('showGzmd.aspx?gid=" & zdDataview2(i).Item("gid").ToString
                If zdDataview2(i).Item("bodyStr").ToString.Length = 0 Then
                    If zdDataview2(i).Item("sendName").ToString.Length = 0 Then
                        zdStr = zdStr & "<tr height=25><td>" & newstr & "') /></td> <td>" & zdStr2 & zdDataview2(i).Item("pName").ToString _
                        & "</a></td><td  title="""">" & newstr & "') /></td></tr></table></td></tr>"
                    Else
                        zdStr = zdStr & "<tr height=25><td>" & newstr & "') /></td> <td>" & zdStr2 & zdDataview2(i).Item("pName").ToString _
                        & "</a></td><td  title="""">" & newstr & "') /></td></tr></table></td></tr>"
                    End If
                Else
                    zdStr = zdStr & "<tr height=25><td>" & newstr & "') /></td> <td>" & zdStr2 & zdDataview2(i).Item("pName").ToString _
                      & "</a></td><td  title="""">" & newstr & "') /></td></tr></table></td></tr>"
                End If

                jishu += 1
                If jishu >= endNum Then
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try

        ' Sums chuangci over all rows from the server, for example rows of 2 and 3 give 5. A
        ' non-numeric value makes CInt throw, which is caught and leaves zdArray(0) as Nothing.
        zdSum = 0
        Try
            If g_bStatInfoFromServer = 1 And (g_IsUpState = 0) Then
                zdDataview = New DataView(client.GetXinHuiFuInfo(g_TrueName))
                For i = 0 To zdDataview.Count - 1
                    zdSum = zdSum + CInt(zdDataview(i).Item("chuangci").ToString)
                Next
                zdArray(0) = zdSum
            End If
        Catch ex As Exception


        End Try

        ' When no row was appended, a single empty row spanning 21 columns keeps the table between
        ' header and footer well formed.
        If zdStr = clsDll.GetQinXiongX() Then
            zdStr = zdStr & "<tr><td  colspan=""21""></td></tr>"
        End If
        zdStr = zdStr & c_xiati
        CurProcessValue = 90
        zdDataview2 = New DataView(adocmd.DsData(clsDll.GetSqlMain(10)))
        ' Runs outside any Try, so query 10 must return at least one row; otherwise the exception
        ' reaches the caller and g_IsUpState is not set.
        chuanci = (zdDataview2(0).Item("TotalNum").ToString)
        zdArray(1) = zdStr
        zdArray(2) = chuanci
        CurProcessValue = 95
        ' DoEvents lets the form process pending messages, such as the progress update, before the
        ' remote delete call.
        My.Application.DoEvents()
        Try
            ' The server reminders are deleted only after the local save reported success, so
            ' fetched reminders are not removed unless they were stored.
            If flag = True And (g_IsUpState = 0) Then
                client.DelTiXingByUserName(g_TrueName)
            End If
        Catch ex As Exception

        End Try
        CurProcessValue = 100
        ' Setting g_IsUpState to 1 makes later calls skip the remote fetch, sum and delete until
        ' reset_value sets it back to 0.
        g_IsUpState = 1
        Return zdArray
    End Function

    ''' <summary>
    ''' Restores shared state to its defaults. Most values become 0 or empty, but g_ngaofen becomes
    ''' -1, and g_IsHasTodayKaoQin and g_Type_GetInfo_int become 1.
    ''' </summary>
    Private Sub reset_value()

        zrenStr = Nothing
        g_youxu = 0
        g_xuanxiangjson = ""
        zbondImg = ""
        zRndNum = ""
        g_bIsLunxun = ""
        zsum = 0
        mTableName = ""
        zlinshio4 = 0
        g_ModeValueID = 0
        g_kuangjia = 0
        g_xuandingtext = ""
        g_ModeImagesValueID = 0
        g_BaseTimu = 0
        g_orderstring = ""
        g_All_tixing = 0
        g_sl5 = 0
        g_bkBool = 0
        g_SelTimuKind = 0
        g_kuangjiaOrSequid = 0
        g_isInitSel = 0
        At_ModeType = 0
        At_SubjectID = 0
        g_Say_allPoint = 0
        g_yinhua = 0
        g_YHEndTime = 0
        g_wkqs = 0
        g_IsHasTodayKaoQin = 1
        g_MoneyTypeGet = 0
        g_SayString = ""
        oldguolvFuStr = ""
        newguolvFuStr = ""
        g_leibie = ""
        isOpenFromCz = 0
        zSql1_droptable = ""
        QID = 0
        zSql1_sel_tab = ""
        StandardSql_Tablename = ""
        StandardSql_childname = ""
        g_ngaofen = -1
        g_getAuto = 0
        g_InitK = 0
        g_IsListenInternet = 0
        g_IsCom = 0
        StandardSql_childvalue = ""
        g_wkbeizhu_inittext = ""
        isgaofenstar = 0
        isgaofenend = 0
        isKaoshistar = 0
        At_truename = ""
        At_Sex = ""
        g_AppMoney = Nothing
        At_Phone = ""
        isKaoshiend = 0
        g_Shi = 0
        g_istimenullOflj = 0
        g_Currency = 0
        At_Email = ""
        At_BirthDay = ""
        At_qq = ""
        At_msn = ""
        g_Timu_KeyboardE = 0
        At_Company = ""
        At_BangongDianhua = ""
        g_AppText1 = ""
        g_AppText2 = ""
        g_qhAdd = 0
        g_AppNum1 = 0
        g_AppText3 = ""
        g_AppNum2 = 0
        g_AppNum3 = 0
        g_AppNum4 = 0
        g_AppText4 = ""
        g_AppText5 = ""
        g_AppText6 = ""
        g_AppText7 = ""
        g_AppText8 = ""
        g_AppText9 = ""
        g_AppText10 = ""
        g_AppNum5 = 0
        g_AppFlag = False
        g_AppNum6 = 0
        g_IsUpState = 0
        g_Type_GetInfo_int = 1

    End Sub

    Private Sub btnShuli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Using showfor As New frmShuLiang
            showfor.ShowDialog(Me)
            showfor.Dispose()
        End Using

    End Sub

    Private Sub setpwd(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim showfor As New frmPwd2
        showfor.ShowDialog(Me)
        showfor.Dispose()
    End Sub

    Private Sub getid(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Shows the class ID and login name from query 18. When the stored USERNAME differs
            ' from g_TrueName, both are shown. No row means the user belongs to no class.
            Dim dv As New DataView(adocmd.DsData(clsDll.GetSqlMain(18)))
            If dv.Count > 0 Then
                Dim tmpstr As String = dv(0).Item("USERNAME").ToString
                If tmpstr <> g_TrueName Then
                    tmpstr = tmpstr & ";真实ID:" & g_TrueName
                End If
                MsgBoxEx.ShowInfo("请记住您的ID:" & dv(0).Item("clientID").ToString & ",您当前登录的软件的ID是:" & tmpstr & ",真实姓名:" & dv(0).Item("truename").ToString)
            Else
                MsgBoxEx.ShowInfo("您未加入任何班级，不予显示！")
            End If
            dv.Dispose()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try

    End Sub

    Private Sub btnKaoQin(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Using jiance As New frmOpt
            ' Selects the form before opening the modal dialog and brings it to the front once the
            ' dialog closes.
            MyBase.Select()
            jiance.ShowDialog(Me)
        End Using
        Me.BringToFront()

    End Sub

    Private Sub button44(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.An.Show()
    End Sub

    Private Sub btnshiyongxinte(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dv As DataView
        If g_YoKetong = 0 Then
            dv = New DataView(adocmd.DsData(clsDll.GetSqlMain(11)))
        Else
            dv = New DataView(adocmd.DsData(clsDll.GetSqlMain(12)))
        End If
        ' Only a result of exactly two rows counts as bound. In that case the Xin form opens and
        ' this form hides; any other count shows the not-bound message.
        If dv.Count = 2 Then '有过绑定
            Dim showfor As New Xin
            showfor.Show()
            Me.Hide()
        Else
            MsgBoxEx.ShowInfo("未绑定过微信号，请先绑定！")
        End If

    End Sub
    Private Sub CmdDuihuan(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dv As New DataView(adocmd.DsData(clsDll.GetSqlMain(13)))
        ' No row, or an empty cdkey, means nothing is bound. A non-empty cdkey is used as the
        ' address to navigate to.
        If dv.Count = 0 OrElse dv(0).Item("cdkey").ToString = "" Then
            MsgBoxEx.ShowInfo("未绑定过随身考勤号，请先绑定！")
            Exit Sub
        End If

        ' Reuses the default ie form instance: it sets its title label, starts navigation, then
        ' shows it modally over this form.
        My.Forms.ie.ti.Text = "卡守护手机"
        My.Forms.ie.WebBrowser1.Navigate(dv(0).Item("cdkey"))
        My.Forms.ie.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Uses the same select, modal-dialog and bring-to-front sequence as btnKaoQin, here for
    ''' frmGuanzhu.
    ''' </summary>
    Private Sub btnSendInfo(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Using showfor As New frmGuanzhu

            MyBase.Select()
            showfor.ShowDialog(Me)
        End Using
        Me.BringToFront()
    End Sub


End Class

End Namespace
