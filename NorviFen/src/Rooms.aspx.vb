Imports NorviFen.Data
Imports PagedList

''' <summary>
''' Returns an image-file screen for one room, with a Refresh header that reloads the same room or
''' page.
''' </summary>
Public Class Rooms
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oDec As New NorviFen.PhonesXML.Cisco.GenericPhone
        Dim sPageURL As String
        Dim TotalItems As Integer

        ' Without serverurl in the session, the prefix is empty and only the request path remains.
        sPageURL = String.Format("{0}{1}", Session("serverurl"), Request.ServerVariables("PATH_INFO"))

        Response.ContentType = "text/xml"
        Response.Charset = "UTF-8"
        Response.Expires = -1

        oDec.IPPhoneImageFile.Prompt = "Select an option"
        oDec.IPPhoneImageFile.addSoftKey("Update", "SoftKey:Update", 1)
        oDec.IPPhoneImageFile.addSoftKey("Exit", "SoftKey:Exit", 3)

        TotalItems = 0

        ' With a numeric id, the room is fixed and no paging keys are added. A failed TryParse
        ' leaves TotalItems at 0.
        If Integer.TryParse(Request.QueryString("id"), TotalItems) Then
            Me.Response.AddHeader("Refresh", RefreshTime() & "; url=" & sPageURL & "?id=" & TotalItems)
        Else
            Dim PageNumber As Integer = 0
            Integer.TryParse(Request.QueryString("page"), PageNumber)
            Dim settings As New XmlSettings
            ' Page size 1, so each page is one room and the loop leaves that room's ID. With no
            ' rooms it stays 0. PageNumber is 0 when page is missing or not a number.
            Dim items As PagedList.PagedList(Of RoomType) = settings.Rooms.ToPagedList(PageNumber, 1)

            If items.Count > 0 Then
                For Each rm As RoomType In items
                    TotalItems = rm.ID
                Next
            End If

            If items.HasPreviousPage Then
                oDec.IPPhoneImageFile.addSoftKey("Back", String.Format("{0}?page={1}", sPageURL, items.PageIndex - 1), 4)
            End If

            If items.HasNextPage Then
                oDec.IPPhoneImageFile.addSoftKey("Next", String.Format("{0}?page={1}", sPageURL, items.PageIndex + 1), 5)
            End If
            Me.Response.AddHeader("Refresh", RefreshTime() & "; url=" & sPageURL & "?page=" & items.PageIndex)
        End If

        ' Replace ignores case. For example, ".../Room.aspx" with ID 7 gives
        ' ".../image.aspx?id=7".
        oDec.IPPhoneImageFile.URL = Replace(sPageURL, "room.aspx", "image.aspx?id=", , , CompareMethod.Text) & TotalItems

        Response.Write(oDec.getXML)
    End Sub

    ''' <summary>
    ''' The result is capped at the seconds left in the hour, counted in whole minutes. At 10:45
    ''' with RoomRefresh "10", 600 is below 900 and is kept; at 10:55 it drops to 300.
    ''' </summary>
    Private Function RefreshTime() As Integer
        Dim RefreshSeconds As Integer
        Dim SecondsLeft As Integer

        SecondsLeft = (60 - Date.Now.Minute) * 60

        ' An empty setting means 600 seconds. A non-numeric value throws on the multiplication.
        If String.IsNullOrEmpty(WebSettings.RoomRefresh) Then
            RefreshSeconds = 600
        Else
            RefreshSeconds = WebSettings.RoomRefresh * 60
        End If

        If SecondsLeft < RefreshSeconds Then
            RefreshSeconds = SecondsLeft
        End If

        Return RefreshSeconds
    End Function
End Class
