Imports System.Runtime.InteropServices
Namespace HID_SICL
''' <summary>
''' The COM class interface of HID_SICL: the only members COM clients see (ClassInterfaceType.None).
''' </summary>
<ComVisible(True)> _
Public Interface _HID_SICL
    Sub iclose()
    ''' <summary>
    ''' Number of sensors; ListSensors reads it after iinit and numbers the sensors 1 to this count
    ''' for idevinfo, iwrite and iread.
    ''' </summary>
    Function idevcount() As Integer
    ''' <summary>
    ''' Returns the serial number, address and path of sensor idx through its ByRef arguments; the
    ''' _path methods take that path in place of the id.
    ''' </summary>
    Function idevinfo(ByVal idx As Integer, ByRef sn As String, ByRef addr As Integer, ByRef path As String) As Boolean
    Function iinit() As Boolean
    ''' <summary>
    ''' ListSensors passes bufLen 0 and trims null characters from the returned string.
    ''' </summary>
    Function iread(ByVal id As Integer, ByRef buf As String, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean
    Function iread_path(ByVal path As String, ByRef buf As String, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean
    ''' <summary>
    ''' ListSensors reads the binary TRAC:DATA? block through this call, addressing the sensor by
    ''' path.
    ''' </summary>
    Function iread_path_binary(ByVal path As String, ByRef buf() As Byte, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean
    Function irefresh() As Boolean
    Function ibver() As String
    Function ibdescription() As String
    ''' <summary>
    ''' bufLen is the character count of buf, as 5 for "*IDN?".
    ''' </summary>
    Function iwrite(ByVal id As Integer, ByVal buf As String, ByVal bufLen As Integer, ByVal endi As Integer, ByRef bytesSent As Integer) As Boolean
    Function iwrite_path(ByVal path As String, ByVal buf As String, ByVal bufLen As Integer, ByVal endi As Integer, ByRef bytesSent As Integer) As Boolean
    Function iblread(ByVal id As Integer, ByRef lbuf() As Integer, ByVal lbuflen As Integer, ByRef reason As Integer, ByRef returned As Integer) As Boolean
End Interface
End Namespace
