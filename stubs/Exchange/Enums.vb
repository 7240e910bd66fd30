' Stand-in for the EWS Managed API (Microsoft.Exchange.WebServices.Data) over a mailbox store file,
' used because NuGet here does not serve that package and there is no Exchange server.
' The enumerations the site names.
Namespace Microsoft.Exchange.WebServices.Data

    ''' <summary>The site's Exchange.Version setting gives 0, 1 or 2.</summary>
    Public Enum ExchangeVersion
        Exchange2007_SP1 = 0
        Exchange2010 = 1
        Exchange2010_SP1 = 2
    End Enum

    ''' <summary>The folders of a mailbox; the store file's Folder attribute holds these names.</summary>
    Public Enum WellKnownFolderName
        Inbox
        DeletedItems
        Contacts
        Calendar
    End Enum

    Public Enum LogicalOperator
        [And]
        [Or]
    End Enum

    Public Enum ContainmentMode
        Prefixed
        Substring
    End Enum

    Public Enum ComparisonMode
        IgnoreCase
    End Enum

    Public Enum SortDirection
        Ascending
    End Enum

    Public Enum ItemTraversal
        Shallow
    End Enum

    Public Enum BasePropertySet
        IdOnly
        FirstClassProperties
    End Enum

    Public Enum BodyType
        Text
    End Enum

    Public Enum DeleteMode
        MoveToDeletedItems
    End Enum

    Public Enum Sensitivity
        Normal
        Personal
        [Private]
        Confidential
    End Enum

    Public Enum Importance
        Low
        Normal
        High
    End Enum

    ''' <summary>The store file's PhoneNumber Key attribute holds these names.</summary>
    Public Enum PhoneNumberKey
        BusinessPhone
        BusinessPhone2
        CarPhone
        CompanyMainPhone
        HomePhone
        HomePhone2
        MobilePhone
        OtherTelephone
        PrimaryPhone
    End Enum

    Public Enum ResolveNameSearchLocation
        DirectoryOnly
    End Enum

    Public Enum ConnectingIdType
        SmtpAddress
    End Enum

End Namespace
