' Stand-in for the exam platform's web services (the server can't be had).
' evteren.pz.pz and evteren.emf.emf are the two proxies; they answer the members the program calls
' from a local data file they keep (services.xml beside the program: notices per user, replies,
' paper lists, questions, and the reports of answers and scores), with real filtering and removal. Their address is the setting
' "ServiceUrl" (App.config appSettings), pointing at this machine.
Imports System.Net

Namespace evteren
    Public Class ServiceStandIn
        Public Shared DataFile As String = AppDomain.CurrentDomain.BaseDirectory & "services.xml"
        Public Property Url As String = If(System.Configuration.ConfigurationSettings.AppSettings("ServiceUrl"), "http://localhost:8731/")
        Public Property Proxy As IWebProxy

        ''' <summary>The data file's tables; a missing file gives empty ones.</summary>
        Public Shared Function Load() As DataSet
            Dim ds As New DataSet("services")
            ds.Tables.Add(NewTable("TiXing", "trueName", "clientID", "clientName", "userID", "pName", "sendName", "tUser", "bodyStr", "addDate", "fromUserName", "s2"))
            ds.Tables.Add(NewTable("HuiFu", "trueName", "chuangci"))
            ds.Tables.Add(NewTable("ShiJuan", "userId", "id", "lessonId", "gradeId", "record"))
            ds.Tables.Add(NewTable("TiMu", "tiId", "record"))
            ds.Tables.Add(NewTable("JuanTi", "juanId", "tiId"))
            ds.Tables.Add(NewTable("Yc", "user", "wrong", "right"))
            ds.Tables.Add(NewTable("Ksfs", "user", "total", "score", "time", "code", "task", "group"))
            If IO.File.Exists(DataFile) Then ds.ReadXml(DataFile, XmlReadMode.IgnoreSchema)
            Return ds
        End Function

        Private Shared Function NewTable(ByVal name As String, ByVal ParamArray columns As String()) As DataTable
            Dim t As New DataTable(name)
            For Each c As String In columns
                t.Columns.Add(c)
            Next
            Return t
        End Function

        ''' <summary>The user's notices added after the date given.</summary>
        Public Function GetTiXingInfo(ByVal trueName As String, ByVal userId As String, ByVal since As String) As DataTable
            Dim t As DataTable = Load().Tables("TiXing")
            Dim after As DateTime = DateTime.Parse(since)
            For Each r As DataRow In t.Select()
                Dim d As DateTime
                If r("trueName").ToString <> trueName OrElse Not DateTime.TryParse(r("addDate").ToString, d) OrElse d <= after Then r.Delete()
            Next
            t.AcceptChanges()
            Return t
        End Function

        ''' <summary>The replies waiting for the user.</summary>
        Public Function GetXinHuiFuInfo(ByVal trueName As String) As DataTable
            Dim t As DataTable = Load().Tables("HuiFu")
            For Each r As DataRow In t.Select()
                If r("trueName").ToString <> trueName Then r.Delete()
            Next
            t.AcceptChanges()
            Return t
        End Function

        ''' <summary>Removes the user's notices from the server (after the client saved them).</summary>
        Public Sub DelTiXingByUserName(ByVal trueName As String)
            Dim ds As DataSet = Load()
            For Each r As DataRow In ds.Tables("TiXing").Select()
                If r("trueName").ToString = trueName Then r.Delete()
            Next
            ds.AcceptChanges()
            ds.WriteXml(DataFile)
        End Sub

        ''' <summary>Keeps the user's report of the question ids answered wrong and right.</summary>
        Public Sub yc(ByVal trueName As String, ByVal wrongIds As String, ByVal rightIds As String)
            Keep("Yc", trueName, wrongIds, rightIds)
        End Sub

        ''' <summary>Keeps a marked exam's score for the platform's task.</summary>
        Public Sub ksfs(ByVal trueName As String, ByVal total As Decimal, ByVal score As Decimal, ByVal timeText As String, ByVal userCode As String, ByVal taskId As Integer, ByVal groupId As Object)
            Keep("Ksfs", trueName, total, score, timeText, userCode, taskId, groupId)
        End Sub

        Private Shared Sub Keep(ByVal table As String, ByVal ParamArray values As Object())
            Dim ds As DataSet = Load()
            ds.Tables(table).Rows.Add(values)
            ds.WriteXml(DataFile)
        End Sub

        ''' <summary>The user's papers ("┆" fields, "|" between papers), leaving out the ids the client holds.</summary>
        Public Function shijuanliebiao3(ByVal userId As Object, ByVal CSJB As Object, ByVal ids As String, ByVal s As String, ByVal a As Integer, ByVal b As Integer, ByVal lessonId As Object, ByVal gradeId As Object, ByVal nameid As String) As String
            Return PaperList(userId, ids, lessonId, gradeId)
        End Function

        Public Function shijuanliebiao_window(ByVal schoolId As Object, ByVal CSJB As Object, ByVal typeList As Object, ByVal ids As String, ByVal a As Integer, ByVal b As Integer, ByVal lessonId As Object, ByVal gradeId As Object, ByVal kind As Integer, ByVal nameid As String, ByVal userId As Object) As String
            Return PaperList(userId, ids, lessonId, gradeId)
        End Function

        Private Function PaperList(ByVal userId As Object, ByVal ids As String, ByVal lessonId As Object, ByVal gradeId As Object) As String
            Dim held As String() = If(ids, "").Split(","c, "|"c)
            Dim list As New List(Of String)
            For Each r As DataRow In Load().Tables("ShiJuan").Rows
                If r("userId").ToString <> CStr(userId) OrElse held.Contains(r("id").ToString) Then Continue For
                If Val(lessonId) <> 0 AndAlso Val(r("lessonId").ToString) <> Val(lessonId) Then Continue For
                If Val(gradeId) <> 0 AndAlso Val(r("gradeId").ToString) <> Val(gradeId) Then Continue For
                list.Add(r("record").ToString)
            Next
            Return String.Join("|", list)
        End Function

        ''' <summary>The question's record ("&lt;tixing" ... 13 "|" fields), or "" when the server has none.</summary>
        Public Function HuoQuTiMu(ByVal YongHuMa As String, ByVal tiId As Integer, ByVal kind As Integer) As String
            For Each r As DataRow In Load().Tables("TiMu").Rows
                If Val(r("tiId").ToString) = tiId Then Return r("record").ToString
            Next
            Return ""
        End Function
    End Class
End Namespace

Namespace evteren.pz
    Partial Public Class pz
        Inherits ServiceStandIn
    End Class
End Namespace

Namespace evteren.emf
    Partial Public Class emf
        Inherits ServiceStandIn
    End Class
End Namespace
