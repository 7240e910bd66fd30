Imports System.Text

Imports System.Configuration.ConfigurationManager
Imports NorviFen.Data.Utilities

''' <summary>
''' Handles application and session events. It registers each phone when its session starts, stores
''' that phone's details in session state for the pages, and writes event-log entries through
''' ExceptionLogger at start, on each request, at session end and at shutdown. Session_Start sets
''' phoneactivated, phonename, mailbox, phonedn, phonedisplay and serverurl, which Directory and
''' Image read. Application_Error turns any unhandled error into a Cisco text screen, logs it and
''' clears it, so the phone receives XML instead of an error page.
''' </summary>
Public Class Global_asax
    Inherits System.Web.HttpApplication

    ''' <summary>
    ''' Logs the license details once at startup under event ID 102. A licensed install logs at
    ''' Normal level as Information, and an unlicensed one logs at Verbose level as a Warning.
    ''' </summary>
    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)

        Dim Output As StringBuilder = New StringBuilder
        Dim ELogger As ExceptionLogger = New ExceptionLogger
        Dim sLicenseStatus As String

        If Data.WebSettings.Licensed Then
            ELogger.LoggingLevel = ExceptionLogger.loglevel.Normal
            ELogger.EntryType = EventLogEntryType.Information
            sLicenseStatus = Data.WebSettings.LicenseStatus
        Else
            ELogger.LoggingLevel = ExceptionLogger.loglevel.Verbose
            ELogger.EntryType = EventLogEntryType.Warning
            sLicenseStatus = Data.WebSettings.LicenseStatus
        End If

        Output.Append("NorviFen for Microsoft Exchange web server successfully started with the following license.").AppendLine()
        Output.AppendLine()

        Output.Append("License Information").AppendLine()
        Output.AppendFormat("  Name: {0}", Data.WebSettings.LicenseName).AppendLine()
        Output.AppendFormat("  Key: {0}", Data.WebSettings.LicenseKey).AppendLine()
        Output.AppendFormat("  Status: {0}", sLicenseStatus).AppendLine()
        Output.AppendLine()

        Output.AppendFormat("Visit http://www.product.example for additional information.").AppendLine()
        ELogger.EventID = 102
        ELogger.Log(Output.ToString)

    End Sub

    ''' <summary>
    ''' Registers the phone named in the name query value together with its IP address. It then
    ''' stores the result in the session and logs a summary under event ID 101.
    ''' </summary>
    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)

        Dim bCookies As Boolean
        Dim entry As EventLogEntryType
        Dim ELogger As ExceptionLogger
        Dim EventDetail As String
        Dim ReportItems As StringBuilder
        Dim Output As StringBuilder

        ' The model, display and SDK values come from the headers a Cisco IP phone sends with its
        ' requests.
        Dim sIP As String = Request.ServerVariables("REMOTE_ADDR")
        Dim sModel As String = Request.ServerVariables("HTTP_X_CISCOIPPHONEMODELNAME")
        Dim sDisplay As String = Request.ServerVariables("HTTP_X_CISCOIPPHONEDISPLAY")
        Dim sSDK As String = Request.ServerVariables("HTTP_X_CISCOIPPHONESDKVERSION")

        Dim sPhoneDN As String
        Dim sPhoneName As String = Request.QueryString("name")

        Dim Device As New Register.Device


        'register the device and check if it is successful
        Device.OnRegister(sPhoneName, sIP)
        ' From here on, the name the device reports is used in place of the requested one, both in
        ' the session and in the log.
        sPhoneName = Device.Name
        sPhoneDN = Device.DN

        ' Directory.aspx reads this flag to decide whether to serve directory data.
        Session("phoneactivated") = Device.IsRegistered
        Session("phonename") = Device.Name
        Session("mailbox") = Device.MailBox
        Session("phonedn") = sPhoneDN
        ' Image.aspx splits this value on a comma into width and height.
        Session("phonedisplay") = sDisplay

        bCookies = Request.Browser.Cookies

        Dim sServerName As String = Request.ServerVariables("SERVER_NAME")
        Dim sPortNumber As String = Request.ServerVariables("SERVER_PORT")
        ' Always http, built from the server name and port. Pages append PATH_INFO to this to
        ' build their own URLs.
        Session("serverurl") = String.Format("http://{0}:{1}", sServerName, sPortNumber)

        ReportItems = New StringBuilder()

        entry = EventLogEntryType.Warning

        ' The cookie check comes first, so a phone without cookie support is logged as a Warning
        ' even if it registered. Information is used only when cookies are supported and
        ' registration succeeded.
        If Not bCookies Then
            ReportItems.Append("This device will not support the use of cookies.  Update the firmware of this phone to a firmware that supports cookies. ")
        Else
            If Device.IsRegistered Then
                ReportItems.Append("Device was properly registered and activated. ")
                entry = EventLogEntryType.Information
            Else
                ReportItems.Append("Device could not be registered.  This indicates that a mailbox may not be properly assigned to the phone DN. ")
                entry = EventLogEntryType.Warning
            End If
        End If

        Output = New StringBuilder()
        Output.AppendFormat("{0}", ReportItems.ToString).AppendLine()
        Output.AppendLine()
        Output.Append("Session Details").AppendLine()
        Output.AppendFormat("  Phone Name: {0}", sPhoneName).AppendLine()
        Output.AppendFormat("  Phone DN: {0}", sPhoneDN).AppendLine()
        Output.AppendFormat("  Phone IP: {0}", sIP).AppendLine()
        Output.AppendFormat("  Cookies: {0}", bCookies.ToString).AppendLine()
        Output.AppendFormat("  Model: {0}", sModel).AppendLine()
        Output.AppendFormat("  Display: {0}", sDisplay).AppendLine()
        Output.AppendFormat("  SDK: {0}", sSDK).AppendLine()

        ELogger = New ExceptionLogger()
        ELogger.LoggingLevel = ExceptionLogger.loglevel.Normal
        ELogger.EntryType = entry
        ELogger.EventID = 101
        ELogger.Category = 3
        ELogger.Log(Output.ToString)


        EventDetail = String.Format("[HN:{0}][DN:{1}][IP:{2}][Cookies:{3}][Model:{4}][Display:{5}][SDK:{6}]{7}", _
                                    sPhoneName, sPhoneDN, sIP, bCookies.ToString, sModel, sDisplay, sSDK, vbNewLine)

    End Sub


    ''' <summary>
    ''' Logs every request under event ID 103, including image and directory requests, with the
    ''' caller's IP, model and full requested URL.
    ''' </summary>
    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)

        Dim Output As StringBuilder = New StringBuilder
        Dim ELogger As ExceptionLogger

        Output.Append("A server request was made.").AppendLine()
        Output.AppendLine()
        Output.Append("Request Details").AppendLine()
        Output.AppendFormat("  Phone IP: {0}", Request.ServerVariables("REMOTE_ADDR")).AppendLine()
        Output.AppendFormat("  Phone Model: {0}", Request.ServerVariables("HTTP_X_CISCOIPPHONEMODELNAME")).AppendLine()
        Output.AppendFormat("  Requested Url: http://{0}:{1}{2}", Request.ServerVariables("SERVER_NAME"), Request.ServerVariables("SERVER_PORT"), Request.RawUrl).AppendLine()

        ELogger = New ExceptionLogger()
        ELogger.LoggingLevel = ExceptionLogger.loglevel.Normal
        ELogger.EventID = 103
        ELogger.Category = 3
        ELogger.Log(Output.ToString)


    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Renders the last error's message on the phone as a text screen. ClearError then stops
    ''' ASP.NET from replacing this XML with its own error response.
    ''' </summary>
    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)

        Dim Phone As NorviFen.PhonesXML.Cisco.GenericPhone = New PhonesXML.Cisco.GenericPhone
        Response.ContentType = "text/xml"
        Response.Expires = -1

        Phone.IPPhoneText.Title = "Critical Application Error"
        Phone.IPPhoneText.Text = "NorviFen encountered the critical error message and can not complete your request. If this issue continues please contact your system administrator. Additional information about this error can be obtained from the windows event log. Error Detail: " & Server.GetLastError.Message
        Phone.IPPhoneText.Prompt = "NorviFen"

        Response.Write(Phone.getXML)

        Dim ELogger As ExceptionLogger = New ExceptionLogger
        ELogger.Log(Server.GetLastError)

        Server.ClearError()


    End Sub

    ''' <summary>
    ''' Logs the name and DN stored in the session by Session_Start, under event ID 102.
    ''' </summary>
    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)

        Dim Output As StringBuilder = New StringBuilder
        Dim ELogger As ExceptionLogger

        Output.Append("A server session was closed.").AppendLine()
        Output.AppendLine()
        Output.Append("Session Details").AppendLine()
        Output.AppendFormat("  Phone Name: {0}", Session("phonename")).AppendLine()
        Output.AppendFormat("  Phone DN: {0}", Session("phonedn")).AppendLine()

        ELogger = New ExceptionLogger
        ELogger.LoggingLevel = ExceptionLogger.loglevel.Normal
        ELogger.EventID = 102
        ELogger.Category = 3
        ELogger.Log(Output.ToString)

    End Sub

    ''' <summary>
    ''' Logs shutdown as a Warning under event ID 102 and category 1.
    ''' </summary>
    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)

        Dim Output As StringBuilder = New StringBuilder
        Dim Elogger As New ExceptionLogger

        Output.Append("NorviFen for Microsoft Exchange web server ended.").AppendLine()
        Output.AppendLine()
        Output.AppendFormat("Visit http://www.product.example for additional information.").AppendLine()

        Elogger.LoggingLevel = ExceptionLogger.loglevel.Normal
        Elogger.EntryType = EventLogEntryType.Warning
        Elogger.EventID = 102
        Elogger.Category = 1
        Elogger.Log(Output.ToString)

    End Sub

End Class
