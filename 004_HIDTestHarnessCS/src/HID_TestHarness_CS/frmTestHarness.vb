' Drives a window that sends text commands to a device picked from a list, shows the replies and
' can append both to a log file. SendCommand either sends a plain line through SendSingleCommand,
' whose query replies return later through the threaded reader and ReadDoneCallback, or expands a
' #name# macro into SendSingleUnthreadedCommand calls that read each reply in place. Sent and
' received lines are numbered from the shared cmdCntr, tagged with an arrow and written to the two
' text boxes and, while logging is on, to logStream. Load builds the time-out worker, reader and
' interface object before refreshing the device list, since later sends, reads and refreshes use
' them.
#Region "Imports"
Imports System.Windows.Forms
Imports InteractiveIO_CS.Globals
Imports System.IO
#End Region

Namespace HID_TestHarness_CS
''' <summary>
''' Form holding the device list, command entry, output boxes, macro controls and logging state; the
''' reader's callback is marshalled back to the form's thread before it touches any control.
''' </summary>
Public Class frmTestHarness

    ''' <summary>
    ''' Backs the Default property: the first form constructed registers itself here, and the
    ''' FormClosed handler hooked up by Default clears it so a later access builds a new form.
    ''' </summary>
    Private Shared defaultInstance As frmTestHarness

#Region "global constants"
    ''' <summary>
    ''' Font size bounds in points for the two output boxes; the +/- buttons step currFontSize by
    ''' one within them, so from 8 to 20 there are 12 steps up.
    ''' </summary>
    Private Const MAX_FONT_SIZE As Long = 20
    Private Const MIN_FONT_SIZE As Long = 8
    ''' <summary>
    ''' Current output font size; it starts at the minimum, so the decrease button does nothing
    ''' until the increase button has been used.
    ''' </summary>
    Dim currFontSize As Long = 8
#End Region


#Region "enums"
    'CNTR_FMT_STR specifies the format of the command number counter (for displays and logs)
    Friend Const CNTR_FMT_STR As String = "0000000"
    ''' <summary>
    ''' Arrows placed after the counter on received (IN_ARROW) and sent (OUT_ARROW) lines;
    ''' CreateMacro relies on OUT_ARROW to pick sent commands out of selected output text, so
    ''' changing its text changes which lines become macro commands.
    ''' </summary>
    Friend Const IN_ARROW As String = " ← "
    Friend Const OUT_ARROW As String = " → "

#End Region

#Region "Module Objects"
    'the SICL interface object (used for SICL calls)
    Friend ifcSICL As HID_SICL.HID_SICL.HID_SICL
    ''' <summary>
    ''' Buttons currently shown green; 11 slots (indexes 0 to 10) filled from the lowest free slot
    ''' by SetBlinkingButton and emptied together by tmrBlink_Tick, which keeps the filled slots
    ''' contiguous from index 0.
    ''' </summary>
    Friend blinkingButton(10) As Button
    'the macro manager (used to manage macros)
    Public macroManager As New CMacros
    'global declarations for the device count, device index, device path and command counter
    Friend devCnt As Long
    ''' <summary>
    ''' Index of the selected device as listed by cmdRefreshList_Click, where numbering starts at 1;
    ''' 0 means no device has been chosen, and SendCommand and the shortcut buttons stop on it.
    ''' </summary>
    Friend devIdx As Integer
    ''' <summary>
    ''' Text taken from the selected device list entry and handed to the threaded reader and to the
    ''' unthreaded read; it is set only in cboDeviceList_SelectedIndexChanged.
    ''' </summary>
    Friend devPath As String
    ''' <summary>
    ''' Shared running number: NxtCntrStrIn and NxtCntrStrOut bump it once per sent command or
    ''' received reply, and the CurCntrStr functions repeat the current value for the further copies
    ''' of the same line.
    ''' </summary>
    Friend cmdCntr As Long

    'a global declaration to hold threaded read sub
    Friend ireadTh As HID_SICL_threaded_iread
#End Region


    ''' <summary>
    ''' Makes the "select a sensor" prompt in SendCommand appear, and the device drop-down open,
    ''' just once per form; later sends without a device return silently.
    ''' </summary>
    Friend bln_cboDeviceListDroppedOnce As Boolean
    Friend bln_cboCommandsDroppedOnce As Boolean
    ''' <summary>
    ''' Re-entry flag for SendSingleCommand: 0 when free, 1 while a send is in progress, swapped
    ''' atomically with Interlocked.Exchange.
    ''' </summary>
    Dim SendSingleCommand_thLock As Integer


    ''' <summary>
    ''' Set when the log check box is turned on; the next SendCommand empties the formatted box once
    ''' and clears the flag, so a new logging session starts from a blank view.
    ''' </summary>
    Dim clearLogBeforeAppending As Boolean
    ''' <summary>
    ''' Append-mode writer for the log file, or Nothing when no file has been opened; writers check
    ''' it for Nothing as well as logData before writing.
    ''' </summary>
    Dim logStream As StreamWriter
    ''' <summary>
    ''' True only after cmdStartLog_Click has opened the file; the write paths test it before
    ''' touching logStream.
    ''' </summary>
    Dim logData As Boolean
    ''' <summary>
    ''' Path picked in the save dialog by cmdLogFile_Click; cmdStartLog_Click opens it.
    ''' </summary>
    Dim logDataFile As String
    ''' <summary>
    ''' Limits the "click Start" hint shown after choosing a log file to the first time.
    ''' </summary>
    Dim cmdLogFile_Click_MessageShownOnce As Boolean

#Region "Private variables and local vars"
    ''' <summary>
    ''' While True (during a Ctrl+T repeat), SendSingleUnthreadedCommand and the macro start/end
    ''' notes append to sbSpool instead of the formatted box, which is filled in one go when the
    ''' repeat ends.
    ''' </summary>
    Friend spoolText As Boolean
    ''' <summary>
    ''' Spool buffer for repeated macros; created just before the repeat loop and set back to
    ''' Nothing in its Finally block, so it exists only while spoolText is True.
    ''' </summary>
    Friend sbSpool As System.Text.StringBuilder
#End Region

#Region "Time Out Worker classses and variables"
    Public bkTMOWkr As BackgroundTimeOutWorker
    ''' <summary>
    ''' Time-out in milliseconds chosen from the time-out menu; mnuTMO_1s_Click copies it to the
    ''' reader.
    ''' </summary>
    Public TMO_ms As Int32
    Public iwriteInProgress As Boolean
    Public ireadInProgress As Boolean
    ''' <summary>
    ''' Gate for SendCommand: set True right before a deliberate send (button, Enter, timer tick,
    ''' repeat loop), consumed by SendCommand, and cleared when the command box is emptied, so a
    ''' send happens only on an explicit trigger.
    ''' </summary>
    Public doneTyping As Boolean
#End Region
    ''' <summary>
    ''' Fixed list of command mnemonics offered in the drop-down command picker; LoadSomeCommands
    ''' filters it by substring. Entries containing "?" are queries, which is how the send paths
    ''' decide whether to read a reply.
    ''' </summary>
    Dim cmds() As String = {
                                "*CLS", "*DDT", "*DDT?", "*ESE", "*ESE?", "*ESR?", "*IDN?", "*OPC", "*OPC?", "*OPT?", "*RCL", "*RST", "*SAV", "*SRE", "*SRE?", "*STB?", "*TRG", "*TST?", "*WAI", "ABOR", "ABOR1", "AVER", "AVER:COUN", "AVER:COUN:AUTO",
                                "AVER:COUN:AUTO?", "AVER:COUN?", "AVER:SDET", "AVER:SDET?", "AVER:STAT", "AVER:STAT?", "AVER?", "BUFF:COUN", "BUFF:COUN?", "CAL", "CAL:ALL", "CAL:ALL?", "CAL:ZERO:AUTO", "CAL:ZERO:AUTO?", "CAL:ZERO:NORM:AUTO",
                                "CAL:ZERO:NORM:AUTO?", "CAL:ZERO:TYPE", "CAL:ZERO:TYPE?", "CAL?", "CAL1", "CAL1:ALL", "CAL1:ALL?", "CAL1:ZERO:AUTO", "CAL1:ZERO:AUTO?", "CAL1:ZERO:NORM:AUTO", "CAL1:ZERO:NORM:AUTO?", "CAL1:ZERO:TYPE", "CAL1:ZERO:TYPE?", "CAL1?",
                                "CALC:FEED", "CALC:FEED?", "CALC:FEED1", "CALC:FEED1?", "CALC:LIM:CLE", "CALC:LIM:CLE:AUTO", "CALC:LIM:CLE:AUTO?", "CALC:LIM:CLE:IMM", "CALC:LIM:FAIL?", "CALC:LIM:FCO?", "CALC:LIM:LOW", "CALC:LIM:LOW:DATA", "CALC:LIM:LOW:DATA?",
                                "CALC:LIM:LOW?", "CALC:LIM:STAT", "CALC:LIM:STAT?", "CALC:LIM:UPP", "CALC:LIM:UPP:DATA", "CALC:LIM:UPP:DATA?", "CALC:LIM:UPP?", "CALC:MATH", "CALC:MATH:CAT?", "CALC:MATH:EXPR", "CALC:MATH:EXPR:CAT?", "CALC:MATH:EXPR?", "CALC:MATH?",
                                "CALC:PHOL:CLE", "CALC1:FEED", "CALC1:FEED?", "CALC1:FEED1", "CALC1:FEED1?", "CALC1:LIM:CLE", "CALC1:LIM:CLE:AUTO", "CALC1:LIM:CLE:AUTO?", "CALC1:LIM:CLE:IMM", "CALC1:LIM:FAIL?", "CALC1:LIM:FCO?", "CALC1:LIM:LOW",
                                "CALC1:LIM:LOW:DATA", "CALC1:LIM:LOW:DATA?", "CALC1:LIM:LOW?", "CALC1:LIM:STAT", "CALC1:LIM:STAT?", "CALC1:LIM:UPP", "CALC1:LIM:UPP:DATA", "CALC1:LIM:UPP:DATA?", "CALC1:LIM:UPP?", "CALC1:MATH", "CALC1:MATH:CAT?",
                                "CALC1:MATH:EXPR", "CALC1:MATH:EXPR:CAT?", "CALC1:MATH:EXPR?", "CALC1:MATH?", "CALC1:PHOL:CLE", "CONF", "CONF:AC", "CONF:POW", "CONF:POW:AC", "CONF:SCAL", "CONF:SCAL:AC", "CONF:SCAL:POW", "CONF:SCAL:POW:AC", "CONF?", "CONF1",
                                "CONF1:AC", "CONF1:POW", "CONF1:POW:AC", "CONF1:SCAL", "CONF1:SCAL:AC", "CONF1:SCAL:POW", "CONF1:SCAL:POW:AC", "CONF1?", "CORR:CSET", "CORR:CSET:SEL", "CORR:CSET:SEL?", "CORR:CSET:STAT", "CORR:CSET:STAT?", "CORR:CSET?",
                                "CORR:CSET1", "CORR:CSET1:SEL", "CORR:CSET1:SEL?", "CORR:CSET1:STAT", "CORR:CSET1:STAT?", "CORR:CSET1?", "CORR:CSET2", "CORR:CSET2:SEL", "CORR:CSET2:SEL?", "CORR:CSET2:STAT", "CORR:CSET2:STAT?", "CORR:CSET2?", "CORR:DCYC",
                                "CORR:DCYC:INP", "CORR:DCYC:INP:MAGN", "CORR:DCYC:INP:MAGN?", "CORR:DCYC:INP?", "CORR:DCYC:MAGN", "CORR:DCYC:MAGN?", "CORR:DCYC:STAT", "CORR:DCYC:STAT?", "CORR:DCYC?", "CORR:FDOF:INP:MAGN?", "CORR:FDOF:INP?",
                                "CORR:FDOF:MAGN?", "CORR:FDOF?", "CORR:GAIN2", "CORR:GAIN2:INP", "CORR:GAIN2:INP:MAGN", "CORR:GAIN2:INP:MAGN?", "CORR:GAIN2:INP?", "CORR:GAIN2:MAGN", "CORR:GAIN2:MAGN?", "CORR:GAIN2:STAT", "CORR:GAIN2:STAT?", "CORR:GAIN2?",
                                "CORR:GAIN3", "CORR:GAIN3:INP", "CORR:GAIN3:INP:MAGN", "CORR:GAIN3:INP:MAGN?", "CORR:GAIN3:INP?", "CORR:GAIN3:MAGN", "CORR:GAIN3:MAGN?", "CORR:GAIN3:STAT", "CORR:GAIN3:STAT?", "CORR:GAIN3?", "CORR:GAIN4:INP:MAGN?",
                                "CORR:GAIN4:INP?", "CORR:GAIN4:MAGN?", "CORR:GAIN4?", "DCL", "DET:FUNC", "DET:FUNC?", "FETC:AC?", "FETC:POW:AC?", "FETC:POW?", "FETC:SCAL:AC?", "FETC:SCAL:POW:AC?", "FETC:SCAL:POW?", "FETC:SCAL?", "FETC?", "FETC1:AC?",
                                "FETC1:POW:AC?", "FETC1:POW?", "FETC1:SCAL:AC?", "FETC1:SCAL:POW:AC?", "FETC1:SCAL:POW?", "FETC1:SCAL?", "FETC1?", "FORM", "FORM:BORD", "FORM:BORD?", "FORM:DATA", "FORM:DATA?", "FORM:READ", "FORM:READ:BORD",
                                "FORM:READ:BORD?", "FORM:READ:DATA", "FORM:READ:DATA?", "FORM:READ?", "FORM?", "FREQ", "FREQ:CW", "FREQ:CW:STAR", "FREQ:CW:STAR?", "FREQ:CW:STEP", "FREQ:CW:STEP?", "FREQ:CW:STOP", "FREQ:CW:STOP?", "FREQ:CW?",
                                "FREQ:FIX", "FREQ:FIX:STAR", "FREQ:FIX:STAR?", "FREQ:FIX:STEP", "FREQ:FIX:STEP?", "FREQ:FIX:STOP", "FREQ:FIX:STOP?", "FREQ:FIX?", "FREQ:STAR", "FREQ:STAR?", "FREQ:STEP", "FREQ:STEP?", "FREQ:STOP", "FREQ:STOP?", "FREQ?",
                                "INIT", "INIT:ALL", "INIT:CONT", "INIT:CONT:ALL", "INIT:CONT:ALL?", "INIT:CONT:SEQ", "INIT:CONT:SEQ?", "INIT:CONT:SEQ1", "INIT:CONT:SEQ1?", "INIT:CONT?", "INIT:IMM", "INIT:IMM:ALL", "INIT:IMM:SEQ", "INIT:IMM:SEQ1",
                                "INIT:SEQ", "INIT:SEQ1", "INIT1", "INIT1:ALL", "INIT1:CONT", "INIT1:CONT:ALL", "INIT1:CONT:ALL?", "INIT1:CONT:SEQ", "INIT1:CONT:SEQ?", "INIT1:CONT:SEQ1", "INIT1:CONT:SEQ1?", "INIT1:CONT?", "INIT1:IMM", "INIT1:IMM:ALL",
                                "INIT1:IMM:SEQ", "INIT1:IMM:SEQ1", "INIT1:SEQ", "INIT1:SEQ1", "INP:TRIG:IMP", "INP:TRIG:IMP?", "MEAS:AC?", "MEAS:POW:AC?", "MEAS:POW?", "MEAS:SCAL:AC?", "MEAS:SCAL:POW:AC?", "MEAS:SCAL:POW?", "MEAS:SCAL?", "MEAS?",
                                "MEAS1:AC?", "MEAS1:POW:AC?", "MEAS1:POW?", "MEAS1:SCAL:AC?", "MEAS1:SCAL:POW:AC?", "MEAS1:SCAL:POW?", "MEAS1:SCAL?", "MEAS1?", "MEM:CAT:ALL?", "MEM:CAT:STAT?", "MEM:CAT:TABL?", "MEM:CAT?",
                                "MEM:CLE", "MEM:CLE:NAME", "MEM:CLE:TABL", "MEM:FREE:ALL?", "MEM:FREE:STAT?", "MEM:FREE:TABL?", "MEM:FREE?", "MEM:NST?", "MEM:STAT:CAT?", "MEM:STAT:DEF", "MEM:STAT:DEF?", "MEM:TABL:FREQ", "MEM:TABL:FREQ:POIN?",
                                "MEM:TABL:FREQ?", "MEM:TABL:GAIN", "MEM:TABL:GAIN:MAGN", "MEM:TABL:GAIN:MAGN:POIN?", "MEM:TABL:GAIN:MAGN?", "MEM:TABL:GAIN:POIN?", "MEM:TABL:GAIN?", "MEM:TABL:MOVE", "MEM:TABL:SEL", "MEM:TABL:SEL?",
                                "MRAT", "MRAT?", "OUTP:REC:FEED", "OUTP:REC:FEED?", "OUTP:REC:LIM:LOW", "OUTP:REC:LIM:LOW?", "OUTP:REC:LIM:UPP", "OUTP:REC:LIM:UPP?", "OUTP:REC:STAT", "OUTP:REC:STAT?", "OUTP:REC1:FEED", "OUTP:REC1:FEED?",
                                "OUTP:REC1:LIM:LOW", "OUTP:REC1:LIM:LOW?", "OUTP:REC1:LIM:UPP", "OUTP:REC1:LIM:UPP?", "OUTP:REC1:STAT", "OUTP:REC1:STAT?", "OUTP:TRIG", "OUTP:TRIG:SLOP", "OUTP:TRIG:SLOP?", "OUTP:TRIG:STAT", "OUTP:TRIG:STAT?",
                                "OUTP:TRIG?", "POW:AC:RANG", "POW:AC:RANG:AUTO", "POW:AC:RANG:AUTO?", "POW:AC:RANG?", "READ:AC?", "READ:POW:AC?", "READ:POW?", "READ:SCAL:AC?", "READ:SCAL:POW:AC?", "READ:SCAL:POW?", "READ:SCAL?", "READ?", "READ1:AC?",
                                "READ1:POW:AC?", "READ1:POW?", "READ1:SCAL:AC?", "READ1:SCAL:POW:AC?", "READ1:SCAL:POW?", "READ1:SCAL?", "READ1?", "SENS:AVER", "SENS:AVER:COUN", "SENS:AVER:COUN:AUTO", "SENS:AVER:COUN:AUTO?", "SENS:AVER:COUN?", "SENS:AVER:SDET",
                                "SENS:AVER:SDET?", "SENS:AVER:STAT", "SENS:AVER:STAT?", "SENS:AVER?", "SENS:BUFF:COUN", "SENS:BUFF:COUN?", "SENS:CORR:CSET", "SENS:CORR:CSET:SEL", "SENS:CORR:CSET:SEL?", "SENS:CORR:CSET:STAT", "SENS:CORR:CSET:STAT?", "SENS:CORR:CSET?",
                                "SENS:CORR:CSET1", "SENS:CORR:CSET1:SEL", "SENS:CORR:CSET1:SEL?", "SENS:CORR:CSET1:STAT", "SENS:CORR:CSET1:STAT?", "SENS:CORR:CSET1?", "SENS:CORR:CSET2", "SENS:CORR:CSET2:SEL", "SENS:CORR:CSET2:SEL?", "SENS:CORR:CSET2:STAT",
                                "SENS:CORR:CSET2:STAT?", "SENS:CORR:CSET2?", "SENS:CORR:DCYC", "SENS:CORR:DCYC:INP", "SENS:CORR:DCYC:INP:MAGN", "SENS:CORR:DCYC:INP:MAGN?", "SENS:CORR:DCYC:INP?", "SENS:CORR:DCYC:MAGN", "SENS:CORR:DCYC:MAGN?", "SENS:CORR:DCYC:STAT",
                                "SENS:CORR:DCYC:STAT?", "SENS:CORR:DCYC?", "SENS:CORR:FDOF:INP:MAGN?", "SENS:CORR:FDOF:INP?", "SENS:CORR:FDOF:MAGN?", "SENS:CORR:FDOF?", "SENS:CORR:GAIN2", "SENS:CORR:GAIN2:INP", "SENS:CORR:GAIN2:INP:MAGN", "SENS:CORR:GAIN2:INP:MAGN?",
                                "SENS:CORR:GAIN2:INP?", "SENS:CORR:GAIN2:MAGN", "SENS:CORR:GAIN2:MAGN?", "SENS:CORR:GAIN2:STAT", "SENS:CORR:GAIN2:STAT?", "SENS:CORR:GAIN2?", "SENS:CORR:GAIN3", "SENS:CORR:GAIN3:INP", "SENS:CORR:GAIN3:INP:MAGN", "SENS:CORR:GAIN3:INP:MAGN?",
                                "SENS:CORR:GAIN3:INP?", "SENS:CORR:GAIN3:MAGN", "SENS:CORR:GAIN3:MAGN?", "SENS:CORR:GAIN3:STAT", "SENS:CORR:GAIN3:STAT?", "SENS:CORR:GAIN3?", "SENS:CORR:GAIN4:INP:MAGN?", "SENS:CORR:GAIN4:INP?",
                                "SENS:CORR:GAIN4:MAGN?", "SENS:CORR:GAIN4?", "SENS:DET:FUNC", "SENS:DET:FUNC?", "SENS:FREQ", "SENS:FREQ:CW", "SENS:FREQ:CW:STAR", "SENS:FREQ:CW:STAR?", "SENS:FREQ:CW:STEP", "SENS:FREQ:CW:STEP?", "SENS:FREQ:CW:STOP",
                                "SENS:FREQ:CW:STOP?", "SENS:FREQ:CW?", "SENS:FREQ:FIX", "SENS:FREQ:FIX:STAR", "SENS:FREQ:FIX:STAR?", "SENS:FREQ:FIX:STEP", "SENS:FREQ:FIX:STEP?", "SENS:FREQ:FIX:STOP", "SENS:FREQ:FIX:STOP?", "SENS:FREQ:FIX?",
                                "SENS:FREQ:STAR", "SENS:FREQ:STAR?", "SENS:FREQ:STEP", "SENS:FREQ:STEP?", "SENS:FREQ:STOP", "SENS:FREQ:STOP?", "SENS:FREQ?", "SENS:MRAT", "SENS:MRAT?", "SENS:POW:AC:RANG", "SENS:POW:AC:RANG:AUTO", "SENS:POW:AC:RANG:AUTO?",
                                "SENS:POW:AC:RANG?", "SENS:SPE", "SENS:SPE?", "SENS:SWE:OFFS:TIME", "SENS:SWE:OFFS:TIME?", "SENS:SWE:TIME", "SENS:SWE:TIME?", "SENS:SWE1:OFFS:TIME", "SENS:SWE1:OFFS:TIME?", "SENS:SWE1:TIME", "SENS:SWE1:TIME?",
                                "SENS:TEMP?", "SENS:TRAC:DATA?", "SENS:TRAC:OFFS:TIME", "SENS:TRAC:OFFS:TIME?", "SENS:TRAC:STAT", "SENS:TRAC:STAT?", "SENS:TRAC:TIME", "SENS:TRAC:TIME?", "SENS:TRAC:UNIT", "SENS:TRAC:UNIT?", "SENS:TRAC?", "SENS:TRAC1:DATA?", "SENS:TRAC1:STAT", "SENS:TRAC1:STAT?",
                                "SENS:TRAC1:UNIT", "SENS:TRAC1:UNIT?", "SENS:TRAC1?", "SENS1:AVER", "SENS1:AVER:COUN", "SENS1:AVER:COUN:AUTO", "SENS1:AVER:COUN:AUTO?", "SENS1:AVER:COUN?", "SENS1:AVER:SDET", "SENS1:AVER:SDET?", "SENS1:AVER:STAT",
                                "SENS1:AVER:STAT?", "SENS1:AVER?", "SENS1:BUFF:COUN", "SENS1:BUFF:COUN?", "SENS1:CORR:CSET", "SENS1:CORR:CSET:SEL", "SENS1:CORR:CSET:SEL?", "SENS1:CORR:CSET:STAT", "SENS1:CORR:CSET:STAT?", "SENS1:CORR:CSET?", "SENS1:CORR:CSET1",
                                "SENS1:CORR:CSET1:SEL", "SENS1:CORR:CSET1:SEL?", "SENS1:CORR:CSET1:STAT", "SENS1:CORR:CSET1:STAT?", "SENS1:CORR:CSET1?", "SENS1:CORR:CSET2", "SENS1:CORR:CSET2:SEL", "SENS1:CORR:CSET2:SEL?", "SENS1:CORR:CSET2:STAT", "SENS1:CORR:CSET2:STAT?",
                                "SENS1:CORR:CSET2?", "SENS1:CORR:DCYC", "SENS1:CORR:DCYC:INP", "SENS1:CORR:DCYC:INP:MAGN", "SENS1:CORR:DCYC:INP:MAGN?", "SENS1:CORR:DCYC:INP?", "SENS1:CORR:DCYC:MAGN", "SENS1:CORR:DCYC:MAGN?", "SENS1:CORR:DCYC:STAT",
                                "SENS1:CORR:DCYC:STAT?", "SENS1:CORR:DCYC?", "SENS1:CORR:FDOF:INP:MAGN?", "SENS1:CORR:FDOF:INP?", "SENS1:CORR:FDOF:MAGN?", "SENS1:CORR:FDOF?", "SENS1:CORR:GAIN2", "SENS1:CORR:GAIN2:INP", "SENS1:CORR:GAIN2:INP:MAGN",
                                "SENS1:CORR:GAIN2:INP:MAGN?", "SENS1:CORR:GAIN2:INP?", "SENS1:CORR:GAIN2:MAGN", "SENS1:CORR:GAIN2:MAGN?", "SENS1:CORR:GAIN2:STAT", "SENS1:CORR:GAIN2:STAT?", "SENS1:CORR:GAIN2?", "SENS1:CORR:GAIN3", "SENS1:CORR:GAIN3:INP",
                                "SENS1:CORR:GAIN3:INP:MAGN", "SENS1:CORR:GAIN3:INP:MAGN?", "SENS1:CORR:GAIN3:INP?", "SENS1:CORR:GAIN3:MAGN", "SENS1:CORR:GAIN3:MAGN?", "SENS1:CORR:GAIN3:STAT", "SENS1:CORR:GAIN3:STAT?", "SENS1:CORR:GAIN3?",
                                "SENS1:CORR:GAIN4:INP:MAGN?", "SENS1:CORR:GAIN4:INP?", "SENS1:CORR:GAIN4:MAGN?", "SENS1:CORR:GAIN4?", "SENS1:DET:FUNC", "SENS1:DET:FUNC?", "SENS1:FREQ", "SENS1:FREQ:CW", "SENS1:FREQ:CW:STAR", "SENS1:FREQ:CW:STAR?",
                                "SENS1:FREQ:CW:STEP", "SENS1:FREQ:CW:STEP?", "SENS1:FREQ:CW:STOP", "SENS1:FREQ:CW:STOP?", "SENS1:FREQ:CW?", "SENS1:FREQ:FIX", "SENS1:FREQ:FIX:STAR", "SENS1:FREQ:FIX:STAR?", "SENS1:FREQ:FIX:STEP", "SENS1:FREQ:FIX:STEP?",
                                "SENS1:FREQ:FIX:STOP", "SENS1:FREQ:FIX:STOP?", "SENS1:FREQ:FIX?", "SENS1:FREQ:STAR", "SENS1:FREQ:STAR?", "SENS1:FREQ:STEP", "SENS1:FREQ:STEP?", "SENS1:FREQ:STOP", "SENS1:FREQ:STOP?", "SENS1:FREQ?", "SENS1:MRAT",
                                "SENS1:MRAT?", "SENS1:POW:AC:RANG", "SENS1:POW:AC:RANG:AUTO", "SENS1:POW:AC:RANG:AUTO?", "SENS1:POW:AC:RANG?", "SENS1:SPE", "SENS1:SPE?", "SENS1:SWE:OFFS:TIME", "SENS1:SWE:OFFS:TIME?", "SENS1:SWE:TIME", "SENS1:SWE:TIME?",
                                "SENS1:SWE1:OFFS:TIME", "SENS1:SWE1:OFFS:TIME?", "SENS1:SWE1:TIME", "SENS1:SWE1:TIME?", "SENS1:TEMP?", "SENS1:TRAC:DATA?", "SENS1:TRAC:OFFS:TIME", "SENS1:TRAC:OFFS:TIME?", "SENS1:TRAC:STAT", "SENS1:TRAC:STAT?", "SENS1:TRAC:TIME",
                                "SENS1:TRAC:TIME?", "SENS1:TRAC:UNIT", "SENS1:TRAC:UNIT?", "SENS1:TRAC?", "SENS1:TRAC1:DATA?", "SENS1:TRAC1:STAT", "SENS1:TRAC1:STAT?", "SENS1:TRAC1:UNIT", "SENS1:TRAC1:UNIT?", "SENS1:TRAC1?", "SERV:BIST:TRIG:LEV:STAT?",
                                "SERV:OPT", "SERV:OPT?", "SERV:SENS:CDAT?", "SERV:SENS:CDUE", "SERV:SENS:CDUE?", "SERV:SENS:CORR:STAT", "SERV:SENS:CORR:STAT?", "SERV:SENS:CPL", "SERV:SENS:CPL?", "SERV:SENS:FREQ:MAX?", "SERV:SENS:FREQ:MIN?",
                                "SERV:SENS:POW:AVER:MAX?", "SERV:SENS:POW:PEAK:MAX?", "SERV:SENS:POW:USAB:MAX?", "SERV:SENS:POW:USAB:MIN?", "SERV:SENS:RADC?", "SERV:SENS:SNUM?", "SERV:SENS:TNUM", "SERV:SENS:TNUM?", "SERV:SENS:TYPE?",
                                "SERV:SENS1:CDAT?", "SERV:SENS1:CDUE", "SERV:SENS1:CDUE?", "SERV:SENS1:CORR:STAT", "SERV:SENS1:CORR:STAT?", "SERV:SENS1:CPL", "SERV:SENS1:CPL?", "SERV:SENS1:FREQ:MAX?", "SERV:SENS1:FREQ:MIN?", "SERV:SENS1:POW:AVER:MAX?",
                                "SERV:SENS1:POW:PEAK:MAX?", "SERV:SENS1:POW:USAB:MAX?", "SERV:SENS1:POW:USAB:MIN?", "SERV:SENS1:RADC?", "SERV:SENS1:SNUM?", "SERV:SENS1:TNUM", "SERV:SENS1:TNUM?", "SERV:SENS1:TYPE?", "SERV:SNUM?", "SERV:VERS:PROC?",
                                "SERV:VERS:SYST:DFU", "SERV:VERS:SYST?", "SPE", "SPE?", "STAT:DEV:COND?", "STAT:DEV:ENAB", "STAT:DEV:ENAB?", "STAT:DEV:EVEN?", "STAT:DEV:NTR", "STAT:DEV:NTR?", "STAT:DEV:PTR", "STAT:DEV:PTR?", "STAT:DEV?", "STAT:OPER:CAL:COND?",
                                "STAT:OPER:CAL:ENAB", "STAT:OPER:CAL:ENAB?", "STAT:OPER:CAL:EVEN?", "STAT:OPER:CAL:NTR", "STAT:OPER:CAL:NTR?", "STAT:OPER:CAL:PTR", "STAT:OPER:CAL:PTR?", "STAT:OPER:CAL:SUMM:COND?", "STAT:OPER:CAL:SUMM:ENAB",
                                "STAT:OPER:CAL:SUMM:ENAB?", "STAT:OPER:CAL:SUMM:EVEN?", "STAT:OPER:CAL:SUMM:NTR", "STAT:OPER:CAL:SUMM:NTR?", "STAT:OPER:CAL:SUMM:PTR", "STAT:OPER:CAL:SUMM:PTR?", "STAT:OPER:CAL:SUMM?", "STAT:OPER:CAL?", "STAT:OPER:COND?",
                                "STAT:OPER:ENAB", "STAT:OPER:ENAB?", "STAT:OPER:EVEN?", "STAT:OPER:LLF:COND?", "STAT:OPER:LLF:ENAB", "STAT:OPER:LLF:ENAB?", "STAT:OPER:LLF:EVEN?", "STAT:OPER:LLF:NTR", "STAT:OPER:LLF:NTR?", "STAT:OPER:LLF:PTR",
                                "STAT:OPER:LLF:PTR?", "STAT:OPER:LLF:SUMM:COND?", "STAT:OPER:LLF:SUMM:ENAB", "STAT:OPER:LLF:SUMM:ENAB?", "STAT:OPER:LLF:SUMM:EVEN?", "STAT:OPER:LLF:SUMM:NTR", "STAT:OPER:LLF:SUMM:NTR?", "STAT:OPER:LLF:SUMM:PTR",
                                "STAT:OPER:LLF:SUMM:PTR?", "STAT:OPER:LLF:SUMM?", "STAT:OPER:LLF?", "STAT:OPER:MEAS:COND?", "STAT:OPER:MEAS:ENAB", "STAT:OPER:MEAS:ENAB?", "STAT:OPER:MEAS:EVEN?", "STAT:OPER:MEAS:NTR", "STAT:OPER:MEAS:NTR?",
                                "STAT:OPER:MEAS:PTR", "STAT:OPER:MEAS:PTR?", "STAT:OPER:MEAS:SUMM:COND?", "STAT:OPER:MEAS:SUMM:ENAB", "STAT:OPER:MEAS:SUMM:ENAB?", "STAT:OPER:MEAS:SUMM:EVEN?", "STAT:OPER:MEAS:SUMM:NTR", "STAT:OPER:MEAS:SUMM:NTR?",
                                "STAT:OPER:MEAS:SUMM:PTR", "STAT:OPER:MEAS:SUMM:PTR?", "STAT:OPER:MEAS:SUMM?", "STAT:OPER:MEAS?", "STAT:OPER:NTR", "STAT:OPER:NTR?", "STAT:OPER:PTR", "STAT:OPER:PTR?", "STAT:OPER:SENS:COND?", "STAT:OPER:SENS:ENAB",
                                "STAT:OPER:SENS:ENAB?", "STAT:OPER:SENS:EVEN?", "STAT:OPER:SENS:NTR", "STAT:OPER:SENS:NTR?", "STAT:OPER:SENS:PTR", "STAT:OPER:SENS:PTR?", "STAT:OPER:SENS:SUMM:COND?", "STAT:OPER:SENS:SUMM:ENAB", "STAT:OPER:SENS:SUMM:ENAB?",
                                "STAT:OPER:SENS:SUMM:EVEN?", "STAT:OPER:SENS:SUMM:NTR", "STAT:OPER:SENS:SUMM:NTR?", "STAT:OPER:SENS:SUMM:PTR", "STAT:OPER:SENS:SUMM:PTR?", "STAT:OPER:SENS:SUMM?", "STAT:OPER:SENS?", "STAT:OPER:TRIG:COND?",
                                "STAT:OPER:TRIG:ENAB", "STAT:OPER:TRIG:ENAB?", "STAT:OPER:TRIG:EVEN?", "STAT:OPER:TRIG:NTR", "STAT:OPER:TRIG:NTR?", "STAT:OPER:TRIG:PTR", "STAT:OPER:TRIG:PTR?", "STAT:OPER:TRIG:SUMM:COND?", "STAT:OPER:TRIG:SUMM:ENAB",
                                "STAT:OPER:TRIG:SUMM:ENAB?", "STAT:OPER:TRIG:SUMM:EVEN?", "STAT:OPER:TRIG:SUMM:NTR", "STAT:OPER:TRIG:SUMM:NTR?", "STAT:OPER:TRIG:SUMM:PTR", "STAT:OPER:TRIG:SUMM:PTR?", "STAT:OPER:TRIG:SUMM?", "STAT:OPER:TRIG?",
                                "STAT:OPER:ULF:COND?", "STAT:OPER:ULF:ENAB", "STAT:OPER:ULF:ENAB?", "STAT:OPER:ULF:EVEN?", "STAT:OPER:ULF:NTR", "STAT:OPER:ULF:NTR?", "STAT:OPER:ULF:PTR", "STAT:OPER:ULF:PTR?", "STAT:OPER:ULF:SUMM:COND?",
                                "STAT:OPER:ULF:SUMM:ENAB", "STAT:OPER:ULF:SUMM:ENAB?", "STAT:OPER:ULF:SUMM:EVEN?", "STAT:OPER:ULF:SUMM:NTR", "STAT:OPER:ULF:SUMM:NTR?", "STAT:OPER:ULF:SUMM:PTR", "STAT:OPER:ULF:SUMM:PTR?", "STAT:OPER:ULF:SUMM?", "STAT:OPER:ULF?",
                                "STAT:OPER?", "STAT:PRES", "STAT:QUES:CAL:COND?", "STAT:QUES:CAL:ENAB", "STAT:QUES:CAL:ENAB?", "STAT:QUES:CAL:EVEN?", "STAT:QUES:CAL:NTR", "STAT:QUES:CAL:NTR?", "STAT:QUES:CAL:PTR", "STAT:QUES:CAL:PTR?",
                                "STAT:QUES:CAL:SUMM:COND?", "STAT:QUES:CAL:SUMM:ENAB", "STAT:QUES:CAL:SUMM:ENAB?", "STAT:QUES:CAL:SUMM:EVEN?", "STAT:QUES:CAL:SUMM:NTR", "STAT:QUES:CAL:SUMM:NTR?", "STAT:QUES:CAL:SUMM:PTR", "STAT:QUES:CAL:SUMM:PTR?",
                                "STAT:QUES:CAL:SUMM?", "STAT:QUES:CAL?", "STAT:QUES:COND?", "STAT:QUES:ENAB", "STAT:QUES:ENAB?", "STAT:QUES:EVEN?", "STAT:QUES:NTR", "STAT:QUES:NTR?", "STAT:QUES:POW:COND?", "STAT:QUES:POW:ENAB", "STAT:QUES:POW:ENAB?",
                                "STAT:QUES:POW:EVEN?", "STAT:QUES:POW:NTR", "STAT:QUES:POW:NTR?", "STAT:QUES:POW:PTR", "STAT:QUES:POW:PTR?", "STAT:QUES:POW:SUMM:COND?", "STAT:QUES:POW:SUMM:ENAB", "STAT:QUES:POW:SUMM:ENAB?", "STAT:QUES:POW:SUMM:EVEN?",
                                "STAT:QUES:POW:SUMM:NTR", "STAT:QUES:POW:SUMM:NTR?", "STAT:QUES:POW:SUMM:PTR", "STAT:QUES:POW:SUMM:PTR?", "STAT:QUES:POW:SUMM?", "STAT:QUES:POW?", "STAT:QUES:PTR", "STAT:QUES:PTR?", "STAT:QUES?", "SWE:OFFS:TIME",
                                "SWE:OFFS:TIME?", "SWE:TIME", "SWE:TIME?", "SWE1:OFFS:TIME", "SWE1:OFFS:TIME?", "SWE1:TIME", "SWE1:TIME?", "SYST:BLIN", "SYST:BLIN1", "SYST:DATE", "SYST:DATE?", "SYST:EMUL", "SYST:ERR?", "SYST:HELP:HEAD?", "SYST:PERS:MAN",
                                "SYST:PERS:MAN:DEF", "SYST:PERS:MAN:DEF?", "SYST:PERS:MOD", "SYST:PERS:MOD:DEF", "SYST:PERS:MOD:DEF?", "SYST:PRES", "SYST:TIME", "SYST:TIME?", "SYST:VERS?", "TEMP?", "TRAC:DATA?", "TRAC:OFFS:TIME", "TRAC:OFFS:TIME?", "TRAC:STAT",
                                "TRAC:STAT?", "TRAC:TIME", "TRAC:TIME?", "TRAC:UNIT", "TRAC:UNIT?", "TRAC?", "TRAC1:DATA?", "TRAC1:STAT", "TRAC1:STAT?", "TRAC1:UNIT", "TRAC1:UNIT?", "TRAC1?", "TRIG", "TRIG:COUN", "TRIG:COUN?", "TRIG:DEL", "TRIG:DEL:AUTO",
                                "TRIG:DEL:AUTO?", "TRIG:DEL?", "TRIG:DTIME", "TRIG:DTIME?", "TRIG:HOLD", "TRIG:HOLD?", "TRIG:HYST", "TRIG:HYST?", "TRIG:IMM", "TRIG:LEV", "TRIG:LEV:AUTO", "TRIG:LEV:AUTO?", "TRIG:LEV?", "TRIG:QUAL:TIME", "TRIG:QUAL:TIME?",
                                "TRIG:SEQ:COUN", "TRIG:SEQ:COUN?", "TRIG:SEQ:DEL", "TRIG:SEQ:DEL:AUTO", "TRIG:SEQ:DEL:AUTO?", "TRIG:SEQ:DEL?", "TRIG:SEQ:HOLD", "TRIG:SEQ:HOLD?", "TRIG:SEQ:HYST", "TRIG:SEQ:HYST?", "TRIG:SEQ:IMM", "TRIG:SEQ:LEV",
                                "TRIG:SEQ:LEV:AUTO", "TRIG:SEQ:LEV:AUTO?", "TRIG:SEQ:LEV?", "TRIG:SEQ:QUAL:TIME", "TRIG:SEQ:QUAL:TIME?", "TRIG:SEQ:SLOP", "TRIG:SEQ:SLOP?", "TRIG:SEQ:SOUR", "TRIG:SEQ:SOUR?", "TRIG:SEQ1:COUN", "TRIG:SEQ1:COUN?",
                                "TRIG:SEQ1:DEL", "TRIG:SEQ1:DEL:AUTO", "TRIG:SEQ1:DEL:AUTO?", "TRIG:SEQ1:DEL?", "TRIG:SEQ1:HOLD", "TRIG:SEQ1:HOLD?", "TRIG:SEQ1:HYST", "TRIG:SEQ1:HYST?", "TRIG:SEQ1:IMM", "TRIG:SEQ1:LEV", "TRIG:SEQ1:LEV:AUTO",
                                "TRIG:SEQ1:LEV:AUTO?", "TRIG:SEQ1:LEV?", "TRIG:SEQ1:QUAL:TIME", "TRIG:SEQ1:QUAL:TIME?", "TRIG:SEQ1:SLOP", "TRIG:SEQ1:SLOP?", "TRIG:SEQ1:SOUR", "TRIG:SEQ1:SOUR?", "TRIG:SLOP", "TRIG:SLOP?", "TRIG:SOUR", "TRIG:SOUR?",
                                "TRIG1", "TRIG1:DEL:AUTO", "TRIG1:DEL:AUTO?", "TRIG1:IMM", "TRIG1:QUAL:TIME", "TRIG1:QUAL:TIME?", "TRIG1:SEQ:QUAL:TIME", "TRIG1:SEQ:QUAL:TIME?", "TRIG1:SEQ1:QUAL:TIME", "TRIG1:SEQ1:QUAL:TIME?", "TRIG1:SOUR", "TRIG1:SOUR?",
                                "UNIT:POW", "UNIT:POW?", "UNIT1:POW", "UNIT1:POW?", "UOP:ACT", "UOP:ACT?", "UOP:ADV:MEAS:INTERVAL", "UOP:ADV:MEAS:INTERVAL?", "UOP:ADV:MEAS:PCOM", "UOP:ADV:MEAS:PCOM?", "UOP:ADV:MEAS:PLEV", "UOP:ADV:MEAS:PLEV?",
                                "UOP:ADV:MEAS:PREC", "UOP:ADV:MEAS:PREC?", "UOP:ADV:MEAS:REP", "UOP:ADV:MEAS:REP?", "UOP:ADV:MEAS:TYPE", "UOP:ADV:MEAS:TYPE?", "UOP:ADV:MSET:ETYPE", "UOP:ADV:MSET:ETYPE?", "UOP:ADV:MSET:ICOU", "UOP:ADV:MSET:ICOU?",
                                "UOP:ADV:MSET:MCOU", "UOP:ADV:MSET:MCOU?", "UOP:ADV:MSET:PCOM", "UOP:ADV:MSET:PCOM?", "UOP:ADV:MSET:PLEV", "UOP:ADV:MSET:PLEV?", "UOP:ADV:MSET:PREC", "UOP:ADV:MSET:PREC?", "UOP:ADV:MSET:REC", "UOP:ADV:MSET:REC?",
                                "UOP:ADV:MSET:REP", "UOP:ADV:MSET:REP?", "UOP:ADV:MSET:TIME:END", "UOP:ADV:MSET:TIME:END?", "UOP:ADV:MSET:TIME:INT", "UOP:ADV:MSET:TIME:INT?", "UOP:ADV:MSET:TIME:ROEN", "UOP:ADV:MSET:TIME:ROEN?", "UOP:ADV:MSET:TIME:SLEE",
                                "UOP:ADV:MSET:TIME:SLEE?", "UOP:ADV:MSET:TIME:STAR", "UOP:ADV:MSET:TIME:STAR?", "UOP:ADV:MSET:TOUT", "UOP:ADV:MSET:TOUT?", "UOP:ADV:MSET:TSO", "UOP:ADV:MSET:TSO?", "UOP:ADV:MSET:TYPE", "UOP:ADV:MSET:TYPE?",
                                "UOP:ADV:SESSION:DAYS", "UOP:ADV:SESSION:DAYS?", "UOP:ADV:SESSION:LIM:COU", "UOP:ADV:SESSION:LIM:COU?", "UOP:ADV:SESSION:LIM:SPAN", "UOP:ADV:SESSION:LIM:SPAN?", "UOP:ADV:SESSION:LIM:TIME", "UOP:ADV:SESSION:LIM:TIME?",
                                "UOP:ADV:SESSION:LTYPE", "UOP:ADV:SESSION:LTYPE?", "UOP:BAS:INT", "UOP:BAS:INT?", "UOP:BAS:RBAC?", "UOP:BAS:REC", "UOP:BAS:REC?", "UOP:BAS:ROEN", "UOP:BAS:ROEN?", "UOP:BAS:TYPE", "UOP:BAS:TYPE?",
                                "UOP:INT", "UOP:INT?", "UOP:MEAS:INTERVAL", "UOP:MEAS:INTERVAL?", "UOP:MEAS:PCOM", "UOP:MEAS:PCOM?", "UOP:MEAS:PLEV", "UOP:MEAS:PLEV?", "UOP:MEAS:PREC", "UOP:MEAS:PREC?", "UOP:MEAS:REP", "UOP:MEAS:REP?", "UOP:MEAS:TYPE",
                                "UOP:MEAS:TYPE?", "UOP:MSET:ETYPE", "UOP:MSET:ETYPE?", "UOP:MSET:ICOU", "UOP:MSET:ICOU?", "UOP:MSET:MCOU", "UOP:MSET:MCOU?", "UOP:MSET:PCOM", "UOP:MSET:PCOM?", "UOP:MSET:PLEV", "UOP:MSET:PLEV?", "UOP:MSET:PREC",
                                "UOP:MSET:PREC?", "UOP:MSET:REC", "UOP:MSET:REC?", "UOP:MSET:REP", "UOP:MSET:REP?", "UOP:MSET:TIME:END", "UOP:MSET:TIME:END?", "UOP:MSET:TIME:INT", "UOP:MSET:TIME:INT?", "UOP:MSET:TIME:ROEN", "UOP:MSET:TIME:ROEN?",
                                "UOP:MSET:TIME:SLEE", "UOP:MSET:TIME:SLEE?", "UOP:MSET:TIME:STAR", "UOP:MSET:TIME:STAR?", "UOP:MSET:TOUT", "UOP:MSET:TOUT?", "UOP:MSET:TSO", "UOP:MSET:TSO?", "UOP:MSET:TYPE", "UOP:MSET:TYPE?", "UOP:RBAC?", "UOP:REC",
                                "UOP:REC?", "UOP:ROEN", "UOP:ROEN?", "UOP:SESSION:DAYS", "UOP:SESSION:DAYS?", "UOP:SESSION:LIM:COU", "UOP:SESSION:LIM:COU?", "UOP:SESSION:LIM:SPAN", "UOP:SESSION:LIM:SPAN?", "UOP:SESSION:LIM:TIME",
                                "UOP:SESSION:LIM:TIME?", "UOP:SESSION:LTYPE", "UOP:SESSION:LTYPE?", "UOP:TYPE", "UOP:TYPE?"
}
    ''' <summary>
    ''' Leader for notes that are not device traffic (macro start/end, repeat summaries); it carries
    ''' no counter or arrow, so CreateMacro skips these lines.
    ''' </summary>
    Dim non_command_leader As String = "-------   "

    ''' <summary>
    ''' Builds the designer controls, then registers the first constructed form as the default
    ''' instance so Default returns it instead of creating another.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        If defaultInstance Is Nothing Then
            defaultInstance = Me
        End If
    End Sub

    ''' <summary>
    ''' Lazily creates the shared form on first read and hooks FormClosed so a closed form is
    ''' forgotten; the setter replaces the instance without adding that handler.
    ''' </summary>
    Public Shared Property [Default] As frmTestHarness
        Get
            If defaultInstance Is Nothing Then
                defaultInstance = New frmTestHarness()
                AddHandler defaultInstance.FormClosed, AddressOf defaultInstance_FormClosed
            End If
            Return defaultInstance
        End Get
        Set(ByVal value As frmTestHarness)
            defaultInstance = value
        End Set
    End Property

    ''' <summary>
    ''' Drops the reference to the closed form so Default does not hand back a disposed window.
    ''' </summary>
    Private Shared Sub defaultInstance_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        defaultInstance = Nothing
    End Sub

    ''' <summary>
    ''' Advances the counter and returns the prefix for a sent line; with cmdCntr at 41 it sets 42
    ''' and returns "0000042 → ". Seven digits come from CNTR_FMT_STR; values past 9999999 just
    ''' print wider.
    ''' </summary>
    Private Function NxtCntrStrOut() As String
        cmdCntr += 1
        Return cmdCntr.ToString(CNTR_FMT_STR) & OUT_ARROW
    End Function

    ''' <summary>
    ''' Same as NxtCntrStrOut but with the incoming arrow, used once per reply, so a command
    ''' numbered 42 gets its reply numbered 43.
    ''' </summary>
    Private Function NxtCntrStrIn() As String
        cmdCntr += 1
        Return cmdCntr.ToString(CNTR_FMT_STR) & IN_ARROW
    End Function

    ''' <summary>
    ''' Repeats the current number without advancing, so the formatted box and log copies of a line
    ''' carry the same number as the unformatted copy made just before.
    ''' </summary>
    Private Function CurCntrStrOut() As String
        Return cmdCntr.ToString(CNTR_FMT_STR) & OUT_ARROW
    End Function

    Private Function CurCntrStrIn() As String
        Return cmdCntr.ToString(CNTR_FMT_STR) & IN_ARROW
    End Function
    ''' <summary>
    ''' Paints the button green and forces a repaint so the colour shows even while the following
    ''' work keeps the UI thread busy, records the button in the first empty slot and starts the
    ''' blink timer that later restores it. If all 11 slots are taken the button stays green but is
    ''' not recorded, so the timer will not reset it.
    ''' </summary>
    Private Sub SetBlinkingButton(ByVal btn As Button)
        'find the next empy blink spot
        btn.BackColor = Color.Green
        btn.Refresh()
        For i As Integer = blinkingButton.GetLowerBound(0) To blinkingButton.GetUpperBound(0)
            If blinkingButton(i) Is Nothing Then
                blinkingButton(i) = btn
                Exit For
            End If
        Next
        tmrBlink.Enabled = True
    End Sub
    Public Sub frmTestHarness_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)

    End Sub

    ''' <summary>
    ''' Closes the interface object created and initialised in Load as the window closes.
    ''' </summary>
    Public Sub frmTestHarness_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ifcSICL.iclose()
    End Sub

    ''' <summary>
    ''' Initialize key variables and ports to prepare for program to begin executin loop
    ''' </summary>
    Public Sub frmTestHarness_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'set main icon
        PopulateIcon(Me)

        'start time-out worker
        bkTMOWkr = New BackgroundTimeOutWorker(5000, pbTimeOut, tmoLbl, bkWrkr)
        'start read thread
        ireadTh = New HID_SICL_threaded_iread(AddressOf ReadDoneCallback, bkTMOWkr)


        'Start a new SICL interface object with the New Constructor
        ifcSICL = New HID_SICL.HID_SICL.HID_SICL
        ' The handler is attached before iinit, so a device change signalled by the interface
        ' refreshes the list through ifcSICL_DeviceAddedOrRemoved.
        AddHandler ifcSICL.DeviceAddedOrRemoved, AddressOf Me.ifcSICL_DeviceAddedOrRemoved
        ifcSICL.iinit()
        ' Initial count; cmdRefreshList_Click recounts after its own refresh, so this value is
        ' overwritten straight away.
        devCnt = Convert.ToInt64(ifcSICL.idevcount())

        ' Fills the device list through the click handler, which calls into ifcSICL; that is why
        ' the interface is created first.
        cmdRefreshList.PerformClick()

        ' Fills the command picker with the full command list.
        LoadAllCommands()
    End Sub

    ''' <summary>
    ''' Restores the default colours of every recorded button and empties the slots; it disables
    ''' itself first, so it runs once per burst of SetBlinkingButton calls.
    ''' </summary>
    Public Sub tmrBlink_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tmrBlink.Enabled = False
        'reset all buttons
        For i As Integer = blinkingButton.GetLowerBound(0) To blinkingButton.GetUpperBound(0)
            ' Slots are filled contiguously from index 0, so the first empty slot marks the end of
            ' the recorded buttons.
            If blinkingButton(i) Is Nothing Then
                Exit For
            End If
            blinkingButton(i).BackColor = Color.FromKnownColor(KnownColor.Control)
            blinkingButton(i).UseVisualStyleBackColor = True
            blinkingButton(i) = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Writes one command to the selected device, shows it, logs it and, for a query with
    ''' auto-query on, starts the threaded read whose reply lands in ReadDoneCallback. The
    ''' unformatted box is replaced by this command; the formatted box is appended to while the log
    ''' box is checked and replaced otherwise. Unlike the unthreaded variant it ignores spoolText.
    ''' </summary>
    Private Sub SendSingleCommand(ByVal cmd As String)
        Dim cmdLen As Integer = 0

        'exit if the function is already running
        If Threading.Interlocked.Exchange(SendSingleCommand_thLock, 1) <> 0 Then
            ' Interlocked.Exchange returned 1, meaning a call is still inside this method (for
            ' example re-entered while a message box pumps messages), so this send is dropped
            ' rather than queued.
            Exit Sub
        End If

        SetBlinkingButton(cmdSendCmd)
        ' On a failed write the user is told and the device list is rebuilt; the command is still
        ' echoed and logged below.
        If Not ifcSICL.iwrite(devIdx, cmd, cmd.Length, 0, cmdLen) Then
            MessageBox.Show("Error occurred, refreshing sensor list", "HID SICL Write Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cmdRefreshList.PerformClick()
        End If

        ' Numbers the outgoing line; the formatted copy and the log use CurCntrStrOut so they
        ' share this number.
        txtUnformattedBuffer.Text = NxtCntrStrOut() & cmd & vbCrLf
        If logData Then
            If Not logStream Is Nothing Then
                logStream.WriteLine(CurCntrStrOut() & cmd)
                logStream.Flush()
            End If
        End If

        ' A checked log box keeps a running transcript in the formatted box; unchecked, the box
        ' shows just the latest command.
        If chkLog.Checked Then
            If txtFormattedBuffer.Text.Length > 0 Then
                txtFormattedBuffer.AppendText(CurCntrStrOut() & cmd & vbCrLf)
            Else
                txtFormattedBuffer.Text = CurCntrStrOut() & cmd & vbCrLf
            End If

        Else
            txtFormattedBuffer.Text = CurCntrStrOut() & cmd & vbCrLf
        End If
        ' A command containing "?" is treated as a query; with auto-query off the reply is not
        ' read here and waits for the Get Buffer button to call Read.
        If cmd.Contains("?") Then
            If chkAutoQuery.Checked Then
                Read()
            End If
        End If

        ' Frees the flag so the next send can run.
        Threading.Interlocked.Exchange(SendSingleCommand_thLock, 0)
    End Sub

    ''' <summary>
    ''' Re-entry flag for SendSingleUnthreadedCommand, used the same way as
    ''' SendSingleCommand_thLock.
    ''' </summary>
    Dim SendSingleUnthreadedCommand_thLock As Integer

    ''' <summary>
    ''' Sends one macro command and, if it contains "?", reads the reply straight away on the UI
    ''' thread through iread_path regardless of the auto-query box. Output goes to the unformatted
    ''' box, the log, and either the spool buffer (during a repeat) or the formatted box.
    ''' SendCommand calls it once per macro command, in order.
    ''' </summary>
    Private Sub SendSingleUnthreadedCommand(ByVal cmd As String)
        Dim cmdLen As Integer = 0
        ' If the flag was already 1 the write and echo are skipped, while the query read below
        ' still runs.
        If Threading.Interlocked.Exchange(SendSingleUnthreadedCommand_thLock, 1) = 0 Then
            If Not ifcSICL.iwrite(devIdx, cmd, cmd.Length, 0, cmdLen) Then
                MessageBox.Show("Error occurred, refreshing sensor list", "HID SICL Write Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                cmdRefreshList.PerformClick()
            End If

            ' One counter value per sent line; the later copies reuse it through CurCntrStrOut.
            Dim strCurrentText As String = NxtCntrStrOut() & cmd


            ' Joins with a line break only when the box already has text, so the first line does
            ' not start with a blank line.
            If txtUnformattedBuffer.Text.Trim.Length > 0 Then
                txtUnformattedBuffer.Text &= vbCrLf & strCurrentText
            Else
                txtUnformattedBuffer.Text &= strCurrentText
            End If

            If logData Then
                If Not logStream Is Nothing Then
                    ' Trim strips NUL characters from both ends before the line is written.
                    logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                    logStream.Flush()
                End If
            End If

            If chkLog.Checked Then
                ' During a repeat the line goes to sbSpool and the formatted box is filled from it
                ' when the repeat ends.
                If spoolText Then
                    sbSpool.AppendLine(CurCntrStrOut() & cmd)
                ElseIf txtFormattedBuffer.Text.Length > 0 Then
                    txtFormattedBuffer.AppendText(CurCntrStrOut() & cmd & vbCrLf)
                Else
                    txtFormattedBuffer.Text = CurCntrStrOut() & cmd & vbCrLf
                End If
            Else
                txtFormattedBuffer.Text = CurCntrStrOut() & cmd & vbCrLf
            End If
            Threading.Interlocked.Exchange(SendSingleUnthreadedCommand_thLock, 0)
        End If

        If cmd.Contains("?") Then

            'go ahead and and execute even if auto query is turned off
            Dim strrvd As String = New String(CChar(" "), &HFFFF)
            ' A 65535-character buffer of spaces and its length are passed to the read; the reply
            ' text is then taken from strrvd.
            Dim lenrvd As Integer = &HFFFF
            Dim lenbuffer As Integer = 0
            Dim err As Integer = 0
            Dim erry As Integer = 0
            ' Reads by the stored devPath, whereas the write above addresses the device by devIdx.
            ifcSICL.iread_path(devPath, strrvd, lenrvd, lenbuffer, err)

            Dim StrBufferUnformatted As New System.Text.StringBuilder
            Dim StrBufferFormatted As New System.Text.StringBuilder
            'set "syst:err?" to red on error
            If lenbuffer <> 0 Then
                ' A nonzero value written back into lenbuffer turns the error button's background
                ' red; zero restores the standard control colour.
                cmdSYST_ERR_QM.BackColor = Color.Red
            Else
                cmdSYST_ERR_QM.BackColor = Color.FromKnownColor(KnownColor.Control)
            End If

            ' With pretty format on, a multi-line reply is split at line feeds and commas become
            ' tabs, so "1.5,2.5" followed by "3.0" shows as "1.5<tab>2.5" and "3.0" on two rows.
            If strrvd.Contains(vbLf) AndAlso chkPrettyFormat.Checked Then
                Dim multilineBuffer() As String = strrvd.Split(CChar(vbLf))
                Dim lineCntr As Long
                If Not chkLog.Checked Then
                    ' Log box off: both boxes are rebuilt from their current text plus a header
                    ' carrying the new incoming number and then the reply rows.
                    StrBufferUnformatted.Append(txtUnformattedBuffer.Text & NxtCntrStrIn() & vbCrLf)
                    StrBufferFormatted.Append(txtFormattedBuffer.Text & CurCntrStrIn() & vbCrLf)
                    For lineCntr = 0 To multilineBuffer.Length - 1
                        StrBufferUnformatted.Append(multilineBuffer(lineCntr).Replace(",", CStr(vbTab)) & vbCrLf)
                        StrBufferFormatted.Append(multilineBuffer(lineCntr).Replace(",", CStr(vbTab)) & vbCrLf)
                    Next

                    txtUnformattedBuffer.Text = StrBufferUnformatted.ToString

                    If logData Then
                        If Not logStream Is Nothing Then
                            logStream.WriteLine(StrBufferUnformatted.ToString.Trim(CChar(vbNullChar)))
                            logStream.Flush()
                        End If
                    End If

                    txtFormattedBuffer.Text = StrBufferFormatted.ToString
                Else
                    ' Log box on: the header is appended, then each reply row is appended and
                    ' logged separately.
                    Dim strInText As String = txtUnformattedBuffer.Text & NxtCntrStrIn() & vbCrLf
                    txtUnformattedBuffer.Text = strInText

                    If logData Then
                        If Not logStream Is Nothing Then
                            logStream.WriteLine(strInText.Trim(CChar(vbNullChar)))
                            logStream.Flush()
                        End If
                    End If

                    txtFormattedBuffer.AppendText(CurCntrStrIn() & vbCrLf)
                    For lineCntr = 0 To multilineBuffer.Length - 1
                        Dim strCurrentText As String = multilineBuffer(lineCntr).Replace(",", CStr(vbTab)) & vbCrLf
                        txtUnformattedBuffer.AppendText(strCurrentText)
                        If logData Then
                            If Not logStream Is Nothing Then
                                logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                                logStream.Flush()
                            End If

                        End If
                        txtFormattedBuffer.AppendText(CStr(multilineBuffer(lineCntr).Replace(",", CStr(vbTab))))
                        txtFormattedBuffer.AppendText(vbCrLf)
                    Next
                End If
            Else
                ' Single-line reply, or pretty format off, while a repeat is spooling.
                If spoolText Then
                    If Not chkLog.Checked Then
                        lblRead.Text = strrvd

                        txtUnformattedBuffer.Text &= vbCrLf & NxtCntrStrIn() & strrvd
                        txtFormattedBuffer.Text = txtUnformattedBuffer.Text & CurCntrStrIn() & strrvd
                        Dim strCurrentText As String = CurCntrStrIn() & strrvd
                        If logData Then
                            If Not logStream Is Nothing Then
                                logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                                logStream.Flush()
                            End If
                        End If
                    Else
                        ' Spooled path: the reply goes to sbSpool with NULs trimmed and is logged
                        ' under its new number.
                        Dim strCurrentText As String = NxtCntrStrIn() & strrvd
                        lblRead.Text = strrvd
                        sbSpool.AppendLine(CurCntrStrIn() & strrvd.Trim(CChar(vbNullChar)))

                        If logData Then
                            If Not logStream Is Nothing Then
                                logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                                logStream.Flush()
                            End If
                        End If
                    End If

                Else
                    ' Single-line path outside a repeat; lblRead shows the raw reply text.
                    If Not chkLog.Checked Then
                        lblRead.Text = strrvd

                        txtUnformattedBuffer.Text &= vbCrLf & NxtCntrStrIn() & strrvd
                        txtFormattedBuffer.Text = txtUnformattedBuffer.Text & CurCntrStrIn() & strrvd
                    Else
                        Dim strCurrentText As String = NxtCntrStrIn() & strrvd
                        lblRead.Text = strrvd
                        If logData Then
                            If Not logStream Is Nothing Then
                                logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                                logStream.Flush()
                            End If
                        End If

                        txtUnformattedBuffer.Text &= vbCrLf & CurCntrStrIn() & strrvd

                        txtFormattedBuffer.AppendText(CurCntrStrIn() & strrvd)
                        txtFormattedBuffer.AppendText(vbCrLf)
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Entry point for button, keyboard, timer and repeat sends. It returns without sending unless
    ''' doneTyping is set, a device is selected, the reader exists and is idle, and the command box
    ''' holds text. Text containing "#" is run as a macro; anything else goes to SendSingleCommand.
    ''' </summary>
    Private Sub SendCommand(Optional strMacroName As String = "")
        Dim cmdText As String = ""

        If Not (Me.doneTyping) Then
            Exit Sub
        End If

        ' Consumed here, so one trigger gives at most one send.
        Me.doneTyping = False
        ' devIdx 0 means nothing is selected; the first time, the user is told and the device list
        ' is dropped open.
        If Me.devIdx = 0 Then
            If Not Me.bln_cboDeviceListDroppedOnce Then
                MessageBox.Show("To make a measurement a sensor must be selected. Select a sensor using the drop down list box in the upper left corner.", "HID SICL Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If Not Me.bln_cboDeviceListDroppedOnce Then
                    Me.cboDeviceList.DroppedDown = True
                End If
                Me.bln_cboDeviceListDroppedOnce = True
            End If
            Exit Sub
        End If

        ' No reader yet, or a read still active: the send is dropped so a new command does not
        ' overlap an outstanding reply.
        If Me.ireadTh Is Nothing Then
            Exit Sub
        End If

        If Me.ireadTh IsNot Nothing Then
            If Me.ireadTh.blnReading Then
                Exit Sub
            End If
        End If

        If Me.cboCmdAndParameters.Text.Trim.Length = 0 Then
            Exit Sub
        End If

        ' Also refuses while the reader's thread reports Running.
        If Me.ireadTh.ThreadState = Threading.ThreadState.Running Then
            Exit Sub
        End If

        cmdText = Me.cboCmdAndParameters.Text

        ' One-shot clear requested by chkLog_CheckedChanged.
        If Me.clearLogBeforeAppending = True Then
            Me.txtFormattedBuffer.Text = ""
            Me.clearLogBeforeAppending = False
        End If

        ' Any "#" marks a macro reference; cboMacros writes names as "#name#".
        If Me.cboCmdAndParameters.Text.Contains("#") Then
            Dim lMacro As New CMacros.MacroStruct
            ' Trims spaces, then "#" from both ends, then spaces again: "#Setup#" gives "Setup",
            ' and " # Setup # " also gives "Setup".
            Dim lMacroName As String = Me.cboCmdAndParameters.Text.Trim.Trim("#"c).Trim
            ' The macro text enters the command history before the name is looked up, so an
            ' unknown name is still added to the list.
            If Not Me.cboCmdAndParameters.Items.Contains(cmdText) Then
                Me.cboCmdAndParameters.Items.Add(cmdText)
            End If

            If macroManager.MacroExists(lMacroName) Then
                lMacro = macroManager.GetMacro(lMacroName)
            Else
                MessageBox.Show("Macro not found")
                Exit Sub
            End If

            Me.txtUnformattedBuffer.Text = ""
            ' The log box is forced on for the macro so its commands build a transcript, and the
            ' previous state is restored at the end; turning it on fires chkLog_CheckedChanged,
            ' which, if it was off, sets clearLogBeforeAppending for the next send.
            Dim bln_prev_chkLog_state As Boolean = Me.chkLog.Checked
            Me.chkLog.Checked = True

            If Me.chkLog.Checked Then
                If spoolText Then
                    If Me.sbSpool IsNot Nothing Then
                        Me.sbSpool.AppendLine(non_command_leader & "Start Macro [" & Me.cboCmdAndParameters.Text & "]")
                    End If
                    Dim strCurrentText As String = non_command_leader & "Start Macro [" & Me.cboCmdAndParameters.Text & "]"
                    If logData Then
                        If Not logStream Is Nothing Then
                            logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                            logStream.Flush()
                        End If
                    End If
                Else
                    If Me.txtFormattedBuffer.Text.Length > 0 Then
                        Me.txtFormattedBuffer.AppendText(non_command_leader & "Start Macro [" & Me.cboCmdAndParameters.Text & "]")
                        Me.txtFormattedBuffer.AppendText(vbCrLf)
                    Else
                        Me.txtFormattedBuffer.Text = non_command_leader & "Start Macro [" & Me.cboCmdAndParameters.Text & "]"
                        Me.txtFormattedBuffer.AppendText(vbCrLf)
                    End If
                    Dim strCurrentText As String = non_command_leader & "Start Macro [" & Me.cboCmdAndParameters.Text & "]"
                    If logData Then
                        If Not logStream Is Nothing Then
                            logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                            logStream.Flush()
                        End If
                    End If
                End If

            End If

            ' Commands run one after another through the unthreaded path, which reads each query
            ' reply before the next command is written.
            For Each itm As String In lMacro.cmds
                SendSingleUnthreadedCommand(itm)
            Next

            ' The end note mirrors the start note; outside a repeat, if the formatted box is empty
            ' at this point no end note is written.
            If Me.chkLog.Checked Then
                If spoolText Then
                    sbSpool.AppendLine(non_command_leader & "End Macro [" & Me.cboCmdAndParameters.Text & "]")
                    Dim strCurrentText As String = non_command_leader & "End Macro [" & Me.cboCmdAndParameters.Text & "]"
                    If logData Then
                        If Not logStream Is Nothing Then
                            logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                            logStream.Flush()
                        End If
                    End If
                ElseIf Me.txtFormattedBuffer.Text.Length > 0 Then
                    Me.txtFormattedBuffer.AppendText(non_command_leader & "End Macro [" & Me.cboCmdAndParameters.Text & "]")
                    Me.txtFormattedBuffer.AppendText(vbCrLf)
                    Dim strCurrentText As String = non_command_leader & "End Macro [" & Me.cboCmdAndParameters.Text & "]"
                    If logData Then
                        If Not logStream Is Nothing Then
                            logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                            logStream.Flush()
                        End If
                    End If
                End If
            End If
            ' Restores the user's log box setting; the macro reference itself is never sent to the
            ' device.
            Me.chkLog.Checked = bln_prev_chkLog_state
            Exit Sub
        End If

        ' Keeps a history of distinct sent commands in the drop-down.
        If Not Me.cboCmdAndParameters.Items.Contains(cmdText) Then
            Me.cboCmdAndParameters.Items.Add(cmdText)
        End If

        SendSingleCommand(cmdText)
    End Sub

    ''' <summary>
    ''' Starts a background read from the selected device unless one is already running; the reply
    ''' is delivered to ReadDoneCallback. Called by the Get Buffer button and after auto-query
    ''' sends.
    ''' </summary>
    Private Sub Read()
        If Me.ireadTh Is Nothing Then
            Exit Sub
        End If

        If Me.ireadTh IsNot Nothing Then
            If Me.ireadTh.blnReading Then
                Exit Sub
            End If
        End If

        SetBlinkingButton(Me.cmdGetBuffer)

        ' The reader gets the current path and index right before each start, so a change of
        ' device takes effect on the next read.
        Me.ireadTh.devPath = Me.devPath.Trim
        Me.ireadTh.devIdx = Me.devIdx
        Me.ireadTh.StartRead()

    End Sub

    ''' <summary>
    ''' Receives a reply and its status from the threaded reader, appends the reply to both boxes
    ''' and the log, and colours the error button from the 4 bit of status. Exceptions are
    ''' swallowed, so a failure while updating the UI does not reach the reader.
    ''' </summary>
    Private Sub ReadDoneCallback(ByVal txt As String, ByVal status As Integer)
        Try
            ' Called from the reader's thread: BeginInvoke queues the same method with the same
            ' arguments on the form's thread and returns at once; that second call takes the Else
            ' branch.
            If Me.InvokeRequired Then
                Dim d As New HID_SICL_threaded_iread.CallBackFunction(AddressOf ReadDoneCallback)
                Me.BeginInvoke(d, New Object() {txt, status})
            Else


                Dim StrBufferUnformatted As New System.Text.StringBuilder
                Dim StrBufferFormatted As New System.Text.StringBuilder
                ' Pretty format splits a multi-line reply at line feeds and turns commas into
                ' tabs, as in SendSingleUnthreadedCommand.
                If txt.Contains(vbLf) AndAlso chkPrettyFormat.Checked Then
                    Dim multilineBuffer() As String = txt.Split(CChar(vbLf))
                    Dim lineCntr As Long

                    If Not chkLog.Checked Then
                        StrBufferUnformatted.Append(txtUnformattedBuffer.Text & NxtCntrStrIn() & vbCrLf)
                        StrBufferFormatted.Append(txtFormattedBuffer.Text & CurCntrStrIn() & vbCrLf)
                        For lineCntr = 0 To multilineBuffer.Length - 1
                            StrBufferUnformatted.Append(multilineBuffer(lineCntr).Replace(",", CStr(vbTab)) & vbCrLf)
                            StrBufferFormatted.Append(multilineBuffer(lineCntr).Replace(",", CStr(vbTab)) & vbCrLf)
                        Next

                        txtUnformattedBuffer.Text = StrBufferUnformatted.ToString

                        Dim strCurrentText As String = StrBufferUnformatted.ToString
                        If logData Then
                            If Not logStream Is Nothing Then
                                logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                                logStream.Flush()
                            End If

                        End If
                        txtFormattedBuffer.Text = StrBufferFormatted.ToString
                    Else
                        ' Log box on: the header, then each row, is appended and logged one by
                        ' one.
                        txtUnformattedBuffer.Text &= NxtCntrStrIn() & vbCrLf
                        txtFormattedBuffer.AppendText(CurCntrStrIn() & vbCrLf)
                        For lineCntr = 0 To multilineBuffer.Length - 1
                            txtUnformattedBuffer.AppendText(multilineBuffer(lineCntr).Replace(",", CStr(vbTab)) & vbCrLf)
                            Dim strCurrentText As String = multilineBuffer(lineCntr).Replace(",", CStr(vbTab)) & vbCrLf
                            If logData Then
                                If Not logStream Is Nothing Then
                                    logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                                    logStream.Flush()
                                End If
                            End If
                            txtFormattedBuffer.AppendText(CStr(multilineBuffer(lineCntr).Replace(",", CStr(vbTab))))
                            txtFormattedBuffer.AppendText(vbCrLf)
                        Next
                    End If
                Else
                    ' Single-line reply with the log box off: the reply is trimmed of surrounding
                    ' white space and appended to the text of both boxes.
                    If Not Me.chkLog.Checked Then
                        Dim StrBufferUnformatted_Str As String = txtUnformattedBuffer.Text & NxtCntrStrIn() & txt.Trim
                        lblRead.Text = txt
                        txtUnformattedBuffer.Text = StrBufferUnformatted_Str
                        If logData Then
                            If Not logStream Is Nothing Then
                                logStream.WriteLine(StrBufferUnformatted_Str.Trim(CChar(vbNullChar)))
                                logStream.Flush()
                            End If
                        End If
                        txtFormattedBuffer.Text = txtFormattedBuffer.Text & CurCntrStrIn() & txt.Trim

                    Else
                        lblRead.Text = txt
                        Dim strCurrentText As String = NxtCntrStrIn() & txt.Trim
                        txtUnformattedBuffer.Text &= strCurrentText.Trim(CChar(vbNullChar))
                        If logData Then
                            If Not logStream Is Nothing Then
                                logStream.WriteLine(strCurrentText.Trim(CChar(vbNullChar)))
                                logStream.Flush()
                            End If
                        End If
                        txtFormattedBuffer.AppendText(CurCntrStrIn() & txt)
                        txtFormattedBuffer.AppendText(vbCrLf)
                    End If
                End If

                'set "syst:err?" to red on error
                If (status And 4) <> 0 Then
                    ' Tested as a bit mask: status 5 or 6 has the 4 bit set and turns the text
                    ' red, while status 3 does not and restores the normal text colour.
                    cmdSYST_ERR_QM.ForeColor = Color.Red
                Else
                    cmdSYST_ERR_QM.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                End If
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub
    ''' <summary>
    ''' Manual read for replies left on the device when auto-query is off.
    ''' </summary>
    Sub cmdGetBuffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Read()
    End Sub


    ''' <summary>
    ''' With auto-send on, Enter sends the command box text, Up jumps to the command picker and
    ''' Ctrl+T repeats a macro; with auto-send off only Up is handled.
    ''' </summary>
    Sub cboCmdAndParameters_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If Me.chkAutoSend.Checked Then
            If e.KeyCode = Keys.Enter Then
                Me.doneTyping = True
                SendCommand()
            ElseIf e.KeyCode = Keys.Up Then
                Me.txtSelectedCommand.Focus()
                e.Handled = True
            ElseIf e.Control And e.KeyCode = Keys.T Then
                If Me.cboCmdAndParameters.Text.Contains("#") Then
                    Dim myTimer As New Stopwatch
                    Dim strTempLine As String = vbCrLf & non_command_leader & Me.cboCmdAndParameters.Text & " will be repeated " & Me.udRepeatCnt.Value.ToString & " times"
                    Me.txtFormattedBuffer.AppendText(strTempLine & vbCrLf)
                    If logData Then
                        If Not logStream Is Nothing Then
                            logStream.WriteLine(strTempLine)
                            logStream.Flush()
                        End If
                    End If
                    Try
                        ' Spooling is turned on for the loop so each macro command lands in
                        ' sbSpool instead of being appended to the formatted box line by line.
                        Me.sbSpool = New System.Text.StringBuilder
                        Me.spoolText = True
                        myTimer.Start()
                        ' Calls SendCommand udRepeatCnt times, setting doneTyping before each call
                        ' because SendCommand clears it; with a count of 10 there are ten calls,
                        ' and the summary reports the total milliseconds measured by the
                        ' stopwatch.
                        For cntr As Integer = 1 To Decimal.ToInt32(Me.udRepeatCnt.Value)
                            doneTyping = True
                            SendCommand()
                        Next
                        myTimer.Stop()
                    Catch ex As Exception
                        'do nothing
                    Finally
                        ' Runs even if a send throws: spooling stops, the collected text and a
                        ' timing line are added to the formatted box and log, and the buffer is
                        ' released.
                        Me.spoolText = False
                        Me.txtFormattedBuffer.AppendText(Me.sbSpool.ToString)
                        Me.txtFormattedBuffer.AppendText(non_command_leader & Me.cboCmdAndParameters.Text & " was repeated " & Me.udRepeatCnt.Value.ToString & " times in " & Convert.ToString(myTimer.ElapsedMilliseconds) & " ms" & vbCrLf)
                        If logData Then
                            If Not logStream Is Nothing Then
                                logStream.WriteLine(non_command_leader & Me.cboCmdAndParameters.Text & " was repeated " & Me.udRepeatCnt.Value.ToString & " times in " & Convert.ToString(myTimer.ElapsedMilliseconds) & " ms" & vbCrLf)
                                logStream.Flush()
                            End If
                        End If
                        Me.sbSpool = Nothing
                    End Try
                Else
                    MessageBox.Show("Repeating commands applies only to macros. Create and/or select a macro and retry", "Repeat Macro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        ElseIf e.KeyCode = Keys.Up Then
            ' With auto-send off, Up still moves to the command picker.
            Me.txtSelectedCommand.Focus()


        End If


    End Sub
    ''' <summary>
    ''' Sends "SYST:ERR?" through the normal send button by swapping it into the command box and
    ''' then putting the user's text back; PerformClick runs the send synchronously, so the restore
    ''' happens after the send. The query also enters the command history. Skipped without a
    ''' selected device.
    ''' </summary>
    Public Sub cmdSYST_ERR_QM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim prevCmd As String = ""
        If devIdx = 0 Then
            Exit Sub
        End If

        'get syst:err? as an error string, containing the result and error code
        prevCmd = Me.cboCmdAndParameters.Text
        Me.cboCmdAndParameters.Text = "SYST:ERR?"
        Me.cmdSendCmd.PerformClick()
        Me.cboCmdAndParameters.Text = prevCmd
    End Sub
    ''' <summary>
    ''' Reads the index and path back from the text of the chosen entry.
    ''' </summary>
    Public Sub cboDeviceList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim parsedTokens() As String = Nothing
        If Me.cboDeviceList.Items.Count <= 0 OrElse Me.cboDeviceList.SelectedIndex < 0 Then Exit Sub

        parsedTokens = Me.cboDeviceList.SelectedItem.ToString.Split(CChar(","))
        ' Entries are built in cmdRefreshList_Click as "index, path, interface, type", so the
        ' first field is the 1-based device index; "3, ..." gives devIdx 3.
        devIdx = Integer.Parse(parsedTokens(0).Trim)
        ' devPath takes the fourth comma-separated field (index 3) of that entry.
        devPath = parsedTokens(3).Trim
    End Sub
    ''' <summary>
    ''' Rebuilds the device list from the interface: it refreshes, recounts and adds one line per
    ''' device whose details can be read. Also run from Load, from the device-change event and after
    ''' a failed write.
    ''' </summary>
    Public Sub cmdRefreshList_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ii As Long = 0
        Dim strPath As String = Nothing
        Dim strDevType As String = Nothing
        Dim lngIFC As Integer = 0
        Dim strDeviceDetails As New System.Text.StringBuilder

        ' Clearing the selection first makes SelectedIndexChanged fire with -1, which that handler
        ' ignores, so devIdx and devPath keep their previous values.
        Me.cboDeviceList.SelectedIndex = -1
        Me.cboDeviceList.Items.Clear()

        ' If the interface refresh fails, the list stays empty.
        If Not ifcSICL.irefresh() Then
            Exit Sub
        End If
        devCnt = Convert.ToInt64(ifcSICL.idevcount())

        'Search the device property info for the supporting device type
        For ii = 1 To devCnt
            ' Device indices run from 1 to devCnt; an index whose details cannot be read is left
            ' out, so with three devices and the second failing, the list holds entries 1 and 3.
            If Not ifcSICL.idevinfo(CInt(ii), strPath, lngIFC, strDevType) Then
                Continue For
            End If

            ' One StringBuilder is reused, cleared at the top of each pass.
            strDeviceDetails.Clear()
            strDeviceDetails.Append(ii.ToString)
            strDeviceDetails.Append(", ")
            strDeviceDetails.Append(strPath.TrimEnd())
            strDeviceDetails.Append(", ")
            strDeviceDetails.Append(lngIFC.ToString)
            strDeviceDetails.Append(", ")
            strDeviceDetails.Append(strDevType)
            Me.cboDeviceList.Items.Add(strDeviceDetails.ToString)

        Next ii

    End Sub

    ''' <summary>
    ''' Device arrival or removal reported by the interface rebuilds the list through the refresh
    ''' button.
    ''' </summary>
    Private Sub ifcSICL_DeviceAddedOrRemoved()
        cmdRefreshList.PerformClick()
    End Sub
    ''' <summary>
    ''' Grows both output boxes by one point up to MAX_FONT_SIZE in Consolas; at 20 the click does
    ''' nothing.
    ''' </summary>
    Public Sub cmdIncreaseFontSize_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myFont As Font = Nothing
        If Me.currFontSize < MAX_FONT_SIZE Then
            Me.currFontSize += 1
            myFont = New Font("Consolas", Me.currFontSize)
            Me.txtUnformattedBuffer.Font = myFont
            Me.txtFormattedBuffer.Font = myFont
            Me.txtUnformattedBuffer.Refresh()
            Me.txtFormattedBuffer.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Shrinks both output boxes by one point down to MIN_FONT_SIZE.
    ''' </summary>
    Public Sub cmdDecreaseFontSize_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myFont As Font = Nothing
        If Me.currFontSize > MIN_FONT_SIZE Then
            Me.currFontSize -= 1
            myFont = New Font("Consolas", Me.currFontSize)
            Me.txtUnformattedBuffer.Font = myFont
            Me.txtFormattedBuffer.Font = myFont
            Me.txtUnformattedBuffer.Refresh()
            Me.txtFormattedBuffer.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shows the about box with the driver description and version reported by the interface.
    ''' </summary>
    Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myAbout As frmAbout
        myAbout = New frmAbout()
        myAbout.DriverDescription = Convert.ToString(ifcSICL.ibdescription())
        myAbout.DriverVersion = Convert.ToString(ifcSICL.ibver())
        myAbout.SetText()
        myAbout.ShowDialog()
    End Sub
    ''' <summary>
    ''' Shared handler for the time-out menu: it checks only the clicked entry, shows its value and
    ''' passes it to the reader. The item's Tag holds the milliseconds; a Tag of "2000" shows "2000
    ''' ms".
    ''' </summary>
    Public Sub mnuTMO_1s_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim currMenuItagem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Me.mnuTMO_1s.Checked = (currMenuItagem Is Me.mnuTMO_1s)
        Me.mnuTMO_2s.Checked = (currMenuItagem Is Me.mnuTMO_2s)
        Me.mnuTMO_5s.Checked = (currMenuItagem Is Me.mnuTMO_5s)
        Me.mnuTMO_10s.Checked = (currMenuItagem Is Me.mnuTMO_10s)
        Me.mnuTMO_20s.Checked = (currMenuItagem Is Me.mnuTMO_20s)
        Me.mnuTMO_50s.Checked = (currMenuItagem Is Me.mnuTMO_50s)
        Me.mnuTMO_100s.Checked = (currMenuItagem Is Me.mnuTMO_100s)
        Me.mnuTMO_Disabled.Checked = (currMenuItagem Is Me.mnuTMO_Disabled)
        ' A Tag of 0 or less shows the item's own caption instead of a number.
        If Convert.ToInt32(currMenuItagem.Tag) > 0 Then
            Me.lblTMO.Text = currMenuItagem.Tag.ToString & " ms"
        Else
            Me.lblTMO.Text = currMenuItagem.Text
        End If

        Me.TMO_ms = Convert.ToInt32(currMenuItagem.Tag)
        ' Copied to the reader so later reads use it.
        Me.ireadTh.tmo_ms = Me.TMO_ms
    End Sub

    ''' <summary>
    ''' Sends "SYST:PRES" through the send button and restores the user's command text afterwards,
    ''' as cmdSYST_ERR_QM_Click does.
    ''' </summary>
    Public Sub cmdRST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim prevCmd As String = ""
        If devIdx = 0 Then
            Exit Sub
        End If

        prevCmd = Me.cboCmdAndParameters.Text
        Me.cboCmdAndParameters.Text = "SYST:PRES"
        Me.cmdSendCmd.PerformClick()
        Me.cboCmdAndParameters.Text = prevCmd
    End Sub

    ''' <summary>
    ''' Same pattern with "DCL".
    ''' </summary>
    Public Sub cmdDCL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim prevCmd As String = ""
        If devIdx = 0 Then
            Exit Sub
        End If

        prevCmd = Me.cboCmdAndParameters.Text
        Me.cboCmdAndParameters.Text = "DCL"
        Me.cmdSendCmd.PerformClick()
        Me.cboCmdAndParameters.Text = prevCmd

    End Sub
    ''' <summary>
    ''' Empties the command history drop-down; the picker list built from cmds is unaffected.
    ''' </summary>
    Public Sub cmdClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cboCmdAndParameters.Items.Clear()
    End Sub

    ''' <summary>
    ''' Returns focus to the command box after a history entry is picked, so Enter sends it.
    ''' </summary>
    Public Sub cboCmdAndParameters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cboCmdAndParameters.Focus()
    End Sub
    ''' <summary>
    ''' Copies the selected text of the formatted box, or all of it when nothing is selected.
    ''' </summary>
    Public Sub cmdCopyFormattedBuffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.txtFormattedBuffer.SelectionLength = 0 Then
            Clipboard.Clear()
            ' Clipboard.SetText rejects an empty string, so an empty box just leaves the clipboard
            ' cleared.
            If Me.txtFormattedBuffer.Text.Length > 0 Then
                Clipboard.SetText(Me.txtFormattedBuffer.Text)
            End If
        Else
            Clipboard.Clear()
            Clipboard.SetText(Me.txtFormattedBuffer.SelectedText)
        End If

    End Sub

    Public Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtFormattedBuffer.Clear()
    End Sub

    ''' <summary>
    ''' Toggles repeated sending; if no rate is chosen yet, index 4 is selected first, which sets
    ''' the interval to 500 ms through cboContinuousRate_SelectedIndexChanged while the timer is
    ''' still off.
    ''' </summary>
    Public Sub chkContinuous_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.cboContinuousRate.Enabled Then
            If Me.cboContinuousRate.SelectedIndex < 0 Then
                Me.cboContinuousRate.SelectedIndex = 4
            End If
        End If
        ' The timer is switched on or off to match the check box.
        Me.tmrContinuous.Enabled = Me.chkContinuous.Checked

    End Sub
    ''' <summary>
    ''' Resends the current command box text on each tick while the continuous box is checked.
    ''' </summary>
    Public Sub tmrContinuous_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Set before the check because SendCommand needs it; an unchecked box turns the timer off
        ' instead of sending.
        doneTyping = True
        If Not (Me.chkContinuous.Checked) Then
            Me.tmrContinuous.Enabled = False
            Exit Sub
        End If

        SendCommand()
    End Sub


    ''' <summary>
    ''' Timer intervals in ms by rate index 0 to 8: index 0 is 10000 ms, index 4 is 500 ms and index
    ''' 8 is 20 ms.
    ''' </summary>
    Private timerLatency() As Integer = {10000, 5000, 2000, 1000, 500, 200, 100, 50, 20}
    ''' <summary>
    ''' Applies the chosen interval; a running timer is stopped and restarted so the new interval
    ''' counts from now, and an idle timer stays off.
    ''' </summary>
    Public Sub cboContinuousRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me.tmrContinuous.Enabled Then
            Me.tmrContinuous.Enabled = False
            Me.tmrContinuous.Interval = timerLatency(Me.cboContinuousRate.SelectedIndex)
            Me.tmrContinuous.Enabled = True
        Else
            Me.tmrContinuous.Interval = timerLatency(Me.cboContinuousRate.SelectedIndex)
            Me.tmrContinuous.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Emptying the command box withdraws any pending permission to send.
    ''' </summary>
    Public Sub cboCmdAndParameters_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.cboCmdAndParameters.Text.Trim.Length = 0 Then
            Me.doneTyping = False
        End If
    End Sub

    ''' <summary>
    ''' Send button: permits one send, sends, then returns focus to the command box for the next
    ''' entry.
    ''' </summary>
    Public Sub cmdSendCmd_Click(sender As Object, e As EventArgs)
        doneTyping = True
        SendCommand()
        Me.cboCmdAndParameters.Focus()
    End Sub
    ''' <summary>
    ''' With auto-send on, Enter in the command box sends, so the Send and Clear buttons are taken
    ''' out of the tab order.
    ''' </summary>
    Public Sub chkAutoSend_CheckStateChanged(sender As Object, e As EventArgs)
        Me.cmdSendCmd.TabStop = Not Me.chkAutoSend.Checked
        Me.cmdClearList.TabStop = Not Me.chkAutoSend.Checked
    End Sub
    ''' <summary>
    ''' With auto-query on, reads start by themselves, so Get Buffer leaves the tab order.
    ''' </summary>
    Public Sub chkAutoQuery_CheckStateChanged(sender As Object, e As EventArgs)
        Me.cmdGetBuffer.TabStop = Not Me.chkAutoQuery.Checked
    End Sub
    ''' <summary>
    ''' Focus arriving on the toolbar is passed on to the device list.
    ''' </summary>
    Public Sub ToolStrip1_GotFocus(sender As Object, e As EventArgs)
        Me.cboDeviceList.Select()
    End Sub

    ''' <summary>
    ''' Reloads macros through the manager and lists their names in the macro drop-down, replacing
    ''' the old items.
    ''' </summary>
    Private Sub UpdateMacroList()
        Me.cboMacros.Items.Clear()
        Me.macroManager.LoadMacros()
        For Each lMacroName As String In Me.macroManager.MarcoNames
            Me.cboMacros.Items.Add(lMacroName)
        Next

    End Sub
    ''' <summary>
    ''' On first display it shrinks the drop-down button's font and sets its glyph, loads the macro
    ''' list and focuses the device list.
    ''' </summary>
    Public Sub frmTestHarness_Shown(sender As Object, e As EventArgs)
        Me.btnDropCommandList.Font = New Font(Me.btnDropCommandList.Font.Name, 7.0F)
        Me.btnDropCommandList.Text = ChrW(&HF082).ToString.Trim
        Me.UpdateMacroList()
        Me.cboDeviceList.Focus()
    End Sub
    ''' <summary>
    ''' Builds a macro from the selected formatted-box text. It runs only if the selection contains
    ''' a sent line, asks for a name without "#", takes the command after OUT_ARROW from each sent
    ''' line, and stores the macro after a Yes. Reply lines and notes carry no OUT_ARROW and are
    ''' skipped.
    ''' </summary>
    Public Sub CreateMacro(sender As Object, e As EventArgs)
        If Me.txtFormattedBuffer.SelectedText.Trim.Length > 0 AndAlso Me.txtFormattedBuffer.SelectedText.Trim.Contains(OUT_ARROW) Then
            ' Splitting on CR and LF separately leaves empty strings between them; those have no
            ' arrow and are skipped.
            Dim sep() As Char = {CChar(vbCr), CChar(vbLf)}
            Dim lines() As String = Me.txtFormattedBuffer.SelectedText.Split(sep)
            Dim tmpStr As New System.Text.StringBuilder
            Dim sep2() As String = Nothing
            Dim sep3() As String = {OUT_ARROW}
            Dim myMacro As New CMacros.MacroStruct

            ' InputBox returns an empty string when cancelled; it contains no "#", so processing
            ' continues with an empty name.
            Dim mName As String = InputBox("Enter macro name (cannont contain " & ChrW(34) & "#" & ChrW(34), "Create Macro")

            ' "#" is reserved because SendCommand treats any "#" in the command box as a macro
            ' reference.
            If mName.Contains("#") Then
                MessageBox.Show("Invalid name. Name cannot contain " & ChrW(34) & "#" & ChrW(34), "Create Macro Error", MessageBoxButtons.OK)
                Exit Sub
            End If

            myMacro = New CMacros.MacroStruct
            myMacro.name = mName.Trim

            For Each ln As String In lines
                If ln.Trim.Contains(OUT_ARROW) Then
                    ' "0000012 → *IDN?" splits into "0000012" and "*IDN?", and the second part is
                    ' added; a line with nothing after the arrow yields one part and is skipped.
                    sep2 = ln.Split(sep3, StringSplitOptions.RemoveEmptyEntries)
                    If sep2.GetUpperBound(0) > 0 Then
                        myMacro.AddCommand(sep2(1).Trim)
                    End If
                End If
            Next

            ' The macro is saved only on Yes; the list is reloaded either way.
            If MessageBox.Show("Add the following macro using the name " & ChrW(34) & myMacro.name & ChrW(34) & "?", "Add Macro", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Me.macroManager.AddThisMacro(myMacro)
            End If
            UpdateMacroList()

        End If
    End Sub
    ''' <summary>
    ''' Picking a macro puts "#name#" into the command box, which SendCommand recognises as a macro.
    ''' </summary>
    Public Sub cboMacros_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.cboMacros.SelectedItem Is Nothing Then
            Me.cboCmdAndParameters.Text = "#" & Me.cboMacros.Text & "#"
            Me.cboCmdAndParameters.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Deletes the selected macro through the manager, reloads the list and clears the selection.
    ''' </summary>
    Public Sub cmdDeleteMacro_Click(sender As Object, e As EventArgs)
        If Not Me.cboMacros.SelectedItem Is Nothing Then
            Me.macroManager.DeleteThisMacro(Me.cboMacros.SelectedItem.ToString)
            Me.UpdateMacroList()
            Me.cboMacros.SelectedItem = Nothing
            Me.cboMacros.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Enter in the macro box does the same as selecting an entry.
    ''' </summary>
    Public Sub cboMacros_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If Not Me.cboMacros.SelectedItem Is Nothing Then
                Me.cboCmdAndParameters.Text = "#" & Me.cboMacros.Text & "#"
                Me.cboCmdAndParameters.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Chooses a log file. If one is open, the user must answer Yes to close it; No or Cancel keeps
    ''' logging. A chosen file is only remembered: logging starts when Start is clicked.
    ''' </summary>
    Public Sub cmdLogFile_Click(sender As Object, e As EventArgs)
        If logStream IsNot Nothing Then
            If MessageBox.Show("You are currently logging data to:" & vbCrLf & vbCrLf & Me.logDataFile & vbCrLf & vbCrLf & "Do you wish to stop logging to this file and start logging to a new file?", "Log Data to File", MessageBoxButtons.YesNoCancel) <> DialogResult.Yes Then
                Exit Sub
            Else
                logData = False
                logDataFile = Nothing
                logStream.Close()
                logStream = Nothing
            End If
        End If

        ' The suggested name is the dialog's Tag prefix, the short date with "/", "\" and spaces
        ' turned into "_", then "__", the short time with ":" and spaces turned into "_", then
        ' "_", the current millisecond and ".txt"; a time of "10:05 AM" becomes "10_05_AM".
        Me.dlgSendDataToFile.FileName = Me.dlgSendDataToFile.Tag.ToString & System.DateTime.Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & System.DateTime.Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & DateTime.Now.Millisecond.ToString & ".txt"
        Me.dlgSendDataToFile.Title = "Set Log File Name"
        ' Cancelling the dialog after the earlier Yes leaves logging stopped with no file chosen.
        If Me.dlgSendDataToFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            logData = False
            If logStream IsNot Nothing Then
                logStream.Close()
                logStream = Nothing
            End If
            logDataFile = Me.dlgSendDataToFile.FileName
            If Not cmdLogFile_Click_MessageShownOnce Then
                cmdLogFile_Click_MessageShownOnce = True
                MessageBox.Show("To begin logging click the " & ChrW(34) & "Start" & ChrW(34) & " button", "Log Data", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens logDataFile for appending and turns logging on; refused while logging is already on.
    ''' </summary>
    Public Sub cmdStartLog_Click(sender As Object, e As EventArgs)
        If logData Then
            MessageBox.Show("You're already logging. To cease logging, click the " & ChrW(34) & "End" & ChrW(34) & " button", "Start Logging", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            ' With no file chosen or a path that cannot be opened, the writer fails and the catch
            ' shows the error with logging left off.
            logStream = New StreamWriter(logDataFile, True)
            logData = True
            ' The header line is written only to a new or empty file, so appending to an existing
            ' log does not repeat it.
            If logStream.BaseStream.Length = 0 Then
                logStream.WriteLine("Interactive I/O 1.0")
            End If
            logStream.Flush()
        Catch ex As Exception
            MessageBox.Show("File I/O Error", "Start Logging", MessageBoxButtons.OK, MessageBoxIcon.Error)
            logData = False
        End Try


    End Sub

    ''' <summary>
    ''' Flushes and closes the open log and turns logging off.
    ''' </summary>
    Public Sub cmdEndLog_Click(sender As Object, e As EventArgs)
        If logStream IsNot Nothing Then
            logStream.Flush()
            logStream.Close()
            logData = False
        End If

    End Sub
    ''' <summary>
    ''' Ctrl+C in the device list copies every entry to the clipboard, one per line; nothing is
    ''' copied when the list is empty.
    ''' </summary>
    Private Sub cboDeviceList_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.C AndAlso e.Control Then
            Dim strText As New System.Text.StringBuilder
            For Each itm As String In cboDeviceList.Items
                strText.Append(itm & vbCrLf)
            Next
            If strText.Length > 0 Then
                Clipboard.Clear()
                Clipboard.SetText(strText.ToString)
            End If
        End If
    End Sub
    '                                                                              *XYZ? Command List

    Private Sub LoadAllCommands()
        ' Replaces the picker items with the whole cmds list.
        Me.cmdList.Items.Clear()
        For Each cmdItm As String In cmds
            Me.cmdList.Items.Add(cmdItm)
        Next
    End Sub

    ''' <summary>
    ''' Keeps only commands that contain the typed text, compared in upper case after trimming;
    ''' "freq:st" matches "FREQ:STAR" and also "SENS1:FREQ:STOP?", since this is a substring test.
    ''' Empty text matches every command.
    ''' </summary>
    Private Sub LoadSomeCommands()

        Me.cmdList.Items.Clear()
        For Each cmdItm As String In cmds
            If cmdItm.Contains(Me.txtSelectedCommand.Text.ToUpper.Trim) Then
                Me.cmdList.Items.Add(cmdItm)
            End If
            ' Clearing the selection inside the loop leaves the list unselected after filtering.
            Me.cmdList.SelectedIndex = -1
        Next
        ' Brings the list in front of neighbouring controls.
        Me.cmdList.BringToFront()
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs)

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub TextBox1_SizeChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Enter in the picker copies the chosen command into the filter box and then into the command
    ''' box via SetCommandText.
    ''' </summary>
    Private Sub ListBox1_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            cmdList.SendToBack()
            cmdList.Visible = False
            txtSelectedCommand.Text = cmdList.SelectedItem.ToString
            SetCommandText()
        Else
            ' Up on the first item clears the selection and returns to the filter box.
            If cmdList.Focus AndAlso e.KeyCode = Keys.Up And cmdList.SelectedIndex = 0 Then
                cmdList.SelectedIndex = -1
                txtSelectedCommand.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A mouse pick copies the command into the filter box and hides the list; it reaches the
    ''' command box when Enter is pressed there.
    ''' </summary>
    Private Sub ListBox1_MouseClick(ByVal sender As Object, e As MouseEventArgs)
        If cmdList.SelectedIndex >= 0 Then
            cmdList.SendToBack()
            cmdList.Visible = False
            txtSelectedCommand.Text = cmdList.SelectedItem.ToString
        End If
    End Sub

    ''' <summary>
    ''' Copies the filter box text to the command box and focuses it for adding parameters and
    ''' sending.
    ''' </summary>
    Private Sub SetCommandText()
        cmdList.Visible = False
        cboCmdAndParameters.Text = txtSelectedCommand.Text
        cboCmdAndParameters.Focus()
    End Sub
    ''' <summary>
    ''' Toggles the picker. When opening, non-empty filter text loads the full list and empty text
    ''' goes through LoadSomeCommands, whose empty filter also matches everything; either way the
    ''' list is non-empty, so selecting index 0 is valid.
    ''' </summary>
    Private Sub btnDropCommandList_Click(sender As Object, e As EventArgs)
        If Not cmdList.Visible Then
            If txtSelectedCommand.Text.Trim.Length > 0 Then
                Me.LoadAllCommands()
            Else
                Me.LoadSomeCommands()
            End If
            cmdList.Visible = True
            cmdList.SelectedIndex = 0
            cmdList.Focus()
        Else
            cmdList.Visible = False
            txtSelectedCommand.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Down or Up opens the picker with its first item selected if it has items; Enter uses the
    ''' typed text as the command directly.
    ''' </summary>
    Private Sub txtSelectedCommand_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Up Then
            If cmdList.Items.Count > 0 Then
                cmdList.BringToFront()
                cmdList.Visible = True
                cmdList.Focus()
                If cmdList.SelectedIndex < 0 Then
                    cmdList.SelectedIndex = 0
                End If
            Else
                cmdList.SendToBack()
                cmdList.Visible = False
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            cmdList.SendToBack()
            cmdList.Visible = False
            SetCommandText()
        End If
    End Sub

    Private Sub txtSelectedCommand_TextChanged(sender As Object, e As EventArgs)
        ' Layout is suspended while the list is refilled and resumed afterwards.
        SuspendLayout()


        If Me.txtSelectedCommand.Text.Trim.Length > 0 Then
            LoadSomeCommands()
            ' With filter text, the list shows only when something matches; clearing the text
            ' refills it without changing its visibility.
            cmdList.Visible = cmdList.Items.Count > 0
        Else
            LoadAllCommands()
        End If


        ResumeLayout()
    End Sub

    Private Sub txtSelectedCommand_SizeChanged(sender As Object, e As EventArgs)
        ' Stretches the list from the filter box's left edge to the drop button's right edge.
        cmdList.Width = btnDropCommandList.Right - txtSelectedCommand.Left

    End Sub

    ''' <summary>
    ''' Entering the filter box refreshes the list for its current text.
    ''' </summary>
    Private Sub txtSelectedCommand_Enter(sender As Object, e As EventArgs)
        If Me.txtSelectedCommand.Text.Trim.Length > 0 Then
            LoadSomeCommands()

        Else
            LoadAllCommands()
        End If
    End Sub

    Private Sub txtSelectedCommand_Leave(sender As Object, e As EventArgs)
        ' Hides the list unless focus went into it, so moving from the box into the list keeps it
        ' open.
        If Not Me.cmdList.Focused Then
            Me.cmdList.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Turning the log box on schedules a clear of the formatted box on the next send; turning it
    ''' off does nothing here.
    ''' </summary>
    Private Sub chkLog_CheckedChanged(sender As Object, e As EventArgs)
        If Me.chkLog.Checked Then
            Me.clearLogBeforeAppending = True
        End If
    End Sub


End Class
End Namespace
