' Sends text commands to an instrument picked from a HID device list through the HID_SICL
' interface, and shows the traffic in two text boxes and a log file. Requests pass through
' SendCommand, which is gated by doneTyping and the reader's state. It then calls either
' SendSingleCommand, whose query replies return later through ReadDoneCallback, or
' SendSingleUnthreadedCommand, which waits for its reply in line. Macros captured from selected
' log text are saved to MACROS.INI by SaveMacros and read back by UpdateMacroList. Commands and
' replies share one counter, cmdCntr, while spoolText and logData decide where lines go.
Imports HID_SICL.HID_SICL

Public Class frmTestHarness

    ''' <summary>
    ''' Built in Load with the timeout progress bar, its label and bkWrkr, then handed to the
    ''' threaded reader's constructor, so it must exist before ireadTh is created.
    ''' </summary>
    Public bkTMOWkr As BackgroundTimeOutWorker

    ''' <summary>
    ''' Name of the index section of the macro file; SaveMacros writes it first, and UpdateMacroList
    ''' only parses a file whose first line contains it.
    ''' </summary>
    Friend Const MACROS_HEADER As String = "MACROS"
    ''' <summary>
    ''' Key that holds a count, used both in the index section (number of macros) and in each
    ''' macro's own section (number of commands); UpdateMacroList also recognises count lines by
    ''' searching for this text, so it must not appear in macro names or commands read as plain
    ''' lines.
    ''' </summary>
    Friend Const MACRO_CNT As String = "CNT"
    ''' <summary>
    ''' ANSI profile reader; it copies at most nSize characters into the StringBuilder, so the
    ''' builder needs at least that capacity before the call.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' ANSI profile writer used by SaveMacros; each call adds or replaces one key in one section,
    ''' and the LPStr marshalling passes Nothing as a null pointer, which the all-Nothing call at
    ''' the end of SaveMacros relies on.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' ANSI reader for an integer key; it returns nDefault when the section or key is missing.
    ''' </summary>
    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Int32, ByVal lpFileName As String) As Int32

    ''' <summary>
    ''' Both buffers' font size stays within 8 to 20 points; each font button moves currFontSize by
    ''' one point and does nothing at its bound.
    ''' </summary>
    Private Const MAX_FONT_SIZE As Long = 20
    Private Const MIN_FONT_SIZE As Long = 8
    Private currFontSize As Long = MIN_FONT_SIZE


    ''' <summary>
    ''' File name only; PrependPath places it in the per-user application data folder for saving,
    ''' loading and deleting.
    ''' </summary>
    Friend Const MACROS_FILE_NAME As String = "MACROS.INI"

    ''' <summary>
    ''' Seven-digit zero-padded counter format: cmdCntr 42 renders as 0000042, so numbers keep a
    ''' fixed width up to 9999999.
    ''' </summary>
    Friend Const CNTR_FMT_STR As String = "0000000"
    ''' <summary>
    ''' The in arrow marks replies and the out arrow marks commands in the buffers and the log file;
    ''' CreateMacro keeps only lines containing the out arrow, so changing it stops macro capture
    ''' from text logged earlier.
    ''' </summary>
    Friend Const IN_ARROW As String = " ← "
    Friend Const OUT_ARROW As String = " → "

    ''' <summary>
    ''' WithEvents so DeviceAddedOrRemoved can trigger a list refresh; created and initialised in
    ''' Load before the first refresh and closed in FormClosing.
    ''' </summary>
    Friend WithEvents ifcSICL As HID_SICL.HID_SICL.HID_SICL
    ''' <summary>
    ''' Eleven slots (0 to 10) for buttons painted green and waiting to be reset; slots fill from
    ''' index 0 and the blink tick stops at the first empty slot, so the array must stay packed from
    ''' the front.
    ''' </summary>
    Friend blinkingButton(0 To 10) As Button

    ''' <summary>
    ''' Device count from the last refresh; the refresh handler asks idevinfo for indices 1 to this
    ''' value.
    ''' </summary>
    Friend devCnt As Int64 = 0
    ''' <summary>
    ''' Index of the selected sensor, parsed from the first field of a device list entry; 0 means
    ''' none selected, which SendCommand and the SYST:ERR?, reset and DCL buttons test before
    ''' sending.
    ''' </summary>
    Friend devIdx As Integer = 0
    ''' <summary>
    ''' Fourth comma-separated field of the selected entry, trimmed; Read passes it to the threaded
    ''' reader and the unthreaded path copies it into modSimpleThreadedRead.
    ''' </summary>
    Friend devPath As String = Nothing
    ''' <summary>
    ''' One sequence number shared by commands and replies: the Nxt helpers advance it once per
    ''' event and the Cur helpers reuse that number for the other copies of the same event.
    ''' </summary>
    Friend cmdCntr As Int64 = 0

    ''' <summary>
    ''' Background reader; it calls ReadDoneCallback when a read ends, and its blnReading flag and
    ''' ThreadState decide whether SendCommand and Read may start anything new.
    ''' </summary>
    Friend ireadTh As HID_SICL_threaded_iread
    Friend ireadUnTh As HID_SICL_semi_unthreaded_iread

    ''' <summary>
    ''' Set by the first send attempted with no sensor selected, so the prompt appears once; later
    ''' sends without a sensor do nothing at all.
    ''' </summary>
    Friend bln_cboDeviceListDroppedOnce As Boolean = False
    Friend bln_cboCommandsDroppedOnce As Boolean = False

    'Default to 5 second time out (5000 ms)
    Public TMO_ms As Integer

    Public iwriteInProgress As Boolean
    Public ireadInProgress As Boolean
    ''' <summary>
    ''' One-shot permission for SendCommand: every caller sets it True first, SendCommand clears it
    ''' on entry, and emptying the command box clears it too, so one request sends at most once.
    ''' </summary>
    Public doneTyping As Boolean = False


    ''' <summary>
    ''' While True, the unthreaded path puts Log All lines into sbSpool instead of the text box; the
    ''' Ctrl+T macro repeat creates the builder, sets the flag and empties the builder into both
    ''' buffers when it ends.
    ''' </summary>
    Friend spoolText As Boolean = False
    Friend sbSpool As System.Text.StringBuilder

    ''' <summary>
    ''' Makes the next SendCommand use the unthreaded send that waits for its reply; SendCommand
    ''' resets it after each send, so the single-command repeat loop sets it again on every pass.
    ''' </summary>
    Friend blnSingleRepeatingCmd As Boolean = False

    Private unthreadedReadThread As System.Threading.Thread
    ''' <summary>
    ''' Reply text and status of the last unthreaded read; SendSingleUnthreadedCommand copies both
    ''' right after SimpleThreadedRead returns, and a nonzero reason turns the SYST:ERR? button red.
    ''' </summary>
    Friend unthreadedReadReturnBuff As String
    Friend unthreadedReadReturnReason As Integer


    ''' <summary>
    ''' Macros keyed by name in a VB Collection, whose key lookups ignore case; filled from
    ''' MACROS.INI by UpdateMacroList, extended by CreateMacro and written back by SaveMacros.
    ''' </summary>
    Public macros As Collection
    ''' <summary>
    ''' Macro file text split on carriage returns only; every element after the first still begins
    ''' with the line feed of its CRLF pair, which the Contains, Split and Trim calls in
    ''' UpdateMacroList work around.
    ''' </summary>
    Public txtLines As String()

    ''' <summary>
    ''' Alphabetical SCPI-style command mnemonics offered by the command picker; entries ending in ?
    ''' are queries. LoadSomeCommands filters this list by substring, and the send paths treat any
    ''' text containing ? as a query that needs a read.
    ''' </summary>
    Private cmds() As String = {"*CLS",
                                "*DDT",
                                "*DDT?",
                                "*ESE",
                                "*ESE?",
                                "*ESR?",
                                "*IDN?",
                                "*OPC",
                                "*OPC?",
                                "*OPT?",
                                "*RCL",
                                "*RST",
                                "*SAV",
                                "*SRE",
                                "*SRE?",
                                "*STB?",
                                "*TRG",
                                "*TST?",
                                "*WAI",
                                "ABOR",
                                "ABOR1",
                                "AVER",
                                "AVER:COUN",
                                "AVER:COUN:AUTO",
                                "AVER:COUN:AUTO?",
                                "AVER:COUN?",
                                "AVER:SDET",
                                "AVER:SDET?",
                                "AVER:STAT",
                                "AVER:STAT?",
                                "AVER?",
                                "BUFF:COUN",
                                "BUFF:COUN?",
                                "CAL",
                                "CAL:ALL",
                                "CAL:ALL?",
                                "CAL:ZERO:AUTO",
                                "CAL:ZERO:AUTO?",
                                "CAL:ZERO:NORM:AUTO",
                                "CAL:ZERO:NORM:AUTO?",
                                "CAL:ZERO:TYPE",
                                "CAL:ZERO:TYPE?",
                                "CAL?",
                                "CAL1",
                                "CAL1:ALL",
                                "CAL1:ALL?",
                                "CAL1:ZERO:AUTO",
                                "CAL1:ZERO:AUTO?",
                                "CAL1:ZERO:NORM:AUTO",
                                "CAL1:ZERO:NORM:AUTO?",
                                "CAL1:ZERO:TYPE",
                                "CAL1:ZERO:TYPE?",
                                "CAL1?",
                                "CALC:FEED",
                                "CALC:FEED?",
                                "CALC:FEED1",
                                "CALC:FEED1?",
                                "CALC:LIM:CLE",
                                "CALC:LIM:CLE:AUTO",
                                "CALC:LIM:CLE:AUTO?",
                                "CALC:LIM:CLE:IMM",
                                "CALC:LIM:FAIL?",
                                "CALC:LIM:FCO?",
                                "CALC:LIM:LOW",
                                "CALC:LIM:LOW:DATA",
                                "CALC:LIM:LOW:DATA?",
                                "CALC:LIM:LOW?",
                                "CALC:LIM:STAT",
                                "CALC:LIM:STAT?",
                                "CALC:LIM:UPP",
                                "CALC:LIM:UPP:DATA",
                                "CALC:LIM:UPP:DATA?",
                                "CALC:LIM:UPP?",
                                "CALC:MATH",
                                "CALC:MATH:CAT?",
                                "CALC:MATH:EXPR",
                                "CALC:MATH:EXPR:CAT?",
                                "CALC:MATH:EXPR?",
                                "CALC:MATH?",
                                "CALC:PHOL:CLE",
                                "CALC1:FEED",
                                "CALC1:FEED?",
                                "CALC1:FEED1",
                                "CALC1:FEED1?",
                                "CALC1:LIM:CLE",
                                "CALC1:LIM:CLE:AUTO",
                                "CALC1:LIM:CLE:AUTO?",
                                "CALC1:LIM:CLE:IMM",
                                "CALC1:LIM:FAIL?",
                                "CALC1:LIM:FCO?",
                                "CALC1:LIM:LOW",
                                "CALC1:LIM:LOW:DATA",
                                "CALC1:LIM:LOW:DATA?",
                                "CALC1:LIM:LOW?",
                                "CALC1:LIM:STAT",
                                "CALC1:LIM:STAT?",
                                "CALC1:LIM:UPP",
                                "CALC1:LIM:UPP:DATA",
                                "CALC1:LIM:UPP:DATA?",
                                "CALC1:LIM:UPP?",
                                "CALC1:MATH",
                                "CALC1:MATH:CAT?",
                                "CALC1:MATH:EXPR",
                                "CALC1:MATH:EXPR:CAT?",
                                "CALC1:MATH:EXPR?",
                                "CALC1:MATH?",
                                "CALC1:PHOL:CLE",
                                "CONF",
                                "CONF:AC",
                                "CONF:POW",
                                "CONF:POW:AC",
                                "CONF:SCAL",
                                "CONF:SCAL:AC",
                                "CONF:SCAL:POW",
                                "CONF:SCAL:POW:AC",
                                "CONF?",
                                "CONF1",
                                "CONF1:AC",
                                "CONF1:POW",
                                "CONF1:POW:AC",
                                "CONF1:SCAL",
                                "CONF1:SCAL:AC",
                                "CONF1:SCAL:POW",
                                "CONF1:SCAL:POW:AC",
                                "CONF1?",
                                "CORR:CSET",
                                "CORR:CSET:SEL",
                                "CORR:CSET:SEL?",
                                "CORR:CSET:STAT",
                                "CORR:CSET:STAT?",
                                "CORR:CSET?",
                                "CORR:CSET1",
                                "CORR:CSET1:SEL",
                                "CORR:CSET1:SEL?",
                                "CORR:CSET1:STAT",
                                "CORR:CSET1:STAT?",
                                "CORR:CSET1?",
                                "CORR:CSET2",
                                "CORR:CSET2:SEL",
                                "CORR:CSET2:SEL?",
                                "CORR:CSET2:STAT",
                                "CORR:CSET2:STAT?",
                                "CORR:CSET2?",
                                "CORR:DCYC",
                                "CORR:DCYC:INP",
                                "CORR:DCYC:INP:MAGN",
                                "CORR:DCYC:INP:MAGN?",
                                "CORR:DCYC:INP?",
                                "CORR:DCYC:MAGN",
                                "CORR:DCYC:MAGN?",
                                "CORR:DCYC:STAT",
                                "CORR:DCYC:STAT?",
                                "CORR:DCYC?",
                                "CORR:FDOF:INP:MAGN?",
                                "CORR:FDOF:INP?",
                                "CORR:FDOF:MAGN?",
                                "CORR:FDOF?",
                                "CORR:GAIN2",
                                "CORR:GAIN2:INP",
                                "CORR:GAIN2:INP:MAGN",
                                "CORR:GAIN2:INP:MAGN?",
                                "CORR:GAIN2:INP?",
                                "CORR:GAIN2:MAGN",
                                "CORR:GAIN2:MAGN?",
                                "CORR:GAIN2:STAT",
                                "CORR:GAIN2:STAT?",
                                "CORR:GAIN2?",
                                "CORR:GAIN3",
                                "CORR:GAIN3:INP",
                                "CORR:GAIN3:INP:MAGN",
                                "CORR:GAIN3:INP:MAGN?",
                                "CORR:GAIN3:INP?",
                                "CORR:GAIN3:MAGN",
                                "CORR:GAIN3:MAGN?",
                                "CORR:GAIN3:STAT",
                                "CORR:GAIN3:STAT?",
                                "CORR:GAIN3?",
                                "CORR:GAIN4:INP:MAGN?",
                                "CORR:GAIN4:INP?",
                                "CORR:GAIN4:MAGN?",
                                "CORR:GAIN4?",
                                "DCL",
                                "DET:FUNC",
                                "DET:FUNC?",
                                "FETC:AC?",
                                "FETC:POW:AC?",
                                "FETC:POW?",
                                "FETC:SCAL:AC?",
                                "FETC:SCAL:POW:AC?",
                                "FETC:SCAL:POW?",
                                "FETC:SCAL?",
                                "FETC?",
                                "FETC1:AC?",
                                "FETC1:POW:AC?",
                                "FETC1:POW?",
                                "FETC1:SCAL:AC?",
                                "FETC1:SCAL:POW:AC?",
                                "FETC1:SCAL:POW?",
                                "FETC1:SCAL?",
                                "FETC1?",
                                "FORM",
                                "FORM:BORD",
                                "FORM:BORD?",
                                "FORM:DATA",
                                "FORM:DATA?",
                                "FORM:READ",
                                "FORM:READ:BORD",
                                "FORM:READ:BORD?",
                                "FORM:READ:DATA",
                                "FORM:READ:DATA?",
                                "FORM:READ?",
                                "FORM?",
                                "FREQ",
                                "FREQ:CW",
                                "FREQ:CW:STAR",
                                "FREQ:CW:STAR?",
                                "FREQ:CW:STEP",
                                "FREQ:CW:STEP?",
                                "FREQ:CW:STOP",
                                "FREQ:CW:STOP?",
                                "FREQ:CW?",
                                "FREQ:FIX",
                                "FREQ:FIX:STAR",
                                "FREQ:FIX:STAR?",
                                "FREQ:FIX:STEP",
                                "FREQ:FIX:STEP?",
                                "FREQ:FIX:STOP",
                                "FREQ:FIX:STOP?",
                                "FREQ:FIX?",
                                "FREQ:STAR",
                                "FREQ:STAR?",
                                "FREQ:STEP",
                                "FREQ:STEP?",
                                "FREQ:STOP",
                                "FREQ:STOP?",
                                "FREQ?",
                                "INIT",
                                "INIT:ALL",
                                "INIT:CONT",
                                "INIT:CONT:ALL",
                                "INIT:CONT:ALL?",
                                "INIT:CONT:SEQ",
                                "INIT:CONT:SEQ?",
                                "INIT:CONT:SEQ1",
                                "INIT:CONT:SEQ1?",
                                "INIT:CONT?",
                                "INIT:IMM",
                                "INIT:IMM:ALL",
                                "INIT:IMM:SEQ",
                                "INIT:IMM:SEQ1",
                                "INIT:SEQ",
                                "INIT:SEQ1",
                                "INIT1",
                                "INIT1:ALL",
                                "INIT1:CONT",
                                "INIT1:CONT:ALL",
                                "INIT1:CONT:ALL?",
                                "INIT1:CONT:SEQ",
                                "INIT1:CONT:SEQ?",
                                "INIT1:CONT:SEQ1",
                                "INIT1:CONT:SEQ1?",
                                "INIT1:CONT?",
                                "INIT1:IMM",
                                "INIT1:IMM:ALL",
                                "INIT1:IMM:SEQ",
                                "INIT1:IMM:SEQ1",
                                "INIT1:SEQ",
                                "INIT1:SEQ1",
                                "INP:TRIG:IMP",
                                "INP:TRIG:IMP?",
                                "MEAS:AC?",
                                "MEAS:POW:AC?",
                                "MEAS:POW?",
                                "MEAS:SCAL:AC?",
                                "MEAS:SCAL:POW:AC?",
                                "MEAS:SCAL:POW?",
                                "MEAS:SCAL?",
                                "MEAS?",
                                "MEAS1:AC?",
                                "MEAS1:POW:AC?",
                                "MEAS1:POW?",
                                "MEAS1:SCAL:AC?",
                                "MEAS1:SCAL:POW:AC?",
                                "MEAS1:SCAL:POW?",
                                "MEAS1:SCAL?",
                                "MEAS1?",
                                "MEM:CAT:ALL?",
                                "MEM:CAT:STAT?",
                                "MEM:CAT:TABL?",
                                "MEM:CAT?",
                                "MEM:CLE",
                                "MEM:CLE:NAME",
                                "MEM:CLE:TABL",
                                "MEM:FREE:ALL?",
                                "MEM:FREE:STAT?",
                                "MEM:FREE:TABL?",
                                "MEM:FREE?",
                                "MEM:NST?",
                                "MEM:STAT:CAT?",
                                "MEM:STAT:DEF",
                                "MEM:STAT:DEF?",
                                "MEM:TABL:FREQ",
                                "MEM:TABL:FREQ:POIN?",
                                "MEM:TABL:FREQ?",
                                "MEM:TABL:GAIN",
                                "MEM:TABL:GAIN:MAGN",
                                "MEM:TABL:GAIN:MAGN:POIN?",
                                "MEM:TABL:GAIN:MAGN?",
                                "MEM:TABL:GAIN:POIN?",
                                "MEM:TABL:GAIN?",
                                "MEM:TABL:MOVE",
                                "MEM:TABL:SEL",
                                "MEM:TABL:SEL?",
                                "MRAT",
                                "MRAT?",
                                "OUTP:REC:FEED",
                                "OUTP:REC:FEED?",
                                "OUTP:REC:LIM:LOW",
                                "OUTP:REC:LIM:LOW?",
                                "OUTP:REC:LIM:UPP",
                                "OUTP:REC:LIM:UPP?",
                                "OUTP:REC:STAT",
                                "OUTP:REC:STAT?",
                                "OUTP:REC1:FEED",
                                "OUTP:REC1:FEED?",
                                "OUTP:REC1:LIM:LOW",
                                "OUTP:REC1:LIM:LOW?",
                                "OUTP:REC1:LIM:UPP",
                                "OUTP:REC1:LIM:UPP?",
                                "OUTP:REC1:STAT",
                                "OUTP:REC1:STAT?",
                                "OUTP:TRIG",
                                "OUTP:TRIG:SLOP",
                                "OUTP:TRIG:SLOP?",
                                "OUTP:TRIG:STAT",
                                "OUTP:TRIG:STAT?",
                                "OUTP:TRIG?",
                                "POW:AC:RANG",
                                "POW:AC:RANG:AUTO",
                                "POW:AC:RANG:AUTO?",
                                "POW:AC:RANG?",
                                "READ:AC?",
                                "READ:POW:AC?",
                                "READ:POW?",
                                "READ:SCAL:AC?",
                                "READ:SCAL:POW:AC?",
                                "READ:SCAL:POW?",
                                "READ:SCAL?",
                                "READ?",
                                "READ1:AC?",
                                "READ1:POW:AC?",
                                "READ1:POW?",
                                "READ1:SCAL:AC?",
                                "READ1:SCAL:POW:AC?",
                                "READ1:SCAL:POW?",
                                "READ1:SCAL?",
                                "READ1?",
                                "SENS:AVER",
                                "SENS:AVER:COUN",
                                "SENS:AVER:COUN:AUTO",
                                "SENS:AVER:COUN:AUTO?",
                                "SENS:AVER:COUN?",
                                "SENS:AVER:SDET",
                                "SENS:AVER:SDET?",
                                "SENS:AVER:STAT",
                                "SENS:AVER:STAT?",
                                "SENS:AVER?",
                                "SENS:BUFF:COUN",
                                "SENS:BUFF:COUN?",
                                "SENS:CORR:CSET",
                                "SENS:CORR:CSET:SEL",
                                "SENS:CORR:CSET:SEL?",
                                "SENS:CORR:CSET:STAT",
                                "SENS:CORR:CSET:STAT?",
                                "SENS:CORR:CSET?",
                                "SENS:CORR:CSET1",
                                "SENS:CORR:CSET1:SEL",
                                "SENS:CORR:CSET1:SEL?",
                                "SENS:CORR:CSET1:STAT",
                                "SENS:CORR:CSET1:STAT?",
                                "SENS:CORR:CSET1?",
                                "SENS:CORR:CSET2",
                                "SENS:CORR:CSET2:SEL",
                                "SENS:CORR:CSET2:SEL?",
                                "SENS:CORR:CSET2:STAT",
                                "SENS:CORR:CSET2:STAT?",
                                "SENS:CORR:CSET2?",
                                "SENS:CORR:DCYC",
                                "SENS:CORR:DCYC:INP",
                                "SENS:CORR:DCYC:INP:MAGN",
                                "SENS:CORR:DCYC:INP:MAGN?",
                                "SENS:CORR:DCYC:INP?",
                                "SENS:CORR:DCYC:MAGN",
                                "SENS:CORR:DCYC:MAGN?",
                                "SENS:CORR:DCYC:STAT",
                                "SENS:CORR:DCYC:STAT?",
                                "SENS:CORR:DCYC?",
                                "SENS:CORR:FDOF:INP:MAGN?",
                                "SENS:CORR:FDOF:INP?",
                                "SENS:CORR:FDOF:MAGN?",
                                "SENS:CORR:FDOF?",
                                "SENS:CORR:GAIN2",
                                "SENS:CORR:GAIN2:INP",
                                "SENS:CORR:GAIN2:INP:MAGN",
                                "SENS:CORR:GAIN2:INP:MAGN?",
                                "SENS:CORR:GAIN2:INP?",
                                "SENS:CORR:GAIN2:MAGN",
                                "SENS:CORR:GAIN2:MAGN?",
                                "SENS:CORR:GAIN2:STAT",
                                "SENS:CORR:GAIN2:STAT?",
                                "SENS:CORR:GAIN2?",
                                "SENS:CORR:GAIN3",
                                "SENS:CORR:GAIN3:INP",
                                "SENS:CORR:GAIN3:INP:MAGN",
                                "SENS:CORR:GAIN3:INP:MAGN?",
                                "SENS:CORR:GAIN3:INP?",
                                "SENS:CORR:GAIN3:MAGN",
                                "SENS:CORR:GAIN3:MAGN?",
                                "SENS:CORR:GAIN3:STAT",
                                "SENS:CORR:GAIN3:STAT?",
                                "SENS:CORR:GAIN3?",
                                "SENS:CORR:GAIN4:INP:MAGN?",
                                "SENS:CORR:GAIN4:INP?",
                                "SENS:CORR:GAIN4:MAGN?",
                                "SENS:CORR:GAIN4?",
                                "SENS:DET:FUNC",
                                "SENS:DET:FUNC?",
                                "SENS:FREQ",
                                "SENS:FREQ:CW",
                                "SENS:FREQ:CW:STAR",
                                "SENS:FREQ:CW:STAR?",
                                "SENS:FREQ:CW:STEP",
                                "SENS:FREQ:CW:STEP?",
                                "SENS:FREQ:CW:STOP",
                                "SENS:FREQ:CW:STOP?",
                                "SENS:FREQ:CW?",
                                "SENS:FREQ:FIX",
                                "SENS:FREQ:FIX:STAR",
                                "SENS:FREQ:FIX:STAR?",
                                "SENS:FREQ:FIX:STEP",
                                "SENS:FREQ:FIX:STEP?",
                                "SENS:FREQ:FIX:STOP",
                                "SENS:FREQ:FIX:STOP?",
                                "SENS:FREQ:FIX?",
                                "SENS:FREQ:STAR",
                                "SENS:FREQ:STAR?",
                                "SENS:FREQ:STEP",
                                "SENS:FREQ:STEP?",
                                "SENS:FREQ:STOP",
                                "SENS:FREQ:STOP?",
                                "SENS:FREQ?",
                                "SENS:MRAT",
                                "SENS:MRAT?",
                                "SENS:POW:AC:RANG",
                                "SENS:POW:AC:RANG:AUTO",
                                "SENS:POW:AC:RANG:AUTO?",
                                "SENS:POW:AC:RANG?",
                                "SENS:SPE",
                                "SENS:SPE?",
                                "SENS:SWE:OFFS:TIME",
                                "SENS:SWE:OFFS:TIME?",
                                "SENS:SWE:TIME",
                                "SENS:SWE:TIME?",
                                "SENS:SWE1:OFFS:TIME",
                                "SENS:SWE1:OFFS:TIME?",
                                "SENS:SWE1:TIME",
                                "SENS:SWE1:TIME?",
                                "SENS:TEMP?",
                                "SENS:TRAC:DATA?",
                                "SENS:TRAC:OFFS:TIME",
                                "SENS:TRAC:OFFS:TIME?",
                                "SENS:TRAC:STAT",
                                "SENS:TRAC:STAT?",
                                "SENS:TRAC:TIME",
                                "SENS:TRAC:TIME?",
                                "SENS:TRAC:UNIT",
                                "SENS:TRAC:UNIT?",
                                "SENS:TRAC?",
                                "SENS:TRAC1:DATA?",
                                "SENS:TRAC1:STAT",
                                "SENS:TRAC1:STAT?",
                                "SENS:TRAC1:UNIT",
                                "SENS:TRAC1:UNIT?",
                                "SENS:TRAC1?",
                                "SENS1:AVER",
                                "SENS1:AVER:COUN",
                                "SENS1:AVER:COUN:AUTO",
                                "SENS1:AVER:COUN:AUTO?",
                                "SENS1:AVER:COUN?",
                                "SENS1:AVER:SDET",
                                "SENS1:AVER:SDET?",
                                "SENS1:AVER:STAT",
                                "SENS1:AVER:STAT?",
                                "SENS1:AVER?",
                                "SENS1:BUFF:COUN",
                                "SENS1:BUFF:COUN?",
                                "SENS1:CORR:CSET",
                                "SENS1:CORR:CSET:SEL",
                                "SENS1:CORR:CSET:SEL?",
                                "SENS1:CORR:CSET:STAT",
                                "SENS1:CORR:CSET:STAT?",
                                "SENS1:CORR:CSET?",
                                "SENS1:CORR:CSET1",
                                "SENS1:CORR:CSET1:SEL",
                                "SENS1:CORR:CSET1:SEL?",
                                "SENS1:CORR:CSET1:STAT",
                                "SENS1:CORR:CSET1:STAT?",
                                "SENS1:CORR:CSET1?",
                                "SENS1:CORR:CSET2",
                                "SENS1:CORR:CSET2:SEL",
                                "SENS1:CORR:CSET2:SEL?",
                                "SENS1:CORR:CSET2:STAT",
                                "SENS1:CORR:CSET2:STAT?",
                                "SENS1:CORR:CSET2?",
                                "SENS1:CORR:DCYC",
                                "SENS1:CORR:DCYC:INP",
                                "SENS1:CORR:DCYC:INP:MAGN",
                                "SENS1:CORR:DCYC:INP:MAGN?",
                                "SENS1:CORR:DCYC:INP?",
                                "SENS1:CORR:DCYC:MAGN",
                                "SENS1:CORR:DCYC:MAGN?",
                                "SENS1:CORR:DCYC:STAT",
                                "SENS1:CORR:DCYC:STAT?",
                                "SENS1:CORR:DCYC?",
                                "SENS1:CORR:FDOF:INP:MAGN?",
                                "SENS1:CORR:FDOF:INP?",
                                "SENS1:CORR:FDOF:MAGN?",
                                "SENS1:CORR:FDOF?",
                                "SENS1:CORR:GAIN2",
                                "SENS1:CORR:GAIN2:INP",
                                "SENS1:CORR:GAIN2:INP:MAGN",
                                "SENS1:CORR:GAIN2:INP:MAGN?",
                                "SENS1:CORR:GAIN2:INP?",
                                "SENS1:CORR:GAIN2:MAGN",
                                "SENS1:CORR:GAIN2:MAGN?",
                                "SENS1:CORR:GAIN2:STAT",
                                "SENS1:CORR:GAIN2:STAT?",
                                "SENS1:CORR:GAIN2?",
                                "SENS1:CORR:GAIN3",
                                "SENS1:CORR:GAIN3:INP",
                                "SENS1:CORR:GAIN3:INP:MAGN",
                                "SENS1:CORR:GAIN3:INP:MAGN?",
                                "SENS1:CORR:GAIN3:INP?",
                                "SENS1:CORR:GAIN3:MAGN",
                                "SENS1:CORR:GAIN3:MAGN?",
                                "SENS1:CORR:GAIN3:STAT",
                                "SENS1:CORR:GAIN3:STAT?",
                                "SENS1:CORR:GAIN3?",
                                "SENS1:CORR:GAIN4:INP:MAGN?",
                                "SENS1:CORR:GAIN4:INP?",
                                "SENS1:CORR:GAIN4:MAGN?",
                                "SENS1:CORR:GAIN4?",
                                "SENS1:DET:FUNC",
                                "SENS1:DET:FUNC?",
                                "SENS1:FREQ",
                                "SENS1:FREQ:CW",
                                "SENS1:FREQ:CW:STAR",
                                "SENS1:FREQ:CW:STAR?",
                                "SENS1:FREQ:CW:STEP",
                                "SENS1:FREQ:CW:STEP?",
                                "SENS1:FREQ:CW:STOP",
                                "SENS1:FREQ:CW:STOP?",
                                "SENS1:FREQ:CW?",
                                "SENS1:FREQ:FIX",
                                "SENS1:FREQ:FIX:STAR",
                                "SENS1:FREQ:FIX:STAR?",
                                "SENS1:FREQ:FIX:STEP",
                                "SENS1:FREQ:FIX:STEP?",
                                "SENS1:FREQ:FIX:STOP",
                                "SENS1:FREQ:FIX:STOP?",
                                "SENS1:FREQ:FIX?",
                                "SENS1:FREQ:STAR",
                                "SENS1:FREQ:STAR?",
                                "SENS1:FREQ:STEP",
                                "SENS1:FREQ:STEP?",
                                "SENS1:FREQ:STOP",
                                "SENS1:FREQ:STOP?",
                                "SENS1:FREQ?",
                                "SENS1:MRAT",
                                "SENS1:MRAT?",
                                "SENS1:POW:AC:RANG",
                                "SENS1:POW:AC:RANG:AUTO",
                                "SENS1:POW:AC:RANG:AUTO?",
                                "SENS1:POW:AC:RANG?",
                                "SENS1:SPE",
                                "SENS1:SPE?",
                                "SENS1:SWE:OFFS:TIME",
                                "SENS1:SWE:OFFS:TIME?",
                                "SENS1:SWE:TIME",
                                "SENS1:SWE:TIME?",
                                "SENS1:SWE1:OFFS:TIME",
                                "SENS1:SWE1:OFFS:TIME?",
                                "SENS1:SWE1:TIME",
                                "SENS1:SWE1:TIME?",
                                "SENS1:TEMP?",
                                "SENS1:TRAC:DATA?",
                                "SENS1:TRAC:OFFS:TIME",
                                "SENS1:TRAC:OFFS:TIME?",
                                "SENS1:TRAC:STAT",
                                "SENS1:TRAC:STAT?",
                                "SENS1:TRAC:TIME",
                                "SENS1:TRAC:TIME?",
                                "SENS1:TRAC:UNIT",
                                "SENS1:TRAC:UNIT?",
                                "SENS1:TRAC?",
                                "SENS1:TRAC1:DATA?",
                                "SENS1:TRAC1:STAT",
                                "SENS1:TRAC1:STAT?",
                                "SENS1:TRAC1:UNIT",
                                "SENS1:TRAC1:UNIT?",
                                "SENS1:TRAC1?",
                                "SERV:BIST:TRIG:LEV:STAT?",
                                "SERV:OPT",
                                "SERV:OPT?",
                                "SERV:SENS:CDAT?",
                                "SERV:SENS:CDUE",
                                "SERV:SENS:CDUE?",
                                "SERV:SENS:CORR:STAT",
                                "SERV:SENS:CORR:STAT?",
                                "SERV:SENS:CPL",
                                "SERV:SENS:CPL?",
                                "SERV:SENS:FREQ:MAX?",
                                "SERV:SENS:FREQ:MIN?",
                                "SERV:SENS:POW:AVER:MAX?",
                                "SERV:SENS:POW:PEAK:MAX?",
                                "SERV:SENS:POW:USAB:MAX?",
                                "SERV:SENS:POW:USAB:MIN?",
                                "SERV:SENS:RADC?",
                                "SERV:SENS:SNUM?",
                                "SERV:SENS:TNUM",
                                "SERV:SENS:TNUM?",
                                "SERV:SENS:TYPE?",
                                "SERV:SENS1:CDAT?",
                                "SERV:SENS1:CDUE",
                                "SERV:SENS1:CDUE?",
                                "SERV:SENS1:CORR:STAT",
                                "SERV:SENS1:CORR:STAT?",
                                "SERV:SENS1:CPL",
                                "SERV:SENS1:CPL?",
                                "SERV:SENS1:FREQ:MAX?",
                                "SERV:SENS1:FREQ:MIN?",
                                "SERV:SENS1:POW:AVER:MAX?",
                                "SERV:SENS1:POW:PEAK:MAX?",
                                "SERV:SENS1:POW:USAB:MAX?",
                                "SERV:SENS1:POW:USAB:MIN?",
                                "SERV:SENS1:RADC?",
                                "SERV:SENS1:SNUM?",
                                "SERV:SENS1:TNUM",
                                "SERV:SENS1:TNUM?",
                                "SERV:SENS1:TYPE?",
                                "SERV:SNUM?",
                                "SERV:VERS:PROC?",
                                "SERV:VERS:SYST:DFU",
                                "SERV:VERS:SYST?",
                                "SPE",
                                "SPE?",
                                "STAT:DEV:COND?",
                                "STAT:DEV:ENAB",
                                "STAT:DEV:ENAB?",
                                "STAT:DEV:EVEN?",
                                "STAT:DEV:NTR",
                                "STAT:DEV:NTR?",
                                "STAT:DEV:PTR",
                                "STAT:DEV:PTR?",
                                "STAT:DEV?",
                                "STAT:OPER:CAL:COND?",
                                "STAT:OPER:CAL:ENAB",
                                "STAT:OPER:CAL:ENAB?",
                                "STAT:OPER:CAL:EVEN?",
                                "STAT:OPER:CAL:NTR",
                                "STAT:OPER:CAL:NTR?",
                                "STAT:OPER:CAL:PTR",
                                "STAT:OPER:CAL:PTR?",
                                "STAT:OPER:CAL:SUMM:COND?",
                                "STAT:OPER:CAL:SUMM:ENAB",
                                "STAT:OPER:CAL:SUMM:ENAB?",
                                "STAT:OPER:CAL:SUMM:EVEN?",
                                "STAT:OPER:CAL:SUMM:NTR",
                                "STAT:OPER:CAL:SUMM:NTR?",
                                "STAT:OPER:CAL:SUMM:PTR",
                                "STAT:OPER:CAL:SUMM:PTR?",
                                "STAT:OPER:CAL:SUMM?",
                                "STAT:OPER:CAL?",
                                "STAT:OPER:COND?",
                                "STAT:OPER:ENAB",
                                "STAT:OPER:ENAB?",
                                "STAT:OPER:EVEN?",
                                "STAT:OPER:LLF:COND?",
                                "STAT:OPER:LLF:ENAB",
                                "STAT:OPER:LLF:ENAB?",
                                "STAT:OPER:LLF:EVEN?",
                                "STAT:OPER:LLF:NTR",
                                "STAT:OPER:LLF:NTR?",
                                "STAT:OPER:LLF:PTR",
                                "STAT:OPER:LLF:PTR?",
                                "STAT:OPER:LLF:SUMM:COND?",
                                "STAT:OPER:LLF:SUMM:ENAB",
                                "STAT:OPER:LLF:SUMM:ENAB?",
                                "STAT:OPER:LLF:SUMM:EVEN?",
                                "STAT:OPER:LLF:SUMM:NTR",
                                "STAT:OPER:LLF:SUMM:NTR?",
                                "STAT:OPER:LLF:SUMM:PTR",
                                "STAT:OPER:LLF:SUMM:PTR?",
                                "STAT:OPER:LLF:SUMM?",
                                "STAT:OPER:LLF?",
                                "STAT:OPER:MEAS:COND?",
                                "STAT:OPER:MEAS:ENAB",
                                "STAT:OPER:MEAS:ENAB?",
                                "STAT:OPER:MEAS:EVEN?",
                                "STAT:OPER:MEAS:NTR",
                                "STAT:OPER:MEAS:NTR?",
                                "STAT:OPER:MEAS:PTR",
                                "STAT:OPER:MEAS:PTR?",
                                "STAT:OPER:MEAS:SUMM:COND?",
                                "STAT:OPER:MEAS:SUMM:ENAB",
                                "STAT:OPER:MEAS:SUMM:ENAB?",
                                "STAT:OPER:MEAS:SUMM:EVEN?",
                                "STAT:OPER:MEAS:SUMM:NTR",
                                "STAT:OPER:MEAS:SUMM:NTR?",
                                "STAT:OPER:MEAS:SUMM:PTR",
                                "STAT:OPER:MEAS:SUMM:PTR?",
                                "STAT:OPER:MEAS:SUMM?",
                                "STAT:OPER:MEAS?",
                                "STAT:OPER:NTR",
                                "STAT:OPER:NTR?",
                                "STAT:OPER:PTR",
                                "STAT:OPER:PTR?",
                                "STAT:OPER:SENS:COND?",
                                "STAT:OPER:SENS:ENAB",
                                "STAT:OPER:SENS:ENAB?",
                                "STAT:OPER:SENS:EVEN?",
                                "STAT:OPER:SENS:NTR",
                                "STAT:OPER:SENS:NTR?",
                                "STAT:OPER:SENS:PTR",
                                "STAT:OPER:SENS:PTR?",
                                "STAT:OPER:SENS:SUMM:COND?",
                                "STAT:OPER:SENS:SUMM:ENAB",
                                "STAT:OPER:SENS:SUMM:ENAB?",
                                "STAT:OPER:SENS:SUMM:EVEN?",
                                "STAT:OPER:SENS:SUMM:NTR",
                                "STAT:OPER:SENS:SUMM:NTR?",
                                "STAT:OPER:SENS:SUMM:PTR",
                                "STAT:OPER:SENS:SUMM:PTR?",
                                "STAT:OPER:SENS:SUMM?",
                                "STAT:OPER:SENS?",
                                "STAT:OPER:TRIG:COND?",
                                "STAT:OPER:TRIG:ENAB",
                                "STAT:OPER:TRIG:ENAB?",
                                "STAT:OPER:TRIG:EVEN?",
                                "STAT:OPER:TRIG:NTR",
                                "STAT:OPER:TRIG:NTR?",
                                "STAT:OPER:TRIG:PTR",
                                "STAT:OPER:TRIG:PTR?",
                                "STAT:OPER:TRIG:SUMM:COND?",
                                "STAT:OPER:TRIG:SUMM:ENAB",
                                "STAT:OPER:TRIG:SUMM:ENAB?",
                                "STAT:OPER:TRIG:SUMM:EVEN?",
                                "STAT:OPER:TRIG:SUMM:NTR",
                                "STAT:OPER:TRIG:SUMM:NTR?",
                                "STAT:OPER:TRIG:SUMM:PTR",
                                "STAT:OPER:TRIG:SUMM:PTR?",
                                "STAT:OPER:TRIG:SUMM?",
                                "STAT:OPER:TRIG?",
                                "STAT:OPER:ULF:COND?",
                                "STAT:OPER:ULF:ENAB",
                                "STAT:OPER:ULF:ENAB?",
                                "STAT:OPER:ULF:EVEN?",
                                "STAT:OPER:ULF:NTR",
                                "STAT:OPER:ULF:NTR?",
                                "STAT:OPER:ULF:PTR",
                                "STAT:OPER:ULF:PTR?",
                                "STAT:OPER:ULF:SUMM:COND?",
                                "STAT:OPER:ULF:SUMM:ENAB",
                                "STAT:OPER:ULF:SUMM:ENAB?",
                                "STAT:OPER:ULF:SUMM:EVEN?",
                                "STAT:OPER:ULF:SUMM:NTR",
                                "STAT:OPER:ULF:SUMM:NTR?",
                                "STAT:OPER:ULF:SUMM:PTR",
                                "STAT:OPER:ULF:SUMM:PTR?",
                                "STAT:OPER:ULF:SUMM?",
                                "STAT:OPER:ULF?",
                                "STAT:OPER?",
                                "STAT:PRES",
                                "STAT:QUES:CAL:COND?",
                                "STAT:QUES:CAL:ENAB",
                                "STAT:QUES:CAL:ENAB?",
                                "STAT:QUES:CAL:EVEN?",
                                "STAT:QUES:CAL:NTR",
                                "STAT:QUES:CAL:NTR?",
                                "STAT:QUES:CAL:PTR",
                                "STAT:QUES:CAL:PTR?",
                                "STAT:QUES:CAL:SUMM:COND?",
                                "STAT:QUES:CAL:SUMM:ENAB",
                                "STAT:QUES:CAL:SUMM:ENAB?",
                                "STAT:QUES:CAL:SUMM:EVEN?",
                                "STAT:QUES:CAL:SUMM:NTR",
                                "STAT:QUES:CAL:SUMM:NTR?",
                                "STAT:QUES:CAL:SUMM:PTR",
                                "STAT:QUES:CAL:SUMM:PTR?",
                                "STAT:QUES:CAL:SUMM?",
                                "STAT:QUES:CAL?",
                                "STAT:QUES:COND?",
                                "STAT:QUES:ENAB",
                                "STAT:QUES:ENAB?",
                                "STAT:QUES:EVEN?",
                                "STAT:QUES:NTR",
                                "STAT:QUES:NTR?",
                                "STAT:QUES:POW:COND?",
                                "STAT:QUES:POW:ENAB",
                                "STAT:QUES:POW:ENAB?",
                                "STAT:QUES:POW:EVEN?",
                                "STAT:QUES:POW:NTR",
                                "STAT:QUES:POW:NTR?",
                                "STAT:QUES:POW:PTR",
                                "STAT:QUES:POW:PTR?",
                                "STAT:QUES:POW:SUMM:COND?",
                                "STAT:QUES:POW:SUMM:ENAB",
                                "STAT:QUES:POW:SUMM:ENAB?",
                                "STAT:QUES:POW:SUMM:EVEN?",
                                "STAT:QUES:POW:SUMM:NTR",
                                "STAT:QUES:POW:SUMM:NTR?",
                                "STAT:QUES:POW:SUMM:PTR",
                                "STAT:QUES:POW:SUMM:PTR?",
                                "STAT:QUES:POW:SUMM?",
                                "STAT:QUES:POW?",
                                "STAT:QUES:PTR",
                                "STAT:QUES:PTR?",
                                "STAT:QUES?",
                                "SWE:OFFS:TIME",
                                "SWE:OFFS:TIME?",
                                "SWE:TIME",
                                "SWE:TIME?",
                                "SWE1:OFFS:TIME",
                                "SWE1:OFFS:TIME?",
                                "SWE1:TIME",
                                "SWE1:TIME?",
                                "SYST:BLIN",
                                "SYST:BLIN1",
                                "SYST:DATE",
                                "SYST:DATE?",
                                "SYST:EMUL",
                                "SYST:ERR?",
                                "SYST:HELP:HEAD?",
                                "SYST:PERS:MAN",
                                "SYST:PERS:MAN:DEF",
                                "SYST:PERS:MAN:DEF?",
                                "SYST:PERS:MOD",
                                "SYST:PERS:MOD:DEF",
                                "SYST:PERS:MOD:DEF?",
                                "SYST:PRES",
                                "SYST:TIME",
                                "SYST:TIME?",
                                "SYST:VERS?",
                                "TEMP?",
                                "TRAC:DATA?",
                                "TRAC:OFFS:TIME",
                                "TRAC:OFFS:TIME?",
                                "TRAC:STAT",
                                "TRAC:STAT?",
                                "TRAC:TIME",
                                "TRAC:TIME?",
                                "TRAC:UNIT",
                                "TRAC:UNIT?",
                                "TRAC?",
                                "TRAC1:DATA?",
                                "TRAC1:STAT",
                                "TRAC1:STAT?",
                                "TRAC1:UNIT",
                                "TRAC1:UNIT?",
                                "TRAC1?",
                                "TRIG",
                                "TRIG:COUN",
                                "TRIG:COUN?",
                                "TRIG:DEL",
                                "TRIG:DEL:AUTO",
                                "TRIG:DEL:AUTO?",
                                "TRIG:DEL?",
                                "TRIG:DTIME",
                                "TRIG:DTIME?",
                                "TRIG:HOLD",
                                "TRIG:HOLD?",
                                "TRIG:HYST",
                                "TRIG:HYST?",
                                "TRIG:IMM",
                                "TRIG:LEV",
                                "TRIG:LEV:AUTO",
                                "TRIG:LEV:AUTO?",
                                "TRIG:LEV?",
                                "TRIG:QUAL:TIME",
                                "TRIG:QUAL:TIME?",
                                "TRIG:SEQ:COUN",
                                "TRIG:SEQ:COUN?",
                                "TRIG:SEQ:DEL",
                                "TRIG:SEQ:DEL:AUTO",
                                "TRIG:SEQ:DEL:AUTO?",
                                "TRIG:SEQ:DEL?",
                                "TRIG:SEQ:HOLD",
                                "TRIG:SEQ:HOLD?",
                                "TRIG:SEQ:HYST",
                                "TRIG:SEQ:HYST?",
                                "TRIG:SEQ:IMM",
                                "TRIG:SEQ:LEV",
                                "TRIG:SEQ:LEV:AUTO",
                                "TRIG:SEQ:LEV:AUTO?",
                                "TRIG:SEQ:LEV?",
                                "TRIG:SEQ:QUAL:TIME",
                                "TRIG:SEQ:QUAL:TIME?",
                                "TRIG:SEQ:SLOP",
                                "TRIG:SEQ:SLOP?",
                                "TRIG:SEQ:SOUR",
                                "TRIG:SEQ:SOUR?",
                                "TRIG:SEQ1:COUN",
                                "TRIG:SEQ1:COUN?",
                                "TRIG:SEQ1:DEL",
                                "TRIG:SEQ1:DEL:AUTO",
                                "TRIG:SEQ1:DEL:AUTO?",
                                "TRIG:SEQ1:DEL?",
                                "TRIG:SEQ1:HOLD",
                                "TRIG:SEQ1:HOLD?",
                                "TRIG:SEQ1:HYST",
                                "TRIG:SEQ1:HYST?",
                                "TRIG:SEQ1:IMM",
                                "TRIG:SEQ1:LEV",
                                "TRIG:SEQ1:LEV:AUTO",
                                "TRIG:SEQ1:LEV:AUTO?",
                                "TRIG:SEQ1:LEV?",
                                "TRIG:SEQ1:QUAL:TIME",
                                "TRIG:SEQ1:QUAL:TIME?",
                                "TRIG:SEQ1:SLOP",
                                "TRIG:SEQ1:SLOP?",
                                "TRIG:SEQ1:SOUR",
                                "TRIG:SEQ1:SOUR?",
                                "TRIG:SLOP",
                                "TRIG:SLOP?",
                                "TRIG:SOUR",
                                "TRIG:SOUR?",
                                "TRIG1",
                                "TRIG1:DEL:AUTO",
                                "TRIG1:DEL:AUTO?",
                                "TRIG1:IMM",
                                "TRIG1:QUAL:TIME",
                                "TRIG1:QUAL:TIME?",
                                "TRIG1:SEQ:QUAL:TIME",
                                "TRIG1:SEQ:QUAL:TIME?",
                                "TRIG1:SEQ1:QUAL:TIME",
                                "TRIG1:SEQ1:QUAL:TIME?",
                                "TRIG1:SOUR",
                                "TRIG1:SOUR?",
                                "UNIT:POW",
                                "UNIT:POW?",
                                "UNIT1:POW",
                                "UNIT1:POW?",
                                "UOP:ACT",
                                "UOP:ACT?",
                                "UOP:ADV:MEAS:INTERVAL",
                                "UOP:ADV:MEAS:INTERVAL?",
                                "UOP:ADV:MEAS:PCOM",
                                "UOP:ADV:MEAS:PCOM?",
                                "UOP:ADV:MEAS:PLEV",
                                "UOP:ADV:MEAS:PLEV?",
                                "UOP:ADV:MEAS:PREC",
                                "UOP:ADV:MEAS:PREC?",
                                "UOP:ADV:MEAS:REP",
                                "UOP:ADV:MEAS:REP?",
                                "UOP:ADV:MEAS:TYPE",
                                "UOP:ADV:MEAS:TYPE?",
                                "UOP:ADV:MSET:ETYPE",
                                "UOP:ADV:MSET:ETYPE?",
                                "UOP:ADV:MSET:ICOU",
                                "UOP:ADV:MSET:ICOU?",
                                "UOP:ADV:MSET:MCOU",
                                "UOP:ADV:MSET:MCOU?",
                                "UOP:ADV:MSET:PCOM",
                                "UOP:ADV:MSET:PCOM?",
                                "UOP:ADV:MSET:PLEV",
                                "UOP:ADV:MSET:PLEV?",
                                "UOP:ADV:MSET:PREC",
                                "UOP:ADV:MSET:PREC?",
                                "UOP:ADV:MSET:REC",
                                "UOP:ADV:MSET:REC?",
                                "UOP:ADV:MSET:REP",
                                "UOP:ADV:MSET:REP?",
                                "UOP:ADV:MSET:TIME:END",
                                "UOP:ADV:MSET:TIME:END?",
                                "UOP:ADV:MSET:TIME:INT",
                                "UOP:ADV:MSET:TIME:INT?",
                                "UOP:ADV:MSET:TIME:ROEN",
                                "UOP:ADV:MSET:TIME:ROEN?",
                                "UOP:ADV:MSET:TIME:SLEE",
                                "UOP:ADV:MSET:TIME:SLEE?",
                                "UOP:ADV:MSET:TIME:STAR",
                                "UOP:ADV:MSET:TIME:STAR?",
                                "UOP:ADV:MSET:TOUT",
                                "UOP:ADV:MSET:TOUT?",
                                "UOP:ADV:MSET:TSO",
                                "UOP:ADV:MSET:TSO?",
                                "UOP:ADV:MSET:TYPE",
                                "UOP:ADV:MSET:TYPE?",
                                "UOP:ADV:SESSION:DAYS",
                                "UOP:ADV:SESSION:DAYS?",
                                "UOP:ADV:SESSION:LIM:COU",
                                "UOP:ADV:SESSION:LIM:COU?",
                                "UOP:ADV:SESSION:LIM:SPAN",
                                "UOP:ADV:SESSION:LIM:SPAN?",
                                "UOP:ADV:SESSION:LIM:TIME",
                                "UOP:ADV:SESSION:LIM:TIME?",
                                "UOP:ADV:SESSION:LTYPE",
                                "UOP:ADV:SESSION:LTYPE?",
                                "UOP:BAS:INT",
                                "UOP:BAS:INT?",
                                "UOP:BAS:RBAC?",
                                "UOP:BAS:REC",
                                "UOP:BAS:REC?",
                                "UOP:BAS:ROEN",
                                "UOP:BAS:ROEN?",
                                "UOP:BAS:TYPE",
                                "UOP:BAS:TYPE?",
                                "UOP:INT",
                                "UOP:INT?",
                                "UOP:MEAS:INTERVAL",
                                "UOP:MEAS:INTERVAL?",
                                "UOP:MEAS:PCOM",
                                "UOP:MEAS:PCOM?",
                                "UOP:MEAS:PLEV",
                                "UOP:MEAS:PLEV?",
                                "UOP:MEAS:PREC",
                                "UOP:MEAS:PREC?",
                                "UOP:MEAS:REP",
                                "UOP:MEAS:REP?",
                                "UOP:MEAS:TYPE",
                                "UOP:MEAS:TYPE?",
                                "UOP:MSET:ETYPE",
                                "UOP:MSET:ETYPE?",
                                "UOP:MSET:ICOU",
                                "UOP:MSET:ICOU?",
                                "UOP:MSET:MCOU",
                                "UOP:MSET:MCOU?",
                                "UOP:MSET:PCOM",
                                "UOP:MSET:PCOM?",
                                "UOP:MSET:PLEV",
                                "UOP:MSET:PLEV?",
                                "UOP:MSET:PREC",
                                "UOP:MSET:PREC?",
                                "UOP:MSET:REC",
                                "UOP:MSET:REC?",
                                "UOP:MSET:REP",
                                "UOP:MSET:REP?",
                                "UOP:MSET:TIME:END",
                                "UOP:MSET:TIME:END?",
                                "UOP:MSET:TIME:INT",
                                "UOP:MSET:TIME:INT?",
                                "UOP:MSET:TIME:ROEN",
                                "UOP:MSET:TIME:ROEN?",
                                "UOP:MSET:TIME:SLEE",
                                "UOP:MSET:TIME:SLEE?",
                                "UOP:MSET:TIME:STAR",
                                "UOP:MSET:TIME:STAR?",
                                "UOP:MSET:TOUT",
                                "UOP:MSET:TOUT?",
                                "UOP:MSET:TSO",
                                "UOP:MSET:TSO?",
                                "UOP:MSET:TYPE",
                                "UOP:MSET:TYPE?",
                                "UOP:RBAC?",
                                "UOP:REC",
                                "UOP:REC?",
                                "UOP:ROEN",
                                "UOP:ROEN?",
                                "UOP:SESSION:DAYS",
                                "UOP:SESSION:DAYS?",
                                "UOP:SESSION:LIM:COU",
                                "UOP:SESSION:LIM:COU?",
                                "UOP:SESSION:LIM:SPAN",
                                "UOP:SESSION:LIM:SPAN?",
                                "UOP:SESSION:LIM:TIME",
                                "UOP:SESSION:LIM:TIME?",
                                "UOP:SESSION:LTYPE",
                                "UOP:SESSION:LTYPE?",
                                "UOP:TYPE",
                                "UOP:TYPE?"}

    Private readComplete As Boolean = False
    ''' <summary>
    ''' Prefix for lines that are not device traffic, such as macro markers and repeat summaries;
    ''' seven dashes and three spaces match the ten characters of a counter plus arrow, so these
    ''' lines align with numbered ones.
    ''' </summary>
    Private non_command_leader As String = "-------   "
    ''' <summary>
    ''' Set when Log All is checked; the next SendCommand that passes its guards clears the
    ''' formatted buffer once and resets the flag.
    ''' </summary>
    Private clearLogBeforeAppending As Boolean = False
    ''' <summary>
    ''' Continuous-send intervals in milliseconds, indexed by cboContinuousRate: index 0 is 10000,
    ''' index 4 is 500 and index 8 is 20.
    ''' </summary>
    Private timerLatency() As Integer = {10000, 5000, 2000, 1000, 500, 200, 100, 50, 20}
    ''' <summary>
    ''' Writer for the log file; cmdStartLog opens it in append mode, and each write site checks
    ''' logData and a non-null writer before writing and flushes after each line.
    ''' </summary>
    Private logStream As IO.StreamWriter
    Private logData As Boolean = False
    ''' <summary>
    ''' Chosen by cmdLogFile; cmdStartLog can only open a stream once this holds a path.
    ''' </summary>
    Private logDataFile As String = Nothing
    Private logDataIndex As Int64 = 1

    ''' <summary>
    ''' Paints the button green and forces a repaint at once, so the colour shows before the
    ''' blocking I/O that follows, then records the button in the first free slot for tmrBlink_Tick
    ''' to restore.
    ''' </summary>
    Private Sub SetBlinkingButton(ByVal btn As Button)

        btn.BackColor = Color.Green
        btn.Refresh()
        For i As Integer = blinkingButton.GetLowerBound(0) To blinkingButton.GetUpperBound(0)
            If IsNothing(blinkingButton(i)) Then
                blinkingButton(i) = btn
                Exit For
            End If
        Next
        ' The next tick resets every recorded button together, so buttons marked in quick
        ' succession return to normal at the same moment.
        tmrBlink.Enabled = True
    End Sub


    ''' <summary>
    ''' Advances the shared counter and returns the out prefix: with cmdCntr at 41 it returns
    ''' 0000042 and the out arrow. Call it once per command and use CurCntrStrOut for the other
    ''' copies of that line.
    ''' </summary>
    Private Function NxtCntrStrOut() As String

        cmdCntr += 1

        Return cmdCntr.ToString(CNTR_FMT_STR) & OUT_ARROW

    End Function


    ''' <summary>
    ''' Advances the shared counter and returns the in prefix for a reply; the reply therefore gets
    ''' its own number, one above the command it answers when nothing came in between.
    ''' </summary>
    Private Function NxtCntrStrIn() As String

        cmdCntr += 1

        Return cmdCntr.ToString(CNTR_FMT_STR) & IN_ARROW

    End Function


    ''' <summary>
    ''' Repeats the current number without advancing, so the unformatted buffer, formatted buffer
    ''' and log file all show the same number for one command.
    ''' </summary>
    Private Function CurCntrStrOut() As String
        Return cmdCntr.ToString(CNTR_FMT_STR) & OUT_ARROW
    End Function


    ''' <summary>
    ''' In-direction counterpart of CurCntrStrOut, used after NxtCntrStrIn to number the other
    ''' copies of a reply.
    ''' </summary>
    Private Function CurCntrStrIn() As String
        Return cmdCntr.ToString(CNTR_FMT_STR) & IN_ARROW
    End Function


    ''' <summary>
    ''' Closes the HID interface as the form closes; nothing on the form may use ifcSICL afterwards.
    ''' </summary>
    Private Sub frmTestHarness_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ifcSICL.iclose()
    End Sub


    ''' <summary>
    ''' Order matters: the timeout worker exists before the threaded reader that takes it, and
    ''' ifcSICL is created and initialised before PerformClick runs the refresh handler, which calls
    ''' irefresh, idevcount and idevinfo on it.
    ''' </summary>
    Private Sub frmTestHarness_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PopulateIcon(Me)
        bkTMOWkr = New BackgroundTimeOutWorker(5000, pbTimeOut, tmoLbl, bkWrkr)

        ' Registers ReadDoneCallback, so every threaded read ends in that method, possibly on the
        ' reader's own thread.
        ireadTh = New HID_SICL_threaded_iread(AddressOf ReadDoneCallback, bkTMOWkr)
        ireadUnTh = New HID_SICL_semi_unthreaded_iread()

        ' The starting timeout is whatever the label's Tag holds; CInt throws if the Tag is not
        ' numeric.
        TMO_ms = CInt(lblTMO.Tag)


        ifcSICL = New HID_SICL.HID_SICL.HID_SICL
        ' iinit runs before any device query on the interface.
        ifcSICL.iinit()
        ' Count read before the refresh; the refresh handler reads it again after irefresh
        ' succeeds.
        devCnt = ifcSICL.idevcount()

        ' PerformClick runs cmdRefreshList_Click synchronously, filling the device list and
        ' selecting a lone device before the form is shown.
        cmdRefreshList.PerformClick()

        LoadAllCommands()

    End Sub


    ''' <summary>
    ''' One-shot: the timer disables itself, restores the default colour and visual style of each
    ''' recorded button up to the first empty slot, and empties those slots so the next
    ''' SetBlinkingButton starts again at index 0.
    ''' </summary>
    Private Sub tmrBlink_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrBlink.Tick

        tmrBlink.Enabled = False


        For i As Integer = blinkingButton.GetLowerBound(0) To blinkingButton.GetUpperBound(0)
            If IsNothing(blinkingButton(i)) Then
                Exit For
            End If
            blinkingButton(i).BackColor = Color.FromKnownColor(KnownColor.Control)
            blinkingButton(i).UseVisualStyleBackColor = True
            blinkingButton(i) = Nothing
        Next

    End Sub


    ''' <summary>
    ''' Threaded send: writes the command, shows it, logs it, and for queries starts a background
    ''' read whose reply arrives later through ReadDoneCallback. The unformatted buffer is replaced
    ''' by just this command, while the formatted buffer is appended to only when Log All is on and
    ''' already has text.
    ''' </summary>
    Private Sub SendSingleCommand(ByVal cmd As String)

        ' Static, so one flag per form instance survives between calls. Interlocked.Exchange
        ' returns the old value, so a call made while another is still inside, for example through
        ' message pumping during MessageBox.Show or PerformClick, sees 1 and returns without
        ' sending.
        Static lclSendLock As Integer = 0
        Dim bytes_written As Integer

        If Threading.Interlocked.Exchange(lclSendLock, 1) = 0 Then

            SetBlinkingButton(cmdSendCmd)


            ' A False return from iwrite shows an error and refreshes the device list, yet the
            ' steps below still record the command with a new number.
            If Not (ifcSICL.iwrite(devIdx, cmd, cmd.Length, 0, bytes_written)) Then
                MessageBox.Show("Error occurred, refreshing sensor list", "HID SICL Write Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                cmdRefreshList.PerformClick()

            End If

            ' The only NxtCntrStrOut call here, so the command's number is fixed before the log
            ' and formatted-buffer copies reuse it.
            Dim cmdLogTxt As String = NxtCntrStrOut() & cmd & vbCrLf
            txtUnformattedBuffer.Text = cmdLogTxt

            ' The file line has no arrow-to-CRLF ending because WriteLine adds the line break;
            ' Flush after each line keeps the file complete up to the last event.
            If logData AndAlso Not IsNothing(logStream) Then
                logStream.WriteLine(CurCntrStrOut() & cmd)
                logStream.Flush()
            End If


            ' Appends only in Log All mode with existing text; otherwise the formatted buffer
            ' shows this command alone, for example 0000042, the out arrow and *IDN?.
            If chkLog.Checked AndAlso txtFormattedBuffer.Text.Length > 0 Then
                txtFormattedBuffer.AppendText(CurCntrStrOut() & cmd & vbCrLf)
            Else
                txtFormattedBuffer.Text = CurCntrStrOut() & cmd & vbCrLf
            End If

            ' Any ? in the text counts as a query, including one inside parameters; with Auto
            ' Query off, the reply waits until Get Buffer starts a read.
            If cmd.Contains("?") AndAlso chkAutoQuery.Checked Then Read()

            ' Releases the flag; the read started above is guarded by ireadTh.blnReading rather
            ' than by this flag.
            Threading.Interlocked.Exchange(lclSendLock, 0)

        End If

    End Sub



    ''' <summary>
    ''' Unthreaded send used for macros and single-command repeats: writes and records the command,
    ''' then for queries waits for the reply before returning, so a loop of these calls keeps each
    ''' reply directly under its command. It always returns True.
    ''' </summary>
    Private Function SendSingleUnthreadedCommand(ByVal cmd As String) As Boolean

        Dim rtn As Boolean = True
        Dim bytes_written As Integer

        ' Same per-instance re-entry flag as in SendSingleCommand, separate from that method's
        ' flag, guarding the write and recording steps.
        Static lclSendLock As Integer = 0

        If Threading.Interlocked.Exchange(lclSendLock, 1) = 0 Then
            If Not (ifcSICL.iwrite(devIdx, cmd, cmd.Length, 0, bytes_written)) Then

                ' Command not sent. Notify user immediately
                MessageBox.Show("Error occurred, refreshing sensor list", "HID SICL Write Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                cmdRefreshList.PerformClick()

            End If

            'Update transmit buffer
            Dim outTxt As String = NxtCntrStrOut() & cmd
            ' Appends to the unformatted buffer with a CRLF only when it already holds non-blank
            ' text, so a run of macro commands builds one transcript.
            If txtUnformattedBuffer.Text.Trim.Length > 0 Then
                txtUnformattedBuffer.Text &= vbCrLf & outTxt
            Else
                txtUnformattedBuffer.Text &= outTxt
            End If


            If logData AndAlso Not IsNothing(logStream) Then
                ' Trim(Chr(0)) strips leading and trailing NUL characters before the line reaches
                ' the file.
                logStream.WriteLine(outTxt.Trim(Chr(0)))
                logStream.Flush()
            End If

            'Update log
            If chkLog.Checked Then
                ' While a Ctrl+T macro repeat is spooling, the line goes into sbSpool instead of
                ' the text box; the box is filled once when the repeat ends.
                If spoolText Then
                    sbSpool.AppendLine(CurCntrStrOut() & cmd)
                ElseIf txtFormattedBuffer.Text.Length > 0 Then
                    txtFormattedBuffer.AppendText(CurCntrStrOut() & cmd & vbCrLf)
                Else
                    txtFormattedBuffer.Text = CurCntrStrOut() & cmd & vbCrLf
                End If
            Else
                ' Without Log All, the formatted buffer is replaced by this one command.
                txtFormattedBuffer.Text = CurCntrStrOut() & cmd & vbCrLf
            End If

            Threading.Interlocked.Exchange(lclSendLock, 0)

        End If


        ' Read section for queries: the reply is fetched synchronously through
        ' modSimpleThreadedRead and written with a new in-direction number.
        If cmd.Contains("?") Then

            ' Placeholder only; the copied reply replaces it below.
            Dim ReadBuff As String = Space(65535)


            ' Begin/EndCriticalRegion tell the host that an abort here could affect other threads;
            ' they do not lock. String.Copy gives the read module its own instance of the device
            ' path.
            Threading.Thread.BeginCriticalRegion()
            modSimpleThreadedRead.lcl_devPath = String.Copy(devPath)
            Threading.Thread.EndCriticalRegion()


            Try
                ' The shared results are read right after this call returns. The call must
                ' therefore not return before the read has stored its buffer and reason. A failed
                ' read stores its error text as the buffer.
                modSimpleThreadedRead.SimpleThreadedRead()
            Catch ex As Exception

            End Try

            ' Copies reply and reason out of the shared fields into locals before any formatting,
            ' so later changes to those fields do not affect this reply.
            Threading.Thread.BeginCriticalRegion()
            ReadBuff = String.Copy(unthreadedReadReturnBuff)
            Dim reason As Integer = unthreadedReadReturnReason
            Threading.Thread.EndCriticalRegion()


            ' x gathers the rebuilt unformatted text and y the rebuilt formatted text when Log All
            ' is off.
            Dim x As New System.Text.StringBuilder()
            Dim y As New System.Text.StringBuilder()

            ' A nonzero reason colours the button that sends SYST:ERR? red; zero restores the
            ' normal text colour.
            If reason <> 0 Then
                cmdSYST_ERR_QM.ForeColor = Color.Red
            Else
                cmdSYST_ERR_QM.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            End If


            If ReadBuff.Contains(vbLf) And chkPrettyFormat.Checked Then

                Dim s() As String
                s = ReadBuff.Split(New Char() {ControlChars.Lf})

                ' Without Log All, both buffers are rebuilt from their current text plus a reply
                ' header and the reformatted lines, and the whole rebuilt unformatted text is
                ' written to the log file as one entry.
                If Not chkLog.Checked Then

                    x.Append(txtUnformattedBuffer.Text & NxtCntrStrIn() & vbCrLf)  ' Add return endpointer and command
                    y.Append(txtFormattedBuffer.Text & CurCntrStrIn() & vbCrLf)  ' Add return endpointer and command

                    Dim i As Long
                    For i = LBound(s) To UBound(s)

                        x.Append(s(i).Replace(",", Chr(9)) & vbCrLf)  ' Add return values
                        y.Append(s(i).Replace(",", Chr(9)) & vbCrLf)  ' Add return values

                    Next


                    txtUnformattedBuffer.Text = x.ToString
                    If logData AndAlso Not IsNothing(logStream) Then
                        logStream.WriteLine(x.ToString.Trim(Chr(0)))
                        logStream.Flush()
                    End If


                    txtFormattedBuffer.Text = y.ToString

                Else

                    ' With Log All, the header and each reformatted line are appended one at a
                    ' time to both buffers, and each line is also a separate log entry.
                    Dim tmp As String = txtUnformattedBuffer.Text & NxtCntrStrIn() & vbCrLf  ' Add return endpointer and command
                    txtUnformattedBuffer.Text = tmp

                    If logData AndAlso Not IsNothing(logStream) Then
                        logStream.WriteLine(tmp.Trim(Chr(0)))
                        logStream.Flush()
                    End If


                    txtFormattedBuffer.AppendText(CurCntrStrIn() & vbCrLf)  ' Add return endpointer and command


                    Dim i As Long
                    For i = LBound(s) To UBound(s)
                        tmp = s(i).Replace(",", Chr(9)) & vbCrLf
                        txtUnformattedBuffer.AppendText(tmp)  ' Add return values
                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If


                        txtFormattedBuffer.AppendText(s(i).Replace(",", Chr(9)))  ' Add return values


                        txtFormattedBuffer.AppendText(vbCrLf)
                    Next

                End If

            Else


                ' Raw path, used when the reply has no line feed or pretty format is off: the
                ' reply text is used as received.
                If spoolText Then
                    If Not chkLog.Checked Then
                        ' The formatted buffer receives the unformatted text and a reply header
                        ' built from the current number; the counter advances afterwards for the
                        ' log line.
                        txtFormattedBuffer.Text &= (txtUnformattedBuffer.Text & CurCntrStrIn() & ReadBuff)  ' Add return endpointer and command
                        Dim tmp As String = NxtCntrStrIn() & ReadBuff

                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If


                    Else
                        ' Spooling in Log All mode: the reply goes to the log file and,
                        ' NUL-trimmed, to sbSpool; the text boxes stay untouched until the repeat
                        ' ends.
                        Dim tmp As String = NxtCntrStrIn() & ReadBuff

                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If


                        sbSpool.AppendLine(CurCntrStrIn() & ReadBuff.Trim(Chr(0)))  ' Add return endpointer and command
                    End If

                Else
                    ' No spooling and no Log All: the numbered reply is appended to the formatted
                    ' buffer and, after a CRLF, to the unformatted buffer, with the same text
                    ' logged.
                    If Not chkLog.Checked Then
                        Dim tmp As String = NxtCntrStrIn() & ReadBuff
                        txtFormattedBuffer.Text &= tmp  ' Add return endpointer and command
                        txtUnformattedBuffer.Text = (txtUnformattedBuffer.Text & vbCrLf & tmp)

                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If
                    Else
                        ' Log All without spooling: the reply follows a CRLF in the unformatted
                        ' buffer and gets its own line, ending in CRLF, in the formatted buffer.
                        Dim tmp As String = NxtCntrStrIn() & ReadBuff

                        txtUnformattedBuffer.Text = (txtUnformattedBuffer.Text & vbCrLf & tmp)

                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If


                        txtFormattedBuffer.AppendText(CurCntrStrIn() & ReadBuff)  ' Add return endpointer and command
                        txtFormattedBuffer.AppendText(vbCrLf)

                    End If
                End If

            End If

        End If


        Return rtn

    End Function


    ''' <summary>
    ''' Central dispatcher behind Enter, the Send button, the continuous timer and the shortcut
    ''' buttons. It proceeds only when doneTyping is set, a sensor is selected and no threaded read
    ''' is active. Text containing # runs the named macro through the unthreaded send; anything else
    ''' goes to the threaded or unthreaded single send chosen by blnSingleRepeatingCmd.
    ''' </summary>
    Private Sub SendCommand(Optional ByVal strMacroName As String = Nothing)

        If doneTyping Then

            ' Cleared first, so a nested call made while a dialog below is open finds it False and
            ' does nothing.
            doneTyping = False

            ' devIdx 0 means no sensor chosen: the first such attempt shows the prompt, and later
            ' ones fall through without any action because the flag is already set.
            If 0 = devIdx Then
                If Not bln_cboDeviceListDroppedOnce Then
                    bln_cboDeviceListDroppedOnce = True

                    MessageBox.Show("To make a measurement a sensor must be selected. Select a sensor using the drop down list box in the upper left corner.", "HID SICL Error", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    If Not bln_cboDeviceListDroppedOnce Then cboDeviceList.DroppedDown = True

                    Exit Sub
                End If
            Else

                ' Proceeds only while the threaded reader is not reading; a send that arrives
                ' during a read is dropped, not queued.
                If Not IsNothing(ireadTh) AndAlso (IsNothing(ireadTh) OrElse Not ireadTh.blnReading) Then

                    ' Blank text is ignored, and so is any send while the reader thread reports
                    ' Running.
                    If (0 <> cboCmdAndParameters.Text.Trim.Length) AndAlso (System.Threading.ThreadState.Running <> ireadTh.ThreadState) Then

                        'Store command and parameters in case user wants to repeat
                        Dim lclTmpCombBoxTxt As String = cboCmdAndParameters.Text
                        ' The first send after Log All is switched on clears the formatted buffer
                        ' once.
                        If clearLogBeforeAppending Then
                            txtFormattedBuffer.Text = ""
                            clearLogBeforeAppending = False
                        End If

                        ' Any # marks a macro reference: #Setup# trims to the key Setup, which
                        ' must exist in macros, or a message is shown and nothing is sent.
                        If cboCmdAndParameters.Text.Contains("#") Then
                            Dim tmpKey As String = cboCmdAndParameters.Text.Trim.Trim("#"c).Trim

                            ' The macro reference joins the history drop-down like an ordinary
                            ' command, but only when that exact text is not already listed.
                            If Not cboCmdAndParameters.Items.Contains(lclTmpCombBoxTxt) Then
                                cboCmdAndParameters.Items.Add(lclTmpCombBoxTxt)
                            End If

                            Dim mymacro As cMacro

                            If Not IsNothing(Me.macros) AndAlso Me.macros.Contains(tmpKey) Then
                                mymacro = CType(Me.macros.Item(tmpKey), cMacro)
                            Else
                                MessageBox.Show("Macro not found")
                                Exit Sub
                            End If

                            ' The unformatted buffer restarts empty so it holds only this macro's
                            ' transcript.
                            Me.txtUnformattedBuffer.Text = ""

                            ' Log All is forced on for the run and restored afterwards. When it
                            ' was off, the change raises CheckedChanged and sets
                            ' clearLogBeforeAppending, so the next send that passes its guards
                            ' clears the formatted buffer.
                            Dim tmpCheckState As Boolean = chkLog.Checked
                            chkLog.Checked = True
                            If chkLog.Checked Then
                                ' The start marker goes to sbSpool while a Ctrl+T repeat is
                                ' spooling, otherwise to the formatted buffer, and in both cases
                                ' to the log file when logging is on.
                                If spoolText Then
                                    If Not IsNothing(sbSpool) Then
                                        sbSpool.AppendLine(non_command_leader & "Start Macro [" & cboCmdAndParameters.Text & "]")
                                    End If
                                    Dim tmp As String = non_command_leader & "Start Macro [" & cboCmdAndParameters.Text & "]"
                                    If logData AndAlso Not IsNothing(logStream) Then
                                        logStream.WriteLine(tmp)
                                        logStream.Flush()
                                    End If


                                Else
                                    If Me.txtFormattedBuffer.Text.Length > 0 Then
                                        Me.txtFormattedBuffer.AppendText(non_command_leader & "Start Macro [" & cboCmdAndParameters.Text & "]")
                                        Me.txtFormattedBuffer.AppendText(vbCrLf)
                                    Else
                                        Me.txtFormattedBuffer.Text = non_command_leader & "Start Macro [" & cboCmdAndParameters.Text & "]"
                                        Me.txtFormattedBuffer.AppendText(vbCrLf)
                                    End If
                                    Dim tmp As String = non_command_leader & "Start Macro [" & cboCmdAndParameters.Text & "]"
                                    If logData AndAlso Not IsNothing(logStream) Then
                                        logStream.WriteLine(tmp)
                                        logStream.Flush()
                                    End If


                                End If
                            End If

                            ' Step mode is saved because a Cancel in the step dialog turns it off
                            ' for the rest of the run; it is restored when the run ends.
                            Dim tmpChkStep As Boolean = chkStep.Checked

                            Dim pt As Point = New Point(CInt(Me.Left + (Me.Width / 2)), CInt(Me.Top + (Me.Height / 2)))
                            Dim frm As New frmMacroStepMessageBox
                            ' Centres the step dialog on the form: Left 100, Width 800 and a
                            ' dialog 300 wide give an X position of 100 + 400 - 150 = 350.
                            frm.Location = New Point(CInt(Me.Left + (Me.Width / 2) - (frm.Width / 2)), (CInt(Me.Top + (Me.Height / 2) - (frm.Height / 2))))
                            ' Commands run in stored order, each waiting for its own reply inside
                            ' SendSingleUnthreadedCommand before the next is written.
                            For Each cmd As String In mymacro.cmds
                                Me.SendSingleUnthreadedCommand(cmd)
                                If chkStep.Checked Then
                                    ' ShowDialog blocks after each command until the user
                                    ' responds; OK continues stepping, Cancel runs the remaining
                                    ' commands without pausing.
                                    If frm.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                                        chkStep.Checked = False
                                    End If
                                End If
                            Next
                            frm.Close()
                            frm = Nothing
                            chkStep.Checked = tmpChkStep
                            ' The end marker mirrors the start marker; outside spooling it is
                            ' added to the formatted buffer only when that buffer already has
                            ' text.
                            If chkLog.Checked Then
                                If spoolText Then
                                    sbSpool.AppendLine(non_command_leader & "End Macro [" & cboCmdAndParameters.Text & "]")
                                    Dim tmp As String = non_command_leader & "End Macro [" & cboCmdAndParameters.Text & "]"
                                    If logData AndAlso Not IsNothing(logStream) Then
                                        logStream.WriteLine(tmp)
                                        logStream.Flush()
                                    End If


                                Else
                                    If Me.txtFormattedBuffer.Text.Length > 0 Then
                                        Me.txtFormattedBuffer.AppendText(non_command_leader & "End Macro [" & cboCmdAndParameters.Text & "]")
                                        Me.txtFormattedBuffer.AppendText(vbCrLf)
                                    End If
                                    Dim tmp As String = non_command_leader & "End Macro [" & cboCmdAndParameters.Text & "]"
                                    If logData AndAlso Not IsNothing(logStream) Then
                                        logStream.WriteLine(tmp)
                                        logStream.Flush()
                                    End If

                                End If
                            End If

                            ' Restoring Log All may raise CheckedChanged again, which sets the
                            ' clear flag only when the box ends up checked.
                            chkLog.Checked = tmpCheckState

                            ' Leaves before the single-command path below.
                            Exit Sub
                        Else

                            If Not cboCmdAndParameters.Items.Contains(lclTmpCombBoxTxt) Then
                                cboCmdAndParameters.Items.Add(lclTmpCombBoxTxt)
                            End If

                            ' Repeat loops set blnSingleRepeatingCmd so each pass waits for its
                            ' reply; otherwise the threaded send returns at once and the reply
                            ' arrives through ReadDoneCallback.
                            If blnSingleRepeatingCmd Then
                                SendSingleUnthreadedCommand(lclTmpCombBoxTxt)
                            Else
                                SendSingleCommand(lclTmpCombBoxTxt)
                            End If

                            ' Reset after every send, so only the call that asked for the
                            ' unthreaded path gets it.
                            blnSingleRepeatingCmd = False

                        End If
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Starts a background read on the selected device unless one is already running; the reply
    ''' later reaches ReadDoneCallback. The binary-read choice, trimmed path and index are copied
    ''' into the reader before StartRead, so a later device change affects only later reads.
    ''' </summary>
    Private Sub Read()

        If Not IsNothing(ireadTh) Then
            If IsNothing(ireadTh) OrElse Not ireadTh.blnReading Then

                SetBlinkingButton(cmdGetBuffer)

                ireadTh.binaryRead = chkBinaryRead.Checked
                ireadTh.devPath = devPath.Trim
                ireadTh.devIdx = devIdx

                ireadTh.StartRead()

            End If

        End If

    End Sub


    ''' <summary>
    ''' Completion handler for threaded reads, which may run on the reader's thread. It colours the
    ''' SYST:ERR? button from status, formats the reply as the unthreaded path does, appends it with
    ''' a new in-direction number and writes it to the log file. The outer Try swallows every
    ''' exception.
    ''' </summary>
    Private Sub ReadDoneCallback(ByVal txt As String, ByVal status As Integer)
        Try
            ' Off the UI thread, BeginInvoke posts this same method with the same arguments to the
            ' UI thread and returns at once; that second call takes the Else branch.
            If Me.InvokeRequired Then
                Dim CallBack As New HID_SICL_threaded_iread.CallBackFunction(AddressOf ReadDoneCallback)

                Me.BeginInvoke(CallBack, New Object() {txt, status})

            Else


                Dim x As New System.Text.StringBuilder()
                Dim y As New System.Text.StringBuilder()

                If status <> 0 Then
                    cmdSYST_ERR_QM.ForeColor = Color.Red
                Else
                    cmdSYST_ERR_QM.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                End If

                ' Same pretty-format rule as the unthreaded path: split on line feeds, commas
                ' become tabs.
                If txt.Contains(vbLf) And chkPrettyFormat.Checked Then

                    Dim s() As String
                    s = txt.Split(New Char() {ControlChars.Lf})

                    If Not chkLog.Checked Then

                        ' x and y start from the current buffer text, so assigning them back keeps
                        ' earlier content and adds the header and reply lines.
                        x.Append(txtUnformattedBuffer.Text & NxtCntrStrIn() & vbCrLf)  ' Add return endpointer and command
                        y.Append(txtFormattedBuffer.Text & CurCntrStrIn() & vbCrLf)  ' Add return endpointer and command

                        Dim i As Long
                        For i = LBound(s) To UBound(s)
                            x.Append(s(i).Replace(",", Chr(9)) & vbCrLf)  ' Add return values
                            y.Append(s(i).Replace(",", Chr(9)) & vbCrLf)  ' Add return values
                        Next

                        Dim tmp As String = x.ToString
                        txtUnformattedBuffer.Text = tmp
                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If


                        txtFormattedBuffer.Text = y.ToString

                    Else
                        ' With Log All, the header is numbered once by NxtCntrStrIn and each
                        ' reformatted line is appended and logged separately.
                        Dim tmp As String = txtUnformattedBuffer.Text & NxtCntrStrIn() & vbCrLf  ' Add return endpointer and command
                        txtUnformattedBuffer.Text = tmp

                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If


                        txtFormattedBuffer.AppendText(CurCntrStrIn() & vbCrLf)  ' Add return endpointer and command

                        Dim i As Long
                        For i = LBound(s) To UBound(s)
                            tmp = s(i).Replace(",", Chr(9)) & vbCrLf
                            txtUnformattedBuffer.AppendText(tmp)  ' Add return values
                            If logData AndAlso Not IsNothing(logStream) Then
                                logStream.WriteLine(tmp.Trim(Chr(0)))
                                logStream.Flush()
                            End If


                            txtFormattedBuffer.AppendText(s(i).Replace(",", Chr(9)))  ' Add return values
                            txtFormattedBuffer.AppendText(vbCrLf)

                        Next

                    End If

                Else

                    ' Raw reply without Log All: the trimmed reply is appended straight after the
                    ' existing unformatted text, and the formatted buffer becomes an exact copy of
                    ' the unformatted one.
                    If Not chkLog.Checked Then
                        Dim tmp As String = NxtCntrStrIn() & txt.Trim()
                        txtUnformattedBuffer.Text = txtUnformattedBuffer.Text & tmp
                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If

                        txtFormattedBuffer.Text = txtUnformattedBuffer.Text
                    Else
                        ' Raw reply with Log All: NxtCntrStrIn numbers the unformatted copy, and
                        ' CurCntrStrIn reuses that number for the log line and the formatted
                        ' buffer.
                        Dim tmp As String = NxtCntrStrIn() & txt.Trim
                        txtUnformattedBuffer.Text = txtUnformattedBuffer.Text & tmp
                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine((CurCntrStrIn() & txt.Trim(Chr(0)).Trim))
                            logStream.Flush()
                        End If
                        txtFormattedBuffer.AppendText(CurCntrStrIn() & txt)  ' Add return endpointer and command
                        txtFormattedBuffer.AppendText(vbCrLf)

                    End If

                End If


                ' This test runs last and decides the final colour: status And 4 is a bitwise
                ' test, so status 5 gives 4 and leaves the button red, while status 2 gives 0 and
                ' restores the normal colour despite the earlier nonzero test.
                If status And 4 Then
                    cmdSYST_ERR_QM.ForeColor = Color.Red
                Else
                    cmdSYST_ERR_QM.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Manual fetch of a pending reply; the button is disabled while Auto Query is on.
    ''' </summary>
    Private Sub cmdGetBuffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetBuffer.Click

        Read()

    End Sub

    ''' <summary>
    ''' Keyboard sending works only with Auto Send checked: Enter sends once, and Ctrl+T repeats the
    ''' command or macro udRepeatCnt times and reports the elapsed time. With Auto Send off, Up
    ''' moves focus to the command picker text box instead.
    ''' </summary>
    Private Sub cboCmdAndParameters_KeyDown(sender As Object, e As KeyEventArgs) Handles cboCmdAndParameters.KeyDown

        If chkAutoSend.Checked Then

            If e.KeyCode = Keys.Enter Then

                doneTyping = True
                SendCommand()

            ElseIf e.Control And e.KeyCode = Keys.T Then

                ' Macro repeat: each pass runs the whole macro, with output spooled into sbSpool
                ' so the text boxes are filled once at the end rather than after every command.
                If cboCmdAndParameters.Text.Contains("#") Then
                    Dim sw As New Stopwatch
                    Try
                        ' The banner starts with CR LF so it begins on a fresh line of the
                        ' formatted buffer.
                        Dim s As String = vbCr & vbLf & non_command_leader & cboCmdAndParameters.Text & " will be repeated " & udRepeatCnt.Value.ToString & " times"
                        txtFormattedBuffer.AppendText(s & vbCrLf)
                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(s)
                            logStream.Flush()
                        End If
                        ' The builder is created before spoolText is set because the unthreaded
                        ' path appends to sbSpool as soon as the flag is True.
                        sbSpool = New Text.StringBuilder
                        spoolText = True

                        ' The stopwatch covers only the send loop, not the final dump of spooled
                        ' text.
                        sw.Start()
                        Dim cnt As Integer = System.Convert.ToInt32(udRepeatCnt.Value)
                        ' Each pass must set doneTyping because SendCommand clears it; with a
                        ' count of 3 the macro runs three times, and a count of 0 runs none but
                        ' still prints the timing line.
                        For i As Integer = 1 To cnt
                            doneTyping = True
                            SendCommand()
                        Next
                        sw.Stop()
                    Catch ex As Exception
                    Finally
                        ' Finally runs even if a pass throws: spooling stops, the unformatted
                        ' buffer is replaced by the spooled text, the formatted buffer gets it
                        ' appended with a timing line, and the builder is released.
                        spoolText = False
                        txtUnformattedBuffer.Text = sbSpool.ToString
                        Me.txtFormattedBuffer.AppendText(sbSpool.ToString)
                        txtFormattedBuffer.AppendText(non_command_leader & cboCmdAndParameters.Text & " was repeated " & udRepeatCnt.Value.ToString & " times in " & sw.ElapsedMilliseconds & " ms" & vbCrLf)
                        Dim tmp As String = non_command_leader & cboCmdAndParameters.Text & " was repeated " & udRepeatCnt.Value.ToString & " times in " & sw.ElapsedMilliseconds & " ms"
                        If logData AndAlso Not IsNothing(logStream) Then
                            logStream.WriteLine(tmp.Trim(Chr(0)))
                            logStream.Flush()
                        End If
                        sbSpool = Nothing
                    End Try


                Else
                    ' Single-command repeat: no spooling, and each pass uses the unthreaded send
                    ' so its reply is shown before the next command is written; the banner and
                    ' summary go only to the formatted buffer, not to the log file.
                    Dim sw As New Stopwatch
                    Dim s As String = vbCr & vbLf & non_command_leader & "Command Repeat = " & udRepeatCnt.Value.ToString
                    ' Clearing the flag keeps the first send from emptying the formatted buffer,
                    ' which would erase the banner appended next.
                    clearLogBeforeAppending = False

                    txtFormattedBuffer.AppendText(s & vbCrLf)
                    sw.Start()
                    Dim cnt As Integer = System.Convert.ToInt32(udRepeatCnt.Value)
                    For i As Integer = 1 To cnt
                        blnSingleRepeatingCmd = True
                        doneTyping = True
                        SendCommand()
                    Next
                    sw.Stop()
                    ' The summary gives the count and elapsed milliseconds and ends with a blank
                    ' line.
                    Me.txtFormattedBuffer.AppendText(non_command_leader & "Command Repeat Completed: " & udRepeatCnt.Value.ToString & " times, " & sw.ElapsedMilliseconds & " ms" & vbCrLf & vbCrLf)
                End If
            End If

        ElseIf e.KeyCode = Keys.Up Then

            ' e.Handled stops the combo box from also acting on the Up key.
            txtSelectedCommand.Focus()
            e.Handled = True


        End If
    End Sub

    ''' <summary>
    ''' Sends SYST:ERR? through the normal Send path by swapping it into the command box and
    ''' restoring the user's text afterwards. PerformClick runs synchronously; with the threaded
    ''' send, the reply arrives later through ReadDoneCallback when Auto Query is on. The query also
    ''' joins the history list.
    ''' </summary>
    Private Sub cmdSYST_ERR_QM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSYST_ERR_QM.Click

        If 0 <> devIdx Then

            Dim TmpCmd As String = cboCmdAndParameters.Text
            cboCmdAndParameters.Text = "SYST:ERR?"
            cmdSendCmd.PerformClick()
            cboCmdAndParameters.Text = TmpCmd
        End If
    End Sub

    ''' <summary>
    ''' Entries look like 2, key, 3, description, as built by the refresh handler: the first field
    ''' becomes devIdx (2) and the fourth, trimmed, becomes devPath. A selection of -1 leaves both
    ''' unchanged.
    ''' </summary>
    Private Sub cboDeviceList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDeviceList.SelectedIndexChanged

        If 0 < cboDeviceList.Items.Count Then
            If -1 < cboDeviceList.SelectedIndex Then
                Dim a() As String = cboDeviceList.SelectedItem.ToString.Split(","c)
                devIdx = CInt(a(LBound(a)))
                devPath = a(3).Trim
            End If
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the device list from the interface. Clearing the selection and items first removes
    ''' stale entries, but devIdx and devPath keep their old values until an item is selected again.
    ''' When irefresh fails the list stays empty and focus does not move.
    ''' </summary>
    Private Sub cmdRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshList.Click

        Dim intLcv As Int64
        Dim strListKey As String = Nothing
        Dim strDevDescr As String = Nothing
        Dim viDevClass As Int16
        Dim s As New Text.StringBuilder

        ' Setting SelectedIndex to -1 raises SelectedIndexChanged, which ignores index -1.
        cboDeviceList.SelectedIndex = -1
        cboDeviceList.Items.Clear()

        If (ifcSICL.irefresh) Then
            devCnt = ifcSICL.idevcount()
            ' Devices are numbered from 1, and that number leads each entry so the selection
            ' handler can recover it; a device whose idevinfo call fails is left out, leaving a
            ' gap in the numbers shown.
            For intLcv = 1 To devCnt
                If (ifcSICL.idevinfo(CInt(intLcv), strListKey, viDevClass, strDevDescr)) Then
                    s.Clear()
                    s.Append(intLcv.ToString)
                    s.Append(", ")
                    ' A blank key is shown as unknown so the entry keeps its four fields in the
                    ' same positions.
                    If 0 < strListKey.Trim.Length Then
                        s.Append(strListKey.TrimEnd)
                    Else
                        s.Append("unknown")
                    End If
                    s.Append(", ")
                    s.Append(viDevClass.ToString)
                    s.Append(", ")
                    s.Append(strDevDescr)
                    cboDeviceList.Items.Add(s.ToString)
                End If
            Next

            'Pre-select only item
            If 1 = devCnt Then
                ' Selecting index 0 raises SelectedIndexChanged, which sets devIdx and devPath for
                ' the lone device.
                cboDeviceList.SelectedIndex = 0
            End If

            ' Focus moves to the command box only after a successful refresh.
            cboCmdAndParameters.Focus()
        End If

    End Sub


    ''' <summary>
    ''' Any add or remove event from the interface rebuilds the list through the same handler as the
    ''' refresh button.
    ''' </summary>
    Private Sub ifcSICL_DeviceAddedOrRemoved() Handles ifcSICL.DeviceAddedOrRemoved
        cmdRefreshList.PerformClick()
    End Sub


    ''' <summary>
    ''' Both buffers share one new Consolas font one point larger; at 20 points the click does
    ''' nothing.
    ''' </summary>
    Private Sub cmdIncreaseFontSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIncreaseFontSize.Click

        If currFontSize < MAX_FONT_SIZE Then
            Dim outFont As Font

            currFontSize += 1
            outFont = New Font("Consolas", currFontSize)

            txtUnformattedBuffer.Font = outFont
            txtFormattedBuffer.Font = outFont

            txtUnformattedBuffer.Refresh()
            txtFormattedBuffer.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Both buffers share one new Consolas font one point smaller; at 8 points the click does
    ''' nothing.
    ''' </summary>
    Private Sub cmdDecreaseFontSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDecreaseFontSize.Click

        If currFontSize > MIN_FONT_SIZE Then
            Dim outFont As Font

            currFontSize -= 1
            outFont = New Font("Consolas", currFontSize)

            txtUnformattedBuffer.Font = outFont
            txtFormattedBuffer.Font = outFont

            txtUnformattedBuffer.Refresh()
            txtFormattedBuffer.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Fills the About dialog with the driver description and version read from the interface, then
    ''' shows it modally.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        Dim i As New frmAbout With {.DriverDescription = ifcSICL.ibdescription(),
                           .DriverVersion = ifcSICL.ibver()}
        i.SetText()
        i.ShowDialog()
    End Sub

    ''' <summary>
    ''' One handler for all eight timeout menu items: it checks only the clicked item, shows its
    ''' Tag, for example 2000 as 2000 ms, or the item's own text when the Tag is 0 or less, and
    ''' passes the value to the threaded reader.
    ''' </summary>
    Private Sub mnuTMO_1s_Click(sender As Object, e As EventArgs) Handles mnuTMO_1s.Click, mnuTMO_2s.Click, mnuTMO_5s.Click, mnuTMO_10s.Click, mnuTMO_20s.Click, mnuTMO_50s.Click, mnuTMO_100s.Click, mnuTMO_Disabled.Click

        'Type - safe cast and throw exception if not correct
        Dim clickedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        'Typically your check would be less hard coded than this
        mnuTMO_1s.Checked = clickedItem Is mnuTMO_1s
        mnuTMO_2s.Checked = clickedItem Is mnuTMO_2s
        mnuTMO_5s.Checked = clickedItem Is mnuTMO_5s
        mnuTMO_10s.Checked = clickedItem Is mnuTMO_10s
        mnuTMO_20s.Checked = clickedItem Is mnuTMO_20s
        mnuTMO_50s.Checked = clickedItem Is mnuTMO_50s
        mnuTMO_100s.Checked = clickedItem Is mnuTMO_100s
        mnuTMO_Disabled.Checked = clickedItem Is mnuTMO_Disabled

        'Optionally store the value you like
        If 0 < CInt(clickedItem.Tag) Then
            lblTMO.Text = (clickedItem.Tag.ToString() & " ms")
        Else
            lblTMO.Text = clickedItem.Text
        End If
        TMO_ms = CInt(clickedItem.Tag)
        ' The reader keeps its own timeout value; setting TMO_ms alone would not change how long
        ' reads wait.
        ireadTh.tmo_ms = TMO_ms

    End Sub


    ''' <summary>
    ''' Sends SYST:PRES through the Send path and restores the user's text afterwards; with no
    ''' sensor selected nothing happens.
    ''' </summary>
    Private Sub cmdRST_Click(sender As Object, e As EventArgs) Handles cmdRST.Click

        If 0 <> devIdx Then
            Dim TmpCmd As String = cboCmdAndParameters.Text
            cboCmdAndParameters.Text = "SYST:PRES"
            cmdSendCmd.PerformClick()
            cboCmdAndParameters.Text = TmpCmd
        End If

    End Sub

    ''' <summary>
    ''' Sends DCL through the Send path the same way, restoring the user's text afterwards.
    ''' </summary>
    Private Sub cmdDCL_Click(sender As Object, e As EventArgs) Handles cmdDCL.Click

        If 0 <> devIdx Then
            Dim TmpCmd As String = cboCmdAndParameters.Text
            cboCmdAndParameters.Text = "DCL"
            cmdSendCmd.PerformClick()
            cboCmdAndParameters.Text = TmpCmd
        End If

    End Sub

    ''' <summary>
    ''' Empties the command history drop-down only; the typed text stays.
    ''' </summary>
    Private Sub cmdClearList_Click(sender As Object, e As EventArgs) Handles cmdClearList.Click

        cboCmdAndParameters.Items.Clear()

    End Sub

    Private Sub cboCmdAndParameters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCmdAndParameters.SelectedIndexChanged
        cboCmdAndParameters.Focus()
    End Sub

    ''' <summary>
    ''' Copies the selection, or the whole formatted buffer when nothing is selected.
    ''' Clipboard.SetText rejects an empty string, hence the length check; with an empty buffer the
    ''' clipboard is only cleared.
    ''' </summary>
    Private Sub cmdCopyFormattedBuffer_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click

        If 0 = txtFormattedBuffer.SelectionLength Then
            Clipboard.Clear()
            If txtFormattedBuffer.Text.Length > 0 Then
                Clipboard.SetText(txtFormattedBuffer.Text)
            End If
        Else
            Clipboard.Clear()
            Clipboard.SetText(txtFormattedBuffer.SelectedText)
        End If

    End Sub

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        txtFormattedBuffer.Clear()
    End Sub

    ''' <summary>
    ''' If no rate has been picked, index 4 is chosen; through the rate handler this sets a 500 ms
    ''' interval while the timer is still stopped, and the timer then runs exactly while the box is
    ''' checked.
    ''' </summary>
    Private Sub chkContinuous_CheckedChanged(sender As Object, e As EventArgs) Handles chkContinuous.CheckedChanged

        If cboContinuousRate.Enabled AndAlso cboContinuousRate.SelectedIndex < 0 Then
            cboContinuousRate.SelectedIndex = 4
        End If
        tmrContinuous.Enabled = chkContinuous.Checked


    End Sub

    ''' <summary>
    ''' Each tick requests one send. chkContinuous is enabled only while Auto Query is checked, so
    ''' with Auto Query off ticks send nothing; an unchecked box stops the timer. SendCommand drops
    ''' a tick that arrives while the previous threaded read is still running.
    ''' </summary>
    Private Sub tmrContinuous_Tick(sender As Object, e As EventArgs) Handles tmrContinuous.Tick

        doneTyping = True

        If chkContinuous.Enabled Then

            If Not chkContinuous.Checked Then
                tmrContinuous.Enabled = chkContinuous.Checked
                Exit Sub
            End If

            SendCommand()

        End If

    End Sub

    ''' <summary>
    ''' Maps the rate choice to timerLatency; index 6, for example, gives 100 ms. A running timer is
    ''' stopped and restarted so the new interval counts from now, while a stopped timer only gets
    ''' the new interval.
    ''' </summary>
    Private Sub cboContinuousRate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboContinuousRate.SelectedIndexChanged

        If tmrContinuous.Enabled Then
            tmrContinuous.Enabled = False
            tmrContinuous.Interval = timerLatency(cboContinuousRate.SelectedIndex)
            tmrContinuous.Enabled = True

            ' With a debugger attached, applying the 10000 ms rate to a running timer breaks into
            ' it; without a debugger this does nothing.
            If tmrContinuous.Interval = 10000 Then
                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()

            End If

        Else

            tmrContinuous.Interval = timerLatency(cboContinuousRate.SelectedIndex)
            tmrContinuous.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Custom key event of the command box; it moves focus to the picker text box.
    ''' </summary>
    Private Sub cboCmdAndParameters_SpecialKeyUpEvent(e As KeyEventArgs) Handles cboCmdAndParameters.SpecialKeyUpEvent
        txtSelectedCommand.Focus()
    End Sub

    ''' <summary>
    ''' Emptying the box withdraws any pending send permission.
    ''' </summary>
    Private Sub cboCmdAndParameters_TextChanged(sender As Object, e As EventArgs) Handles cboCmdAndParameters.TextChanged
        If 0 = cboCmdAndParameters.Text.Trim.Length Then doneTyping = False
    End Sub

    Private Sub cmdSendCmd_Click(sender As Object, e As EventArgs) Handles cmdSendCmd.Click
        doneTyping = True
        SendCommand()
    End Sub

    ''' <summary>
    ''' With Auto Send on, Enter sends from the command box, so the Send and Clear List buttons
    ''' leave the tab order.
    ''' </summary>
    Private Sub chkAutoSend_CheckStateChanged(sender As Object, e As EventArgs) Handles chkAutoSend.CheckStateChanged
        cmdSendCmd.TabStop = Not chkAutoSend.Checked
        cmdClearList.TabStop = Not chkAutoSend.Checked
    End Sub

    ''' <summary>
    ''' With Auto Query on, replies are fetched automatically, so Get Buffer leaves the tab order.
    ''' </summary>
    Private Sub chkAutoQuery_CheckStateChanged(sender As Object, e As EventArgs) Handles chkAutoQuery.CheckStateChanged
        cmdGetBuffer.TabStop = Not chkAutoQuery.Checked
    End Sub

    ''' <summary>
    ''' Focus landing on the toolbar is handed to the device list.
    ''' </summary>
    Private Sub ToolStrip1_GotFocus(sender As Object, e As EventArgs) Handles ToolStrip1.GotFocus
        cboDeviceList.Select()
    End Sub


    ''' <summary>
    ''' Builds a path under Application.UserAppDataPath: MACROS.INI becomes
    ''' UserAppDataPath\MACROS.INI. A name ending in a backslash is appended with no separator
    ''' added.
    ''' </summary>
    Public Shared Function PrependPath(ByVal fname As String) As String

        If fname.EndsWith("\") Then
            Return Windows.Forms.Application.UserAppDataPath & fname
        End If
        Return Windows.Forms.Application.UserAppDataPath & "\" & fname
    End Function

    ''' <summary>
    ''' Reloads macros and the macro drop-down from MACROS.INI, expecting the layout SaveMacros
    ''' writes: the header, CNT=n, n lines of number=name, then one section per macro with CNT=k and
    ''' k lines of number=command. Names are read by position; each macro's commands are found by
    ''' searching later lines for its name. A missing file changes nothing.
    ''' </summary>
    Private Sub UpdateMacroList()

        'Delimit and chunk
        If IO.File.Exists(PrependPath(MACROS_FILE_NAME)) Then
            Dim msg As String = My.Computer.FileSystem.ReadAllText(PrependPath(MACROS_FILE_NAME))

            cboMacros.Items.Clear()

            ' Splitting on CR alone leaves a leading LF on later lines; Contains, Split and Trim
            ' below still work because the LF sits before the key.
            Me.txtLines = msg.Split(ControlChars.Cr)

            If Not IsNothing(Me.macros) Then
                Me.macros.Clear()
            End If

            ' Header check: the first line must contain MACROS and the second CNT, as in [MACROS]
            ' followed by CNT=2.
            If Me.txtLines(0).Contains(MACROS_HEADER) AndAlso Me.txtLines(1).Contains(MACRO_CNT) Then

                Dim itms As String() = Me.txtLines(1).Split("="c)

                ' CNT=2 splits on the equals sign into CNT and 2, giving two macros.
                Dim cnt As Integer = CInt(itms(1))
                Me.macros = New Collection

                Dim m As cMacro

                For i As Integer = 0 To cnt - 1
                    m = New cMacro
                    m.Name = Me.txtLines(i + 2).Split("="c)(1).Trim
                    Me.macros.Add(m, m.Name)
                Next i

                ' For each macro the search restarts just past the name list.
                For Each mc As cMacro In Me.macros

                    Dim idxCmd As Integer
                    Dim cmds As Integer = 0
                    Dim CmdCnt As Integer

                    ' Searches past the name list for the first line containing the macro's name
                    ' and treats it as that macro's section header.
                    For i As Integer = (cnt + 2) To UBound(Me.txtLines) - 1

                        If Me.txtLines(i).Contains(mc.Name) Then

                            ' Fetches the stored object by name, so commands are added to the
                            ' entry the collection holds.
                            m = CType(Me.macros.Item(mc.Name), cMacro)

                            cmds = 0
                            idxCmd = i + 1
                            CmdCnt = 0
                            ' Reads the lines after the header: a CNT line sets the expected
                            ' count, a line with [ ends this section, and each other non-blank
                            ' line adds its value to cmds. With CNT=2 the loop stops after the
                            ' second command, at the next section or at the end of the text, and
                            ' every exit leaves the search loop for the next macro.
                            Do
                                If Me.txtLines(idxCmd).Contains(MACRO_CNT) Then
                                    cmds = CInt(Me.txtLines(idxCmd).Split("="c)(1))
                                ElseIf Me.txtLines(idxCmd).Contains("[") Then
                                    Exit For
                                Else
                                    If (0 < Me.txtLines(idxCmd).Trim.Length) Then
                                        ' cmds starts empty with UBound -1, so the first ReDim
                                        ' Preserve grows it to one element at index 0, and each
                                        ' later one adds a slot at the end.
                                        ReDim Preserve m.cmds(UBound(m.cmds) + 1)
                                        m.cmds(UBound(m.cmds)) = Me.txtLines(idxCmd).Split("="c)(1).Trim
                                        CmdCnt += 1
                                    End If
                                End If
                                idxCmd += 1
                                If idxCmd > UBound(Me.txtLines) Then
                                    Exit For
                                End If
                            Loop While CmdCnt <= cmds
                            Exit For
                        End If
                    Next i
                Next mc
            End If
            ' The drop-down lists names in collection order, which is the order of the name lines
            ' in the file.
            For Each m As cMacro In Me.macros
                cboMacros.Items.Add(m.Name)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Runs after Load once the form is visible: sets the drop button's glyph at 7 points, loads
    ''' macros, and either focuses the device list when several sensors exist or selects the lone
    ''' sensor and pre-fills *IDN? with the caret at the end.
    ''' </summary>
    Private Sub frmTestHarness_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        btnDropCommandList.Font = New Font(btnDropCommandList.Font.Name, 7)
        btnDropCommandList.Text = ChrW(&HF082)

        UpdateMacroList()

        If cboDeviceList.Items.Count > 1 Then
            cboDeviceList.Focus()
        ElseIf cboDeviceList.Items.Count > 0 Then
            cboDeviceList.SelectedIndex = 0
            cboCmdAndParameters.Focus()
            cboCmdAndParameters.Text = "*IDN?"
            cboCmdAndParameters.SelectionStart = cboCmdAndParameters.Text.Length + 1
        End If


    End Sub


    ''' <summary>
    ''' Builds a macro from selected log text: only lines with the out arrow count, and the text
    ''' after the arrow is stored, so replies are ignored; 0000042, the out arrow and *RST split
    ''' into 0000042 and *RST. Names may not contain #, which marks macro references, and a name
    ''' already used, compared without case, is refused.
    ''' </summary>
    Private Sub CreateMacro(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddMacro.Click

        If (txtFormattedBuffer.SelectedText.Trim.Length > 0) Then

            If txtFormattedBuffer.SelectedText.Trim.Contains(OUT_ARROW) Then
                ' Splitting on CR leaves a leading LF on later lines; it stays in the counter
                ' piece and does not reach the stored command.
                Dim lines() As String = txtFormattedBuffer.SelectedText.Split(ControlChars.Cr)
                Dim s As New System.Text.StringBuilder

                Dim m As String() = {OUT_ARROW}
                Dim itms As String()
                Dim mymacro As cMacro
                Dim macroName As String = InputBox("Enter macro name (cannont contain ""#""", "Create Macro")

                Dim OldCursor As Cursor = Me.Cursor
                ' The wait cursor is restored on every exit path that follows.
                Me.Cursor = Cursors.WaitCursor

                If macroName.Contains("#") Then
                    MessageBox.Show("Invalid name. Name cannot contain ""#""", "Create Macro Error", MessageBoxButtons.OK)
                    Me.Cursor = OldCursor
                    Exit Sub
                Else
                    mymacro = New cMacro
                    mymacro.Name = macroName.Trim
                    For Each line As String In lines
                        If line.Trim.Contains(OUT_ARROW) Then
                            itms = line.Split(m, StringSplitOptions.RemoveEmptyEntries)
                            ' At least two pieces are needed; a line holding only a counter and
                            ' arrow adds nothing.
                            If 0 < itms.GetUpperBound(0) Then
                                ReDim Preserve mymacro.cmds(UBound(mymacro.cmds) + 1)
                                mymacro.cmds(UBound(mymacro.cmds)) = itms(1)
                            End If
                        End If
                    Next

                    ' Created on demand, since macros stays Nothing until a macro file has been
                    ' loaded or a macro added.
                    If IsNothing(macros) Then macros = New Collection
                    If macros.Contains(mymacro.Name) Then
                        MessageBox.Show("Invalid name. A macro with this name already exists", "Create Macro Error", MessageBoxButtons.OK)
                        Me.Cursor = OldCursor
                        Exit Sub
                    End If
                    macros.Add(mymacro, mymacro.Name)
                    ' Saves the whole collection, then reloads from the file so the drop-down and
                    ' collection match what was written.
                    SaveMacros()
                    UpdateMacroList()
                    Me.Cursor = OldCursor
                End If


            End If
        Else
            ' Without a selection, the capture instructions are copied to the clipboard and shown
            ' in a message box.
            Clipboard.Clear()
            Clipboard.SetText("1. Ensure ""Log All"" is checked" & vbCrLf & "2. Ensure ""Auto Query"" is checked" & vbCrLf & "3. Execute a series of commands to be used as the prototype" & vbCrLf & "4. Highlight these commands in the log (return values are ignored)" & vbCrLf & "5. Click the Add Macro button" & vbCrLf & "6. Enter a name when the text box appears" & vbCrLf & "7. Click Ok")
            MessageBox.Show("To create a macro:" & vbCrLf & vbCrLf & "1. Ensure ""Log All"" is checked" & vbCrLf & "2. Ensure ""Auto Query"" is checked" & vbCrLf & "3. Execute a series of commands to be used as the prototype" & vbCrLf & "4. Highlight these commands in the log (return values are ignored)" & vbCrLf & "5. Click the Add Macro button" & vbCrLf & "6. Enter a name when the text box appears" & vbCrLf & "7. Click Ok" & vbCrLf & vbCrLf & "*These instructions have been copied to clipboard", "Add Macro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub


    ''' <summary>
    ''' Removes by name, rewrites the file and reloads; an unknown name changes nothing.
    ''' </summary>
    Private Sub DeleteSelectedMacro(ByVal macroName As String)

        If Me.macros.Contains(macroName) Then
            Me.macros.Remove(macroName)
            Me.SaveMacros()
            Me.UpdateMacroList()
        End If

    End Sub

    ''' <summary>
    ''' Selecting a macro puts #name# in the command box, the form SendCommand recognises as a macro
    ''' run.
    ''' </summary>
    Private Sub cboMacros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMacros.SelectedIndexChanged

        If Not IsNothing(cboMacros.SelectedItem) Then

            cboCmdAndParameters.Text = "#" & cboMacros.Text & "#"
            cboCmdAndParameters.Focus()

        End If

    End Sub

    ''' <summary>
    ''' After deletion the selection is cleared, and a macro reference left in the command box is
    ''' removed so it cannot be sent.
    ''' </summary>
    Private Sub cmdDeleteMacro_Click(sender As Object, e As EventArgs) Handles cmdDeleteMacro.Click

        If Not IsNothing(cboMacros.SelectedItem) Then

            Dim OldCursor As Cursor = Me.Cursor
            Me.Cursor = Cursors.WaitCursor

            DeleteSelectedMacro(cboMacros.SelectedItem.ToString)
            cboMacros.SelectedIndex = -1
            cboMacros.Text = Nothing

            If cboCmdAndParameters.Text.Contains("#") Then
                cboCmdAndParameters.Text = Nothing
            End If

            Me.Cursor = OldCursor
        End If

    End Sub

    ''' <summary>
    ''' Enter in the macro drop-down loads #name# into the command box the same way a selection
    ''' does.
    ''' </summary>
    Private Sub cboMacros_KeyDown(sender As Object, e As KeyEventArgs) Handles cboMacros.KeyDown

        If (e.KeyCode = Keys.Enter) AndAlso Not IsNothing(cboMacros.SelectedItem) Then
            cboCmdAndParameters.Text = "#" & cboMacros.Text & "#"
            cboCmdAndParameters.Focus()
        End If

    End Sub


    ''' <summary>
    ''' Chooses a log file without opening it: an active stream is closed only after the user
    ''' answers Yes, then the save dialog proposes a name from the dialog's Tag, the date, time and
    ''' millisecond, and .txt. Logging starts only with the Start button; the hint appears once per
    ''' form instance.
    ''' </summary>
    Private Sub cmdLogFile_Click(sender As Object, e As EventArgs) Handles cmdLogFile.Click

        Static bln_IntroDoneOnce As Boolean = False

        If Not IsNothing(logStream) Then
            ' YesNoCancel: any answer but Yes keeps the current stream open and returns.
            If Windows.Forms.DialogResult.Yes <> MessageBox.Show("You are currently logging data to:" & vbCrLf & vbCrLf & logDataFile & vbCrLf & vbCrLf & "Do you wish to stop logging to this file and start logging to a new file?", "Log Data to File", MessageBoxButtons.YesNoCancel) Then
                Exit Sub
            End If
            logData = False
            logDataFile = Nothing
            logStream.Close()
            logStream = Nothing
        End If

        ' Slashes, backslashes, colons and spaces from the date and time become underscores so the
        ' proposed name contains no path separators.
        dlgSendDataToFile.FileName = dlgSendDataToFile.Tag.ToString & Now().ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now().ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        dlgSendDataToFile.Title = "Set Log File Name"

        ' On OK logging stays off until Start is clicked; Cancel leaves logDataFile as it is,
        ' which is Nothing when a stream was closed above.
        If Windows.Forms.DialogResult.OK = dlgSendDataToFile.ShowDialog Then
            logData = False

            If Not IsNothing(logStream) Then
                logStream.Close()
                logStream = Nothing
            End If
            logDataFile = dlgSendDataToFile.FileName

            If Not bln_IntroDoneOnce Then
                bln_IntroDoneOnce = True
                MessageBox.Show("To begin logging click the ""Start"" button", "Log Data", MessageBoxButtons.OK)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the chosen file for appending and turns logging on. With no file chosen or an
    ''' unopenable path the constructor throws, the error box appears and logData stays False.
    ''' </summary>
    Private Sub cmdStartLog_Click(sender As Object, e As EventArgs) Handles cmdStartLog.Click
        If logData Then
            MessageBox.Show("You're already logging. To cease logging, click the ""End"" button", "Start Logging", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            ' True opens in append mode, creating the file when it does not exist.
            logStream = New IO.StreamWriter(logDataFile, True)
            logData = True
            ' BaseStream.Length is 0 only for a new or empty file, so appending to an existing log
            ' adds no second header line.
            If 0 = logStream.BaseStream.Length Then
                logStream.WriteLine("Interactive I/O 1.0")
                logStream.Flush()
            End If
        Catch ex As Exception
            MessageBox.Show("File I/O Error", "Start Logging", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Flushes, closes and turns logging off; logStream still refers to the closed writer, so
    ''' cmdLogFile still asks before choosing a new file, while write sites skip it because logData
    ''' is False.
    ''' </summary>
    Private Sub cmdEndLog_Click(sender As Object, e As EventArgs) Handles cmdEndLog.Click

        If Not IsNothing(logStream) Then
            logStream.Flush()
            logStream.Close()
            logData = False
        End If

    End Sub

    ''' <summary>
    ''' Shows every command in the picker list.
    ''' </summary>
    Private Sub LoadAllCommands()

        cmdList.Items.Clear()
        For Each cmd As String In cmds
            cmdList.Items.Add(cmd)
        Next

    End Sub

    ''' <summary>
    ''' Filters cmds by substring of the upper-cased, trimmed picker text: TRIG:LEV keeps TRIG:LEV,
    ''' TRIG:LEV:AUTO, TRIG:LEV:AUTO?, TRIG:LEV? and SERV:BIST:TRIG:LEV:STAT?. BringToFront puts the
    ''' list over neighbouring controls.
    ''' </summary>
    Private Sub LoadSomeCommands()

        cmdList.Items.Clear()
        For Each cmd As String In cmds
            If cmd.Contains(txtSelectedCommand.Text.ToUpper.Trim) Then
                cmdList.Items.Add(cmd)
            End If
            cmdList.SelectedIndex = -1
        Next
        cmdList.BringToFront()
    End Sub


    ''' <summary>
    ''' Down or Up opens the list only when it has entries and selects the first entry if none is
    ''' selected; Return copies the typed text into the command box as it stands.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSelectedCommand.KeyDown

        If (e.KeyCode = Keys.Down) Or (e.KeyCode = Keys.Up) Then

            If cmdList.Items.Count > 0 Then
                cmdList.Visible = True
                cmdList.Focus()
                If cmdList.SelectedIndex < 0 Then cmdList.SelectedIndex = 0
            Else
                cmdList.Visible = False
            End If
            e.Handled = True

        ElseIf e.KeyCode = Keys.Return Then

            ' SendToBack and hiding undo the BringToFront done when the list was filtered.
            cmdList.SendToBack()
            cmdList.Visible = False
            SetCommandText()

        End If

    End Sub


    ''' <summary>
    ''' Layout is suspended while the list is rebuilt. Typed text narrows the list and shows it only
    ''' when something matches; empty text restores the full list without changing its visibility.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles txtSelectedCommand.TextChanged

        SuspendLayout()
        If txtSelectedCommand.Text.Trim.Length > 0 Then
            LoadSomeCommands()
            cmdList.Visible = cmdList.Items.Count > 0
        Else
            LoadAllCommands()
        End If
        ResumeLayout()

    End Sub

    ''' <summary>
    ''' The list spans from the text box's left edge to the drop button's right edge.
    ''' </summary>
    Private Sub TextBox1_SizeChanged(sender As Object, e As EventArgs) Handles txtSelectedCommand.SizeChanged
        cmdList.Width = btnDropCommandList.Right - txtSelectedCommand.Left
    End Sub

    ''' <summary>
    ''' Enter takes the highlighted command; Up on the first entry clears the selection, hides the
    ''' list and returns to the text box. cmdList.Focus here calls the Focus method and uses its
    ''' result.
    ''' </summary>
    Private Sub ListBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles cmdList.KeyDown

        If (e.KeyCode = Keys.Enter) Then
            cmdList.SendToBack()
            cmdList.Visible = False
            txtSelectedCommand.Text = CStr(cmdList.SelectedItem)
            SetCommandText()
        ElseIf cmdList.Focus AndAlso ((e.KeyCode = Keys.Up) And (cmdList.SelectedIndex = 0)) Then
            cmdList.SelectedIndex = -1
            cmdList.Visible = False
            txtSelectedCommand.Focus()
        End If

    End Sub


    ''' <summary>
    ''' A click that leaves an entry selected takes that entry.
    ''' </summary>
    Private Sub ListBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles cmdList.MouseClick

        If cmdList.SelectedIndex >= 0 Then
            cmdList.SendToBack()
            cmdList.Visible = False
            txtSelectedCommand.Text = CStr(cmdList.SelectedItem)
            SetCommandText()
        End If

    End Sub


    ''' <summary>
    ''' Copies the chosen text into the command box without sending; the user still presses Enter or
    ''' Send.
    ''' </summary>
    Private Sub SetCommandText()
        cmdList.Visible = False
        cboCmdAndParameters.Text = txtSelectedCommand.Text
        cboCmdAndParameters.Focus()
    End Sub


    ''' <summary>
    ''' Either branch shows every command: with blank text LoadSomeCommands filters by the empty
    ''' string, which every entry contains. Index 0 is then selected, which needs cmds to be
    ''' non-empty.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btnDropCommandList.Click

        If txtSelectedCommand.Text.Trim.Length > 0 Then
            LoadAllCommands()
        Else
            LoadSomeCommands()
        End If
        cmdList.Visible = True

        cmdList.SelectedIndex = 0
        cmdList.Focus()

    End Sub


    ''' <summary>
    ''' Re-entering the text box refilters by its current text.
    ''' </summary>
    Private Sub txtSelectedCommand_Enter(sender As Object, e As EventArgs) Handles txtSelectedCommand.Enter

        If txtSelectedCommand.Text.Trim.Length > 0 Then LoadSomeCommands()

    End Sub

    ''' <summary>
    ''' The list hides when focus leaves the text box for anything other than the list.
    ''' </summary>
    Private Sub txtSelectedCommand_Leave(sender As Object, e As EventArgs) Handles txtSelectedCommand.Leave
        If Not cmdList.Focused Then cmdList.Visible = False
    End Sub

    ''' <summary>
    ''' The list hides when focus leaves it for anything other than the text box.
    ''' </summary>
    Private Sub cmdList_Leave(sender As Object, e As EventArgs) Handles cmdList.Leave
        If Not txtSelectedCommand.Focused Then cmdList.Visible = False
    End Sub


    ''' <summary>
    ''' Checking Log All schedules one clear of the formatted buffer at the next send; unchecking
    ''' leaves the flag as it is.
    ''' </summary>
    Private Sub chkLog_CheckedChanged(sender As Object, e As EventArgs) Handles chkLog.CheckedChanged
        If chkLog.Checked Then clearLogBeforeAppending = True


    End Sub

    ''' <summary>
    ''' Rewrites MACROS.INI from the collection in the layout UpdateMacroList reads. The old file is
    ''' deleted first so removed macros or commands cannot survive as leftover keys. Macros Setup
    ''' with two commands and Check with one give [MACROS] CNT=2 1=Setup 2=Check, then [Setup] CNT=2
    ''' 1 and 2, then [Check] CNT=1 1. Any exception shows a message and stops writing.
    ''' </summary>
    Public Sub SaveMacros()


        Try
            If IO.File.Exists(PrependPath(MACROS_FILE_NAME)) Then
                IO.File.Delete(PrependPath(MACROS_FILE_NAME))
            End If

            Dim i As Integer = 0
            ' The count is written before the names so it lands on the second line, where
            ' UpdateMacroList looks for it.
            WritePrivateProfileString(MACROS_HEADER, MACRO_CNT, Me.macros.Count.ToString, PrependPath(MACROS_FILE_NAME))

            For Each mc As cMacro In Me.macros
                i += 1
                WritePrivateProfileString(MACROS_HEADER, i.ToString, mc.Name, PrependPath(MACROS_FILE_NAME))
            Next

            For Each mc As cMacro In Me.macros
                ' cmds.Length is 0 for an empty macro, giving CNT=0 and no command keys.
                WritePrivateProfileString(mc.Name, MACRO_CNT, CStr(mc.cmds.Length), PrependPath(MACROS_FILE_NAME))
                For i = 1 To mc.cmds.Length
                    ' Keys run from 1 to Length while the array is indexed from 0, hence i - 1.
                    WritePrivateProfileString(mc.Name, i.ToString, mc.cmds(i - 1).ToString, PrependPath(MACROS_FILE_NAME))
                Next
            Next


            ' Passing Nothing for every argument asks Windows to flush its cached profile writes
            ' to disk.
            WritePrivateProfileString(Nothing, Nothing, Nothing, Nothing)  'Write nothing to terminate
        Catch ex As Exception
            MessageBox.Show("File I/O error", "Save Macros", MessageBoxButtons.OK)

        End Try
    End Sub


    ''' <summary>
    ''' Opens the macro manager modally with this form as owner, then reloads from the file and
    ''' clears any macro selection or reference, so the drop-down matches the file after the dialog
    ''' closes.
    ''' </summary>
    Private Sub cmdManageMacros_Click(sender As Object, e As EventArgs) Handles cmdViewMacros.Click
        Dim sm As New frmMacroManager
        sm.ShowDialog(Me)
        UpdateMacroList()
        cboMacros.SelectedIndex = -1
        cboMacros.Text = Nothing

        If cboCmdAndParameters.Text.Contains("#") Then
            cboCmdAndParameters.Text = Nothing
        End If

    End Sub

    Private Sub chkAutoQuery_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoQuery.CheckedChanged

        cmdGetBuffer.Enabled = Not chkAutoQuery.Checked
        chkContinuous.Enabled = chkAutoQuery.Checked

    End Sub

    ''' <summary>
    ''' One macro: a name and its commands in run order. cmds starts as an empty array rather than
    ''' Nothing, so UBound returns -1 and Length 0, which lets CreateMacro and UpdateMacroList grow
    ''' it with ReDim Preserve and lets SaveMacros count it.
    ''' </summary>
    Public Class cMacro
        Public Name As String
        Public cmds As String() = New String() {}
    End Class

End Class
