''' <summary>
''' Carries one picture record between other code: a Bitmap plus client, ticket, employee and PID
''' identifiers, type and storage-type codes, a date, category, name, size, two primary flags and
''' two string keys. Each property reads or writes only its own private field, with no checks or
''' conversions, so the object holds exactly what callers last assigned. Until set, numeric fields
''' are zero, flags are False, strings and the bitmap are Nothing, and the date is the minimum Date
''' value. No member depends on another, so the properties can be set in any order.
''' </summary>
Public Class PictureTableClass
    Private m_fldClientID As Int32
    Private m_fldTicketID As Int32
    Private m_fldEmployeeID As Int32
    Private m_fldPID As Int32
    Private m_fldType As Int32

    Private m_fldStorageType As Int32
    ''' <summary>
    ''' Stores only a reference. The class never copies or disposes the Bitmap, so replacing it
    ''' through fldPicture leaves disposal of the old image to whoever created it.
    ''' </summary>
    Private m_fldPicture As Bitmap
    Private m_fldDate As Date
    Private m_fldCategory As String
    Private m_fldName As String
    ''' <summary>
    ''' Height and width are stored apart from the Bitmap. Assigning fldPicture does not update
    ''' them, so they can disagree with the image's real size unless the caller sets them too.
    ''' </summary>
    Private m_fldHeight As Int32
    Private m_fldWidth As Int32
    ''' <summary>
    ''' The two primary flags are independent, and nothing here stops both from being True or both
    ''' from being False.
    ''' </summary>
    Private m_fldPrimaryClient As Boolean
    Private m_fldPrimaryP As Boolean
    Private m_fldGuid As Int32
    ''' <summary>
    ''' The picture key and the thumbnail key are unrelated fields. Setting one never derives or
    ''' changes the other.
    ''' </summary>
    Private m_fldKey As String
    Private m_fldThumbnailKey As String
    Private m_fldPK As Int32

    ''' <summary>
    ''' Nothing is accepted and returned as it is, so readers must allow for a record with no image.
    ''' </summary>
    Public Property fldPicture As Bitmap
        Get
            Return m_fldPicture
        End Get
        Set(value As Bitmap)
            m_fldPicture = value
        End Set
    End Property
    Public Property fldClientID As Int32
        Get
            Return m_fldClientID
        End Get
        Set(value As Int32)
            m_fldClientID = value
        End Set
    End Property
    Public Property fldTicketID As Int32
        Get
            Return m_fldTicketID
        End Get
        Set(value As Int32)
            m_fldTicketID = value
        End Set
    End Property
    Public Property fldEmployeeID As Int32
        Get
            Return m_fldEmployeeID
        End Get
        Set(value As Int32)
            m_fldEmployeeID = value
        End Set
    End Property
    Public Property fldPID As Int32
        Get
            Return m_fldPID
        End Get
        Set(value As Int32)
            m_fldPID = value
        End Set
    End Property
    Public Property fldType As Int32
        Get
            Return m_fldType
        End Get
        Set(value As Int32)
            m_fldType = value
        End Set
    End Property
    Public Property fldStorageType As Int32
        Get
            Return m_fldStorageType
        End Get
        Set(value As Int32)
            m_fldStorageType = value
        End Set
    End Property
    Public Property fldHeight As Int32
        Get
            Return m_fldHeight
        End Get
        Set(value As Int32)
            m_fldHeight = value
        End Set
    End Property
    Public Property fldWidth As Int32
        Get
            Return m_fldWidth
        End Get
        Set(value As Int32)
            m_fldWidth = value
        End Set
    End Property
    Public Property fldGuid As Int32
        Get
            Return m_fldGuid
        End Get
        Set(value As Int32)
            m_fldGuid = value
        End Set
    End Property
    Public Property fldPK As Int32
        Get
            Return m_fldPK
        End Get
        Set(value As Int32)
            m_fldPK = value
        End Set
    End Property

    Public Property fldDate As Date
        Get
            Return m_fldDate
        End Get
        Set(value As Date)
            m_fldDate = value
        End Set
    End Property
    Public Property fldCategory As String
        Get
            Return m_fldCategory
        End Get
        Set(value As String)
            m_fldCategory = value
        End Set
    End Property
    Public Property fldName As String
        Get
            Return m_fldName
        End Get
        Set(value As String)
            m_fldName = value
        End Set
    End Property
    Public Property fldKey As String
        Get
            Return m_fldKey
        End Get
        Set(value As String)
            m_fldKey = value
        End Set
    End Property
    Public Property fldThumbnailKey As String
        Get
            Return m_fldThumbnailKey
        End Get
        Set(value As String)
            m_fldThumbnailKey = value
        End Set
    End Property
    Public Property fldPrimaryClient As Boolean
        Get
            Return m_fldPrimaryClient
        End Get
        Set(value As Boolean)
            m_fldPrimaryClient = value
        End Set
    End Property

    Public Property fldPrimaryP As Boolean
        Get
            Return m_fldPrimaryP
        End Get
        Set(value As Boolean)
            m_fldPrimaryP = value
        End Set
    End Property
End Class
