' Marks every question returned by statement 16 and reports the results. Unanswered questions are
' only counted and shaded. Answered questions with par_kind above 10 are set aside as remaining
' work, and the others are scored through mk1.panti. Each answered question's available and earned
' points are rolled into three category views that form a three-level tree. Per-question counters
' and flags go back through db.update. The comma-joined par_answer3 lists collected for wrong and
' overdue questions feed further statements, and the totals fill labels, optionally login.ksfs,
' and an indented tree in ListView2. The routine reads and writes MarkInfo, sqlstr, DSdat and
' autoNext, and when autoNext is 1 it hands over to a new no2 and disposes this form.
Namespace evteren
Partial Public Class mo5
    Inherits Form

    ''' <summary>
    ''' Neither sender nor e is read. p1, Button7, Button9 and CheckBox1 are disabled during the
    ''' pass and are not re-enabled here; only Button1 and Panel17 are switched on at the end.
    ''' </summary>
    Private Sub StartMarking(ByVal sender As Object, ByVal e As EventArgs)
        p1.Enabled = False
        Button7.Enabled = False
        Panel9.Visible = False
        Panel10.Visible = True

        ' yjby collects ",par_sid" for full-mark questions, and yjyj collects ",par_sid" and
        ' ",par_answer3" for questions scored below their total; each entry therefore carries a
        ' leading comma.
        Dim yjyj As String = ""
        Dim yjby As String = ""

        ' A TaskId of zero or less skips this statement, as it skips statement 19 further down.
        If MarkInfo.TaskId > 0 Then
            sqlstr = String.Format(clsDll.GetSqlMo5(12), MarkInfo.TaskId)
            db.add(sqlstr)
        End If
        MarkInfo.MarkTimes = MarkInfo.MarkTimes + 1

        db.add(clsDll.GetSqlMo5(11))
        ' These are the three levels of the category tree: a question adds to the dvby row whose
        ' par_pid equals its par_id, the dvyj row matching its par_type and the dvpan row matching
        ' its par_add_type.
        Dim dvby As New DataView(db.DsData(clsDll.GetSqlMo5(13)))
        Dim dvyj As New DataView(db.DsData(clsDll.GetSqlMo5(14)))
        Dim dvpan As New DataView(db.DsData(clsDll.GetSqlMo5(15)))

        ' Each level gets two working columns defaulting to 0: par_score sums the points of
        ' answered questions in that category and df_rights the points earned. The columns go on
        ' Tables(0) of the view's DataSet, so each view must sit on that first table.
        Dim column As New DataColumn
        column.ColumnName = "df_rights"
        column.DefaultValue = 0
        dvby.Table.DataSet.Tables(0).Columns.Add(column)
        column = New DataColumn
        column.ColumnName = "df_rights"
        column.DefaultValue = 0
        dvyj.Table.DataSet.Tables(0).Columns.Add(column)
        column = New DataColumn
        column.ColumnName = "df_rights"
        column.DefaultValue = 0
        dvpan.Table.DataSet.Tables(0).Columns.Add(column)


        column = New DataColumn
        column.ColumnName = "par_score"
        column.DefaultValue = 0
        dvby.Table.DataSet.Tables(0).Columns.Add(column)
        column = New DataColumn
        column.ColumnName = "par_score"
        column.DefaultValue = 0
        dvyj.Table.DataSet.Tables(0).Columns.Add(column)
        column = New DataColumn
        column.ColumnName = "par_score"
        column.DefaultValue = 0
        dvpan.Table.DataSet.Tables(0).Columns.Add(column)

        MarkInfo.MarkState = 1
        Button9.Enabled = False
        CheckBox1.Enabled = False

        ' Items are added in DSdat order, so ListView1.Items(ti) is always the row being marked.
        ListView1.Items.Clear()
        Dim sqlList As String = clsDll.GetSqlMo5(16)
        '获取试题列表
        DSdat = New DataView(db.DsData(sqlList))
        '获取每一道试题，依次阅卷


        Dim zhfs As Decimal = 0
        ' fen sums par_total over every question, zhfs over answered ones, yjzf over
        ' machine-scored ones, zf20 and fenspd over answered ones of kind above 10, and fen3 holds
        ' points earned.
        Dim fen As Decimal = 0
        Dim zfs As Integer = 0

        Dim zrs As Decimal
        Dim zdfs As Integer = 0
        Dim tjrgfkx As Integer = 0
        Dim zf20 As Decimal = 0

        Dim fenspd As Decimal = 0
        Dim fen3 As Decimal = 0
        Dim yjzf As Decimal = 0
        Dim gggg As Integer
        ProgressBar1.Minimum = 0
        ' With no rows, Maximum keeps its previous value and the loop body never runs.
        If DSdat.Count > 0 Then
            ProgressBar1.Maximum = DSdat.Count - 1
        End If
        Dim ti As Integer = 0
        Dim qk As Integer
        Dim yjyj20 As String = ""
        Dim yjcwt As String = ""
        Dim yjyjt As String = ""
        Dim yjbyt As String = ""

        For ti = 0 To DSdat.Count - 1

            ListView1.Items.Add(idz(DSdat(ti)("par_sort")))
            fen = fen + DSdat(ti)("par_total")
            ' An empty par_daanstu adds only to fen and zfs; the row gets no category totals and
            ' no other update.
            If DSdat(ti)("par_daanstu").ToString = "" Then
                zfs = zfs + 1
                ListView1.Items(ti).BackColor = Color.LightCyan
            Else
                zhfs = zhfs + DSdat(ti)("par_total")

                ' A total changes only when the filter finds exactly one row; zero or several
                ' matches leave every category unchanged.
                dvby.RowFilter = "par_pid=" & DSdat(ti)("par_id")
                If dvby.Count = 1 Then
                    dvby(0)("par_score") = dvby(0)("par_score") + DSdat(ti)("par_total")
                End If

                ' "par_time" or an empty value means the question has no category at that level.
                If DSdat(ti)("par_type").ToString <> "par_time" And DSdat(ti)("par_type").ToString <> "" Then
                    dvyj.RowFilter = "par_pid=" & DSdat(ti)("par_type")
                    If dvyj.Count = 1 Then
                        dvyj(0)("par_score") = dvyj(0)("par_score") + DSdat(ti)("par_total")
                    End If
                End If

                If DSdat(ti)("par_add_type").ToString <> "par_time" And DSdat(ti)("par_add_type").ToString <> "" Then
                    dvpan.RowFilter = "par_pid=" & DSdat(ti)("par_add_type")
                    If dvpan.Count = 1 Then
                        dvpan(0)("par_score") = dvpan(0)("par_score") + DSdat(ti)("par_total")
                    End If
                End If

                ' Only non-empty, non-zero par_answer3 values are appended, here and in the three
                ' similar checks below.
                If (DSdat(ti)("par_answer3").ToString <> "" AndAlso DSdat(ti)("par_answer3") <> 0) Then
                    yjyjt = yjyjt + ("," & DSdat(ti)("par_answer3"))
                End If


                ' par_yz goes up for every answered question, and a wrong answer raises it once
                ' more below, so those rows gain 2.
                DSdat(ti)("par_yz") = DSdat(ti)("par_yz") + 1


                ' Kinds above 10 bypass scoring; their points appear as the remaining figure in
                ' pf2 and stay out of yjzf and the percentage.
                If DSdat(ti)("par_kind") > 10 Then
                    zf20 = zf20 + DSdat(ti)("par_total")

                    fenspd = fenspd + DSdat(ti)("par_total")
                    ListView1.Items(ti).BackColor = Color.GreenYellow
                Else
                    yjzf = yjzf + DSdat(ti)("par_total")
                    ' Kind 5 is scored as kind 4, and kind 2 as 6 when MultiScoreMode is 1; every
                    ' other kind is passed unchanged.
                    qk = DSdat(ti)("par_kind")
                    If (DSdat(ti)("par_kind") = 5) Then qk = 4
                    If (DSdat(ti)("par_kind") = 2 And MarkInfo.MultiScoreMode = 1) Then qk = 6

                    ' zrs comes from mk1.panti given the content, the student answer, the total
                    ' and qk, and it is stored in the question's df_rights.
                    zrs = mk1.panti(DSdat(ti)("par_content"), DSdat(ti)("par_daanstu"), DSdat(ti)("par_total"), qk)
                    DSdat(ti)("df_rights") = zrs
                    ' Only a score equal to par_total counts as correct. For example, total 2 with
                    ' zrs 1 goes to the Else branch: fen3 rises by 1, the row turns red and
                    ' par_fenshu increments.
                    If (zrs = DSdat(ti)("par_total")) Then
                        fen3 = fen3 + DSdat(ti)("par_total")

                        dvby.RowFilter = "par_pid=" & DSdat(ti)("par_id")
                        If dvby.Count = 1 Then
                            dvby(0)("df_rights") = dvby(0)("df_rights") + DSdat(ti)("par_total")
                        End If
                        If DSdat(ti)("par_type").ToString <> "par_time" And DSdat(ti)("par_type").ToString <> "" Then
                            dvyj.RowFilter = "par_pid=" & DSdat(ti)("par_type")
                            If dvyj.Count = 1 Then
                                dvyj(0)("df_rights") = dvyj(0)("df_rights") + DSdat(ti)("par_total")
                            End If
                        End If

                        If DSdat(ti)("par_add_type").ToString <> "par_time" And DSdat(ti)("par_add_type").ToString <> "" Then
                            dvpan.RowFilter = "par_pid=" & DSdat(ti)("par_add_type")
                            If dvpan.Count = 1 Then
                                dvpan(0)("df_rights") = dvpan(0)("df_rights") + DSdat(ti)("par_total")
                            End If
                        End If


                        tjrgfkx = tjrgfkx + 1
                        yjby = yjby + ("," & DSdat(ti)("par_sid"))
                        ListView1.Items(ti).BackColor = Color.GreenYellow

                        ' par_yesno, like the counters, reaches storage only through db.update
                        ' after the loop.
                        DSdat(ti)("par_yesno") = 1

                        If (DSdat(ti)("par_answer3").ToString <> "" AndAlso DSdat(ti)("par_answer3") <> 0) Then
                            yjbyt = yjbyt + ("," & DSdat(ti)("par_answer3"))
                        End If
                    Else
                        ' A partial score still adds to fen3 and to df_rights at each level, so
                        ' the percentages credit part marks.
                        fen3 = fen3 + zrs

                        dvby.RowFilter = "par_pid=" & DSdat(ti)("par_id")
                        If dvby.Count = 1 Then
                            dvby(0)("df_rights") = dvby(0)("df_rights") + zrs
                        End If
                        If DSdat(ti)("par_type").ToString <> "par_time" And DSdat(ti)("par_type").ToString <> "" Then
                            dvyj.RowFilter = "par_pid=" & DSdat(ti)("par_type")
                            If dvyj.Count = 1 Then
                                dvyj(0)("df_rights") = dvyj(0)("df_rights") + zrs
                            End If
                        End If

                        If DSdat(ti)("par_add_type").ToString <> "par_time" And DSdat(ti)("par_add_type").ToString <> "" Then
                            dvpan.RowFilter = "par_pid=" & DSdat(ti)("par_add_type")
                            If dvpan.Count = 1 Then
                                dvpan(0)("df_rights") = dvpan(0)("df_rights") + zrs
                            End If
                        End If

                        zdfs = zdfs + 1
                        yjyj = yjyj + ("," & DSdat(ti)("par_sid"))
                        ListView1.Items(ti).BackColor = Color.Red
                        DSdat(ti)("par_fenshu") = DSdat(ti)("par_fenshu") + 1
                        DSdat(ti)("par_yz") = DSdat(ti)("par_yz") + 1

                        DSdat(ti)("par_yesno") = 0
                        ' The answer3 of a wrong question goes into both yjyj and yjcwt; only
                        ' yjcwt feeds statement 17.
                        If (DSdat(ti)("par_answer3").ToString <> "" AndAlso DSdat(ti)("par_answer3") <> 0) Then
                            yjyj = yjyj + ("," & DSdat(ti)("par_answer3"))
                            yjcwt = yjcwt + ("," & DSdat(ti)("par_answer3"))
                        End If
                    End If
                End If

                If MarkInfo.AllowOvertime = 1 Then '允许超时阅卷
                    ' Overdue handling applies to every answered question, machine-scored or not,
                    ' that has a par_timequestion.
                    If Not DSdat(ti)("par_timequestion").ToString = "" Then
                        Dim cnt As Integer
                        ' The body never reads cnt, so the second pass repeats the same tests, and
                        ' Exit For leaves on the first match.
                        For cnt = 0 To 1
                            gggg = 0
                            ' A question is due when its stamp is earlier than the current time
                            ' shifted back by its stage: 0 days at stage 0, 1 at stage 1, 4 at
                            ' stage 2 and 7 at stage 3. Each shifted time uses the same format as
                            ' the stamp written at 228, and stage 4 or higher never matches.
                            If DSdat(ti)("par_tjgczt") = 0 And DSdat(ti)("par_timequestion") < DateTime.Now.ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) Then
                                gggg = 1
                                Exit For
                            End If
                            If DSdat(ti)("par_tjgczt") = 1 And DSdat(ti)("par_timequestion") < DateTime.Now.AddDays(-1).ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) Then
                                gggg = 1
                                Exit For
                            End If
                            If DSdat(ti)("par_tjgczt") = 2 And DSdat(ti)("par_timequestion") < DateTime.Now.AddDays(-4).ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) Then
                                gggg = 1
                                Exit For
                            End If
                            If DSdat(ti)("par_tjgczt") = 3 And DSdat(ti)("par_timequestion") < DateTime.Now.AddDays(-7).ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) Then
                                gggg = 1
                                Exit For
                            End If
                        Next
                        ' When due, the stage advances and the stamp restarts at now. For example,
                        ' stage 1 stamped two days ago matches, moves to stage 2 and is next due
                        ' four days after this marking.
                        If gggg Then
                            DSdat(ti)("par_tjgczt") = DSdat(ti)("par_tjgczt") + 1
                            DSdat(ti)("par_timequestion") = Now.ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740))

                            If Not DSdat(ti)("par_answer3").ToString = "" AndAlso DSdat(ti)("par_answer3") <> 0 Then
                                yjyj20 = yjyj20 + ("," & DSdat(ti)("par_answer3"))
                            End If

                        End If
                    End If


                End If
            End If
            ProgressBar1.Value = ti
        Next

        ' All edits to DSdat rows are passed to db.update together with the query that loaded
        ' them.
        db.update(DSdat, sqlList)
        If yjcwt <> "" Then
            ' Substring(1) drops the leading comma, so ",12,15" is formatted in as "12,15"; the
            ' same applies to yjyj20 below.
            sqlstr = String.Format(clsDll.GetSqlMo5(17), yjcwt.Substring(1, yjcwt.Length - 1))
            db.add(sqlstr)
        End If
        If yjyj20 <> "" Then
            sqlstr = String.Format(clsDll.GetSqlMo5(18), DateTime.Now.ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)), yjyj20.Substring(1, yjyj20.Length - 1))
            db.add(sqlstr)
        End If

        If zf20 > 0 Then
            pf2.Text = db.delZero(fen) & "小题　" & db.delZero(zf20)
            Label14.Text = "剩余题"
        Else
            pf2.Text = db.delZero(fen) & "题"
            Label14.Text = "未改题"

        End If

        ' Statement 19 receives fen, the total over all questions, answered or not.
        If (MarkInfo.TaskId > 0) Then
            sqlstr = String.Format(clsDll.GetSqlMo5(19), fen, MarkInfo.TaskId)
            db.add(sqlstr)
        End If
        pf4.Text = db.delZero(fen3) & "题"
        If yjzf > 0 Then
            ' Convert.ToInt32 rounds halves to even: fen3 5 of yjzf 8 gives 62.5, shown as 62%.
            ' When yjzf is 0, Label25 keeps its previous text.
            Label25.Text = "已阅卷" & Convert.ToInt32(fen3 / yjzf * 100) & "%"
        End If
        If yjzf > 0 Then
            ' login.ksfs is called only when a user code is set, DispatchMode is 1 and TaskId is
            ' non-zero.
            If Not MarkInfo.UserCode = "" And MarkInfo.DispatchMode = 1 And Not MarkInfo.TaskId = 0 Then
                login.ksfs(yjzf, fen3, Label3.Text, MarkInfo.UserCode, MarkInfo.TaskId, MarkInfo.GroupId)
            End If
        End If

        If MarkInfo.ScoreText <> "" Then
            pf6.Text = MarkInfo.ScoreText + "分"
        Else
            pf6.Text = "未阅卷"
        End If
        pf8.Text = Label3.Text

        ' Clearing the filter lets the loop visit every top-level category.
        dvby.RowFilter = ""
        ListView2.Items.Clear()
        ' ListView2 was just cleared, so tts2 is always the index of the item last added, which is
        ' where its SubItems attach.
        Dim tts2 As Integer = 0
        For i = 0 To dvby.Count - 1
            ' A positive par_score keeps the percentage divisor non-zero; CInt also rounds halves
            ' to even.
            If dvby(i)("par_score") > 0 Then
                ListView2.Items.Add(dvby(i)("par_name"), "0")
                ListView2.Items(tts2).SubItems.Add(dvby(i)("par_score"))
                ListView2.Items(tts2).SubItems.Add(dvby(i)("df_rights"))
                ListView2.Items(tts2).SubItems.Add(CInt(dvby(i)("df_rights") / dvby(i)("par_score") * 100) & "%")
                tts2 = tts2 + 1
                ' The second level is the dvyj rows whose min_score equals the parent's par_sid;
                ' "└" marks the last index of that filtered view and "├" marks the others.
                dvyj.RowFilter = "min_score=" & dvby(i)("par_sid")
                For t = 0 To dvyj.Count - 1
                    If dvyj(t)("par_score") > 0 Then
                        If t = dvyj.Count - 1 Then
                            ListView2.Items.Add("└" & dvyj(t)("par_name"), "0")
                        Else
                            ListView2.Items.Add("├" & dvyj(t)("par_name"), "0")
                        End If
                        ListView2.Items(tts2).SubItems.Add(dvyj(t)("par_score"))
                        ListView2.Items(tts2).SubItems.Add(dvyj(t)("df_rights"))
                        ListView2.Items(tts2).SubItems.Add(CInt(dvyj(t)("df_rights") / dvyj(t)("par_score") * 100) & "%")
                        tts2 = tts2 + 1

                        ' The third level is the dvpan rows whose par_out equals the second-level
                        ' par_sid. Under the last second-level row the prefix is spaces; otherwise
                        ' "│" carries the parent's line down.
                        dvpan.RowFilter = "par_out=" & dvyj(t)("par_sid")
                        For d = 0 To dvpan.Count - 1
                            If dvpan(d)("par_score") > 0 Then
                                If t = dvyj.Count - 1 Then
                                    If d = dvpan.Count - 1 Then
                                        ListView2.Items.Add("    └" & dvpan(d)("par_name"), "0")
                                    Else
                                        ListView2.Items.Add("    ├" & dvpan(d)("par_name"), "0")
                                    End If
                                Else
                                    If d = dvpan.Count - 1 Then
                                        ListView2.Items.Add("│   └" & dvpan(d)("par_name"), "0")
                                    Else
                                        ListView2.Items.Add("│   ├" & dvpan(d)("par_name"), "0")
                                    End If
                                End If

                                ListView2.Items(tts2).SubItems.Add(dvpan(d)("par_score"))
                                ListView2.Items(tts2).SubItems.Add(dvpan(d)("df_rights"))
                                ListView2.Items(tts2).SubItems.Add(CInt(dvpan(d)("df_rights") / dvpan(d)("par_score") * 100) & "%")
                                tts2 = tts2 + 1
                            End If
                        Next
                    End If
                Next
            End If
        Next

        Button1.Enabled = True
        Panel17.Visible = True
        ' ResetFlag is consumed once: statement 20 runs and the flag drops to 0, so the next
        ' marking does not repeat it.
        If MarkInfo.ResetFlag = 1 Then
            sqlstr = String.Format(clsDll.GetSqlMo5(20), MarkInfo.TaskId)
            db.add(sqlstr)
            MarkInfo.ResetFlag = 0
        End If

        ' With autoNext 1, statements 21 and 22 run, NextId is formatted into 22, a new no2 is
        ' shown and this form is disposed, so no control on it may be touched afterwards.
        If autoNext = 1 Then
            db.add(clsDll.GetSqlMo5(21))
            sqlstr = String.Format(clsDll.GetSqlMo5(22), MarkInfo.NextId)
            db.add(sqlstr)
            Dim udi As New no2
            udi.Show()
            Me.Dispose()
        End If

    End Sub

End Class
End Namespace
