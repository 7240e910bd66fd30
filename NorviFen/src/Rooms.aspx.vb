' Serves an auto-refreshing image screen for one room. It takes the room from the id query value,
' or else pages through the configured rooms one per page with Back and Next soft keys. It then
' points the image URL at image.aspx for that room and asks the client to reload before the next
' hour begins.
Imports NorviFen.Data
Imports PagedList

Public Class Rooms
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oPhone As New NorviFen.PhonesXML.Cisco.GenericPhone
        Dim sPageURL As String
        Dim RoomID As Integer

        ' Absolute URL of this page, reused for the refresh target, the paging keys and the image
        ' URL.
        sPageURL = String.Format("{0}{1}", Session("serverurl"), Request.ServerVariables("PATH_INFO"))

        Response.ContentType = "text/xml"
        Response.Charset = "UTF-8"
        Response.Expires = -1

        oPhone.IPPhoneImageFile.Prompt = "Select an option"
        oPhone.IPPhoneImageFile.addSoftKey("Update", "SoftKey:Update", 1)
        oPhone.IPPhoneImageFile.addSoftKey("Exit", "SoftKey:Exit", 3)

        RoomID = 0

        ' With a numeric id, the room is fixed and no paging keys are added. A failed TryParse
        ' leaves RoomID at 0.
        If Integer.TryParse(Request.QueryString("id"), RoomID) Then
            Me.Response.AddHeader("Refresh", RefreshTime() & "; url=" & sPageURL & "?id=" & RoomID)
        Else
            Dim PageNumber As Integer = 0
            Integer.TryParse(Request.QueryString("page"), PageNumber)
            Dim settings As New XmlSettings
            ' Page size 1, so each page holds at most one room and the loop below keeps its ID;
            ' with no rooms, RoomID stays 0 and the image URL ends in id=0.
            Dim items As PagedList.PagedList(Of RoomType) = settings.Rooms.ToPagedList(PageNumber, 1)

            If items.Count > 0 Then
                For Each rm As RoomType In items
                    RoomID = rm.ID
                Next
            End If

            If items.HasPreviousPage Then
                oPhone.IPPhoneImageFile.addSoftKey("Back", String.Format("{0}?page={1}", sPageURL, items.PageIndex - 1), 4)
            End If

            If items.HasNextPage Then
                oPhone.IPPhoneImageFile.addSoftKey("Next", String.Format("{0}?page={1}", sPageURL, items.PageIndex + 1), 5)
            End If
            ' The refresh keeps the current page, so the client returns to the same room after the
            ' interval.
            Me.Response.AddHeader("Refresh", RefreshTime() & "; url=" & sPageURL & "?page=" & items.PageIndex)
        End If

        ' Replace ignores case. For example, ".../Room.aspx" with ID 7 gives
        ' ".../image.aspx?id=7".
        oPhone.IPPhoneImageFile.URL = Replace(sPageURL, "room.aspx", "image.aspx?id=", , , CompareMethod.Text) & RoomID

        Response.Write(oPhone.getXML)
    End Sub

    ''' <summary>
    ''' Seconds until the next reload: the configured interval, but never past the start of the next
    ''' hour.
    ''' </summary>
    Private Function RefreshTime() As Integer
        Dim RefreshSeconds As Integer
        Dim SecondsLeft As Integer

        SecondsLeft = (60 - Date.Now.Minute) * 60

        ' RoomRefresh is a whole number of minutes, 10 when the setting is missing or not a number,
        ' so it is never empty here.
        If String.IsNullOrEmpty(WebSettings.RoomRefresh) Then
            RefreshSeconds = 600
        Else
            RefreshSeconds = WebSettings.RoomRefresh * 60
        End If

        ' At 10:52, SecondsLeft is 480, so a 10-minute setting (600) is cut to 480; the seconds of
        ' the current minute are ignored.
        If SecondsLeft < RefreshSeconds Then
            RefreshSeconds = SecondsLeft
        End If

        Return RefreshSeconds
    End Function
End Class
