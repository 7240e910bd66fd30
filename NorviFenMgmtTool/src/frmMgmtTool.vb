' Windows Forms window that configures a web site hosted in IIS and the settings that site reads:
' bound address and port, application pool account, directory base DN, phone dialing rules, rooms,
' devices, generated page URLs and licence details. Each tab has a Load method that copies stored
' values into its controls; form load runs all of them through LoadAllSettings, and
' tabMain_Selected reruns the one for the chosen tab. Control change handlers funnel into
' OnChanged, which enables Apply unless loadSettingsFlag shows a load is in progress. Apply and OK
' write everything back through SaveAllSettings, which updates the site, assigns the WebSettings
' properties and finally calls Save on oXmlData.
Imports System.Net
Imports NorviFen.WebServices
Imports NorviFen.Data
Imports Microsoft.Web.Administration


Public Class frmMgmtTool
    ''' <summary>
    ''' Shared site object used to read and write the address, port and pool account;
    ''' OnWebStartStop, LoadAbout and btnRoomCopyLink_Click create their own WebService instead.
    ''' </summary>
    Public oWebSite As New WebService
    ''' <summary>
    ''' Holds the room and device lists that the add and remove buttons change directly;
    ''' SaveAllSettings calls its Save as the last step.
    ''' </summary>
    Public oXmlData As New XmlSettings
    Public oLDAP As New LDAP
    ''' <summary>
    ''' Set to True around each Load method so that control events raised while the form is being
    ''' filled do not enable Apply.
    ''' </summary>
    Public loadSettingsFlag As Boolean = True


    'web shared functions

    Private Sub LoadWebServices()
        ' Checking an address below raises ItemCheck, which calls OnChanged; the flag keeps that
        ' from counting as a user edit.
        loadSettingsFlag = True

        'verify if the web service is up and running
        OnWebStartStop(True)
        Dim ipIndex As Integer
        Dim defaultPort As String = Nothing

        'get all available ipaddresses
        lstIPAddress.Items.Clear()
        ' Filled from GetIpV4, so only IPv4 addresses of this host appear.
        lstIPAddress.Items.AddRange(GetIpV4.ToArray)

        'check ip address that is currently set in web configuration
        ipIndex = lstIPAddress.FindString(oWebSite.SiteIpAddress)
        ' With no match the first address is checked, which needs the host to have at least one
        ' IPv4 address. LoadCisco and SaveAllSettings rely on this checked item when they read
        ' CheckedItems(0).
        If ipIndex = -1 Then
            lstIPAddress.SetItemChecked(0, True)
        Else
            lstIPAddress.SetItemChecked(ipIndex, True)
        End If

        'check port that is currently set in web configuration
        defaultPort = If(oWebSite.SitePort() = -1, 8080, oWebSite.SitePort())
        If defaultPort = "8080" Then
            rdoPort8080.Checked = True
            rdoPortOther.Checked = False
            rdoPortOther.Enabled = True
        Else
            rdoPort8080.Checked = False
            rdoPortOther.Checked = True
            rdoPortOther.Enabled = True
            nudPortOther.Value = defaultPort
        End If

        'display service account name
        txtLoginName.Text = oWebSite.PoolUser()
        txtServiceAcctDesc.Text = "Account is not required to be attached to an exchange mailbox.  User impersonation must be enabled for this account in exchange management shell.  It is recommended this account includes a strong password set to never expire.  Detailed installation instructions can be found on support forum."
        loadSettingsFlag = False
    End Sub

    ''' <summary>
    ''' Reads the live state from a new WebService each time. btnStart and btnStop both call this
    ''' with no argument, so the action depends on the site's state, not on the button pressed: a
    ''' starting or started site is stopped and a stopping or stopped site is started, each with the
    ''' argument 1000, and the buttons and label then show the new state. Any other state disables
    ''' both buttons, whatever StatusOnly is.
    ''' </summary>
    Private Sub OnWebStartStop(Optional ByRef StatusOnly As Boolean = False)
        Dim tmpSite As New WebService

        Select Case tmpSite.State
            Case ObjectState.Starting, ObjectState.Started
                btnStop.Enabled = True
                btnStart.Enabled = False
                lblWebStatus.Text = "Started"
                lblWebStatus.ForeColor = Color.Black
                If StatusOnly = False Then
                    tmpSite.StartStop(False, 1000)
                    btnStart.Enabled = True
                    btnStop.Enabled = False
                    lblWebStatus.Text = "Stopped"
                    lblWebStatus.ForeColor = Color.Red
                End If
            Case ObjectState.Stopping, ObjectState.Stopped
                btnStart.Enabled = True
                btnStop.Enabled = False
                lblWebStatus.Text = "Stopped"
                lblWebStatus.ForeColor = Color.Red
                If StatusOnly = False Then
                    tmpSite.StartStop(True, 1000)
                    btnStart.Enabled = False
                    btnStop.Enabled = True
                    lblWebStatus.Text = "Started"
                    lblWebStatus.ForeColor = Color.Black
                End If
            Case Else
                btnStart.Enabled = False
                btnStop.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Runs only when the login, password and confirmation boxes all hold text. The directory check
    ''' uses the trimmed login and confirmation, and a failure clears both password boxes and
    ''' returns focus to the first, so the pair must be typed again.
    ''' </summary>
    Private Sub CheckUserInfo()
        If txtLoginName.Text.Length > 0 And txtPassword.Text.Length > 0 And txtRePassword.Text.Length > 0 Then
            If oLDAP.ValidateADLogin(txtLoginName.Text.Trim(), txtRePassword.Text.Trim()) Then
                'pass
            Else
                MessageBox.Show("The account information entered is incorrect. Please validate the accounts being used has already been created and enabled.", "Invalid user account or password", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtRePassword.Clear()
                txtPassword.Clear()
                txtPassword.Focus()
            End If
        End If
    End Sub

    'setting shared functions
    Public Sub LoadSettings()
        loadSettingsFlag = True

        'set default basedn from the ad server where service is running
        If String.IsNullOrEmpty(WebSettings.LDAPBaseDN) Then
            txtBaseDN.Text = oLDAP.BaseDN.ToLower
        Else : chkBaseDN.Checked = False
            txtBaseDN.Enabled = True
            txtBaseDN.Text = WebSettings.LDAPBaseDN
        End If

        txtAccessCode.Text = WebSettings.PhoneAccessCode
        txtPrefix.Text = WebSettings.PhonePrefix
        ' NumericUpDown raises an exception for a value outside its Minimum and Maximum, so the
        ' stored length must fit the control's range.
        nudExtLength.Value = WebSettings.PhoneExtensionLength

        ' Country codes are kept as a string array and shown joined by semicolons, for example
        ' {"44", "1"} as "44;1". Nothing leaves the box unchanged.
        If WebSettings.PhoneCountryCode IsNot Nothing Then
            txtCCode.Text = String.Join(";", CType(WebSettings.PhoneCountryCode, String()))
        End If

        ' The stored version is used directly as a list index, so the item order in cboExchVersion
        ' must match the stored numbers; SaveAllSettings writes SelectedIndex back the same way.
        cboExchVersion.SelectedIndex = WebSettings.ExchangeVersion
        chkSelfSigned.Checked = WebSettings.ExchangeIgnoreSelfSignedCert
        chkLogging.Checked = WebSettings.LoggingVerbose
        loadSettingsFlag = False
    End Sub

    'room functional code
    Private Sub LoadRooms()
        Dim lvRoomItem As ListViewItem
        loadSettingsFlag = True
        ' ListView.Clear removes the columns as well as the items, so both columns are added again
        ' on each load.
        lsvRoom.Clear()
        lsvRoom.Columns.Add("Room ID")
        lsvRoom.Columns(0).Width = 54
        lsvRoom.Columns.Add("Exchange Mailbox")
        ' A width of -2 makes the last column fill the rest of the list's width.
        lsvRoom.Columns(1).Width = -2

        'Enumerate through each item in a List(Of NorviFen.Data.RoomType).
        For Each RoomItem As NorviFen.Data.RoomType In oXmlData.Rooms
            lvRoomItem = New ListViewItem
            lvRoomItem.Text = RoomItem.ID.ToString()
            lvRoomItem.SubItems.Add(RoomItem.MailBox)
            lsvRoom.Items.Add(lvRoomItem)
        Next

        loadSettingsFlag = False
    End Sub

    Private Sub OnRoomGetFocus()
        ' The buttons are enabled only while the list or one of its own buttons has focus, so
        ' moving focus elsewhere greys them out.
        Select Case lsvRoom.Focused Or btnRoomRemove.Focused Or btnRoomCopyLink.Focused
            Case True
                ' Copying a link needs exactly one selected room because only one URL is built;
                ' removal accepts any positive count.
                Select Case lsvRoom.SelectedItems.Count
                    Case 1
                        btnRoomCopyLink.Enabled = True
                        btnRoomRemove.Enabled = True
                    Case Is > 1
                        btnRoomCopyLink.Enabled = False
                        btnRoomRemove.Enabled = True
                    Case Else
                        btnRoomCopyLink.Enabled = False
                        btnRoomRemove.Enabled = False
                End Select
            Case Else
                btnRoomRemove.Enabled = False
                btnRoomCopyLink.Enabled = False
        End Select
    End Sub

    'phone functional code
    Private Sub LoadPhone()
        Dim fieldIndex As Integer
        loadSettingsFlag = True
        ' As in LoadRooms, Clear drops the columns too, so they are recreated here.
        lsvDevice.Clear()
        lsvDevice.Columns.Add("Device Name")
        lsvDevice.Columns(0).Width = 115
        lsvDevice.Columns.Add("Exchange Mailbox")
        lsvDevice.Columns(1).Width = -2
        Dim lvPhoneItem As ListViewItem

        'Enumerate through each item in a List(Of NorviFen.Data.DeviceType).
        For Each DeviceItem As NorviFen.Data.DeviceType In oXmlData.Devices
            lvPhoneItem = New ListViewItem
            lvPhoneItem.Text = DeviceItem.Name.ToString()
            lvPhoneItem.SubItems.Add(DeviceItem.MailBox)
            lsvDevice.Items.Add(lvPhoneItem)
        Next

        chkAutoRegister.Checked = WebSettings.PhoneAutoRegister
        ' A stored field name is selected only if the combo has an item beginning with it. An
        ' unknown name leaves the current selection, and an empty one selects index 3.
        If Not String.IsNullOrEmpty(WebSettings.PhoneAutoField) Then
            fieldIndex = cboAutoField.FindString(WebSettings.PhoneAutoField)
            If fieldIndex <> -1 Then
                cboAutoField.SelectedIndex = fieldIndex
            End If
        Else : cboAutoField.SelectedIndex = 3
        End If

        loadSettingsFlag = False
    End Sub

    Private Sub OnDeviceGetFocus()
        ' Remove is available only while the device list or its Remove button has focus and at
        ' least one device is selected.
        Select Case lsvDevice.Focused Or btnDeviceRemove.Focused
            Case True
                Select Case lsvDevice.SelectedItems.Count
                    Case Is >= 1
                        btnDeviceRemove.Enabled = True
                    Case Else
                        btnDeviceRemove.Enabled = False
                End Select
            Case Else
                btnDeviceRemove.Enabled = False
        End Select
    End Sub

    Private Sub OnDeviceTextChange()
        ' Only enables the button; btnDeviceAdd_Click disables it again after a successful add.
        If txtDeviceName.TextLength > 0 And txtDeviceMB.TextLength > 0 Then
            btnDeviceAdd.Enabled = True
        End If
    End Sub

    Private Sub LoadCisco()
        Dim ipAddress As String
        Dim port As String
        loadSettingsFlag = True
        ' Uses the checked address from the web tab, so LoadWebServices must already have filled
        ' and checked lstIPAddress; CheckedItems(0) raises an exception when nothing is checked.
        ipAddress = lstIPAddress.CheckedItems(0)
        port = If(oWebSite.SitePort() = -1, 8080, oWebSite.SitePort())
        urlViewVoice.Text = String.Format("http://{0}:{1}/viewvoice.aspx", ipAddress, port)
        urlDirectory.Text = String.Format("http://{0}:{1}/directory.aspx", ipAddress, port)
        urlRoomCalendar.Text = String.Format("http://{0}:{1}/room.aspx", ipAddress, port)
        urlServices.Text = String.Format("http://{0}:{1}/services.aspx", ipAddress, port)
        ' The room profile URL keeps a literal placeholder; btnRoomCopyLink_Click builds the real
        ' URL from the selected room ID.
        urlRoomProfile.Text = String.Format("http://{0}:{1}/room.aspx?id=<insert room id>", ipAddress, port)
        loadSettingsFlag = False
    End Sub

    Private Sub CopyLink(ByVal ClipUrl As String)
        ' The message is shown before the copy; passing True to SetDataObject leaves the text on
        ' the clipboard after the application exits.
        MessageBox.Show("Link was copied to Windows Clipboard use Ctrl+V to paste.", "Windows Clipboard", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Clipboard.SetDataObject(ClipUrl, True)
    End Sub

    Private Sub LoadAbout()
        loadSettingsFlag = True
        ' Site name, pool and path come from a fresh WebService rather than from oWebSite.
        Dim oWebService As New WebService
        'build about text information
        txtAbout.Text = My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString & vbCrLf & vbCrLf
        txtAbout.Text &= "Internet Information Services (IIS) Information" & vbCrLf
        txtAbout.Text &= "Site Name: " & oWebService.SiteName() & vbCrLf
        txtAbout.Text &= "Site Pool: " & oWebService.SitePool & vbCrLf
        txtAbout.Text &= "Site Path: " & oWebService.SitePath & vbCrLf
        txtLicenseName.Text = WebSettings.LicenseName()
        txtLicenseKey.Text = WebSettings.LicenseKey()
        ' The status is only displayed here; btnRegister_Click refreshes it after new licence
        ' details are stored.
        txtLicenseStatus.Text = WebSettings.LicenseStatus()
        loadSettingsFlag = False
    End Sub

    ''' <summary>
    ''' The order matters: LoadWebServices checks an address before LoadCisco reads CheckedItems(0).
    ''' Each Load method sets loadSettingsFlag back to False when it finishes.
    ''' </summary>
    Public Sub LoadAllSettings()
        LoadWebServices()
        LoadSettings()
        LoadRooms()
        LoadPhone()
        LoadCisco()
        LoadAbout()
        ' ExchangeDisabled is first tested for an empty value and then compared with True, so only
        ' a value that converts to True disables the room and Exchange groups and replaces the web
        ' info text.
        If Not String.IsNullOrEmpty(WebSettings.ExchangeDisabled) Then
            If WebSettings.ExchangeDisabled = True Then
                grpRooms.Enabled = False
                grpExchange.Enabled = False
                txtServiceAcctDesc.Visible = False
                txtWebInfo.Text = "An active account is required for web service."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the checked address and the chosen port first, then updates an existing site or, after
    ''' confirmation, creates one. The settings below are written to WebSettings whatever the
    ''' answer, and oXmlData is saved last.
    ''' </summary>
    Public Sub SaveAllSettings()
        Dim ipAddress As String
        Dim port As Integer
        'validate and set web configuration settings 
        ipAddress = lstIPAddress.CheckedItems(0).ToString
        ' Port 8080 is used unless Other is selected, in which case the numeric box value is
        ' taken.
        port = 8080
        If rdoPort8080.Checked = False Then
            port = nudPortOther.Value
        End If

        If oWebSite.SiteExists = True Then
            'check if password is entered and if the password is the same as confirmed password before setting the new password
            If Not String.IsNullOrEmpty(txtLoginName.Text) AndAlso Not String.IsNullOrEmpty(txtPassword.Text) And Not String.IsNullOrEmpty(txtRePassword.Text) AndAlso txtPassword.Text.Trim() = txtRePassword.Text.Trim Then
                'set user account name and password
                oWebSite.SetPoolUser(txtLoginName.Text.Trim, txtPassword.Text.Trim)
                ' Both password boxes are cleared once the account is stored, so a later Apply
                ' does not set the account again.
                txtPassword.Clear()
                txtRePassword.Clear()
                ' PerformClick does nothing on a disabled button, and btnStart is enabled only
                ' when the last status check found the site stopped. So this starts a stopped site
                ' and leaves a running one as it is.
                btnStart.PerformClick()
            End If

            'set service ipaddress only if it is changed
            If oWebSite.SiteIpAddress() <> ipAddress Then
                oWebSite.SiteIpAddress() = ipAddress
            End If

            'set service port only if it is changed
            If oWebSite.SitePort() <> port Then
                oWebSite.SitePort() = port
            End If
        Else
            Dim Result As DialogResult
            ' No and Cancel both skip creating the site, but the settings below are still saved.
            Result = MessageBox.Show("Are you sure you want to save changes and create the web services?", "Create Web Services", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If Result = System.Windows.Forms.DialogResult.Yes Then
                ' The login and password are passed as typed, without the trimming applied for an
                ' existing site.
                oWebSite.ProvisionSite(ipAddress, txtLoginName.Text, txtPassword.Text, port)
                btnStart.PerformClick()
                ' Reloading the web tab shows the new site's address, port, account and running
                ' state.
                LoadWebServices()
            End If
        End If

        'validate then save phone settings 
        If chkBaseDN.Checked = False Then
            ' A checked chkBaseDN stores an empty base DN, which LoadSettings turns back into the
            ' directory default.
            WebSettings.LDAPBaseDN() = txtBaseDN.Text
        Else : WebSettings.LDAPBaseDN() = String.Empty
        End If

        If String.IsNullOrEmpty(txtAccessCode.Text) Then
            WebSettings.PhoneAccessCode() = String.Empty
        Else : WebSettings.PhoneAccessCode() = txtAccessCode.Text
        End If

        If String.IsNullOrEmpty(txtCCode.Text) Then
            WebSettings.PhoneCountryCode() = Nothing
        Else
            ' A semicolon after the first character splits the text into codes, so "44;1" becomes
            ' {"44", "1"}. Otherwise the whole text is stored with "0" as a second element, so
            ' "44" becomes {"44", "0"}. Text that begins with a semicolon, at index 0, also takes
            ' this second path.
            If txtCCode.Text.IndexOf(";") > 0 Then
                WebSettings.PhoneCountryCode() = Split(txtCCode.Text, ";", , CompareMethod.Binary)
            Else
                WebSettings.PhoneCountryCode() = New String() {txtCCode.Text, "0"}
            End If
        End If

        If WebSettings.PhoneCountryCode IsNot Nothing Then
            ' Redisplays the stored form, so a typed "44" now reads "44;0" in the box.
            txtCCode.Text = String.Join(";", CType(WebSettings.PhoneCountryCode, String()))
        End If

        WebSettings.PhoneExtensionLength = nudExtLength.Value
        WebSettings.PhonePrefix() = txtPrefix.Text
        WebSettings.PhoneAutoRegister() = chkAutoRegister.Checked
        ' The selected item is stored as the name that LoadPhone later looks up with FindString.
        WebSettings.PhoneAutoField() = cboAutoField.SelectedItem
        WebSettings.ExchangeVersion() = cboExchVersion.SelectedIndex
        WebSettings.ExchangeIgnoreSelfSignedCert() = chkSelfSigned.Checked
        WebSettings.LoggingVerbose() = chkLogging.Checked
        WebSettings.LicenseName() = txtLicenseName.Text
        WebSettings.LicenseKey = txtLicenseKey.Text
        oXmlData.Save()

    End Sub

    ''' <summary>
    ''' The single gate for the unsaved state: an enabled Apply means unsaved changes, which
    ''' btnCancel_Click checks and btnOk_Click relies on.
    ''' </summary>
    Private Sub OnChanged()
        If loadSettingsFlag = False Then
            btnApply.Enabled = True
        End If
    End Sub

    Private Sub RegisterLogging()
        ' Any exception from registering the event source is swallowed, so the form still loads.
        Try
            'register log under norvifen
            Dim regExceptionLogging As ExceptionLogger = New ExceptionLogger()
            regExceptionLogging.RegisterEventSource()
        Catch
            'most likely insufficient permissions
        End Try
    End Sub

    ''' <summary>
    ''' Resolves this machine's host name and keeps only the InterNetwork (IPv4) addresses, as
    ''' strings, in the order DNS returns them. The list is empty when the host has no IPv4 address.
    ''' </summary>
    Public Function GetIpV4() As ArrayList
        Dim strHostName As String = Dns.GetHostName()
        Dim iphe As IPHostEntry = Dns.GetHostEntry(strHostName)
        Dim arrIPAddresses As New ArrayList

        For Each ipheal As IPAddress In iphe.AddressList
            If ipheal.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                arrIPAddresses.Add(ipheal.ToString())
            End If
        Next

        Return arrIPAddresses

    End Function

    'setting changes functional code
    Private Sub txtLoginName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLoginName.TextChanged
        ' Each settings control below only reports a change; SaveAllSettings reads the values
        ' themselves.
        OnChanged()
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        OnChanged()
    End Sub

    Private Sub txtRePassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRePassword.TextChanged
        OnChanged()
    End Sub

    Private Sub rdoPort8080_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoPort8080.CheckedChanged
        OnChanged()
    End Sub

    Private Sub chkSelfSigned_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelfSigned.CheckedChanged
        OnChanged()
    End Sub

    Private Sub cboExchVersion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExchVersion.SelectedIndexChanged
        OnChanged()
    End Sub

    Private Sub txtBaseDN_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBaseDN.TextChanged
        OnChanged()
    End Sub

    Private Sub txtAccessCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccessCode.TextChanged
        OnChanged()
    End Sub

    Private Sub txtPrefix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged
        OnChanged()
    End Sub

    Private Sub cboAutoField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        OnChanged()
    End Sub

    Private Sub chkLogging_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLogging.CheckedChanged
        OnChanged()
    End Sub


    Private Sub nudPortOther_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudPortOther.ValueChanged
        OnChanged()
    End Sub

    Private Sub cboAutoField_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAutoField.SelectedIndexChanged
        OnChanged()
    End Sub

    Private Sub txtCCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCCode.TextChanged
        OnChanged()
    End Sub

    Private Sub nudExtLength_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudExtLength.ValueChanged
        OnChanged()
    End Sub

#Region "Form Entry Points"
    Private Sub frmMgmtTool_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.ProductName
        'create exception event source for logging
        RegisterLogging()
        ' Registering the event source is attempted before any settings are loaded.
        LoadAllSettings()
    End Sub

#End Region


#Region "Form Control Events"

    Private Sub tabMain_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabMain.Selected
        ' Tab indexes 0 to 5 map to the Load method of each page. Selecting a tab re-reads that
        ' page's values from WebSettings, oXmlData or the site and replaces what its controls
        ' showed.
        Select Case tabMain.SelectedIndex
            Case 0
                LoadWebServices()
            Case 1
                LoadSettings()
            Case 2
                LoadRooms()
            Case 3
                LoadPhone()
            Case 4
                LoadCisco()
            Case 5
                LoadAbout()
        End Select
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' PerformClick runs only while Apply is enabled, so OK saves when there are unsaved
        ' changes and otherwise just exits.
        btnApply.PerformClick()
        Application.Exit()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'exit the application
        If btnApply.Enabled = True Then
            Dim Result As DialogResult
            Result = MessageBox.Show("Are you sure you want to close application without saving changes? All changes made will be lost.", "Close Application", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If Result = System.Windows.Forms.DialogResult.Yes Then
                Application.Exit()
            End If
        Else
            'early exit with no changes
            Application.Exit()
        End If

    End Sub

    'web service start stop                    
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        OnWebStartStop()
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the new state is applied, so CheckedItems does not yet include
    ''' e.Index here. Unchecking the other items re-enters this handler with NewValue Unchecked,
    ''' which skips the loop. This keeps at most one address checked. A click on the only checked
    ''' address, which is then the selected one, leaves it checked, so exactly one stays checked.
    ''' </summary>
    Private Sub lstIPAddress_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstIPAddress.ItemCheck
        If e.NewValue = CheckState.Checked Then
            For i As Integer = 0 To lstIPAddress.Items.Count - 1
                If i <> e.Index Then

                    lstIPAddress.SetItemChecked(i, False)
                End If
            Next i
        ElseIf lstIPAddress.CheckedIndices.Count = 1 AndAlso e.Index = lstIPAddress.SelectedIndex Then
            e.NewValue = CheckState.Checked
        End If
        ' Runs for checks and unchecks, including the nested ItemCheck events raised by
        ' SetItemChecked, and has no effect while loadSettingsFlag is set.
        OnChanged()
    End Sub

    Private Sub chkAutoRegister_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If chkAutoRegister.CheckState = Windows.Forms.CheckState.Checked Then
            cboAutoField.Enabled = True
        Else : cboAutoField.Enabled = False
        End If
        OnChanged()
    End Sub

    Private Sub rdoPortOther_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoPortOther.CheckedChanged
        ' The custom port box can be edited only when Other is chosen; rdoPort8080 raises its own
        ' CheckedChanged for the same click.
        If rdoPortOther.Checked = True Then
            nudPortOther.Enabled = True
        Else : nudPortOther.Enabled = False
        End If
        OnChanged()
    End Sub

    Private Sub txtRePassword_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRePassword.Leave
        'passwords should only be compared if the values enterted were not null and no longer in focus
        If Not String.IsNullOrEmpty(txtPassword.Text) Then
            ' This comparison is exact, while SaveAllSettings compares trimmed values; a mismatch
            ' clears both boxes and returns focus to the first.
            If txtRePassword.Text = txtPassword.Text Then
                'validate the account information entered was correct
                CheckUserInfo()
            Else
                MessageBox.Show("Passwords entered did not match. Please try again.", "Incorrect Password", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPassword.Clear()
                txtRePassword.Clear()
                txtPassword.Focus()
            End If
        End If
    End Sub

    Private Sub txtPassword_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Leave
        If Not String.IsNullOrEmpty(txtPassword.Text) Then
            ' Moves the user straight to the confirmation box, whose Leave handler then compares
            ' the two passwords.
            txtRePassword.Enabled = True
            txtRePassword.Focus()
        End If
    End Sub

    Private Sub txtPassword_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Enter
        txtRePassword.Enabled = True
    End Sub

    'About links
    Private Sub lnkNorviFenMail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Process.Start with a URL opens it in the default browser.
        Process.Start(urlViewVoice.Text)
    End Sub

    Private Sub btnEventViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEventViewer.Click
        Process.Start("eventvwr.exe")
    End Sub

    Private Sub lnkRoomCalendar_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Process.Start(urlRoomCalendar.Text)
    End Sub

    Private Sub lnkDirectory_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Process.Start(urlDirectory.Text)
    End Sub

    Private Sub lnkServices_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Process.Start(urlServices.Text)
    End Sub

    Private Sub txtAbout_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs)
        ' Opens whatever link text the rich text box detected.
        Process.Start(e.LinkText)
    End Sub

    Private Sub lnkHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelp.LinkClicked
        Process.Start("http://www.support-forum.example/forum/viewforum.php?f=7&start=0")
    End Sub


    Private Sub pctNorviFen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctNorviFen.Click
        ' Each picture copies the matching URL shown on the phone tab.
        CopyLink(urlViewVoice.Text)
    End Sub

    Private Sub pctDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctDirectory.Click
        CopyLink(urlDirectory.Text)
    End Sub

    Private Sub pctServiceMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctServiceMenu.Click
        CopyLink(urlServices.Text)
    End Sub

    Private Sub pctRoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctRoom.Click
        CopyLink(urlRoomCalendar.Text)
    End Sub

    Private Sub pctRoomProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctRoomProfile.Click
        ' Index 2 is the room tab in tabMain_Selected, where the room IDs for the profile URL are
        ' listed.
        tabMain.SelectedIndex = 2 'route to room tab
    End Sub

    Private Sub btnRoomAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRoomAdd.Click
        'validate then save room settings
        If Utilities.IsValidEmail(txtRoomMB.Text) Then
            ' Takes the first i from 1 to Count+1 for which FindItemWithText finds no item
            ' with exactly that text. For example, with IDs 1, 2 and 4 the new ID is 3, and with IDs
            ' 2 to 10 it is 1; an empty list, which FindItemWithText can't search from index 0,
            ' gets 1. Exit For ensures only one room is added per click.
            For i As Integer = 1 To lsvRoom.Items.Count + 1
                If lsvRoom.Items.Count = 0 OrElse lsvRoom.FindItemWithText(i.ToString(), False, 0, False) Is Nothing Then
                    ' SetRoom is given only the mailbox; the ID shown in the new row is the one
                    ' computed here from the list.
                    oXmlData.SetRoom(txtRoomMB.Text)
                    Dim item As New ListViewItem
                    item.Text = i.ToString()
                    item.SubItems.Add(txtRoomMB.Text)
                    lsvRoom.Items.Add(item)
                    ' Re-fits the mailbox column after each add.
                    lsvRoom.Columns(1).Width = -2
                    btnRoomAdd.Enabled = False
                    txtRoomMB.Clear()
                    txtRoomMB.Focus()
                    OnChanged()
                    Exit For
                End If
            Next
        Else : MessageBox.Show("Email Address was not entered using a standard email format. (i.e. user@domain.com)", "Invalid Email Address", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtRoomMB.Focus()
        End If

    End Sub

    Private Sub txtRoomMB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRoomMB.TextChanged
        btnRoomAdd.Enabled = True
    End Sub

    Private Sub btnRoomRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRoomRemove.Click
        Dim Result As DialogResult
        Dim lvItemRoomID As String
        ' The question is asked before the selection is checked; rooms are removed only when at
        ' least one is selected and the answer is Yes.
        Result = MessageBox.Show("Are you sure you want to remove all selected rooms?", "Delete All Selected Rooms", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

        If lsvRoom.SelectedItems.Count > 0 Then
            If Result = System.Windows.Forms.DialogResult.Yes Then
                ' Get SelectedItems enumerator and iterate
                For Each lvItem As ListViewItem In lsvRoom.SelectedItems
                    lvItemRoomID = lvItem.Text
                    ' The row text is converted with CInt, so room rows must hold numeric IDs, as
                    ' LoadRooms and btnRoomAdd_Click write them.
                    oXmlData.RemoveRoom(CInt(lvItemRoomID))
                    lvItem.Remove()
                    lsvRoom.Columns(1).Width = -2
                    lsvRoom.Focus()
                    OnChanged()
                Next
            End If
        End If
    End Sub

    Private Sub btnRoomCopyLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRoomCopyLink.Click
        If lsvRoom.SelectedItems.Count > 0 Then
            Dim roomUrl, ipAddress, port As String
            Dim oWebService As New WebService
            'get url for selected room id
            ipAddress = lstIPAddress.CheckedItems(0)
            port = If(oWebService.SitePort() = -1, 8080, oWebService.SitePort())
            roomUrl = String.Format("http://{0}:{1}/room.aspx?id={2}", ipAddress, port, lsvRoom.SelectedItems(0).Text)
            MessageBox.Show("Selected link was copied to Windows Clipboard use Ctrl+V to paste.", "Windows Clipboard", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Clipboard.SetDataObject(roomUrl, True)
            lsvRoom.Focus()
        End If
    End Sub

    Private Sub lsvRoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvRoom.SelectedIndexChanged
        OnRoomGetFocus()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        SaveAllSettings()
        btnApply.Enabled = False
        ' Apply has just greyed itself, and Mono gives the focus back after a message box only to an
        ' enabled control; on OK the form keeps it, so a click on a list row can select the row.
        btnOk.Focus()
    End Sub

    Private Sub btnDeviceAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceAdd.Click
        If Utilities.IsValidEmail(txtDeviceMB.Text) Then
            ' SetDevice receives the name as typed, while the row shows it trimmed and
            ' upper-cased, so " desk1 " appears as "DESK1". btnDeviceRemove_Click later passes the
            ' row text.
            oXmlData.SetDevice(txtDeviceName.Text, txtDeviceMB.Text)

            Dim item As New ListViewItem
            item.Text = txtDeviceName.Text.Trim().ToUpper()
            item.SubItems.Add(txtDeviceMB.Text)
            lsvDevice.Items.Add(item)
            lsvDevice.Columns(1).Width = -2
            btnDeviceAdd.Enabled = False
            txtDeviceName.Clear()
            txtDeviceMB.Clear()
            txtDeviceName.Focus()
            OnChanged()
        Else : MessageBox.Show("Email Address was not entered using a standard email format. (i.e. user@domain.com)", "Invalid Email Address", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtDeviceMB.Focus()
        End If
    End Sub

    Private Sub txtDeviceName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeviceName.TextChanged
        OnDeviceTextChange()
    End Sub

    Private Sub txtDeviceMB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeviceMB.TextChanged
        OnDeviceTextChange()
    End Sub

    Private Sub lsvDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvDevice.SelectedIndexChanged
        OnDeviceGetFocus()
    End Sub

    Private Sub btnDeviceRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceRemove.Click
        Dim Result As DialogResult
        ' As with rooms, the question comes first, and devices are removed only with a selection
        ' and a Yes answer.
        Result = MessageBox.Show("Are you sure you want to remove all selected phones?", "Delete All Selected Phones", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If lsvDevice.SelectedItems.Count > 0 Then
            If Result = System.Windows.Forms.DialogResult.Yes Then
                ' Get SelectedItems enumerator and iterate
                For Each lvItem As ListViewItem In lsvDevice.SelectedItems
                    oXmlData.RemoveDevice(lvItem.Text)
                    lvItem.Remove()
                    lsvDevice.Columns(1).Width = -2
                    OnChanged()
                Next
            End If
        End If

    End Sub

    Private Sub lsvRoom_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvRoom.Enter
        ' Enter and Leave re-run the focus check, so the buttons follow focus as well as
        ' selection.
        OnRoomGetFocus()
    End Sub

    Private Sub lsvRoom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvRoom.Leave
        OnRoomGetFocus()
    End Sub

    Private Sub lsvDevice_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvDevice.Enter
        OnDeviceGetFocus()
    End Sub

    Private Sub lsvDevice_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvDevice.Leave
        OnDeviceGetFocus()
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        ' The licence details are written to WebSettings at once, and the status shown is read
        ' back from there; SaveAllSettings assigns the same two values again.
        WebSettings.LicenseName() = txtLicenseName.Text
        WebSettings.LicenseKey = txtLicenseKey.Text
        txtLicenseStatus.Text = WebSettings.LicenseStatus()
        OnChanged()
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        OnWebStartStop()
    End Sub

    Private Sub chkAutoRegister_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoRegister.CheckedChanged
        OnChanged()
        ' cboAutoField can be used only while auto-register is on.
        If chkAutoRegister.Checked = True Then
            cboAutoField.Enabled = True
        Else
            cboAutoField.Enabled = False
        End If
    End Sub

    Private Sub chkBaseDN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBaseDN.CheckedChanged
        ' Checked means the default base DN is used, so the text box is locked.
        If chkBaseDN.Checked = True Then
            txtBaseDN.Enabled = False
        Else : txtBaseDN.Enabled = True
        End If
        OnChanged()
    End Sub


#End Region

End Class
