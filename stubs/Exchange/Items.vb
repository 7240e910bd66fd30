' Stand-in for the EWS Managed API (Microsoft.Exchange.WebServices.Data) over a mailbox store file,
' used because NuGet here does not serve that package and there is no Exchange server.
' Items read from the store: mail items, contacts and appointments.
Imports System.Xml

Namespace Microsoft.Exchange.WebServices.Data

    Public Class ItemId
        Public Sub New(ByVal uniqueId As String)
            Me.UniqueId = uniqueId
        End Sub

        Public ReadOnly Property UniqueId As String

        ''' <summary>The site passes an item's UniqueId string where an ItemId is expected.</summary>
        Public Shared Widening Operator CType(ByVal uniqueId As String) As ItemId
            Return If(uniqueId Is Nothing, Nothing, New ItemId(uniqueId))
        End Operator
    End Class

    Public Class MessageBody
        Friend Sub New(ByVal text As String)
            Me.Text = text
        End Sub

        Public ReadOnly Property Text As String
    End Class

    ''' <summary>Named by the site's MessageType; the store keeps no attachments.</summary>
    Public Class AttachmentCollection
    End Class

    ''' <summary>
    ''' An item of a mailbox: a copy of its store element's values. Only the properties of the
    ''' property set it was found or loaded with can be read (Load adds to them), as with Exchange.
    ''' </summary>
    Public Class Item
        Private ReadOnly m_Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_Loaded As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Private m_AllLoaded As Boolean
        Private m_Service As ExchangeService
        Private m_Id As ItemId

        Friend Sub New()
        End Sub

        ''' <summary>Finds the item by its id in the impersonated user's mailbox.</summary>
        Public Shared Function Bind(ByVal service As ExchangeService, ByVal id As ItemId) As Item
            service.RequireUrl("Bind")
            Return FromElement(service, service.ItemElement(MailboxStore.Read(), id), Nothing)
        End Function

        Public Sub Load(Optional ByVal propertySet As PropertySet = Nothing)
            m_Service.RequireUrl("Load")
            Fill(m_Service.ItemElement(MailboxStore.Read(), m_Id))
            Apply(propertySet)
        End Sub

        ''' <summary>Moves the item to DeletedItems (MoveToDeletedItems is the only mode).</summary>
        Public Sub Delete(ByVal mode As DeleteMode)
            ' The mode argument is never read, so HardDelete and SoftDelete also just move the
            ' item to DeletedItems here. In EWS those modes take the item out of its folder for
            ' good or into the dumpster.
            m_Service.RequireUrl("Delete")
            SyncLock MailboxStore.Gate
                Dim tStore As XDocument = MailboxStore.Read()
                m_Service.ItemElement(tStore, m_Id).SetAttributeValue("Folder", WellKnownFolderName.DeletedItems.ToString())
                MailboxStore.Write(tStore)
            End SyncLock
        End Sub

        Public ReadOnly Property Id As ItemId
            Get
                Return m_Id
            End Get
        End Property

        Public ReadOnly Property ItemClass As String
            Get
                Return CStr(Value("ItemClass"))
            End Get
        End Property

        Public ReadOnly Property Subject As String
            Get
                Return CStr(Value("Subject"))
            End Get
        End Property

        Public ReadOnly Property DateTimeReceived As Date
            Get
                Return CDate(Value("DateTimeReceived"))
            End Get
        End Property

        Public ReadOnly Property Body As MessageBody
            Get
                Return New MessageBody(If(CStr(Value("Body")), String.Empty))
            End Get
        End Property

#Region "Store values"

        ''' <summary>The element's kind gives the class: Contact, Appointment, else Item.</summary>
        Friend Shared Function FromElement(ByVal service As ExchangeService, ByVal element As XElement,
                                           ByVal propertySet As PropertySet) As Item
            Dim tItem As Item
            Select Case element.Name.LocalName
                Case "Contact" : tItem = New Contact
                Case "Appointment" : tItem = New Appointment
                ' Mail elements become a plain Item here, not the EmailMessage that EWS returns
                ' for IPM.Note items, so a cast to EmailMessage fails with this stub.
                Case Else : tItem = New Item
            End Select
            tItem.m_Service = service
            tItem.m_Id = New ItemId(CStr(element.Attribute("Id")))
            tItem.Fill(element)
            tItem.Apply(propertySet)
            Return tItem
        End Function

        ''' <summary>The folder an element is in: its Folder attribute, else its kind's folder.</summary>
        Friend Shared Function FolderOf(ByVal element As XElement) As String
            Dim tFolder As String = CStr(element.Attribute("Folder"))
            If Not String.IsNullOrEmpty(tFolder) Then Return tFolder
            Select Case element.Name.LocalName
                Case "Contact" : Return WellKnownFolderName.Contacts.ToString()
                Case "Appointment" : Return WellKnownFolderName.Calendar.ToString()
                Case Else : Return WellKnownFolderName.Inbox.ToString()
            End Select
        End Function

        Private Sub Fill(ByVal element As XElement)
            m_Values.Clear()
            Select Case element.Name.LocalName
                Case "Contact" : m_Values("ItemClass") = "IPM.Contact"
                Case "Appointment"
                    m_Values("ItemClass") = "IPM.Appointment"
                    m_Values("Importance") = Data.Importance.Normal
                    m_Values("Sensitivity") = Data.Sensitivity.Normal
                    m_Values("IsCancelled") = False
                Case Else : m_Values("ItemClass") = "IPM.Note"
            End Select
            For Each tAttribute As XAttribute In element.Attributes()
                Dim tName As String = tAttribute.Name.LocalName
                Select Case tName
                    Case "Id", "Folder"
                    Case "DateTimeReceived", "Start", "End"
                        m_Values(tName) = XmlConvert.ToDateTime(tAttribute.Value, XmlDateTimeSerializationMode.RoundtripKind)
                    Case "IsCancelled" : m_Values(tName) = XmlConvert.ToBoolean(tAttribute.Value)
                    Case "Importance" : m_Values(tName) = [Enum].Parse(GetType(Importance), tAttribute.Value, True)
                    Case "Sensitivity" : m_Values(tName) = [Enum].Parse(GetType(Sensitivity), tAttribute.Value, True)
                    Case Else : m_Values(tName) = tAttribute.Value
                End Select
            Next
            If element.Element("Body") IsNot Nothing Then m_Values("Body") = element.Element("Body").Value
            For Each tPhone As XElement In element.Elements("PhoneNumber")
                Dim tKey As Object = [Enum].Parse(GetType(PhoneNumberKey), CStr(tPhone.Attribute("Key")), True)
                m_Values("PhoneNumbers:" & tKey.ToString()) = tPhone.Value
            Next
        End Sub

        Private Sub Apply(ByVal propertySet As PropertySet)
            If propertySet Is Nothing OrElse propertySet.BasePropertySet = BasePropertySet.FirstClassProperties Then
                m_AllLoaded = True
            End If
            If propertySet IsNot Nothing Then
                For Each tProperty As PropertyDefinitionBase In propertySet.Properties
                    m_Loaded.Add(tProperty.Key)
                Next
            End If
        End Sub

        Friend Function IsLoaded(ByVal key As String) As Boolean
            Return m_AllLoaded OrElse m_Loaded.Contains(key)
        End Function

        ''' <summary>A loaded property's value (Nothing when the item has none).</summary>
        Friend Function Value(ByVal key As String) As Object
            If Not IsLoaded(key) Then
                ' This stub throws InvalidOperationException for an unloaded property. EWS throws
                ' ServiceObjectPropertyException, so a handler written for that type does not
                ' catch this one.
                Throw New InvalidOperationException(String.Format(
                    "The property {0} was not loaded: request it in the PropertySet or call Load before reading it.", key))
            End If
            Return RawValue(key)
        End Function

        ''' <summary>The stored value, loaded or not (for search filters and sorting).</summary>
        Friend Function RawValue(ByVal key As String) As Object
            Dim tValue As Object = Nothing
            m_Values.TryGetValue(key, tValue)
            Return tValue
        End Function

#End Region

    End Class

    Public Class Contact
        Inherits Item

        Friend Sub New()
        End Sub

        Public ReadOnly Property GivenName As String
            Get
                Return CStr(Value("GivenName"))
            End Get
        End Property

        Public ReadOnly Property Surname As String
            Get
                Return CStr(Value("Surname"))
            End Get
        End Property

        ''' <summary>The contact's numbers among the loaded phone number properties.</summary>
        Public ReadOnly Property PhoneNumbers As PhoneNumberDictionary
            Get
                Dim tNumbers As New PhoneNumberDictionary
                For Each tKey As PhoneNumberKey In [Enum].GetValues(GetType(PhoneNumberKey))
                    Dim tName As String = "PhoneNumbers:" & tKey.ToString()
                    If IsLoaded(tName) AndAlso RawValue(tName) IsNot Nothing Then tNumbers.Add(tKey, CStr(RawValue(tName)))
                Next
                Return tNumbers
            End Get
        End Property
    End Class

    Public Class PhoneNumberDictionary
        Private ReadOnly m_Numbers As New Dictionary(Of PhoneNumberKey, String)

        Friend Sub New()
        End Sub

        Friend Sub Add(ByVal key As PhoneNumberKey, ByVal phoneNumber As String)
            m_Numbers(key) = phoneNumber
        End Sub

        Public Function TryGetValue(ByVal key As PhoneNumberKey, ByRef phoneNumber As String) As Boolean
            Return m_Numbers.TryGetValue(key, phoneNumber)
        End Function
    End Class

    Public Class Appointment
        Inherits Item

        Friend Sub New()
        End Sub

        Public ReadOnly Property Start As Date
            Get
                Return CDate(Value("Start"))
            End Get
        End Property

        Public ReadOnly Property [End] As Date
            Get
                Return CDate(Value("End"))
            End Get
        End Property

        Public ReadOnly Property IsCancelled As Boolean
            Get
                Return CBool(Value("IsCancelled"))
            End Get
        End Property

        Public ReadOnly Property Sensitivity As Sensitivity
            Get
                Return CType(Value("Sensitivity"), Data.Sensitivity)
            End Get
        End Property

        Public ReadOnly Property Importance As Importance
            Get
                Return CType(Value("Importance"), Data.Importance)
            End Get
        End Property

        Public ReadOnly Property DisplayTo As String
            Get
                Return CStr(Value("DisplayTo"))
            End Get
        End Property
    End Class

End Namespace
