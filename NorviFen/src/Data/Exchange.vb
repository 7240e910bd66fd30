Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.Exchange.WebServices.Data
Imports NorviFen.Data
Imports NorviFen.Calendar.DayView


Namespace Data
Public Class Exchange

    ''' <summary>
    ''' Target mailbox for every folder lookup, built by the MailBox setter from a non-empty
    ''' address; with the parameterless constructor it stays Nothing until MailBox is assigned.
    ''' </summary>
    Private oMailBox As Mailbox

    Public Enum SearchOption
        Office
        Mobile
    End Enum

    ''' <summary>
    ''' The Exchange.Version values: the index in the tool's Exchange Server Version list.
    ''' </summary>
    Public Enum ServiceVersion
        Legacy = 0
    End Enum

    Private m_Service As ExchangeService
    Public Property Service() As ExchangeService
        Get
            Return m_Service
        End Get
        Set(ByVal Value As ExchangeService)
            Me.m_Service = Value
        End Set
    End Property

    Private m_ServiceUserName As String
    Public Property ServiceUserName() As String
        Get
            Return m_ServiceUserName
        End Get
        Set(ByVal Value As String)
            Me.m_ServiceUserName = Value
        End Set
    End Property

    Private m_ServicePassword As String
    Public Property ServicePassword() As String
        Get
            Return m_ServicePassword
        End Get
        Set(ByVal Value As String)
            Me.m_ServicePassword = Value
        End Set
    End Property

    Private m_ServiceDomain As String
    Public Property ServiceDomain() As String
        Get
            Return m_ServiceDomain
        End Get
        Set(ByVal Value As String)
            Me.m_ServiceDomain = Value
        End Set
    End Property

    Private m_ServiceURL As String
    Public Property ServiceURL() As String
        Get
            Return m_ServiceURL
        End Get
        Set(ByVal Value As String)
            Me.m_ServiceURL = Value
        End Set
    End Property

    Private m_ServiceEmail As String
    Public Property ServiceEmail() As String
        Get
            Return m_ServiceEmail
        End Get
        Set(ByVal Value As String)
            Me.m_ServiceEmail = Value
        End Set
    End Property

    Private m_SearchStyle As String
    ''' <summary>
    ''' Stored in a String field: the setter keeps the enum's numeric text ("0" for Office, "1" for
    ''' Mobile), and the getter turns that text back into an Integer and so into the enum.
    ''' </summary>
    Public Property SearchStyle() As SearchOption
        Get
            Return CType(m_SearchStyle, Integer)
        End Get
        Set(ByVal Value As SearchOption)
            'Sets the search style for office phones or mobile phones
            m_SearchStyle = CType(Value, String)

            ' Changing the style also re-derives PhoneKey and PhoneProperty from the configured
            ' attribute name, so the two always follow the last style set. Setting Office again,
            ' for example, re-reads the office attribute.
            Select Case Value
                Case SearchOption.Mobile
                    SetPhoneAttributes(WebSettings.ExchangeMobileAttribute)
                Case SearchOption.Office
                    SetPhoneAttributes(WebSettings.ExchangeOfficeAttribute)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Key used to read a number out of a contact's PhoneNumbers dictionary; it must name the same
    ''' number as PhoneProperty, since that property is what the contact search asks the server to
    ''' return.
    ''' </summary>
    Private m_PhoneKey As PhoneNumberKey
    Public ReadOnly Property PhoneKey() As PhoneNumberKey
        Get
            Return m_PhoneKey
        End Get
    End Property

    Private m_PhoneProperty As IndexedPropertyDefinition
    Public ReadOnly Property PhoneProperty() As IndexedPropertyDefinition
        Get
            Return m_PhoneProperty
        End Get
    End Property

  
    Private m_MaxPageSize As Integer
    Public Property MaxPageSize() As Integer
        Get
            Return m_MaxPageSize
        End Get
        Set(ByVal Value As Integer)
            m_MaxPageSize = Value
        End Set
    End Property


    Private m_MailBox As String
    ''' <summary>
    ''' Assigning a non-empty address rebuilds oMailBox and reconnects with the current credential
    ''' and URL settings. A null or empty value is ignored and keeps the previous mailbox and
    ''' connection.
    ''' </summary>
    Public Property MailBox() As String
        Get
            Return m_MailBox
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) = False Then
                m_MailBox = Value
                oMailBox = New Mailbox(m_MailBox)
                ' The Boolean from Connect is not used here; a failed connect shows only as a
                ' logged exception.
                Connect()
            End If
        End Set
    End Property

 

    ''' <summary>
    ''' Loads every connection setting from WebSettings but does not connect; Connect runs only once
    ''' MailBox is given a non-empty value.
    ''' </summary>
    Public Sub New()
        m_Service = New ExchangeService(WebSettings.ExchangeVersion)
        m_ServiceUserName = WebSettings.ExchangeWebServiceUserName
        m_ServicePassword = WebSettings.ExchangeWebServicePassword
        m_ServiceDomain = WebSettings.ExchangeWebServiceDomain
        m_ServiceURL = WebSettings.ExchangeWebServiceURL
        m_ServiceEmail = WebSettings.ExchangeWebServiceEmail
        m_SearchStyle = 0
        m_MaxPageSize = WebSettings.ExchangeMaxPageSize
        ' Assigning through the property rather than the field also sets the phone key and
        ' property for office numbers.
        SearchStyle = SearchOption.Office
    End Sub

    Public Sub New(ByVal MailBox As String)
        m_Service = New ExchangeService(WebSettings.ExchangeVersion)
        m_ServiceUserName = WebSettings.ExchangeWebServiceUserName
        m_ServicePassword = WebSettings.ExchangeWebServicePassword
        m_ServiceDomain = WebSettings.ExchangeWebServiceDomain
        m_ServiceURL = WebSettings.ExchangeWebServiceURL
        m_ServiceEmail = WebSettings.ExchangeWebServiceEmail
        m_SearchStyle = 0
        m_MaxPageSize = WebSettings.ExchangeMaxPageSize
        SearchStyle = SearchOption.Office
        ' Set last so that Connect sees the credentials, URL and email already loaded above.
        Me.MailBox = MailBox


    End Sub

    ''' <summary>
    ''' Without MessageID, returns up to MaxPageSize voicemail items from the mailbox Inbox, oldest
    ''' first. With MessageID, returns just that one item. On any exception the error is logged and
    ''' the items gathered so far are returned, so the caller may get a partial or empty list.
    ''' </summary>
    Public Function GetVoicemailMessages(Optional ByVal MessageID As ItemId = Nothing) As List(Of MessageType)
        Dim tList As New List(Of MessageType)
        Dim tFindResults As FindItemsResults(Of Item)

        Dim TempFilter As New List(Of SearchFilter)
        Dim tFilterMessages As SearchFilter
        Dim tFolderID As FolderId

        Dim tView As ItemView
        Dim tItem As Item

        Try
            ' Matches items whose class contains the Unified Messaging voicemail class text; the
            ' And collection holds this single filter.
            TempFilter.Add(New SearchFilter.ContainsSubstring(ItemSchema.ItemClass, "IPM.Note.Microsoft.Voicemail.UM"))
            tFilterMessages = _
                New SearchFilter.SearchFilterCollection(LogicalOperator.And, TempFilter.ToArray())
            tFolderID = New FolderId(WellKnownFolderName.Inbox, oMailBox)

            tView = New ItemView(MaxPageSize)
            ' The search returns only id, subject and received time; the body has to be fetched
            ' per item below.
            tView.PropertySet = New PropertySet(BasePropertySet.IdOnly, ItemSchema.Subject, ItemSchema.DateTimeReceived)
            tView.OrderBy.Add(ItemSchema.DateTimeReceived, SortDirection.Ascending)
            tView.Traversal = ItemTraversal.Shallow

            tFindResults = Service.FindItems(tFolderID, tFilterMessages, tView)

            If MessageID Is Nothing Then
                ' Each found item costs one more server call to load its text body and
                ' attachments. The body then goes through StripHtml, and every entry is built with
                ' IsRead set to True.
                For Each tItem In tFindResults.Items
                    Dim oProps As New PropertySet(BasePropertySet.IdOnly)
                    oProps.Add(ItemSchema.Body)
                    oProps.Add(ItemSchema.Attachments)
                    oProps.RequestedBodyType = BodyType.Text
                    tItem.Load(oProps)

                    Dim tSubject As String = tItem.Subject
                    Dim tBodyAsText As String = Utilities.StripHtml(tItem.Body.Text)

                    tList.Add( _
                        New MessageType(tItem.Id, tSubject, tBodyAsText, _
                                        CStr(tItem.DateTimeReceived), True))
                Next
            Else
                Dim tProps As New PropertySet(BasePropertySet.IdOnly)
                ' Binds the given id directly, then loads the same body and attachment properties
                ' as the loop above.
                Dim tMessage As Item = Item.Bind(Service, MessageID)
                tProps.Add(ItemSchema.Body)

                tProps.Add(ItemSchema.Attachments)

                tProps.RequestedBodyType = BodyType.Text

                tMessage.Load(tProps)

                Dim tSubject As String = tMessage.Subject
                Dim tBodyAsText As String = Utilities.StripHtml(tMessage.Body.Text)

                tList.Add( _
                    New MessageType(tMessage.Id, tSubject, tBodyAsText, _
                                    CStr(tMessage.DateTimeReceived), True))
            End If
        Catch tEx As Exception
            Dim tExceptionLogger As New ExceptionLogger
            tExceptionLogger.Log(tEx)
        Finally
        End Try
        Return tList
    End Function

    ''' <summary>
    ''' Deletes only when the loaded item class contains "Microsoft.Voicemail"; any other item is
    ''' left as is without notice. Deleted items are moved to Deleted Items rather than purged, and
    ''' failures such as an unknown id are only logged.
    ''' </summary>
    Public Sub DeleteVoiceMailMessage(ByVal MessageID As ItemId)
        Dim tItem As Item
        Dim tPropertySet As New PropertySet(BasePropertySet.FirstClassProperties)
        Try
            tItem = Microsoft.Exchange.WebServices.Data.Item.Bind(Service, MessageID)
            tItem.Load(tPropertySet)
            If tItem.ItemClass.Contains("Microsoft.Voicemail") Then
                tItem.Delete(DeleteMode.MoveToDeletedItems)
            End If

        Catch tEx As Exception
            Dim tExceptionLogger As New ExceptionLogger
            tExceptionLogger.Log(tEx)
        Finally
        End Try
    End Sub

    Public Sub PlayItemOnPhone(ByVal ItemID As ItemId, ByVal DialString As String)
        Try
            ' Asks the server to call DialString and play the item. Errors are logged, and the
            ' caller gets no result either way.
            Service.UnifiedMessaging.PlayOnPhone(ItemID, DialString)
        Catch tEx As Exception
            Dim tExceptionLogger As New ExceptionLogger
            tExceptionLogger.Log(tEx)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Searches the mailbox Contacts folder by name prefix and returns each contact that has a
    ''' given name, a surname and a number of the chosen kind. IsMobile switches the instance's
    ''' SearchStyle, so the changed phone key stays in effect for later calls.
    ''' </summary>
    Public Function GetOutlookContacts(ByVal SearchFirstName As String, ByVal SearchLastName As String, ByVal _
    IsMobile As Boolean) As List(Of ListingType)
        Dim tList As New List(Of ListingType)
        Dim tFindResults As FindItemsResults(Of Item)

        Dim TempFilter As New List(Of SearchFilter)
        Dim tFilters As SearchFilter
        Dim tFolderID As FolderId
        Dim tView As ItemView
        Dim tItem As Item

        If IsMobile = True Then
            SearchStyle = SearchOption.Mobile
        Else
            SearchStyle = SearchOption.Office
        End If

        Try
            If String.IsNullOrEmpty(SearchFirstName) = False Then
                ' Both name filters are prefix matches that ignore case.
                TempFilter.Add(New SearchFilter.ContainsSubstring(ContactSchema.GivenName, SearchFirstName,
                                    ContainmentMode.Prefixed, ComparisonMode.IgnoreCase))
            End If

            If String.IsNullOrEmpty(SearchLastName) = False Then
                TempFilter.Add(New SearchFilter.ContainsSubstring(ContactSchema.Surname, SearchLastName,
                                  ContainmentMode.Prefixed, ComparisonMode.IgnoreCase))
            End If

            ' The filters are joined with Or: for first "Jo" and last "Sm", a contact named Joan
            ' Brown matches through the first name alone. With both names empty the collection is
            ' empty and goes unused, because the unfiltered search below runs instead.
            tFilters = New SearchFilter.SearchFilterCollection(LogicalOperator.Or, TempFilter.ToArray())
            tFolderID = New FolderId(WellKnownFolderName.Contacts, oMailBox)
            tView = New ItemView(MaxPageSize)
            ' PhoneProperty is requested so that PhoneNumbers below holds the number matching
            ' PhoneKey; without it, TryGetValue would find nothing.
            tView.PropertySet = New PropertySet(BasePropertySet.IdOnly, ContactSchema.GivenName, _
                                                ContactSchema.Surname, PhoneProperty)
            tView.Traversal = ItemTraversal.Shallow

            If String.IsNullOrEmpty(SearchFirstName) = True And String.IsNullOrEmpty(SearchLastName) = True Then
                ' With no names given this returns the first MaxPageSize contacts in the folder,
                ' in the server's order.
                tFindResults = Service.FindItems(tFolderID, tView)
            Else
                tFindResults = Service.FindItems(tFolderID, tFilters, tView)
            End If

            'Log data about any items that failed during the retrieval process
            Dim tStringBulder As New Text.StringBuilder
            Dim tHasFailures As Boolean = False

            tStringBulder.AppendFormat("An issues was encountered retrieving the following contacts phone number. The search criteria used for first and last name was 'f:{0} l:{1}'", _
                                       SearchFirstName, SearchLastName).AppendLine()

            For Each tItem In tFindResults.Items
                'Define the default string Empty will return if no phone number exist in the requested type
                Dim tPhoneNumber As String = String.Empty
                ' Items in the folder that are not Contact objects are skipped silently.
                Dim tContact As Contact = TryCast(tItem, Contact)

                If tContact IsNot Nothing Then
                    ' Only a missing number entry counts as a failure for the log. An entry that
                    ' is empty, or a contact lacking either name, is dropped without a log line.
                    If tContact.PhoneNumbers.TryGetValue(PhoneKey, tPhoneNumber) Then
                        If String.IsNullOrEmpty(tPhoneNumber) = False Then
                            If String.IsNullOrEmpty(tContact.GivenName) = False And String.IsNullOrEmpty(tContact.Surname) = False Then
                                Dim tUserListing As New ListingType
                                tUserListing.FirstName = tContact.GivenName
                                tUserListing.LastName = tContact.Surname
                                ' The number is stored after passing through
                                ' Utilities.ValidatePhone.
                                tUserListing.PhoneNumber = Utilities.ValidatePhone(tPhoneNumber)
                                tList.Add(tUserListing)
                            End If
                        End If
                    Else
                        tHasFailures = True

                        tStringBulder.AppendFormat("  {0} {1}", _
                                                   tContact.GivenName, _
                                                    tContact.Surname).AppendLine()
                    End If  'end of TryGetValue
                End If  'end of NULL Check
            Next

            ' One warning entry, event id 105, lists every contact whose number could not be read.
            ' Nothing is written when all lookups succeed.
            If tHasFailures Then
                Dim tLogger As New ExceptionLogger
                tLogger.LoggingLevel = ExceptionLogger.loglevel.Normal
                tLogger.EntryType = EventLogEntryType.Warning
                tLogger.EventID = 105
                tLogger.Log(tStringBulder.ToString)
            End If
        Catch tEx As Exception
            Dim tExceptionLogger As New ExceptionLogger
            tExceptionLogger.Log(tEx)
        Finally
        End Try
        
        Return tList
    End Function

    ''' <summary>
    ''' Declared without a return type, so callers receive the AppointmentList as Object. On an
    ''' exception the error is logged and the appointments added so far are returned.
    ''' </summary>
    Public Function GetAppointments()
        Dim tApptList As New AppointmentList
        Dim tFindAppts As FindItemsResults(Of Appointment)
        Dim tFolderID As FolderId
        Dim tCalView As CalendarView
        Dim i As Integer

        Try
            ' The window runs from midnight yesterday to midnight tomorrow, so it covers yesterday
            ' and today; the server returns at most 45 occurrences.
            tCalView = New CalendarView(Date.Today.AddDays(-1), Date.Today.AddDays(1), 45)
            tFolderID = New FolderId(WellKnownFolderName.Calendar, oMailBox)
            tFindAppts = Service.FindAppointments(tFolderID, tCalView)
            For i = 0 To tFindAppts.Items.Count - 1
                If TypeOf tFindAppts.Items(i) Is Appointment Then
                    Dim tAppt As Appointment = tFindAppts.Items(i)
                    ' Cancelled meetings are left out.
                    If tAppt.IsCancelled = False Then
                        Dim tMyAppt As New Calendar.Appointment
                        tMyAppt.StartDate = tAppt.Start
                        tMyAppt.EndDate = tAppt.End
                        ' Private items show only the word "Private"; others join subject and
                        ' attendees with a colon and two spaces, as in "Review:  Ann; Raj".
                        If tAppt.Sensitivity = Sensitivity.Private Then
                            tMyAppt.Title = "Private"
                        Else
                            tMyAppt.Title = tAppt.Subject & ":  " & tAppt.DisplayTo
                        End If

                        ' High importance is the only case that sets a colour; other appointments
                        ' keep the default colour of Calendar.Appointment.
                        If tAppt.Importance = Importance.High Then
                            tMyAppt.Color = System.Drawing.Color.Coral
                        End If
                        tApptList.Add(tMyAppt)
                    End If
                End If
            Next

        Catch tEx As Exception
            Dim tExceptionLogger As New ExceptionLogger
            tExceptionLogger.Log(tEx)
        Finally
        End Try
        Return tApptList
    End Function

    ''' <summary>
    ''' Looks the current MailBox up in the directory only. If several entries resolve, the name of
    ''' the last one wins; with no match, or on an error, the result is Nothing.
    ''' </summary>
    Public Function ResolveName() As String
        Dim tName As String = Nothing
        Try
            Dim col As NameResolutionCollection = Service.ResolveName(MailBox, ResolveNameSearchLocation.DirectoryOnly, True)
            For Each res As NameResolution In col
                tName = res.Mailbox.Name
            Next
        Catch tEx As Exception
            Dim tExceptionLogger As New ExceptionLogger
            tExceptionLogger.Log(tEx)
        End Try
        Return tName
    End Function

    ''' <summary>
    ''' Sets up credentials, the endpoint and impersonation on Service. Returns True only when every
    ''' step succeeds, and logs and returns False otherwise.
    ''' </summary>
    Private Function Connect() As Boolean
        Dim tResults As Boolean

        Try
            If WebSettings.ExchangeIgnoreSelfSignedCert Then
                ' This callback is set on ServicePointManager, so it applies to every HTTPS
                ' connection made in the process, not only to Exchange.
                ServicePointManager.ServerCertificateValidationCallback = _
                        New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
            End If

            ' Default (process) credentials are used when either the domain or the user name is
            ' missing; an explicit credential needs both.
            If String.IsNullOrEmpty(ServiceDomain) Or String.IsNullOrEmpty(ServiceUserName) Then
                Service.UseDefaultCredentials = True
            Else    'Web.config credential setup for Exchange
                Service.Credentials = New NetworkCredential(ServiceUserName, ServicePassword, ServiceDomain)
            End If

            'At this point we have Exchange credentials
            If String.IsNullOrEmpty(ServiceURL) Then
                ' Autodiscover runs only when no URL is configured, using the service email if it
                ' is set and otherwise the mailbox address.
                If String.IsNullOrEmpty(ServiceEmail) Then
                    Service.AutodiscoverUrl(MailBox)
                Else
                    Service.AutodiscoverUrl(ServiceEmail)
                End If
            Else
                Service.Url = New Uri(ServiceURL)
            End If

            ' Later calls run as the mailbox owner, identified by SMTP address, so the connecting
            ' account must be allowed to impersonate that mailbox.
            Service.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, MailBox)

            'All good to pass back
            tResults = True
        Catch tEx As Exception
            Dim tExceptionLogger As New ExceptionLogger
            tExceptionLogger.Log(tEx)
            tResults = False
        End Try
        Return tResults
    End Function

    Private Sub SetPhoneAttributes(ByVal KeyAttribute As String)
        ' Matching ignores case, and any unrecognised name, including an empty one, falls back to
        ' BusinessPhone. A Nothing attribute throws on ToLower.
        Select Case KeyAttribute.ToLower
            Case "mobilephone"
                m_PhoneKey = PhoneNumberKey.MobilePhone
                m_PhoneProperty = ContactSchema.MobilePhone

            Case "businessphone2"
                m_PhoneKey = PhoneNumberKey.BusinessPhone2
                m_PhoneProperty = ContactSchema.BusinessPhone2

            Case "carphone"
                m_PhoneKey = PhoneNumberKey.CarPhone
                m_PhoneProperty = ContactSchema.CarPhone

            Case "companymainphone"
                m_PhoneKey = PhoneNumberKey.CompanyMainPhone
                m_PhoneProperty = ContactSchema.CompanyMainPhone

            Case "homephone"
                m_PhoneKey = PhoneNumberKey.HomePhone
                m_PhoneProperty = ContactSchema.HomePhone

            Case "homephone2"
                m_PhoneKey = PhoneNumberKey.HomePhone2
                m_PhoneProperty = ContactSchema.HomePhone2

            Case "othertelephone"
                m_PhoneKey = PhoneNumberKey.OtherTelephone
                m_PhoneProperty = ContactSchema.OtherTelephone

            Case "primaryphone"
                m_PhoneKey = PhoneNumberKey.PrimaryPhone
                m_PhoneProperty = ContactSchema.PrimaryPhone

            Case Else
                m_PhoneKey = PhoneNumberKey.BusinessPhone
                m_PhoneProperty = ContactSchema.BusinessPhone
        End Select
    End Sub

    ''' <summary>
    ''' Certificate check installed by Connect. Certificates with no policy errors are always
    ''' accepted.
    ''' </summary>
    Private Shared Function ValidateServerCertificate(ByVal sender As Object, _
        ByVal certificate As X509Certificate, _
        ByVal chain As X509Chain, _
        ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        If sslPolicyErrors = SslPolicyErrors.None Then
            Return True
        End If

        ' Chain errors are only looked at when they come alone, so a name mismatch is refused.
        If sslPolicyErrors = SslPolicyErrors.RemoteCertificateChainErrors Then
            If chain IsNot Nothing AndAlso chain.ChainStatus IsNot Nothing Then
                Dim status As X509ChainStatus
                ' Each chain status is checked in turn: untrusted root is tolerated only when the
                ' leaf certificate's subject equals its issuer, and any other status other than
                ' NoError rejects. For example, a self-issued certificate whose only status is
                ' UntrustedRoot passes, but one whose status is PartialChain fails.
                For Each status In chain.ChainStatus
                    If certificate.Subject = certificate.Issuer AndAlso status.Status = X509ChainStatusFlags.UntrustedRoot Then
                        'Self-signed certificates with an untrusted root are accepted
                    Else
                        If status.Status <> X509ChainStatusFlags.NoError Then
                            Return False
                        End If
                    End If
                Next
            End If
            ' Reached when every status passed, or when no chain status was supplied at all.
            Return True
        End If
        ' Any other error set, such as a name mismatch alone or together with chain errors, is
        ' refused.
        Return False
    End Function
  

End Class

''' <summary>
''' Holds a mailbox address only; nothing shown here reads or writes it beyond its property.
''' </summary>
Public Class Messages
    Private m_Mailbox As String

    Public Sub New()
    End Sub

    Public Property Mailbox() As String
        Get
            Return m_Mailbox
        End Get
        Set(ByVal Value As String)
            m_Mailbox = Value
        End Set
    End Property
End Class

''' <summary>
''' Data carrier for one voicemail message as returned by GetVoicemailMessages.
''' </summary>
Public Class MessageType
    Private m_ID As ItemId
    Private m_Subject As String
    Private m_BodyText As String
    Private m_DateTimeReceived As String
    Private m_IsRead As Boolean

    Private m_MsgAttachemnt As AttachmentCollection


    Public Sub New()
    End Sub

    ''' <summary>
    ''' The attachment collection is not set by this constructor and remains Nothing unless
    ''' MsgAttachement is assigned.
    ''' </summary>
    Public Sub New(ByVal ID As ItemId, ByVal Subject As String, ByVal BodyText As String, ByVal DateTimeReceived As String, ByVal IsRead As Boolean)
        m_ID = ID
        m_Subject = Subject
        m_BodyText = BodyText
        ' Holds the received time as text, so any sorting or comparison by date must parse it
        ' first.
        m_DateTimeReceived = DateTimeReceived
        m_IsRead = IsRead
    End Sub

    Public Property ID() As ItemId
        Get
            Return m_ID
        End Get
        Set(ByVal Value As ItemId)
            m_ID = Value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return m_Subject
        End Get
        Set(ByVal Value As String)
            m_Subject = Value
        End Set
    End Property

    Public Property BodyText() As String
        Get
            Return m_BodyText
        End Get
        Set(ByVal Value As String)
            m_BodyText = Value
        End Set
    End Property

    Public Property DateTimeReceived() As String
        Get
            Return m_DateTimeReceived
        End Get
        Set(ByVal Value As String)
            m_DateTimeReceived = Value
        End Set
    End Property

    Public Property IsRead() As Boolean
        Get
            Return m_IsRead
        End Get
        Set(ByVal Value As Boolean)
            m_IsRead = Value
        End Set
    End Property

    Public Property MsgAttachement() As AttachmentCollection
        Get
            Return m_MsgAttachemnt
        End Get
        Set(ByVal Value As AttachmentCollection)
            m_MsgAttachemnt = Value
        End Set
    End Property
End Class
End Namespace
