' Stand-in for the EWS Managed API (Microsoft.Exchange.WebServices.Data) over a mailbox store file,
' used because NuGet here does not serve that package and there is no Exchange server.
' What a request names: properties, property sets, views, search filters, folders and mailboxes.
Namespace Microsoft.Exchange.WebServices.Data

#Region "Properties"

    ''' <summary>A property of an item. Key names it in the item's property bag.</summary>
    Public MustInherit Class PropertyDefinitionBase
        Friend ReadOnly Key As String

        Friend Sub New(ByVal key As String)
            Me.Key = key
        End Sub
    End Class

    Public Class PropertyDefinition
        Inherits PropertyDefinitionBase

        Friend Sub New(ByVal name As String)
            MyBase.New(name)
        End Sub
    End Class

    ''' <summary>One entry of an indexed property: here a contact's phone number by its key.</summary>
    Public Class IndexedPropertyDefinition
        Inherits PropertyDefinitionBase

        Friend Sub New(ByVal phoneKey As PhoneNumberKey)
            MyBase.New("PhoneNumbers:" & phoneKey.ToString())
        End Sub
    End Class

    Public Class ItemSchema
        Friend Sub New()
        End Sub

        Public Shared ReadOnly ItemClass As New PropertyDefinition("ItemClass")
        Public Shared ReadOnly Subject As New PropertyDefinition("Subject")
        Public Shared ReadOnly DateTimeReceived As New PropertyDefinition("DateTimeReceived")
        Public Shared ReadOnly Body As New PropertyDefinition("Body")
        Public Shared ReadOnly Attachments As New PropertyDefinition("Attachments")
    End Class

    Public Class ContactSchema
        Inherits ItemSchema

        Public Shared ReadOnly GivenName As New PropertyDefinition("GivenName")
        Public Shared ReadOnly Surname As New PropertyDefinition("Surname")
        Public Shared ReadOnly BusinessPhone As New IndexedPropertyDefinition(PhoneNumberKey.BusinessPhone)
        Public Shared ReadOnly BusinessPhone2 As New IndexedPropertyDefinition(PhoneNumberKey.BusinessPhone2)
        Public Shared ReadOnly CarPhone As New IndexedPropertyDefinition(PhoneNumberKey.CarPhone)
        Public Shared ReadOnly CompanyMainPhone As New IndexedPropertyDefinition(PhoneNumberKey.CompanyMainPhone)
        Public Shared ReadOnly HomePhone As New IndexedPropertyDefinition(PhoneNumberKey.HomePhone)
        Public Shared ReadOnly HomePhone2 As New IndexedPropertyDefinition(PhoneNumberKey.HomePhone2)
        Public Shared ReadOnly MobilePhone As New IndexedPropertyDefinition(PhoneNumberKey.MobilePhone)
        Public Shared ReadOnly OtherTelephone As New IndexedPropertyDefinition(PhoneNumberKey.OtherTelephone)
        Public Shared ReadOnly PrimaryPhone As New IndexedPropertyDefinition(PhoneNumberKey.PrimaryPhone)
    End Class

    ''' <summary>
    ''' The properties a call loads: all of them with FirstClassProperties, else only those added.
    ''' </summary>
    Public Class PropertySet
        Friend ReadOnly Properties As New List(Of PropertyDefinitionBase)

        Public Sub New(ByVal basePropertySet As BasePropertySet, ByVal ParamArray additionalProperties As PropertyDefinitionBase())
            Me.BasePropertySet = basePropertySet
            If additionalProperties IsNot Nothing Then Properties.AddRange(additionalProperties)
        End Sub

        Public ReadOnly Property BasePropertySet As BasePropertySet

        ''' <summary>The body is always given as stored, as text.</summary>
        Public Property RequestedBodyType As BodyType

        Public Sub Add(ByVal propertyDefinition As PropertyDefinitionBase)
            Properties.Add(propertyDefinition)
        End Sub
    End Class

#End Region

#Region "Views"

    Public Class ItemView
        Public Sub New(ByVal pageSize As Integer)
            If pageSize <= 0 Then Throw New ArgumentException("The page size must be greater than zero.", "pageSize")
            Me.PageSize = pageSize
        End Sub

        Public Property PageSize As Integer
        ''' <summary>Nothing loads the first-class properties.</summary>
        Public Property PropertySet As PropertySet
        Public ReadOnly Property OrderBy As New OrderByCollection
        ''' <summary>Shallow is the only traversal: the store holds no soft-deleted or associated items.</summary>
        Public Property Traversal As ItemTraversal
    End Class

    ''' <summary>Ascending sort keys in order of precedence; compares items by their stored values.</summary>
    Public Class OrderByCollection
        Implements IComparer(Of Item)

        Private ReadOnly m_Orders As New List(Of PropertyDefinitionBase)

        Friend Sub New()
        End Sub

        Public Sub Add(ByVal propertyDefinition As PropertyDefinitionBase, ByVal direction As SortDirection)
            m_Orders.Add(propertyDefinition)
        End Sub

        Private Function Compare(ByVal x As Item, ByVal y As Item) As Integer Implements IComparer(Of Item).Compare
            For Each tOrder As PropertyDefinitionBase In m_Orders
                Dim tResult As Integer = Comparer(Of Object).Default.Compare(x.RawValue(tOrder.Key), y.RawValue(tOrder.Key))
                If tResult <> 0 Then Return tResult
            Next
            Return 0
        End Function
    End Class

    ''' <summary>The appointments overlapping [StartDate, EndDate), at most MaxItemsReturned.</summary>
    Public Class CalendarView
        Public Sub New(ByVal startDate As Date, ByVal endDate As Date, ByVal maxItemsReturned As Integer)
            Me.StartDate = startDate
            Me.EndDate = endDate
            Me.MaxItemsReturned = maxItemsReturned
        End Sub

        Public Property StartDate As Date
        Public Property EndDate As Date
        Public Property MaxItemsReturned As Integer
    End Class

#End Region

#Region "Search filters"

    Public MustInherit Class SearchFilter
        Friend MustOverride Function Matches(ByVal target As Item) As Boolean

        ''' <summary>
        ''' The property's text contains the value (Substring, the default) or starts with it
        ''' (Prefixed); case is ignored.
        ''' </summary>
        Public Class ContainsSubstring
            Inherits SearchFilter

            Private ReadOnly m_Property As PropertyDefinitionBase
            Private ReadOnly m_Value As String
            Private ReadOnly m_Containment As ContainmentMode

            Public Sub New(ByVal propertyDefinition As PropertyDefinitionBase, ByVal value As String)
                Me.New(propertyDefinition, value, ContainmentMode.Substring, ComparisonMode.IgnoreCase)
            End Sub

            Public Sub New(ByVal propertyDefinition As PropertyDefinitionBase, ByVal value As String,
                           ByVal containment As ContainmentMode, ByVal comparison As ComparisonMode)
                m_Property = propertyDefinition
                m_Value = value
                m_Containment = containment
            End Sub

            Friend Overrides Function Matches(ByVal target As Item) As Boolean
                Dim tText As String = CStr(target.RawValue(m_Property.Key))
                If tText Is Nothing OrElse m_Value Is Nothing Then Return False
                If m_Containment = ContainmentMode.Prefixed Then Return tText.StartsWith(m_Value, StringComparison.OrdinalIgnoreCase)
                Return tText.IndexOf(m_Value, StringComparison.OrdinalIgnoreCase) >= 0
            End Function
        End Class

        ''' <summary>All (And) or any (Or) of the filters match; an empty collection matches all.</summary>
        Public Class SearchFilterCollection
            Inherits SearchFilter

            Private ReadOnly m_Operator As LogicalOperator
            Private ReadOnly m_Filters As New List(Of SearchFilter)

            Public Sub New(ByVal logicalOp As LogicalOperator, ByVal ParamArray searchFilters As SearchFilter())
                m_Operator = logicalOp
                If searchFilters IsNot Nothing Then m_Filters.AddRange(searchFilters)
            End Sub

            Friend Overrides Function Matches(ByVal target As Item) As Boolean
                If m_Filters.Count = 0 Then Return True
                If m_Operator = LogicalOperator.And Then Return m_Filters.All(Function(f) f.Matches(target))
                Return m_Filters.Any(Function(f) f.Matches(target))
            End Function
        End Class
    End Class

#End Region

#Region "Folders and mailboxes"

    Public Class Mailbox
        Public Sub New(ByVal smtpAddress As String)
            Address = smtpAddress
        End Sub

        Public Property Address As String
        Public Property Name As String
    End Class

    ''' <summary>A well-known folder of a mailbox.</summary>
    Public Class FolderId
        Public Sub New(ByVal folderName As WellKnownFolderName, ByVal mailbox As Mailbox)
            Me.FolderName = folderName
            Me.Mailbox = mailbox
        End Sub

        Public ReadOnly Property FolderName As WellKnownFolderName
        Public ReadOnly Property Mailbox As Mailbox
    End Class

    Public Class ImpersonatedUserId
        Public Sub New(ByVal idType As ConnectingIdType, ByVal id As String)
            Me.Id = id
        End Sub

        Public Property Id As String
    End Class

#End Region

End Namespace
