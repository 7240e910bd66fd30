' Stand-in for the EWS Managed API (Microsoft.Exchange.WebServices.Data) over a mailbox store file,
' used because NuGet here does not serve that package and there is no Exchange server.
' ExchangeService answers the site's calls from the store file named by the environment variable
' EWS_STORE, which stands in for the server.
Imports System.Collections.ObjectModel
Imports System.Net
Imports System.Xml

Namespace Microsoft.Exchange.WebServices.Data

    Public Class ExchangeService

        Public Sub New(ByVal requestedServerVersion As ExchangeVersion)
            Me.RequestedServerVersion = requestedServerVersion
            UnifiedMessaging = New UnifiedMessaging(Me)
        End Sub

        Public ReadOnly Property RequestedServerVersion As ExchangeVersion
        ''' <summary>The server's address; the calls that reach the server need it set.</summary>
        Public Property Url As Uri
        ''' <summary>
        ''' Credentials and UseDefaultCredentials are stored but no call reads them, so nothing
        ''' authenticates here. Against EWS, wrong credentials make each server call fail.
        ''' </summary>
        Public Property Credentials As ICredentials
        Public Property UseDefaultCredentials As Boolean
        ''' <summary>The caller's mailbox: its SMTP address in Id.</summary>
        Public Property ImpersonatedUserId As ImpersonatedUserId
        Public ReadOnly Property UnifiedMessaging As UnifiedMessaging

        ''' <summary>There is no Autodiscover service here: this fails as a failed lookup does.</summary>
        Public Sub AutodiscoverUrl(ByVal emailAddress As String)
            Throw New InvalidOperationException(String.Format("The Autodiscover service couldn't be located for {0}.", emailAddress))
        End Sub

        Public Function FindItems(ByVal parentFolderId As FolderId, ByVal view As ItemView) As FindItemsResults(Of Item)
            Return FindItems(parentFolderId, Nothing, view)
        End Function

        ''' <summary>The folder's items matching the filter, sorted by the view's OrderBy, at most PageSize.</summary>
        Public Function FindItems(ByVal parentFolderId As FolderId, ByVal searchFilter As SearchFilter,
                                  ByVal view As ItemView) As FindItemsResults(Of Item)
            RequireUrl("FindItems")
            Dim tFound As New List(Of Item)
            For Each tElement As XElement In FolderElements(MailboxStore.Read(), parentFolderId)
                Dim tItem As Item = Item.FromElement(Me, tElement, view.PropertySet)
                If searchFilter Is Nothing OrElse searchFilter.Matches(tItem) Then tFound.Add(tItem)
            Next
            ' Every sort is ascending, because OrderByCollection drops the direction given to Add.
            ' The results always start at the first match and carry no MoreAvailable or
            ' TotalCount, so paging can't be driven the way EWS allows.
            Return New FindItemsResults(Of Item)(tFound.OrderBy(Function(i) i, view.OrderBy).Take(view.PageSize).ToList())
        End Function

        ''' <summary>The folder's appointments overlapping [StartDate, EndDate), by start, at most MaxItemsReturned.</summary>
        Public Function FindAppointments(ByVal parentFolderId As FolderId, ByVal calendarView As CalendarView) As FindItemsResults(Of Appointment)
            RequireUrl("FindAppointments")
            Dim tFound As List(Of Appointment) = FolderElements(MailboxStore.Read(), parentFolderId) _
                .Select(Function(e) Item.FromElement(Me, e, Nothing)).OfType(Of Appointment)() _
                .Where(Function(a) a.Start < calendarView.EndDate AndAlso a.End > calendarView.StartDate) _
                .OrderBy(Function(a) a.Start).Take(calendarView.MaxItemsReturned).ToList()
            Return New FindItemsResults(Of Appointment)(tFound)
        End Function

        ''' <summary>The store's mailbox whose SMTP address is the name (case ignored); none when unknown.</summary>
        Public Function ResolveName(ByVal nameToResolve As String, ByVal searchScope As ResolveNameSearchLocation,
                                    ByVal returnContactDetails As Boolean) As NameResolutionCollection
            RequireUrl("ResolveName")
            ' searchScope and returnContactDetails are not used. Only an exact SMTP address match
            ' counts, with no ambiguous or display-name resolution over the directory and contacts
            ' as EWS does.
            Dim tFound As New List(Of NameResolution)
            For Each tMailbox As XElement In MailboxStore.Read().Root.Elements("Mailbox")
                If String.Equals(CStr(tMailbox.Attribute("Address")), nameToResolve.Trim(), StringComparison.OrdinalIgnoreCase) Then
                    Dim tResult As New Mailbox(CStr(tMailbox.Attribute("Address")))
                    tResult.Name = CStr(tMailbox.Attribute("Name"))
                    tFound.Add(New NameResolution(tResult))
                End If
            Next
            Return New NameResolutionCollection(tFound)
        End Function

#Region "Store access"

        Friend Sub RequireUrl(ByVal operation As String)
            If Url Is Nothing Then
                Throw New InvalidOperationException(String.Format(
                    "The Url property on the ExchangeService object must be set before calling {0}.", operation))
            End If
        End Sub

        Friend Shared Function MailboxElement(ByVal store As XDocument, ByVal address As String) As XElement
            Dim tMailbox As XElement = store.Root.Elements("Mailbox").FirstOrDefault(
                Function(m) String.Equals(CStr(m.Attribute("Address")), address, StringComparison.OrdinalIgnoreCase))
            If tMailbox Is Nothing Then
                Throw New InvalidOperationException(String.Format("The SMTP address {0} has no mailbox associated with it.", address))
            End If
            Return tMailbox
        End Function

        ''' <summary>The elements in a folder of the FolderId's mailbox.</summary>
        Private Function FolderElements(ByVal store As XDocument, ByVal folder As FolderId) As IEnumerable(Of XElement)
            Dim tFolder As String = folder.FolderName.ToString()
            Return MailboxElement(store, folder.Mailbox.Address).Elements().Where(
                Function(e) String.Equals(Item.FolderOf(e), tFolder, StringComparison.OrdinalIgnoreCase)).ToList()
        End Function

        ''' <summary>An item's element by its id, in the impersonated user's mailbox.</summary>
        Friend Function ItemElement(ByVal store As XDocument, ByVal id As ItemId) As XElement
            If id Is Nothing OrElse String.IsNullOrEmpty(id.UniqueId) Then Throw New ArgumentNullException("id")
            ' Items are looked up only in the impersonated user's mailbox, so this fails when
            ' ImpersonatedUserId is not set. EWS then uses the mailbox of the connecting
            ' credentials.
            Dim tElement As XElement = MailboxElement(store, ImpersonatedUserId.Id).Elements().FirstOrDefault(Function(e) CStr(e.Attribute("Id")) = id.UniqueId)
            If tElement Is Nothing Then
                Throw New InvalidOperationException(String.Format("The item {0} was not found in the store.", id.UniqueId))
            End If
            Return tElement
        End Function

#End Region

    End Class

    Public Class UnifiedMessaging
        Private ReadOnly m_Service As ExchangeService

        Friend Sub New(ByVal service As ExchangeService)
            m_Service = service
        End Sub

        ''' <summary>Records a call that plays the item to the dial string in the store file.</summary>
        Public Function PlayOnPhone(ByVal itemId As ItemId, ByVal dialString As String) As PhoneCall
            m_Service.RequireUrl("PlayOnPhone")
            If m_Service.RequestedServerVersion < ExchangeVersion.Exchange2010 Then
                Throw New NotSupportedException("PlayOnPhone is only valid for Exchange2010 or later versions.")
            End If
            If String.IsNullOrEmpty(dialString) Then Throw New ArgumentException("The dial string must not be empty.", "dialString")
            SyncLock MailboxStore.Gate
                Dim tStore As XDocument = MailboxStore.Read()
                Dim tItem As XElement = m_Service.ItemElement(tStore, itemId)
                Dim tCall As New PhoneCall(Guid.NewGuid().ToString("N"))
                tStore.Root.Add(New XElement("PhoneCall",
                    New XAttribute("Id", tCall.Id),
                    New XAttribute("Mailbox", CStr(tItem.Parent.Attribute("Address"))),
                    New XAttribute("ItemId", itemId.UniqueId),
                    New XAttribute("DialString", dialString),
                    New XAttribute("Time", XmlConvert.ToString(Date.Now, XmlDateTimeSerializationMode.RoundtripKind))))
                MailboxStore.Write(tStore)
                Return tCall
            End SyncLock
        End Function
    End Class

    Public Class PhoneCall
        Friend Sub New(ByVal id As String)
            Me.Id = id
        End Sub

        Public ReadOnly Property Id As String
    End Class

    Public Class FindItemsResults(Of T As Item)
        Friend Sub New(ByVal items As IList(Of T))
            Me.Items = New Collection(Of T)(items)
        End Sub

        Public ReadOnly Property Items As Collection(Of T)
    End Class

    Public Class NameResolution
        Friend Sub New(ByVal mailbox As Mailbox)
            Me.Mailbox = mailbox
        End Sub

        Public ReadOnly Property Mailbox As Mailbox
    End Class

    Public Class NameResolutionCollection
        Inherits ReadOnlyCollection(Of NameResolution)

        Friend Sub New(ByVal items As IList(Of NameResolution))
            MyBase.New(items)
        End Sub
    End Class

    ''' <summary>
    ''' The mailbox store file (EWS_STORE), read afresh on each call. Changes are made under Gate:
    ''' read, change, write.
    ''' </summary>
    Friend NotInheritable Class MailboxStore
        Friend Shared ReadOnly Gate As New Object

        Private Shared Function StorePath() As String
            Dim tPath As String = Environment.GetEnvironmentVariable("EWS_STORE")
            If String.IsNullOrEmpty(tPath) Then
                Throw New InvalidOperationException("The environment variable EWS_STORE must name the mailbox store file.")
            End If
            Return tPath
        End Function

        Friend Shared Function Read() As XDocument
            SyncLock Gate
                Return XDocument.Load(StorePath())
            End SyncLock
        End Function

        Friend Shared Sub Write(ByVal store As XDocument)
            SyncLock Gate
                store.Save(StorePath())
            End SyncLock
        End Sub
    End Class

End Namespace
