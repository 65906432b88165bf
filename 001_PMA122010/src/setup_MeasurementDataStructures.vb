''' <summary>
''' The dB-volt and volt units relate to power only through a reference impedance. The numbers
''' are explicit, so changing one changes every stored integer form of it.
''' </summary>
Public Enum PowerUnits
    PWR_DBM = 0     'Power Units Dbm
    PWR_DBW = 1     'Power Units DbW
    PWR_DBKW = 2    'Power Units DbkW
    PWR_DBUV = 3    'Power Units DbuV
    PWR_DBMV = 4    'Power Units DbmV
    PWR_DBV = 5     'Power Units DbV
    PWR_W = 6       'Power Units W
    PWR_MW = 7      'Power Units mW
    PWR_UW = 8      'Power Units uW
    PWR_NW = 9      'Power Units nW
    PWR_PW = 10     'Power Units pW
    PWR_V = 11      'Power Units V
    PWR_MV = 12     'Power Units mV
    PWR_UV = 13     'Power Units uV
End Enum

''' <summary>
''' For reference, a reflection coefficient of 0.2 gives a VSWR of (1 + 0.2) / (1 - 0.2) = 1.5
''' and a return loss of about 14.0 dB.
''' </summary>
Public Enum TypesOfMeasurements
    REFL_COEFF = 0       'Reflection Coefficient
    VSWR = 1             'Voltage Standing Wave Ratio
    RTN_LOSS = 2         'Return Loss
    MISMATCH_LOSS = 3    'Mismatch Loss
    GAIN = 4             'Gain
    LOSS = 5             'Loss
End Enum

Public Enum NeedleColorEnum
    Gray = 0
    Red = 1
    Green = 2
    Blue = 3
    Yellow = 4
    Violet = 5
    Magenta = 6
End Enum

Public Enum GRAND_STATES
    STARTUP = 0
    SHUTDOWN = 1
    NORMAL = 2
    RO = 3
    UOP = 4
    TRACE = 5
    SWEEP = 6
End Enum

''' <summary>
''' The numbering follows the alphabetical order of the names, not any sequence of states.
''' Compare these values by name, never by size.
''' </summary>
Public Enum STATE_ENUM
    CONTINUOUS_TRIGGER = 0
    CONTINUOUS_INTERMEDIATE_UPDATES = 1
    CONTINUOUS_WHEN_COMPLETE_UPDATES = 2
    FREQUENCY_SWEEP = 3
    POWER_SWEEP = 4
    RO_INACTIVE = 5
    RO_ACTIVE = 6
    SHUTDOWN = 7
    SINGLE_TRIGGER = 8
    SINGLE_INTERMEDIATE_UPDATES = 9
    SINGLE_WHEN_COMPLETE_UPDATES = 10
    STARTUP = 11
    TRACE = 12
    UOP_INACTIVE = 13
    UOP_ACTIVE = 14
End Enum

Public Enum CONTINUOUS_MEASUREMENTS
    RUNNING = 0
    [STOPPED] = 1
End Enum

Public Enum MEASUREMENT_RATE
    NORMAL = 0
    ''' <summary>
    ''' The brackets are required because Double is a Visual Basic keyword.
    ''' </summary>
    [DOUBLE] = 1
    FAST = 2
End Enum

''' <summary>
''' These values do not line up with PowerUnits: W is 1 here but 6 there. Convert by name, not
''' by casting.
''' </summary>
Public Enum MEAS_UNITS
    dBm = 0  'PowerUnits dBm
    W = 1    'PowerUnits Watts
End Enum

Public Enum SOFTWARE_TRIGGER_MODE
    CONTINUOUS_MEAS = 0
    SINGLE_MEAS = 1
End Enum

Public Enum SOFTWARE_DISPLAY_UPDATE
    INCREMENTAL = 0
    MEASUREMENT_COMPLETED = 1
End Enum

''' <summary>
''' Each value equals the number of decimal digits shown, so it can be used directly as a count.
''' </summary>
Public Enum DISPLSAY_RESOLUTION
    Digits_0 = 0
    Digits_1 = 1
    Digits_2 = 2
    Digits_3 = 3
End Enum

Public Enum TRACE_RESOLUTION
    LRES = 0
    MRES = 1
    XRES = 2
End Enum

Public Enum FETCH_READ
    FETCH = 0
    READ = 1
End Enum

Public Enum WRCONTROL
    WRITE_ONLY = 0
    WRITE_THEN_READ = 1
    WRITE_THEN_READ_BINARY = 2
    WR_QUIT = 3
    WR_ABORT = 4
End Enum

Public Enum SENSOR_RANGE
    LOWER_RANGE = 0
    UPPER_RANGE = 1
    AUTO_RANGE = 2
End Enum

''' <summary>
''' Some names are shared with GRAND_STATES but with different numbers: TRACE is 3 here and 5
''' there.
''' </summary>
Public Enum SENSOR_MODES
    NML = 0
    UOP = 1
    RECORDER_OUT = 2
    TRACE = 3
    POWER_SWEEP = 4
    FREQUENCY_SWEEP = 5
    BURST_MEASUREMENT = 6
    MODE_IS_UNKNOWN = 7
    PAUSED = 8
    DISCONNECTED = 9
    RECONNECTING = 10
End Enum

Public Enum RETURN_TYPES
    RETURN_RESET = 0
    STRING_RETURN = 1
    BINARY_RETURN = 2
    NO_RETURN = 3
    TIMEDOUT = 4
    ABORT = 5
    UNABLE_TO_DCL = 6
End Enum

Public Enum READ_CALLBACK_RETURNED
    NOT_RETURNED = 0
    [RETURNED] = 1
End Enum

Public Enum TRIGGER_SOURCE
    IMMEDIATE = 0
    INTERNAL = 1
    EXTERNAL = 2
End Enum

Public Enum TRIGGER_SLOPE
    NEGATIVE = 0
    POSITIVE = 1
End Enum

Public Enum TRIGGER_OUT_ENABLED
    [DISABLED] = 0
    [ENABLED] = 1
End Enum

Public Enum TRIGGER_IMPEDANCE
    HIGH = 0
    LOW = 1
End Enum


''' <summary>
''' These are bit flags, with a read-write bit and a read-only bit for each mode. Combine them
''' with Or and test them with And. For example, NML_rw Or TRACE_MEASUREMENT_r = 1 + 8192 =
''' 8193. There is no Flags attribute, so ToString on a combined value prints the number.
''' </summary>
Public Enum Mode_Attributes As UInt32
    MODE_IS_UNKNOWN = 0
    NML_rw = 1
    NML_r = 2
    UOP_rw = 4
    UOP_r = 8
    RECORDER_OUT_rw = 16
    RECORDER_OUT_r = 32
    POWER_SWEEP_rw = 64
    POWER_SWEEP_r = 128
    FREQUENCY_SWEEP_rw = 256
    FREQUENCY_SWEEP_r = 512
    BURST_MEASUREMENT_rw = 1024
    BURST_MEASUREMENT_r = 2048
    TRACE_MEASUREMENT_rw = 4096
    TRACE_MEASUREMENT_r = 8192
End Enum

''' <summary>
''' The mode sets that ModesAttr tags CSensorState's properties with.
''' </summary>
Public Enum ModeFlags As UInt32
    selLB4010A = Mode_Attributes.NML_rw Or Mode_Attributes.UOP_r Or Mode_Attributes.RECORDER_OUT_r
    UOP = Mode_Attributes.NML_r Or Mode_Attributes.UOP_r Or Mode_Attributes.RECORDER_OUT_r
End Enum

Public Enum THREADING_MODEL
    THREADED = 0
    UNTHREADED_PSEUDO = 1
End Enum

Public Enum TRACE_STYLE
    SOLID = 0   'Trace line style solid
    DASH = 1    'Trace line style dashed
    [DOT] = 2      'Trace line style dotted
End Enum

''' <summary>
''' The values start at 0, so TRACE_1 indexes the first element of a four-element array.
''' </summary>
Public Enum TRACES
    TRACE_1 = 0
    TRACE_2 = 1
    TRACE_3 = 2
    TRACE_4 = 3
End Enum
