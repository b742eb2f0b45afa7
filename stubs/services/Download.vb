' Stand-in (part of the exam platform's web-services stand-in, Services.vb): the questions of a
' paper, for the download window. The data file's JuanTi rows (juanId, tiId) list a paper's
' questions; each question's record is the one HuoQuTiMu answers.
Namespace evteren.pz
    Partial Public Class pz
        ''' <summary>The paper's questions (tiId, record); a question the server has no record of is left out.</summary>
        Public Function ShiJuanTiMu(ByVal juanId As String) As DataTable
            Dim links As DataTable = Load().Tables("JuanTi")
            Dim t As New DataTable("TiMu")
            t.Columns.Add("tiId")
            t.Columns.Add("record")
            For Each r As DataRow In links.Rows
                If r("juanId").ToString <> juanId Then Continue For
                Dim record As String = HuoQuTiMu("", CInt(Val(r("tiId").ToString)), 0)
                If record <> "" Then t.Rows.Add(r("tiId"), record)
            Next
            Return t
        End Function
    End Class
End Namespace
