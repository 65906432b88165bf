' Binds a sensor window to one device and drives its window lifecycle and its UOP mode. Assigning
' SensorIdentity builds the ID, the communication object and both state objects, and Activated,
' closing and the UOP handlers all rely on them, so it must be set before the form is activated.
' Activation points the main property grid at the full or read-only state, depending on snsrMode.
' Closing stops the timers, raises HALT_ALL, detaches measurement sinks and, outside UOP and
' recorder-out modes, clears and shuts down the device. The UOP handlers share the tmrUOP
' countdown fields and the averaging values saved at start, and a helper formats watt values with
' SI prefixes.
Option Strict Off
Option Explicit On
Imports System.Threading
Imports System.IO
Imports System.Globalization

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form


#Region " VARIABLES AND CONSTANTS "



    'Flags: to indicate surprise disconnect or not.


    'Flag to check previous state of the PC - whether it is in continuous mode or not...
    'Needed when changing the measurement mode, so that it can restart the continuous mode...


    'Docking Offsets

    'Drawing helper rectangles

#End Region

    ''' <summary>
    ''' Sensor Identity contains info usually supplied by FindDevices() as part of the initialization , Use this property to communicate the info to a sensor legit/virgin sensor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property SensorIdentity() As TreeNode
        Get
            Return Me._SensorIdentity
        End Get
        Set(ByVal value As TreeNode)
            ' The ID object is created only once and reused, so each later assignment overwrites
            ' its fields in place.
            If IsNothing(Me._ID) Then Me._ID = New CSensorID
            ' The node must have at least four children: Nodes(0) holds the index, Nodes(1) the
            ' serial, Nodes(2) the address and Nodes(3) the path. CInt throws if the text of
            ' Nodes(0) or Nodes(2) is not numeric.
            Me._ID.Path = value.Nodes(3).Text
            Me._ID.Index = CInt(value.Nodes(0).Text)
            Me._ID.SN = value.Nodes(1).Text
            Me._ID.Addr = CInt(value.Nodes(2).Text)

            'keep this variable for convinence of opening new instances of the sensor with saving to ini file as a preempt   
            Me.devSN = Me._ID.Addr
            ' The communication object is built only on the first assignment, against the first
            ' path. A later assignment with a different path keeps the existing connection.
            If IsNothing(Me._snsr) Then
                Me._snsr = New C_iWrite_iRead(Me, Me._ID.Path)
                If blnOpenWithCommandLog Then Me._snsr.ShowLog(Me.Text)
            End If
            ' Both state objects are created together, guarded only by _snsrState. The read-only
            ' one is handed the full state so it can refer to it.
            If IsNothing(Me._snsrState) Then
                Me._snsrStateRO = New CSensorState_RO(Me, Me._snsr)
                Me._snsrState = New CSensorState(Me, Me._snsr)
                Me._snsrStateRO.SetBaseSensorState(Me._snsrState)
            End If

            ' The dev* fields repeat the same node values, so code using either set sees the same
            ' device.
            Me.devName = value.Text
            Me.devPath = value.Nodes(3).Text
            Me.devIdx = CInt(value.Nodes(0).Text)
            Me.devSN = value.Nodes(1).Text
            Me.devAddr = CInt(value.Nodes(2).Text)

            ' Load also creates and initializes this interface unconditionally, so this only
            ' covers assignment before Load.
            If IsNothing(Me.ifcSICL) Then
                Me.ifcSICL = New HID_SICL.HID_SICL.HID_SICL
            End If
            ' The timeout is seeded with UPDATE_PROGRESS_BAR_MINIMUM, the same value the halt
            ' handler resets the progress bar to.
            Me._snsrState.TimeOut_ms = UPDATE_PROGRESS_BAR_MINIMUM
            ' Trim(ChrW(0)) strips NUL characters from both ends of the model number before it
            ' goes into the title.
            Me.Text = _
            Me._snsrState.ModelNumber.Trim(ChrW(0)) & _
            " SN: " & Me.devSN.Trim
        End Set
    End Property



    ''' <summary>
    ''' Refreshes the version, then chooses the object the main property grid edits. NORMAL shows
    ''' the full state; RECORDER_OUT, UOP and BURST_MEASUREMENT show the read-only state; any other
    ''' mode keeps the full state assigned first.
    ''' </summary>
    Private Sub frmSensor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me._snsrState.CheckVersion()

        frmMain.PropertyPageObject = Me._snsrState
        frmMain.PropertyPageObjectName(Me.Text)


        If Me.snsrMode = SENSOR_MODES.NORMAL Then
            frmMain.PropertyPageObject = Me._snsrState
        ElseIf Me.snsrMode = SENSOR_MODES.RECORDER_OUT Then
            frmMain.PropertyPageObject = Me._snsrStateRO
        ElseIf Me.snsrMode = SENSOR_MODES.UOP Then
            frmMain.PropertyPageObject = Me._snsrStateRO
        ElseIf Me.snsrMode = SENSOR_MODES.BURST_MEASUREMENT Then
            frmMain.PropertyPageObject = Me._snsrStateRO
        End If
        frmMain.PropertyPageObjectName(Me.Text)

        ' Walks up from the selected grid item to the root, so this assumes the grid already has a
        ' selection.
        Dim root As GridItem = frmMain.pg.SelectedGridItem
        While root.GridItemType <> GridItemType.Root
            root = root.Parent
        End While


        ' Collapses only the first top-level category labelled "Service", keeping that group
        ' folded whenever the window is activated.
        For Each gi As GridItem In root.GridItems
            If gi.Label = "Service" Then
                gi.Expanded = False
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Stops the countdown, raises HALT_ALL with a volatile write so worker threads see it, and
    ''' disables both timers before the device is shut down, so no tick fires against a closed
    ''' connection. Close then raises FormClosing, which repeats the first two steps.
    ''' </summary>
    Friend Sub CloseThisWindow()
        Me.pbTimeOut.StopTMO()
        Thread.VolatileWrite(Me.HALT_ALL, True)
        Me.tmrStartup.Enabled = False
        Me.tmrUOP.Enabled = False


        Me._snsr.ShutDown()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Unlike the close paths, this is a plain write with no volatile barrier.
    ''' </summary>
    Friend Sub HaltAll(ByVal val As Boolean)
        Me.HALT_ALL = val
    End Sub

    Private Sub frmSensor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.pbTimeOut.StopTMO()
        Thread.VolatileWrite(Me.HALT_ALL, True)

        If Not IsNothing(Me.logStream) Then
            Me.logStream.Close()
        End If

        Try
            ' Device commands are sent only when the sensor was not unplugged. DCL is skipped in
            ' UOP and recorder-out modes, which leaves the sensor running on its own. Any
            ' exception is swallowed so the Finally cleanup still runs.
            If Not Me.SurpriseDisconnect Then
                If Not Me.snsrMode = SENSOR_MODES.UOP And
                    Not Me.snsrMode = SENSOR_MODES.RECORDER_OUT Then
                    Me._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
                End If
                Me.ifcSICL.iclose()
            End If
        Catch ex As Exception

        Finally
            ' Every MDI child that implements IMeasurementSink drops this window as a source, so
            ' no meter or chart keeps reading from it.
            For Each f As Form In Me.MdiParent.MdiChildren
                If TypeOf f Is IMeasurementSink Then
                    CType(f, IMeasurementSink).RemoveSource(Me)
                End If
            Next

            ' The device list is refreshed only when no other sensor window remains open.
            Dim blnNoMoreSensorsOnPort2Invoke As Boolean = True
            For Each item As Form In Me.MdiParent.MdiChildren
                If TypeOf item Is frmSensor AndAlso item IsNot Me Then
                    blnNoMoreSensorsOnPort2Invoke = False
                End If
            Next
            If blnNoMoreSensorsOnPort2Invoke Then frmMain.RefreshDeviceList(True)
            ' Forces the close to proceed even if the window is in the middle of an operation.
            e.Cancel = False
        End Try

        ' Mirrors the DCL rule above: in UOP and recorder-out modes the communication object is
        ' not shut down.
        If Not Me.snsrMode = SENSOR_MODES.UOP And Not Me.snsrMode = SENSOR_MODES.RECORDER_OUT Then
            Me._snsr.ShutDown()
        End If
    End Sub

    ''' <summary>
    ''' Stretches the UOP label over the band between the toolstrip and Panel2. For example, with a
    ''' client height of 400, a toolstrip of 25 and a Panel2 of 50, the label is 325 high and placed
    ''' at y = 25.
    ''' </summary>
    Private Sub frmSensor_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Me.lblUOPInProgress.Width = Me.ClientRectangle.Width
        Me.lblUOPInProgress.Height = Me.ClientRectangle.Height - Me.toolStrip.Height - Me.Panel2.Height
        Me.lblUOPInProgress.Location = New System.Drawing.Point(0, Me.toolStrip.Height)
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Sets the window icon, then creates and initializes the HID interface and records how many
    ''' devices it reports.
    ''' </summary>
    Private Sub frmSensor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Globals.PopulateIcon(Me)


        Me.ifcSICL = New HID_SICL.HID_SICL.HID_SICL
        Me.ifcSICL.iinit()
        Me.devCnt = Me.ifcSICL.idevcount()
    End Sub

    ''' <summary>
    ''' Acts only after the startup timer has finished, outside UOP mode, and with both Continuous
    ''' and Intermediate updates checked. Each tick sends DCL and advances testRestartCntr, and
    ''' messages are pumped once the counter reaches tmrContinuousRestartCntr.
    ''' </summary>
    Private Sub tmrRestartContinuosIfRequired_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrrestartContinuosIfRequired.Tick
        If Not Me.tmrStartup.Enabled Then
            If Not Me.snsrMode = SENSOR_MODES.UOP Then
                If Me.mnuTSContinuous.Checked Then
                    If Me.mnuTSUpdateIntermediateResults.Checked Then
                        'If so, halt (stop) the current measurement cycle (if any)
                        Me._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
                        'Now implment a counter for restart if required
                        If Me.testRestartCntr >= Me.tmrContinuousRestartCntr Then
                            Application.DoEvents()
                        End If
                        'even thought the startup timer is not enabled, trigger conditions are met, so i monitor and execute once
                        Me.testRestartCntr += 1
                    End If
                End If
            End If
        End If
    End Sub

#Region " MEASUREMENT STATE TRYING AGAIN "
    ''' <summary>
    ''' The Continuous check and the button colors depend on whether the mode value is nonzero,
    ''' while Single, and the first two Enabled writes, depend on equality with CONT_OFF.
    ''' _restartContinuous stays False while the settings are reread, and is set back to True
    ''' afterwards.
    ''' </summary>
    Private Sub SetContinousTrigger(ByVal contTrigMode As GUI_CONTINUOUS_TRIGGER_MODES)


        Me._restartContinuous = False
        Me.mnuTSSingle.Checked = contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF
        Me.mnuTSContinuous.Checked = CBool(contTrigMode)

        Me.cmdMeasure.Enabled = contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF
        Me.cmdMeasure.Enabled = contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF


        If contTrigMode Then

            Me.cmdMeasure.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
            Me.cmdMeasure.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
            Me.cmdMeasure.Enabled = False

        Else
            Me.cmdMeasure.ButtonBackColor = Color.Green
            Me.cmdMeasure.ButtonTextColor = Color.White
            Me.cmdMeasure.Enabled = True
        End If

        'clear this bit of meta data
        Me.SetCmdMask( _
            ExecStateCmds.SERV_SENS_SNUM Or _
            ExecStateCmds.SERV_SENS_TYPE Or _
            ExecStateCmds.SERV_VERS_SYST Or _
            ExecStateCmds.SERV_VERS_PROC Or _
            ExecStateCmds.OPT Or _
            ExecStateCmds.SERV_SENS_FREQ_MAX Or _
            ExecStateCmds.SERV_SENS_FREQ_MIN Or _
            ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
            ExecStateCmds.SERV_SENS_POW_USAB_MIN Or _
            ExecStateCmds.AVER_COUN Or _
            ExecStateCmds.AVER_COUN_AUTO Or _
            ExecStateCmds.AVER_STAT Or _
            ExecStateCmds.AVER_SDET Or _
            ExecStateCmds.MRAT Or _
            ExecStateCmds.FREQ Or _
            ExecStateCmds.SENS_POW_AC_RANG Or _
            ExecStateCmds.SENS_POW_AC_RANG_AUTO Or _
            ExecStateCmds.CORR_DCYC Or _
            ExecStateCmds.CORR_DYCC_STAT Or _
            ExecStateCmds.CORR_GAIN2 Or _
            ExecStateCmds.CORR_GAIN2_STAT Or _
            ExecStateCmds.UNIT_POW Or _
            ExecStateCmds.INIT_CONT Or _
            ExecStateCmds.TRIG_SOUR Or _
            ExecStateCmds.TRIG_SLOP Or _
            ExecStateCmds.TRIG_LEV Or _
            ExecStateCmds.TRIG_HYST Or _
            ExecStateCmds.TRIG_DELAY Or _
            ExecStateCmds.TRIG_DELAY_AUTO Or _
            ExecStateCmds.INP_TRIG_IMP Or _
            ExecStateCmds.OUTP_REC_LIM_LOW Or _
            ExecStateCmds.OUTP_REC_LIM_UPP Or _
            ExecStateCmds.OUTP_REC_STAT Or _
            ExecStateCmds.UOP_BAS_ROEN Or _
            ExecStateCmds.SYST_DATE Or _
            ExecStateCmds.SYST_TIME Or _
            ExecStateCmds.OUTP_REC_FC)

        ' Runs after the mask is set, so it reloads the listed settings from the sensor. The grid
        ' refresh that follows then shows the fresh values.
        Me.ReadSensorState()


        CType(Me.MdiParent, frmMain).pg.Refresh()
        Me._restartContinuous = True
        ' INT_CONT_TRIG is True only for CONT_INTERMEDIATE. Plain continuous mode leaves it False.
        Me._snsrState.INT_CONT_TRIG = contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_INTERMEDIATE

        If Me.mnuTSContinuous.Checked Then
            'Set flag
            Me.continuousMeasurements = CONTINUOUS_MEASUREMENTS.RUNNING
        Else
            Me.continuousMeasurements = CONTINUOUS_MEASUREMENTS.STOPPED
        End If

    End Sub

    ''' <summary>
    ''' Handles both trigger menu items. The timeout is stopped first so that the mode change is not
    ''' cut short by it.
    ''' </summary>
    Private Sub mnuContinuousSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTSContinuous.Click, mnuTSSingle.Click
        Static blnInProgress As Boolean = False

        'Halt TMO so operator can change measurement modes...
        Me.pbTimeOut.StopTMO()


        'test for continuous trigger mode
        If sender Is Me.mnuTSContinuous Then

            Me.mnuTSSingle.Checked = False
            Me.mnuTSContinuous.Checked = True
            ' Only the two single states are mapped, each to its continuous counterpart with the
            ' same update style. For example, SINGLE_WHEN_COMPLETE_UPDATES becomes
            ' CONTINUOUS_WHEN_COMPLETE_UPDATES. Every other state is left as it is.
            If Me.measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES Or _
                  Me.measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES Then


                If Me.measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES Then
                    Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
                Else
                    Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
                End If

            End If

            Me.SetupButtons()
            ' The latency timer is armed with the interval returned by Latency() before it starts.
            Me.measLatencyTimer.Interval = Me.Latency()
            Me.measLatencyTimer.Start()

            ' The menu caption is rebuilt from the prefix kept in its Tag, so repeated clicks do
            ' not stack suffixes.
            Me.mnuTrigger.Text = mnuTrigger.Tag.ToString + "Cont"
            Me.mnuTrigger.ToolTipText = "Trigger mode is continuous"

        Else 'test for single trigger mode
            ' The Single path is delegated entirely to the SetupForSingleMeasurements delegate.
            Me.SetupForSingleMeasurements.Invoke()

        End If
    End Sub

#End Region

    Friend Function Snsr_TimeOut() As Integer
        Return Me._snsrState.TimeOut_ms
    End Function

    ''' <summary>
    ''' Repeats the UI and timer setup of cmdStartUOP_Click without sending a start command, and
    ''' also switches the mode menus to UOP. It does not capture the averaging values that the halt
    ''' handler restores.
    ''' </summary>
    Private Sub ResumeUOP()

        ' Disable UOP-mode control buttons
        Me.cmdClearUOP.Enabled = False
        Me.cmdRetrieveUOP.Enabled = False

        ' Toggle the "Start UOP" and "Halt UOP" buttons.
        Me.mnuStartUOP.Visible = False
        Me.mnuHaltUOP.Visible = True

        ' Display a label to alert the user that the sensor is in UOP state.
        Me.lblUOPInProgress.Visible = True

        ' Initialize and start the UOP "Time Out" timer.
        If Me.mnuEnableUOPTimer.Checked Then
            ' With a total of at least UPDATE_PROGRESS_BAR_MINIMUM, the timer ticks every 1000 ms
            ' and counts remainingUOPTime_ms down from the total to drive the progress bar. A
            ' smaller total fires a single tick after that many milliseconds instead. A Timer
            ' interval must be positive, so that branch needs a total above zero.
            If Me.totalUOPTime_ms >= frmSensor.UPDATE_PROGRESS_BAR_MINIMUM Then
                Me.tmrUOP.Interval = 1000
                Me.remainingUOPTime_ms = Me.totalUOPTime_ms
                Me.blnUpdateProgressBar = True
                Me.blnTimedUOPCanceled = False
            Else
                Me.tmrUOP.Interval = Me.totalUOPTime_ms
                Me.remainingUOPTime_ms = 0
                Me.blnUpdateProgressBar = False
            End If
            Me.tmrUOP.Enabled = True
        End If

        ' Shows UOP as the current mode and locks the mode and UOP menus while the sensor runs on
        ' its own.
        Me.mnuModeNormal.Checked = False
        Me.mnuModeUOP.Checked = True
        Me.mnuMode.Text = Me.mnuMode.Tag.ToString & Me.mnuModeUOP.Text
        Me.mnuMode.Enabled = False
        Me.mnuUOP.Enabled = False

        ' Now that the "Serial Poll" loop is running as a separate task, just let
        ' it operate as usual. 
        Me._snsrState.UOPInProgress = True
        CType(Me.MdiParent, frmMain).pg.Refresh()

        Me.lblUOPInProgress.Text = "UOP in progress..."
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Both save and no-save menu items land here. The averaging settings are captured before
    ''' anything changes, so that cmdHaltUOP_Click can restore them. The RO flag makes the halt
    ''' handler take its recorder-out branch.
    ''' </summary>
    Private Sub cmdStartUOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveDataToolStripMenuItem1.Click, DoNotSaveDataToolStripMenuItem1.Click

        If Me.snsrMode = SENSOR_MODES.RECORDER_OUT Then
            Me._UOPStartedFromRO = True
            Me.mnuStartRO.Enabled = False
        End If
        Me._averagesWhenEnteringUOP = Me._snsrState.Averages
        Me._autoAveragingEnabledWhenEnteringUOP = Me._snsrState.AutoAverage

        ' Disable UOP-mode control buttons
        Me.cmdClearUOP.Enabled = False
        Me.cmdRetrieveUOP.Enabled = False

        ' Toggle the "Start UOP" and "Halt UOP" buttons.
        Me.mnuStartUOP.Visible = False
        Me.mnuHaltUOP.Visible = True

        ' Display a label to alert the user that the sensor is in UOP state.
        Me.lblUOPInProgress.Visible = True

        ' Initialize and start the UOP "Time Out" timer.
        If Me.mnuEnableUOPTimer.Checked Then
            ' Same countdown setup as in ResumeUOP: 1000 ms ticks for long totals, or one tick at
            ' the total otherwise.
            If Me.totalUOPTime_ms >= frmSensor.UPDATE_PROGRESS_BAR_MINIMUM Then
                Me.tmrUOP.Interval = 1000
                Me.remainingUOPTime_ms = Me.totalUOPTime_ms
                Me.blnUpdateProgressBar = True
                Me.blnTimedUOPCanceled = False
            Else
                Me.tmrUOP.Interval = Me.totalUOPTime_ms
                Me.remainingUOPTime_ms = 0
                Me.blnUpdateProgressBar = False
            End If
            Me.tmrUOP.Enabled = True
        End If

        ' Now that the "Serial Poll" loop is running as a separate task, just let
        ' it operate as usual. 
        Me._snsrState.UOPInProgress = True
        CType(Me.MdiParent, frmMain).pg.Refresh()

        ' The sender selects the start command. The UI setup above happens either way.
        If sender Is Me.SaveDataToolStripMenuItem1 Then
            Me._snsrState.StartUOP_SAVE()
        ElseIf sender Is Me.DoNotSaveDataToolStripMenuItem1 Then
            Me._snsrState.StartUOP_NOSAVE()
        End If

        Me.lblUOPInProgress.Text = "UOP in progress..."


        Me.mnuMode.Enabled = False
        Me.mnuUOP.Enabled = False
        ' Stops the timeout last, once the start command has been sent, so the operation-timeout
        ' bar is not left running during UOP.
        Me.pbTimeOut.StopTMO()
        Me.Refresh()
    End Sub

#Region " SHARED CODE "
    ''' <summary>
    ''' Cancels any countdown and resets the bar to UPDATE_PROGRESS_BAR_MINIMUM. It then halts the
    ''' sensor in one of two branches, clears the in-progress flag and restores the averaging
    ''' captured at start. Either way snsrMode stays UOP, in the inactive state, and the menus and
    ''' buttons are rebuilt from that state.
    ''' </summary>
    Private Sub cmdHaltUOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHaltUOP.Click

        Me.pbTimeOut.StopTMO()

        ' If using the progress bar as a countdown, halt it now. 
        If Me.blnUpdateProgressBar Then
            Me.blnTimedUOPCanceled = True
            Me.tmrUOP.Enabled = False
            Me.pbTimeOut.TMO = UPDATE_PROGRESS_BAR_MINIMUM
        End If

        ' UOP started from recorder-out hands control back to recorder-out: the RO start item
        ' returns and the mode and UOP menus stay disabled and hidden. Otherwise the mode and UOP
        ' menus are re-enabled.
        If Me._UOPStartedFromRO Then
            ' Enable UOP-mode control buttons
            Me.cmdRetrieveUOP.Enabled = True
            Me.cmdClearUOP.Enabled = True

            ' Toggle the "Start UOP" and "Halt UOP" buttons.
            Me.mnuStartUOP.Visible = True
            Me.mnuHaltUOP.Visible = False


            Me._snsrState.HaltUOP()

            Me.mnuStartRO.Visible = True
            Me.mnuStartRO.Enabled = True


            ' If haltUOP() halts the UOP, then this is no longer needed.

            Me._snsrState.UOPInProgress = False
            ' These values come from the last cmdStartUOP_Click. ResumeUOP does not capture them.
            Me._snsrState.Averages = Me._averagesWhenEnteringUOP
            Me._snsrState.AutoAverage = Me._autoAveragingEnabledWhenEnteringUOP
            CType(Me.MdiParent, frmMain).pg.Refresh()
            Me.lblUOPInProgress.Visible = False
            Me.lblUOPInProgress.Text = "UOP Halted"
            ' Disable UOP-mode control buttons
            Me.mnuMode.Enabled = False
            Me.mnuUOP.Enabled = False
            Me.mnuUOP.Visible = False
        Else
            ' Enable UOP-mode control buttons
            Me.cmdRetrieveUOP.Enabled = True
            Me.cmdClearUOP.Enabled = True

            ' Toggle the "Start UOP" and "Halt UOP" buttons.
            Me.mnuStartUOP.Visible = True
            Me.mnuHaltUOP.Visible = False


            Me._snsrState.HaltUOP()


            ' If haltUOP() halts the UOP, then this is no longer needed.

            Me._snsrState.UOPInProgress = False
            Me._snsrState.Averages = Me._averagesWhenEnteringUOP
            Me._snsrState.AutoAverage = Me._autoAveragingEnabledWhenEnteringUOP
            CType(Me.MdiParent, frmMain).pg.Refresh()

            Me.lblUOPInProgress.Text = "UOP Halted"

            Me.mnuMode.Enabled = True
            Me.mnuUOP.Enabled = True
        End If

        ' The window remains in UOP mode after a halt. Only the measurement state becomes
        ' UOP_INACTIVE, and continuous measurement is marked as stopped.
        Me.snsrMode = SENSOR_MODES.UOP
        Me.measState.SWMeasState = STATE_ENUM.UOP_INACTIVE

        Me.continuousMeasurements = CONTINUOUS_MEASUREMENTS.STOPPED
        Me.SetupMenus()
        Me.SetupButtons()
        Me.Refresh()


    End Sub
#End Region

    ''' <summary>
    ''' Saves the label text, the current timeout and the trigger settings first, so they can be put
    ''' back after the clear. Choosing No changes nothing else.
    ''' </summary>
    Private Sub cmdClearUOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearUOP.Click

        Dim pastSNSR_TIMEOUT As Integer
        Dim save_state_txt As String = Me.lblUOPInProgress.Text
        pastSNSR_TIMEOUT = Me._snsr.tmo


        Me.savedTriggerSource = Me._snsrState.TriggerSource
        Me.savedTriggerContinuous = Me.mnuTSContinuous.Checked
        Me.savedUpdateMeasurementIntermediate = Me.mnuTSUpdateIntermediateResults.Checked


        If System.Windows.Forms.DialogResult.Yes = MessageBox.Show( _
            "This action will clear all of UOP memory...are you sure you want to do this?", _
            "Clear UOP Memory", _
            MessageBoxButtons.YesNo, _
            Windows.Forms.MessageBoxIcon.Hand) Then

            Me.lblUOPInProgress.Text = "Clearing UOP, please wait..."
            Me.Refresh()

            'Synchronize
            Me.Enabled = False
            Me.Refresh()



            ' The timeout is raised to 15000 ms only around the clear, then restored to its
            ' previous value. The form stays disabled meanwhile, so no other command interleaves.
            Me._snsr.tmo = 15000
            Me._snsrState.ClearUOPMemory()
            Me._snsr.tmo = pastSNSR_TIMEOUT

            Me.lblUOPInProgress.Text = save_state_txt
            Me.Enabled = True


            ' The trigger source and the Continuous and Intermediate choices saved before the
            ' clear are reapplied.
            Me._snsrState.TriggerSource = Me.savedTriggerSource
            Me.mnuTSContinuous.Checked = Me.savedTriggerContinuous
            Me.mnuTSUpdateIntermediateResults.Checked = Me.savedUpdateMeasurementIntermediate

            ' Enable UOP-mode control buttons
            Me.cmdRetrieveUOP.Enabled = True
            Me.mnuStartUOP.Visible = True
            Me.mnuHaltUOP.Visible = False

            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The timer is disabled first so this handler runs once. The flag keeps the meter and strip
    ''' chart from reopening later, and each one is created only if none is attached yet.
    ''' </summary>
    Private Sub tmrStartup_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStartup.Tick
        Me.tmrStartup.Enabled = False
        If Not Me._blnOpenedFirstMeterAndStripChart Then

            If IsNothing(Me.frmLastMeter) Then
                Dim m As New frmMeter
                m.MdiParent = frmMain
                m.AddSource(Me)
                Me.frmLastMeter = m

                m.StartPosition = FormStartPosition.Manual
                ' The meter goes to the right of the sensor window. Its location is set again
                ' after Show and OptimizeSize, so the placement holds after resizing.
                Me.frmLastMeter.Location = New System.Drawing.Point(Me.Left + Me.Width, Me.Top)

                Me.frmLastMeter.Show()
                Me.frmLastMeter.OptimizeSize()
                Me.frmLastMeter.Location = New System.Drawing.Point(Me.Left + Me.Width, Me.Top)


                Me._newMeasurementSink = True
            End If

            If IsNothing(Me.frmLastStripChart) Then
                Dim s As New frmStripChart
                s.MdiParent = frmMain
                s.AddSource(Me)
                s.StartPosition = FormStartPosition.Manual
                Me.frmLastStripChart = s
                Me.frmLastStripChart.StartPosition = FormStartPosition.Manual
                ' The chart sits below the sensor window and spans its width plus the meter's. For
                ' example, a sensor window at (0,0) sized 300×200 with a 150-wide meter gives a
                ' chart at (0,200) that is 450 wide. This uses frmLastMeter, which the block above
                ' ensures exists.
                Me.frmLastStripChart.Location = New System.Drawing.Point(Me.Left, Me.Top + Me.Height)
                Me.frmLastStripChart.Size = New System.Drawing.Size(Me.Width + Me.frmLastMeter.Width, Me.frmLastStripChart.Height)

                Me.frmLastStripChart.Show()
                Me._newMeasurementSink = True
            End If
            Me._blnOpenedFirstMeterAndStripChart = True
        End If
    End Sub


    ''' <summary>
    ''' For example, with a client height of 300, t_DockingOffset 30 and b_DockingOffset 20, the
    ''' rectangle starts at y = 32 and is 250 high.
    ''' </summary>
    Private Sub CalculateNewDrawingRectangle()
        ' Set the drawing rectangle such that the RF output power label (at the top) floats above it
        ' and the "Idle Time" (at the bottom) does as well. 

        drawingRect = New RectangleF( _
            Me.ClientRectangle.Left, _
            t_DockingOffset + 2, _
            Me.ClientRectangle.Width, _
            Me.ClientRectangle.Height - (b_DockingOffset + t_DockingOffset))
    End Sub

    ''' <summary>
    ''' res picks 0 to 3 decimals; any other res returns Nothing. Negative infinity shows dashes of
    ''' matching precision in watts. Each text is right-aligned in 8 characters before its unit.
    ''' </summary>
    Private Function ConvertWatts2PrefixedWatts_String(ByVal dblVal As Double, ByVal res As Integer) As String
        Dim str As String = Nothing
        Dim nfi As NumberFormatInfo = Thread.CurrentThread.CurrentCulture.NumberFormat


        If dblVal = Double.NegativeInfinity Then
            str = " W"
            Select Case res
                Case 0
                    Return String.Format( _
                        nfi, _
                        "{0,8}", _
                        "---") + str

                Case 1
                    Return String.Format( _
                        nfi, _
                        "{0,8}", _
                        "---.-") + str

                Case 2
                    Return String.Format( _
                        nfi, _
                        "{0,8}", _
                        "---.--") + str

                Case 3
                    Return String.Format( _
                        nfi, _
                        "{0,8}", _
                        "---.---") + str

                Case Else
                    Return Nothing
            End Select
        End If


        ' The thresholds are strict, so a boundary value takes the smaller unit: 1000.0 gives
        ' "1000 W" at res 0, 1.0 gives 1000 mW, and 0.0025 gives "2.50 mW" at res 2. Zero,
        ' negatives and values at or below 1e-15 match no case, so they stay unscaled and get no
        ' unit.
        Select Case dblVal

            Case Is > 1000000.0
                dblVal = dblVal / 1000000.0
                str = " MW"

            Case Is > 1000.0
                dblVal = dblVal / 1000.0
                str = " kW"

            Case Is > 1.0
                str = " W"

            Case Is > 0.001
                dblVal = dblVal * 1000.0
                str = " mW"

            Case Is > 0.000001
                dblVal = dblVal * 1000000.0
                str = " uW"

            Case Is > 0.000000001
                dblVal = dblVal * 1000000000.0
                str = " nW"

            Case Is > 0.000000000001
                dblVal = dblVal * 1000000000000.0
                str = " pW"

            Case Is > 0.000000000000001
                dblVal = dblVal * 1000000000000000.0
                str = " fW"

        End Select


        Select Case res
            Case 0
                Return String.Format( _
                       nfi, _
                       "{0,8}", _
                       dblVal.ToString("F0")) + str
            Case 1
                Return String.Format( _
                       nfi, _
                       "{0,8}", _
                       dblVal.ToString("F1")) + str

            Case 2
                Return String.Format( _
                       nfi, _
                       "{0,8}", _
                       dblVal.ToString("F2")) + str

            Case 3
                Return String.Format( _
                       nfi, _
                       "{0,8}", _
                       dblVal.ToString("F3")) + str
        End Select
        Return Nothing
    End Function

End Class
