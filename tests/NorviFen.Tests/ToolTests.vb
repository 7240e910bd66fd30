Imports System.IO
Imports System.Web.Configuration
Imports NorviFen.Data
Imports NorviFen.MgmtTool
Imports NorviFen.WebServices

''' <summary>
''' The management tool's jobs, through its own form on the test command's Xvfb display, against
''' the served site copy, its web.config and settings.xml, and the IIS stand-in's file.
''' </summary>
Public Class ToolTests

    ''' <summary>
    ''' xUnit creates an instance for every test, so the web configuration the tool and WebSettings
    ''' read points at the served site before each test.
    ''' </summary>
    Public Sub New()
        Site.Open()
    End Sub

    ''' <summary>
    ''' This account is both the application pool's identity and the account that the bind check
    ''' validates.
    ''' </summary>
    Private Const ServiceAccount As String = "cn=svc-norvifen,ou=people,dc=example,dc=com"

    ''' <summary>
    ''' Opens the tool's window, with the NorviFen site recorded in the IIS stand-in unless asked
    ''' not to.
    ''' </summary>
    Private Shared Function OpenTool(Optional ByVal WithSite As Boolean = True) As frmMgmtTool
        Dim Sites As New WebService
        ' The site is created only when the applicationHost file lacks it. Tests that need no site
        ' pass WithSite:=False after deleting that file.
        If WithSite AndAlso Not Sites.SiteExists Then Sites.ProvisionSite("127.0.0.1", ServiceAccount, "Secret123!", 8080)
        Dim Tool As New frmMgmtTool
        Tool.Show()
        ' Show raises the form's Load. DoEvents then handles the pending window messages before
        ' the test reads or sets controls.
        Application.DoEvents()
        Return Tool
    End Function

    ''' <summary>
    ''' Runs the action and answers the message box it shows with Result; gives the box's caption.
    ''' </summary>
    Private Shared Function Answering(ByVal Result As DialogResult, ByVal Action As Action) As String
        ' Stays Nothing when no box appears within the action. The account check asserts exactly
        ' that for the right password.
        Dim Caption As String = Nothing
        ' A Windows Forms timer ticks on the UI thread through whatever message loop is running.
        ' So it fires every 200 ms while the action is blocked inside the modal box's loop.
        Dim Watch As New Timer With {.Interval = 200}
        AddHandler Watch.Tick, Sub()
                                   ' The box is found as any open form other than the tool, so the
                                   ' action must not open any other window.
                                   Dim Box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) TypeOf f IsNot frmMgmtTool)
                                   If Box IsNot Nothing Then
                                       ' Stopping before answering keeps a later tick from
                                       ' answering a second box that the same action might show.
                                       Watch.Stop()
                                       Caption = Box.Text
                                       ' Setting DialogResult on a modal form closes it and makes
                                       ' the waiting ShowDialog return that result to the tool's
                                       ' code.
                                       Box.DialogResult = Result
                                   End If
                               End Sub
        Watch.Start()
        Action()
        ' Stopping again covers actions that never showed a box.
        Watch.Stop()
        Return Caption
    End Function

    ''' <summary>
    ''' Runs the action and puts the site's settings.xml and web.config back as they were; the
    ''' latter through the configuration API that the tool saves with, so that what this process
    ''' reads next agrees with the file.
    ''' </summary>
    Private Shared Sub KeepingSiteFiles(ByVal Action As Action)
        Dim SettingsFile As String = Site.Root & "data" & Path.DirectorySeparatorChar & "settings.xml"
        ' web.config is kept as parsed XML, not text, because it is put back key by key through
        ' the configuration API.
        Dim Saved As XDocument = XDocument.Load(Site.Root & "web.config")
        ' When the action starts without a settings.xml, none is written back afterwards.
        Dim Settings As String = If(File.Exists(SettingsFile), File.ReadAllText(SettingsFile), Nothing)
        Try
            Action()
        Finally
            ' Opens the web.config of site NorviFen at its root path, the same way the tool saves.
            ' Each saved key is removed, then added again with its saved value, and a missing
            ' value becomes an empty string.
            Dim Config As Configuration.Configuration = WebConfigurationManager.OpenWebConfiguration("/", "NorviFen")
            For Each Setting As XElement In Saved.Descendants("add")
                Config.AppSettings.Settings.Remove(Setting.@key)
                Config.AppSettings.Settings.Add(Setting.@key, If(Setting.@value, String.Empty))
            Next
            Config.Save()
            If Settings IsNot Nothing Then File.WriteAllText(SettingsFile, Settings)
            ' A changed web.config restarts the site, so the next test waits two seconds for the
            ' restart, as Site.WithSettings does.
            Threading.Thread.Sleep(2000)
        End Try
    End Sub

#Region "Web Service tab"

    <Fact>
    Public Sub ApplyCreatesTheSiteAfterAskingAndStartStopSwitchIt()
        ' Without the applicationHost file, the server manager starts with no sites and no pools.
        ' The tool therefore opens with no site to start.
        File.Delete(Environment.GetEnvironmentVariable("APPHOST_CONFIG"))
        KeepingSiteFiles(Sub()
                             Using Tool As frmMgmtTool = OpenTool(WithSite:=False)
                                 Assert.False(Tool.btnStart.Enabled)
                                 Tool.txtLoginName.Text = ServiceAccount
                                 ' Apply with no site asks whether to create one. Yes makes it
                                 ' create the site from the form's first checked address, the
                                 ' default port 8080 and the account.
                                 Assert.Equal("Create Web Services", Answering(DialogResult.Yes, AddressOf Tool.btnApply.PerformClick))

                                 Dim Created As New WebService
                                 ' A new WebService reads the applicationHost file afresh, so
                                 ' these values are what Apply wrote, not what the form holds.
                                 Assert.Equal(Tool.lstIPAddress.CheckedItems(0), Created.SiteIpAddress)
                                 Assert.Equal(8080, Created.SitePort)
                                 Assert.Equal(Site.Root, Created.SitePath)
                                 Assert.Equal(ServiceAccount, Created.PoolUser)
                                 ' A newly added site is recorded as started, and the status label
                                 ' shows that.
                                 Assert.Equal("Started", Tool.lblWebStatus.Text)

                                 ' Start and Stop write the site's state to the file at once, with
                                 ' no CommitChanges, so the state is already there when it is
                                 ' read.
                                 Tool.btnStop.PerformClick()
                                 Assert.Equal(Microsoft.Web.Administration.ObjectState.Stopped, Created.State)
                                 Tool.btnStart.PerformClick()
                                 Assert.Equal(Microsoft.Web.Administration.ObjectState.Started, Created.State)

                                 Tool.rdoPortOther.Checked = True
                                 Tool.nudPortOther.Value = 8090
                                 ' Applying with a changed port rewrites the site's binding from
                                 ' 8080 to 8090.
                                 Tool.btnApply.PerformClick()
                                 Assert.Equal(8090, Created.SitePort)
                             End Using
                         End Sub)
    End Sub

    <Fact>
    Public Sub AccountCheckRejectsAWrongPasswordAgainstTheDirectory()
        ' Leaving the confirm box is what starts the check; Xvfb has no window manager to move the
        ' focus, so the Leave event is raised as the control raises it.
        Dim RaiseLeave As Reflection.MethodInfo = GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using Tool As frmMgmtTool = OpenTool()
            Tool.txtLoginName.Text = ServiceAccount
            ' The right password runs first, so the wrong one is checked after a bind that
            ' succeeded.
            For Each Password As String In {"Secret123!", "wrong"}
                Tool.txtPassword.Text = Password
                Tool.txtRePassword.Text = Password
                Dim Caption As String = Answering(DialogResult.OK, Sub() RaiseLeave.Invoke(Tool.txtRePassword, {EventArgs.Empty}))
                If Password = "wrong" Then
                    Assert.Equal("Invalid user account or password", Caption)
                    ' After a rejected account, the password box is emptied so the user must type
                    ' it again.
                    Assert.Equal(String.Empty, Tool.txtPassword.Text)
                Else
                    ' A valid account shows no box at all, so Answering returns Nothing.
                    Assert.Null(Caption)
                    Assert.Equal(Password, Tool.txtPassword.Text)
                End If
            Next
        End Using
        ' the check rests on the bind alone: an earlier search or a wrong password changes nothing
        Dim Directory As New LDAP
        ' A directory search runs first, to show that it does not affect the bind results that
        ' follow.
        Directory.GetMailBox("4999")
        Assert.True(Directory.ValidateADLogin(ServiceAccount, "Secret123!"))
        Assert.False(Directory.ValidateADLogin(ServiceAccount, "wrong"))
        ' Empty filters still return people after the failed bind, so that failure leaves the
        ' directory object usable.
        Assert.NotEmpty(Directory.GetUserDirectory("", "", False))
    End Sub

#End Region

#Region "Settings tab, Apply"

    <Fact>
    Public Sub SettingsApplyRewritesTheValuesInWebConfig()
        KeepingSiteFiles(Sub()
                             Using Tool As frmMgmtTool = OpenTool()
                                 ' Apply starts disabled and turns on only when a field changes.
                                 ' It goes off again once the changes are saved.
                                 Assert.False(Tool.btnApply.Enabled)
                                 Assert.Equal("dc=example,dc=com", Tool.txtBaseDN.Text)
                                 Assert.Equal("44;0", Tool.txtCCode.Text)
                                 Tool.txtAccessCode.Text = "8"
                                 ' A single country code is saved with a second code of 0: typing
                                 ' 33 gives "33;0", both in the box and in PhoneCountryCode.
                                 Tool.txtCCode.Text = "33"
                                 Tool.nudExtLength.Value = 5
                                 ' The combo index is stored as the number itself; index 2 gives
                                 ' ExchangeVersion 2.
                                 Tool.cboExchVersion.SelectedIndex = 2
                                 Tool.chkLogging.Checked = True
                                 Assert.True(Tool.btnApply.Enabled)
                                 Tool.btnApply.PerformClick()
                                 Assert.False(Tool.btnApply.Enabled)
                                 Assert.Equal("33;0", Tool.txtCCode.Text)
                             End Using
                             Dim Config As XDocument = XDocument.Load(Site.Root & "web.config")
                             ' Every add element must keep its key attribute after the tool's
                             ' save.
                             Assert.All(Config.Descendants("add"), Sub(a) Assert.NotNull(a.@key))
                             Assert.Equal("8", Config.Descendants("add").Single(Function(a) a.@key = "Phone.AccessCode").@value)
                             ' WebSettings reads the saved values in this process because the tool
                             ' wrote them through the same configuration API.
                             Assert.Equal({"33", "0"}, WebSettings.PhoneCountryCode)
                             Assert.Equal(5, WebSettings.PhoneExtensionLength)
                             Assert.Equal(2, WebSettings.ExchangeVersion)
                             Assert.True(WebSettings.LoggingVerbose)
                         End Sub)
    End Sub

    <Fact>
    Public Sub CancelAsksOnlyWhenSomethingChanged()
        Using Tool As frmMgmtTool = OpenTool()
            ' Changing any field makes Cancel ask before closing. Answering No must leave the
            ' window open.
            Tool.txtPrefix.Text = "0"
            Assert.Equal("Close Application", Answering(DialogResult.No, AddressOf Tool.btnCancel.PerformClick))
            Assert.True(Tool.Visible)
        End Using
    End Sub

#End Region

#Region "Rooms tab, Phones tab"

    <Fact>
    Public Sub RoomsAreAddedCheckedRemovedAndSaved()
        Site.Register({"room1@example.com", "room2@example.com"})
        KeepingSiteFiles(Sub()
                             Using Tool As frmMgmtTool = OpenTool()
                                 ' Tab index 2 is the rooms tab.
                                 Tool.tabMain.SelectedIndex = 2
                                 Tool.txtRoomMB.Text = "not an address"
                                 ' A mailbox that is not an email address is refused with a box
                                 ' and is not added.
                                 Assert.Equal("Invalid Email Address", Answering(DialogResult.OK, AddressOf Tool.btnRoomAdd.PerformClick))
                                 Tool.txtRoomMB.Text = "room3@example.com"
                                 Tool.btnRoomAdd.PerformClick()
                                 ' The new room takes the next free ID, 3, after rooms 1 and 2.
                                 Assert.Equal({"1", "2", "3"}, Tool.lsvRoom.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())

                                 Tool.lsvRoom.Focus()
                                 ' Selects room 1 for removal; the remove button asks to confirm,
                                 ' and Yes confirms it.
                                 Tool.lsvRoom.Items(0).Selected = True
                                 Assert.Equal("Delete All Selected Rooms", Answering(DialogResult.Yes, AddressOf Tool.btnRoomRemove.PerformClick))
                                 ' Apply writes the room list to settings.xml, which a new
                                 ' XmlSettings then reads back.
                                 Tool.btnApply.PerformClick()
                             End Using
                             Dim Saved As New XmlSettings
                             Assert.Equal({"2:room2@example.com", "3:room3@example.com"}, Saved.Rooms.Select(Function(r) r.ID & ":" & r.MailBox).ToArray())
                         End Sub)
    End Sub

    <Fact>
    Public Sub RoomAddTakesTheFreedIdOneBesideIdTen()
        ' Registers ten rooms with IDs 1 to 10.
        Site.Register(Enumerable.Range(1, 10).Select(Function(i) "room" & i & "@example.com").ToArray())
        Dim Settings As New XmlSettings
        ' Room 1 is removed and saved before the tool opens, so the tool starts with IDs 2 to 10.
        Settings.RemoveRoom(1)
        Settings.Save()
        KeepingSiteFiles(Sub()
                             Using Tool As frmMgmtTool = OpenTool()
                                 Tool.tabMain.SelectedIndex = 2
                                 Tool.txtRoomMB.Text = "room11@example.com"
                                 Tool.btnRoomAdd.PerformClick()
                                 ' The added room must take the freed ID 1, not 11. It is found by
                                 ' its mailbox in the second column, and its ID is read from the
                                 ' first column.
                                 Assert.Equal("1", Tool.lsvRoom.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(1).Text = "room11@example.com").Text)
                             End Using
                         End Sub)
    End Sub

    <Fact>
    Public Sub RoomAddOnAnEmptyListTakesIdOneThenTwo()
        Site.Register({})
        KeepingSiteFiles(Sub()
                             Using Tool As frmMgmtTool = OpenTool()
                                 Tool.tabMain.SelectedIndex = 2
                                 ' Two rooms added to an empty list get IDs 1 and 2, in the order
                                 ' they are added.
                                 For Each Mailbox As String In {"quiet@example.com", "room2@example.com"}
                                     Tool.txtRoomMB.Text = Mailbox
                                     Tool.btnRoomAdd.PerformClick()
                                 Next
                                 Assert.Equal({"1", "2"}, Tool.lsvRoom.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
                             End Using
                         End Sub)
    End Sub

    <Fact>
    Public Sub PhonesAreAddedAndAutoRegisterSaved()
        Site.Register({})
        KeepingSiteFiles(Sub()
                             Using Tool As frmMgmtTool = OpenTool()
                                 ' Tab index 3 is the phones tab. Auto-registration on and the
                                 ' proxyAddresses field are the defaults the site copy starts
                                 ' with.
                                 Tool.tabMain.SelectedIndex = 3
                                 Assert.True(Tool.chkAutoRegister.Checked)
                                 Assert.Equal("proxyAddresses", Tool.cboAutoField.SelectedItem)
                                 ' A lowercase device name with a trailing space is stored trimmed
                                 ' and in upper case, which is why the lookup below uses the
                                 ' uppercase name.
                                 Tool.txtDeviceName.Text = "sep0011aabbcc01 "
                                 Tool.txtDeviceMB.Text = "carol@example.com"
                                 Tool.btnDeviceAdd.PerformClick()
                                 Tool.chkAutoRegister.Checked = False
                                 ' Apply saves both the device to settings.xml and the
                                 ' auto-registration flag to web.config.
                                 Tool.btnApply.PerformClick()
                             End Using
                             Assert.Equal("carol@example.com", New XmlSettings().GetDeviceMailBox("SEP0011AABBCC01"))
                             Assert.False(WebSettings.PhoneAutoRegister)
                         End Sub)
    End Sub

#End Region

#Region "Cisco tab, About tab"

    <Fact>
    Public Sub CiscoTabGivesTheServiceLinksForTheChosenAddressAndPort()
        Using Tool As frmMgmtTool = OpenTool()
            ' The links use the first checked address and the port that the applicationHost file
            ' records for the site.
            Dim Address As String = Tool.lstIPAddress.CheckedItems(0)
            Dim Port As Integer = New WebService().SitePort
            Assert.Equal(String.Format("http://{0}:{1}/directory.aspx", Address, Port), Tool.urlDirectory.Text)
            Assert.Equal(String.Format("http://{0}:{1}/viewvoice.aspx", Address, Port), Tool.urlViewVoice.Text)
            Assert.Equal(String.Format("http://{0}:{1}/room.aspx", Address, Port), Tool.urlRoomCalendar.Text)
            Assert.Equal(String.Format("http://{0}:{1}/services.aspx", Address, Port), Tool.urlServices.Text)
            ' a click on the only checked address leaves it checked
            Dim Checked As Integer = Tool.lstIPAddress.CheckedIndices(0)
            Tool.tabMain.SelectedIndex = 0
            Tool.lstIPAddress.SelectedIndex = Checked
            ' Unchecking the only checked address on tab 0 is undone by the tool, so the Cisco tab
            ' (index 4) still builds its links from that address.
            Tool.lstIPAddress.SetItemChecked(Checked, False)
            Tool.tabMain.SelectedIndex = 4
            Assert.Equal(String.Format("http://{0}:{1}/room.aspx", Address, Port), Tool.urlRoomCalendar.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AboutTabShowsTheSiteAndCheckKeyRefusesATypedKey()
        KeepingSiteFiles(Sub()
                             Using Tool As frmMgmtTool = OpenTool()
                                 ' Tab index 5 is the about tab. It shows the site's name and
                                 ' path, read from the applicationHost file.
                                 Tool.tabMain.SelectedIndex = 5
                                 Assert.StartsWith("NorviFen Management Tool 1.0.0.0", Tool.txtAbout.Text)
                                 Assert.Contains("Site Name: NorviFen", Tool.txtAbout.Text)
                                 Assert.Contains("Site Path: " & Site.Root, Tool.txtAbout.Text)
                                 Assert.Equal("Visit the NorviFen website to purchase a license key.", Tool.txtLicenseStatus.Text)
                                 Tool.txtLicenseName.Text = "Example Holdings"
                                 Tool.txtLicenseKey.Text = "0F1E-2D3C-4B5A-6978-8796-A5B4-C3D2-E1F0"
                                 Tool.btnRegister.PerformClick()
                                 ' A key typed with a name is refused, and the site stays
                                 ' unlicensed in WebSettings.
                                 Assert.Equal("NorviFen license information is missing or invalid.", Tool.txtLicenseStatus.Text)
                                 Assert.False(WebSettings.Licensed)
                             End Using
                         End Sub)
    End Sub

#End Region

#Region "Event Viewer"

    <Fact>
    Public Sub OpenEventViewerStartsTheHostsEventViewer()
        Using Tool As frmMgmtTool = OpenTool()
            Tool.tabMain.SelectedIndex = 1
            ' Tab index 1 holds the event viewer button. Record.Exception returns Nothing when the
            ' click throws no exception.
            Assert.Null(Record.Exception(Sub() Tool.btnEventViewer.PerformClick()))
        End Using
    End Sub

#End Region

End Class
