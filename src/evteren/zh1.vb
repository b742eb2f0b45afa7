' Builds a filter from the form's selection labels, runs one query with it and fills ListView1
' with a three-level knowledge-point tree that shows counts and a percentage for each node.
' FillTree loads the result rows once into DBDataView, then reassigns its RowFilter over and over
' to count rows for each node. SQl_zsd supplies the top-level nodes, and SQl_zzd and SQl_xzd
' supply the middle and leaf nodes, each refiltered by its parent's P102001. SQl_m, SQl_zsd,
' SQl_zzd and SQl_xzd must already hold data before FillTree runs.
Imports AppCommon
Imports Protection

Namespace evteren
Partial Public Class zh1
    Inherits System.Windows.Forms.Form

    Private accData As accDataClass = New accDataClass
    ''' <summary>
    ''' Holds the query result rows. Its RowFilter is overwritten for every count in FillTree, so
    ''' Count only reflects the most recent filter.
    ''' </summary>
    Private DBDataView As DataView
    ''' <summary>
    ''' Where clause built by FillTree. It is reset to "1=1" first so that each later condition can
    ''' be appended with a leading and.
    ''' </summary>
    Private KaoWhere As String
    Private SQl_m As DataView
    Private SQl_zsd As DataView   '大知识点
    Private SQl_zzd As DataView   '中知识点
    Private SQl_xzd As DataView   '小知识点

    ''' <summary>
    ''' Total number of rows returned by the last query, taken before any row filter is applied.
    ''' </summary>
    Private m_Ks As Integer
    Private combSql As String
    ''' <summary>
    ''' When -1, the filter comes from the l99 selection through SQl_m; otherwise the value is
    ''' matched directly against mr95id.
    ''' </summary>
    Private m_id As Integer

    Public Sub FillTree()

        KaoWhere = "1=1"

        Dim m_tj As String
        Dim i, i1, i2, i3, i4, j, jc As Integer
        If m_id = -1 Then
            If l99.Text <> StringTable.Decode(4404) Then
                ' Finds the row whose P103002 equals l99's text with the "+新增+" marker removed.
                ' The first matching row's P102001 is appended, so at least one row must match.
                SQl_m.RowFilter = "P103002='" + l99.Text.Replace("+新增+", "") + "'"
                KaoWhere = KaoWhere & StringTable.Decode(91182) & SQl_m(0)("P102001").ToString
            End If
        Else
            KaoWhere = KaoWhere & " and mr95id=" & m_id
        End If
        If l98.Text <> StringTable.Decode(4404) Then
            ' Single quotes are doubled so the typed text stays inside the literal, and the
            ' trailing % makes this a prefix match: l98 "ab" matches mr97ms values starting with
            ' ab.
            KaoWhere = KaoWhere & " and mr97ms like '" & l98.Text.Replace("'", "''") & "%'"
        End If

        ' IIf evaluates both decoded strings and returns Object, hence the ToString; Config.style
        ' 0 selects the first one.
        m_tj = IIf(Config.style = 0, StringTable.Decode(124412), StringTable.Decode(124422)).ToString

        If l97.Text = StringTable.Decode(4404) Then
            KaoWhere &= String.Format(StringTable.Decode(124438), m_tj)
        Else
            KaoWhere &= String.Format(StringTable.Decode(124674), m_tj)
        End If

        ' The finished where clause is substituted into the template from clsDll.GetSqlZh1(5), and
        ' the whole result is loaded once; every later count is taken in memory from this view.
        combSql = String.Format(clsDll.GetSqlZh1(5), KaoWhere)
        DBDataView = New DataView(accData.DsData(combSql))

        m_Ks = DBDataView.Count
        ' k tracks the index of the item just added. It must be incremented after every Items.Add
        ' so that SubItems attach to the right row, and the list is cleared first so indexing
        ' starts at zero.
        Dim k As Integer = 0
        ListView1.Items.Clear()

        For i1 = 0 To SQl_zsd.Count - 1
            DBDataView.RowFilter = StringTable.Decode(124910) & SQl_zsd(i1)("P102001").ToString
            ' A top-level node with no rows is skipped entirely, together with all its children.
            If DBDataView.Count > 0 Then
                i2 = DBDataView.Count
                Dim strz As String = ""
                ' When Config.PassRate is 0, the image key depends on whether a further filtered
                ' subset has rows; otherwise the same image key is used.
                If Config.PassRate = 0 Then
                    DBDataView.RowFilter = StringTable.Decode(124910) & SQl_zsd(i1)("P102001").ToString + StringTable.Decode(124936)   '正确的
                    If DBDataView.Count > 0 Then
                        strz = StringTable.Decode(57114)
                    Else
                        strz = StringTable.Decode(123626)
                    End If
                Else
                    strz = StringTable.Decode(57114)
                End If

                '显示大知识点
                DBDataView.RowFilter = StringTable.Decode(124910) & SQl_zsd(i1)("P102001").ToString + StringTable.Decode(124968)
                Dim tagItem As ListViewItem = ListView1.Items.Add(SQl_zsd(i1)("P102002").ToString, strz)
                If Config.mode = 1 Then
                    tagItem.ForeColor = Color.Red
                End If

                ' i counts the rows under the third filter and i3 the subset under the fourth;
                ' when i is 0, the fourth filter is not applied and i3 is 0.
                i = DBDataView.Count
                If i = 0 Then
                    i3 = 0
                Else
                    DBDataView.RowFilter = StringTable.Decode(124910) & SQl_zsd(i1)("P102001").ToString + StringTable.Decode(124996)
                    i3 = DBDataView.Count
                End If

                ListView1.Items(k).SubItems.Add(StringTable.Decode(58644) & SQl_zsd(i1)("P102001").ToString)
                ListView1.Items(k).SubItems.Add(CStr(i) & StringTable.Decode(29522) & CStr(i2))
                If i = 0 Then
                    ListView1.Items(k).SubItems.Add(StringTable.Decode(117790))
                Else
                    ' Share of i not in i3 as a percentage, rounded by CInt. For example, i=20 and
                    ' i3=5 give (15/20)*100 = 75, while i=3 and i3=2 give 33.33, shown as 33.
                    ListView1.Items(k).SubItems.Add(CInt(((i - i3) / i) * 100) & StringTable.Decode(7478))
                End If
                k = k + 1

                ' Restricts SQl_zzd to the children of this top-level node. The middle loop relies
                ' on this filter staying in place while it iterates, and only SQl_xzd is
                ' refiltered inside it.
                SQl_zzd.RowFilter = StringTable.Decode(58652) & SQl_zsd(i1)("P102001").ToString
                For i4 = 0 To SQl_zzd.Count - 1   '中知识点
                    DBDataView.RowFilter = StringTable.Decode(58730) & SQl_zzd(i4)("P102001").ToString
                    If DBDataView.Count > 0 Then
                        i2 = DBDataView.Count
                        If Config.PassRate = 0 Then
                            DBDataView.RowFilter = StringTable.Decode(58730) & SQl_zzd(i4)("P102001").ToString + StringTable.Decode(125048)
                            If DBDataView.Count > 0 Then
                                strz = StringTable.Decode(57114)
                            Else
                                strz = StringTable.Decode(123626)
                            End If
                        Else
                            strz = StringTable.Decode(57114)
                        End If

                        '显示中知识点
                        If i4 = SQl_zzd.Count - 1 Then
                            ListView1.Items.Add(StringTable.Decode(58710) & SQl_zzd(i4)("P102002").ToString, strz)
                        Else
                            ListView1.Items.Add(StringTable.Decode(58716) & SQl_zzd(i4)("P102002").ToString, strz)
                        End If
                        DBDataView.RowFilter = StringTable.Decode(58730) & SQl_zzd(i4)("P102001").ToString + StringTable.Decode(124968)

                        i = DBDataView.Count
                        If i = 0 Then
                            i3 = 0
                        Else
                            DBDataView.RowFilter = StringTable.Decode(58730) & SQl_zzd(i4)("P102001").ToString + StringTable.Decode(124996)
                            i3 = DBDataView.Count
                        End If

                        ListView1.Items(k).SubItems.Add(StringTable.Decode(58722) & SQl_zzd(i4)("P102001").ToString)
                        ListView1.Items(k).SubItems.Add(CStr(i) & StringTable.Decode(29522) & CStr(i2))
                        If i = 0 Then
                            ListView1.Items(k).SubItems.Add(StringTable.Decode(117790))
                        Else
                            ListView1.Items(k).SubItems.Add(CInt(((i - i3) / i) * 100) & StringTable.Decode(7478))
                        End If
                        k = k + 1
                        SQl_xzd.RowFilter = StringTable.Decode(58730) & SQl_zzd(i4)("P102001").ToString
                        ' The leaf level keeps its total in jc rather than i2. The variables i, i3
                        ' and strz are shared with the outer levels and are reassigned before each
                        ' use.
                        For j = 0 To SQl_xzd.Count - 1  '小知识点
                            DBDataView.RowFilter = StringTable.Decode(125078) & SQl_xzd(j)("P102001").ToString
                            If DBDataView.Count > 0 Then
                                jc = DBDataView.Count
                                If Config.PassRate = 0 Then
                                    DBDataView.RowFilter = StringTable.Decode(125078) & SQl_xzd(j)("P102001").ToString + StringTable.Decode(124936)    '正确的
                                    If DBDataView.Count > 0 Then
                                        strz = StringTable.Decode(57114)
                                    Else
                                        strz = StringTable.Decode(123626)
                                    End If
                                Else
                                    strz = StringTable.Decode(57114)
                                End If
                                '显示小知识点
                                If i4 = SQl_zzd.Count - 1 Then
                                    If j = SQl_xzd.Count - 1 Then
                                        ListView1.Items.Add(StringTable.Decode(58788) & SQl_xzd(j)("P102002").ToString, strz)
                                    Else
                                        ListView1.Items.Add(StringTable.Decode(58796) & SQl_xzd(j)("P102002").ToString, strz)
                                    End If
                                Else
                                    If j = SQl_xzd.Count - 1 Then
                                        ListView1.Items.Add(StringTable.Decode(58804) & SQl_xzd(j)("P102002").ToString, strz)
                                    Else
                                        ListView1.Items.Add(StringTable.Decode(58812) & SQl_xzd(j)("P102002").ToString, strz)
                                    End If
                                End If

                                DBDataView.RowFilter = StringTable.Decode(125078) & SQl_xzd(j)("P102001").ToString + StringTable.Decode(124968)
                                i = DBDataView.Count
                                If i = 0 Then
                                    i3 = 0
                                Else
                                    DBDataView.RowFilter = StringTable.Decode(125078) & SQl_xzd(j)("P102001").ToString + StringTable.Decode(124996)
                                    i3 = DBDataView.Count
                                End If
                                ListView1.Items(k).SubItems.Add(StringTable.Decode(58820) & SQl_xzd(j)("P102001").ToString)
                                ListView1.Items(k).SubItems.Add(CStr(i) & StringTable.Decode(29522) & CStr(jc))
                                If i = 0 Then
                                    ListView1.Items(k).SubItems.Add(StringTable.Decode(117790))
                                Else
                                    ListView1.Items(k).SubItems.Add(CInt(((i - i3) / i) * 100) & StringTable.Decode(7478))
                                End If
                                k = k + 1
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' ShowTips is called only after all three levels are filled, and then Label6 is hidden.
        ShowTips()
        Label6.Visible = False
    End Sub

End Class
End Namespace
