Imports System.Threading
Imports Microsoft.Web.Administration

Namespace Global.NorviFen.WebServices
    ''' <summary>
    ''' The NorviFen web site and its application pool as IIS records them. Every member opens the
    ''' configuration afresh, so it reports what is stored now, and every change is committed at
    ''' once. When there is no site the getters give empty text (SitePort gives -1, State gives
    ''' Unknown); the tool calls the setters, SetPoolUser and StartStop only on an existing site.
    ''' </summary>
    Public Class WebService
        ' Must stay equal to m_SiteName in NorviFen.Data.WebSettings, which opens the site's
        ' web.config by this name.
        Private Const m_SiteName As String = "NorviFen"
        Private Const m_PoolName As String = "NorviFen"
        Private Const m_Protocol As String = "http"

#Region "Properties"

        ''' <summary>
        ''' True when IIS has a site named NorviFen.
        ''' </summary>
        Public ReadOnly Property SiteExists() As Boolean
            Get
                Return GetSite(New ServerManager) IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' The site's state, or Unknown when there is no site.
        ''' </summary>
        Public ReadOnly Property State() As ObjectState
            Get
                Dim oSite As Site = GetSite(New ServerManager)
                If oSite Is Nothing Then Return ObjectState.Unknown
                Return oSite.State
            End Get
        End Property

        ''' <summary>
        ''' The site's name as IIS records it.
        ''' </summary>
        Public ReadOnly Property SiteName() As String
            Get
                Dim oSite As Site = GetSite(New ServerManager)
                If oSite Is Nothing Then Return String.Empty
                Return oSite.Name
            End Get
        End Property

        ''' <summary>
        ''' The application pool the site's root application runs in.
        ''' </summary>
        Public ReadOnly Property SitePool() As String
            Get
                Return GetPoolName(GetSite(New ServerManager))
            End Get
        End Property

        ''' <summary>
        ''' The physical path of the site's root, the folder holding web.config.
        ''' </summary>
        Public ReadOnly Property SitePath() As String
            Get
                Dim oSite As Site = GetSite(New ServerManager)
                If oSite Is Nothing Then Return String.Empty
                Return oSite.Applications("/").VirtualDirectories("/").PhysicalPath
            End Get
        End Property

        ''' <summary>
        ''' The address of the site's first binding ("*" means every address). Setting it keeps the
        ''' binding's port.
        ''' </summary>
        Public Property SiteIpAddress() As String
            Get
                Dim Parts As String() = GetBindingParts(GetSite(New ServerManager))
                If Parts Is Nothing Then Return String.Empty
                Return Parts(0)
            End Get
            Set(ByVal Value As String)
                SetBinding(Value, Nothing)
            End Set
        End Property

        ''' <summary>
        ''' The port of the site's first binding, or -1 when there is none. Setting it keeps the
        ''' binding's address.
        ''' </summary>
        Public Property SitePort() As Integer
            Get
                Dim Parts As String() = GetBindingParts(GetSite(New ServerManager))
                Dim Port As Integer

                If Parts IsNot Nothing AndAlso Integer.TryParse(Parts(1), Port) Then Return Port
                Return -1
            End Get
            Set(ByVal Value As Integer)
                SetBinding(Nothing, Value.ToString())
            End Set
        End Property

        ''' <summary>
        ''' The account the site's application pool runs as, or empty when it runs as its own pool
        ''' identity.
        ''' </summary>
        Public ReadOnly Property PoolUser() As String
            Get
                Dim oPool As ApplicationPool = GetPool(New ServerManager)
                If oPool Is Nothing Then Return String.Empty
                Return oPool.ProcessModel.UserName
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Starts (start True) or stops the site, then waits up to milliseconds for IIS to leave
        ''' the Starting or Stopping state.
        ''' </summary>
        Public Sub StartStop(ByVal start As Boolean, ByVal milliseconds As Integer)
            Dim oSite As Site = GetSite(New ServerManager)

            If start Then
                oSite.Start()
            Else
                oSite.Stop()
            End If

            Dim Clock As Stopwatch = Stopwatch.StartNew()
            Do While (State = ObjectState.Starting OrElse State = ObjectState.Stopping) AndAlso Clock.ElapsedMilliseconds < milliseconds
                Thread.Sleep(100)
            Loop
        End Sub

        ''' <summary>
        ''' Makes the site's application pool run as the given account.
        ''' </summary>
        Public Sub SetPoolUser(ByVal user As String, ByVal password As String)
            Dim oManager As New ServerManager
            SetIdentity(GetPool(oManager), user, password)
            oManager.CommitChanges()
        End Sub

        ''' <summary>
        ''' Creates the NorviFen application pool (run as user when one is given, reusing a pool
        ''' left behind) and the NorviFen site in it, bound to http on ipAddress:port and rooted
        ''' at the folder holding the site's web.config.
        ''' </summary>
        Public Sub ProvisionSite(ByVal ipAddress As String, ByVal user As String, ByVal password As String, ByVal port As Integer)
            Dim oManager As New ServerManager
            Dim oPool As ApplicationPool = oManager.ApplicationPools(m_PoolName)

            If oPool Is Nothing Then oPool = oManager.ApplicationPools.Add(m_PoolName)
            If Not String.IsNullOrEmpty(user) Then SetIdentity(oPool, user, password)

            Dim oSite As Site = oManager.Sites.Add(m_SiteName, m_Protocol, ipAddress & ":" & port & ":", NorviFen.Data.WebSettings.SitePath)
            oSite.Applications("/").ApplicationPoolName = m_PoolName
            oManager.CommitChanges()
        End Sub

#End Region

#Region "Helpers"

        Private Shared Function GetSite(ByVal oManager As ServerManager) As Site
            Return oManager.Sites(m_SiteName)
        End Function

        ''' <summary>
        ''' The pool the site's root application runs in; empty when there is no site.
        ''' </summary>
        Private Shared Function GetPoolName(ByVal oSite As Site) As String
            If oSite Is Nothing Then Return String.Empty
            Return oSite.Applications("/").ApplicationPoolName
        End Function

        ''' <summary>
        ''' The pool the site runs in; Nothing when there is no site.
        ''' </summary>
        Private Shared Function GetPool(ByVal oManager As ServerManager) As ApplicationPool
            Return oManager.ApplicationPools(GetPoolName(GetSite(oManager)))
        End Function

        Private Shared Sub SetIdentity(ByVal oPool As ApplicationPool, ByVal user As String, ByVal password As String)
            oPool.ProcessModel.IdentityType = ProcessModelIdentityType.SpecificUser
            oPool.ProcessModel.UserName = user
            oPool.ProcessModel.Password = password
        End Sub

        ''' <summary>
        ''' The first binding's "address:port:host" split in three, or Nothing when there is no
        ''' site. Port and host are cut from the right, as an IPv6 address holds colons of its own.
        ''' </summary>
        Private Shared Function GetBindingParts(ByVal oSite As Site) As String()
            If oSite Is Nothing Then Return Nothing

            Dim Info As String = oSite.Bindings(0).BindingInformation
            Dim HostAt As Integer = Info.LastIndexOf(":"c)
            Dim PortAt As Integer = Info.LastIndexOf(":"c, HostAt - 1)
            Return New String() {Info.Substring(0, PortAt), Info.Substring(PortAt + 1, HostAt - PortAt - 1), Info.Substring(HostAt + 1)}
        End Function

        ''' <summary>
        ''' Rewrites the site's first binding with the given address or port (Nothing keeps that
        ''' part) and commits.
        ''' </summary>
        Private Shared Sub SetBinding(ByVal ipAddress As String, ByVal port As String)
            Dim oManager As New ServerManager
            Dim oSite As Site = GetSite(oManager)
            Dim Parts As String() = GetBindingParts(oSite)

            If ipAddress IsNot Nothing Then Parts(0) = ipAddress
            If port IsNot Nothing Then Parts(1) = port
            oSite.Bindings(0).BindingInformation = String.Join(":", Parts)
            oManager.CommitChanges()
        End Sub

#End Region

    End Class
End Namespace
