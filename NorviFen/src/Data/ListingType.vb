Namespace Data
    ''' <summary>
    ''' Maps a Contact or Company Phone Listing
    ''' </summary>
    Public Class ListingType

#Region "Constructors"

        ''' <summary>
        ''' All three fields stay Nothing until they are set through the properties.
        ''' </summary>
        Public Sub New()
            ' Required for default
        End Sub

        ''' <summary>
        ''' Values are stored exactly as passed, with no trimming or phone validation. Callers must
        ''' normalize PhoneNumber before passing it, as Listings does with Utilities.ValidatePhone.
        ''' </summary>
        Public Sub New(ByVal FirstName As String, ByVal LastName As String, ByVal PhoneNumber As String)
            m_FirstName = FirstName
            m_LastName = LastName
            m_PhoneNumber = PhoneNumber
        End Sub

#End Region

#Region "Properties"

        Private m_FirstName As String
        Private m_LastName As String
        Private m_PhoneNumber As String

        ''' <summary>
        ''' First Name of Company or Contact
        ''' </summary>
        Public Property FirstName() As String
            Get
                Return m_FirstName
            End Get
            Set(ByVal Value As String)
                m_FirstName = Value
            End Set
        End Property

        ''' <summary>
        '''  Last Name of Company or Contact
        ''' </summary>
        Public Property LastName() As String
            Get
                Return m_LastName
            End Get
            Set(ByVal Value As String)
                m_LastName = Value
            End Set
        End Property

        ''' <summary>
        ''' Phone Number and Extension of Company or Contact
        ''' </summary>
        Public Property PhoneNumber() As String
            Get
                Return m_PhoneNumber
            End Get
            Set(ByVal Value As String)
                m_PhoneNumber = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
