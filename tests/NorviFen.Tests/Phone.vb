Imports System.IO
Imports System.Net
Imports System.Web.Configuration

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A Cisco phone as the site sees it: requests sent from the phone stand-in's own loopback address
''' (so REMOTE_ADDR is the phone's), with its session cookie and display header.
''' </summary>
Public Class Phone

    Public Const Registered As String = "127.0.0.2"
    Public Const Unknown As String = "127.0.0.3"
    Public Const SiteUrl As String = "http://127.0.0.1:8080/"

    Private ReadOnly m_Address As String
    Private ReadOnly m_Cookies As New CookieContainer

    Public Sub New(ByVal Address As String)
        m_Address = Address
    End Sub

    Public Class Answer
        Public Status As Integer
        Public Headers As WebHeaderCollection
        Public Body As Byte()
        Public ReadOnly Property Text() As String
            Get
                Return System.Text.Encoding.UTF8.GetString(Body)
            End Get
        End Property
        Public ReadOnly Property Xml() As XElement
            Get
                Return XElement.Parse(Text)
            End Get
        End Property
    End Class

    Public Function [Get](ByVal Path As String) As Answer
        Dim Request As HttpWebRequest = CType(WebRequest.Create(SiteUrl & Path), HttpWebRequest)
        Request.CookieContainer = m_Cookies
        Request.KeepAlive = False
        Request.ConnectionGroupName = m_Address
        Request.UserAgent = "Allegro-Software-WebClient/4.34"
        Request.Headers.Add("X-CiscoIPPhoneModelName", "CP-7961G")
        Request.Headers.Add("X-CiscoIPPhoneDisplay", "298,168,2,G")
        Request.ServicePoint.BindIPEndPointDelegate = Function(sp, remote, retry) New IPEndPoint(IPAddress.Parse(m_Address), 0)
        Dim Response As HttpWebResponse
        Try
            Response = CType(Request.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            Response = CType(ex.Response, HttpWebResponse)
        End Try
        Using Response
            Dim Content As New MemoryStream
            Response.GetResponseStream().CopyTo(Content)
            Return New Answer With {.Status = Response.StatusCode, .Headers = Response.Headers, .Body = Content.ToArray()}
        End Using
    End Function

End Class

''' <summary>
''' The served site copy that the test command starts: its root, web.config and settings.xml are
''' reached through the site's own classes, as the management tool reaches them.
''' </summary>
Public Module Site

    Public ReadOnly Root As String = Path.GetFullPath(Environment.GetEnvironmentVariable("NORVIFEN_SITE")) & Path.DirectorySeparatorChar

    ''' <summary>
    ''' Points this process's web configuration at the site, as the tool's start does.
    ''' </summary>
    Public Sub Open()
        AppDomain.CurrentDomain.SetData(".appPath", Root)
        AppDomain.CurrentDomain.SetData(".appVPath", "/")
        AppDomain.CurrentDomain.SetData(".:!MonoAspNetHostedApp!:.", "yes")
    End Sub

    ''' <summary>
    ''' Sets appSettings keys in the site's web.config for the length of the action, then puts the
    ''' file back as it was.
    ''' </summary>
    Public Sub WithSettings(ByVal Action As Action, ByVal ParamArray KeyValues As String())
        Dim ConfigFile As String = Root & "web.config"
        Dim Saved As String = File.ReadAllText(ConfigFile)
        Try
            Dim Config As XDocument = XDocument.Parse(Saved)
            For i As Integer = 0 To KeyValues.Length - 1 Step 2
                Dim Key As String = KeyValues(i)
                Config.Descendants("add").Single(Function(a) a.@key = Key).@value = KeyValues(i + 1)
            Next
            Config.Save(ConfigFile)
            Restarted()
            Action()
        Finally
            File.WriteAllText(ConfigFile, Saved)
            Restarted()
        End Try
    End Sub

    ''' <summary>
    ''' A changed web.config restarts the site; a request in the middle of that waits for nginx's
    ''' time-out, so the tests give the restart its time.
    ''' </summary>
    Private Sub Restarted()
        Threading.Thread.Sleep(2000)
    End Sub

    ''' <summary>
    ''' Replaces settings.xml's rooms and devices.
    ''' </summary>
    Public Sub Register(ByVal Rooms As String(), ByVal ParamArray Devices As String())
        Dim Settings As New Data.XmlSettings
        Settings.Rooms.Clear()
        Settings.Devices.Clear()
        For Each Room As String In Rooms
            Settings.SetRoom(Room)
        Next
        For i As Integer = 0 To Devices.Length - 1 Step 2
            Settings.SetDevice(Devices(i), Devices(i + 1))
        Next
        Settings.Save()
    End Sub

End Module
