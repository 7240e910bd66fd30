' Collects phone listings for one mailbox by merging the matches from Exchange contacts and from
' the LDAP directory. The results are filtered by first and last name prefix and by the mobile or
' office phone choice. Each source can be turned off through WebSettings, and both are skipped
' when MailBox is empty. Unlicensed installs always get one extra freeware entry, even when no
' mailbox is set. The combined list is sorted by first name.
Imports System.DirectoryServices

Namespace Data
    Public Class Listings
        Private m_MailBox As String
        Private m_LastName As String
        Private m_FirstName As String
        Private m_IsMobile As Boolean

#Region "Properties"

        Public Property MailBox() As String
            Get
                Return m_MailBox
            End Get
            Set(ByVal Value As String)
                m_MailBox = Value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return m_LastName
            End Get
            Set(ByVal Value As String)
                m_LastName = Value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return m_FirstName
            End Get
            Set(ByVal Value As String)
                m_FirstName = Value
            End Set
        End Property

        Public Property IsMobile() As Boolean
            Get
                Return m_IsMobile
            End Get
            Set(ByVal Value As Boolean)
                m_IsMobile = Value
            End Set
        End Property

#End Region

#Region "Constructors"

        Public Sub New()
            IsMobile = False
        End Sub

        Public Sub New(ByVal MailBox As String)
            IsMobile = False
            Me.MailBox = MailBox
        End Sub

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' The Exchange and directory results are appended in that order before sorting. Neither
        ''' list is deduplicated, so a person found in both sources appears twice.
        ''' </summary>
        Public Function GetListings() As List(Of ListingType)
            Dim ListingTypes As New List(Of ListingType)

            If Not String.IsNullOrEmpty(MailBox) Then

                If Not WebSettings.ExchangeDisabled Then
                    Dim objExchange As New Data.Exchange(MailBox)
                    ListingTypes.AddRange(objExchange.GetOutlookContacts(FirstName, LastName, IsMobile))
                End If

                If Not WebSettings.LDAPDisabled Then
                    Dim objDirectory As New Data.LDAP()
                    ListingTypes.AddRange(objDirectory.GetUserDirectory(FirstName, LastName, IsMobile))
                End If

            End If

            If Not WebSettings.Licensed Then
                ListingTypes.Add(New ListingType("NorviFen", "Freeware", Utilities.ValidatePhone("(555) 555-0100")))
            End If

            ' List.Sort is not stable, so entries with equal first names may come out in any
            ' order.
            Call ListingTypes.Sort(AddressOf SortListing)

            Return ListingTypes
        End Function

#End Region

#Region "Private Methods"

        Private Function SortListing(ByVal x As ListingType, ByVal y As ListingType) As Integer
            ' The comparison uses String.CompareTo, which is culture-sensitive.
            Return x.FirstName.CompareTo(y.FirstName)
        End Function

#End Region

    End Class


End Namespace
