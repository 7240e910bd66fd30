Imports System.IO
Imports NorviFen.Data

''' <summary>
''' The web service's jobs, asked of the running site as a phone asks them.
''' </summary>
Public Class SiteTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so the site's web configuration is
    ''' set up again before each one, and settings classes such as WebSettings and XmlSettings read
    ''' the served copy.
    ''' </summary>
    Public Sub New()
        Site.Open()
    End Sub

    ''' <summary>
    ''' Takes the Name child of every element with that local name directly under the screen, in
    ''' document order. An item without a Name child makes this throw rather than be skipped.
    ''' </summary>
    Private Shared Function Names(ByVal Screen As XElement, ByVal Item As String) As String()
        Return Screen.Elements(Item).Select(Function(e) e.Element("Name").Value).ToArray()
    End Function

    ''' <summary>
    ''' Gives Nothing when no soft key has that name, which the tests use to check that a key is
    ''' absent. Two keys with the same name make SingleOrDefault throw.
    ''' </summary>
    Private Shared Function SoftKeyUrl(ByVal Screen As XElement, ByVal Name As String) As String
        Return Screen.Elements("SoftKeyItem").Where(Function(k) k.Element("Name").Value = Name).Select(Function(k) k.Element("URL").Value).SingleOrDefault()
    End Function

    ''' <summary>
    ''' The messages of the NorviFen event-log entries with this event ID and entry type, read from
    ''' the files that Mono's local event log writes (MONO_EVENTLOG_TYPE).
    ''' </summary>
    Private Shared Function EventMessages(ByVal EventID As Integer, Optional ByVal EntryType As EventLogEntryType = 0) As String()
        ' Keeps the variable's value after its first six characters as the log root and adds the
        ' Application subfolder. If the variable is unset, Substring is called on Nothing and
        ' throws.
        Dim Folder As String = Path.Combine(Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE").Substring(6), "Application")
        Dim Messages As New List(Of String)
        ' Each .log file holds one entry: six header lines, then the message lines.
        For Each LogFile As String In System.IO.Directory.GetFiles(Folder, "*.log")
            Dim Lines As String() = File.ReadAllLines(LogFile)
            Dim Header As String = String.Join(vbLf, Lines.Take(6))
            ' The line feed after the ID stops a prefix match. Asking for ID 10 needs "InstanceID:
            ' 10" followed by a line feed, so an entry with ID 100 or 101 is not counted. An
            ' EntryType of 0, the default, accepts any type.
            If Header.Contains("Source: NorviFen") AndAlso Header.Contains("InstanceID: " & EventID & vbLf) AndAlso
               (EntryType = 0 OrElse Header.Contains("EntryType: " & CInt(EntryType) & vbLf)) Then
                ' A message that spans several lines is joined back with line feeds, so Contains
                ' and StartsWith can match across them.
                Messages.Add(String.Join(vbLf, Lines.Skip(6)))
            End If
        Next
        ' Entries from earlier tests stay in the folder. Callers therefore look for text that only
        ' their own action produces, or compare against a count taken beforehand.
        Return Messages.ToArray()
    End Function

#Region "Phone registration"

    ''' <summary>
    ''' No devices are registered, so the phone's mailbox can come only from auto-registration. The
    ''' final assertion reads settings.xml afresh to see that the site recorded the device.
    ''' </summary>
    <Fact>
    Public Sub UnknownPhoneWithAutoRegisterGetsItsMailboxFromTheDirectory()
        ' An empty room list and no device pairs clear settings.xml, so a registration left by an
        ' earlier test cannot answer for this phone.
        Site.Register({})
        Dim Screen As XElement = New Phone(Phone.Registered).Get("directory.aspx?action=search").Xml
        ' An input screen shows that the phone was served the search form and not the registration
        ' failure screen.
        Assert.Equal("CiscoIPPhoneInput", Screen.Name.LocalName)
        Assert.Equal("alice@example.com", New XmlSettings().GetDeviceMailBox("SEP00112233A001"))
    End Sub

    <Fact>
    Public Sub PhoneRegisteredInTheToolGetsThatMailbox()
        ' With auto-registration turned off below, the only way to get a mailbox is this
        ' device-name pair written as the tool writes it.
        Site.Register({}, "SEP00112233A099", "bob@example.com")
        Site.WithSettings(Sub()
                              ' The request comes from the address the directory does not know. It
                              ' must still get the one-message list of the registered mailbox.
                              Dim Screen As XElement = New Phone(Phone.Unknown).Get("viewvoice.aspx?action=list").Xml
                              Assert.Equal({"Alice Archer (20 seconds)"}, Names(Screen, "MenuItem"))
                              ' the name as the query gives it, in lower case and with a space
                              Screen = New Phone("127.0.0.4").Get("viewvoice.aspx?action=list&name=%20sep00112233a099").Xml
                              ' This address matches no phone, so the device is found only through
                              ' the name parameter. The test passes only if the site trims the
                              ' leading space and ignores case when it looks up the name.
                              Assert.Equal({"Alice Archer (20 seconds)"}, Names(Screen, "MenuItem"))
                          End Sub, "Phone.AutoRegister", "False")
    End Sub

    <Fact>
    Public Sub PhoneWithoutMailboxGetsTheRegistrationFailedScreen()
        ' Clears rooms and devices so that neither phone is registered in settings.xml.
        Site.Register({})
        ' an extension the directory doesn't know, and a known one with auto-register off
        Dim Screen As XElement = New Phone(Phone.Unknown).Get("directory.aspx?action=search").Xml
        Assert.Equal("Registration Failed", Screen.Element("Title").Value)
        ' With auto-registration off, even the phone the directory knows cannot get a mailbox.
        Site.WithSettings(Sub()
                              Assert.Equal("Registration Failed", New Phone(Phone.Registered).Get("viewvoice.aspx?action=list").Xml.Element("Title").Value)
                          End Sub, "Phone.AutoRegister", "False")
        ' Each failed registration writes event 101, and its message names the phone's directory
        ' number.
        Assert.Contains(EventMessages(101), Function(m) m.Contains("Device could not be registered") AndAlso m.Contains("Phone DN: 4999"))
    End Sub

#End Region

#Region "Event logging"

    <Fact>
    Public Sub SessionsAndRequestsAreLogged()
        Site.Register({})
        ' The answer is discarded; the test checks only what the request logged.
        Call New Phone(Phone.Registered).Get("default.aspx")
        ' A successful registration is event 101. The message carries the requesting address,
        ' which Phone sets by binding the request to its own loopback address.
        Assert.Contains(EventMessages(101), Function(m) m.Contains("Device was properly registered") AndAlso m.Contains("Phone IP: 127.0.0.2"))
        ' Event 103 records each request's full URL, including the host and port from SiteUrl.
        Assert.Contains(EventMessages(103), Function(m) m.Contains("Requested Url: http://127.0.0.1:8080/default.aspx"))
    End Sub

    <Fact>
    Public Sub VerboseEntriesOnlyWithVerboseLogging()
        ' This logger runs inside the test process, not the site. The event ID 190 keeps its
        ' entries apart from those the site writes.
        Dim Logger As New ExceptionLogger With {.LoggingLevel = ExceptionLogger.loglevel.Verbose, .EventID = 190}
        Dim Message As String = "verbose check " & Guid.NewGuid().ToString()
        ' The GUID makes the message unique, so entries left by earlier runs cannot satisfy either
        ' assertion.
        Logger.Log(Message)
        Assert.DoesNotContain(EventMessages(190), Function(m) m.Contains(Message))
        ' The Finally turns verbose logging off again even if Log throws, so later tests in this
        ' process do not log verbosely.
        WebSettings.LoggingVerbose = True
        Try
            Logger.Log(Message)
        Finally
            WebSettings.LoggingVerbose = False
        End Try
        Assert.Contains(EventMessages(190), Function(m) m.Contains(Message))
    End Sub

#End Region

#Region "Critical error screen"

    <Fact>
    Public Sub PageErrorAnswersWithTheCriticalErrorScreenAndIsLogged()
        ' Error entries with ID 100 already exist from other tests, so the check compares counts
        ' before and after instead of looking for one entry.
        Dim Before As Integer = EventMessages(100, EventLogEntryType.Error).Length
        ' The first menu entry has no comma and so no URL part. The services page fails on it,
        ' while the second entry alone is well formed.
        Site.WithSettings(Sub()
                              Dim Screen As XElement = New Phone(Phone.Registered).Get("services.aspx").Xml
                              Assert.Equal("Critical Application Error", Screen.Element("Title").Value)
                              ' The page's exception reaches the handler wrapped as
                              ' HttpUnhandledException, and the screen's text ends with that
                              ' wrapper's message.
                              Assert.EndsWith("Error Detail: Exception of type 'System.Web.HttpUnhandledException' was thrown.", Screen.Element("Text").Value)
                          End Sub, "Services.MenuItems", "Broken;Directory,{url}/directory.aspx")
        Assert.True(EventMessages(100, EventLogEntryType.Error).Length > Before)
    End Sub

#End Region

#Region "Directory search"

    <Fact>
    Public Sub DirectoryListsContactsAndEnabledUsersByFirstName()
        Site.Register({})
        ' Empty first-name and last-name filters list everyone, and mobile=false gives office
        ' numbers. Internal extensions and external numbers appear side by side, sorted by first
        ' name.
        Dim Screen As XElement = New Phone(Phone.Registered).Get("directory.aspx?action=list&mobile=false&f=&l=").Xml
        Dim Entries = Screen.Elements("DirectoryEntry").Select(Function(e) e.Element("Name").Value & "=" & e.Element("Telephone").Value).ToArray()
        Assert.Equal({"Alice Archer=4001", "Bob Baker=4002", "Carol Clark=4003", "Edward Ellis=902079460321", "Erin Evans=902079460155", "Fiona Fox=4401", "NorviFen Freeware=95555550100"}, Entries)
        ' All seven entries fit on one page, so the prompt reads page 1 of 1 and no Next soft key
        ' is offered.
        Assert.Equal("Page 1 of 1", Screen.Element("Prompt").Value)
        Assert.Null(SoftKeyUrl(Screen, "Next"))
        ' only the first pair of three country codes translates
        Site.WithSettings(Sub() Assert.Contains(New Phone(Phone.Registered).Get("directory.aspx?action=list&mobile=false&f=Edward&l=").Xml.Elements("DirectoryEntry"),
                                                Function(e) e.Element("Telephone").Value = "902079460321"), "Phone.CountryCode", "44;0;33")
    End Sub

    <Fact>
    Public Sub MobileSearchListsMobileNumbersAndOffersTheOfficeToggle()
        Site.Register({})
        Dim Caller As New Phone(Phone.Registered)
        ' The mobile search form offers an Office soft key, which leads back to the same search
        ' with mobile=false.
        Dim Search As XElement = Caller.Get("directory.aspx?action=search&mobile=true").Xml
        Assert.Equal("Mobile Directory Search", Search.Element("Title").Value)
        Assert.EndsWith("/directory.aspx?action=search&mobile=false", SoftKeyUrl(Search, "Office"))
        ' The form submits to an absolute list URL built from the site's host and port, with the
        ' mobile flag carried over.
        Assert.Equal("http://127.0.0.1:8080/directory.aspx?action=list&mobile=true", Search.Element("URL").Value)

        Dim Screen As XElement = Caller.Get("directory.aspx?action=list&mobile=true&f=&l=").Xml
        Assert.Equal("Mobile Directory", Screen.Element("Title").Value)
        ' In the mobile list, entries carry mobile numbers instead of extensions. Two people from
        ' the office list are checked to be missing, by the start of their names.
        Dim Entries = Screen.Elements("DirectoryEntry").Select(Function(e) e.Element("Name").Value & "=" & e.Element("Telephone").Value).ToArray()
        Assert.Contains("Alice Archer=907700900101", Entries)
        Assert.DoesNotContain(Entries, Function(e) e.StartsWith("Carol") OrElse e.StartsWith("Dave"))
    End Sub

#End Region

#Region "Visual voicemail"

    <Fact>
    Public Sub VoicemailListsPreviewsPlaysAndDeletes()
        Site.Register({})
        Dim Caller As New Phone(Phone.Registered)
        Dim List As XElement = Caller.Get("viewvoice.aspx?action=list").Xml
        ' Names are listed with their durations, in the order the mailbox gives them. The first
        ' item is the message previewed, played and deleted below.
        Assert.Equal({"Bob Baker (12 seconds)", "Carol Clark (45 seconds)", "Erin Evans (8 seconds)"}, Names(List, "MenuItem"))
        ' Phone.Get appends its path to SiteUrl, which already ends in a slash. So the absolute
        ' item URL is cut down to its path and query, without the leading slash.
        Dim Details As String = New Uri(List.Elements("MenuItem").First().Element("URL").Value).PathAndQuery.TrimStart("/"c)

        Dim Preview As XElement = Caller.Get(Details).Xml
        Assert.Equal("Voice Mail Preview", Preview.Element("Title").Value)
        Assert.Contains("call me back", Preview.Element("Text").Value)

        ' playon asks the site to call the phone's extension. The file named by EWS_STORE must
        ' record that extension afterwards.
        Assert.Equal("Calling Extension 4001", Caller.Get(Details & "&msgopt=playon").Xml.Element("Prompt").Value)
        Assert.Contains("4001", File.ReadAllText(Environment.GetEnvironmentVariable("EWS_STORE")))

        ' After the delete, the list is fetched again and must lack only the deleted first
        ' message.
        Assert.Equal("Voice Mail Deleted", Caller.Get(Details & "&msgopt=delete").Xml.Element("Prompt").Value)
        Assert.Equal({"Carol Clark (45 seconds)", "Erin Evans (8 seconds)"}, Names(Caller.Get("viewvoice.aspx?action=list").Xml, "MenuItem"))
    End Sub

    <Fact>
    Public Sub PlayWithoutAnExtensionGivesTheErrorPrompt()
        ' no phone answers on this address, so the session has no extension; the name comes from
        ' the query and is registered in the tool
        Site.Register({}, "DESKPHONE", "alice@example.com")
        ' This address is neither constant, so no phone answers on it and the session gets no
        ' extension. The error prompt comes from that.
        Dim Caller As New Phone("127.0.0.4")
        Dim List As XElement = Caller.Get("viewvoice.aspx?action=list&name=DESKPHONE").Xml
        Dim Details As String = New Uri(List.Elements("MenuItem").First().Element("URL").Value).PathAndQuery.TrimStart("/"c)
        Assert.Equal("Error Calling Extension", Caller.Get(Details & "&msgopt=playon").Xml.Element("Prompt").Value)
    End Sub

    <Fact>
    Public Sub VoicemailIsRefusedWithExchangeDisabledOrLegacy()
        Site.Register({})
        ' Each WithSettings puts web.config back before the next one, so each setting is tried on
        ' its own: Exchange turned off, then version 0.
        Site.WithSettings(Sub() Assert.Equal("Exchange Disabled", New Phone(Phone.Registered).Get("viewvoice.aspx?action=list").Xml.Element("Title").Value), "Exchange.Disabled", "True")
        Site.WithSettings(Sub() Assert.Equal("Exchange 2010 Required", New Phone(Phone.Registered).Get("viewvoice.aspx?action=list").Xml.Element("Title").Value), "Exchange.Version", "0")
    End Sub

    <Fact>
    Public Sub AutodiscoverIsAskedForTheWebServiceEmailWithoutAUrl()
        Site.Register({})
        ' With the web service URL empty and an email given, the site must locate the service by
        ' Autodiscover. That fails, and the failure is logged as error event 100 beginning with
        ' the email.
        Site.WithSettings(Sub() Call New Phone(Phone.Registered).Get("viewvoice.aspx?action=list"),
                          "Exchange.WebServiceURL", "", "Exchange.WebServiceEmail", "ews@example.com")
        Assert.Contains(EventMessages(100, EventLogEntryType.Error), Function(m) m.StartsWith("The Autodiscover service couldn't be located for ews@example.com."))
    End Sub

#End Region

#Region "Room screen and image"

    <Fact>
    Public Sub RoomScreenPagesThroughTheRoomsAndLinksTheirImages()
        Site.Register({"room1@example.com", "room2@example.com"})
        Dim Caller As New Phone(Phone.Registered)
        ' Without a page parameter, the screen shows room 1 (page 0). Its image URL carries the
        ' room's ID.
        Dim First As Phone.Answer = Caller.Get("room.aspx")
        Assert.Equal("http://127.0.0.1:8080/image.aspx?id=1", First.Xml.Element("URL").Value)
        Assert.EndsWith("/room.aspx?page=1", SoftKeyUrl(First.Xml, "Next"))
        ' The Refresh header holds seconds, then the page to reload. The first screen reloads
        ' itself as page 0.
        Assert.Matches("^\d+; url=http://127.0.0.1:8080/room.aspx\?page=0$", First.Headers("Refresh"))

        ' With two rooms, page 1 is the last one: it offers Back to page 0 and no Next key.
        Dim Second As XElement = Caller.Get("room.aspx?page=1").Xml
        Assert.Equal("http://127.0.0.1:8080/image.aspx?id=2", Second.Element("URL").Value)
        Assert.EndsWith("/room.aspx?page=0", SoftKeyUrl(Second, "Back"))
        Assert.Null(SoftKeyUrl(Second, "Next"))

        ' An id parameter fixes the screen on one room. The capitalised page name must reach the
        ' same room.
        Dim Fixed As Phone.Answer = Caller.Get("room.aspx?id=2")
        Assert.Equal("http://127.0.0.1:8080/image.aspx?id=2", Fixed.Xml.Element("URL").Value)
        Assert.Equal("http://127.0.0.1:8080/image.aspx?id=2", Caller.Get("Room.aspx?id=2").Xml.Element("URL").Value)
        Dim Refresh As Integer = CInt(Fixed.Headers("Refresh").Split(";"c)(0))
        ' The refresh delay must lie between 1 and the smaller of 600 and the whole minutes left
        ' in the hour. At minute 55 the bound is min(600, 5 × 60) = 300 seconds.
        Assert.InRange(Refresh, 1, Math.Min(600, (60 - Date.Now.Minute) * 60))
    End Sub

    ''' <summary>
    ''' Takes coral pixels as the sign of drawn appointments. The image must have the size the
    ''' phone's display header announces, 298 by 168. The scan returns at the first exact ARGB match
    ''' and otherwise reads all 50,064 pixels.
    ''' </summary>
    Private Shared Function HasCoral(ByVal Png As Byte()) As Boolean
        Using Picture As New Bitmap(New MemoryStream(Png))
            Assert.Equal(New Size(298, 168), Picture.Size)
            For x As Integer = 0 To Picture.Width - 1
                For y As Integer = 0 To Picture.Height - 1
                    If Picture.GetPixel(x, y).ToArgb() = Color.Coral.ToArgb() Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    <Fact>
    Public Sub RoomImageDrawsTodaysAppointmentsOrAnError()
        Site.Register({"room1@example.com"})
        Dim Answer As Phone.Answer = New Phone(Phone.Registered).Get("image.aspx?id=1")
        ' Only the media type is compared, so a charset parameter on the header does not matter.
        Assert.Equal("image/png", Answer.Headers("Content-Type").Split(";"c)(0))
        Assert.True(HasCoral(Answer.Body))
        ' There is no room with ID 9, so the image must come without appointments.
        Assert.False(HasCoral(New Phone(Phone.Registered).Get("image.aspx?id=9").Body))
        ' With Exchange turned off, room 1 gets no appointments either.
        Site.WithSettings(Sub() Assert.False(HasCoral(New Phone(Phone.Registered).Get("image.aspx?id=1").Body)), "Exchange.Disabled", "True")
    End Sub

#End Region

#Region "Services menu, Default page"

    <Fact>
    Public Sub ServicesMenuListsTheConfiguredEntries()
        Dim Answer As Phone.Answer = New Phone(Phone.Registered).Get("services.aspx")
        ' The menu must start with an XML declaration naming UTF-8.
        Assert.StartsWith("<?xml version=""1.0"" encoding=""utf-8""?>", Answer.Text)
        Dim Menu As XElement = Answer.Xml
        Assert.Equal("NorviFen Services", Menu.Element("Title").Value)
        Assert.Equal({"Directory", "Visual Voicemail", "Room Calendar"}, Names(Menu, "MenuItem"))
        ' The {url} placeholder in a menu entry is replaced by the site's base address.
        Assert.Equal("http://127.0.0.1:8080/directory.aspx", Menu.Element("MenuItem").Element("URL").Value)
        ' With a single entry, the page answers with an empty body instead of a one-item menu.
        Site.WithSettings(Sub() Assert.Empty(New Phone(Phone.Registered).Get("services.aspx").Body), "Services.MenuItems", "Directory,{url}/directory.aspx")
    End Sub

    <Fact>
    Public Sub DefaultPageAnswers()
        Dim Answer As Phone.Answer = New Phone(Phone.Registered).Get("default.aspx")
        Assert.Equal(200, Answer.Status)
        ' The default page returns status 200 with no content; the logging test relies on this
        ' same request.
        Assert.Empty(Answer.Body)
    End Sub

#End Region

End Class
