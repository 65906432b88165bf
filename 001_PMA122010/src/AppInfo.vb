''' <summary>
''' Holds application and company details: the software name, contact and support strings, the
''' address, two about texts, and major, minor and patch version numbers. Each property only reads
''' or writes its own private field, with no validation or side effect. Because AppInfo is a
''' Structure, assigning it or passing it ByVal copies every field, so setting a property on a copy
''' leaves the original unchanged. The strings start as Nothing and the version parts as 0 until
''' they are assigned.
''' </summary>
Public Structure AppInfo
    Private _SoftwareName As String
    Private _CompanyContactEmail As String
    Private _CompanyContactNumber As String
    Private _CompanySupportUrl As String
    Private _CompanyShortName As String
    Private _CompanyFullNameInfo As String
    Private _CompanyAddress As String
    Private _AboutInfoText As String
    Private _AboutInfoText1 As String
    Private _MajorVersion As Integer
    Private _MinorVersion As Integer
    Private _PatchVersion As Integer

    Public Property SoftwareName() As String
        Get
            Return _SoftwareName
        End Get
        Set(ByVal value As String)
            _SoftwareName = value
        End Set
    End Property

    Public Property CompanyContactEmail() As String
        Get
            Return _CompanyContactEmail
        End Get
        Set(ByVal value As String)
            _CompanyContactEmail = value
        End Set
    End Property

    Public Property CompanyContactNumber() As String
        Get
            Return _CompanyContactNumber
        End Get
        Set(ByVal value As String)
            _CompanyContactNumber = value
        End Set
    End Property

    Public Property CompanySupportUrl() As String
        Get
            Return _CompanySupportUrl
        End Get
        Set(ByVal value As String)
            _CompanySupportUrl = value
        End Set
    End Property

    Public Property CompanyShortName() As String
        Get
            Return _CompanyShortName
        End Get
        Set(ByVal value As String)
            _CompanyShortName = value
        End Set
    End Property

    Public Property CompanyFullNameInfo() As String
        Get
            Return _CompanyFullNameInfo
        End Get
        Set(ByVal value As String)
            _CompanyFullNameInfo = value
        End Set
    End Property

    Public Property CompanyAddress() As String
        Get
            Return _CompanyAddress
        End Get
        Set(ByVal value As String)
            _CompanyAddress = value
        End Set
    End Property

    Public Property AboutInfoText() As String
        Get
            Return _AboutInfoText
        End Get
        Set(ByVal value As String)
            _AboutInfoText = value
        End Set
    End Property

    Public Property AboutInfoText1() As String
        Get
            Return _AboutInfoText1
        End Get
        Set(ByVal value As String)
            _AboutInfoText1 = value
        End Set
    End Property

    Public Property MajorVersion() As Integer
        Get
            Return _MajorVersion
        End Get
        Set(ByVal value As Integer)
            _MajorVersion = value
        End Set
    End Property

    Public Property MinorVersion() As Integer
        Get
            Return _MinorVersion
        End Get
        Set(ByVal value As Integer)
            _MinorVersion = value
        End Set
    End Property

    Public Property PatchVersion() As Integer
        Get
            Return _PatchVersion
        End Get
        Set(ByVal value As Integer)
            _PatchVersion = value
        End Set
    End Property
End Structure
