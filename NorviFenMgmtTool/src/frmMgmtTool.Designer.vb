<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmtTool
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmtTool))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.tabAbout = New System.Windows.Forms.TabPage()
        Me.txtAbout = New System.Windows.Forms.TextBox()
        Me.grpLicense = New System.Windows.Forms.GroupBox()
        Me.lblLicenseStatus = New System.Windows.Forms.Label()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.lblLicenseKey = New System.Windows.Forms.Label()
        Me.lblLicenseName = New System.Windows.Forms.Label()
        Me.txtLicenseName = New System.Windows.Forms.TextBox()
        Me.txtLicenseStatus = New System.Windows.Forms.TextBox()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.tabRegst = New System.Windows.Forms.TabPage()
        Me.grpDevices = New System.Windows.Forms.GroupBox()
        Me.lblAutoNote = New System.Windows.Forms.Label()
        Me.cboAutoField = New System.Windows.Forms.ComboBox()
        Me.chkAutoRegister = New System.Windows.Forms.CheckBox()
        Me.lblDeviceMB = New System.Windows.Forms.Label()
        Me.lblDeviceName = New System.Windows.Forms.Label()
        Me.txtDeviceMB = New System.Windows.Forms.TextBox()
        Me.btnDeviceRemove = New System.Windows.Forms.Button()
        Me.btnDeviceAdd = New System.Windows.Forms.Button()
        Me.txtDeviceName = New System.Windows.Forms.TextBox()
        Me.lsvDevice = New System.Windows.Forms.ListView()
        Me.tabRooms = New System.Windows.Forms.TabPage()
        Me.grpRooms = New System.Windows.Forms.GroupBox()
        Me.pctRoomInfo = New System.Windows.Forms.PictureBox()
        Me.txtRoomsInfo = New System.Windows.Forms.TextBox()
        Me.pnlRoomsInfo = New System.Windows.Forms.Panel()
        Me.lblRoomEmail = New System.Windows.Forms.Label()
        Me.btnRoomCopyLink = New System.Windows.Forms.Button()
        Me.btnRoomRemove = New System.Windows.Forms.Button()
        Me.btnRoomAdd = New System.Windows.Forms.Button()
        Me.txtRoomMB = New System.Windows.Forms.TextBox()
        Me.lsvRoom = New System.Windows.Forms.ListView()
        Me.tabAuth = New System.Windows.Forms.TabPage()
        Me.grpLogging = New System.Windows.Forms.GroupBox()
        Me.btnEventViewer = New System.Windows.Forms.Button()
        Me.chkLogging = New System.Windows.Forms.CheckBox()
        Me.grpDirectorySearch = New System.Windows.Forms.GroupBox()
        Me.nudExtLength = New System.Windows.Forms.NumericUpDown()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.txtCCode = New System.Windows.Forms.TextBox()
        Me.lblCCode = New System.Windows.Forms.Label()
        Me.chkBaseDN = New System.Windows.Forms.CheckBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.lblPrefix = New System.Windows.Forms.Label()
        Me.lblAccessCode = New System.Windows.Forms.Label()
        Me.txtAccessCode = New System.Windows.Forms.TextBox()
        Me.lblUserSearch = New System.Windows.Forms.Label()
        Me.txtBaseDN = New System.Windows.Forms.TextBox()
        Me.grpExchange = New System.Windows.Forms.GroupBox()
        Me.chkSelfSigned = New System.Windows.Forms.CheckBox()
        Me.lblExchVersion = New System.Windows.Forms.Label()
        Me.cboExchVersion = New System.Windows.Forms.ComboBox()
        Me.tabWeb = New System.Windows.Forms.TabPage()
        Me.grpWebServer = New System.Windows.Forms.GroupBox()
        Me.lblServiceStatus = New System.Windows.Forms.Label()
        Me.lblWebStatus = New System.Windows.Forms.Label()
        Me.nudPortOther = New System.Windows.Forms.NumericUpDown()
        Me.lblPortNumber = New System.Windows.Forms.Label()
        Me.rdoPortOther = New System.Windows.Forms.RadioButton()
        Me.rdoPort8080 = New System.Windows.Forms.RadioButton()
        Me.lblWebServer = New System.Windows.Forms.Label()
        Me.lstIPAddress = New System.Windows.Forms.CheckedListBox()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.grpUserAccount = New System.Windows.Forms.GroupBox()
        Me.pctWebInfo = New System.Windows.Forms.PictureBox()
        Me.txtWebInfo = New System.Windows.Forms.TextBox()
        Me.txtServiceAcctDesc = New System.Windows.Forms.TextBox()
        Me.lblLoginName = New System.Windows.Forms.Label()
        Me.lblRePasword = New System.Windows.Forms.Label()
        Me.txtLoginName = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.MaskedTextBox()
        Me.txtRePassword = New System.Windows.Forms.MaskedTextBox()
        Me.pnlWebInfo = New System.Windows.Forms.Panel()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabCisco = New System.Windows.Forms.TabPage()
        Me.pnlCisco = New System.Windows.Forms.Panel()
        Me.pctRoomProfile = New System.Windows.Forms.PictureBox()
        Me.lblRoomProfile = New System.Windows.Forms.Label()
        Me.urlRoomProfile = New System.Windows.Forms.TextBox()
        Me.urlServices = New System.Windows.Forms.TextBox()
        Me.urlRoomCalendar = New System.Windows.Forms.TextBox()
        Me.urlDirectory = New System.Windows.Forms.TextBox()
        Me.urlViewVoice = New System.Windows.Forms.TextBox()
        Me.pctRoom = New System.Windows.Forms.PictureBox()
        Me.lblRoom = New System.Windows.Forms.Label()
        Me.lblServicesMenu = New System.Windows.Forms.Label()
        Me.lblDirectory = New System.Windows.Forms.Label()
        Me.pctServiceMenu = New System.Windows.Forms.PictureBox()
        Me.pctDirectory = New System.Windows.Forms.PictureBox()
        Me.pctNorviFen = New System.Windows.Forms.PictureBox()
        Me.lblViewVoice = New System.Windows.Forms.Label()
        Me.txtCiscoInfo = New System.Windows.Forms.TextBox()
        Me.txtWelcome = New System.Windows.Forms.TextBox()
        Me.pctCLI = New System.Windows.Forms.PictureBox()
        Me.pnlCiscoInfo = New System.Windows.Forms.Panel()
        Me.lnkHelp = New System.Windows.Forms.LinkLabel()
        Me.tabAbout.SuspendLayout()
        Me.grpLicense.SuspendLayout()
        Me.tabRegst.SuspendLayout()
        Me.grpDevices.SuspendLayout()
        Me.tabRooms.SuspendLayout()
        Me.grpRooms.SuspendLayout()
        CType(Me.pctRoomInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAuth.SuspendLayout()
        Me.grpLogging.SuspendLayout()
        Me.grpDirectorySearch.SuspendLayout()
        CType(Me.nudExtLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExchange.SuspendLayout()
        Me.tabWeb.SuspendLayout()
        Me.grpWebServer.SuspendLayout()
        CType(Me.nudPortOther, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpUserAccount.SuspendLayout()
        CType(Me.pctWebInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.tabCisco.SuspendLayout()
        Me.pnlCisco.SuspendLayout()
        CType(Me.pctRoomProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctRoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctServiceMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctDirectory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctNorviFen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctCLI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(285, 392)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(366, 392)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(447, 392)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 7
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'tabAbout
        '
        Me.tabAbout.Controls.Add(Me.txtAbout)
        Me.tabAbout.Controls.Add(Me.grpLicense)
        Me.tabAbout.Location = New System.Drawing.Point(4, 22)
        Me.tabAbout.Name = "tabAbout"
        Me.tabAbout.Size = New System.Drawing.Size(501, 347)
        Me.tabAbout.TabIndex = 4
        Me.tabAbout.Text = "About"
        Me.tabAbout.UseVisualStyleBackColor = True
        '
        'txtAbout
        '
        Me.txtAbout.BackColor = System.Drawing.SystemColors.Control
        Me.txtAbout.Location = New System.Drawing.Point(14, 19)
        Me.txtAbout.Multiline = True
        Me.txtAbout.Name = "txtAbout"
        Me.txtAbout.Size = New System.Drawing.Size(471, 192)
        Me.txtAbout.TabIndex = 2
        '
        'grpLicense
        '
        Me.grpLicense.Controls.Add(Me.lblLicenseStatus)
        Me.grpLicense.Controls.Add(Me.btnRegister)
        Me.grpLicense.Controls.Add(Me.lblLicenseKey)
        Me.grpLicense.Controls.Add(Me.lblLicenseName)
        Me.grpLicense.Controls.Add(Me.txtLicenseName)
        Me.grpLicense.Controls.Add(Me.txtLicenseStatus)
        Me.grpLicense.Controls.Add(Me.txtLicenseKey)
        Me.grpLicense.Location = New System.Drawing.Point(14, 217)
        Me.grpLicense.Name = "grpLicense"
        Me.grpLicense.Size = New System.Drawing.Size(471, 117)
        Me.grpLicense.TabIndex = 0
        Me.grpLicense.TabStop = False
        Me.grpLicense.Text = "Software License"
        '
        'lblLicenseStatus
        '
        Me.lblLicenseStatus.AutoSize = True
        Me.lblLicenseStatus.Location = New System.Drawing.Point(6, 84)
        Me.lblLicenseStatus.Name = "lblLicenseStatus"
        Me.lblLicenseStatus.Size = New System.Drawing.Size(77, 13)
        Me.lblLicenseStatus.TabIndex = 6
        Me.lblLicenseStatus.Text = "License Status"
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(364, 25)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(91, 23)
        Me.btnRegister.TabIndex = 52
        Me.btnRegister.Text = "Check Key"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'lblLicenseKey
        '
        Me.lblLicenseKey.AccessibleName = ""
        Me.lblLicenseKey.AutoSize = True
        Me.lblLicenseKey.Location = New System.Drawing.Point(6, 56)
        Me.lblLicenseKey.Name = "lblLicenseKey"
        Me.lblLicenseKey.Size = New System.Drawing.Size(65, 13)
        Me.lblLicenseKey.TabIndex = 4
        Me.lblLicenseKey.Text = "License Key"
        '
        'lblLicenseName
        '
        Me.lblLicenseName.AccessibleName = ""
        Me.lblLicenseName.AutoSize = True
        Me.lblLicenseName.Location = New System.Drawing.Point(6, 30)
        Me.lblLicenseName.Name = "lblLicenseName"
        Me.lblLicenseName.Size = New System.Drawing.Size(75, 13)
        Me.lblLicenseName.TabIndex = 3
        Me.lblLicenseName.Text = "License Name"
        '
        'txtLicenseName
        '
        Me.txtLicenseName.Location = New System.Drawing.Point(87, 27)
        Me.txtLicenseName.Name = "txtLicenseName"
        Me.txtLicenseName.Size = New System.Drawing.Size(271, 20)
        Me.txtLicenseName.TabIndex = 50
        '
        'txtLicenseStatus
        '
        Me.txtLicenseStatus.Location = New System.Drawing.Point(87, 79)
        Me.txtLicenseStatus.Name = "txtLicenseStatus"
        Me.txtLicenseStatus.ReadOnly = True
        Me.txtLicenseStatus.Size = New System.Drawing.Size(368, 20)
        Me.txtLicenseStatus.TabIndex = 1
        Me.txtLicenseStatus.TabStop = False
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Location = New System.Drawing.Point(87, 53)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(368, 20)
        Me.txtLicenseKey.TabIndex = 51
        '
        'tabRegst
        '
        Me.tabRegst.Controls.Add(Me.grpDevices)
        Me.tabRegst.Location = New System.Drawing.Point(4, 22)
        Me.tabRegst.Name = "tabRegst"
        Me.tabRegst.Size = New System.Drawing.Size(501, 347)
        Me.tabRegst.TabIndex = 8
        Me.tabRegst.Text = "Phones"
        Me.tabRegst.UseVisualStyleBackColor = True
        '
        'grpDevices
        '
        Me.grpDevices.Controls.Add(Me.lblAutoNote)
        Me.grpDevices.Controls.Add(Me.cboAutoField)
        Me.grpDevices.Controls.Add(Me.chkAutoRegister)
        Me.grpDevices.Controls.Add(Me.lblDeviceMB)
        Me.grpDevices.Controls.Add(Me.lblDeviceName)
        Me.grpDevices.Controls.Add(Me.txtDeviceMB)
        Me.grpDevices.Controls.Add(Me.btnDeviceRemove)
        Me.grpDevices.Controls.Add(Me.btnDeviceAdd)
        Me.grpDevices.Controls.Add(Me.txtDeviceName)
        Me.grpDevices.Controls.Add(Me.lsvDevice)
        Me.grpDevices.Location = New System.Drawing.Point(17, 16)
        Me.grpDevices.Name = "grpDevices"
        Me.grpDevices.Size = New System.Drawing.Size(461, 304)
        Me.grpDevices.TabIndex = 9
        Me.grpDevices.TabStop = False
        Me.grpDevices.Text = "Phone Registration"
        '
        'lblAutoNote
        '
        Me.lblAutoNote.AutoSize = True
        Me.lblAutoNote.Location = New System.Drawing.Point(14, 274)
        Me.lblAutoNote.Name = "lblAutoNote"
        Me.lblAutoNote.Size = New System.Drawing.Size(427, 13)
        Me.lblAutoNote.TabIndex = 34
        Me.lblAutoNote.Text = "Requires http access to phones is enabled otherwise phones must be registered man" & _
            "ually"
        '
        'cboAutoField
        '
        Me.cboAutoField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoField.FormattingEnabled = True
        Me.cboAutoField.Items.AddRange(New Object() {"ipPhone", "otherIpPhone", "otherTelephone", "proxyAddresses", "telephoneNumber"})
        Me.cboAutoField.Location = New System.Drawing.Point(285, 250)
        Me.cboAutoField.Name = "cboAutoField"
        Me.cboAutoField.Size = New System.Drawing.Size(156, 21)
        Me.cboAutoField.Sorted = True
        Me.cboAutoField.TabIndex = 36
        '
        'chkAutoRegister
        '
        Me.chkAutoRegister.AutoSize = True
        Me.chkAutoRegister.Checked = True
        Me.chkAutoRegister.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoRegister.Location = New System.Drawing.Point(15, 252)
        Me.chkAutoRegister.Name = "chkAutoRegister"
        Me.chkAutoRegister.Size = New System.Drawing.Size(271, 17)
        Me.chkAutoRegister.TabIndex = 35
        Me.chkAutoRegister.Text = "Auto Register Phones Using Active Directory Field:  "
        Me.chkAutoRegister.UseVisualStyleBackColor = True
        '
        'lblDeviceMB
        '
        Me.lblDeviceMB.AutoSize = True
        Me.lblDeviceMB.Location = New System.Drawing.Point(12, 53)
        Me.lblDeviceMB.Name = "lblDeviceMB"
        Me.lblDeviceMB.Size = New System.Drawing.Size(73, 13)
        Me.lblDeviceMB.TabIndex = 10
        Me.lblDeviceMB.Text = "Email Address"
        '
        'lblDeviceName
        '
        Me.lblDeviceName.AutoSize = True
        Me.lblDeviceName.Location = New System.Drawing.Point(12, 28)
        Me.lblDeviceName.Name = "lblDeviceName"
        Me.lblDeviceName.Size = New System.Drawing.Size(72, 13)
        Me.lblDeviceName.TabIndex = 9
        Me.lblDeviceName.Text = "Device Name"
        '
        'txtDeviceMB
        '
        Me.txtDeviceMB.Location = New System.Drawing.Point(90, 51)
        Me.txtDeviceMB.Name = "txtDeviceMB"
        Me.txtDeviceMB.Size = New System.Drawing.Size(281, 20)
        Me.txtDeviceMB.TabIndex = 31
        '
        'btnDeviceRemove
        '
        Me.btnDeviceRemove.Enabled = False
        Me.btnDeviceRemove.Location = New System.Drawing.Point(377, 78)
        Me.btnDeviceRemove.Name = "btnDeviceRemove"
        Me.btnDeviceRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnDeviceRemove.TabIndex = 34
        Me.btnDeviceRemove.Text = "Remove"
        Me.btnDeviceRemove.UseVisualStyleBackColor = True
        '
        'btnDeviceAdd
        '
        Me.btnDeviceAdd.Enabled = False
        Me.btnDeviceAdd.Location = New System.Drawing.Point(377, 25)
        Me.btnDeviceAdd.Name = "btnDeviceAdd"
        Me.btnDeviceAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnDeviceAdd.TabIndex = 32
        Me.btnDeviceAdd.Text = "Add"
        Me.btnDeviceAdd.UseVisualStyleBackColor = True
        '
        'txtDeviceName
        '
        Me.txtDeviceName.Location = New System.Drawing.Point(90, 25)
        Me.txtDeviceName.Name = "txtDeviceName"
        Me.txtDeviceName.Size = New System.Drawing.Size(281, 20)
        Me.txtDeviceName.TabIndex = 30
        '
        'lsvDevice
        '
        Me.lsvDevice.FullRowSelect = True
        Me.lsvDevice.GridLines = True
        Me.lsvDevice.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvDevice.Location = New System.Drawing.Point(15, 77)
        Me.lsvDevice.Name = "lsvDevice"
        Me.lsvDevice.Size = New System.Drawing.Size(356, 157)
        Me.lsvDevice.TabIndex = 33
        Me.lsvDevice.UseCompatibleStateImageBehavior = False
        Me.lsvDevice.View = System.Windows.Forms.View.Details
        '
        'tabRooms
        '
        Me.tabRooms.Controls.Add(Me.grpRooms)
        Me.tabRooms.Location = New System.Drawing.Point(4, 22)
        Me.tabRooms.Name = "tabRooms"
        Me.tabRooms.Size = New System.Drawing.Size(501, 347)
        Me.tabRooms.TabIndex = 9
        Me.tabRooms.Text = "Rooms"
        Me.tabRooms.UseVisualStyleBackColor = True
        '
        'grpRooms
        '
        Me.grpRooms.Controls.Add(Me.pctRoomInfo)
        Me.grpRooms.Controls.Add(Me.txtRoomsInfo)
        Me.grpRooms.Controls.Add(Me.pnlRoomsInfo)
        Me.grpRooms.Controls.Add(Me.lblRoomEmail)
        Me.grpRooms.Controls.Add(Me.btnRoomCopyLink)
        Me.grpRooms.Controls.Add(Me.btnRoomRemove)
        Me.grpRooms.Controls.Add(Me.btnRoomAdd)
        Me.grpRooms.Controls.Add(Me.txtRoomMB)
        Me.grpRooms.Controls.Add(Me.lsvRoom)
        Me.grpRooms.Location = New System.Drawing.Point(17, 16)
        Me.grpRooms.Name = "grpRooms"
        Me.grpRooms.Size = New System.Drawing.Size(461, 304)
        Me.grpRooms.TabIndex = 9
        Me.grpRooms.TabStop = False
        Me.grpRooms.Text = "Calendar  Registration"
        '
        'pctRoomInfo
        '
        Me.pctRoomInfo.BackColor = System.Drawing.SystemColors.Info
        Me.pctRoomInfo.ErrorImage = Nothing
        Me.pctRoomInfo.Image = CType(resources.GetObject("pctRoomInfo.Image"), System.Drawing.Image)
        Me.pctRoomInfo.Location = New System.Drawing.Point(19, 270)
        Me.pctRoomInfo.Name = "pctRoomInfo"
        Me.pctRoomInfo.Size = New System.Drawing.Size(16, 16)
        Me.pctRoomInfo.TabIndex = 28
        Me.pctRoomInfo.TabStop = False
        '
        'txtRoomsInfo
        '
        Me.txtRoomsInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtRoomsInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRoomsInfo.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtRoomsInfo.Location = New System.Drawing.Point(38, 272)
        Me.txtRoomsInfo.Name = "txtRoomsInfo"
        Me.txtRoomsInfo.ReadOnly = True
        Me.txtRoomsInfo.Size = New System.Drawing.Size(396, 13)
        Me.txtRoomsInfo.TabIndex = 27
        Me.txtRoomsInfo.TabStop = False
        Me.txtRoomsInfo.Text = "Phones idel url setting must be configured individually on each phone."
        '
        'pnlRoomsInfo
        '
        Me.pnlRoomsInfo.BackColor = System.Drawing.SystemColors.Info
        Me.pnlRoomsInfo.Location = New System.Drawing.Point(14, 266)
        Me.pnlRoomsInfo.Name = "pnlRoomsInfo"
        Me.pnlRoomsInfo.Size = New System.Drawing.Size(435, 24)
        Me.pnlRoomsInfo.TabIndex = 29
        '
        'lblRoomEmail
        '
        Me.lblRoomEmail.AutoSize = True
        Me.lblRoomEmail.Location = New System.Drawing.Point(11, 28)
        Me.lblRoomEmail.Name = "lblRoomEmail"
        Me.lblRoomEmail.Size = New System.Drawing.Size(73, 13)
        Me.lblRoomEmail.TabIndex = 11
        Me.lblRoomEmail.Text = "Email Address"
        '
        'btnRoomCopyLink
        '
        Me.btnRoomCopyLink.Enabled = False
        Me.btnRoomCopyLink.Location = New System.Drawing.Point(375, 232)
        Me.btnRoomCopyLink.Name = "btnRoomCopyLink"
        Me.btnRoomCopyLink.Size = New System.Drawing.Size(74, 23)
        Me.btnRoomCopyLink.TabIndex = 29
        Me.btnRoomCopyLink.Text = "Copy Link"
        Me.btnRoomCopyLink.UseVisualStyleBackColor = True
        '
        'btnRoomRemove
        '
        Me.btnRoomRemove.Enabled = False
        Me.btnRoomRemove.Location = New System.Drawing.Point(374, 51)
        Me.btnRoomRemove.Name = "btnRoomRemove"
        Me.btnRoomRemove.Size = New System.Drawing.Size(74, 23)
        Me.btnRoomRemove.TabIndex = 7
        Me.btnRoomRemove.Text = "Remove"
        Me.btnRoomRemove.UseVisualStyleBackColor = True
        '
        'btnRoomAdd
        '
        Me.btnRoomAdd.Enabled = False
        Me.btnRoomAdd.Location = New System.Drawing.Point(374, 22)
        Me.btnRoomAdd.Name = "btnRoomAdd"
        Me.btnRoomAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnRoomAdd.TabIndex = 27
        Me.btnRoomAdd.Text = "Add"
        Me.btnRoomAdd.UseVisualStyleBackColor = True
        '
        'txtRoomMB
        '
        Me.txtRoomMB.Location = New System.Drawing.Point(90, 25)
        Me.txtRoomMB.Name = "txtRoomMB"
        Me.txtRoomMB.Size = New System.Drawing.Size(279, 20)
        Me.txtRoomMB.TabIndex = 26
        '
        'lsvRoom
        '
        Me.lsvRoom.FullRowSelect = True
        Me.lsvRoom.GridLines = True
        Me.lsvRoom.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvRoom.Location = New System.Drawing.Point(14, 51)
        Me.lsvRoom.Name = "lsvRoom"
        Me.lsvRoom.Size = New System.Drawing.Size(355, 204)
        Me.lsvRoom.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsvRoom.TabIndex = 28
        Me.lsvRoom.UseCompatibleStateImageBehavior = False
        Me.lsvRoom.View = System.Windows.Forms.View.Details
        '
        'tabAuth
        '
        Me.tabAuth.Controls.Add(Me.grpLogging)
        Me.tabAuth.Controls.Add(Me.grpDirectorySearch)
        Me.tabAuth.Controls.Add(Me.grpExchange)
        Me.tabAuth.Location = New System.Drawing.Point(4, 22)
        Me.tabAuth.Name = "tabAuth"
        Me.tabAuth.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAuth.Size = New System.Drawing.Size(501, 347)
        Me.tabAuth.TabIndex = 0
        Me.tabAuth.Text = "Settings"
        Me.tabAuth.UseVisualStyleBackColor = True
        '
        'grpLogging
        '
        Me.grpLogging.Controls.Add(Me.btnEventViewer)
        Me.grpLogging.Controls.Add(Me.chkLogging)
        Me.grpLogging.Location = New System.Drawing.Point(16, 271)
        Me.grpLogging.Name = "grpLogging"
        Me.grpLogging.Size = New System.Drawing.Size(467, 55)
        Me.grpLogging.TabIndex = 27
        Me.grpLogging.TabStop = False
        Me.grpLogging.Text = "Web Service Logging"
        '
        'btnEventViewer
        '
        Me.btnEventViewer.Location = New System.Drawing.Point(307, 19)
        Me.btnEventViewer.Name = "btnEventViewer"
        Me.btnEventViewer.Size = New System.Drawing.Size(134, 23)
        Me.btnEventViewer.TabIndex = 25
        Me.btnEventViewer.Text = "Open Event Viewer"
        Me.btnEventViewer.UseVisualStyleBackColor = True
        '
        'chkLogging
        '
        Me.chkLogging.AutoSize = True
        Me.chkLogging.Location = New System.Drawing.Point(12, 23)
        Me.chkLogging.Name = "chkLogging"
        Me.chkLogging.Size = New System.Drawing.Size(227, 17)
        Me.chkLogging.TabIndex = 24
        Me.chkLogging.Text = "Enable Verbose NorviFen Event Logging"
        Me.chkLogging.UseVisualStyleBackColor = True
        '
        'grpDirectorySearch
        '
        Me.grpDirectorySearch.Controls.Add(Me.nudExtLength)
        Me.grpDirectorySearch.Controls.Add(Me.lblLength)
        Me.grpDirectorySearch.Controls.Add(Me.txtCCode)
        Me.grpDirectorySearch.Controls.Add(Me.lblCCode)
        Me.grpDirectorySearch.Controls.Add(Me.chkBaseDN)
        Me.grpDirectorySearch.Controls.Add(Me.txtPrefix)
        Me.grpDirectorySearch.Controls.Add(Me.lblPrefix)
        Me.grpDirectorySearch.Controls.Add(Me.lblAccessCode)
        Me.grpDirectorySearch.Controls.Add(Me.txtAccessCode)
        Me.grpDirectorySearch.Controls.Add(Me.lblUserSearch)
        Me.grpDirectorySearch.Controls.Add(Me.txtBaseDN)
        Me.grpDirectorySearch.Location = New System.Drawing.Point(16, 120)
        Me.grpDirectorySearch.Name = "grpDirectorySearch"
        Me.grpDirectorySearch.Size = New System.Drawing.Size(467, 145)
        Me.grpDirectorySearch.TabIndex = 26
        Me.grpDirectorySearch.TabStop = False
        Me.grpDirectorySearch.Text = "Directory Search"
        '
        'nudExtLength
        '
        Me.nudExtLength.Location = New System.Drawing.Point(370, 103)
        Me.nudExtLength.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudExtLength.Name = "nudExtLength"
        Me.nudExtLength.Size = New System.Drawing.Size(49, 20)
        Me.nudExtLength.TabIndex = 35
        '
        'lblLength
        '
        Me.lblLength.AutoSize = True
        Me.lblLength.Location = New System.Drawing.Point(238, 106)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(130, 13)
        Me.lblLength.TabIndex = 33
        Me.lblLength.Text = "Internal Extension Length:"
        '
        'txtCCode
        '
        Me.txtCCode.Location = New System.Drawing.Point(370, 71)
        Me.txtCCode.Name = "txtCCode"
        Me.txtCCode.Size = New System.Drawing.Size(49, 20)
        Me.txtCCode.TabIndex = 32
        '
        'lblCCode
        '
        Me.lblCCode.AutoSize = True
        Me.lblCCode.Location = New System.Drawing.Point(238, 73)
        Me.lblCCode.Name = "lblCCode"
        Me.lblCCode.Size = New System.Drawing.Size(129, 13)
        Me.lblCCode.TabIndex = 31
        Me.lblCCode.Text = "Country Code Translation:"
        '
        'chkBaseDN
        '
        Me.chkBaseDN.AutoSize = True
        Me.chkBaseDN.Checked = True
        Me.chkBaseDN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBaseDN.Location = New System.Drawing.Point(281, 21)
        Me.chkBaseDN.Name = "chkBaseDN"
        Me.chkBaseDN.Size = New System.Drawing.Size(164, 17)
        Me.chkBaseDN.TabIndex = 30
        Me.chkBaseDN.Text = "Use default user search base"
        Me.chkBaseDN.UseVisualStyleBackColor = True
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(152, 102)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(49, 20)
        Me.txtPrefix.TabIndex = 29
        '
        'lblPrefix
        '
        Me.lblPrefix.AutoSize = True
        Me.lblPrefix.Location = New System.Drawing.Point(36, 105)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(110, 13)
        Me.lblPrefix.TabIndex = 28
        Me.lblPrefix.Text = "Phone Number Prefix:"
        '
        'lblAccessCode
        '
        Me.lblAccessCode.AutoSize = True
        Me.lblAccessCode.Location = New System.Drawing.Point(36, 74)
        Me.lblAccessCode.Name = "lblAccessCode"
        Me.lblAccessCode.Size = New System.Drawing.Size(109, 13)
        Me.lblAccessCode.TabIndex = 27
        Me.lblAccessCode.Text = "Dialout Access Code:"
        '
        'txtAccessCode
        '
        Me.txtAccessCode.Location = New System.Drawing.Point(151, 70)
        Me.txtAccessCode.Name = "txtAccessCode"
        Me.txtAccessCode.Size = New System.Drawing.Size(50, 20)
        Me.txtAccessCode.TabIndex = 26
        '
        'lblUserSearch
        '
        Me.lblUserSearch.AutoSize = True
        Me.lblUserSearch.Location = New System.Drawing.Point(16, 22)
        Me.lblUserSearch.Name = "lblUserSearch"
        Me.lblUserSearch.Size = New System.Drawing.Size(149, 13)
        Me.lblUserSearch.TabIndex = 4
        Me.lblUserSearch.Text = "User Search Base (LDAP DN)"
        '
        'txtBaseDN
        '
        Me.txtBaseDN.Enabled = False
        Me.txtBaseDN.Location = New System.Drawing.Point(19, 40)
        Me.txtBaseDN.Name = "txtBaseDN"
        Me.txtBaseDN.Size = New System.Drawing.Size(426, 20)
        Me.txtBaseDN.TabIndex = 3
        '
        'grpExchange
        '
        Me.grpExchange.Controls.Add(Me.chkSelfSigned)
        Me.grpExchange.Controls.Add(Me.lblExchVersion)
        Me.grpExchange.Controls.Add(Me.cboExchVersion)
        Me.grpExchange.Location = New System.Drawing.Point(16, 17)
        Me.grpExchange.Name = "grpExchange"
        Me.grpExchange.Size = New System.Drawing.Size(467, 88)
        Me.grpExchange.TabIndex = 22
        Me.grpExchange.TabStop = False
        Me.grpExchange.Text = "Microsoft Exchange Server Information"
        '
        'chkSelfSigned
        '
        Me.chkSelfSigned.AutoSize = True
        Me.chkSelfSigned.Checked = True
        Me.chkSelfSigned.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSelfSigned.Location = New System.Drawing.Point(249, 47)
        Me.chkSelfSigned.Name = "chkSelfSigned"
        Me.chkSelfSigned.Size = New System.Drawing.Size(213, 17)
        Me.chkSelfSigned.TabIndex = 31
        Me.chkSelfSigned.Text = "Ignore self signed exchange certificates"
        Me.chkSelfSigned.UseVisualStyleBackColor = True
        '
        'lblExchVersion
        '
        Me.lblExchVersion.AutoSize = True
        Me.lblExchVersion.Location = New System.Drawing.Point(18, 29)
        Me.lblExchVersion.Name = "lblExchVersion"
        Me.lblExchVersion.Size = New System.Drawing.Size(127, 13)
        Me.lblExchVersion.TabIndex = 30
        Me.lblExchVersion.Text = "Exchange Server Version"
        '
        'cboExchVersion
        '
        Me.cboExchVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExchVersion.FormattingEnabled = True
        Me.cboExchVersion.Items.AddRange(New Object() {"Exchange Server 2007 SP1 (or higher)", "Exchange Server 2010", "Exchange Server 2010 SP1"})
        Me.cboExchVersion.Location = New System.Drawing.Point(21, 45)
        Me.cboExchVersion.Name = "cboExchVersion"
        Me.cboExchVersion.Size = New System.Drawing.Size(218, 21)
        Me.cboExchVersion.TabIndex = 29
        '
        'tabWeb
        '
        Me.tabWeb.BackColor = System.Drawing.SystemColors.Control
        Me.tabWeb.Controls.Add(Me.grpWebServer)
        Me.tabWeb.Controls.Add(Me.grpUserAccount)
        Me.tabWeb.Location = New System.Drawing.Point(4, 22)
        Me.tabWeb.Name = "tabWeb"
        Me.tabWeb.Size = New System.Drawing.Size(501, 347)
        Me.tabWeb.TabIndex = 7
        Me.tabWeb.Text = "Web Service"
        '
        'grpWebServer
        '
        Me.grpWebServer.Controls.Add(Me.lblServiceStatus)
        Me.grpWebServer.Controls.Add(Me.lblWebStatus)
        Me.grpWebServer.Controls.Add(Me.nudPortOther)
        Me.grpWebServer.Controls.Add(Me.lblPortNumber)
        Me.grpWebServer.Controls.Add(Me.rdoPortOther)
        Me.grpWebServer.Controls.Add(Me.rdoPort8080)
        Me.grpWebServer.Controls.Add(Me.lblWebServer)
        Me.grpWebServer.Controls.Add(Me.lstIPAddress)
        Me.grpWebServer.Controls.Add(Me.btnStop)
        Me.grpWebServer.Controls.Add(Me.btnStart)
        Me.grpWebServer.Location = New System.Drawing.Point(14, 15)
        Me.grpWebServer.Name = "grpWebServer"
        Me.grpWebServer.Size = New System.Drawing.Size(472, 142)
        Me.grpWebServer.TabIndex = 1
        Me.grpWebServer.TabStop = False
        Me.grpWebServer.Text = "Web Server"
        '
        'lblServiceStatus
        '
        Me.lblServiceStatus.AutoSize = True
        Me.lblServiceStatus.Location = New System.Drawing.Point(19, 115)
        Me.lblServiceStatus.Name = "lblServiceStatus"
        Me.lblServiceStatus.Size = New System.Drawing.Size(100, 13)
        Me.lblServiceStatus.TabIndex = 8
        Me.lblServiceStatus.Text = "Web Server Status:"
        '
        'lblWebStatus
        '
        Me.lblWebStatus.AutoSize = True
        Me.lblWebStatus.Location = New System.Drawing.Point(116, 115)
        Me.lblWebStatus.Name = "lblWebStatus"
        Me.lblWebStatus.Size = New System.Drawing.Size(53, 13)
        Me.lblWebStatus.TabIndex = 7
        Me.lblWebStatus.Text = "Unknown"
        '
        'nudPortOther
        '
        Me.nudPortOther.Enabled = False
        Me.nudPortOther.Location = New System.Drawing.Point(345, 64)
        Me.nudPortOther.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudPortOther.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPortOther.Name = "nudPortOther"
        Me.nudPortOther.Size = New System.Drawing.Size(72, 20)
        Me.nudPortOther.TabIndex = 3
        Me.nudPortOther.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'lblPortNumber
        '
        Me.lblPortNumber.AutoSize = True
        Me.lblPortNumber.Location = New System.Drawing.Point(253, 25)
        Me.lblPortNumber.Name = "lblPortNumber"
        Me.lblPortNumber.Size = New System.Drawing.Size(66, 13)
        Me.lblPortNumber.TabIndex = 5
        Me.lblPortNumber.Text = "Port Number"
        '
        'rdoPortOther
        '
        Me.rdoPortOther.AutoSize = True
        Me.rdoPortOther.Location = New System.Drawing.Point(256, 64)
        Me.rdoPortOther.Name = "rdoPortOther"
        Me.rdoPortOther.Size = New System.Drawing.Size(88, 17)
        Me.rdoPortOther.TabIndex = 2
        Me.rdoPortOther.Text = "Specify Port: "
        Me.rdoPortOther.UseVisualStyleBackColor = True
        '
        'rdoPort8080
        '
        Me.rdoPort8080.AutoSize = True
        Me.rdoPort8080.Checked = True
        Me.rdoPort8080.Location = New System.Drawing.Point(256, 41)
        Me.rdoPort8080.Name = "rdoPort8080"
        Me.rdoPort8080.Size = New System.Drawing.Size(112, 17)
        Me.rdoPort8080.TabIndex = 1
        Me.rdoPort8080.TabStop = True
        Me.rdoPort8080.Text = "Port 8080 (default)"
        Me.rdoPort8080.UseVisualStyleBackColor = True
        '
        'lblWebServer
        '
        Me.lblWebServer.AutoSize = True
        Me.lblWebServer.Location = New System.Drawing.Point(18, 25)
        Me.lblWebServer.Name = "lblWebServer"
        Me.lblWebServer.Size = New System.Drawing.Size(57, 13)
        Me.lblWebServer.TabIndex = 3
        Me.lblWebServer.Text = "Specifiy IP"
        '
        'lstIPAddress
        '
        Me.lstIPAddress.CheckOnClick = True
        Me.lstIPAddress.FormattingEnabled = True
        Me.lstIPAddress.Location = New System.Drawing.Point(21, 41)
        Me.lstIPAddress.Name = "lstIPAddress"
        Me.lstIPAddress.Size = New System.Drawing.Size(207, 64)
        Me.lstIPAddress.Sorted = True
        Me.lstIPAddress.TabIndex = 0
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(341, 105)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(76, 23)
        Me.btnStop.TabIndex = 6
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Enabled = False
        Me.btnStart.Location = New System.Drawing.Point(254, 105)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 5
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'grpUserAccount
        '
        Me.grpUserAccount.Controls.Add(Me.pctWebInfo)
        Me.grpUserAccount.Controls.Add(Me.txtWebInfo)
        Me.grpUserAccount.Controls.Add(Me.txtServiceAcctDesc)
        Me.grpUserAccount.Controls.Add(Me.lblLoginName)
        Me.grpUserAccount.Controls.Add(Me.lblRePasword)
        Me.grpUserAccount.Controls.Add(Me.txtLoginName)
        Me.grpUserAccount.Controls.Add(Me.lblPassword)
        Me.grpUserAccount.Controls.Add(Me.txtPassword)
        Me.grpUserAccount.Controls.Add(Me.txtRePassword)
        Me.grpUserAccount.Controls.Add(Me.pnlWebInfo)
        Me.grpUserAccount.Location = New System.Drawing.Point(14, 163)
        Me.grpUserAccount.Name = "grpUserAccount"
        Me.grpUserAccount.Size = New System.Drawing.Size(472, 165)
        Me.grpUserAccount.TabIndex = 4
        Me.grpUserAccount.TabStop = False
        Me.grpUserAccount.Text = "Web Service Account Information"
        '
        'pctWebInfo
        '
        Me.pctWebInfo.BackColor = System.Drawing.SystemColors.Info
        Me.pctWebInfo.ErrorImage = Nothing
        Me.pctWebInfo.Image = CType(resources.GetObject("pctWebInfo.Image"), System.Drawing.Image)
        Me.pctWebInfo.Location = New System.Drawing.Point(24, 131)
        Me.pctWebInfo.Name = "pctWebInfo"
        Me.pctWebInfo.Size = New System.Drawing.Size(16, 16)
        Me.pctWebInfo.TabIndex = 9
        Me.pctWebInfo.TabStop = False
        '
        'txtWebInfo
        '
        Me.txtWebInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtWebInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtWebInfo.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtWebInfo.Location = New System.Drawing.Point(43, 133)
        Me.txtWebInfo.Name = "txtWebInfo"
        Me.txtWebInfo.ReadOnly = True
        Me.txtWebInfo.Size = New System.Drawing.Size(396, 13)
        Me.txtWebInfo.TabIndex = 8
        Me.txtWebInfo.TabStop = False
        Me.txtWebInfo.Text = "An active account with exchange impersonation enabled is required for web service" & _
            "."
        '
        'txtServiceAcctDesc
        '
        Me.txtServiceAcctDesc.BackColor = System.Drawing.SystemColors.Control
        Me.txtServiceAcctDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtServiceAcctDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtServiceAcctDesc.Location = New System.Drawing.Point(21, 68)
        Me.txtServiceAcctDesc.Multiline = True
        Me.txtServiceAcctDesc.Name = "txtServiceAcctDesc"
        Me.txtServiceAcctDesc.ReadOnly = True
        Me.txtServiceAcctDesc.Size = New System.Drawing.Size(428, 57)
        Me.txtServiceAcctDesc.TabIndex = 25
        Me.txtServiceAcctDesc.TabStop = False
        Me.txtServiceAcctDesc.Text = "Service Account Info"
        '
        'lblLoginName
        '
        Me.lblLoginName.AutoSize = True
        Me.lblLoginName.Location = New System.Drawing.Point(19, 26)
        Me.lblLoginName.Name = "lblLoginName"
        Me.lblLoginName.Size = New System.Drawing.Size(103, 13)
        Me.lblLoginName.TabIndex = 15
        Me.lblLoginName.Text = "User Account Name"
        '
        'lblRePasword
        '
        Me.lblRePasword.AutoSize = True
        Me.lblRePasword.Location = New System.Drawing.Point(342, 26)
        Me.lblRePasword.Name = "lblRePasword"
        Me.lblRePasword.Size = New System.Drawing.Size(53, 13)
        Me.lblRePasword.TabIndex = 14
        Me.lblRePasword.Text = "Password"
        '
        'txtLoginName
        '
        Me.txtLoginName.Location = New System.Drawing.Point(21, 42)
        Me.txtLoginName.Name = "txtLoginName"
        Me.txtLoginName.Size = New System.Drawing.Size(206, 20)
        Me.txtLoginName.TabIndex = 7
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(231, 26)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblPassword.TabIndex = 13
        Me.lblPassword.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(233, 42)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(106, 20)
        Me.txtPassword.TabIndex = 8
        '
        'txtRePassword
        '
        Me.txtRePassword.Enabled = False
        Me.txtRePassword.Location = New System.Drawing.Point(345, 42)
        Me.txtRePassword.Name = "txtRePassword"
        Me.txtRePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtRePassword.Size = New System.Drawing.Size(106, 20)
        Me.txtRePassword.TabIndex = 9
        '
        'pnlWebInfo
        '
        Me.pnlWebInfo.BackColor = System.Drawing.SystemColors.Info
        Me.pnlWebInfo.Location = New System.Drawing.Point(22, 127)
        Me.pnlWebInfo.Name = "pnlWebInfo"
        Me.pnlWebInfo.Size = New System.Drawing.Size(427, 24)
        Me.pnlWebInfo.TabIndex = 26
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabWeb)
        Me.tabMain.Controls.Add(Me.tabAuth)
        Me.tabMain.Controls.Add(Me.tabRooms)
        Me.tabMain.Controls.Add(Me.tabRegst)
        Me.tabMain.Controls.Add(Me.tabCisco)
        Me.tabMain.Controls.Add(Me.tabAbout)
        Me.tabMain.Location = New System.Drawing.Point(13, 13)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(509, 373)
        Me.tabMain.TabIndex = 0
        '
        'tabCisco
        '
        Me.tabCisco.Controls.Add(Me.pnlCisco)
        Me.tabCisco.Controls.Add(Me.txtCiscoInfo)
        Me.tabCisco.Controls.Add(Me.txtWelcome)
        Me.tabCisco.Controls.Add(Me.pctCLI)
        Me.tabCisco.Controls.Add(Me.pnlCiscoInfo)
        Me.tabCisco.Controls.Add(Me.lnkHelp)
        Me.tabCisco.Location = New System.Drawing.Point(4, 22)
        Me.tabCisco.Name = "tabCisco"
        Me.tabCisco.Size = New System.Drawing.Size(501, 347)
        Me.tabCisco.TabIndex = 6
        Me.tabCisco.Text = "Cisco"
        Me.tabCisco.UseVisualStyleBackColor = True
        '
        'pnlCisco
        '
        Me.pnlCisco.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCisco.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlCisco.Controls.Add(Me.pctRoomProfile)
        Me.pnlCisco.Controls.Add(Me.lblRoomProfile)
        Me.pnlCisco.Controls.Add(Me.urlRoomProfile)
        Me.pnlCisco.Controls.Add(Me.urlServices)
        Me.pnlCisco.Controls.Add(Me.urlRoomCalendar)
        Me.pnlCisco.Controls.Add(Me.urlDirectory)
        Me.pnlCisco.Controls.Add(Me.urlViewVoice)
        Me.pnlCisco.Controls.Add(Me.pctRoom)
        Me.pnlCisco.Controls.Add(Me.lblRoom)
        Me.pnlCisco.Controls.Add(Me.lblServicesMenu)
        Me.pnlCisco.Controls.Add(Me.lblDirectory)
        Me.pnlCisco.Controls.Add(Me.pctServiceMenu)
        Me.pnlCisco.Controls.Add(Me.pctDirectory)
        Me.pnlCisco.Controls.Add(Me.pctNorviFen)
        Me.pnlCisco.Controls.Add(Me.lblViewVoice)
        Me.pnlCisco.Location = New System.Drawing.Point(13, 58)
        Me.pnlCisco.Name = "pnlCisco"
        Me.pnlCisco.Size = New System.Drawing.Size(472, 211)
        Me.pnlCisco.TabIndex = 52
        '
        'pctRoomProfile
        '
        Me.pctRoomProfile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctRoomProfile.Image = CType(resources.GetObject("pctRoomProfile.Image"), System.Drawing.Image)
        Me.pctRoomProfile.Location = New System.Drawing.Point(9, 187)
        Me.pctRoomProfile.Name = "pctRoomProfile"
        Me.pctRoomProfile.Size = New System.Drawing.Size(16, 16)
        Me.pctRoomProfile.TabIndex = 78
        Me.pctRoomProfile.TabStop = False
        '
        'lblRoomProfile
        '
        Me.lblRoomProfile.AutoSize = True
        Me.lblRoomProfile.Location = New System.Drawing.Point(4, 171)
        Me.lblRoomProfile.Name = "lblRoomProfile"
        Me.lblRoomProfile.Size = New System.Drawing.Size(188, 13)
        Me.lblRoomProfile.TabIndex = 77
        Me.lblRoomProfile.Text = "Phone Profile Room Calendar (url idel) "
        '
        'urlRoomProfile
        '
        Me.urlRoomProfile.BackColor = System.Drawing.SystemColors.Control
        Me.urlRoomProfile.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.urlRoomProfile.Location = New System.Drawing.Point(29, 187)
        Me.urlRoomProfile.Name = "urlRoomProfile"
        Me.urlRoomProfile.ReadOnly = True
        Me.urlRoomProfile.Size = New System.Drawing.Size(429, 13)
        Me.urlRoomProfile.TabIndex = 76
        Me.urlRoomProfile.Text = "http://<ip address>:<port>/room.aspx?id=<insert room id>"
        '
        'urlServices
        '
        Me.urlServices.BackColor = System.Drawing.SystemColors.Control
        Me.urlServices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.urlServices.Location = New System.Drawing.Point(29, 105)
        Me.urlServices.Name = "urlServices"
        Me.urlServices.ReadOnly = True
        Me.urlServices.Size = New System.Drawing.Size(429, 13)
        Me.urlServices.TabIndex = 67
        Me.urlServices.Text = "http://<ip address>:<port>/services.aspx"
        '
        'urlRoomCalendar
        '
        Me.urlRoomCalendar.BackColor = System.Drawing.SystemColors.Control
        Me.urlRoomCalendar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.urlRoomCalendar.Location = New System.Drawing.Point(29, 146)
        Me.urlRoomCalendar.Name = "urlRoomCalendar"
        Me.urlRoomCalendar.ReadOnly = True
        Me.urlRoomCalendar.Size = New System.Drawing.Size(429, 13)
        Me.urlRoomCalendar.TabIndex = 66
        Me.urlRoomCalendar.Text = "http://<ip address>:<port>/room.aspx"
        '
        'urlDirectory
        '
        Me.urlDirectory.BackColor = System.Drawing.SystemColors.Control
        Me.urlDirectory.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.urlDirectory.Location = New System.Drawing.Point(28, 65)
        Me.urlDirectory.Name = "urlDirectory"
        Me.urlDirectory.ReadOnly = True
        Me.urlDirectory.Size = New System.Drawing.Size(430, 13)
        Me.urlDirectory.TabIndex = 65
        Me.urlDirectory.Text = "http://<ip address>:<port>/directory.aspx"
        '
        'urlViewVoice
        '
        Me.urlViewVoice.BackColor = System.Drawing.SystemColors.Control
        Me.urlViewVoice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.urlViewVoice.Location = New System.Drawing.Point(28, 23)
        Me.urlViewVoice.Name = "urlViewVoice"
        Me.urlViewVoice.ReadOnly = True
        Me.urlViewVoice.Size = New System.Drawing.Size(430, 13)
        Me.urlViewVoice.TabIndex = 64
        Me.urlViewVoice.Text = "http://<ip address>:<port>/viewmail.aspx"
        '
        'pctRoom
        '
        Me.pctRoom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctRoom.Image = CType(resources.GetObject("pctRoom.Image"), System.Drawing.Image)
        Me.pctRoom.Location = New System.Drawing.Point(9, 146)
        Me.pctRoom.Name = "pctRoom"
        Me.pctRoom.Size = New System.Drawing.Size(16, 16)
        Me.pctRoom.TabIndex = 75
        Me.pctRoom.TabStop = False
        '
        'lblRoom
        '
        Me.lblRoom.AutoSize = True
        Me.lblRoom.Location = New System.Drawing.Point(4, 130)
        Me.lblRoom.Name = "lblRoom"
        Me.lblRoom.Size = New System.Drawing.Size(122, 13)
        Me.lblRoom.TabIndex = 74
        Me.lblRoom.Text = "Room Calendar (url idel) "
        '
        'lblServicesMenu
        '
        Me.lblServicesMenu.AutoSize = True
        Me.lblServicesMenu.Location = New System.Drawing.Point(4, 89)
        Me.lblServicesMenu.Name = "lblServicesMenu"
        Me.lblServicesMenu.Size = New System.Drawing.Size(140, 13)
        Me.lblServicesMenu.TabIndex = 73
        Me.lblServicesMenu.Text = "Services Menu (url services)"
        '
        'lblDirectory
        '
        Me.lblDirectory.AutoSize = True
        Me.lblDirectory.Location = New System.Drawing.Point(4, 48)
        Me.lblDirectory.Name = "lblDirectory"
        Me.lblDirectory.Size = New System.Drawing.Size(157, 13)
        Me.lblDirectory.TabIndex = 72
        Me.lblDirectory.Text = "Directory Search (url directories)"
        '
        'pctServiceMenu
        '
        Me.pctServiceMenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctServiceMenu.Image = CType(resources.GetObject("pctServiceMenu.Image"), System.Drawing.Image)
        Me.pctServiceMenu.Location = New System.Drawing.Point(9, 105)
        Me.pctServiceMenu.Name = "pctServiceMenu"
        Me.pctServiceMenu.Size = New System.Drawing.Size(16, 16)
        Me.pctServiceMenu.TabIndex = 71
        Me.pctServiceMenu.TabStop = False
        '
        'pctDirectory
        '
        Me.pctDirectory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctDirectory.Image = CType(resources.GetObject("pctDirectory.Image"), System.Drawing.Image)
        Me.pctDirectory.Location = New System.Drawing.Point(9, 65)
        Me.pctDirectory.Name = "pctDirectory"
        Me.pctDirectory.Size = New System.Drawing.Size(16, 16)
        Me.pctDirectory.TabIndex = 70
        Me.pctDirectory.TabStop = False
        '
        'pctNorviFen
        '
        Me.pctNorviFen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctNorviFen.Image = CType(resources.GetObject("pctNorviFen.Image"), System.Drawing.Image)
        Me.pctNorviFen.Location = New System.Drawing.Point(9, 23)
        Me.pctNorviFen.Name = "pctNorviFen"
        Me.pctNorviFen.Size = New System.Drawing.Size(16, 16)
        Me.pctNorviFen.TabIndex = 69
        Me.pctNorviFen.TabStop = False
        '
        'lblViewVoice
        '
        Me.lblViewVoice.AutoSize = True
        Me.lblViewVoice.Location = New System.Drawing.Point(4, 5)
        Me.lblViewVoice.Name = "lblViewVoice"
        Me.lblViewVoice.Size = New System.Drawing.Size(130, 13)
        Me.lblViewVoice.TabIndex = 68
        Me.lblViewVoice.Text = "View Voice (url messages)"
        '
        'txtCiscoInfo
        '
        Me.txtCiscoInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtCiscoInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCiscoInfo.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtCiscoInfo.Location = New System.Drawing.Point(37, 312)
        Me.txtCiscoInfo.Name = "txtCiscoInfo"
        Me.txtCiscoInfo.ReadOnly = True
        Me.txtCiscoInfo.Size = New System.Drawing.Size(433, 13)
        Me.txtCiscoInfo.TabIndex = 49
        Me.txtCiscoInfo.TabStop = False
        Me.txtCiscoInfo.Text = "Cisco CLI commands require Control-V is entered before the ""?"" otherwise help is d" & _
            "isplayed. "
        '
        'txtWelcome
        '
        Me.txtWelcome.BackColor = System.Drawing.SystemColors.Control
        Me.txtWelcome.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtWelcome.Location = New System.Drawing.Point(13, 11)
        Me.txtWelcome.Multiline = True
        Me.txtWelcome.Name = "txtWelcome"
        Me.txtWelcome.ReadOnly = True
        Me.txtWelcome.Size = New System.Drawing.Size(473, 41)
        Me.txtWelcome.TabIndex = 24
        Me.txtWelcome.TabStop = False
        Me.txtWelcome.Text = "NorviFen allows the seamless integration between Cisco IP phones and Microsoft " & _
            "Exchange Server.  Get started by copy and pasting the following urls into Cisco " & _
            "Unified Communications Manager."
        '
        'pctCLI
        '
        Me.pctCLI.BackColor = System.Drawing.SystemColors.Info
        Me.pctCLI.ErrorImage = Nothing
        Me.pctCLI.Image = CType(resources.GetObject("pctCLI.Image"), System.Drawing.Image)
        Me.pctCLI.Location = New System.Drawing.Point(18, 310)
        Me.pctCLI.Name = "pctCLI"
        Me.pctCLI.Size = New System.Drawing.Size(16, 16)
        Me.pctCLI.TabIndex = 50
        Me.pctCLI.TabStop = False
        '
        'pnlCiscoInfo
        '
        Me.pnlCiscoInfo.BackColor = System.Drawing.SystemColors.Info
        Me.pnlCiscoInfo.Location = New System.Drawing.Point(13, 306)
        Me.pnlCiscoInfo.Name = "pnlCiscoInfo"
        Me.pnlCiscoInfo.Size = New System.Drawing.Size(472, 24)
        Me.pnlCiscoInfo.TabIndex = 51
        '
        'lnkHelp
        '
        Me.lnkHelp.AutoSize = True
        Me.lnkHelp.Location = New System.Drawing.Point(14, 280)
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Size = New System.Drawing.Size(294, 13)
        Me.lnkHelp.TabIndex = 48
        Me.lnkHelp.TabStop = True
        Me.lnkHelp.Text = "Having trouble configuring unified communications manager?"
        '
        'frmMgmtTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(534, 424)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmtTool"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMgmtTool"
        Me.tabAbout.ResumeLayout(False)
        Me.tabAbout.PerformLayout()
        Me.grpLicense.ResumeLayout(False)
        Me.grpLicense.PerformLayout()
        Me.tabRegst.ResumeLayout(False)
        Me.grpDevices.ResumeLayout(False)
        Me.grpDevices.PerformLayout()
        Me.tabRooms.ResumeLayout(False)
        Me.grpRooms.ResumeLayout(False)
        Me.grpRooms.PerformLayout()
        CType(Me.pctRoomInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAuth.ResumeLayout(False)
        Me.grpLogging.ResumeLayout(False)
        Me.grpLogging.PerformLayout()
        Me.grpDirectorySearch.ResumeLayout(False)
        Me.grpDirectorySearch.PerformLayout()
        CType(Me.nudExtLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExchange.ResumeLayout(False)
        Me.grpExchange.PerformLayout()
        Me.tabWeb.ResumeLayout(False)
        Me.grpWebServer.ResumeLayout(False)
        Me.grpWebServer.PerformLayout()
        CType(Me.nudPortOther, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpUserAccount.ResumeLayout(False)
        Me.grpUserAccount.PerformLayout()
        CType(Me.pctWebInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.tabCisco.ResumeLayout(False)
        Me.tabCisco.PerformLayout()
        Me.pnlCisco.ResumeLayout(False)
        Me.pnlCisco.PerformLayout()
        CType(Me.pctRoomProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctRoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctServiceMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctDirectory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctNorviFen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctCLI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents tabAbout As System.Windows.Forms.TabPage
    Friend WithEvents grpLicense As System.Windows.Forms.GroupBox
    Friend WithEvents lblLicenseStatus As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents lblLicenseKey As System.Windows.Forms.Label
    Friend WithEvents lblLicenseName As System.Windows.Forms.Label
    Friend WithEvents txtLicenseName As System.Windows.Forms.TextBox
    Friend WithEvents txtLicenseStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents tabRegst As System.Windows.Forms.TabPage
    Friend WithEvents grpDevices As System.Windows.Forms.GroupBox
    Friend WithEvents lblAutoNote As System.Windows.Forms.Label
    Friend WithEvents cboAutoField As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutoRegister As System.Windows.Forms.CheckBox
    Friend WithEvents lblDeviceMB As System.Windows.Forms.Label
    Friend WithEvents lblDeviceName As System.Windows.Forms.Label
    Friend WithEvents txtDeviceMB As System.Windows.Forms.TextBox
    Friend WithEvents btnDeviceRemove As System.Windows.Forms.Button
    Friend WithEvents btnDeviceAdd As System.Windows.Forms.Button
    Friend WithEvents txtDeviceName As System.Windows.Forms.TextBox
    Friend WithEvents lsvDevice As System.Windows.Forms.ListView
    Friend WithEvents tabRooms As System.Windows.Forms.TabPage
    Friend WithEvents grpRooms As System.Windows.Forms.GroupBox
    Friend WithEvents pctRoomInfo As System.Windows.Forms.PictureBox
    Friend WithEvents txtRoomsInfo As System.Windows.Forms.TextBox
    Friend WithEvents pnlRoomsInfo As System.Windows.Forms.Panel
    Friend WithEvents lblRoomEmail As System.Windows.Forms.Label
    Friend WithEvents btnRoomCopyLink As System.Windows.Forms.Button
    Friend WithEvents btnRoomRemove As System.Windows.Forms.Button
    Friend WithEvents btnRoomAdd As System.Windows.Forms.Button
    Friend WithEvents txtRoomMB As System.Windows.Forms.TextBox
    Friend WithEvents lsvRoom As System.Windows.Forms.ListView
    Friend WithEvents tabAuth As System.Windows.Forms.TabPage
    Friend WithEvents grpLogging As System.Windows.Forms.GroupBox
    Friend WithEvents btnEventViewer As System.Windows.Forms.Button
    Friend WithEvents chkLogging As System.Windows.Forms.CheckBox
    Friend WithEvents grpDirectorySearch As System.Windows.Forms.GroupBox
    Friend WithEvents chkBaseDN As System.Windows.Forms.CheckBox
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblPrefix As System.Windows.Forms.Label
    Friend WithEvents lblAccessCode As System.Windows.Forms.Label
    Friend WithEvents txtAccessCode As System.Windows.Forms.TextBox
    Friend WithEvents lblUserSearch As System.Windows.Forms.Label
    Friend WithEvents txtBaseDN As System.Windows.Forms.TextBox
    Friend WithEvents grpExchange As System.Windows.Forms.GroupBox
    Friend WithEvents chkSelfSigned As System.Windows.Forms.CheckBox
    Friend WithEvents lblExchVersion As System.Windows.Forms.Label
    Friend WithEvents cboExchVersion As System.Windows.Forms.ComboBox
    Friend WithEvents tabWeb As System.Windows.Forms.TabPage
    Friend WithEvents grpWebServer As System.Windows.Forms.GroupBox
    Friend WithEvents lblServiceStatus As System.Windows.Forms.Label
    Friend WithEvents lblWebStatus As System.Windows.Forms.Label
    Friend WithEvents nudPortOther As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPortNumber As System.Windows.Forms.Label
    Friend WithEvents rdoPortOther As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPort8080 As System.Windows.Forms.RadioButton
    Friend WithEvents lblWebServer As System.Windows.Forms.Label
    Friend WithEvents lstIPAddress As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents grpUserAccount As System.Windows.Forms.GroupBox
    Friend WithEvents pctWebInfo As System.Windows.Forms.PictureBox
    Friend WithEvents txtWebInfo As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceAcctDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblLoginName As System.Windows.Forms.Label
    Friend WithEvents lblRePasword As System.Windows.Forms.Label
    Friend WithEvents txtLoginName As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtRePassword As System.Windows.Forms.MaskedTextBox
    Friend WithEvents pnlWebInfo As System.Windows.Forms.Panel
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents txtCCode As System.Windows.Forms.TextBox
    Friend WithEvents lblCCode As System.Windows.Forms.Label
    Friend WithEvents tabCisco As System.Windows.Forms.TabPage
    Friend WithEvents pnlCisco As System.Windows.Forms.Panel
    Friend WithEvents pctRoomProfile As System.Windows.Forms.PictureBox
    Friend WithEvents lblRoomProfile As System.Windows.Forms.Label
    Friend WithEvents urlRoomProfile As System.Windows.Forms.TextBox
    Friend WithEvents urlServices As System.Windows.Forms.TextBox
    Friend WithEvents urlRoomCalendar As System.Windows.Forms.TextBox
    Friend WithEvents urlDirectory As System.Windows.Forms.TextBox
    Friend WithEvents urlViewVoice As System.Windows.Forms.TextBox
    Friend WithEvents pctRoom As System.Windows.Forms.PictureBox
    Friend WithEvents lblRoom As System.Windows.Forms.Label
    Friend WithEvents lblServicesMenu As System.Windows.Forms.Label
    Friend WithEvents lblDirectory As System.Windows.Forms.Label
    Friend WithEvents pctServiceMenu As System.Windows.Forms.PictureBox
    Friend WithEvents pctDirectory As System.Windows.Forms.PictureBox
    Friend WithEvents pctNorviFen As System.Windows.Forms.PictureBox
    Friend WithEvents lblViewVoice As System.Windows.Forms.Label
    Friend WithEvents txtCiscoInfo As System.Windows.Forms.TextBox
    Friend WithEvents txtWelcome As System.Windows.Forms.TextBox
    Friend WithEvents pctCLI As System.Windows.Forms.PictureBox
    Friend WithEvents pnlCiscoInfo As System.Windows.Forms.Panel
    Friend WithEvents lnkHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents txtAbout As System.Windows.Forms.TextBox
    Friend WithEvents nudExtLength As System.Windows.Forms.NumericUpDown

End Class
