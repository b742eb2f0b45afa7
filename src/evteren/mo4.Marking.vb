' Grades one submitted answer set and shows the results on this form. SQL text comes from
' clsDll.GetSqlMo4 and is passed to cDATA.add. Three category views and the question rows are read
' through cDATA.DsData. The one loop scores each answered row with mK_0.panti and adds possible
' points into column 4468 and earned points into column 81756 of the matching category rows. It
' then writes the row counters back with cDATA.update. After that it queues follow-up statements
' from the id lists it built, fills the score labels, calls login.yc and login.ksfs, and builds a
' three-level breakdown in ListView2 from the category totals.
Option Strict Off
Option Explicit On

Namespace evteren
Partial Public Class mo4
    Inherits System.Windows.Forms.Form

    Private Sub SubmitAnswers(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SubmitTimer.Enabled = False
        Button7.Enabled = False
        Panel9.Visible = False
        Panel10.Visible = True
        ' fh1 gathers the 3834 value of each partly scored row and its nonzero 4384 value. fh2
        ' gathers the 3834 value of each full-credit row. Each append puts the 858 text in front
        ' of the value. Both lists go to login.yc after the loop.
        Dim fh1 As String = ""
        Dim fh2 As String = ""
        ' This runs only for a positive TaskId; zero or below skips it, as it skips the
        ' matching statement after the loop.
        If MarkInfo.TaskId > 0 Then
            markSql = String.Format(clsDll.GetSqlMo4(23), MarkInfo.TaskId)
            cDATA.add(markSql)
        End If
        ' MarkTimes goes up by one on every submit, before any grading.
        MarkInfo.MarkTimes = MarkInfo.MarkTimes + 1
        ' Statement 24 takes no parameters. It is added before the three category tables are read,
        ' so it comes before those reads in order.
        cDATA.add(clsDll.GetSqlMo4(24))
        ' Each of the three views is matched to question rows by its own key column. mydss is
        ' matched on question column 4210, mydss1 on 4254 and mydss2 on 4294. The loop filters a
        ' view to that key and updates a row only when exactly one row matches.
        Dim mydss As New System.Data.DataView(cDATA.DsData(clsDll.GetSqlMo4(25)))
        Dim mydss1 As New System.Data.DataView(cDATA.DsData(clsDll.GetSqlMo4(26)))
        Dim mydss2 As New System.Data.DataView(cDATA.DsData(clsDll.GetSqlMo4(27)))
        ' Each view's DataSet gets two new columns on its first table, 81756 for earned points and
        ' 4468 for possible points. The default of 0 gives existing rows a zero starting value, so
        ' the sums in the loop begin from nothing. If a table already has either name, Columns.Add
        ' throws.
        Dim c1 As New DataColumn
        c1.ColumnName = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)
        c1.DefaultValue = 0
        mydss.Table.DataSet.Tables(0).Columns.Add(c1)
        c1 = New DataColumn
        c1.ColumnName = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)
        c1.DefaultValue = 0
        mydss1.Table.DataSet.Tables(0).Columns.Add(c1)
        c1 = New DataColumn
        c1.ColumnName = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)
        c1.DefaultValue = 0
        mydss2.Table.DataSet.Tables(0).Columns.Add(c1)
        c1 = New DataColumn
        c1.ColumnName = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)
        c1.DefaultValue = 0
        mydss.Table.DataSet.Tables(0).Columns.Add(c1)
        c1 = New DataColumn
        c1.ColumnName = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)
        c1.DefaultValue = 0
        mydss1.Table.DataSet.Tables(0).Columns.Add(c1)
        c1 = New DataColumn
        c1.ColumnName = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)
        c1.DefaultValue = 0
        mydss2.Table.DataSet.Tables(0).Columns.Add(c1)
        ' ListView1 is cleared here, and the loop adds exactly one item per question row before
        ' any skip. This keeps item index i aligned with row i, which every BackColor assignment
        ' relies on.
        MarkInfo.MarkState = 1
        Button9.Enabled = False
        CheckBox1.Enabled = False
        ListView1.Items.Clear()
        Dim sql As String = clsDll.GetSqlMo4(28)
        ' The same sql string is given to cDATA.update after the loop. That is how the counters
        ' and scores written into these rows are saved.
        questionRows = New System.Data.DataView(cDATA.DsData(sql))
        ' cc sums column 3978 over every row. ccs sums it over answered rows only. c11 sums it
        ' over answered rows whose type is 10 or below, and c21 and c12 over answered rows whose
        ' type is above 10. rcfz sums the points earned. zqs, zql and zcs count unanswered,
        ' full-credit and partly scored rows.
        Dim cc As Decimal = 0
        Dim ccs As Decimal = 0
        Dim zcs As Integer = 0
        Dim zql As Integer = 0
        Dim zqs As Integer = 0
        Dim rcfz As Decimal = 0
        Dim c11 As Decimal = 0
        Dim c12 As Decimal = 0
        Dim c21 As Decimal = 0
        ' Maximum is Count - 1 because the loop sets Value to i, and the last i is Count - 1. With
        ' no rows, Maximum is left as it was and the loop body never runs.
        ProgressBar1.Minimum = 0
        If questionRows.Count > 0 Then
            ProgressBar1.Maximum = questionRows.Count - 1
        End If
        ' tmps1 to tmps4 gather 4384 values, each with the 858 text in front. tmps1 takes
        ' full-credit rows, tmps2 partly scored rows, tmps3 every answered row, and tmps4 rows
        ' whose overtime level advanced. Zero and empty values are skipped.
        Dim tmps1 As String = ""
        Dim tmps2 As String = ""
        Dim tmps3 As String = ""
        Dim tmps4 As String = ""
        Dim scor As Decimal
        Dim fff As Integer
        For i As Integer = 0 To questionRows.Count - 1
            ListView1.Items.Add(idz((questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65698)).ToString)))
            ' cc includes unanswered rows, so it is the full possible score of the set.
            ' Convert.ToDecimal throws if column 3978 holds DBNull.
            cc = cc + Convert.ToDecimal(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978)))
            ' An empty 65770 value, which is the answer later passed to panti, marks the row
            ' unanswered. The jump to ALW1 skips the category sums, the counters, scoring and the
            ' overtime block; only the progress bar is updated.
            If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65770)).ToString = "" Then
                zqs = zqs + 1
                ListView1.Items.Item(i).BackColor = System.Drawing.Color.LightCyan
                GoTo ALW1
            End If
            ccs = ccs + Convert.ToDecimal(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978)))
            ' The filter is the 30012 text with the row's 4210 value appended. For example, a row
            ' worth 2 whose 4210 value is 7 adds 2 to column 4468 of the single mydss row that the
            ' filter matches. No match, or more than one, adds nothing.
            mydss.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4210)).ToString
            If mydss.Count = 1 Then
                mydss.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) = Val(mydss.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468))) + Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978)))
            End If
            ' A 4254 or 4294 value that is empty or equal to the 4404 text is not used as a key.
            ' Such a row adds its points to the mydss level only.
            If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString <> nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404) And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString <> "" Then
                mydss1.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString
                If mydss1.Count = 1 Then
                    mydss1.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) += questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
                End If
            End If
            If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString <> nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404) And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString <> "" Then
                mydss2.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString
                If mydss2.Count = 1 Then
                    mydss2.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) += questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
                End If
            End If
            If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString <> "" And Not (Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString) = 0) Then
                tmps3 = tmps3 & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(858) & questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString
            End If
            ' 101046 rises for every answered row. 19304 rises only when ShowAnswerMode is 0, and the
            ' wrong-answer pair 65716 and 19322 below follows the same rule.
            questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101046)) = Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101046)).ToString) + 1
            If MarkInfo.ShowAnswerMode = 0 Then
                questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(19304)) = Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(19304)).ToString) + 1
            End If
            ' Rows with a type above 10 are not scored. Their value goes into c21 and c12, they
            ' turn GreenYellow, and they jump to ALW0. So they get no 81756 score and no 101060
            ' flag, and they add nothing to rcfz, zql or zcs. For example, a type 11 row worth 5
            ' adds 5 to c21.
            If Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3994)).ToString) > 10 Then
                c21 = c21 + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
                c12 = c12 + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
                ListView1.Items.Item(i).BackColor = System.Drawing.Color.GreenYellow
                GoTo ALW0
            End If
            ' c11 is the possible score of the auto-scored rows only. It is the divisor of the
            ' percentage and gates the calls to login after the loop.
            c11 = c11 + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
            ' The type is mapped before scoring: 5 becomes 4, and 2 or 5 become 6 when MultiScoreMode
            ' is 1; other types pass through unchanged. Convert.ToInt32 throws on non-integer text
            ' such as 3.5, which the Val test above lets through.
            fff = Convert.ToInt32(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3994)).ToString)
            If fff = 5 Then
                fff = 4
            End If
            If Convert.ToInt32(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3994)).ToString) = 2 And MarkInfo.MultiScoreMode = 1 Then
                fff = 6
            End If
            If Convert.ToInt32(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3994)).ToString) = 5 And MarkInfo.MultiScoreMode = 1 Then
                fff = 6
            End If
            ' panti receives the 3954 text, the answer from 65770, the row value from 3978 as
            ' Decimal, and the mapped type. Its result is stored in 81756. The comparison that
            ' follows decides the branch: equal to the full value counts as full credit, and
            ' anything else, including zero, takes the partial branch.
            scor = mK_0.panti(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3954)).ToString, questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65770)).ToString, CDec(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978)).ToString), fff)
            questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) = scor
            ' On full credit the whole row value is added to rcfz and to column 81756 of each
            ' matched category row. The row then counts in zql, its 3834 value goes into fh2, it
            ' turns GreenYellow, and column 101060 is set to 1.
            If scor = questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978)) Then
                rcfz = rcfz + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
                mydss.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4210)).ToString
                If mydss.Count = 1 Then
                    mydss.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) = mydss.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
                End If
                If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString <> nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404) And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString <> "" Then
                    mydss1.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString
                    If mydss1.Count = 1 Then
                        mydss1.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) = mydss1.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
                    End If
                End If
                If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString <> nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404) And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString <> "" Then
                    mydss2.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString
                    If mydss2.Count = 1 Then
                        mydss2.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) = mydss2.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3978))
                    End If
                End If
                zql = zql + 1
                fh2 = fh2 & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(858) & questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3834)).ToString
                ListView1.Items.Item(i).BackColor = System.Drawing.Color.GreenYellow
                questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101060)) = 1
                If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString <> "" Then
                    If Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384))) <> 0 Then
                        tmps1 = tmps1 & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(858) & questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString
                    End If
                End If
            Else
                ' On partial credit only scor is added. For example, a row worth 4 that scores 1.5
                ' adds 1.5 to rcfz and to each matched category. The row counts in zcs, goes into
                ' fh1, turns red, raises the wrong counters and gets 101060 set to 0.
                rcfz = rcfz + scor
                mydss.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4210)).ToString
                If mydss.Count = 1 Then
                    mydss.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) = mydss.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) + scor
                End If
                If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString <> nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404) And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString <> "" Then
                    mydss1.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4254)).ToString
                    If mydss1.Count = 1 Then
                        mydss1.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) = mydss1.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) + scor
                    End If
                End If
                If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString <> nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4404) And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString <> "" Then
                    mydss2.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(30012) + questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4294)).ToString
                    If mydss2.Count = 1 Then
                        mydss2.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) = mydss2.Item(0).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) + scor
                    End If
                End If
                zcs = zcs + 1
                fh1 = fh1 & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(858) & questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3834)).ToString
                ListView1.Items.Item(i).BackColor = System.Drawing.Color.Red
                questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65716)) = Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65716)).ToString) + 1
                If MarkInfo.ShowAnswerMode = 0 Then
                    questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(19322)) = Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(19322)).ToString) + 1
                End If
                questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101060)) = 0
                If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString <> "" Then
                    If Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384))) <> 0 Then
                        ' The 4384 value is added to fh1 as well as to tmps2. So fh1 holds both
                        ' 3834 and 4384 values for partly scored rows.
                        fh1 = fh1 & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(858) & questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString
                        tmps2 = tmps2 & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(858) & questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString
                    End If
                End If
            End If
' ALW0 is reached by scored rows and by rows with a type above 10. Unanswered rows jump past it to
' ALW1.
ALW0:
            ' The overtime level is in column 71670 and the stamp in column 71686. Level 0 is
            ' tested against the current time. Levels 1, 2 and 3 are tested against the current
            ' time minus 1, 4 and 7 days. Each cutoff is formatted with the 740 text before the
            ' comparison.
            If MarkInfo.AllowOvertime = 1 Then
                If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71686)).ToString <> "" Then
                    Dim j As Integer = 0
                    Dim j1 As Integer = 0
                    ' The loop runs at most two passes of the same four tests. Exit Do leaves it
                    ' with j1 at 1 at the first match; a level above 3 never matches, so j1 stays
                    ' 0.
                    Do While j <= 1
                        j1 = 0
                        If Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71670)).ToString) = 0 And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71686)) < DateTime.Now.ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) Then
                            j1 = 1
                            Exit Do
                        End If
                        If Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71670)).ToString) = 1 And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71686)) < DateTime.Now.AddDays(-1).ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) Then
                            j1 = 1
                            Exit Do
                        End If
                        If Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71670)).ToString) = 2 And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71686)) < DateTime.Now.AddDays(-4).ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) Then
                            j1 = 1
                            Exit Do
                        End If
                        If Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71670)).ToString) = 3 And questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71686)) < DateTime.Now.AddDays(-7).ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)) Then
                            j1 = 1
                            Exit Do
                        End If
                        j = j + 1
                    Loop
                    ' On a match the level goes up by one and the stamp is reset to now. For
                    ' example, level 2 with a stamp five days old passes the 4-day test, becomes 3
                    ' and restarts its wait. Its nonzero 4384 value also joins tmps4.
                    If j1 <> 0 Then
                        questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71670)) = Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71670)).ToString) + 1
                        questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(71686)) = Now.ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740))
                        If questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString <> "" Then
                            If Val(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384))) <> 0 Then
                                tmps4 = tmps4 & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(858) & questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4384)).ToString
                            End If
                        End If
                    End If
                End If
            End If
ALW1:
            ' This runs for every row, unanswered ones included, because ALW1 is the jump target
            ' for skipped rows.
            ProgressBar1.Value = i
        Next
        ' This must follow the loop. Only here are the edited counters, scores, flags, levels and
        ' stamps in questionRows passed back through the same sql.
        cDATA.update(questionRows, sql)

        If tmps2 <> "" Then
            ' Substring(1, Length - 1) drops the first character of the list, where the first
            ' append placed its 858 text.
            markSql = String.Format(clsDll.GetSqlMo4(29), tmps2.Substring(1, tmps2.Length - 1))
            cDATA.add(markSql)
        End If
        If tmps4 <> "" Then
            ' Statement 30 receives the current time, formatted with the 740 text, and the tmps4
            ' list of rows whose level advanced.
            markSql = String.Format(clsDll.GetSqlMo4(30), DateTime.Now.ToString(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(740)), tmps4.Substring(1, tmps4.Length - 1))
            cDATA.add(markSql)
        End If

        ' c21 above zero means at least one answered row had a type above 10. pf2 then shows cc
        ' with the 101074 text and c21, and Label14 gets the 101090 text. Otherwise pf2 shows cc
        ' followed by the 91804 text, and Label14 gets the 101132 text.
        If c21 > 0 Then
            pf2.Text = cDATA.delZero(cc) & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101074) & cDATA.delZero(c21)
            Label14.Text = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101090)
        Else
            pf2.Text = cDATA.delZero(cc) & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(91804)
            Label14.Text = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101132)
        End If
        If MarkInfo.TaskId > 0 Then
            ' Statement 31 receives cc, the possible score of all rows including unanswered ones,
            ' with the TaskId.
            markSql = String.Format(clsDll.GetSqlMo4(31), cc, MarkInfo.TaskId)
            cDATA.add(markSql)
        End If
        pf4.Text = cDATA.delZero(rcfz) & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(91804)
        If c11 > 0 Then
            ' Convert.ToInt32 rounds to the nearest integer, with halves going to the even one.
            ' For example, rcfz 7.5 of c11 10 gives 75. The c11 > 0 test keeps the Decimal
            ' division from throwing on zero.
            Label25.Text = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101144) & Convert.ToInt32(rcfz / c11 * 100) & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101158)
        End If
        ' Both calls need at least one scored answer. ksfs also needs a nonempty UserCode,
        ' DispatchMode equal to 1 and a nonzero TaskId.
        If c11 > 0 Then
            ' login.yc receives fh1 and fh2 as built in the loop, each starting with the 858 text.
            ' ksfs receives c11 as the possible score and rcfz as the earned score.
            login.yc(fh1, fh2)
            If MarkInfo.UserCode <> "" And MarkInfo.DispatchMode = 1 And MarkInfo.TaskId <> 0 Then
                login.ksfs(c11, rcfz, Label3.Text, MarkInfo.UserCode, MarkInfo.TaskId, MarkInfo.GroupId)
            End If
        End If
        If MarkInfo.ScoreText <> "" Then
            pf6.Text = MarkInfo.ScoreText & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(91796)
        Else
            pf6.Text = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(101166)
        End If
        ' pf8 shows the same Label3.Text that was passed to ksfs.
        pf8.Text = Label3.Text
        ' Clearing the filter lets the outer loop see every mydss row. xx tracks the index of the
        ' ListView2 item last added, and SubItems are attached through Items(xx). So ListView2
        ' must be empty before the loop starts.
        mydss.RowFilter = ""
        ListView2.Items.Clear()
        Dim xx As Integer = 0

        ' Only categories with possible points above zero are listed. The > 0 test also keeps the
        ' percentage division from dividing by zero. Each listed row gets its 3922 name, possible
        ' points, earned points and percentage, and then its children are listed beneath it.
        For i1 As Integer = 0 To mydss.Count - 1

            If mydss.Item(i1).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) > 0 Then

                ListView2.Items.Add(mydss.Item(i1).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3922)).ToString, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(57114))
                ListView2.Items(xx).SubItems.Add(mydss.Item(i1).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)).ToString)
                ListView2.Items(xx).SubItems.Add(mydss.Item(i1).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)).ToString)
                ' CInt rounds the earned/possible ratio times 100. For example, 3 earned of 4
                ' possible gives 75, followed by the 7478 text.
                ListView2.Items(xx).SubItems.Add(CInt(mydss.Item(i1).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) / mydss.Item(i1).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) * 100) & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(7478))
                xx = xx + 1

                ' Children are found by filtering mydss1 on the 58652 text plus the parent's 3834
                ' value. Grandchildren are found by filtering mydss2 on the 58730 text plus the
                ' child's 3834 value.
                mydss1.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(58652) & mydss.Item(i1).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3834))
                For i15 As Integer = 0 To mydss1.Count - 1
                    If mydss1.Item(i15).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) > 0 Then
                        ' The prefix depends on position in the filtered view. The last child gets
                        ' the 58710 text and the others get the 58716 text, even when a later
                        ' child is skipped for having no points.
                        If i15 = mydss1.Count - 1 Then
                            ListView2.Items.Add(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(58710) + mydss1.Item(i15).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3922)).ToString, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(57114))
                        Else
                            ListView2.Items.Add(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(58716) + mydss1.Item(i15).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3922)).ToString, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(57114))
                        End If
                        ListView2.Items(xx).SubItems.Add(mydss1.Item(i15).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)))
                        ListView2.Items(xx).SubItems.Add(mydss1.Item(i15).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)))
                        ListView2.Items(xx).SubItems.Add(CInt(mydss1.Item(i15).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) / mydss1.Item(i15).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) * 100) & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(7478))
                        xx = xx + 1

                        mydss2.RowFilter = nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(58730) & mydss1.Item(i15).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3834)).ToString
                        For i16 As Integer = 0 To mydss2.Count - 1
                            If mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) > 0 Then
                                ' Four prefixes cover the grandchild line. The last child with its
                                ' last grandchild gets 58788, the last child otherwise gets 58796,
                                ' any other child's last grandchild gets 58804, and the remaining
                                ' lines get 58812.
                                If i15 = mydss1.Count - 1 Then
                                    If i16 = mydss2.Count - 1 Then
                                        ListView2.Items.Add(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(58788) + mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3922)).ToString, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(57114))
                                    Else
                                        ListView2.Items.Add(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(58796) + mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3922)).ToString, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(57114))
                                    End If
                                Else
                                    If i16 = mydss2.Count - 1 Then
                                        ListView2.Items.Add(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(58804) + mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3922)).ToString, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(57114))
                                    Else
                                        ListView2.Items.Add(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(58812) + mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3922)).ToString, nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(57114))
                                    End If
                                End If
                                ListView2.Items(xx).SubItems.Add(mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)).ToString)
                                ListView2.Items(xx).SubItems.Add(mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)).ToString)
                                ListView2.Items(xx).SubItems.Add(CInt(mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(81756)) / mydss2.Item(i16).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(4468)) * 100) & nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(7478))
                                xx = xx + 1
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' Once the breakdown is built, Button1 is enabled again, Panel17 is shown, ClockTimer
        ' stops and testjuantongji3 runs with True.
        Button1.Enabled = True
        Panel17.Visible = True
        ClockTimer.Enabled = False
        testjuantongji3(True)
        ' ResetFlag is cleared once its statement is queued, so the statement runs only once each
        ' time the flag is set.
        If MarkInfo.ResetFlag = 1 Then
            markSql = String.Format(clsDll.GetSqlMo4(32), MarkInfo.TaskId)
            cDATA.add(markSql)
            MarkInfo.ResetFlag = 0
        End If
        ' With openNextAfterMarking equal to 1, this form opens no2 and lets it paint through DoEvents. It
        ' then hides the main window if that form still exists, and disposes itself.
        ' Otherwise the form stays open on the results.
        If openNextAfterMarking = 1 Then
            ' Statements 33 and 34 are handed to cDATA before no2 is created. Statement 34 is
            ' formatted with MarkInfo.NextId.
            cDATA.add(clsDll.GetSqlMo4(33))
            markSql = String.Format(clsDll.GetSqlMo4(34), MarkInfo.NextId)
            cDATA.add(markSql)
            Dim toF As New no2
            toF.Show()
            My.Application.DoEvents()
            If ShareApi.MainForm.IsDisposed = False Then
                ShareApi.MainForm.LoadWebHtml(False)
                ShareApi.MainForm.Hide()
            End If
            MyBase.Dispose()
        Else
            ' This branch also calls LoadWebHtml(False) and hides the main form when that form is
            ' not disposed. It then runs DoEvents, leaving this form alive.
            If ShareApi.MainForm.IsDisposed = False Then
                ShareApi.MainForm.LoadWebHtml(False)
                ShareApi.MainForm.Hide()
            End If
            My.Application.DoEvents()
        End If
    End Sub

End Class
End Namespace
