Imports System.Windows.Forms
Imports System.Math

''' <summary>
''' Holds one sensor's serial number, address and path, with no checks beyond the Path setter's
''' trimming.
''' </summary>
Public Class CSensorID

    ''' <summary>
    ''' Set by callers; this class never reads or bounds it.
    ''' </summary>
    Public Index As Integer

    '-- Serial number
    Private _sn As String
    ''' <summary>
    ''' Stored exactly as given, including Nothing or empty.
    ''' </summary>
    Public Property SN() As String
        Set(ByVal Value As String)
            _sn = Value
        End Set
        Get
            SN = _sn
        End Get
    End Property

    '-- Address
    Private _addr As Integer
    ''' <summary>
    ''' Stays 0 until assigned.
    ''' </summary>
    Public Property Addr() As Integer
        Set(ByVal Value As Integer)
            _addr = Value
        End Set
        Get
            Addr = _addr
        End Get
    End Property

    '-- Path
    Private _path As String
    Public Property Path() As String
        Set(ByVal Value As String)
            ' Leading and trailing NUL characters are removed before whitespace. Setting Nothing
            ' throws here.
            _path = Value.Trim(Chr(0)).Trim
        End Set
        Get
           ' Returns Nothing until Path is first set, because New assigns no fields.
           Path = _path
        End Get
    End Property

    Public Sub New()

    End Sub

   
End Class
