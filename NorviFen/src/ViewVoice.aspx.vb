' Serves a Cisco IP phone voicemail browser as XML. Each request creates one phone object, fills
' its menu or text screen according to the action query value, and writes its XML once at the end.
' With no action, the page returns a single entry menu. The list action pages the mailbox's
' voicemail messages from Exchange, and DisplayMenu adds one menu item per message. The details
' action loads one message by its ID through DisplayDetails and can then play it on the caller's
' extension or delete it.
Imports PagedList
Imports System.Web
Imports Microsoft.Exchange.WebServices.Data

Public Class ViewVoice
    Inherits System.Web.UI.Page

#Region "Setup"

    ''' <summary>
    ''' The page instance holds this object for the request. DisplayMenu and DisplayDetails add to
    ''' it, and Page_Load writes its XML last.
    ''' </summary>
    Dim oPhone As New PhonesXML.Cisco.GenericPhone
    ''' <summary>
    ''' Base for every link back to this page. It must be set before DisplayMenu runs, because the
    ''' item URLs are built from it.
    ''' </summary>
    Dim sPageURL As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim sAction As String = Request.QueryString("action")
        'reset session each time
        Session("pagedlist") = Nothing

        ' Joins the session's server URL with this page's path.
        sPageURL = String.Format("{0}{1}", Session("serverurl"), Request.ServerVariables("PATH_INFO"))
        Response.ContentType = "text/xml"
        Response.Charset = "UTF-8"
        ' Expires -1 stops the phone from reusing a cached screen.
        Response.Expires = -1

        ' The menu's one item requests action=list, which runs the checks and listing below.
        If String.IsNullOrEmpty(sAction) Then
            'start menu call
            oPhone.IPPhoneMenu.addMenuItems("Visual Viewmail", String.Format("{0}?action=list", sPageURL))
            Response.Write(oPhone.getXML)
            Exit Sub
        End If

#Region "Power User Checks"
        'Phone Activated
        If Session("phoneactivated") = False Then Response.Write(Utilities.RegFailed(Session("phonename"))) : Exit Sub
        'Exchange Web Services Disabled
        If Data.WebSettings.ExchangeDisabled Then Response.Write(Utilities.ExechangeDisabledMsg(Session("phonename"))) : Exit Sub

        'Exchange web services commit to 2010 and greater
        If Data.WebSettings.ExchangeVersion = Data.Exchange.ServiceVersion.Legacy Then Response.Write(Utilities.Exechange2010Msg(Session("phonename"))) : Exit Sub
#End Region

        ' Nine items fit one phone menu screen, and the page soft keys step through the rest.
        Dim nCountPerPage As Integer = 9
        Dim nPage As Integer = Request.QueryString("page")
        Dim sMsgOpt As String = Request.QueryString("msgopt")

        If sAction = "list" Then

            Dim listMessages As New List(Of Data.MessageType)
            Dim oMessages As New Data.Messages
            Dim oExchange As New Data.Exchange

            ' The messages are fetched from Exchange and kept in the session, and the paged list
            ' is built from them.
            If Session("pagedlist") Is Nothing Then
                oExchange.MailBox = Session("mailbox")
                listMessages = oExchange.GetVoicemailMessages(Nothing)
                Session.Item("pagedlist") = listMessages
            Else
                listMessages = CType(Session("pagedlist"), List(Of Data.MessageType))
            End If

            Dim oPagedList As PagedList.PagedList(Of Data.MessageType)
            ' Page indexes are 0-based: page 1 at 9 per page shows messages 10 to 18.
            oPagedList = listMessages.ToPagedList(nPage, nCountPerPage)

            oPhone.IPPhoneMenu.Title = "Visual Viewmail"
            Dim sPrompt As String = String.Format("Page {0} of {1}", oPagedList.PageNumber, oPagedList.PageCount)

            ' An empty mailbox gets a placeholder item and an Update key instead of Select and
            ' Play.
            If oPagedList.Count > 0 Then

                For Each li As Data.MessageType In oPagedList
                    DisplayMenu(li)
                Next

                oPhone.IPPhoneMenu.addSoftKey("Select", "SoftKey:Select", 1)
                ' QueryStringParam makes the phone add msgopt=playon to the selected item's
                ' details URL, so the details branch plays that message.
                oPhone.IPPhoneMenu.addSoftKey("Play", "QueryStringParam:msgopt=playon", 2)
                oPhone.IPPhoneMenu.addSoftKey("Exit", "SoftKey:Exit", 3)

            Else

                oPhone.IPPhoneMenu.addMenuItems("No Messages Found", "")
                oPhone.IPPhoneMenu.addSoftKey("Update", "SoftKey:Update", 1)
                oPhone.IPPhoneMenu.addSoftKey("Exit", "SoftKey:Exit", 3)
                sPrompt = "Select update to check messages"

            End If

            ' Back and Next take soft key slots 4 and 5, after Select, Play and Exit.
            If oPagedList.HasPreviousPage Then
                oPhone.IPPhoneMenu.addSoftKey("Back", String.Format("{0}?action=list&page={1}", sPageURL, (nPage - 1)), 4)
            End If

            If oPagedList.HasNextPage Then
                oPhone.IPPhoneMenu.addSoftKey("Next", String.Format("{0}?action=list&page={1}", sPageURL, (nPage + 1)), 5)
            End If

            oPhone.IPPhoneMenu.Prompt = sPrompt

        End If

        If sAction = "details" Then
            Dim listMessages As New List(Of Data.MessageType)
            ' UrlDecode turns any '+' into a space, so replacing spaces with '+' restores the plus
            ' signs in the item ID.
            Dim sItemID As String = System.Web.HttpUtility.UrlDecode(Request.QueryString("message")).Replace(" ", "+")

            Dim oExchange As New Data.Exchange
            oExchange.MailBox = Session("mailbox")
            listMessages = oExchange.GetVoicemailMessages(sItemID)

            If listMessages.Count > 0 Then

                ' Each call overwrites Prompt and Text, so if several messages come back, the last
                ' one is shown.
                listMessages.ForEach(AddressOf DisplayDetails)

                oPhone.IPPhoneText.Title = "Voice Mail Preview"

                ' Delete and Play are left off while deleting, so the confirmation screen offers
                ' only Exit.
                If Not (sMsgOpt = "delete") Then
                    oPhone.IPPhoneText.addSoftKey("Delete", String.Format("{0}?action=details&msgopt=delete&message={1}", sPageURL, sItemID), 1)
                    oPhone.IPPhoneText.addSoftKey("Play", String.Format("{0}?action=details&msgopt=playon&message={1}", sPageURL, sItemID), 2)
                End If

            Else

                oPhone.IPPhoneText.Text = "No Details Found"

            End If

            If sMsgOpt = "playon" Then

                ' A missing session value converts to 0, which leads to the error prompt.
                Dim nExtension As Integer = Session("phonedn")

                If nExtension > 0 Then
                    oExchange.PlayItemOnPhone(sItemID, CStr(nExtension))
                    oPhone.IPPhoneText.Prompt = String.Format("Calling Extension {0}", nExtension.ToString)
                Else
                    oPhone.IPPhoneText.Prompt = "Error Calling Extension"
                End If

            End If

            If sMsgOpt = "delete" Then

                oExchange.DeleteVoiceMailMessage(sItemID)
                ' Clears the stored list so the next listing does not show the deleted message.
                Session.Item("pagedlist") = Nothing

                oPhone.IPPhoneText.Text = "Voice mail message was deleted and moved to your outlook deleted items.  If this messaged was deleted unitentionaly it can be recovered."
                oPhone.IPPhoneText.Prompt = "Voice Mail Deleted"
                oPhone.IPPhoneText.addSoftKey("Exit", String.Format("{0}?action=list", sPageURL), 3)

            End If

            ' The delete branch has already added Exit.
            If Not (sMsgOpt = "delete") Then oPhone.IPPhoneText.addSoftKey("Exit", String.Format("{0}?action=list", sPageURL), 3)

        End If

        ' Actions other than list and details reach this line with nothing added to the phone
        ' object.
        Response.Write(oPhone.getXML)

    End Sub

    Public Sub DisplayMenu(ByVal l As Data.MessageType)

        ' IP Phone only displays to the first space get to just after callers name
        oPhone.IPPhoneMenu.addMenuItems( _
                Left(Replace(l.Subject, "Voice Mail from ", String.Empty, , , CompareMethod.Binary), 32), _
                String.Format("{0}?action=details&message={1}", sPageURL, HttpUtility.UrlEncode(l.ID.UniqueId)))
    End Sub

    Public Sub DisplayDetails(ByVal l As Data.MessageType)
        ' Strips the same prefix as DisplayMenu and limits the prompt to 32 characters. The body
        ' loses its "Voice Mail Preview:" label and is cut at 4000 characters.
        oPhone.IPPhoneText.Prompt = Left(Replace(l.Subject, "Voice Mail from ", String.Empty, , , CompareMethod.Binary), 32)
        oPhone.IPPhoneText.Text = Left(Replace(l.BodyText, "Voice Mail Preview:", String.Empty, , , CompareMethod.Binary), 4000)
    End Sub

#End Region

End Class
