' Stand-in for IIS's Microsoft.Web.Administration: sites and application pools are kept in one
' applicationHost.config-like XML file, whose path is the environment variable APPHOST_CONFIG,
' else applicationHost.config in the application's base directory.
Imports System.IO

''' <summary>
''' Reads the configuration file when created; a missing file means no sites and no pools.
''' Changes made through Sites and ApplicationPools stay in memory until CommitChanges writes the
''' file (creating it). Site.Start and Site.Stop are the exception: they write the site's state at
''' once.
''' </summary>
Public Class ServerManager
    Private ReadOnly m_Document As XDocument
    Public ReadOnly Property Sites() As SiteCollection
    Public ReadOnly Property ApplicationPools() As ApplicationPoolCollection

    Public Sub New()
        m_Document = LoadDocument()
        Dim host As XElement = Child(m_Document.Root, "system.applicationHost")
        Sites = New SiteCollection(Child(host, "sites"))
        ApplicationPools = New ApplicationPoolCollection(Child(host, "applicationPools"))
    End Sub

    Public Sub CommitChanges()
        SaveDocument(m_Document)
    End Sub

    ''' <summary>
    ''' Records a site's state in the file straight away, leaving every other entry as the file
    ''' has it.
    ''' </summary>
    Friend Shared Sub SaveSiteState(siteName As String, state As ObjectState)
        Dim document As XDocument = LoadDocument()
        Dim site As XElement = FindByName(document.Root.<system.applicationHost>.<sites>.<site>, siteName)
        site.@state = state.ToString()
        SaveDocument(document)
    End Sub

    Friend Shared ReadOnly Property ConfigPath() As String
        Get
            Dim path As String = Environment.GetEnvironmentVariable("APPHOST_CONFIG")
            If String.IsNullOrEmpty(path) Then path = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "applicationHost.config")
            Return IO.Path.GetFullPath(path)
        End Get
    End Property

    ''' <summary>The child element of that name, added when absent.</summary>
    Friend Shared Function Child(parent As XElement, name As String) As XElement
        If parent.Element(name) Is Nothing Then parent.Add(New XElement(name))
        Return parent.Element(name)
    End Function

    ''' <summary>The first element whose name attribute matches, ignoring case as IIS does.</summary>
    Friend Shared Function FindByName(elements As IEnumerable(Of XElement), name As String) As XElement
        Return elements.FirstOrDefault(Function(e) String.Equals(e.@name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function LoadDocument() As XDocument
        If File.Exists(ConfigPath) Then Return XDocument.Load(ConfigPath)
        Return New XDocument(<configuration/>)
    End Function

    Private Shared Sub SaveDocument(document As XDocument)
        Directory.CreateDirectory(IO.Path.GetDirectoryName(ConfigPath))
        document.Save(ConfigPath)
    End Sub
End Class

''' <summary>A site's recorded state.</summary>
Public Enum ObjectState
    Starting
    Started
    Stopping
    Stopped
    Unknown
End Enum
