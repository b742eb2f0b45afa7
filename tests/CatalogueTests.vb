Imports System.Reflection
Imports Common

''' <summary>The catalogue zh1, the paper list mo2 and their dialogs.</summary>
Public Class CatalogueTests
    Implements IDisposable

    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    ''' <summary>
    ''' Local database used to seed rows with add and to read them back with DsData. The constructor
    ''' deletes its file, so rows added by one test do not carry into the next.
    ''' </summary>
    Private ReadOnly db As New accDataClass

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this body runs before every test. It resets
    ''' the shared static state the forms read: the recorded messages, the default dialog answer
    ''' (Yes), both data files, the MoGJ user and counters, and the ComData settings.
    ''' </summary>
    Public Sub New()
        Ui.Seen.Clear()
        Ui.Answer = DialogResult.Yes
        IO.File.Delete(ServiceStandIn.DataFile)
        IO.File.Delete(accDataClass.DbFile)
        ' User 42 owns the first two papers that PutPapers writes. mo2 therefore lists those two
        ' and leaves out the third, whose owner field is 9.
        MoGJ.UserId = 42 : MoGJ.UserName = "alice"
        ' MsgState starts at 1 so that the web-link test can see the link set it to 0. TiDown,
        ' JuanSel and DownState start at 0 so that the download and fix tests begin from no
        ' download.
        MoGJ.TiDown = 0 : MoGJ.JuanSel = 0 : MoGJ.DownState = 0 : MoGJ.MsgState = 1
        ComData.xs = 1
        ' Cleared so that only the panels test, which sets its own view, sees a settings view.
        ComData.设置视图 = Nothing
    End Sub

    ''' <summary>
    ''' Runs after every test. It disposes, on the UI thread, the program's forms that the test left
    ''' open, then removes the platform data file.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Reset first so that a test that ended with the answer No does not pass that answer into
        ' the disposal.
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub()
                   ' The collection is copied with ToList because disposing a form removes it from
                   ' OpenForms, and changing a collection while enumerating it throws.
                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                       ' Plain Form instances are left alone; only forms of derived types are
                       ' disposed.
                       If f.GetType() IsNot GetType(Form) Then f.Dispose()
                   Next
               End Sub)
        IO.File.Delete(ServiceStandIn.DataFile)
    End Sub

    ''' <summary>The platform's papers for user 42 ("┆" records: x(1) is the paper id), and the questions of P7.</summary>
    Private Shared Sub PutPapers()
        ' Adds rows to the data set that ServiceStandIn.Load returns and writes it back to the
        ' file that mo2 lists papers from.
        Dim data As DataSet = ServiceStandIn.Load()
        ' The last field is split on ┆ into the list's columns (name, paper id, year), so this row
        ' shows as "Paper A,P7,…".
        data.Tables("ShiJuan").Rows.Add("42", "7", 0, 0, "Paper A┆P7┆2024")
        data.Tables("ShiJuan").Rows.Add("42", "8", 0, 0, "Paper B┆P8┆2025")
        data.Tables("ShiJuan").Rows.Add("9", "9", 0, 0, "Bob's┆P9┆2025")
        data.Tables("TiMu").Rows.Add("701", "<tixing 701") : data.Tables("TiMu").Rows.Add("702", "<tixing 702")
        Dim links As DataTable = data.Tables("JuanTi")
        ' P7 links to 701 and 702, which both have TiMu rows. P8 links only to 801, which has
        ' none, so a download of P8 stores no questions and its item stays red.
        links.Rows.Add("P7", "701") : links.Rows.Add("P7", "702") : links.Rows.Add("P8", "801")
        data.WriteXml(ServiceStandIn.DataFile)
    End Sub

    Private Shared Function Rows(ByVal lv As ListView) As List(Of String)
        ' Reads each item on the UI thread as its subitem texts joined by commas, with a trailing
        ' * when the item has an image key. A paper that already has shiti rows shows this way,
        ' e.g. "Paper A,P7,2024*".
        Return Ui.Run(Function() lv.Items.Cast(Of ListViewItem)().Select(Function(it) String.Join(",", it.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)) & If(it.ImageKey <> "", "*", "")).ToList())
    End Function

    Private Shared Function OpenZh1() As zh1
        ' The form is created and shown on the UI thread. Ui.Pump(200) then lets its Load finish
        ' and record its messages before the caller checks them.
        Dim f As zh1 = Ui.Run(Function()
                                  Dim z As New zh1
                                  z.Show()
                                  Return z
                              End Function)
        Ui.Pump(200)
        Return f
    End Function

    ''' <summary>Puts one catalogue entry in the list (FillTree builds them from a hidden query) and selects it.</summary>
    Private Shared Sub SelectEntry(ByVal f As zh1, ByVal kind As String, Optional ByVal key As String = "k")
        Ui.Run(Sub()
                   ' The key becomes the item's image key. Passing 条目.Str1 makes the entry a
                   ' section heading, which zh1 refuses; the default "k" is accepted as a paper
                   ' entry. The kind subitem joins the entry type and chapter with "|".
                   Dim it As ListViewItem = f.ListView1.Items.Add("Unit 1", key)
                   it.SubItems.Add(kind)
                   it.Selected = True
               End Sub)
    End Sub

    Private Shared Sub DoubleClick(ByVal f As zh1)
        ' Raises the list's protected handler as a left double click at (5, 5), the same path a
        ' real double click takes.
        Raise(f.ListView1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
    End Sub

    Private Shared Function OpenMo2(Optional ByVal juanId As String = Nothing) As mo2
        Dim f As mo2 = Ui.Run(Function()
                                  ' With a paper id, mo2 selects that paper once its list is
                                  ' filled. Without one, nothing starts selected.
                                  Dim m As mo2 = If(juanId Is Nothing, New mo2, New mo2(juanId))
                                  m.Show()
                                  Return m
                              End Function)
        Ui.Pump(200)
        Return f
    End Function

    Private Shared Sub SelectRow(ByVal f As mo2, ByVal index As Integer)
        Ui.Run(Sub() f.ListView1.Items(index).Selected = True)
    End Sub

    '---------------------------------------------------------------- zh1

    <Fact>
    Public Sub Zh1Open_BuildsTheTreeUpToItsHiddenQuery_AndWarns()
        Dim f As zh1 = OpenZh1()
        ' Loading records exactly one message, the error of #Zh1-5, and no entry reaches the list.
        Assert.Equal({SqlError("#Zh1-5")}, Ui.Seen)
        Assert.True(Ui.Run(Function() f.Label6.Visible))
        Assert.Empty(Rows(f.ListView1))
    End Sub

    <Fact>
    Public Sub MakePaper_ByDoubleClick_AndByCount_StopAtTheirHiddenQueries()
        Dim f As zh1 = OpenZh1()
        Ui.Seen.Clear()
        ' With nothing selected, the double click and the count button both stop at the same
        ' request to choose a catalogue.
        DoubleClick(f)
        Ui.Run(Sub() f.GenerateByCount.PerformClick())
        Assert.Equal({"请选择要查看的目录。", "请选择要查看的目录。"}, Ui.Seen)

        Ui.Seen.Clear()
        ' A section-heading key gets the "paper catalogue, not section title" message on both
        ' paths.
        SelectEntry(f, "根据章节|ch1", 条目.Str1)
        DoubleClick(f)
        Ui.Run(Sub() f.GenerateByCount.PerformClick())
        Assert.Equal({"请选择一个试卷目录，而不是节标题。", "请选择一个试卷目录，而不是节标题。"}, Ui.Seen)

        Ui.Seen.Clear()
        ' Cleared so that the next selected entry is the only one in the list.
        Ui.Run(Sub() f.ListView1.Items.Clear())
        SelectEntry(f, "根据章节|ch1")
        DoubleClick(f)
        Ui.Run(Sub() f.GenerateByCount.PerformClick())
        ' With a paper entry selected, each path goes on to its own query and records that query's
        ' error. No mo3 window opens.
        Assert.Equal({SqlError("#Zh1-10"), SqlError("#Zh1-15")}, Ui.Seen)
        Assert.Empty(Ui.OpenForms(Of mo3)())
    End Sub

    <Fact>
    Public Sub Clear_AsksFirst_NeedsAChapter_ThenRunsItsHiddenDelete()
        Dim f As zh1 = OpenZh1()
        Ui.Seen.Clear()
        ' The confirmation comes before the chapter check, so with nothing selected both messages
        ' appear in this order.
        Ui.Run(Sub() f.清空ToolStripMenuItem.PerformClick())
        Assert.Equal({"真的要删除所有导出数据？", "请先选择要清空的章节。"}, Ui.Seen)

        SelectEntry(f, "根据真题|2024")
        Ui.Seen.Clear()
        ' Answering No stops right after the question, before any chapter check or delete.
        Ui.Answer = DialogResult.No
        Ui.Run(Sub() f.清空ToolStripMenuItem.PerformClick())
        Assert.Equal({"真的要删除所有导出数据？"}, Ui.Seen)

        Ui.Seen.Clear()
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub() f.清空ToolStripMenuItem.PerformClick())
        ' With Yes and a 根据真题 entry selected, the click reaches the delete, whose error #Zh1-14 is
        ' recorded.
        Assert.Equal({"真的要删除所有导出数据？", SqlError("#Zh1-14")}, Ui.Seen)
    End Sub

    <Fact>
    Public Sub Panels_KeyboardCloses_TipsHide_Label1And3Toggle()
        Dim f As zh1 = OpenZh1()
        ' The keyboard-close button hides Panel8.
        Ui.Run(Sub() f.guanbixiaojianpan.PerformClick())
        Assert.False(Ui.Run(Function() f.Panel8.Visible))

        ' Label1 and Label3 each toggle their own panel. One click on each hides Panel4 and
        ' Panel6; a second click on Label1 shows Panel4 again.
        Raise(f.Label1, "OnClick", EventArgs.Empty)
        Raise(f.Label3, "OnClick", EventArgs.Empty)
        Assert.False(Ui.Run(Function() f.Panel4.Visible))
        Assert.False(Ui.Run(Function() f.Panel6.Visible))
        Raise(f.Label1, "OnClick", EventArgs.Empty)
        Assert.True(Ui.Run(Function() f.Panel4.Visible))

        ' One-column settings view. Row 0 holds the 不调整 flag for Panel2 and row 1 the flag for
        ' Panel3; both start as text values other than "1".
        Dim t As New DataTable
        t.Columns.Add("不调整")
        t.Rows.Add("t") : t.Rows.Add("f")
        ComData.设置视图 = t.DefaultView
        Ui.Run(Sub() f.Panel2.Visible = True)
        Ui.Run(Sub() f.Panel3.Visible = True)
        ' The setting is recorded in the view, then the handler's hidden update fails with no Try of its own.
        Dim ex = Assert.Throws(Of Exception)(Sub() Ui.Run(Sub() f.HidePanel2.PerformClick()))
        Assert.Equal(SqlError("#Zh1-19"), ex.Message)
        Assert.False(Ui.Run(Function() f.Panel2.Visible))
        Assert.Equal("1", t.Rows(0)(0))
        ' Panel3 goes the same way with row 1 and query #Zh1-20: the panel is hidden and "1" is
        ' written before the error escapes.
        ex = Assert.Throws(Of Exception)(Sub() Ui.Run(Sub() f.HidePanel3.PerformClick()))
        Assert.Equal(SqlError("#Zh1-20"), ex.Message)
        Assert.False(Ui.Run(Function() f.Panel3.Visible))
        Assert.Equal("1", t.Rows(1)(0))
    End Sub

    <Fact>
    Public Sub Zh1Links_OpenMo2AndGo_AndCloseTheCatalogue()
        Dim f As zh1 = OpenZh1()
        ' Each link opens its target form and disposes the catalogue it was clicked in.
        Raise(f.OpenUnitSelect, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.OpenUnitSelect.Links(0)))
        Assert.True(f.IsDisposed)
        Assert.Single(Ui.OpenForms(Of mo2)())

        f = OpenZh1()
        ' 训练模式 is zeroed first so that the assertion shows the OpenGo link sets it to 上考场训练.
        ComData.训练模式 = 0
        Raise(f.OpenGo, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.OpenGo.Links(0)))
        Assert.True(f.IsDisposed)
        Assert.Single(Ui.OpenForms(Of Go)())
        Assert.Equal(ComData.上考场训练, ComData.训练模式)
    End Sub

    <Fact>
    Public Sub PrintPaper_ShowsTheChaptersQuestions()
        ' Three ch1 rows (知识点 empty, set and null) and one ch2 row. Printing chapter ch1 is
        ' expected to give a grid of 2 rows.
        db.add("insert into 分类练习试题表 (属于章节, 知识点) values ('ch1', ''), ('ch1', 'kp'), ('ch2', null), ('ch1', null)")
        Dim f As zh1 = OpenZh1()
        Ui.Run(Sub() f.PrintPaper.PerformClick())
        ' With no entry selected, PrintPaper opens no print form.
        Assert.Empty(Ui.OpenForms(Of frmPrint)())

        ' xs changes from the constructor's 1 to 0 before the click that does open frmPrint.
        ComData.xs = 0
        SelectEntry(f, "根据章节|ch1")
        Ui.Run(Sub() f.PrintPaper.PerformClick())
        Ui.Pump(200)
        Dim p As frmPrint = Ui.OpenForms(Of frmPrint)().Single()
        Assert.Equal(2, Ui.Run(Function() p.DataGridView1.Rows.Count))
        ' The new paper name is the entry's text followed by 条目.Str9.
        Assert.Equal(ComData.新建试卷名, "Unit 1" & 条目.Str9)
    End Sub

    '---------------------------------------------------------------- mo2

    <Fact>
    Public Sub Mo2Open_ListsTheUsersPapers_MarksHeldOnes_SelectsTheGivenOne()
        PutPapers()
        ' A shiti row for P7 marks it as held, hence the * on P7 alone. P9 belongs to owner 9 and
        ' is not listed.
        db.add("insert into shiti (TiHao, juanhao) values ('P7', '701')")
        Dim f As mo2 = OpenMo2("P8")
        Assert.Equal({"Paper A,P7,2024*", "Paper B,P8,2025"}, Rows(f.ListView1))
        ' Passing "P8" selects exactly that row. JuanSel ends at 1, the row index of P8.
        Assert.Equal({"P8"}, Ui.Run(Function() f.ListView1.SelectedItems.Cast(Of ListViewItem)().Select(Function(it) it.SubItems(1).Text).ToArray()))
        Assert.Equal(1, MoGJ.JuanSel)
        Assert.Empty(Ui.Seen)
    End Sub

    <Fact>
    Public Sub Mo2Links_WebPageAndDialogs_ReloadTheList()
        Dim f As mo2 = OpenMo2()
        ' With no data file the list starts empty.
        Assert.Empty(Rows(f.ListView1))
        ' The web link opens the ie form, sets MsgState to 0 and hides Panel4.
        Raise(f.LinkWeb, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.LinkWeb.Links(0)))
        Assert.Single(Ui.OpenForms(Of ie)())
        Assert.Equal(0, MoGJ.MsgState)
        Assert.False(Ui.Run(Function() f.Panel4.Visible))

        PutPapers()
        ' LinkXl and OpenAn both refill the list from the current data file: two rows after
        ' PutPapers, none after the file is deleted. Each click records one entry in Seen.
        Raise(f.LinkXl, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.LinkXl.Links(0)))
        Assert.Equal(2, Rows(f.ListView1).Count)
        IO.File.Delete(ServiceStandIn.DataFile)
        Ui.Run(Sub() f.OpenAn.PerformClick())
        Assert.Empty(Rows(f.ListView1))
        Assert.Equal({"xl", "An"}, Ui.Seen)
    End Sub

    <Fact>
    Public Sub DeleteAndClear_NeedOneRow_AskFirst_ThenRunTheirHiddenStatements()
        PutPapers()
        Dim f As mo2 = OpenMo2()
        ' With no row selected, each button records an empty message and goes no further.
        Ui.Run(Sub() f.DelJuan.PerformClick())
        Ui.Run(Sub() f.ClearJuan.PerformClick())
        Assert.Equal({"", ""}, Ui.Seen)

        SelectRow(f, 0)
        Ui.Seen.Clear()
        ' With a row selected, each button asks first. Answering No ends there, so only the two
        ' questions are recorded.
        Ui.Answer = DialogResult.No
        Ui.Run(Sub() f.DelJuan.PerformClick())
        Ui.Run(Sub() f.ClearJuan.PerformClick())
        Assert.Equal(2, Ui.Seen.Count)

        Ui.Answer = DialogResult.Yes
        ' No Try of their own: the error goes on to the program's crash report.
        Dim ex = Assert.Throws(Of Exception)(Sub() Ui.Run(Sub() f.DelJuan.PerformClick()))
        Assert.Equal(SqlError("#Mo2-13"), ex.Message)
        ex = Assert.Throws(Of Exception)(Sub() Ui.Run(Sub() f.ClearJuan.PerformClick()))
        Assert.Equal(SqlError("#Mo2-15"), ex.Message)
    End Sub

    <Fact>
    Public Sub DownloadSelected_QueuesUnheldPapers_KaishiStoresThem_ANewListHoldsAndPrintsThem()
        PutPapers()
        ' P8 already has a shiti row, so it counts as held; P7 does not.
        db.add("insert into shiti (TiHao, juanhao) values ('P8', '801')")
        Dim f As mo2 = OpenMo2()
        ' With nothing selected, and then with only the held P8 selected, DownSelected records an
        ' empty message and the window stays open.
        Ui.Run(Sub() f.DownSelected.PerformClick())
        SelectRow(f, 1)
        Ui.Run(Sub() f.DownSelected.PerformClick())
        Assert.Equal({"", ""}, Ui.Seen)
        Assert.False(f.IsDisposed)

        ' P8 is deselected and P7 selected. The window then closes and a download form lists P7
        ' with its year and two empty columns.
        Ui.Run(Sub() f.ListView1.Items(1).Selected = False)
        SelectRow(f, 0)
        Ui.Run(Sub() f.DownSelected.PerformClick())
        Assert.True(f.IsDisposed)
        Dim d As download = Ui.OpenForms(Of download)().Single()
        Assert.Equal({"P7,2024,,"}, Rows(d.ListView1))
        ' The download runs while messages are pumped. DownState is polled for up to 50 rounds of
        ' 100 ms until it returns to 0.
        For i As Integer = 1 To 50
            Ui.Pump(100)
            If MoGJ.DownState = 0 Then Exit For
        Next
        Assert.Equal(0, MoGJ.DownState)
        ' TiDown becomes 1, the two questions linked to P7 are stored as shiti rows, and the
        ' finished item turns green.
        Assert.Equal(1, MoGJ.TiDown)
        Assert.Equal({"701", "702"}, db.DsData("select juanhao from shiti where TiHao='P7' order by juanhao").Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString))
        Assert.Equal(Color.Green, Ui.Run(Function() d.ListView1.Items(0).ForeColor))

        ' A new list holds P7 and starts with nothing selected, so fix asks for a paper first.
        f = OpenMo2()
        ' Both papers now show as held, P8 from the earlier insert and P7 from the download.
        Assert.Equal({"Paper A,P7,2024*", "Paper B,P8,2025*"}, Rows(f.ListView1))
        Ui.Run(Sub() f.fix.PerformClick())
        Assert.Equal("请选择一张试卷！", Ui.Seen.Last())
        SelectRow(f, 0)
        ' Printing the selected P7 opens frmPrint with a grid of 2 rows.
        Ui.Run(Sub() f.Button1.PerformClick())
        Ui.Pump(200)
        Assert.Equal(2, Ui.Run(Function() Ui.OpenForms(Of frmPrint)().Single().DataGridView1.Rows.Count))
    End Sub

    <Fact>
    Public Sub DownloadAll_QueuesEveryUnheldPaper_APaperWithNoQuestionsStaysRed()
        PutPapers()
        Dim f As mo2 = OpenMo2()
        ' Nothing is held yet, so DownAll queues both of the user's papers.
        Ui.Run(Sub() f.DownAll.PerformClick())
        Dim d As download = Ui.OpenForms(Of download)().Single()
        Assert.Equal({"P7,2024,,", "P8,2025,,"}, Rows(d.ListView1))
        For i As Integer = 1 To 50
            Ui.Pump(100)
            If MoGJ.DownState = 0 Then Exit For
        Next
        ' P8's item ends red because 801 has no question text. The label reads 2/2, both papers
        ' handled.
        Assert.Equal(Color.Red, Ui.Run(Function() d.ListView1.Items(1).ForeColor))
        Assert.Equal("2/2", Ui.Run(Function() d.Label1.Text))

        ' The download form is closed and both papers are marked held. DownAll then has nothing to
        ' queue and records one empty message.
        Ui.Run(Sub() d.Dispose())
        db.add("insert into shiti (TiHao, juanhao) values ('P7', '1'), ('P8', '2')")
        f = OpenMo2()
        Ui.Run(Sub() f.DownAll.PerformClick())
        Assert.Equal({""}, Ui.Seen)
    End Sub

    <Fact>
    Public Sub Mo2Window_DragResizeLayout_AndListquHidesOnMouseEnter()
        Dim f As mo2 = OpenMo2()
        ' A left press on TopMenu starts the window drag.
        Raise(f.TopMenu, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        ' After resizing to 700×500, m sits at the top and md at the bottom, each 2 px in from the
        ' edges and 700 − 2×2 = 696 px wide.
        Ui.Run(Sub() f.Size = New Size(700, 500))
        Assert.Equal(New Rectangle(2, 2, 696, f.m.Height), Ui.Run(Function() f.m.Bounds))
        ' md's top is 500 − its height − 2, so it ends 2 px above the bottom edge.
        Assert.Equal(New Rectangle(2, 500 - f.md.Height - 2, 696, f.md.Height), Ui.Run(Function() f.md.Bounds))
        Ui.Run(Sub() f.Listqu.Visible = True)
        ' The pointer entering the list hides Listqu.
        Raise(f.ListView1, "OnMouseEnter", EventArgs.Empty)
        Assert.False(Ui.Run(Function() f.Listqu.Visible))
    End Sub

    <Fact>
    Public Sub PrintSelected_ShowsThePapersRows()
        PutPapers()
        ' Rows for P7, lowercase p7, P70 and P8; the two print paths match them differently.
        db.add("insert into shiti (TiHao, juanhao) values ('P7', 'x'), ('p7', 'y'), ('P70', 'w'), ('P8', 'z')")
        Dim f As mo2 = OpenMo2()
        ' Without a selected row, Button1 opens no print form.
        Ui.Run(Sub() f.Button1.PerformClick())
        Assert.Empty(Ui.OpenForms(Of frmPrint)())
        SelectRow(f, 0)
        Ui.Run(Sub() f.Button1.PerformClick())
        ' P7 is printed once as selected and again after JuanSel is reset to 0. Of the two grids,
        ' one has 1 row and the other 3 (P7, p7, P70).
        MoGJ.JuanSel = 0
        Ui.Run(Sub() f.Button1.PerformClick())
        Ui.Pump(200)
        ' Equality matches P7 alone; LIKE matches what starts with P7, p7 too (SQLite's LIKE ignores case).
        Assert.Equal({1, 3}, Ui.OpenForms(Of frmPrint)().Select(Function(p) Ui.Run(Function() p.DataGridView1.Rows.Count)).OrderBy(Function(n) n))
        Assert.Empty(Ui.Seen)
    End Sub

    <Fact>
    Public Sub Fix_NeedsADownloadAndAPaper_ThenShowsTheFixRows()
        PutPapers()
        Dim f As mo2 = OpenMo2()
        ' TiDown 0 gives the download request. TiDown 1 with no selection asks for a paper. P7
        ' selected with nothing to fix gives "none found".
        Ui.Run(Sub() f.fix.PerformClick())
        MoGJ.TiDown = 1
        Ui.Run(Sub() f.fix.PerformClick())
        SelectRow(f, 0)
        Ui.Run(Sub() f.fix.PerformClick())
        Assert.Equal({"请先点击试题列表的下载按钮下载一份试题到本地！", "请选择一张试卷！", "未发现需要修复的错误题目！"}, Ui.Seen)

        ' Rows with juanhao "fix" for P7's questions 701 and 702 give fix something to repair, so
        ' it opens frmFixCuoTi, which records its name.
        db.add("insert into shiti (TiHao, juanhao) values ('701', 'fix'), ('702', 'fix'), ('703', 'P7')")
        Ui.Seen.Clear()
        Ui.Run(Sub() f.fix.PerformClick())
        Assert.Equal({"frmFixCuoTi"}, Ui.Seen)
    End Sub
End Class
