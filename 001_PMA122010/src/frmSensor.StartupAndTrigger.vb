' Part of the sensor form that implements IMeasurementSource, handling trigger-mode switching,
' restart after device changes, and reflecting sensor state in the GUI. Trigger changes go through
' menu clicks, so the menu handlers do the actual work. A device add or remove sets
' blnExp_StopAllMeasurements, and RestartMeasurements clears it before reconnecting and rerunning
' the preset.
Imports System.IO
Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

#Region " Windows Form Designer generated code "


    'convenience property
    Friend Property SingleTrigger() As Boolean
        Get
            ' True for either single-trigger update mode; every other measState value counts as
            ' continuous.
            Return measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES Or measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
        End Get
        Set(value As Boolean)
            ' Setting works by clicking a menu item, so the item's own handler performs the
            ' switch: True picks single and False picks continuous.
            If value Then
                mnuTSSingle.PerformClick()
                Exit Property
            End If
            mnuTSContinuous.PerformClick()
        End Set
    End Property

    'convenience subroutine
    Friend Sub PokeTheMeasureButton()
        ' Does nothing while the button is disabled, so callers cannot start a measurement the UI
        ' currently blocks.
        If cmdMeasure.Enabled = False Then Exit Sub
        cmdMeas_Click(cmdMeasure, New EventArgs)
    End Sub

    Public Sub OpenWithCommandLog()
        ' The request is recorded even when _snsr is Nothing, but the log is shown at once only if
        ' a sensor object exists.
        blnOpenWithCommandLog = True
        If Not IsNothing(_snsr) Then
            _snsr.ShowLog(Me.Text)
        End If
    End Sub

    Public Function StartupComplete() As Boolean
        ' Startup counts as complete once tmrStartup has been disabled.
        Return Not tmrStartup.Enabled
    End Function

    Public Sub devChange() Handles ifcSICL.DeviceAddedOrRemoved
        Dim str As New String(ChrW(0), 256)
        Dim str2 As New String(ChrW(0), 256)
        blnExp_StopAllMeasurements = True
        Me.Refresh()
    End Sub

    Public Sub RestartMeasurements()

        Dim s As String = "DCL"
        ' The stop flag is cleared before "DCL" is sent and the preset is rerun.
        blnExp_StopAllMeasurements = False
        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, s)

        SetMode(SENSOR_MODES.RECONNECTING)
        Me.Refresh() 'force drawing of the screen
        ExecutePreset()
    End Sub

#End Region

#Region "Properties and getters"

    Friend Sub UpdateGUIPropertyValues()

        ' Skipped during startup, so the labels and menus are not filled from _snsrState before it
        ' is ready.
        If _blnStartingUp Then Exit Sub

        Me.lblFreqValue.Text = FrequencyToString(_snsrState.Frequency)
        Me.lblAveragesValue.Text = _snsrState.Averages.ToString

        ' INT_CONT_TRIG checks exactly one of the two update-mode items.
        Me.mnuTSUpdateCompleteMeasurement.Checked = Not _snsrState.INT_CONT_TRIG
        Me.mnuTSUpdateIntermediateResults.Checked = _snsrState.INT_CONT_TRIG
        Me.mnuTriggerSourceExternal.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL
        Me.mnuTriggerSourceImmediate.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE


    End Sub

    Public ReadOnly Property Identity As System.Windows.Forms.TreeNode Implements PMA_12_2010.IMeasurementSource.Identity
        Get
            Return _treeNode
        End Get
    End Property


    Public ReadOnly Property Idx As Integer Implements IMeasurementSource.Idx
        Get
            Return devIdx
        End Get
    End Property

    Public ReadOnly Property SN As String Implements IMeasurementSource.SN
        Get
            Return devSN
        End Get
    End Property

    Public ReadOnly Property Path As String Implements IMeasurementSource.Path
        Get
            Return devPath
        End Get
    End Property

    Friend Sub UseFetch(b As Boolean)
        Me._useFetch = b
    End Sub

#End Region

End Class
