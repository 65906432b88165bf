' Gives a meter control a Damping property that reads and writes the owning frmMeter's
' SmoothingRate, so the form passed to New must not be Nothing before Damping is used.
Imports System.Windows.Forms
Imports System.Math
Imports XYGraphLib
Public Class CMeterControl
    Friend parentForm As frmMeter
    Friend _damping As frmMeter.SMOOTHING_RATE


    Public Property Damping() As frmMeter.SMOOTHING_RATE
        Get
            Damping = parentForm.SmoothingRate
        End Get
        Set(ByVal Value As frmMeter.SMOOTHING_RATE)
            parentForm.SmoothingRate = Value
        End Set
    End Property

    Public Sub New(ByVal pf As frmMeter)
        parentForm = pf
    End Sub


End Class
