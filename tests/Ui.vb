Imports System.Threading

''' <summary>
''' Runs test steps on one UI thread, as the program runs on one, and answers the modal windows
''' that a step opens: each is recorded (its type, and a MsgBoxEx's text) and closed with Answer.
''' </summary>
Public Module Ui
    Private host As Form
    Private ReadOnly ready As New ManualResetEvent(False)
    ''' <summary>The result given to the next modal windows (Yes answers a ShowYesNo).</summary>
    Public Answer As DialogResult = DialogResult.Yes
    ''' <summary>What the modal windows said, in order: a MsgBoxEx's text, else the window's type.</summary>
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>How many of them were opened on another thread than this one.</summary>
    Public OffThread As Integer

    Private Sub Start()
        If host IsNot Nothing Then Return
        Dim t As New Thread(Sub()
                                host = New Form With {.ShowInTaskbar = False}
                                Dim h = host.Handle
                                Dim closer As New Windows.Forms.Timer With {.Interval = 40}
                                AddHandler closer.Tick, AddressOf CloseModals
                                closer.Start()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    Private Sub CloseModals(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible Then
                Dim box = TryCast(f, MsgBoxEx)
                Seen.Add(If(box IsNot Nothing, box.Message.Text, f.GetType().Name))
                If f.InvokeRequired Then OffThread += 1
                f.DialogResult = Answer
            End If
        Next
    End Sub

    ''' <summary>Runs the step on the UI thread; an exception it throws reaches the test.</summary>
    Public Sub Run(ByVal stepToRun As Action)
        Start()
        Dim failure As Exception = Nothing
        host.Invoke(New Action(Sub()
                                   Try
                                       stepToRun()
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                               End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        Dim result As T
        Run(Sub() result = f())
        Return result
    End Function

    ''' <summary>Lets the UI thread work through its messages (timers, workers' completions).</summary>
    Public Sub Pump(Optional ByVal milliseconds As Integer = 300)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        While DateTime.Now < until
            Run(Sub() Application.DoEvents())
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>The open forms of a type, on the UI thread.</summary>
    Public Function OpenForms(Of T As Form)() As List(Of T)
        Return Run(Function() Application.OpenForms.OfType(Of T)().ToList())
    End Function

    ''' <summary>Raises a control's event as the window system does (OnClick, OnMouseDown ...), on the UI thread.</summary>
    Public Sub Raise(ByVal target As Object, ByVal onName As String, ByVal e As EventArgs)
        Dim m = target.GetType().GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).First(Function(x) x.Name = onName AndAlso x.GetParameters().Length = 1)
        Run(Sub() m.Invoke(target, {e}))
    End Sub

    ''' <summary>The error the data class gives for a statement (what a job's warning shows).</summary>
    Public Function SqlError(ByVal sql As String) As String
        Try
            Call New accDataClass().DsData(sql)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return Nothing
    End Function
End Module
