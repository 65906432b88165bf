Option Explicit On
Option Strict On
Public Class frmdBtoPercent


    ''' <summary>
    ''' The setter writes decibels, not the percent; the didB change handler then computes
    ''' diPercent. For example, setting 50 gives about -3.01 dB.
    ''' </summary>
    Friend Property Percent As Double
        Get
            Return Me.diPercent.Value
        End Get
        Set(value As Double)
            Me.didB.Value = 10 * Math.Log10(value / 100)
        End Set
    End Property


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Hide leaves the instance undisposed, so Percent can still be read after OK.
        Me.Hide()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub didB_ValueChanged(sender As Object, e As EventArgs) Handles didB.ValueChanged
        ' Only -20 to 20 dB (1% to 10000%) updates the percent; outside that range the percent
        ' keeps its previous value.
        If Me.didB.Value >= -20 And Me.didB.Value <= 20 Then
            Me.diPercent.Value = 100 * 10 ^ (Me.didB.Value / 10)
        End If
    End Sub

    Private Sub frmdBtoPercent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateIcon(Me)
    End Sub
End Class
