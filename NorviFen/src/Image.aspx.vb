Imports System.IO
Imports System.Xml
Imports NorviFen.Data
Imports NorviFen.Calendar


''' <summary>
''' Returns a PNG day view of the calendar for the room named by the id query value, drawn at the
''' phone's display size when that size is known. Each outcome writes a PNG and ends the response:
''' Exchange disabled, room not found, or the room's appointments.
''' </summary>
Public Class Image
    Inherits System.Web.UI.Page

    Dim sPageURL As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim bytBuffer As MemoryStream = New MemoryStream()
        Dim MailBox As String
        Dim sID As String

        ' Checked before anything else, so a disabled install never reads the settings or session.
        If WebSettings.ExchangeDisabled Then
            Dim dv As DayView = New DayView()
            Dim msg As String = "Exchange features are currently disabled. Visit the NorviFen support forum for more information"


            bytBuffer = dv.CreateError(msg)

            'Display the image
            Response.ContentType = "image/png"
            Response.OutputStream.Write(bytBuffer.ToArray, 0, CInt(bytBuffer.Length))
            Response.End()

            Exit Sub
        End If

        sPageURL = String.Format("{0}{1}", Session("serverurl"), Request.ServerVariables("PATH_INFO"))
        sID = Request.QueryString("id")

        Dim xml As XmlSettings = New XmlSettings
        ' An empty result means no room has this id, which leads to the error image.
        MailBox = xml.GetRoomMailBox(sID)

        If Not String.IsNullOrEmpty(MailBox) Then
            Dim Room As DayView = New DayView()
            Dim ews As Exchange = New Exchange(MailBox)

            Room.RoomName = ews.ResolveName()
            ' For example, "298,168" sets width 298 and height 168. An empty value splits into a
            ' single empty element, which leaves the DayView default size.
            Dim PhoneDimensions As Array = Split(Session("phonedisplay"), ",")

            If PhoneDimensions(0) <> "" Then
                Room.Width = PhoneDimensions(0)
                Room.Height = PhoneDimensions(1)
            End If

            Room.Appointments = ews.GetAppointments()
            bytBuffer = Room.Create()

            'Display the image
            Response.ContentType = "image/png"
            Response.OutputStream.Write(bytBuffer.ToArray, 0, CInt(bytBuffer.Length))
            Response.End()

        Else

            Dim Room As DayView = New DayView()
            Dim sMsg As String = "The room id could not be located."

            bytBuffer = Room.CreateError(sMsg)

            'Display the image
            Response.ContentType = "image/png"
            Response.OutputStream.Write(bytBuffer.ToArray, 0, CInt(bytBuffer.Length))
            Response.End()

        End If

    End Sub


End Class
