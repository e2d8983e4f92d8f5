''' <summary>
''' Holds one client's contact, address and preference values as a mutable property bag. Every
''' property simply stores into, and returns, its own private backing field, with no validation,
''' trimming or change notification, so callers read back exactly what they last set. Nothing ties
''' the values together: fldClientID and fldPK are separate integers, and each boolean flag is set
''' on its own, so any consistency between them is left to the code that fills the object.
''' </summary>
Public Class ClientDetailsClass

    ''' <summary>
    ''' Integer fields start at 0 until assigned, so a new instance reports 0 for both fldClientID
    ''' and fldPK.
    ''' </summary>
    Private m_fldClientID As Integer
    ''' <summary>
    ''' The name, cell phone and cell email fields start as zero-length strings, so reading them
    ''' before assignment gives an empty string rather than Nothing.
    ''' </summary>
    Private m_fldFirstName As String = ""
    Private m_fldLastName As String = ""
    Private m_fldCellPhone As String = ""
    ''' <summary>
    ''' Boolean flags default to False, so every preference reads as off until a caller sets it.
    ''' </summary>
    Private m_fldDoNotCall As Boolean
    Private m_fldAptSMS As Boolean
    ''' <summary>
    ''' Unlike the name fields, fldEMail and the address, city, sex, state and zip fields have no
    ''' initializer, so they read as Nothing until set.
    ''' </summary>
    Private m_fldEMail As String
    Private m_fldMailing As Boolean
    Private m_fldDoNotPostalMail As Boolean
    Private m_fldPK As Integer
    Private m_fldAddress As String
    Private m_fldAddress2 As String
    Private m_fldCity As String
    Private m_fldSex As String
    Private m_fldState As String
    Private m_fldZip As String

    Private m_fldAptEmail As Boolean
    Private m_fldCellEmail As String = ""


    ''' <summary>
    ''' The setter accepts Nothing too, which replaces the zero-length initial value.
    ''' </summary>
    Public Property fldCellEmail() As String
        Get
            Return m_fldCellEmail
        End Get
        Set(ByVal value As String)
            m_fldCellEmail = value
        End Set
    End Property
    Public Property fldAptEmail() As Boolean
        Get
            Return m_fldAptEmail
        End Get
        Set(ByVal Value As Boolean)
            m_fldAptEmail = Value
        End Set
    End Property
    Public Property fldAddress() As String
        Get
            Return m_fldAddress
        End Get
        Set(ByVal value As String)
            m_fldAddress = value
        End Set
    End Property
    Public Property fldAddress2() As String
        Get
            Return m_fldAddress2
        End Get
        Set(ByVal value As String)
            m_fldAddress2 = value
        End Set
    End Property


    Public Property fldCity() As String
        Get
            Return m_fldCity
        End Get
        Set(ByVal value As String)
            m_fldCity = value
        End Set
    End Property
    Public Property fldSex() As String
        Get
            Return m_fldSex
        End Get
        Set(ByVal value As String)
            m_fldSex = value
        End Set
    End Property
        Public Property fldState() As String
        Get
            Return m_fldState
        End Get
        Set(ByVal value As String)
            m_fldState = value
        End Set
    End Property


    Public Property fldZip() As String
        Get
            Return m_fldZip
        End Get
        Set(ByVal Value As String)
            m_fldZip = Value
        End Set
    End Property

    Public Property fldPK() As Integer
        Get
            Return m_fldPK
        End Get
        Set(ByVal Value As Integer)
            m_fldPK = Value
        End Set
    End Property
    Public Property fldCellPhone() As String
        Get
            Return m_fldCellPhone
        End Get
        Set(ByVal Value As String)
            m_fldCellPhone = Value
        End Set
    End Property

    ''' <summary>
    ''' fldDoNotPostalMail and fldMailing are stored independently, so both can be True at once, and
    ''' the class does not reconcile them.
    ''' </summary>
    Public Property fldDoNotPostalMail() As Boolean
        Get
            Return m_fldDoNotPostalMail
        End Get
        Set(ByVal Value As Boolean)
            m_fldDoNotPostalMail = Value
        End Set
    End Property

    ''' <summary>
    ''' fldDoNotCall is independent of fldCellPhone, so storing a number neither sets nor clears
    ''' this flag.
    ''' </summary>
    Public Property fldDoNotCall() As Boolean
        Get
            Return m_fldDoNotCall
        End Get
        Set(ByVal Value As Boolean)
            m_fldDoNotCall = Value
        End Set
    End Property

    Public Property fldAptSMS() As Boolean
        Get
            Return m_fldAptSMS
        End Get
        Set(ByVal Value As Boolean)
            m_fldAptSMS = Value
        End Set
    End Property
    Public Property fldEMail() As String
        Get
            Return m_fldEMail
        End Get
        Set(ByVal Value As String)
            m_fldEMail = Value
        End Set
    End Property

    Public Property fldMailing() As Boolean
        Get
            Return m_fldMailing
        End Get
        Set(ByVal Value As Boolean)
            m_fldMailing = Value
        End Set
    End Property


    ''' <summary>
    ''' Assigning fldClientID leaves fldPK unchanged, so a caller must set whichever of the two the
    ''' consuming code reads.
    ''' </summary>
    Public Property fldClientID() As Integer
        Get
            Return m_fldClientID
        End Get
        Set(ByVal Value As Integer)
            m_fldClientID = Value
        End Set
    End Property


    Public Property fldFirstName() As String
        Get
            Return m_fldFirstName
        End Get
        Set(ByVal Value As String)
            m_fldFirstName = Value
        End Set
    End Property


    ''' <summary>
    ''' Like fldFirstName, this returns a zero-length string until assigned, and stores Nothing if
    ''' it is given Nothing.
    ''' </summary>
    Public Property fldLastName() As String
        Get
            Return m_fldLastName
        End Get
        Set(ByVal Value As String)
            m_fldLastName = Value
        End Set
    End Property


End Class
