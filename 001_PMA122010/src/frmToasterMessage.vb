' Shows a message with a "do not show again" checkbox, sizes itself to fit the text, and closes
' itself after a delay. Callers set Message, MessageFont, DoNotShowAgainMessage and ShowTime
' before showing the form, because the Shown handler reads them. Shown measures the text, resizes
' the form and starts a one-shot timer. The timer's Elapsed handler then marshals CloseMe onto the
' form's thread. Checkbox toggles reach the caller through DoNotShowChanged.
Option Strict On
Public Class frmToasterMessage
    Private WithEvents frmTimer As System.Timers.Timer
    Event DoNotShowChanged(ByVal doNotShow As Boolean)
    Private WithEvents _parentForm As Form
    Private _locationOffset As New Point(0, 0) 'The offset of this form from the parent form.
    ''' <summary>
    ''' Milliseconds, used as the timer interval. It is read only when Shown fires, so changing it
    ''' afterwards does not alter a running countdown.
    ''' </summary>
    Private _showTime As Double = 3000.0 'Show the form for 3 seconds
    Friend _screenCoordinates As New Point(0, 0)
    Private _messageFont As Font = Nothing

    Private Delegate Sub TimerExpiredDelegate()

    Friend Property ParentForm As Form
        Get
            Return _parentForm
        End Get
        Set(ByVal value As Form)
            _parentForm = value
        End Set
    End Property

    Private Sub _parentForm_LocationChanged(sender As Object, e As EventArgs) Handles _parentForm.LocationChanged

    End Sub

    Friend Property ShowTime() As Double
        Get
            Return _showTime
        End Get
        Set(ByVal value As Double)
            _showTime = value
        End Set
    End Property

    Friend Property ScreenCoordinates() As Point
        Get
            Return _screenCoordinates
        End Get
        Set(ByVal value As Point)
        End Set
    End Property
    Friend Property MessageFont As Font
        Get
            Return Me.lblMessage.Font
        End Get
        Set(ByVal value As Font)
            Me.lblMessage.Font = value
            ' The hidden sizing checkbox gets the same font so that its width, used in the Shown
            ' sizing, scales with the message font.
            Me.chkBoxForSizing.Font = value
            Me.chkDoNotShowAgain.Font = value
        End Set
    End Property
    Friend Property Message As String
        Get
            Return Me.lblMessage.Text
        End Get
        Set(ByVal value As String)
            Me.lblMessage.Text = value
        End Set
    End Property

    Friend Property DoNotShowAgainMessage As String
        Get
            Return Me.chkDoNotShowAgain.Text
        End Get
        Set(ByVal value As String)
            Me.chkDoNotShowAgain.Text = value
        End Set
    End Property

    Friend ReadOnly Property DoNotShowAgain As Boolean
        Get
            Return Me.chkDoNotShowAgain.Checked
        End Get
    End Property

    Private Sub frmToasterMessage_BackColorChanged(sender As Object, e As EventArgs) Handles MyBase.BackColorChanged
        Me.lblMessage.BackColor = Me.BackColor
        Me.chkDoNotShowAgain.BackColor = Me.BackColor
    End Sub

    Private Sub frmToasterMessage_ForeColorChanged(sender As Object, e As EventArgs) Handles MyBase.ForeColorChanged
        Me.lblMessage.ForeColor = Me.ForeColor
        Me.chkDoNotShowAgain.ForeColor = Me.ForeColor
    End Sub
    ''' <summary>
    ''' Disposing the timer stops a pending countdown when the form closes before ShowTime has
    ''' elapsed.
    ''' </summary>
    Private Sub frmToasterMessage_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(frmTimer) Then frmTimer.Dispose()
    End Sub

    Private Sub frmToasterMessage_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        Dim strSize As SizeF
        Using g As Graphics = Me.CreateGraphics
            strSize = g.MeasureString(Me.lblMessage.Text, Me.MessageFont)
        End Using
        Try
            ' Width is the larger of the measured text width and the two checkboxes side by side.
            ' For example, text 180 wide against 120 + 20 = 140 gives 180.
            Dim w As Single = CSng(IIf(strSize.Width > (Me.chkDoNotShowAgain.Width + chkBoxForSizing.Width), strSize.Width, (Me.chkDoNotShowAgain.Width + chkBoxForSizing.Width)))
            ' Height is 2.5 times the taller of the text and the checkbox. For example, text 16
            ' and checkbox 20 give 50, leaving room for the message row and the checkbox row.
            Dim h As Single = CSng(IIf(strSize.Height > Me.chkDoNotShowAgain.Height, 2.5 * strSize.Height, 2.5 * (Me.chkDoNotShowAgain.Height)))
            Me.Size = New Size(CInt(w), CInt(h))
            frmTimer = New System.Timers.Timer(Me._showTime)
            ' With AutoReset off, Elapsed fires only once.
            frmTimer.AutoReset = False
            frmTimer.Start()
        Catch ex As Exception
            Err.Clear()
            MessageBox.Show("Here is the error", "Toaster Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub CloseMe()
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' No SynchronizingObject is set, so Elapsed is raised off the UI thread and Invoke runs
    ''' CloseMe on the form's own thread.
    ''' </summary>
    Private Sub frmTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles frmTimer.Elapsed
        If Me.InvokeRequired Then
            Me.Invoke(New TimerExpiredDelegate(AddressOf Me.CloseMe))
        End If
    End Sub

    Private Sub chkDoNotShowAgain_CheckedChanged(sender As Object, e As EventArgs) Handles chkDoNotShowAgain.CheckedChanged
        ' Raised on every toggle, so listeners see unchecking as well as checking.
        RaiseEvent DoNotShowChanged(chkDoNotShowAgain.Checked)
    End Sub

    Private Sub frmToasterMessage_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call PopulateIcon(Me)  'This procedure is in globals.
    End Sub
End Class
