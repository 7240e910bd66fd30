' Stand-in for IIS's Microsoft.Web.Administration: sites and application pools are kept in one
' applicationHost.config-like XML file (see ServerManager). This file holds the pools:
' <applicationPools><add name><processModel identityType userName password/></add></applicationPools>.
' The password is kept as given (IIS would encrypt it).

Public Class ApplicationPoolCollection
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    ''' <summary>The pool of that name, or Nothing when there is none.</summary>
    Default Public ReadOnly Property Item(name As String) As ApplicationPool
        Get
            Dim element As XElement = ServerManager.FindByName(m_Element.<add>, name)
            Return If(element Is Nothing, Nothing, New ApplicationPool(element))
        End Get
    End Property

    ''' <summary>Adds a pool running as its own pool identity.</summary>
    Public Function Add(name As String) As ApplicationPool
        Dim element As XElement =
            <add name=<%= name %>>
                <processModel identityType=<%= ProcessModelIdentityType.ApplicationPoolIdentity.ToString() %>/>
            </add>
        m_Element.Add(element)
        Return New ApplicationPool(element)
    End Function
End Class

Public Class ApplicationPool
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    Public ReadOnly Property ProcessModel() As ApplicationPoolProcessModel
        Get
            Return New ApplicationPoolProcessModel(ServerManager.Child(m_Element, "processModel"))
        End Get
    End Property
End Class

''' <summary>The identity a pool runs as.</summary>
Public Class ApplicationPoolProcessModel
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    Public WriteOnly Property IdentityType() As ProcessModelIdentityType
        Set(value As ProcessModelIdentityType)
            m_Element.@identityType = value.ToString()
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return If(m_Element.@userName, String.Empty)
        End Get
        Set(value As String)
            m_Element.@userName = value
        End Set
    End Property

    Public WriteOnly Property Password() As String
        Set(value As String)
            m_Element.@password = value
        End Set
    End Property
End Class

Public Enum ProcessModelIdentityType
    ApplicationPoolIdentity
    SpecificUser
End Enum
