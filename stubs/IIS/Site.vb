' Stand-in for IIS's Microsoft.Web.Administration: sites and application pools are kept in one
' applicationHost.config-like XML file (see ServerManager). This file holds the sites:
' <sites><site name state><application path applicationPool><virtualDirectory path physicalPath/>
' </application><bindings><binding protocol bindingInformation/></bindings></site></sites>.

Public Class SiteCollection
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    ''' <summary>The site of that name, or Nothing when there is none.</summary>
    Default Public ReadOnly Property Item(name As String) As Site
        Get
            Dim element As XElement = ServerManager.FindByName(m_Element.<site>, name)
            Return If(element Is Nothing, Nothing, New Site(element))
        End Get
    End Property

    ''' <summary>
    ''' Adds a site with one binding and a root application and directory. IIS starts a new site by
    ''' itself, so it is recorded as started.
    ''' </summary>
    Public Function Add(name As String, bindingProtocol As String, bindingInformation As String, physicalPath As String) As Site
        Dim element As XElement =
            <site name=<%= name %> state=<%= ObjectState.Started.ToString() %>>
                <application path="/">
                    <virtualDirectory path="/" physicalPath=<%= physicalPath %>/>
                </application>
                <bindings>
                    <binding protocol=<%= bindingProtocol %> bindingInformation=<%= bindingInformation %>/>
                </bindings>
            </site>
        m_Element.Add(element)
        Return New Site(element)
    End Function
End Class

Public Class Site
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return m_Element.@name
        End Get
    End Property

    Public ReadOnly Property State() As ObjectState
        Get
            Return [Enum].Parse(GetType(ObjectState), m_Element.@state)
        End Get
    End Property

    ''' <summary>Records the site as started, in the file at once. Nothing is served by this.</summary>
    Public Function Start() As ObjectState
        Return SetState(ObjectState.Started)
    End Function

    ''' <summary>Records the site as stopped, in the file at once.</summary>
    Public Function [Stop]() As ObjectState
        Return SetState(ObjectState.Stopped)
    End Function

    Public ReadOnly Property Bindings() As BindingCollection
        Get
            Return New BindingCollection(ServerManager.Child(m_Element, "bindings"))
        End Get
    End Property

    ''' <summary>The application at that path ("/" is the site's root), or Nothing.</summary>
    Public ReadOnly Property Applications(path As String) As SiteApplication
        Get
            Dim element As XElement = m_Element.<application>.FirstOrDefault(Function(e) e.@path = path)
            Return If(element Is Nothing, Nothing, New SiteApplication(element))
        End Get
    End Property

    Private Function SetState(state As ObjectState) As ObjectState
        m_Element.@state = state.ToString()
        ServerManager.SaveSiteState(Name, state)
        Return state
    End Function
End Class

Public Class BindingCollection
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As Binding
        Get
            Return New Binding(m_Element.<binding>(index))
        End Get
    End Property
End Class

Public Class Binding
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    ''' <summary>"address:port:hostHeader", for example "127.0.0.1:8080:".</summary>
    Public Property BindingInformation() As String
        Get
            Return m_Element.@bindingInformation
        End Get
        Set(value As String)
            m_Element.@bindingInformation = value
        End Set
    End Property
End Class

''' <summary>IIS names this type Application; that name here would hide Windows Forms' Application
''' from the tool's form, which imports this namespace and calls Application.Exit().</summary>
Public Class SiteApplication
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    Public Property ApplicationPoolName() As String
        Get
            Return If(m_Element.@applicationPool, String.Empty)
        End Get
        Set(value As String)
            m_Element.@applicationPool = value
        End Set
    End Property

    ''' <summary>The virtual directory at that path, or Nothing.</summary>
    Public ReadOnly Property VirtualDirectories(path As String) As VirtualDirectory
        Get
            Dim element As XElement = m_Element.<virtualDirectory>.FirstOrDefault(Function(e) e.@path = path)
            Return If(element Is Nothing, Nothing, New VirtualDirectory(element))
        End Get
    End Property
End Class

Public Class VirtualDirectory
    Private ReadOnly m_Element As XElement
    Friend Sub New(element As XElement)
        m_Element = element
    End Sub

    Public ReadOnly Property PhysicalPath() As String
        Get
            Return m_Element.@physicalPath
        End Get
    End Property
End Class
