' Looks up person entries in the directory over LDAP in three ways: it lists users by name prefix
' together with a phone attribute, maps a phone extension to a primary SMTP address, and checks a
' login by binding with the supplied credentials. The constructor builds one DirectorySearcher
' over a root entry. When no server name is configured, it first finds the server and naming
' context through rootDSE. Every lookup reuses that searcher, resetting its filter and scope. Each
' public method logs errors and returns an empty list, an empty string or False, so callers cannot
' tell a failure from no match.
Imports System.DirectoryServices

Namespace Data
    Public Class LDAP
        ''' <summary>
        ''' Shared by all three lookups, which overwrite its Filter and SearchScope on each call. It
        ''' is Nothing when GetSearcher failed, and every lookup then ends in its logging Catch.
        ''' </summary>
        Private m_Searcher As DirectorySearcher
        ''' <summary>
        ''' Search root that m_Searcher is bound to, set as a side effect of GetSearcher.
        ''' ValidateADLogin puts credentials on it for one call only.
        ''' </summary>
        Private m_Root As DirectoryEntry
        Private m_LDAPServerName As String
        Private m_LDAPMobileAttribute As String
        Private m_LDAPOfficeAttribute As String
        Private m_LDAPMaxPageSize As Integer
        ''' <summary>
        ''' Naming context found through rootDSE, replaced by the configured LDAPBaseDN when that is
        ''' set.
        ''' </summary>
        Private m_ncName As String

#Region "Properties"

        Public Property Searcher() As DirectorySearcher
            Get
                Return Me.m_Searcher
            End Get
            Set(ByVal Value As DirectorySearcher)
                Me.m_Searcher = Value
            End Set
        End Property

        Public Property Root() As DirectoryEntry
            Get
                Return Me.m_Root
            End Get
            Set(ByVal Value As DirectoryEntry)
                Me.m_Root = Value
            End Set
        End Property

        Public Property LDAPServerName() As String
            Get
                Return Me.m_LDAPServerName
            End Get
            Set(ByVal Value As String)
                Me.m_LDAPServerName = Value
            End Set
        End Property

        Public Property LDAPMobileAttribute() As String
            Get
                Return Me.m_LDAPMobileAttribute
            End Get
            Set(ByVal Value As String)
                Me.m_LDAPMobileAttribute = Value
            End Set
        End Property

        Public Property LDAPOfficeAttribute() As String
            Get
                Return Me.m_LDAPOfficeAttribute
            End Get
            Set(ByVal Value As String)
                Me.m_LDAPOfficeAttribute = Value
            End Set
        End Property

        Public Property LDAPMaxPageSize() As Integer
            Get
                Return Me.m_LDAPMaxPageSize
            End Get
            Set(ByVal Value As Integer)
                Me.m_LDAPMaxPageSize = Value
            End Set
        End Property

        Public ReadOnly Property BaseDN() As String
            Get
                Return Me.m_ncName
            End Get
        End Property
#End Region

#Region "Constructors"

        Public Sub New()
            ' GetSearcher reads WebSettings directly, so it does not depend on the fields assigned
            ' below.
            Me.m_Searcher = Me.GetSearcher()
            Me.m_LDAPServerName = WebSettings.LDAPServerName
            Me.m_LDAPMobileAttribute = WebSettings.LDAPMobileAttribute
            Me.m_LDAPOfficeAttribute = WebSettings.LDAPOfficeAttribute
            Me.m_LDAPMaxPageSize = WebSettings.LDAPMaxPageSize
        End Sub

#End Region

#Region "Function GetUserDirectory"

        ''' <summary>
        ''' Returns one listing per enabled person whose givenName and sn start with the given
        ''' prefixes and who has the chosen phone attribute. Results are capped at LDAPMaxPageSize
        ''' entries.
        ''' </summary>
        Public Function GetUserDirectory(ByVal SearchFirstName As String, ByVal SearchLastName As String, ByVal isMobile As Boolean) As List(Of ListingType)
            Dim DirectoryListings As New List(Of ListingType)
            Dim results As SearchResultCollection
            Dim PhoneNumber As String
            Dim newPhoneRecord As ListingType
            Dim PropertiesSearchString As String
            Dim strFilter As String
            Dim strPageAttribute As String

            If isMobile Then
                strPageAttribute = Me.LDAPMobileAttribute
            Else
                strPageAttribute = Me.LDAPOfficeAttribute
            End If

            'Get the property Search String
            PropertiesSearchString = "*"
            ' With proxyAddresses the filter becomes (proxyAddresses=EUM:*), which keeps only
            ' users with an EUM address. Any other attribute only has to be present.
            If strPageAttribute = "proxyAddresses" Then PropertiesSearchString = "EUM:*" ' This search assumes unified messaging has been setup

            ' The names are escaped, but the attribute and "*" are not, so the wildcard stays
            ' active. For example, first name "Jo" and last name "" give (givenName=Jo*)(sn=*),
            ' because an empty value is returned unescaped. This matches every Jo who has a
            ' surname.
            strFilter = String.Format("(&(&(objectClass=user)(objectCategory=person)(!(UserAccountControl:1.2.840.113556.1.4.803:=2))(givenName={0}*)(sn={1}*))(|({2}={3})))", EscapeFilterValue(SearchFirstName), EscapeFilterValue(SearchLastName), strPageAttribute, PropertiesSearchString)

            'Build the phone listings
            Try
                With Me.Searcher
                    .Filter = strFilter
                    .SearchScope = SearchScope.Subtree
                    .PropertiesToLoad.Add("givenName")
                    .PropertiesToLoad.Add("sn")
                    .PropertiesToLoad.Add(strPageAttribute)
                    ' The limit is read again from WebSettings rather than from the
                    ' LDAPMaxPageSize property, so a value set on this instance does not reach the
                    ' search.
                    .SizeLimit = WebSettings.LDAPMaxPageSize
                End With
                results = Me.Searcher.FindAll()

                ' Nothing and zero results both give an empty list, never Nothing.
                If results Is Nothing OrElse results.Count = 0 Then Return DirectoryListings

                ' found matching records
                PhoneNumber = String.Empty
                For Each result As SearchResult In results
                    If strPageAttribute = "proxyAddresses" Then
                        ' Each EUM value overwrites PhoneNumber, so when an entry has several EUM
                        ' values the last one wins.
                        For Each value As String In result.Properties("proxyAddresses")
                            If value.StartsWith("EUM:") Then
                                ' Keeps the text between "EUM:" and the first ";". For example,
                                ' "EUM:4321;phone-context=x" gives "4321".
                                PhoneNumber = (value.Substring(4, (value.IndexOf(";") - 4)))
                            End If
                        Next
                    Else
                        ' GetProperties turns a missing or non-string value into "", which then
                        ' goes to Utilities.ValidatePhone.
                        PhoneNumber = Utilities.ValidatePhone(GetProperties(result.GetDirectoryEntry.Properties(strPageAttribute).Value))
                    End If

                    newPhoneRecord = New ListingType()
                    newPhoneRecord.FirstName = GetProperties(result.GetDirectoryEntry.Properties("givenName").Value)
                    newPhoneRecord.LastName = GetProperties(result.GetDirectoryEntry.Properties("sn").Value)
                    ' The record is added only when it has a phone number and at least one of
                    ' first or last name.
                    newPhoneRecord.PhoneNumber = PhoneNumber

                    'Add New Record in List
                    If Not String.IsNullOrEmpty(newPhoneRecord.PhoneNumber) AndAlso (Not String.IsNullOrEmpty(newPhoneRecord.FirstName) Or Not String.IsNullOrEmpty(newPhoneRecord.LastName)) Then DirectoryListings.Add(newPhoneRecord)
                Next
                Return DirectoryListings

            Catch ex As Exception
                ' Returns whatever was collected before the error, so the list can be partial.
                Dim CustomLogger As New ExceptionLogger()
                CustomLogger.Log(ex)
                Return DirectoryListings
            Finally
                ' results starts as Nothing, so this check covers a failure that happens before
                ' FindAll.
                If results IsNot Nothing Then results.Dispose()
            End Try
        End Function

#End Region

#Region "Function GetMailBox"

        ''' <summary>
        ''' Finds the first enabled person whose PhoneAutoField matches PhoneDN and returns that
        ''' person's primary SMTP address without its prefix, or "" when there is none.
        ''' </summary>
        Public Function GetMailBox(ByVal PhoneDN As String) As String
            Dim PhoneField As String
            Dim filter As String
            Dim phoneFilterValue As String
            Dim result As SearchResult

            'This code is related to Phones Extension Map
            PhoneField = WebSettings.PhoneAutoField
            ' For proxyAddresses, extension "1234" becomes "EUM:1234;*", which matches any EUM
            ' address for that extension whatever follows the semicolon.
            If PhoneField = "proxyAddresses" Then phoneFilterValue = "EUM:" & EscapeFilterValue(PhoneDN) & ";*" Else phoneFilterValue = EscapeFilterValue(PhoneDN)
            filter = String.Format("(&(objectClass=user)(objectCategory=person)({0}={1})(!(UserAccountControl:1.2.840.113556.1.4.803:=2)))", PhoneField, phoneFilterValue)

            Try
                With Me.Searcher
                    .Filter = filter
                    .SearchScope = SearchScope.Subtree
                    .PropertiesToLoad.Add("proxyAddresses")
                    .PropertiesToLoad.Add(PhoneField)
                End With
                result = Me.Searcher.FindOne()

                If result IsNot Nothing Then
                    For Each email As String In result.Properties("proxyaddresses")

                        If email.StartsWith("SMTP:") Then Return email.Substring(5)
                    Next
                End If
                Return String.Empty
            Catch ex As Exception
                Dim CustomLogger As New ExceptionLogger()
                CustomLogger.Log(ex)
                Return String.Empty
            End Try
        End Function
#End Region

#Region "Function ValidateADLogin"

        ''' <summary>
        ''' The credentials are set on Root for the call only. The login counts as valid only when a
        ''' search for any entry under the base returns one. A failed bind or an empty result gives
        ''' False.
        ''' </summary>
        Public Function ValidateADLogin(ByVal LoginName As String, ByVal Password As String) As Boolean
            Dim Found As Boolean

            Try
                ' m_Searcher was built on this same Root entry, so the search below binds with
                ' these credentials.
                Me.Root.Username = LoginName
                Me.Root.Password = Password

                Me.Searcher.Filter = "(objectClass=*)"
                Me.Searcher.SearchScope = System.DirectoryServices.SearchScope.Subtree
                Try
                    ' A rejected bind raises an error here, and it is turned into False without
                    ' being logged. Only errors outside this block reach the logging Catch.
                    Found = Me.Searcher.FindOne() IsNot Nothing
                Catch
                    Found = False
                End Try
                Return Found
            Catch ex As Exception
                Dim CustomLogger As New ExceptionLogger()
                CustomLogger.Log(ex)
                Return False
            Finally
                ' Clears the credentials even after a failure, so later lookups do not run as the
                ' last user who logged in.
                If Me.Root IsNot Nothing Then
                    Me.Root.Username = Nothing
                    Me.Root.Password = Nothing
                End If
            End Try

        End Function
#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Builds the shared searcher and sets m_Root and m_ncName. On any error it logs and
        ''' returns Nothing.
        ''' </summary>
        Private Function GetSearcher() As DirectorySearcher
            Dim ldapServer As String = ""
            Dim LDAPDomainLookup As DirectorySearcher
            Dim LDAPConfiguration As String
            Dim ConfigurationSearcher As DirectorySearcher
            Dim LDAPConfigurationEntry As DirectoryEntry
            Dim DomainCollection As SearchResultCollection
            Dim DomainResult As Object
            Dim RootDSE As DirectoryEntry

            Try
                If String.IsNullOrEmpty(WebSettings.LDAPServerName) Then

                    ' Without a configured server, the forest's configuration partition is read
                    ' from rootDSE. The domain's DNS name and naming context are then taken from
                    ' entries that carry a NETBIOSName.
                    RootDSE = New DirectoryEntry("LDAP://rootDSE")
                    LDAPConfiguration = RootDSE.Properties("configurationNamingContext").Value.ToString

                    LDAPConfigurationEntry = New DirectoryEntry("LDAP://" + LDAPConfiguration)
                    ConfigurationSearcher = New DirectorySearcher(LDAPConfigurationEntry)
                    ConfigurationSearcher.Filter = "(NETBIOSName=*)"
                    ConfigurationSearcher.PropertiesToLoad.Add("dnsroot")
                    ConfigurationSearcher.PropertiesToLoad.Add("ncname")
                    DomainCollection = ConfigurationSearcher.FindAll()
                    ' Each result overwrites both values, so with several domains the last one
                    ' returned is used.
                    For Each DomainResult In DomainCollection
                        ldapServer = DomainResult.Properties("dnsroot")(0).ToString()
                        Me.m_ncName = DomainResult.Properties("ncname")(0).ToString()
                    Next
                Else
                    ldapServer = WebSettings.LDAPServerName
                End If

                ' A configured base DN overrides the discovered naming context, so the search can
                ' be narrowed to a domain or OU.
                If Not String.IsNullOrEmpty(WebSettings.LDAPBaseDN) Then Me.m_ncName = WebSettings.LDAPBaseDN
                Me.m_Root = New DirectoryEntry("LDAP://" + ldapServer + "/" + Me.m_ncName)
                LDAPDomainLookup = New DirectorySearcher(Me.m_Root)
            Catch ex As Exception
                Dim CustomLogger As New ExceptionLogger()
                CustomLogger.Log(ex)
                Return Nothing
            Finally
                If DomainCollection IsNot Nothing Then DomainCollection.Dispose()
            End Try

            Return LDAPDomainLookup
        End Function

        ''' <summary>
        ''' Turns an attribute value into text, and gives "" for Nothing, an empty string or any
        ''' value that is not a String.
        ''' </summary>
        Private Function GetProperties(ByVal Value As Object) As String
            Dim Property_Value As String

            If Value IsNot Nothing Then
                Property_Value = TryCast(Value, String)

                If Not String.IsNullOrEmpty(Property_Value) Then
                    Return Property_Value
                End If
            End If

            Return String.Empty
        End Function

        ''' <summary>
        ''' Escapes the five characters that have special meaning in LDAP filter values. For
        ''' example, "O(Br*" becomes "O\28Br\2a".
        ''' </summary>
        Private Shared Function EscapeFilterValue(ByVal Value As String) As String
            ' Nothing and "" are returned unchanged and so add nothing to the filter text.
            If String.IsNullOrEmpty(Value) Then Return Value

            Dim Escaped As New System.Text.StringBuilder()
            For Each c As Char In Value
                Select Case c
                    Case "\"c
                        Escaped.Append("\5c")
                    Case "*"c
                        Escaped.Append("\2a")
                    Case "("c
                        Escaped.Append("\28")
                    Case ")"c
                        Escaped.Append("\29")
                    Case ChrW(0)
                        Escaped.Append("\00")
                    Case Else
                        Escaped.Append(c)
                End Select
            Next
            Return Escaped.ToString()
        End Function

#End Region

    End Class
End Namespace
