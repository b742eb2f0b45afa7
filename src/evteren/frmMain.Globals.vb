Namespace evteren
    ''' <summary>The main window's session globals (reset by frmMain.reset_value; set at sign-in).</summary>
    Public Module frmMainGlobals
        ''' <summary>
        ''' In a comma list with one As clause every name takes that type, so all four names here
        ''' are Integer. The same holds for each list below.
        ''' </summary>
        Public g_YoKetong, CurProcessValue, g_bStatInfoFromServer, g_IsUpState As Integer
        Public g_TrueName As String = ""
        Public g_UserID As Integer
        Public c_fubu As String = ""
        Public c_xiati As String = ""
        ''' <summary>
        ''' Unlike g_TrueName, zrenStr and the String names in the lists below have no initializer
        ''' and start as Nothing. Calling a member such as Length on them before they are assigned
        ''' throws.
        ''' </summary>
        Public zrenStr As String
        Public g_youxu, zsum, zlinshio4, g_ModeValueID, g_kuangjia, g_ModeImagesValueID, g_BaseTimu, g_All_tixing, g_sl5, g_bkBool As Integer
        Public g_SelTimuKind, g_kuangjiaOrSequid, g_isInitSel, At_ModeType, At_SubjectID, g_Say_allPoint, g_yinhua, g_YHEndTime, g_wkqs As Integer
        Public g_IsHasTodayKaoQin, g_MoneyTypeGet, isOpenFromCz, QID, g_ngaofen, g_getAuto, g_InitK, g_IsListenInternet, g_IsCom As Integer
        Public isgaofenstar, isgaofenend, isKaoshistar, isKaoshiend, g_Shi, g_istimenullOflj, g_Currency, g_Timu_KeyboardE, g_qhAdd As Integer
        Public g_AppNum1, g_AppNum2, g_AppNum3, g_AppNum4, g_AppNum5, g_AppNum6, g_Type_GetInfo_int As Integer
        Public g_xuanxiangjson, zbondImg, zRndNum, g_bIsLunxun, mTableName, g_xuandingtext, g_orderstring, g_SayString As String
        Public oldguolvFuStr, newguolvFuStr, g_leibie, zSql1_droptable, zSql1_sel_tab, StandardSql_Tablename, StandardSql_childname As String
        Public StandardSql_childvalue, g_wkbeizhu_inittext, At_truename, At_Sex, At_Phone, At_Email, At_BirthDay, At_qq, At_msn As String
        Public At_Company, At_BangongDianhua, g_AppText1, g_AppText2, g_AppText3, g_AppText4, g_AppText5, g_AppText6, g_AppText7 As String
        Public g_AppText8, g_AppText9, g_AppText10 As String
        ''' <summary>
        ''' These two start at 0 and False until something assigns them.
        ''' </summary>
        Public g_AppMoney As Decimal
        Public g_AppFlag As Boolean

        ''' <summary>The notice service (ShareApi's PzService).</summary>
        Public ReadOnly Property client As evteren.pz.pz
            Get
                ' This returns the current ShareApi.PzService on every read, the same object
                ' ds.Session.webService gives, so nothing is cached here.
                Return ShareApi.PzService
            End Get
        End Property
    End Module
End Namespace
