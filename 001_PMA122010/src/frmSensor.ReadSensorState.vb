' Reads the sensor's current configuration back into the shared _snsrState object by sending query
' strings through _snsr and parsing each reply text. Identity data (serial number, model, firmware
' and hardware versions, option string) is fetched once and remembered in static flags; most other
' settings are queried only when their bit is set in _cmdMask, while the trace time, the MLP state
' and the FDO gain are read whenever their conditions hold. Measurements are paused before any
' query and resumed in a Finally block, and the whole sequence runs while holding the
' _slReadReturned lock, so other code locking that object waits until every query has finished. At
' the end the duty-cycle, gain-2 and FDO corrections are combined into one offset in dB, which is
' stored and sent out through the NewOffset event when it changes or when _newMeasurementSink is
' set.
Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

    ''' <summary>
    ''' Takes no arguments and returns nothing; its results are the fields written on _snsrState,
    ''' the window title, the user-preset menu items and the NewOffset event. The caller picks which
    ''' settings to refresh by setting bits in _cmdMask before the call; a mask of zero still reads
    ''' identity data that is not yet known, the option string, the trace time and the offset.
    ''' </summary>
    Friend Sub ReadSensorState()
        ' Static locals in an instance method keep their values between calls on the same form.
        ' Once a flag is True, the matching identity query (mask bit 1, 2, 4 or 8) runs again only
        ' when that bit is set in _cmdMask.
        Static lastSNresult As Boolean = False
        Static lastMODELresult As Boolean = False
        Static lastFWresult As Boolean = False
        Static lastHWresult As Boolean = False
        Static lastOptionsresult As Integer = 0

        Dim strVal As String
        ' Starts as a new ReturnStruct so the first Reset call has an object to act on; each
        ' SendCommand below replaces it with that query's reply.
        Dim rtn As New ReturnStruct

        'always make sure we have at least a serial number
        If Not IsNothing(_snsr) Then
            ' The returned flag is kept so the Finally block calls ResumeMeasurements only when it
            ' is True, and it does so even when a query or a parse below throws.
            Dim restartMeasurements As Boolean = PauseMeasurements()

            Try
            SyncLock _slReadReturned

                ' Runs on the first call, or whenever bit 1 is set. The device is asked only while
                ' the stored serial still equals "00C000"; once it holds any other value, setting
                ' bit 1 just re-marks the flag and sends no query.
                If (_cmdMask And 1) <> 0 Or (Not lastSNresult) Then
                    If _snsrState._serialNumber = "00C000" Then
                        If Not IsNothing(rtn) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SERV:SENS:SNUM?")
                        strVal = rtn.rtnData

                        ' Quotes are stripped from both ends, then whitespace, then the text is
                        ' upper-cased; for example the reply "ab12c" in quotes becomes AB12C.
                        _snsrState._serialNumber = strVal.Trim("""").Trim.ToUpper
                        ' The window title is rebuilt from the model number and devSN so it shows
                        ' the newly read identity.
                        Me.Text = _snsrState.ModelNumber.Trim("""") + " SN: " + devSN.Trim
                    End If

                    lastSNresult = True
                End If
                ' Same pattern as the serial number, keyed on bit 2 and on the stored model still
                ' equalling "DFLT_LB5900A".
                If (_cmdMask And 2) <> 0 Or (Not lastMODELresult) Then
                    If _snsrState._modelNumber = "DFLT_LB5900A" Then
                        If Not IsNothing(rtn) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SERV:SENS:TYPE?")

                        _snsrState._modelNumber = rtn.rtnData.Trim("""").Trim.ToUpper

                        ' Rebuilt a second time so the title also reflects the model read just
                        ' above.
                        Me.Text = _snsrState.ModelNumber.Trim("""") + " SN: " + devSN.Trim
                    End If
                    lastMODELresult = True
                End If

                If (_cmdMask And 4) <> 0 Or (Not lastFWresult) Then
                    ' In Visual Basic, comparing a String to Nothing with = is also True for an
                    ' empty string, so a blank stored version triggers a new query too.
                    If _snsrState._fwVer = Nothing Then

                        If Not IsNothing(rtn) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SERV:VERS:SYST?")
                        If Not IsNothing(rtn.rtnData) Then
                            ' Only a non-empty reply is accepted. lastFWresult is set further down
                            ' inside this branch alone, so a blank or missing reply leaves it
                            ' False and the next call asks again even when bit 4 is clear.
                            If rtn.rtnData.Trim("""").Trim.Length > 0 Then
                                _snsrState._fwVer = rtn.rtnData.Trim("""").Trim

                                Dim fwVerStr() As String
                                ' The version is split on dots and the parts are read as numbers.
                                ' A string with fewer than three parts, or with a part CInt cannot
                                ' convert, throws here and leaves the method through the Finally
                                ' block.
                                fwVerStr = _snsrState._fwVer.Split("."c)

                                'Version 1+
                                If CInt(fwVerStr(0)) > 0 Then
                                    ' The flag is only ever set to True in this method; nothing
                                    ' here turns it back off.
                                    _userDefinedPresetWithThisVersion_Ok = True
                                End If

                                'Version 0.49+
                                If CInt(fwVerStr(2).Split("_"c)(0)) > 48 Then
                                    _userDefinedPresetWithThisVersion_Ok = True
                                End If

                                ' The preset menu needs both a new enough firmware and a non-empty
                                ' saved USER_DEFINED_STATE setting. The startup option
                                ' additionally needs that menu enabled, and it is unchecked
                                ' whenever it is disabled, so it can never stay checked while
                                ' greyed out.
                                mnuModeUserDefinedPreset.Enabled = _userDefinedPresetWithThisVersion_Ok And My.Settings.USER_DEFINED_STATE.Length > 0
                                SetAsUserPresetToolStripMenuItem.Enabled = _userDefinedPresetWithThisVersion_Ok
                                UserPresetOnStartupToolStripMenuItem.Enabled = _userDefinedPresetWithThisVersion_Ok And mnuModeUserDefinedPreset.Enabled
                                If UserPresetOnStartupToolStripMenuItem.Enabled = False Then
                                    UserPresetOnStartupToolStripMenuItem.Checked = False
                                End If
                                lastFWresult = True
                            End If
                        End If
                    End If
                End If

                ' Keyed on bit 8. Unlike the firmware step, the reply is stored even when empty,
                ' and the flag is set either way, so a blank hardware version is asked for again
                ' only when bit 8 is set.
                If (_cmdMask And 8) <> 0 Or (Not lastHWresult) Then
                    If _snsrState._HW_FPGAVer = Nothing Then
                        If Not IsNothing(rtn) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SERV:VERS:PROC?")
                        _snsrState._HW_FPGAVer = rtn.rtnData.Trim("""").Trim
                    End If
                    lastHWresult = True
                End If

                'always make sure we have an option string
                If _snsrState._options = Nothing Then

                    If Not IsNothing(rtn) Then
                        rtn.Reset()
                    End If
                    ' Not tied to any mask bit: this query repeats on every call until a reply is
                    ' stored in _options.
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*OPT?")
                    _snsrState._options = rtn.rtnData.Trim("""")
                    ' Each option flag is a plain substring test on the option string, so the
                    ' order of codes in the reply does not matter.
                    _snsrState._opt_001 = _snsrState._options.Contains(_snsrState.Opt_001_STR)
                    _snsrState._opt_003 = _snsrState._options.Contains(_snsrState.Opt_003_STR)
                    _snsrState._opt_CW3 = _snsrState._options.Contains(_snsrState.Opt_CW3_STR)
                    _snsrState._opt_C03 = _snsrState._options.Contains(_snsrState.Opt_C03_STR)
                    _snsrState._opt_SPI = _snsrState._options.Contains(_snsrState.Opt_SPI_STR)
                    _snsrState._opt_UOP = _snsrState._options.Contains(_snsrState.Opt_UOP_STR)
                    _snsrState._opt_MIL = _snsrState._options.Contains(_snsrState.Opt_MIL_STR)
                    _snsrState._opt_ML2 = _snsrState._options.Contains(_snsrState.Opt_ML2_STR)

                    ' Runs only in the same call that first reads the option string.
                    If _snsrState.Opt_MIL Then
                        _snsrState.SetUpForMIL()
                    End If
                End If

                ' From here on, each setting is queried only when its ExecStateCmds bit is set in
                ' _cmdMask, and each one reuses rtn and strVal.
                If (_cmdMask And ExecStateCmds.AVER_COUN) <> 0 Then
                    If Not IsNothing(rtn) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:COUN?")
                    strVal = rtn.rtnData
                    ' Non-numeric replies are ignored, so _averages keeps its previous value
                    ' instead of being overwritten.
                    If IsNumeric_USA(strVal) Then
                        _snsrState._averages = SensorStringToLong(strVal)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.AVER_COUN_AUTO) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:COUN:AUTO?")
                    strVal = rtn.rtnData
                    ' Boolean replies are read as False when the trimmed text contains "0" and
                    ' True otherwise, so "1" gives True, "0" gives False and an empty reply gives
                    ' True.
                    _snsrState._autoAverage = CBool(IIf(strVal.Trim("""").Trim.Contains("0"), False, True))
                End If

                If (_cmdMask And ExecStateCmds.AVER_STAT) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:STAT?")
                    strVal = rtn.rtnData
                    _snsrState._averageState = CBool(IIf(strVal.Trim("""").Trim.Contains("0"), False, True))
                End If

                If (_cmdMask And ExecStateCmds.AVER_SDET) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:SDET?")
                    strVal = rtn.rtnData
                    _snsrState._stepDetect = CBool(IIf(strVal.Trim("""").Trim.Contains("0"), False, True))
                End If

                If (_cmdMask And ExecStateCmds.MRAT) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT?")
                    strVal = rtn.rtnData
                    ' Matched by substring after upper-casing: text containing FAST wins over
                    ' DOUB, and any other reply, including an empty one, is stored as NORMAL.
                    If strVal.Trim("""").Trim.ToUpper.Contains("FAST") Then
                        _snsrState._MRAT = MEASUREMENT_RATE.FAST
                    ElseIf strVal.Trim("""").Trim.ToUpper.Contains("DOUB") Then
                        _snsrState._MRAT = MEASUREMENT_RATE.DOUBLE
                    Else
                        _snsrState._MRAT = MEASUREMENT_RATE.NORMAL
                    End If
                End If

                If (_cmdMask And ExecStateCmds.FREQ) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "FREQ?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        ' Same guard as the average count: the stored frequency changes only when
                        ' IsNumeric_USA accepts the reply.
                        _snsrState._frequency = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                ' The frequency and power limits below follow the same query, check and convert
                ' steps, each under its own mask bit.
                If (_cmdMask And ExecStateCmds.SERV_SENS_FREQ_MAX) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SERV:SENS:FREQ:MAX?")

                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._frequencyMaximum = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.SERV_SENS_FREQ_MIN) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SERV:SENS:FREQ:MIN?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._frequencyMinimum = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.SERV_SENS_POW_USAB_MAX) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SERV:SENS:POW:USAB:MAX?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._powerMaximum = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.SERV_SENS_POW_USAB_MIN) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SERV:SENS:POW:USAB:MIN?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._powerMinimum = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                ' The range needs two queries: the fixed range is read first, and the auto setting
                ' then decides whether that fixed value is used at all.
                If (_cmdMask And ExecStateCmds.SENS_POW_AC_RANG) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    Dim curRange As SENSOR_RANGE
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:POW:AC:RANG?")
                    strVal = rtn.rtnData
                    ' A reply containing "1" means UPPER_RANGE; anything else means LOWER_RANGE.
                    curRange = CType(IIf(strVal.Trim("""").Trim.ToUpper.Contains("1"), SENSOR_RANGE.UPPER_RANGE, SENSOR_RANGE.LOWER_RANGE), SENSOR_RANGE)

                    If Not IsNothing(rtn) Then
                        rtn.Reset()
                    End If

                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:POW:AC:RANG:AUTO?")
                    strVal = rtn.rtnData
                    ' Auto overrides the fixed range: RANG "0" with AUTO "1" stores AUTO_RANGE,
                    ' while RANG "0" with AUTO "0" stores LOWER_RANGE.
                    If CBool(IIf(strVal.Trim("""").Trim.ToUpper.Contains("0"), False, True)) Then
                        _snsrState._range = SENSOR_RANGE.AUTO_RANGE
                    Else
                        _snsrState._range = curRange
                    End If
                End If

                ' The FDO queries need a non-MIL sensor, a non-zero mask, firmware that is known
                ' and not old, and a version string without "0.99.128". lastFWresult is tested
                ' with AndAlso before _fwVer.Contains, so _fwVer has already been set to a
                ' non-empty value when Contains runs.
                If Not _snsrState.Opt_MIL AndAlso (_cmdMask <> 0) AndAlso lastFWresult AndAlso Not _snsrState._fwIsOld AndAlso (Not _snsrState._fwVer.Contains("0.99.128") And Not _snsrState._fwIsOld) Then

                    ' Any failure is swallowed. The FDO fields then keep whatever they held
                    ' before, or the enable state if only the table query fails.
                    Try
                        If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:CORR:CSET2:STAT?")
                        strVal = rtn.rtnData
                        _snsrState._FDOEnabled = CBool(IIf(strVal.Trim("""").Trim.Contains("0"), False, True))

                        ' An empty table reply is stored as the text "Not selected", so readers of
                        ' _FDOTable never see an empty string from this path.
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:CORR:CSET2:SEL?")
                        If rtn.rtnData.Trim.Length = 0 Then
                            _snsrState._FDOTable = "Not selected"
                        Else
                            _snsrState._FDOTable = rtn.rtnData.Trim
                        End If
                    Catch ex As Exception
                    End Try

                End If

                ' Unlike the FDO block, this query is not gated by the mask or by the MIL option,
                ' only by known, non-old firmware without "0.99.128"; failures are swallowed.
                If lastFWresult AndAlso (Not _snsrState._fwVer.Contains("0.99.128") And Not _snsrState._fwIsOld) Then
                    Try
                        If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:CORR:MLP:INP:STAT?")
                        strVal = rtn.rtnData
                        _snsrState._MLPEnabled = CBool(IIf(strVal.Trim("""").Trim.Contains("0"), False, True))
                    Catch ex As Exception
                    End Try
                End If

                If (_cmdMask And ExecStateCmds.CORR_DCYC) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._dutyCycle = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.CORR_DYCC_STAT) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC:STAT?")
                    strVal = rtn.rtnData
                    ' Same "contains 0 means off" rule as the averaging flags.
                    _snsrState._dutyCycleState = CBool(IIf(strVal.Trim("""").Trim.ToUpper.Contains("0"), False, True))
                End If

                If (_cmdMask And ExecStateCmds.CORR_GAIN2) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._gain2Corr = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.CORR_GAIN2_STAT) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2:STAT?")
                    strVal = rtn.rtnData
                    _snsrState._gain2CorrState = CBool(CBool(IIf(strVal.Trim("""").Trim.ToUpper.Contains("0"), False, True)))
                End If

                If (_cmdMask And ExecStateCmds.UNIT_POW) <> 0 Then
                    If Not IsNothing(rtn) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UNIT:POW?")
                    strVal = rtn.rtnData
                    ' Any reply containing DBM selects dBm; every other reply, including an empty
                    ' one, selects watts.
                    _snsrState._units = CType(IIf(strVal.Trim("""").Trim.ToUpper.Contains("DBM"), MEAS_UNITS.dBm, MEAS_UNITS.W), MEAS_UNITS)
                End If

                If (_cmdMask And ExecStateCmds.INIT_CONT) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INIT:CONT?")
                    strVal = rtn.rtnData
                    ' This flag and the other "contains 1" tests below default the other way: a
                    ' reply without "1", including an empty one, gives False.
                    _snsrState._continuousTrigger = CBool(IIf(strVal.Trim("""").Trim.ToUpper.Contains("1"), True, False))
                End If

                If (_cmdMask And ExecStateCmds.TRIG_SOUR) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:SOUR?")
                    strVal = rtn.rtnData
                    ' The raw reply is matched here without trimming or upper-casing, checking
                    ' IMM, then EXT, then INT; anything unmatched falls back to IMMEDIATE.
                    If strVal.Contains("IMM") Then
                        _snsrState._triggerSource = TRIGGER_SOURCE.IMMEDIATE
                    ElseIf strVal.Contains("EXT") Then
                        _snsrState._triggerSource = TRIGGER_SOURCE.EXTERNAL
                    ElseIf strVal.Contains("INT") Then
                        _snsrState._triggerSource = TRIGGER_SOURCE.INTERNAL
                    Else
                        _snsrState._triggerSource = TRIGGER_SOURCE.IMMEDIATE
                    End If
                End If

                If (_cmdMask And ExecStateCmds.TRIG_SLOP) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:SLOP?")
                    strVal = rtn.rtnData
                    ' Anything other than NEG, including an empty reply, is stored as POSITIVE.
                    If strVal.Trim("""").ToUpper.Contains("POS") Then
                        _snsrState._triggerSlope = TRIGGER_SLOPE.POSITIVE
                    ElseIf strVal.Trim("""").ToUpper.Contains("NEG") Then
                        _snsrState._triggerSlope = TRIGGER_SLOPE.NEGATIVE
                    Else
                        _snsrState._triggerSlope = TRIGGER_SLOPE.POSITIVE
                    End If
                End If

                If (_cmdMask And ExecStateCmds.TRIG_LEV) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:LEV?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._triggerLevel = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.TRIG_HYST) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:HYST?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._triggerHysteresis = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.TRIG_DELAY) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:DELAY?")
                    strVal = rtn.rtnData
                    If IsNumeric_USA(strVal) Then
                        _snsrState._triggerDelay = SensorStringToDouble(strVal.Trim("""").Trim)
                    End If
                End If

                If (_cmdMask And ExecStateCmds.TRIG_DELAY_AUTO) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:DELAY:AUTO?")
                    strVal = rtn.rtnData
                    _snsrState._triggerDelayAuto = CBool(IIf(strVal.Trim("""").Contains("1"), True, False))
                End If

                If (_cmdMask And ExecStateCmds.INP_TRIG_IMP) <> 0 Then
                    If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                        rtn.Reset()
                    End If
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INP:TRIG:IMP?")
                    strVal = rtn.rtnData
                    ' A reply containing "H" selects HIGH; every other reply selects LOW.
                    _snsrState._inputTriggerImpedance = CType(IIf(strVal.Trim("""").Contains("H"), TRIGGER_IMPEDANCE.HIGH, TRIGGER_IMPEDANCE.LOW), TRIGGER_IMPEDANCE)
                End If

                If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                    rtn.Reset()
                End If
                ' The trace time is read on every call, with no mask bit and no numeric check
                ' before the conversion.
                rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:TRAC:TIME?")
                strVal = rtn.rtnData

                Dim dblValue As Double = SensorStringToDouble(strVal.Trim("""").Trim)

                ' Rounds to six decimal places: 0.0012345678 times one million gives 1234.5678,
                ' which rounds to 1235 and is stored as 0.001235. Math.Round here uses
                ' round-half-to-even.
                dblValue = Math.Round(dblValue * 1000000) / 1000000

                _snsrState._traceWidth_sec = dblValue

                ' The recorder output settings are queried only when option 001 was found in the
                ' option string.
                If _snsrState._opt_001 Then
                    If (_cmdMask And ExecStateCmds.OUTP_REC_FC) <> 0 Then
                        Dim pp As Double = _snsrState.VersionValue

                        If Not IsNothing(rtn) Then
                            rtn.Reset()
                        End If

                        ' VersionValue chooses how the filter value is obtained. At 99.76 or below
                        ' no query is sent and the text "32" is used; from 99.77 up to 99.79 the
                        ' DIAG:PEEK query is sent; from 99.79 up the OUTP:REC:FILT query is sent.
                        If pp <= 99.76 Then
                            strVal = CStr(32.0)
                        ElseIf pp >= 99.77 And pp < 99.79 Then
                            rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DIAG:PEEK? f")
                            strVal = rtn.rtnData
                        ElseIf pp >= 99.79 Then
                            rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "OUTP:REC:FILT?")
                            strVal = rtn.rtnData
                        End If

                        ' A missing or empty reply falls back to 32; anything else is converted as
                        ' a number.
                        If IsNothing(strVal) Then
                            _snsrState._recorderOutFC = 32
                        ElseIf strVal.Trim("""").Length > 0 Then
                            _snsrState._recorderOutFC = SensorStringToDouble(strVal.Trim("""").Trim)
                        Else
                            _snsrState._recorderOutFC = 32
                        End If
                    End If

                    If (_cmdMask And ExecStateCmds.OUTP_REC_LIM_LOW) <> 0 Then
                        If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "OUTP:REC:LIM:LOW?")
                        strVal = rtn.rtnData
                        ' An empty reply stores -33 instead of converting; the upper limit below
                        ' follows the same rule.
                        If strVal.Trim("""").Length > 0 Then
                            _snsrState._recorderOutLowerLimit = SensorStringToDouble(strVal.Trim("""").Trim)
                        Else
                            _snsrState._recorderOutLowerLimit = -33
                        End If
                    End If

                    If (_cmdMask And ExecStateCmds.OUTP_REC_LIM_UPP) <> 0 Then
                        If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "OUTP:REC:LIM:UPP?")
                        strVal = rtn.rtnData
                        If strVal.Trim("""").Length > 0 Then
                            _snsrState._recorderOutUpperLimit = SensorStringToDouble(strVal.Trim("""").Trim)
                        Else
                            _snsrState._recorderOutUpperLimit = -33
                        End If
                    End If

                    If (_cmdMask And ExecStateCmds.OUTP_REC_STAT) <> 0 Then
                        If Not IsNothing(rtn) Then
                            rtn.Reset()
                        End If
                        If Not IsNothing(rtn) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "OUTP:REC:STAT?")
                        strVal = rtn.rtnData
                        _snsrState._recorderOutState = CBool(IIf(strVal.Trim("""").Trim.ToUpper.Contains("1"), True, False))
                    End If
                End If

                ' Date, time and the UOP settings are read only for sensors without the MIL
                ' option.
                If Not _snsrState._opt_MIL Then

                    If (_cmdMask And ExecStateCmds.SYST_DATE) <> 0 Then
                        If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SYST:DATE?")
                        strVal = rtn.rtnData
                        If strVal.Trim.Length > 0 Then
                            Dim tstr() As String
                            tstr = strVal.Trim("""").Trim.Split(","c) ' 2012,9,6
                            ' Expects exactly year, month, day as comma-separated integers; fewer
                            ' parts, a non-numeric part or an invalid day throws out of the method
                            ' through the Finally block.
                            _snsrState._date = New Date(CInt(tstr(0)), CInt(tstr(1)), CInt(tstr(2)))
                        End If
                    End If

                    If (_cmdMask And ExecStateCmds.SYST_TIME) <> 0 Then
                        If Not IsNothing(rtn) Or IsNothing(rtn.rtnData) Then
                            rtn.Reset()
                        End If
                        rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SYST:TIME?")
                        strVal = rtn.rtnData
                        If strVal.Trim.Length > 0 Then
                            Dim tstr() As String
                            tstr = strVal.Trim("""").Trim.Split(","c)
                            ' The three comma-separated parts are passed to HHMMSS as strings,
                            ' without any conversion.
                            _snsrState._time = New HHMMSS(tstr(0), tstr(1), tstr(2))
                        End If
                    End If

                    If (_cmdMask And ExecStateCmds.UOP_BAS_ROEN) <> 0 Then
                        ' Without the UOP option no query is sent and the flag is simply cleared.
                        If _snsrState._opt_UOP Then
                            If Not IsNothing(rtn) Then
                                rtn.Reset()
                            End If
                            rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:BAS:ROEN?")
                            strVal = rtn.rtnData
                            _snsrState._UOCROEn = CBool(IIf(strVal.Trim("""").Trim.ToUpper.Contains("1"), True, False))
                        Else
                            _snsrState._UOCROEn = False
                        End If
                    End If

                    ' The latency is read under the same firmware conditions as the MLP state,
                    ' only with the UOP option, and with failures swallowed.
                    If (_cmdMask <> 0) AndAlso lastFWresult AndAlso (Not _snsrState._fwVer.Contains("0.99.128") And Not _snsrState._fwIsOld) Then
                        Try
                            If _snsrState._opt_UOP Then
                                If Not IsNothing(rtn) Then
                                    rtn.Reset()
                                End If
                                rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:INT?")
                                strVal = rtn.rtnData
                                _snsrState._UOP_Latency = SensorStringToSingle(strVal.Trim("""").Trim)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If

                ' Persists between calls on this form. Its starting value makes the first call
                ' raise NewOffset unless the computed offset happens to equal it.
                Static laststableFreq As Double = -1.0E+06

                Dim stableFreq As Double = 0 'This will be the combined Corr gains including Duty Cycle of FDO

                'First, duty cycle and gain 2 corrections
                If _snsrState.DutyCycleState AndAlso _snsrState.DutyCycle > 0 Then
                    ' Duty cycle in percent becomes a dB term: 25 gives 10 times log10(100 / 25),
                    ' about 6.02 dB. The check for a value above zero keeps the logarithm finite.
                    stableFreq = 10 * Math.Log10(100.0 / _snsrState.DutyCycle)
                End If
                If (_snsrState.Gain2CorrectionState) Then
                    ' Gain 2 is added as is, so a 6.02 dB duty-cycle term plus a gain of 1.5 gives
                    ' 7.52.
                    stableFreq += _snsrState.Gain2Correction
                End If

                'Second, Check for FDO cases
                If _snsrState._FDOEnabled Then
                    ' Asked on every call while FDO is enabled, whatever the mask, and only a
                    ' string-type reply is used.
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN4?")
                    If rtn.rtnType = RETURN_TYPES.STRING_RETURN Then
                        Dim tmp As Single

                        tmp = SensorStringToSingle(rtn.rtnData.Trim("""").Trim)

                        ' NaN or non-positive values are skipped; a value of 50 adds 10 times
                        ' log10(0.5), about -3.01 dB.
                        If Not Single.IsNaN(tmp) And (tmp > 0) Then
                            stableFreq += 10 * Math.Log10(tmp / 100.0)
                        End If
                    End If
                End If

                'Third, raise the offset event
                If (Not (stableFreq = laststableFreq)) Or _newMeasurementSink Then
                    ' Uses an exact floating-point comparison. Setting _newMeasurementSink forces
                    ' one raise even with an unchanged offset, and it is cleared straight
                    ' afterwards so later calls raise only on a change.
                    laststableFreq = stableFreq
                    _snsrState._lastCalculatedOffset = laststableFreq
                    RaiseEvent NewOffset(Me, laststableFreq)
                    _newMeasurementSink = False
                End If

            End SyncLock
            Finally
                ' Runs after the lock is released, whether the queries finished normally or threw.
                If restartMeasurements Then
                    ResumeMeasurements()
                End If
            End Try
        End If
    End Sub 'ReadSensorState

End Class 'frmSensor
