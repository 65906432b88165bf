' Provides shared helpers: culture-fixed number parsing and formatting, 32x32 colour swatch
' images, a firmware age test, and a lazily loaded application icon and JSON app info, both read
' from the appParameters folder under the current directory. HHMMSS and HHMMSSConverter let a
' property grid show a time as "h:m:s", parse it back and expand it into hour, minute and second
' rows. ModesAttr tags a property with a bit mask that decides, per sensor mode, whether it is
' enabled, only visible, or hidden. InitializeAppRunTimeParams loads the icon and then APP_INFO;
' APP_INFO stays Nothing until LoadAppInfo has run.
Imports System.Globalization
Imports Newtonsoft.Json

Module Globals

    Public Const FIXED_PITCH_FONT_NAME As String = "Lucida Console"
    Public Const LOGGER_HEADER As String = "PMA-12 Log" & vbTab & "1.0"
    Public Const LOGGER_HEADER_1_1 As String = "PMA-12 Log" & vbTab & "1.1"
    Public Const MEAS_LOG_HEADER_1_1 As String = "PMA-12 Measurement Log 1.1"
    Public Const GRAPH_HEADER_1_1 As String = "PMA-12 Strip Chart 1.1"
    Public Const LANGUAGE_HEADER_1_1 As String = "LANG 1.1:"
    Public Const TRACE_HEADER_1_1 As String = "PMA-12 TRACE 1.1"
    Public FW_OLDEST_MAJOR_VERSION As Integer = 0
    Public FW_OLDEST_MINOR_VERSION As Integer = 99
    Public FW_OLDEST_BUILD_VERSION As Integer = 27

    Public APPLICATION_MAIN_ICON As Drawing.Icon

    Public POWER_SENSOR_SETTINGS_STARTUP_NOTIFICATIONS_SHOWN As Boolean = False
    Public STRIP_CHART_SETTINGS_STARTUP_NOTIFICATIONS_SHOWN As Boolean = False

    ' Select the Node index of interest
    Public Enum NODES
        SNSR_IDX_NODE
        SNSR_SERIAL_NUMBER_NODE
        SNSR_ADDRESS_NODE
        SNSR_PATH_NODE
    End Enum

    ''' <summary>
    ''' Entries line up with the NODES values 0 to 3, so NODE_STRINGS(NODES.SNSR_PATH_NODE) is the
    ''' fourth text.
    ''' </summary>
    Public NODE_STRINGS() As String = {"Sensor Index", "Sensor serial number", "Sensor address", "Sensor path use to to access sensor"}

    Public APP_INFO As AppInfo

    ' Use American region definition for Number <-> String conversion
    Private nfi_USA As NumberFormatInfo = (New CultureInfo("en-US", True)).NumberFormat
    ''' <summary>
    ''' With no style argument Long.Parse accepts surrounding whitespace and a sign but no group
    ''' separators, and throws on empty, non-numeric or out-of-range text.
    ''' </summary>
    Public Function SensorStringToLong(ByVal s As String) As Long
        Return Long.Parse(s, nfi_USA)
    End Function
    Public Function SensorStringToInteger(ByVal s As String) As Integer
        Return Integer.Parse(s, nfi_USA)
    End Function
    Public Function SensorStringToDouble(ByVal s As String) As Double
        ' Empty text maps to 0 instead of throwing; Nothing still throws on s.Length.
        If s.Length = 0 Then
            Return 0
        Else
            ' The default style allows thousands separators, so "1,234.5" gives 1234.5 whatever
            ' the machine culture is.
            Return Double.Parse(s, nfi_USA)
        End If
    End Function
    Public Function SensorStringToSingle(ByVal s As String) As Single
        Return Single.Parse(s, nfi_USA)
    End Function
    Public Function SensorStringToDecimal(ByVal s As String) As Decimal
        Return Decimal.Parse(s, nfi_USA)
    End Function
    Public Function LongToSensorString(ByVal n As Long) As String
        ' CStr(n) makes the digit text, which is then used as the format string; integer text has
        ' no braces, so the result equals CStr(n).
        Return String.Format(nfi_USA, CStr(n))
    End Function
    Public Function IntegerToSensorString(ByVal n As Integer) As String
        Return String.Format(nfi_USA, CStr(n))
    End Function
    Public Function DoubleToSensorString(ByVal n As Double) As String
        ' The US format always gives '.' as the decimal point, e.g. 1.5 becomes "1.5" even where
        ' the local culture uses ','.
        Return n.ToString(nfi_USA)
    End Function
    Public Function SingleToSensorString(ByVal n As Single) As String
        Return String.Format(nfi_USA, "{0}", n)
    End Function
    Public Function DecimalToSensorString(ByVal n As Decimal) As String
        Return String.Format(nfi_USA, "{0}", n)
    End Function

    Public Function IsNumeric_USA(ByVal s As String) As Boolean
        Dim value As Double
        ' Uses the invariant culture and the Float style, which allows no thousands separators:
        ' "1,000" returns False here although SensorStringToDouble parses it. Nothing also returns
        ' False.
        Return Double.TryParse(s, Globalization.NumberStyles.Float, _
                                  NumberFormatInfo.InvariantInfo, value)
    End Function


    ''' <summary>
    ''' The returned Image is a separate copy; the drawing bitmap is disposed inside
    ''' ImageFromBitmapCopy.
    ''' </summary>
    Public Function ColorSwatchImage(ByVal clr As Color) As Image

        Dim cSwatchPicBox As New Bitmap(32, 32)

        Dim cSwatchPicBoxGraph As Graphics = Graphics.FromImage(cSwatchPicBox)

        Dim cBrush As Brush = New SolidBrush(clr)
        cSwatchPicBoxGraph.FillRectangle(cBrush, 0, 0, 32, 32)

        cBrush.Dispose()
        cSwatchPicBoxGraph.Dispose()

        Return ImageFromBitmapCopy(cSwatchPicBox)

    End Function

    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean

    ' Builds a new Image from a GDI copy of the bitmap, then releases the copy and the source.
    Private Function ImageFromBitmapCopy(ByVal bmp As Bitmap) As Image
        ' GetHbitmap creates a GDI handle the caller owns; FromHbitmap builds a new Image from it,
        ' so Finally can free the handle and dispose the source even when FromHbitmap throws.
        Dim hBmp As IntPtr = bmp.GetHbitmap()
        Try
            Return Image.FromHbitmap(hBmp)
        Finally
            DeleteObject(hBmp)
            bmp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The background is filled with trClr first, so the two diagonals drawn in clr form an X on
    ''' top of it.
    ''' </summary>
    Public Function XSwatchImage(ByVal clr As Color, ByVal trClr As Color) As Image

        Dim swatchBitmap As New Bitmap(32, 32)
        Dim swatchGraph As Graphics = Graphics.FromImage(swatchBitmap)
        Dim pen As New Pen(clr, -1)
        Dim trBrush As New SolidBrush(trClr)

        swatchGraph.FillRectangle(trBrush, 0, 0, 32, 32)

        swatchGraph.DrawLine(pen, 1, 1, 31, 31)
        swatchGraph.DrawLine(pen, 1, 31, 31, 1)

        pen.Dispose()
        trBrush.Dispose()
        swatchGraph.Dispose()

        Return ImageFromBitmapCopy(swatchBitmap)

    End Function

    Public Function OpenBoxSwatchImage(ByVal clr As Color, ByVal trClr As Color) As Image

        Dim swatchBitmap As New Bitmap(32, 32)
        Dim swatchGraph As Graphics = Graphics.FromImage(swatchBitmap)
        Dim pen As New Pen(Brushes.Black, 2)
        Dim trBrush As New SolidBrush(trClr)

        ' The fill starts at (1,1), so the top row and left column keep the new bitmap's initial
        ' pixels; the part beyond the 32x32 edge is clipped.
        swatchGraph.FillRectangle(trBrush, 1, 1, 32, 32)

        ' The 2-pixel black outline square is drawn after the fill, so it sits over the filled
        ' area.
        swatchGraph.DrawRectangle(pen, 1, 1, 30, 30)

        pen.Dispose()
        trBrush.Dispose()
        swatchGraph.Dispose()

        Return ImageFromBitmapCopy(swatchBitmap)

    End Function

    Public Function ClosedBoxSwatchImage(ByVal clr As Color, ByVal trClr As Color) As Image

        Dim swatchBitmap As New Bitmap(32, 32)
        Dim swatchGraph As Graphics = Graphics.FromImage(swatchBitmap)
        Dim swBrush As New SolidBrush(clr)
        Dim trBrush As New SolidBrush(trClr)

        ' trClr covers 0..29, then clr covers 1..30 over it, leaving a trClr line only along the
        ' top and left edges, while the last column and row keep the bitmap's initial pixels.
        swatchGraph.FillRectangle(trBrush, 0, 0, 30, 30)
        swatchGraph.FillRectangle(swBrush, 1, 1, 30, 30)

        swBrush.Dispose()
        trBrush.Dispose()
        swatchGraph.Dispose()

        Return ImageFromBitmapCopy(swatchBitmap)

    End Function


    ''' <summary>
    ''' Returns True for "old". Traces: "" or text without a dot gives True; "1.0.0" gives False
    ''' from the major part; "0.99.130_b" gives False; "0.99.27" and "0.98.200" give True.
    ''' </summary>
    Public Function IsFWOld(ByVal fwText As String) As Boolean
        ' Compare the current fw with the oldest allowed
        Dim fwTest As Boolean = True
        If fwText.Length > 0 Then
            If fwText.Contains(".") Then
                Dim fwVer() As String = fwText.Split(".")
                If IsNumeric_USA(fwVer(0)) Then
                    ' A major part above zero ends the test as not old, whatever follows.
                    If CInt(fwVer(0)) > 0 Then
                        Return False
                    End If
                End If
                ' With a minor part of 99 and a third dot-separated part, that part decides; with
                ' any other numeric minor part, or none after 99, the version counts as old.
                If IsNumeric_USA(fwVer(1)) Then
                    If CInt(fwVer(1)) = 99 And fwVer.Length > 2 Then
                        Dim bv() As String = fwVer(2).Split("_")
                        If IsNumeric_USA(bv(0)) Then
                            ' Only text before the first "_" in the third part counts, and 128 or
                            ' more means not old.
                            If CInt(bv(0)) >= 128 Then
                                fwTest = False
                            End If
                        End If
                    Else
                        Return fwTest
                    End If
                End If
            End If
        End If
        Return fwTest
    End Function

    Public Sub PopulateIcon(ByVal targetForm As System.Windows.Forms.Form)
        GetApplicationIcon()
        targetForm.Icon = APPLICATION_MAIN_ICON
    End Sub

    Public Function PopulateAboutPicture() As Drawing.Icon
        GetApplicationIcon()
        Return APPLICATION_MAIN_ICON
    End Function

    ''' <summary>
    ''' The first call reads the icon file and later calls reuse that one instance, so every form
    ''' given it by PopulateIcon shares a single Icon object; a missing file makes the first call
    ''' throw.
    ''' </summary>
    Public Sub GetApplicationIcon()

        If APPLICATION_MAIN_ICON Is Nothing Then
            ' The path is built from the working directory, not the executable's folder, so it
            ' depends on where the process was started.
            APPLICATION_MAIN_ICON = New Drawing.Icon(Environment.CurrentDirectory + "\appParameters\mainicon.ico")
        End If

    End Sub

    Public Sub InitializeAppRunTimeParams()
        ' The icon is loaded before the app info, so a missing icon file stops the sequence before
        ' appInfo.json is read.
        GetApplicationIcon()
        LoadAppInfo()
    End Sub

    Public Sub LoadAppInfo()
        ' Each call rereads the file and replaces APP_INFO; a missing file throws from
        ' ReadAllText.
        APP_INFO = JsonConvert.DeserializeObject(Of AppInfo)(IO.File.ReadAllText(Environment.CurrentDirectory + "\appParameters\appInfo.json"))
    End Sub

End Module

'########################################################################
'## HR:MIN:SEC Classes
' Tag class to declare that the property is HHMMSS class
<System.ComponentModel.TypeConverter(GetType(HHMMSSConverter))> _
<System.ComponentModel.Description("Expand to see hours, minutes and seconds")> _
Public Class HHMMSS
    ''' <summary>
    ''' The maximums are inclusive in the setters, so 24 hours or 60 minutes or seconds are
    ''' accepted.
    ''' </summary>
    Public Const HRS_MAX As Integer = 24
    Public Const HRS_MIN As Integer = 0
    Public Const MIN_MAX As Integer = 60
    Public Const MIN_MIN As Integer = 0
    Public Const SEC_MAX As Integer = 60
    Public Const SEC_MIN As Integer = 0

    Private _HRS As Integer = 0
    Private _MIN As Integer = 0
    Private _SEC As Integer = 0

    Public Property HRS As Integer
        Set(ByVal value As Integer)
            ' Out-of-range values are dropped silently: setting HRS to 25 keeps the previous
            ' value.
            If value >= HRS_MIN And value <= HRS_MAX Then
                _HRS = value
            End If
        End Set
        Get
            Return _HRS
        End Get
    End Property
    Public Property MIN As Integer
        Set(ByVal value As Integer)
            If value >= 0 And value <= MIN_MAX Then
                _MIN = value
            End If
        End Set
        Get
            Return _MIN
        End Get
    End Property
    Public Property SEC As Integer
        Set(ByVal value As Integer)
            If value >= 0 And value <= SEC_MAX Then
                _SEC = value
            End If
        End Set
        Get
            Return _SEC
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' No zero padding is added: 1 h 5 min 0 s gives "1:5:0", which ConvertFrom can parse back.
        Return "" & CStr(_HRS) & ":" & CStr(_MIN) & ":" & CStr(_SEC)
    End Function

    Public Function ToCommaSepString() As String
        Return _HRS & "," & _MIN & "," & _SEC
    End Function

    Public Sub New()
        ' Empty Constructor
    End Sub

    ''' <summary>
    ''' These constructors bypass the setters' range checks, so New HHMMSS(30, 0, 0) keeps 30 hours.
    ''' </summary>
    Public Sub New(ByVal newHrs As Integer, ByVal newMinutes As Integer, ByVal newSeconds As Integer)
        _HRS = newHrs
        _MIN = newMinutes
        _SEC = newSeconds
    End Sub
    Public Sub New(ByVal newHrs As String, ByVal newMinutes As String, ByVal newSeconds As String)
        ' CInt on text converts with the current culture and throws on text that is not numeric.
        _HRS = CInt(newHrs)
        _MIN = CInt(newMinutes)
        _SEC = CInt(newSeconds)
    End Sub

End Class
Public Class HHMMSSConverter
    Inherits System.ComponentModel.ExpandableObjectConverter

    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
        ' Reports HHMMSS as a target type, but ConvertTo handles only String and passes every
        ' other request to the base class.
        If destinationType Is GetType(HHMMSS) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        If (destinationType Is GetType(System.String)) AndAlso (TypeOf value Is HHMMSS) Then
            Return CType(value, HHMMSS).ToString()
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        If sourceType Is GetType(System.String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function
    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            ' Text must have three ":"-separated parts: "1:2" throws when aTime(2) is read.
            ' Out-of-range parts pass through the setters and are ignored, so "25:00:00" yields
            ' 0:0:0.
            Dim aTime() As String = CStr(value).Trim().Split(":")
            Dim totalTime As New HHMMSS()
            totalTime.HRS = CInt(aTime(0))
            totalTime.MIN = CInt(aTime(1))
            totalTime.SEC = CInt(aTime(2))
            Return totalTime
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

End Class

' Tag attributes of properties to identify mode
<AttributeUsage(AttributeTargets.Property, Inherited:=False, AllowMultiple:=False)> _
Public Class ModesAttr
    Inherits Attribute

    ''' <summary>
    ''' Bit pairs per mode: 1/2 NML, 4/8 UOP, 16/32 RECORDER_OUT, 64/128 POWER_SWEEP, 256/512
    ''' FREQUENCY_SWEEP, 1024/2048 BURST_MEASUREMENT. The lower bit of each pair enables and shows
    ''' the property, and the higher bit only shows it. For example, 6 leaves NML visible but
    ''' disabled, and leaves UOP enabled.
    ''' </summary>
    Private _modes As UInt32 = 0
    Public Function IsEnabled(ByVal sensor_mode As SENSOR_MODES) As Boolean
        ' A zero mask makes every mode disabled; a mode not listed in the Select also returns
        ' False.
        If _modes = 0 Then
            Return False
        End If
        Select Case sensor_mode
            Case SENSOR_MODES.NML  ' USG mode
                Return (_modes And 1UI) <> 0
            Case SENSOR_MODES.UOP  ' Power Meter mode
                Return (_modes And 4UI) <> 0
            Case SENSOR_MODES.RECORDER_OUT  ' Logger & Graph mode
                Return (_modes And 16UI) <> 0
            Case SENSOR_MODES.POWER_SWEEP  ' PA Compression Test mode
                Return (_modes And 64UI) <> 0
            Case SENSOR_MODES.FREQUENCY_SWEEP  ' Frequency Sweep mode
                Return (_modes And 256UI) <> 0
            Case SENSOR_MODES.BURST_MEASUREMENT ' Burst Measurement mode
                Return (_modes And 1024UI) <> 0
        End Select
        Return False
    End Function

    Public Function IsVisible(ByVal sensor_mode As SENSOR_MODES) As Boolean
        If _modes = 0 Then
            Return False
        End If
        Select Case sensor_mode
            Case SENSOR_MODES.NML  ' USG mode
                ' Either bit of the pair makes the property visible, so any enabled mode is also
                ' visible.
                Return ((_modes And 1UI) Or (_modes And 2UI)) <> 0
            Case SENSOR_MODES.UOP  ' Power Meter mode
                Return ((_modes And 4UI) Or (_modes And 8UI)) <> 0
            Case SENSOR_MODES.RECORDER_OUT  ' Logger & Graph mode
                Return ((_modes And 16UI) Or (_modes And 32UI)) <> 0
            Case SENSOR_MODES.POWER_SWEEP  ' PA Compression Test mode
                Return ((_modes And 64UI) Or (_modes And 128UI)) <> 0
            Case SENSOR_MODES.FREQUENCY_SWEEP  ' Frequency Sweep mode
                Return ((_modes And 256UI) Or (_modes And 512UI)) <> 0
            Case SENSOR_MODES.BURST_MEASUREMENT ' Burst Measurement mode
                Return ((_modes And 1024UI) Or (_modes And 2048UI)) <> 0
        End Select
        Return False
    End Function
    Public Function IsDisabled(ByVal sensor_mode As SENSOR_MODES) As Boolean
        Return Not IsEnabled(sensor_mode)
    End Function
    ''' <summary>
    ''' Hidden means neither bit of the mode's pair is set; a property can be visible and disabled
    ''' at once.
    ''' </summary>
    Public Function IsHidden(ByVal sensor_mode As SENSOR_MODES) As Boolean
        Return Not IsVisible(sensor_mode)
    End Function

    Public Property Modes() As UInt32
        Get
            Return Me._modes
        End Get
        Set(ByVal value As UInt32)
            Me._modes = value
        End Set
    End Property

    ''' <summary>
    ''' The mask comes from the attribute usage, e.g. &lt;ModesAttr(5)&gt; sets bits 1 and 4 and so
    ''' enables the property in NML and UOP.
    ''' </summary>
    Public Sub New(ByVal modes As UInt32)
        Me._modes = modes
    End Sub

End Class
