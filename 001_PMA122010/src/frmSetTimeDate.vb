' Lets the user choose a date and time for a connected device while showing the device's own
' current date and time. DateTimeString converts between a "MM,dd,yyyy|HH,mm,ss" text form and the
' two pickers. Reading it returns the PC clock, and writing it loads the pickers. When shown, the
' form queries the device through comm and refreshes the labels on each Timer1 tick. Button2 and
' Button1 stop the timer and hide the form with OK or Cancel.
Option Explicit On

Public Class frmSetTimeDate
    ''' <summary>
    ''' SetTimeLabel reads this through its backing field _comm, and while it is Nothing the labels
    ''' are never filled.
    ''' </summary>
    Friend Property comm As C_iWrite_iRead

    'Formats DateTime for the COMM layer
    Public Property DateTimeString() As String
        Get
            Dim now_ms As Integer = Now.Millisecond
            Do While Now.Millisecond = now_ms
                'Wait 'til the ms changes, that will have us more aligned to the PC clock
                Threading.Thread.[Yield]()
            Loop

            ' For a time of 2:05:09 PM the part after the bar is "14,05,09", since HH gives the
            ' 24-hour clock.
            Return Now.ToString("MM,dd,yyyy") & "|" & Now.ToString("HH,mm,ss")
        End Get
        Set(ByVal value As String)

            'Be prepared to fail
            Dim success As Boolean = False

            ' Every failure path (no bar, not exactly two parts, a thrown conversion, or IsDate
            ' rejecting the text) leaves success False, so both pickers fall back to Now.
            If value.Contains("|") Then
                Dim tmp As String() = value.Split("|"c)

                If tmp.Count = 2 Then

                    ' The commas are swapped for slashes and colons so the joined text reads like
                    ' "MM/dd/yyyy,HH:mm:ss", which IsDate and the Value conversion can parse.
                    tmp(0) = tmp(0).Replace(",", "/")

                    tmp(1) = tmp(1).Replace(",", ":")
                    Try
                        ' The date picker is set before the combined check, but if that check
                        ' fails, the fallback below overwrites it.
                        pkrDate.Value = tmp(0)
                        If IsDate(tmp(0) & "," & tmp(1)) Then
                            pkrDate.Value = tmp(0) & "," & tmp(1)
                            pkrTime.Value = tmp(0) & "," & tmp(1)
                            success = True
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If


            If Not success Then
                pkrDate.Value = Now
                pkrTime.Value = Now
            End If

        End Set
    End Property

    Private Sub cmdSetToSystemDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pkrDate.Value = Now
        pkrTime.Value = Now

        Me.Hide()
    End Sub

    Private Sub chkUse24HrTimeFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUse24HrTimeFormat.CheckedChanged
        ' Each change flips the time picker between its Custom format and the standard Time
        ' format.
        If pkrTime.Format = DateTimePickerFormat.Custom Then
            pkrTime.Format = DateTimePickerFormat.Time
        Else
            pkrTime.Format = DateTimePickerFormat.Custom
        End If

    End Sub

    Private Sub cmdSetToSelectedDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    Private Sub frmSetTimeDate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(Me.Timer1) Then
            Me.Timer1.Enabled = False
        End If
    End Sub

    Private Sub frmSetTimeDate_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        SetTimeLabel()
        Timer1.Enabled = True
    End Sub

    Private Sub SetTimeLabel()
        If Not IsNothing(_comm) Then
            Dim dt As String
            Dim comma_sep_val_date() As String
            Dim tm As String
            Dim comma_sep_val_time() As String
            Dim attempts As Integer = 0

            ' Tries up to 10 times with a 100 ms pause each, so an unanswered query blocks the UI
            ' thread for about a second.
            Do
                dt = _comm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SYST:DATE?").rtnData
                attempts += 1
                Threading.Thread.Sleep(100)
            Loop While (dt.Trim.Length <= 0) And (attempts < 10)

            ' If the reply is still blank, the labels keep their previous text.
            If dt.Trim.Length <= 0 Then
                Debugger.Break()
                Exit Sub
            End If

            ' The reply's first three comma fields are passed to New Date as year, month and day,
            ' in that order.
            comma_sep_val_date = dt.Split(","c)

            attempts = 0
            Do
                tm = _comm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SYST:TIME?").rtnData
                attempts += 1
                Threading.Thread.Sleep(100)
            Loop While (tm.Trim.Length <= 0) And (attempts < 10)

            If tm.Trim.Length <= 0 Then
                Debugger.Break()
                Exit Sub
            End If

            comma_sep_val_time = tm.Split(","c)

            ' Each label's Tag holds the prefix text placed before the formatted value.
            lblDate.Text = lblDate.Tag.ToString & New Date(SensorStringToLong(comma_sep_val_date(0)), SensorStringToLong(comma_sep_val_date(1)), SensorStringToLong(comma_sep_val_date(2))).ToShortDateString
            lblTime.Text = lblTime.Tag.ToString & New Date(SensorStringToLong(comma_sep_val_date(0)), SensorStringToLong(comma_sep_val_date(1)), SensorStringToLong(comma_sep_val_date(2)), _
                                                            SensorStringToLong(comma_sep_val_time(0)), SensorStringToLong(comma_sep_val_time(1)), SensorStringToLong(comma_sep_val_time(2))).ToLongTimeString
        End If
    End Sub

    ''' <summary>
    ''' Re-querying on every tick keeps the labels following the device clock.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        SetTimeLabel()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The timer is stopped before hiding so that device polling does not continue while the
        ' form is not visible.
        Me.Timer1.Enabled = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Timer1.Enabled = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmSetTimeDate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call PopulateIcon(Me)
    End Sub
End Class
