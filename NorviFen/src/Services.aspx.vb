' Builds an XML menu whose entries come from a configured list of "name,url" strings, putting the
' session's server URL in place of {url}.
Imports System.Web.UI

Public Class Services
    Inherits System.Web.UI.Page

    Private oPhone As New NorviFen.PhonesXML.Cisco.GenericPhone
    Private sPageURL As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        sPageURL = String.Format("{0}{1}", Session("serverurl"), Request.ServerVariables("PATH_INFO"))

        oPhone.IPPhoneMenu.Title = Data.WebSettings.ServicesMenuTitle
        oPhone.IPPhoneMenu.Prompt = "Select an option"

        Dim MenuItems() As String = CType(Data.WebSettings.ServicesMenuItems, String())

        ' Requires at least two configured entries; with fewer, nothing is written.
        If MenuItems IsNot Nothing AndAlso MenuItems.Length > 1 Then
            Response.ContentType = "text/xml"
            Response.Charset = "UTF-8"
            Response.Expires = -1

            For Each Service As String In MenuItems
                ' Each entry must contain a comma, or GetValue(1) throws, and any text after a
                ' second comma is dropped. "A, {url}/a.aspx" with server URL S gives name A and
                ' URL S/a.aspx.
                Dim MDetails() As String = Split(Service, ",")
                Dim sName As String
                Dim sURL As String

                sName = MDetails.GetValue(0)
                sURL = MDetails.GetValue(1)
                oPhone.IPPhoneMenu.addMenuItems(sName.Trim, sURL.Replace("{url}", Session("serverurl")).Trim)
            Next

            Response.Write(oPhone.getXML)
        End If
    End Sub
End Class
