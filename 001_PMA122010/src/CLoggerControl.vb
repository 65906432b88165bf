' Exposes settings of a frmLogger as properties. Each change is applied by clicking the form's own
' buttons and menu items, so the form's handlers run as if the user had acted, and state is read
' back from form fields and menu check marks. The form passed to the constructor must not be
' Nothing before any member is used; only SelectedFont's getter guards against a failure.
Imports System.ComponentModel

Public Class CLoggerControl

    Friend parentForm As frmLogger

    Public Property Units() As frmLogger.MEAS_UNITS
        Get
            Return parentForm.displayUnits
        End Get
        Set(ByVal value As frmLogger.MEAS_UNITS)
            ' Clicks cmdPause once before and once after the unit change, with DoEvents before and
            ' after the unit click so queued messages are handled first. An enum value with no
            ' matching case still gets both cmdPause clicks.
            parentForm.cmdPause.PerformClick()
            Application.DoEvents()
            Select Case value
                Case frmLogger.MEAS_UNITS.dBm
                    parentForm.DBmToolStripMenuItem.PerformClick()
                Case frmLogger.MEAS_UNITS.W_ENG
                    parentForm.WToolStripMenuItem_Eng.PerformClick()
                Case frmLogger.MEAS_UNITS.W_SCI
                    parentForm.WToolStripMenuItem_Sci.PerformClick()
            End Select
            Application.DoEvents()
            parentForm.cmdPause.PerformClick()
        End Set
    End Property

    <Browsable(True),
     DisplayName("Fixed/Variable Pitch Font"),
     [ReadOnly](False),
     Bindable(False),
     DefaultValue(0),
     DesignOnly(False),
     Description("Sets the logger font to a predefined fixed or variable pitch font")>
    Public Property DisplayFont() As frmLogger.DISPLAY_FONT
        Get
            Return parentForm._displayFont
        End Get
        Set(ByVal value As frmLogger.DISPLAY_FONT)
            ' Values other than the two listed change nothing.
            Select Case value
                Case frmLogger.DISPLAY_FONT.FIXED_PITCH
                    parentForm.FixedPitchToolStripMenuItem.PerformClick()
                Case frmLogger.DISPLAY_FONT.VARIABLE_PITCH
                    parentForm.VariablePitchToolStripMenuItem.PerformClick()
            End Select
        End Set
    End Property

    Public Property SelectedFont() As Font
        Get
            ' If reading the form's list font throws, for example when parentForm is Nothing, a
            ' new Consolas 8.5 font is returned instead; the setter has no such guard.
            Try
                Return parentForm.lv.Font
            Catch ex As Exception
                Return New Font("Consolas", 8.5F)
            End Try
        End Get
        Set(ByVal value As Font)
            parentForm.lv.Font = value
        End Set
    End Property

    Public Property ScrollToMostRecentData() As Boolean
        Get
            Return parentForm.ShowMostRecendToolStripMenuItem.Checked
        End Get
        Set(ByVal value As Boolean)
            ' The menu item is clicked only when its checked state differs from value.
            If parentForm.ShowMostRecendToolStripMenuItem.Checked <> value Then
                parentForm.ShowMostRecendToolStripMenuItem.PerformClick()
            End If
        End Set
    End Property

    Friend Property AddBufferedData() As Boolean
        Get
            Return parentForm.AddBufferedDataToolStripMenuItem.Checked
        End Get
        Set(ByVal value As Boolean)
            ' The menu item is clicked only when its checked state differs from value.
            If parentForm.AddBufferedDataToolStripMenuItem.Checked <> value Then
                parentForm.AddBufferedDataToolStripMenuItem.PerformClick()
            End If
        End Set
    End Property

    Public Sub New(ByVal pf As frmLogger)
        parentForm = pf
    End Sub

End Class
