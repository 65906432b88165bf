Imports System.Reflection

''' <summary>
''' Drives the programs' forms as a user would: keys go through the control's own OnKeyDown, the
''' message loop runs while waiting, and modal windows (MessageBox, InputBox, dialogs) are answered.
''' </summary>
Friend Module FormDriver
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private answered As Form
    Private WithEvents tmr As Timer

    ''' <summary>
    ''' Lists n emulated sensors (H00001, H00002, …), each back at power-on with no reply or error
    ''' waiting: the stand-in keeps a sensor's state for the whole run.
    ''' </summary>
    Function NewSensors(n As Integer) As String()
        Dim serials = Enumerable.Range(1, n).Select(Function(i) "H0000" & i).ToArray()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", String.Join(",", serials))
        Dim sicl As New HID_SICL.HID_SICL.HID_SICL
        sicl.iinit()
        For i = 1 To sicl.idevcount()
            Dim serial As String = Nothing, addr As Integer, path As String = Nothing, sent As Integer
            sicl.idevinfo(i, serial, addr, path)
            sicl.iwrite_path(path, "DCL;*RST;*CLS", 13, 0, sent)
        Next
        Return serials
    End Function

    ''' <summary>Starts answering on this thread (timers belong to their thread), with no answer left over.</summary>
    Sub Watch()
        tmr?.Dispose()
        answers.Clear()
        answered = Nothing
        tmr = New Timer With {.Interval = 20}
        tmr.Start()
    End Sub

    ''' <summary>Stops answering, so the tests that follow on this thread handle their windows themselves.</summary>
    Sub Unwatch()
        tmr?.Dispose()
        tmr = Nothing
    End Sub

    Sub Key(target As Object, k As Keys)
        target.GetType().GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(KeyEventArgs)}, Nothing).Invoke(target, {New KeyEventArgs(k)})
    End Sub

    ''' <summary>
    ''' The form's time-out worker: it ticks and ends through the message loop, and xunit waits for it
    ''' after each test, so a test that starts a read waits for it here.
    ''' </summary>
    Friend Busy As Func(Of Boolean)

    ''' <summary>Runs the message loop until done() holds and the worker rests, or ms pass; returns done().</summary>
    Function Wait(done As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim sw = Stopwatch.StartNew()
        While (Not done() OrElse (Busy IsNot Nothing AndAlso Busy())) AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return done()
    End Function

    ''' <summary>Queues the answer to the next modal window: its first text box gets text, look sees it, the button captioned caption (if any) is clicked.</summary>
    Sub Answer(caption As String, Optional text As String = Nothing, Optional look As Action(Of Form) = Nothing)
        answers.Enqueue(Sub(f)
                            If text IsNot Nothing Then All(f).OfType(Of TextBox)().First().Text = text
                            look?.Invoke(f)
                            If caption IsNot Nothing Then All(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = caption).PerformClick()
                        End Sub)
    End Sub

    Function Unanswered() As Integer
        Return answers.Count
    End Function

    Private Sub Hidden(sender As Object, e As EventArgs)
        RemoveHandler CType(sender, Form).VisibleChanged, AddressOf Hidden
        answered = Nothing
    End Sub

    Private Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
        If f Is Nothing OrElse f Is answered Then Exit Sub     ' a window opened over an answered one is answered too
        answered = f                ' until it hides: a dialog may be shown again at once (macro steps)
        AddHandler f.VisibleChanged, AddressOf Hidden
        If answers.Count = 0 Then
            f.Close()               ' a window no test expected: the test goes on (and fails) instead of hanging
        Else
            answers.Dequeue()(f)
        End If
    End Sub
End Module
