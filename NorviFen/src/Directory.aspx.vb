Imports System.IO
Imports System.Xml
Imports PagedList
Imports NorviFen.Data
Imports NorviFen.PhonesXML

''' <summary>
''' Serves the phone directory as Cisco IP phone XML, choosing its output by the action query value.
''' With no action it returns a one-item menu. The search action returns an input form whose submit
''' URL points to the list action. The list action runs the search once, caches the results in
''' Session("pagedlist") and pages through that cached list on later requests. Search clears the
''' cache, so the next list request queries again. Every action except the menu first requires the
''' session to be marked as an activated phone.
''' </summary>
Public Class Directory
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' One phone object per request. The branches add menu, input or directory items to it, and
    ''' getXML renders them.
    ''' </summary>
    Dim oPhone As New PhonesXML.Cisco.GenericPhone
    ''' <summary>
    ''' An absolute URL back to this page, so the phone's soft keys and form submissions return
    ''' here.
    ''' </summary>
    Dim sPageURL As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Const SEARCH_PAGE_SIZE As Integer = 32

        Dim sAction As String = Request.QueryString("action")
        Dim sPhoneName As String

        sPageURL = String.Format("{0}{1}", Session("serverurl"), Request.ServerVariables("PATH_INFO"))

        Response.ContentType = "text/xml"
        Response.Charset = "UTF-8"
        ' Expires -1 keeps the phone from reusing a cached screen.
        Response.Expires = -1

        If String.IsNullOrEmpty(sAction) Then
            oPhone.IPPhoneMenu.Prompt = "Select a directory"
            oPhone.IPPhoneMenu.addMenuItems("Directory Search", String.Format("{0}?action=search", sPageURL))
            Response.Write(oPhone.getXML)
        Else

            ' The flag comes from device registration in Session_Start. An unregistered phone gets
            ' the registration-failed screen instead of directory data.
            If Session("phoneactivated") = False Then
                Response.Write(Utilities.RegFailed(Session("phonename")))
                Exit Sub
            End If

            sPhoneName = Request.QueryString("device")

            Select Case sAction
                Case "search"
                    Dim sFirstName As String = Request.QueryString("f")
                    Dim sLastName As String = Request.QueryString("l")
                    Dim sMobile As String = "false"

                    'Destroy the list details
                    Session("pagedlist") = Nothing

                    If Not String.IsNullOrEmpty(Request.QueryString("mobile")) Then
                        sMobile = Request.QueryString("mobile")
                    End If

                    oPhone.IPPhoneInput.Title = "Office Directory Search"
                    oPhone.IPPhoneInput.Prompt = "Enter search criteria"
                    oPhone.IPPhoneInput.addInputItems("First Name", sFirstName, "f", "A")
                    oPhone.IPPhoneInput.addInputItems("Last Name", sLastName, "l", "A")
                    oPhone.IPPhoneInput.addSoftKey("Search", "SoftKey:Search", 1)
                    oPhone.IPPhoneInput.addSoftKey("<<", "SoftKey:<<", 2)
                    oPhone.IPPhoneInput.addSoftKey("Exit", "SoftKey:Exit", 3)

                    ' The fourth soft key reloads the search in the other mode, either office or
                    ' mobile.
                    If sMobile = "false" Or String.IsNullOrEmpty(sMobile) Then
                        oPhone.IPPhoneInput.Title = "Office Directory Search"
                        oPhone.IPPhoneInput.addSoftKey("Mobile", String.Format("{0}?action={1}&mobile=true", sPageURL, "search"), 4)
                    Else
                        oPhone.IPPhoneInput.Title = "Mobile Directory Search"
                        oPhone.IPPhoneInput.addSoftKey("Office", String.Format("{0}?action={1}&mobile=false", sPageURL, "search"), 4)
                    End If

                    ' The phone submits the f and l inputs to this list URL, and the current
                    ' mobile mode is carried along with them.
                    oPhone.IPPhoneInput.URL = String.Format("{0}?action={1}&mobile={2}", sPageURL, "list", sMobile)

                Case "list"
                    Dim listListings As List(Of ListingType) = New List(Of ListingType)
                    Dim pageIndex As Integer = -1
                    ' When page is missing or not numeric, TryParse writes 0, so pageIndex is 0
                    ' rather than -1.
                    Int32.TryParse(Request.QueryString("page"), pageIndex)

                    Dim IsMobile As Boolean = False
                    ' A missing or unparsable mobile value leaves IsMobile False, which gives the
                    ' office directory.
                    Boolean.TryParse(Request.QueryString("mobile"), IsMobile)


                    Dim listing As Listings
                    listing = New Listings
                    listing.FirstName = Request.QueryString("f")
                    listing.LastName = Request.QueryString("l")
                    listing.IsMobile = IsMobile

                    ' Only the first list request after a search queries with the session's
                    ' mailbox. Later page requests reuse the cached list, so any f, l or mobile
                    ' values they carry do not change the results.
                    If Session("pagedlist") Is Nothing Then
                        listing.MailBox = Session("mailbox")
                        listListings = listing.GetListings()
                        Session("pagedlist") = listListings
                    Else
                        listListings = DirectCast(Session("pagedlist"), List(Of ListingType))
                    End If

                    ' Example: 70 cached listings at 32 per page give 3 pages, holding 32, 32 and
                    ' 6 entries.
                    Dim PagedDirectory As PagedList.PagedList(Of ListingType) = listListings.ToPagedList(pageIndex, SEARCH_PAGE_SIZE)
                    Dim PageInfo As String = String.Format("Page {0} of {1}", PagedDirectory.PageNumber, PagedDirectory.PageCount)


                    ' The Dial and EditDial keys are added only when the page has entries. An
                    ' empty result replaces the page count with a message.
                    If PagedDirectory.Count > 0 Then
                        For Each l As ListingType In PagedDirectory
                            DisplayListings(l)
                        Next
                        oPhone.IPPhoneDirecotory.addSoftKey("Dial", "SoftKey:Dial", 1)
                        oPhone.IPPhoneDirecotory.addSoftKey("EditDial", "SoftKey:EditDial", 2)
                    Else
                        PageInfo = "No Contacts Found"
                    End If

                    If IsMobile Then
                        oPhone.IPPhoneDirecotory.Title = "Mobile Directory"
                    Else
                        oPhone.IPPhoneDirecotory.Title = "Office Directory"
                    End If

                    oPhone.IPPhoneDirecotory.Prompt = PageInfo
                    ' Boolean.ToString gives "True" or "False", and the search branch compares
                    ' against the literal "false". Lower-casing here keeps an office search in
                    ' office mode.
                    oPhone.IPPhoneDirecotory.addSoftKey("Exit", String.Format("{0}?action={1}&mobile={2}", sPageURL, "search", IsMobile.ToString().ToLower()), 3)

                    If PagedDirectory.HasPreviousPage Then
                        ' The Back and Next links carry only the page and the mode, not f or l, so
                        ' they rely on the cached list in the session.
                        oPhone.IPPhoneDirecotory.addSoftKey("Back", String.Format("{0}?action=list&page={1}&mobile={2}", sPageURL, PagedDirectory.PageIndex - 1, IsMobile.ToString().ToLower()), 4)
                    End If

                    If PagedDirectory.HasNextPage Then
                        oPhone.IPPhoneDirecotory.addSoftKey("Next", String.Format("{0}?action=list&page={1}&mobile={2}", sPageURL, PagedDirectory.PageIndex + 1, IsMobile.ToString().ToLower()), 5)
                    End If

            End Select

            Response.Write(oPhone.getXML)

        End If

    End Sub

    ''' <summary>
    ''' Adds one directory entry whose display name is the first and last name joined by a space.
    ''' </summary>
    Public Sub DisplayListings(ByVal l As ListingType)
        oPhone.IPPhoneDirecotory.addDirectoryEntry(l.FirstName & " " & l.LastName, l.PhoneNumber)
    End Sub

End Class
