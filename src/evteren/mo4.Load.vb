Imports System.Threading
Namespace evteren
Partial Public Class mo4
    Inherits System.Windows.Forms.Form

    Private msgResult As Integer
    Private dkwjs As Integer
    Private markSql As String
    Private questionRows As DataView
    Private openNextAfterMarking As Integer
    Private Const WM_HOTKEY As Integer = &H312

    ''' <summary>"Show the answer at once": the one setting, ExamConfig.InstantFeedback.</summary>
    Private ReadOnly Property markByRow As Integer
        Get
            Return ExamConfig.InstantFeedback
        End Get
    End Property

    ''' <summary>The exam window itself (disabled while its statistics are saved on closing).</summary>
    Private ReadOnly Property GetFormMoni As Form
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Fills the option pictures (blank 48-pixel pictures) under the keys the option
    ''' handlers show, then the question list from the paper's rows, as SubmitAnswers rebuilds it.
    ''' </summary>
    Private Sub mo4_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim keys As New List(Of String) From {"dx", "dx1", "dx2", "dx3", "dx4", "dx5", "tkzq", "tkcw", "tkzw", "tkcq", clsDll.u3Str(104708), clsDll.u3Str(104716), clsDll.u3Str(2860), clsDll.u3Str(104722)}
        For Each k As String In {"A", "B", "C", "D", "E", "F"}
            keys.Add(k)
            keys.Add(k & "gray")
        Next
        For Each k As String In keys
            If Not imageCache.ContainsKey(k) Then imageCache(k) = New Bitmap(48, 48)
        Next
        ShowOptions()
        Try
            questionRows = New DataView(cDATA.DsData(clsDll.GetSqlMo4(28)))
            ListView1.Items.Clear()
            For i As Integer = 0 To questionRows.Count - 1
                ListView1.Items.Add(idz(questionRows.Item(i).Item(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65698)).ToString))
            Next
            Label6.Text = ListView1.Items.Count
            GongYong.zongtishu = ListView1.Items.Count
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    ''' <summary>The text of a question's list item: its number.</summary>
    Private Function idz(ByVal s As String) As String
        Return s
    End Function

    ''' <summary>Every option picture unchosen, every multiple-choice flag off.</summary>
    Private Sub ShowOptions()
        Dim pics As PictureBox() = {PictureBox1, PictureBox2, PictureBox3, PictureBox4, PictureBox5, PictureBox6}
        For i As Integer = 0 To 5
            pics(i).Image = imageCache("ABCDEF"(i))
        Next
        PictureBox7.Image = imageCache("tkzw")
        PictureBox8.Image = imageCache("tkcw")
        PictureBox9.Image = imageCache("dx1")
        PictureBox10.Image = imageCache("dx2")
        PictureBox11.Image = imageCache("dx3")
        PictureBox12.Image = imageCache("dx4")
        PictureBox13.Image = imageCache(clsDll.u3Str(104716))
        PictureBox14.Image = imageCache(clsDll.u3Str(104722))
        For Each l As Label In New Label() {dx1, dx2, dx3, dx4, dx5, dx6}
            l.Text = "0"
        Next
    End Sub

    ''' <summary>
    ''' Shows the selected question: its number (ids), id (tiid), type (Label21) and the answer given;
    ''' a newly selected question starts with its options unchosen. Returns 1 when a question is
    ''' shown, 0 when none is selected or its row can't be read.
    ''' </summary>
    Private Function daan() As Integer
        If ListView1.SelectedItems.Count = 0 Then Return 0
        Try
            Dim i As Integer = ListView1.SelectedItems(0).Index
            Dim isNew As Boolean = Val(ids.Text) <> i + 1
            ids.Text = i + 1
            Dim row As DataRowView = questionRows(i)
            tiid.Text = row(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3834)).ToString
            Label21.Text = row(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(3994)).ToString
            TextBox3.Text = row(nXSohqdR04NOO0Kdu9.pwPXs6CEcSQAeFMSmG.kDOwuoFEqS5(65770)).ToString
            If isNew Then ShowOptions()
            Return 1
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
            Return 0
        End Try
    End Function

    ''' <summary>Starts the exam: answers are taken from now on and the clock runs (down from Label3's time in countdown mode).</summary>
    Private Sub StartButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StartButton.Click
        answerEnabled = 1 : tagFlag = 1 : dan = 1
        mojuan.KaoShiZhuangTai = 1
        examClock = Date.Today
        If ExamConfig.TimeLimitMode = 1 Then examClock = examClock.Add(TimeSpan.Parse(Label3.Text))
        StartButton.Enabled = False
        ClockTimer.Start()
    End Sub

    ''' <summary>Keeps the answer just given as the question's original answer (LinkLabel1 shows it).</summary>
    Private Sub MarkAnswer(ByVal answer As String)
        daanStr = answer
    End Sub

    ''' <summary>Hot keys while the exam window has them: Left is the previous question, Right the next.</summary>
    Private Sub zhucerejian()
        ShareApi.RegisterHotKey(Handle, 1, 0, Keys.Left)
        ShareApi.RegisterHotKey(Handle, 2, 0, Keys.Right)
    End Sub

    Private Sub shanchurejian()
        ShareApi.UnregisterHotKey(Handle, 1)
        ShareApi.UnregisterHotKey(Handle, 2)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_HOTKEY AndAlso m.WParam.ToInt32 = 1 Then Button6_Click(Nothing, Nothing)
        If m.Msg = WM_HOTKEY AndAlso m.WParam.ToInt32 = 2 Then 下一题(Nothing, Nothing)
        MyBase.WndProc(m)
    End Sub

    ''' <summary>Updates the shown question from the question-bank service.</summary>
    Private Sub Button15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button15.Click
        Try
            GengXinTiMu()
        Catch ex As Exception
            MsgBoxEx.ShowWarning(ex)
        End Try
    End Sub

    ''' <summary>The paper's statistics on closing (a background thread): saved as a whole paper once it was handed in.</summary>
    Private Sub JuanTongJi(ByVal o As Object)
        testjuantongji3(kg)
    End Sub
End Class
End Namespace
