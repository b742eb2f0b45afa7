' Handles the actions of the paper-selection form. Each handler turns the selected list item's
' "kind|value" text into an And-filter on 分类练习试题表, appends it to 路径, and runs or stores the
' resulting SQL. Paper generation first checks that matching rows exist. It then writes the
' question count, SQL and mode settings into shared ComData fields, shows mo3 and disposes this
' form, so ComData must be filled before the next form opens. Other handlers clear matching data,
' pass the filter to the print form, switch forms, or hide panels and update settings rows.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ADOX
Imports Common


Namespace evteren
Partial Public Class zh1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The queries place this text right after the table name and before the " And ..." conditions,
    ''' so it must supply the leading WHERE part of the filter.
    ''' </summary>
    Dim 路径 As String '如d:\me\zw3\词汇\
    ''' <summary>
    ''' Filtered by name in the double-click handler; its first row's ID then narrows the query.
    ''' </summary>
    Dim tm As DataView
    Dim tbeeptitle As Threading.Thread
    ''' <summary>
    ''' Shared scratch text, overwritten by each handler before use.
    ''' </summary>
    Dim sql As String

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a '...' literal; for example, O'Neil becomes
    ''' O''Neil. Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    Private Sub ListView1_MouseDoubleClick(ByVal b As Object, ByVal c As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Try
            ' Stops the running beep thread before this form is left.
            If Not tbeeptitle Is Nothing Then
                If tbeeptitle.IsAlive Then
                    tbeeptitle.Abort()
                End If
            End If
            '-------------
            If ListView1.SelectedItems.Count <> 1 Then

                MsgBoxEx.ShowInfo("请选择要查看的目录。")
                Exit Sub
            End If
            ' Items whose ImageKey is 条目.Str1 are section headers, not papers.
            If ListView1.SelectedItems(0).ImageKey = 条目.Str1 Then
                MsgBoxEx.ShowInfo("请选择一个试卷目录，而不是节标题。")
                Exit Sub
            End If
            Dim s As String = ""
            ' The second column holds "kind|value"; for example, "根据难度|3" adds " And 按难度='3'". A
            ' known kind whose text has no "|" makes MDT(1) throw, and the Catch reports it. An
            ' unknown kind leaves s empty.
            Dim MDT As String() = ListView1.SelectedItems(0).SubItems(1).Text.Split("|")
            If MDT(0) = "根据章节" Then
                s = " And 属于章节='" & SqlText(MDT(1)) & "'"
            ElseIf MDT(0) = "根据真题" Then
                s = " And 按年份='" & SqlText(MDT(1)) & "'"
            ElseIf MDT(0) = "根据难度" Then
                s = " And 按难度='" & SqlText(MDT(1)) & "'"
            ElseIf MDT(0) = "根据类型" Then
                s = " And 按分类='" & SqlText(MDT(1)) & "'"
            ElseIf MDT(0) = "根据最新" Then
                s = " And 属于章节='" & SqlText(MDT(1)) & "'"
            ElseIf MDT(0) = "根据知识点" Then
                s = " And 按年份='" & SqlText(MDT(1)) & "'"
            End If
            ' With xs = 0, only questions that have no 知识点 value are kept.
            If ComData.xs = 0 Then
                s = s & " And (知识点 Is Null Or 知识点='')"
            End If
            ' The whole-range choice keeps rows with a non-empty DD1; any other choice keeps only
            ' rows where DD1 is empty or null.
            If l97.Text = WholeRangeText Then
                s = s & " And DD1<>''"
            Else
                s = s & " And (DD1='' Or DD1 Is Null)"
            End If
            '------------
            If l99.Text <> WholeRangeText Then
                tm.RowFilter = "名称='" & SqlText(l99.Text.Replace(Chr(10), "")) & "'"
                s = s & " And 属于ID='" & SqlText(tm(0).Item("ID").ToString) & "'"
            End If
            '------------
            sql = String.Format(clsDll.GetSqlZh1(10), 路径 & s)

            ' An empty result stops here, before any shared state is changed.
            Dim dv As New DataView(accData.DsData(sql))
            If dv.Count = 0 Then
                MsgBoxEx.ShowInfo("没有找到试题，请修改选项后重试。")
                Exit Sub
            End If
            ' The paper name is the item text with three markers removed, plus the Str9 suffix.
            ComData.新建试卷名 = ListView1.SelectedItems(0).Text.Replace(条目.Str5, "").Replace(条目.Str8, "").Replace(条目.Str4, "") & 条目.Str9
            ' Only the fallback branch gives 150, so with no button checked the count is 150; for
            ' example, RadioButton2 gives 50.
            Dim xtsl As Integer = 30
            If RadioButton1.Checked Then
                xtsl = 30
            ElseIf RadioButton2.Checked Then
                xtsl = 50
            ElseIf RadioButton3.Checked Then
                xtsl = 100
            Else
                xtsl = 150
            End If
            '调整后生成试卷试题数量。
            sql = String.Format(clsDll.GetSqlZh1(11), xtsl)
            ' Runs template 11 as a statement, storing the chosen count before the paper SQL is
            ' built.
            accData.add(sql)
            ComData.试卷试题数量 = xtsl
            ' Templates 12 and 13 take their arguments in opposite order: count then filter,
            ' versus filter then count.
            If ComData.显示解析 = 0 Then
                sql = String.Format(clsDll.GetSqlZh1(12), xtsl, 路径 & s)
                ComData.试卷句子 = sql
            Else
                sql = String.Format(clsDll.GetSqlZh1(13), 路径 & s, xtsl)
                ComData.试卷句子 = sql
            End If
            ' Resets the per-paper settings that mo3 reads; TmMode 0 marks this kind of paper.
            ComData.无用的 = 0
            '生成哪类题?0表示单选.
            ComData.TmMode = 0
            ComData.最优难度 = 0
            ComData.室内参数 = ""
            ComData.多训次数 = 1
            '------------
            ComData.exWord = 0
            ComData.发音次数 = 0
            '----
            If ComData.ModelCode = 2 Or ComData.ModelCode = 3 Then
                If ComData.xs = 0 Then
                    MsgBoxEx.ShowInfo("请设置显示解析选项。")
                End If
            End If
            ' mo3 is shown before this form is disposed.
            Dim f As New mo3
            f.Show()
            Me.Dispose()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex, "zh1 ListView.DoubleClick")
        End Try
    End Sub

    ''' <summary>
    ''' Clears rows after the user confirms, where a result of 1 means yes. Only three kinds map to
    ''' a column. Any other kind leaves names empty, so template 14 receives 路径 alone. An empty
    ''' second column does nothing, and FillTree then reloads the list.
    ''' </summary>
    Private Sub 清空ToolStripMenuItem_Click(ByVal b As Object, ByVal c As System.EventArgs) Handles 清空ToolStripMenuItem.Click
        Try
            ComData.curRes = MsgBoxEx.ShowYesNo("真的要删除所有导出数据？")
            If ComData.curRes = 1 Then
                Dim names As String = ""
                If ListView1.SelectedItems.Count = 1 Then
                    If ListView1.SelectedItems(0).SubItems(1).Text <> "" Then
                        Dim MDT As String() = ListView1.SelectedItems(0).SubItems(1).Text.Split("|")
                        If MDT(0) = "根据章节" Then
                            names = " And 属于章节='" & SqlText(MDT(1)) & "'"
                        End If
                        If MDT(0) = "根据真题" Then
                            names = " And 按年份='" & SqlText(MDT(1)) & "'"
                        End If
                        If MDT(0) = "根据难度" Then
                            names = " And 按难度='" & SqlText(MDT(1)) & "'"
                        End If
                        sql = String.Format(clsDll.GetSqlZh1(14), 路径 & names)
                        accData.add(sql)
                        FillTree()
                    End If
                Else
                    MsgBoxEx.ShowInfo("请先选择要清空的章节。")
                End If
            End If
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    Private Sub guanbixiaojianpan_Click(ByVal b As Object, ByVal c As System.EventArgs) Handles guanbixiaojianpan.Click
        Panel8.Visible = False
    End Sub

    Private Sub OpenUnitSelect_LinkClicked(ByVal b As Object, ByVal c As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            Dim f As New mo2
            f.Show()
            Me.Dispose()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    Private Sub OpenGo_LinkClicked(ByVal b As Object, ByVal c As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            ' These settings must be in place before Go is created, since they are written to
            ' shared ComData first.
            ComData.注册表分支 = "Software\calrilix\MTcKs\xtjhjc"
            ComData.MicroPhone = "0"
            ComData.训练模式 = 上考场训练
            Dim f As New Go
            f.Show()
            Me.Dispose()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the double-click, but it maps only three kinds, skips the DD1 and l99 filters,
    ''' counts with template 15, uses the Str10 suffix and sets TmMode 1.
    ''' </summary>
    Private Sub GenerateByCount_Click(ByVal b As Object, ByVal c As System.EventArgs)
        Try
            If ListView1.SelectedItems.Count = 1 Then
                If ListView1.SelectedItems(0).ImageKey = 条目.Str1 Then
                    MsgBoxEx.ShowInfo("请选择一个试卷目录，而不是节标题。")
                    Exit Sub
                End If
                Dim s As String = ""
                Dim MDT As String() = ListView1.SelectedItems(0).SubItems(1).Text.Split("|")
                If MDT(0) = "根据章节" Then
                    s = " And 属于章节='" & SqlText(MDT(1)) & "'"
                End If
                If MDT(0) = "根据真题" Then
                    s = " And 按年份='" & SqlText(MDT(1)) & "'"
                End If
                If MDT(0) = "根据难度" Then
                    s = " And 按难度='" & SqlText(MDT(1)) & "'"
                End If
                If ComData.xs = 0 Then
                    s = s & " And (知识点 Is Null Or 知识点='')"
                End If

                sql = String.Format(clsDll.GetSqlZh1(15), 路径 & s)
                Dim dv As New DataView(accData.DsData(sql))
                If dv.Count > 0 Then
                    ComData.新建试卷名 = ListView1.SelectedItems(0).Text.Replace(条目.Str5, "").Replace(条目.Str8, "").Replace(条目.Str4, "") & 条目.Str10
                    Dim xtsl As Integer = 0
                    If RadioButton1.Checked Then
                        xtsl = 30
                    ElseIf RadioButton2.Checked Then
                        xtsl = 50
                    ElseIf RadioButton3.Checked Then
                        xtsl = 100
                    ElseIf RadioButton4.Checked Then
                        xtsl = 150
                    End If


                    ' With no button checked the count is 30 here, whereas the double-click uses
                    ' 150.
                    If xtsl = 0 Then
                        xtsl = 30
                    End If

                    '调整后生成试卷试题数量。
                    sql = String.Format(clsDll.GetSqlZh1(16), xtsl)
                    accData.add(sql)
                    ComData.试卷试题数量 = xtsl
                    If ComData.显示解析 = 0 Then
                        ' The inner query picks xtsl random IDs from the filtered rows, and the
                        ' outer query shows them in 入库时间,顺序 order; for example, 50 gives 50 random
                        ' questions in entry order. The other branch takes the first xtsl rows in
                        ' that order.
                        sql = String.Format("SELECT * FROM 分类练习试题表 Where ID IN(Select ID FROM 分类练习试题表 {1} ORDER BY RANDOM() LIMIT {0}) ORDER BY 入库时间,顺序", xtsl, 路径 & s)
                        ComData.试卷句子 = sql
                    Else
                        sql = String.Format("SELECT * FROM 分类练习试题表 {0} ORDER BY 入库时间,顺序 LIMIT {1}", 路径 & s, xtsl)
                        ComData.试卷句子 = sql
                    End If
                    ComData.无用的 = 0
                    ComData.TmMode = 1
                    ComData.最优难度 = 0
                    ComData.室内参数 = ""
                    ComData.多训次数 = 1


                    ComData.exWord = 0
                    ComData.发音次数 = 0
                    ' Reset only on this path, not on the double-click path.
                    ComData.MicroPhoneBatch = 0
                    '----
                    If ComData.ModelCode = 2 Or ComData.ModelCode = 3 Then
                        If ComData.xs = 0 Then
                            MsgBoxEx.ShowInfo("请设置显示解析选项。")
                        End If
                    End If
                    Dim f As New mo3
                    f.Show()
                    Me.Dispose()
                Else
                    MsgBoxEx.ShowInfo("没有找到试题，请修改选项后重试。")
                End If
            Else
                MsgBoxEx.ShowInfo("请选择要查看的目录。")
            End If
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)

        End Try
    End Sub

    Private Sub HidePanel2_Click(ByVal b As Object, ByVal c As System.EventArgs)
        Panel2.Visible = False
        ' Narrows the shared settings view to the 't' row and sets it to 1, then runs template 19.
        ' No matching row makes Item(0) throw, and the filter stays on the shared view.
        ComData.设置视图.RowFilter = "不调整='t'"
        ComData.设置视图.Item(0).Item("不调整") = 1
        accData.add(clsDll.GetSqlZh1(19))
    End Sub

    Private Sub HidePanel3_Click(ByVal b As Object, ByVal c As System.EventArgs)
        Panel3.Visible = False
        ' Mirrors HidePanel2_Click for the 'f' row and template 20.
        ComData.设置视图.RowFilter = "不调整='f'"
        ComData.设置视图.Item(0).Item("不调整") = 1
        accData.add(clsDll.GetSqlZh1(20))
    End Sub

    Private Sub DragForm_MouseDown(ByVal b As Object, ByVal c As System.Windows.Forms.MouseEventArgs)
        ' A left-button press releases mouse capture, then sends a fixed message to this window's
        ' handle; other buttons are ignored.
        If c.Button = Windows.Forms.MouseButtons.Left Then
            Call ComData.ReleaseCapture()
            Call ComData.SendMessage(Me.Handle.ToInt32, &HA1, 17, IntPtr.Zero)
        End If
    End Sub
    '窗体改变大小会出现顶部重画全白，所以使用refresh
    Private Sub Form_Resize(ByVal b As Object, ByVal c As System.EventArgs)
        Me.Refresh()
    End Sub

    Private Sub Label3_Click(ByVal b As Object, ByVal c As System.EventArgs) Handles Label3.Click
        Panel6.Visible = Not Panel6.Visible
    End Sub

    Private Sub Label1_Click(ByVal b As Object, ByVal c As System.EventArgs) Handles Label1.Click
        Panel4.Visible = Not Panel4.Visible
    End Sub

    ''' <summary>
    ''' Builds the same filter as GenerateByCount but with no count limit. It does not close this
    ''' form, and it shows no message when the selection count is not one.
    ''' </summary>
    Private Sub PrintPaper_Click(ByVal b As Object, ByVal c As System.EventArgs)
        Try
            If ListView1.SelectedItems.Count = 1 Then
                If ListView1.SelectedItems(0).ImageKey = 条目.Str1 Then
                    MsgBoxEx.ShowInfo("请选择一个试卷目录，而不是节标题。")
                    Exit Sub
                End If
                Dim s As String = ""
                Dim MDT As String() = ListView1.SelectedItems(0).SubItems(1).Text.Split("|")
                If MDT(0) = "根据章节" Then
                    s = " And 属于章节='" & SqlText(MDT(1)) & "'"
                End If
                If MDT(0) = "根据真题" Then
                    s = " And 按年份='" & SqlText(MDT(1)) & "'"
                End If
                If MDT(0) = "根据难度" Then
                    s = " And 按难度='" & SqlText(MDT(1)) & "'"
                End If
                If ComData.xs = 0 Then
                    s = s & " And (知识点 Is Null Or 知识点='')"
                End If
                ComData.新建试卷名 = ListView1.SelectedItems(0).Text.Replace(条目.Str5, "").Replace(条目.Str8, "").Replace(条目.Str4, "") & 条目.Str9
                ' frmPrint is the default instance, so each click reuses the same form and
                ' replaces its query.
                My.Forms.frmPrint.sqlText = "SELECT * FROM 分类练习试题表 " & 路径 & s

                My.Forms.frmPrint.StartPosition = FormStartPosition.CenterScreen
                My.Forms.frmPrint.Show()
            End If
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub
End Class
End Namespace
