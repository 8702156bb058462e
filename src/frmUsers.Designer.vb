<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsers
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container()
        Me.tabUserMain = New TabControl()
        Me.tabUserEdit = New TabPage()
        Me.Panel1 = New Panel()
        Me.GroupBox1 = New GroupBox()
        Me.lblFirstName = New Label()
        Me.txtFirstName = New TextBox()
        Me.lblMI = New Label()
        Me.txtMI = New TextBox()
        Me.lblLastName = New Label()
        Me.txtLastName = New TextBox()
        Me.lblEmployeeID = New Label()
        Me.txtEmployeeID = New TextBox()
        Me.Label21 = New Label()
        Me.txtEmpJobTitle = New TextBox()
        Me.lblCompany = New Label()
        Me.cboCompanies = New ComboBox()
        Me.lblGender = New Label()
        Me.cboGender = New ComboBox()
        Me.lblUserProfile = New Label()
        Me.cboUserProfiles = New ComboBox()
        Me.lblUserStartDate = New Label()
        Me.dtpUserStartDate = New DateTimePicker()
        Me.lblUserEndDate = New Label()
        Me.dtpUserEndDate = New DateTimePicker()
        Me.lblEmpEmail = New Label()
        Me.txtEmpEmail = New TextBox()
        Me.lblEmpPhone = New Label()
        Me.txtEmpPhone = New TextBox()
        Me.lblEmpCellPhone = New Label()
        Me.txtEmpCellPhone = New TextBox()
        Me.lblEmpAddress1 = New Label()
        Me.txtEmpAddress1 = New TextBox()
        Me.lblEmpAddress2 = New Label()
        Me.txtEmpAddress2 = New TextBox()
        Me.lblEmpCity = New Label()
        Me.txtEmpCity = New TextBox()
        Me.lblEmpState = New Label()
        Me.txtEmpState = New TextBox()
        Me.lblEmpZipcode = New Label()
        Me.txtEmpZipcode = New TextBox()
        Me.lblEmpHostName = New Label()
        Me.txtEmpHostName = New TextBox()
        Me.chkUserIsVisitor = New CheckBox()
        Me.chkUserIsHost = New CheckBox()
        Me.grbUserWatchList = New GroupBox()
        Me.cboUserWatchList = New ComboBox()
        Me.grbLastAccess = New GroupBox()
        Me.lblCurrentZone = New Label()
        Me.cboCurrentZone = New ComboBox()
        Me.lblUserCurrentZoneTimestamp = New Label()
        Me.lblUserLastSeenReader = New Label()
        Me.lblUserLastFormFieldResponse = New Label()
        Me.btnViewLogin = New Button()
        Me.btnViewEmpHistory = New Button()
        Me.cboUserClientSettings = New ComboBox()
        Me.tabUserImageAndFP = New TabControl()
        Me.tabUserPicture = New TabPage()
        Me.picEmp = New PictureBox()
        Me.pnlImageCapture = New Panel()
        Me.btnPicChange = New Button()
        Me.tabUserFinger = New TabPage()
        Me.picFP1 = New PictureBox()
        Me.txtFp1ID = New TextBox()
        Me.btnPrevFP = New Button()
        Me.btnNextFP = New Button()
        Me.btnEnroll = New Button()
        Me.btnVerify = New Button()
        Me.btnDeleteFp = New Button()
        Me.tabUserBadges = New TabPage()
        Me.pnlUserBadges = New Panel()
        Me.dgvBadges = New DataGridView()
        Me.pnlUserBadgesTop = New Panel()
        Me.btnAddBadge = New Button()
        Me.lblUserBadgeCount = New Label()
        Me.pnlNewUserBadge = New Panel()
        Me.lblNewUserBadgeNo = New Label()
        Me.txtNewUserBadgeNo = New TextBox()
        Me.lblNewBadgeFacilityCode = New Label()
        Me.nudNewBadgeFacilityCode = New NumericUpDown()
        Me.btnSaveNewBadge = New Button()
        Me.btnCancelNewBadge = New Button()
        Me.tabUserAccess = New TabPage()
        Me.tabSubPermissions = New TabControl()
        Me.tabGroups = New TabPage()
        Me.splGroupsUsers = New SplitContainer()
        Me.lstGroupsUsers = New ListBox()
        Me.Label119 = New Label()
        Me.lstGroupsUsersSelected = New ListBox()
        Me.Label118 = New Label()
        Me.Panel22 = New Panel()
        Me.Label173 = New Label()
        Me.btnGroupsUsersAdd = New Button()
        Me.Label172 = New Label()
        Me.btnGroupsUsersRemove = New Button()
        Me.tabZones = New TabPage()
        Me.SplitContainer1 = New SplitContainer()
        Me.SplitContainer2 = New SplitContainer()
        Me.lstZones = New ListBox()
        Me.Label1 = New Label()
        Me.lstUsersZonesTimezones = New ListBox()
        Me.Label70 = New Label()
        Me.lstUsersZonesSelected = New ListBox()
        Me.Label2 = New Label()
        Me.Panel2 = New Panel()
        Me.Label8 = New Label()
        Me.btnUsersZonesAdd = New Button()
        Me.Label9 = New Label()
        Me.btnUsersZonesRemove = New Button()
        Me.cboUserZone = New ComboBox()
        Me.cboUserTimezone = New ComboBox()
        Me.dgvUsersZones = New DataGridView()
        Me.tabTimezones = New TabPage()
        Me.SplitContainer4 = New SplitContainer()
        Me.lstTimezones = New ListBox()
        Me.Label10 = New Label()
        Me.lstUserTimezonesSelected = New ListBox()
        Me.Label11 = New Label()
        Me.Panel3 = New Panel()
        Me.Label12 = New Label()
        Me.btnUserTimezonesAdd = New Button()
        Me.Label13 = New Label()
        Me.btnUserTimezonesRemove = New Button()
        Me.dgvUsersTimezones = New DataGridView()
        Me.tabVehicleTypes = New TabPage()
        Me.SplitContainer5 = New SplitContainer()
        Me.lstVehicleTypes = New ListBox()
        Me.Label17 = New Label()
        Me.lstUserVehicleTypesSelected = New ListBox()
        Me.Label18 = New Label()
        Me.Panel4 = New Panel()
        Me.Label19 = New Label()
        Me.btnUserVehicleTypesAdd = New Button()
        Me.Label20 = New Label()
        Me.btnUserVehicleTypesRemove = New Button()
        Me.tabUserUDFs = New TabPage()
        Me.dgvUserUDFs = New DataGridView()
        Me.MonthCalendarSelector = New Panel()
        Me.monthCalUserUDF = New MonthCalendar()
        Me.colBadgeNo = New DataGridViewTextBoxColumn()
        Me.colFacilityCode = New DataGridViewTextBoxColumn()
        Me.colBadgeType = New DataGridViewTextBoxColumn()
        Me.colUDFName = New DataGridViewTextBoxColumn()
        Me.colUDFValue = New DataGridViewTextBoxColumn()
        Me.cmsBadges = New ContextMenuStrip(Me.components)
        Me.ClearPrintSettingsToolStripMenuItem = New ToolStripMenuItem()
        Me.tabUserMain.SuspendLayout()
        Me.tabUserEdit.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grbUserWatchList.SuspendLayout()
        Me.grbLastAccess.SuspendLayout()
        Me.tabUserImageAndFP.SuspendLayout()
        Me.tabUserPicture.SuspendLayout()
        Me.pnlImageCapture.SuspendLayout()
        Me.tabUserFinger.SuspendLayout()
        Me.tabUserBadges.SuspendLayout()
        Me.pnlUserBadges.SuspendLayout()
        Me.pnlUserBadgesTop.SuspendLayout()
        Me.pnlNewUserBadge.SuspendLayout()
        Me.tabUserAccess.SuspendLayout()
        Me.tabSubPermissions.SuspendLayout()
        Me.tabGroups.SuspendLayout()
        Me.splGroupsUsers.Panel1.SuspendLayout()
        Me.splGroupsUsers.Panel2.SuspendLayout()
        Me.splGroupsUsers.SuspendLayout()
        Me.Panel22.SuspendLayout()
        Me.tabZones.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tabTimezones.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tabVehicleTypes.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.tabUserUDFs.SuspendLayout()
        Me.MonthCalendarSelector.SuspendLayout()
        CType(Me.dgvBadges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvUserUDFs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNewBadgeFacilityCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsBadges.SuspendLayout()
        Me.SuspendLayout()
        ' tabUserMain
        Me.tabUserMain.Controls.Add(Me.tabUserEdit)
        Me.tabUserMain.Controls.Add(Me.tabUserBadges)
        Me.tabUserMain.Controls.Add(Me.tabUserAccess)
        Me.tabUserMain.Controls.Add(Me.tabUserUDFs)
        Me.tabUserMain.Dock = DockStyle.Fill
        Me.tabUserMain.Name = "tabUserMain"
        Me.tabUserMain.SelectedIndex = 0
        ' tabUserEdit
        Me.tabUserEdit.Controls.Add(Me.Panel1)
        Me.tabUserEdit.Text = "User"
        Me.tabUserEdit.UseVisualStyleBackColor = True
        Me.tabUserEdit.Name = "tabUserEdit"
        ' Panel1
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.grbUserWatchList)
        Me.Panel1.Controls.Add(Me.grbLastAccess)
        Me.Panel1.Controls.Add(Me.btnViewLogin)
        Me.Panel1.Controls.Add(Me.btnViewEmpHistory)
        Me.Panel1.Controls.Add(Me.cboUserClientSettings)
        Me.Panel1.Controls.Add(Me.tabUserImageAndFP)
        Me.Panel1.Dock = DockStyle.Fill
        Me.Panel1.AutoScroll = True
        Me.Panel1.Name = "Panel1"
        ' GroupBox1
        Me.GroupBox1.Controls.Add(Me.lblFirstName)
        Me.GroupBox1.Controls.Add(Me.txtFirstName)
        Me.GroupBox1.Controls.Add(Me.lblMI)
        Me.GroupBox1.Controls.Add(Me.txtMI)
        Me.GroupBox1.Controls.Add(Me.lblLastName)
        Me.GroupBox1.Controls.Add(Me.txtLastName)
        Me.GroupBox1.Controls.Add(Me.lblEmployeeID)
        Me.GroupBox1.Controls.Add(Me.txtEmployeeID)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.txtEmpJobTitle)
        Me.GroupBox1.Controls.Add(Me.lblCompany)
        Me.GroupBox1.Controls.Add(Me.cboCompanies)
        Me.GroupBox1.Controls.Add(Me.lblGender)
        Me.GroupBox1.Controls.Add(Me.cboGender)
        Me.GroupBox1.Controls.Add(Me.lblUserProfile)
        Me.GroupBox1.Controls.Add(Me.cboUserProfiles)
        Me.GroupBox1.Controls.Add(Me.lblUserStartDate)
        Me.GroupBox1.Controls.Add(Me.dtpUserStartDate)
        Me.GroupBox1.Controls.Add(Me.lblUserEndDate)
        Me.GroupBox1.Controls.Add(Me.dtpUserEndDate)
        Me.GroupBox1.Controls.Add(Me.lblEmpEmail)
        Me.GroupBox1.Controls.Add(Me.txtEmpEmail)
        Me.GroupBox1.Controls.Add(Me.lblEmpPhone)
        Me.GroupBox1.Controls.Add(Me.txtEmpPhone)
        Me.GroupBox1.Controls.Add(Me.lblEmpCellPhone)
        Me.GroupBox1.Controls.Add(Me.txtEmpCellPhone)
        Me.GroupBox1.Controls.Add(Me.lblEmpAddress1)
        Me.GroupBox1.Controls.Add(Me.txtEmpAddress1)
        Me.GroupBox1.Controls.Add(Me.lblEmpAddress2)
        Me.GroupBox1.Controls.Add(Me.txtEmpAddress2)
        Me.GroupBox1.Controls.Add(Me.lblEmpCity)
        Me.GroupBox1.Controls.Add(Me.txtEmpCity)
        Me.GroupBox1.Controls.Add(Me.lblEmpState)
        Me.GroupBox1.Controls.Add(Me.txtEmpState)
        Me.GroupBox1.Controls.Add(Me.lblEmpZipcode)
        Me.GroupBox1.Controls.Add(Me.txtEmpZipcode)
        Me.GroupBox1.Controls.Add(Me.lblEmpHostName)
        Me.GroupBox1.Controls.Add(Me.txtEmpHostName)
        Me.GroupBox1.Controls.Add(Me.chkUserIsVisitor)
        Me.GroupBox1.Controls.Add(Me.chkUserIsHost)
        Me.GroupBox1.Location = New Point(8, 4)
        Me.GroupBox1.Size = New Size(600, 316)
        Me.GroupBox1.Text = "Details"
        Me.GroupBox1.Name = "GroupBox1"
        ' lblFirstName
        Me.lblFirstName.AutoSize = True
        Me.lblFirstName.Location = New Point(10, 25)
        Me.lblFirstName.Text = "First Name"
        Me.lblFirstName.Name = "lblFirstName"
        ' txtFirstName
        Me.txtFirstName.Location = New Point(110, 22)
        Me.txtFirstName.Size = New Size(180, 22)
        Me.txtFirstName.Name = "txtFirstName"
        ' lblMI
        Me.lblMI.AutoSize = True
        Me.lblMI.Location = New Point(10, 53)
        Me.lblMI.Text = "MI"
        Me.lblMI.Name = "lblMI"
        ' txtMI
        Me.txtMI.Location = New Point(110, 50)
        Me.txtMI.Size = New Size(180, 22)
        Me.txtMI.Name = "txtMI"
        ' lblLastName
        Me.lblLastName.AutoSize = True
        Me.lblLastName.Location = New Point(10, 81)
        Me.lblLastName.Text = "Last Name"
        Me.lblLastName.Name = "lblLastName"
        ' txtLastName
        Me.txtLastName.Location = New Point(110, 78)
        Me.txtLastName.Size = New Size(180, 22)
        Me.txtLastName.Name = "txtLastName"
        ' lblEmployeeID
        Me.lblEmployeeID.AutoSize = True
        Me.lblEmployeeID.Location = New Point(10, 109)
        Me.lblEmployeeID.Text = "Employee No."
        Me.lblEmployeeID.Name = "lblEmployeeID"
        ' txtEmployeeID
        Me.txtEmployeeID.Location = New Point(110, 106)
        Me.txtEmployeeID.Size = New Size(180, 22)
        Me.txtEmployeeID.Name = "txtEmployeeID"
        ' Label21
        Me.Label21.AutoSize = True
        Me.Label21.Location = New Point(10, 137)
        Me.Label21.Text = "Job Title"
        Me.Label21.Name = "Label21"
        ' txtEmpJobTitle
        Me.txtEmpJobTitle.Location = New Point(110, 134)
        Me.txtEmpJobTitle.Size = New Size(180, 22)
        Me.txtEmpJobTitle.Name = "txtEmpJobTitle"
        ' lblCompany
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Location = New Point(10, 165)
        Me.lblCompany.Text = "Company"
        Me.lblCompany.Name = "lblCompany"
        ' cboCompanies
        Me.cboCompanies.Location = New Point(110, 162)
        Me.cboCompanies.Size = New Size(180, 22)
        Me.cboCompanies.Name = "cboCompanies"
        Me.cboCompanies.DropDownStyle = ComboBoxStyle.DropDownList
        ' lblGender
        Me.lblGender.AutoSize = True
        Me.lblGender.Location = New Point(10, 193)
        Me.lblGender.Text = "Gender"
        Me.lblGender.Name = "lblGender"
        ' cboGender
        Me.cboGender.Location = New Point(110, 190)
        Me.cboGender.Size = New Size(180, 22)
        Me.cboGender.Name = "cboGender"
        Me.cboGender.DropDownStyle = ComboBoxStyle.DropDownList
        ' lblUserProfile
        Me.lblUserProfile.AutoSize = True
        Me.lblUserProfile.Location = New Point(10, 221)
        Me.lblUserProfile.Text = "Profile"
        Me.lblUserProfile.Name = "lblUserProfile"
        ' cboUserProfiles
        Me.cboUserProfiles.Location = New Point(110, 218)
        Me.cboUserProfiles.Size = New Size(180, 22)
        Me.cboUserProfiles.Name = "cboUserProfiles"
        Me.cboUserProfiles.DropDownStyle = ComboBoxStyle.DropDownList
        ' lblUserStartDate
        Me.lblUserStartDate.AutoSize = True
        Me.lblUserStartDate.Location = New Point(10, 249)
        Me.lblUserStartDate.Text = "Start Date"
        Me.lblUserStartDate.Name = "lblUserStartDate"
        ' dtpUserStartDate
        Me.dtpUserStartDate.Location = New Point(110, 246)
        Me.dtpUserStartDate.Size = New Size(180, 22)
        Me.dtpUserStartDate.Name = "dtpUserStartDate"
        Me.dtpUserStartDate.Format = DateTimePickerFormat.Custom
        Me.dtpUserStartDate.CustomFormat = " "
        Me.dtpUserStartDate.ShowCheckBox = True
        Me.dtpUserStartDate.Checked = False
        ' lblUserEndDate
        Me.lblUserEndDate.AutoSize = True
        Me.lblUserEndDate.Location = New Point(10, 277)
        Me.lblUserEndDate.Text = "End Date"
        Me.lblUserEndDate.Name = "lblUserEndDate"
        ' dtpUserEndDate
        Me.dtpUserEndDate.Location = New Point(110, 274)
        Me.dtpUserEndDate.Size = New Size(180, 22)
        Me.dtpUserEndDate.Name = "dtpUserEndDate"
        Me.dtpUserEndDate.Format = DateTimePickerFormat.Custom
        Me.dtpUserEndDate.CustomFormat = " "
        Me.dtpUserEndDate.ShowCheckBox = True
        Me.dtpUserEndDate.Checked = False
        ' lblEmpEmail
        Me.lblEmpEmail.AutoSize = True
        Me.lblEmpEmail.Location = New Point(310, 25)
        Me.lblEmpEmail.Text = "E-mail"
        Me.lblEmpEmail.Name = "lblEmpEmail"
        ' txtEmpEmail
        Me.txtEmpEmail.Location = New Point(410, 22)
        Me.txtEmpEmail.Size = New Size(180, 22)
        Me.txtEmpEmail.Name = "txtEmpEmail"
        ' lblEmpPhone
        Me.lblEmpPhone.AutoSize = True
        Me.lblEmpPhone.Location = New Point(310, 53)
        Me.lblEmpPhone.Text = "Phone"
        Me.lblEmpPhone.Name = "lblEmpPhone"
        ' txtEmpPhone
        Me.txtEmpPhone.Location = New Point(410, 50)
        Me.txtEmpPhone.Size = New Size(180, 22)
        Me.txtEmpPhone.Name = "txtEmpPhone"
        ' lblEmpCellPhone
        Me.lblEmpCellPhone.AutoSize = True
        Me.lblEmpCellPhone.Location = New Point(310, 81)
        Me.lblEmpCellPhone.Text = "Cell Phone"
        Me.lblEmpCellPhone.Name = "lblEmpCellPhone"
        ' txtEmpCellPhone
        Me.txtEmpCellPhone.Location = New Point(410, 78)
        Me.txtEmpCellPhone.Size = New Size(180, 22)
        Me.txtEmpCellPhone.Name = "txtEmpCellPhone"
        ' lblEmpAddress1
        Me.lblEmpAddress1.AutoSize = True
        Me.lblEmpAddress1.Location = New Point(310, 109)
        Me.lblEmpAddress1.Text = "Address 1"
        Me.lblEmpAddress1.Name = "lblEmpAddress1"
        ' txtEmpAddress1
        Me.txtEmpAddress1.Location = New Point(410, 106)
        Me.txtEmpAddress1.Size = New Size(180, 22)
        Me.txtEmpAddress1.Name = "txtEmpAddress1"
        ' lblEmpAddress2
        Me.lblEmpAddress2.AutoSize = True
        Me.lblEmpAddress2.Location = New Point(310, 137)
        Me.lblEmpAddress2.Text = "Address 2"
        Me.lblEmpAddress2.Name = "lblEmpAddress2"
        ' txtEmpAddress2
        Me.txtEmpAddress2.Location = New Point(410, 134)
        Me.txtEmpAddress2.Size = New Size(180, 22)
        Me.txtEmpAddress2.Name = "txtEmpAddress2"
        ' lblEmpCity
        Me.lblEmpCity.AutoSize = True
        Me.lblEmpCity.Location = New Point(310, 165)
        Me.lblEmpCity.Text = "City"
        Me.lblEmpCity.Name = "lblEmpCity"
        ' txtEmpCity
        Me.txtEmpCity.Location = New Point(410, 162)
        Me.txtEmpCity.Size = New Size(180, 22)
        Me.txtEmpCity.Name = "txtEmpCity"
        ' lblEmpState
        Me.lblEmpState.AutoSize = True
        Me.lblEmpState.Location = New Point(310, 193)
        Me.lblEmpState.Text = "State"
        Me.lblEmpState.Name = "lblEmpState"
        ' txtEmpState
        Me.txtEmpState.Location = New Point(410, 190)
        Me.txtEmpState.Size = New Size(180, 22)
        Me.txtEmpState.Name = "txtEmpState"
        ' lblEmpZipcode
        Me.lblEmpZipcode.AutoSize = True
        Me.lblEmpZipcode.Location = New Point(310, 221)
        Me.lblEmpZipcode.Text = "Zip Code"
        Me.lblEmpZipcode.Name = "lblEmpZipcode"
        ' txtEmpZipcode
        Me.txtEmpZipcode.Location = New Point(410, 218)
        Me.txtEmpZipcode.Size = New Size(180, 22)
        Me.txtEmpZipcode.Name = "txtEmpZipcode"
        ' lblEmpHostName
        Me.lblEmpHostName.AutoSize = True
        Me.lblEmpHostName.Location = New Point(310, 277)
        Me.lblEmpHostName.Text = "Host"
        Me.lblEmpHostName.Name = "lblEmpHostName"
        ' txtEmpHostName
        Me.txtEmpHostName.Location = New Point(410, 274)
        Me.txtEmpHostName.Size = New Size(180, 22)
        Me.txtEmpHostName.Name = "txtEmpHostName"
        Me.txtEmpHostName.ReadOnly = True
        ' chkUserIsVisitor
        Me.chkUserIsVisitor.AutoSize = True
        Me.chkUserIsVisitor.Location = New Point(410, 246)
        Me.chkUserIsVisitor.Text = "Visitor"
        Me.chkUserIsVisitor.Name = "chkUserIsVisitor"
        Me.chkUserIsVisitor.UseVisualStyleBackColor = True
        ' chkUserIsHost
        Me.chkUserIsHost.AutoSize = True
        Me.chkUserIsHost.Location = New Point(500, 246)
        Me.chkUserIsHost.Text = "Host"
        Me.chkUserIsHost.Name = "chkUserIsHost"
        Me.chkUserIsHost.UseVisualStyleBackColor = True
        ' grbUserWatchList
        Me.grbUserWatchList.Controls.Add(Me.cboUserWatchList)
        Me.grbUserWatchList.Location = New Point(8, 326)
        Me.grbUserWatchList.Size = New Size(290, 56)
        Me.grbUserWatchList.Text = "Watch List"
        Me.grbUserWatchList.Name = "grbUserWatchList"
        ' cboUserWatchList
        Me.cboUserWatchList.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboUserWatchList.Location = New Point(10, 22)
        Me.cboUserWatchList.Size = New Size(270, 22)
        Me.cboUserWatchList.Name = "cboUserWatchList"
        ' grbLastAccess
        Me.grbLastAccess.Controls.Add(Me.lblCurrentZone)
        Me.grbLastAccess.Controls.Add(Me.cboCurrentZone)
        Me.grbLastAccess.Controls.Add(Me.lblUserCurrentZoneTimestamp)
        Me.grbLastAccess.Controls.Add(Me.lblUserLastSeenReader)
        Me.grbLastAccess.Controls.Add(Me.lblUserLastFormFieldResponse)
        Me.grbLastAccess.Location = New Point(308, 326)
        Me.grbLastAccess.Size = New Size(560, 112)
        Me.grbLastAccess.Text = "Last Access"
        Me.grbLastAccess.Name = "grbLastAccess"
        ' lblCurrentZone
        Me.lblCurrentZone.AutoSize = True
        Me.lblCurrentZone.Location = New Point(10, 25)
        Me.lblCurrentZone.Text = "Current Zone"
        Me.lblCurrentZone.Name = "lblCurrentZone"
        ' cboCurrentZone
        Me.cboCurrentZone.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboCurrentZone.Location = New Point(110, 22)
        Me.cboCurrentZone.Size = New Size(220, 22)
        Me.cboCurrentZone.Name = "cboCurrentZone"
        ' lblUserCurrentZoneTimestamp
        Me.lblUserCurrentZoneTimestamp.AutoSize = True
        Me.lblUserCurrentZoneTimestamp.Location = New Point(10, 50)
        Me.lblUserCurrentZoneTimestamp.Text = "Zone: N/A"
        Me.lblUserCurrentZoneTimestamp.Name = "lblUserCurrentZoneTimestamp"
        ' lblUserLastSeenReader
        Me.lblUserLastSeenReader.AutoSize = True
        Me.lblUserLastSeenReader.Location = New Point(10, 70)
        Me.lblUserLastSeenReader.Text = "Reader: "
        Me.lblUserLastSeenReader.Name = "lblUserLastSeenReader"
        ' lblUserLastFormFieldResponse
        Me.lblUserLastFormFieldResponse.AutoSize = True
        Me.lblUserLastFormFieldResponse.Location = New Point(10, 90)
        Me.lblUserLastFormFieldResponse.Text = "Form Field Response: "
        Me.lblUserLastFormFieldResponse.Name = "lblUserLastFormFieldResponse"
        Me.lblUserLastFormFieldResponse.Visible = False
        ' btnViewLogin
        Me.btnViewLogin.Location = New Point(8, 392)
        Me.btnViewLogin.Size = New Size(110, 26)
        Me.btnViewLogin.Text = "Create Login"
        Me.btnViewLogin.Name = "btnViewLogin"
        Me.btnViewLogin.UseVisualStyleBackColor = True
        Me.btnViewLogin.Visible = False
        ' btnViewEmpHistory
        Me.btnViewEmpHistory.Location = New Point(128, 392)
        Me.btnViewEmpHistory.Size = New Size(110, 26)
        Me.btnViewEmpHistory.Text = "History"
        Me.btnViewEmpHistory.Name = "btnViewEmpHistory"
        Me.btnViewEmpHistory.UseVisualStyleBackColor = True
        ' cboUserClientSettings
        Me.cboUserClientSettings.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboUserClientSettings.Location = New Point(8, 424)
        Me.cboUserClientSettings.Size = New Size(230, 22)
        Me.cboUserClientSettings.Name = "cboUserClientSettings"
        Me.cboUserClientSettings.Visible = False
        ' tabUserImageAndFP
        Me.tabUserImageAndFP.Controls.Add(Me.tabUserPicture)
        Me.tabUserImageAndFP.Controls.Add(Me.tabUserFinger)
        Me.tabUserImageAndFP.Location = New Point(618, 4)
        Me.tabUserImageAndFP.Size = New Size(250, 316)
        Me.tabUserImageAndFP.Name = "tabUserImageAndFP"
        Me.tabUserImageAndFP.SelectedIndex = 0
        ' tabUserPicture
        Me.tabUserPicture.Controls.Add(Me.picEmp)
        Me.tabUserPicture.Controls.Add(Me.pnlImageCapture)
        Me.tabUserPicture.Controls.Add(Me.btnPicChange)
        Me.tabUserPicture.Text = "Picture"
        Me.tabUserPicture.UseVisualStyleBackColor = True
        Me.tabUserPicture.Name = "tabUserPicture"
        ' picEmp
        Me.picEmp.Location = New Point(30, 2)
        Me.picEmp.Size = New Size(180, 215)
        Me.picEmp.SizeMode = PictureBoxSizeMode.Zoom
        Me.picEmp.Name = "picEmp"
        Me.picEmp.TabStop = False
        ' pnlImageCapture
        Me.pnlImageCapture.Location = New Point(30, 2)
        Me.pnlImageCapture.Size = New Size(180, 215)
        Me.pnlImageCapture.Name = "pnlImageCapture"
        Me.pnlImageCapture.Visible = False
        ' btnPicChange
        Me.btnPicChange.Location = New Point(30, 224)
        Me.btnPicChange.Size = New Size(180, 26)
        Me.btnPicChange.Text = "Change Picture"
        Me.btnPicChange.Name = "btnPicChange"
        Me.btnPicChange.UseVisualStyleBackColor = True
        ' tabUserFinger
        Me.tabUserFinger.Controls.Add(Me.picFP1)
        Me.tabUserFinger.Controls.Add(Me.txtFp1ID)
        Me.tabUserFinger.Controls.Add(Me.btnPrevFP)
        Me.tabUserFinger.Controls.Add(Me.btnNextFP)
        Me.tabUserFinger.Controls.Add(Me.btnEnroll)
        Me.tabUserFinger.Controls.Add(Me.btnVerify)
        Me.tabUserFinger.Controls.Add(Me.btnDeleteFp)
        Me.tabUserFinger.Text = "FP"
        Me.tabUserFinger.UseVisualStyleBackColor = True
        Me.tabUserFinger.Name = "tabUserFinger"
        ' picFP1
        Me.picFP1.Location = New Point(10, 10)
        Me.picFP1.Size = New Size(120, 150)
        Me.picFP1.BorderStyle = BorderStyle.FixedSingle
        Me.picFP1.SizeMode = PictureBoxSizeMode.Zoom
        Me.picFP1.Name = "picFP1"
        Me.picFP1.TabStop = False
        ' txtFp1ID
        Me.txtFp1ID.Location = New Point(140, 10)
        Me.txtFp1ID.Size = New Size(90, 22)
        Me.txtFp1ID.ReadOnly = True
        Me.txtFp1ID.Name = "txtFp1ID"
        ' btnPrevFP
        Me.btnPrevFP.Location = New Point(140, 40)
        Me.btnPrevFP.Size = New Size(90, 24)
        Me.btnPrevFP.Text = "<"
        Me.btnPrevFP.Name = "btnPrevFP"
        Me.btnPrevFP.Enabled = False
        Me.btnPrevFP.UseVisualStyleBackColor = True
        ' btnNextFP
        Me.btnNextFP.Location = New Point(140, 68)
        Me.btnNextFP.Size = New Size(90, 24)
        Me.btnNextFP.Text = ">"
        Me.btnNextFP.Name = "btnNextFP"
        Me.btnNextFP.Enabled = False
        Me.btnNextFP.UseVisualStyleBackColor = True
        ' btnEnroll
        Me.btnEnroll.Location = New Point(140, 96)
        Me.btnEnroll.Size = New Size(90, 24)
        Me.btnEnroll.Text = "Enroll"
        Me.btnEnroll.Name = "btnEnroll"
        Me.btnEnroll.Enabled = False
        Me.btnEnroll.UseVisualStyleBackColor = True
        ' btnVerify
        Me.btnVerify.Location = New Point(140, 124)
        Me.btnVerify.Size = New Size(90, 24)
        Me.btnVerify.Text = "Verify"
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Enabled = False
        Me.btnVerify.UseVisualStyleBackColor = True
        ' btnDeleteFp
        Me.btnDeleteFp.Location = New Point(140, 152)
        Me.btnDeleteFp.Size = New Size(90, 24)
        Me.btnDeleteFp.Text = "Delete"
        Me.btnDeleteFp.Name = "btnDeleteFp"
        Me.btnDeleteFp.Enabled = False
        Me.btnDeleteFp.UseVisualStyleBackColor = True
        ' tabUserBadges
        Me.tabUserBadges.Controls.Add(Me.pnlUserBadges)
        Me.tabUserBadges.Controls.Add(Me.pnlNewUserBadge)
        Me.tabUserBadges.Text = "Badges"
        Me.tabUserBadges.UseVisualStyleBackColor = True
        Me.tabUserBadges.Name = "tabUserBadges"
        ' pnlUserBadges
        Me.pnlUserBadges.Controls.Add(Me.dgvBadges)
        Me.pnlUserBadges.Controls.Add(Me.pnlUserBadgesTop)
        Me.pnlUserBadges.Dock = DockStyle.Fill
        Me.pnlUserBadges.Name = "pnlUserBadges"
        ' dgvBadges
        Me.dgvBadges.Columns.AddRange(New DataGridViewColumn() {Me.colBadgeNo, Me.colFacilityCode, Me.colBadgeType})
        Me.dgvBadges.Dock = DockStyle.Fill
        Me.dgvBadges.AllowUserToAddRows = False
        Me.dgvBadges.AllowUserToDeleteRows = False
        Me.dgvBadges.ReadOnly = True
        Me.dgvBadges.RowHeadersVisible = False
        Me.dgvBadges.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvBadges.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgvBadges.ContextMenuStrip = Me.cmsBadges
        Me.dgvBadges.Name = "dgvBadges"
        ' pnlUserBadgesTop
        Me.pnlUserBadgesTop.Controls.Add(Me.btnAddBadge)
        Me.pnlUserBadgesTop.Controls.Add(Me.lblUserBadgeCount)
        Me.pnlUserBadgesTop.Dock = DockStyle.Top
        Me.pnlUserBadgesTop.Size = New Size(860, 34)
        Me.pnlUserBadgesTop.Name = "pnlUserBadgesTop"
        ' btnAddBadge
        Me.btnAddBadge.Location = New Point(6, 4)
        Me.btnAddBadge.Size = New Size(110, 26)
        Me.btnAddBadge.Text = "Add Badge"
        Me.btnAddBadge.Name = "btnAddBadge"
        Me.btnAddBadge.UseVisualStyleBackColor = True
        ' lblUserBadgeCount
        Me.lblUserBadgeCount.AutoSize = True
        Me.lblUserBadgeCount.Location = New Point(130, 9)
        Me.lblUserBadgeCount.Text = "Badges: 0"
        Me.lblUserBadgeCount.Name = "lblUserBadgeCount"
        ' pnlNewUserBadge
        Me.pnlNewUserBadge.Controls.Add(Me.lblNewUserBadgeNo)
        Me.pnlNewUserBadge.Controls.Add(Me.txtNewUserBadgeNo)
        Me.pnlNewUserBadge.Controls.Add(Me.lblNewBadgeFacilityCode)
        Me.pnlNewUserBadge.Controls.Add(Me.nudNewBadgeFacilityCode)
        Me.pnlNewUserBadge.Controls.Add(Me.btnSaveNewBadge)
        Me.pnlNewUserBadge.Controls.Add(Me.btnCancelNewBadge)
        Me.pnlNewUserBadge.Dock = DockStyle.Top
        Me.pnlNewUserBadge.Size = New Size(860, 36)
        Me.pnlNewUserBadge.Name = "pnlNewUserBadge"
        Me.pnlNewUserBadge.Visible = False
        ' lblNewUserBadgeNo
        Me.lblNewUserBadgeNo.AutoSize = True
        Me.lblNewUserBadgeNo.Location = New Point(6, 10)
        Me.lblNewUserBadgeNo.Text = "Badge #"
        Me.lblNewUserBadgeNo.Name = "lblNewUserBadgeNo"
        ' txtNewUserBadgeNo
        Me.txtNewUserBadgeNo.Location = New Point(70, 7)
        Me.txtNewUserBadgeNo.Size = New Size(160, 22)
        Me.txtNewUserBadgeNo.Name = "txtNewUserBadgeNo"
        ' lblNewBadgeFacilityCode
        Me.lblNewBadgeFacilityCode.AutoSize = True
        Me.lblNewBadgeFacilityCode.Location = New Point(245, 10)
        Me.lblNewBadgeFacilityCode.Text = "Facility Code"
        Me.lblNewBadgeFacilityCode.Name = "lblNewBadgeFacilityCode"
        ' nudNewBadgeFacilityCode
        Me.nudNewBadgeFacilityCode.Location = New Point(335, 7)
        Me.nudNewBadgeFacilityCode.Size = New Size(90, 22)
        Me.nudNewBadgeFacilityCode.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudNewBadgeFacilityCode.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNewBadgeFacilityCode.Name = "nudNewBadgeFacilityCode"
        ' btnSaveNewBadge
        Me.btnSaveNewBadge.Location = New Point(440, 5)
        Me.btnSaveNewBadge.Size = New Size(80, 26)
        Me.btnSaveNewBadge.Text = "Add"
        Me.btnSaveNewBadge.Name = "btnSaveNewBadge"
        Me.btnSaveNewBadge.UseVisualStyleBackColor = True
        ' btnCancelNewBadge
        Me.btnCancelNewBadge.Location = New Point(526, 5)
        Me.btnCancelNewBadge.Size = New Size(80, 26)
        Me.btnCancelNewBadge.Text = "Cancel"
        Me.btnCancelNewBadge.Name = "btnCancelNewBadge"
        Me.btnCancelNewBadge.UseVisualStyleBackColor = True
        ' tabUserAccess
        Me.tabUserAccess.Controls.Add(Me.tabSubPermissions)
        Me.tabUserAccess.Text = "Access"
        Me.tabUserAccess.UseVisualStyleBackColor = True
        Me.tabUserAccess.Name = "tabUserAccess"
        ' tabSubPermissions
        Me.tabSubPermissions.Controls.Add(Me.tabGroups)
        Me.tabSubPermissions.Controls.Add(Me.tabZones)
        Me.tabSubPermissions.Controls.Add(Me.tabTimezones)
        Me.tabSubPermissions.Controls.Add(Me.tabVehicleTypes)
        Me.tabSubPermissions.Dock = DockStyle.Fill
        Me.tabSubPermissions.Name = "tabSubPermissions"
        Me.tabSubPermissions.SelectedIndex = 0
        ' tabGroups
        Me.tabGroups.Controls.Add(Me.splGroupsUsers)
        Me.tabGroups.Text = "Groups"
        Me.tabGroups.UseVisualStyleBackColor = True
        Me.tabGroups.Name = "tabGroups"
        ' splGroupsUsers
        Me.splGroupsUsers.Panel1.Controls.Add(Me.lstGroupsUsers)
        Me.splGroupsUsers.Panel1.Controls.Add(Me.Label119)
        Me.splGroupsUsers.Panel2.Controls.Add(Me.lstGroupsUsersSelected)
        Me.splGroupsUsers.Panel2.Controls.Add(Me.Label118)
        Me.splGroupsUsers.Panel2.Controls.Add(Me.Panel22)
        Me.splGroupsUsers.Dock = DockStyle.Fill
        Me.splGroupsUsers.Size = New Size(850, 420)
        Me.splGroupsUsers.SplitterDistance = 420
        Me.splGroupsUsers.Name = "splGroupsUsers"
        ' lstGroupsUsers
        Me.lstGroupsUsers.Dock = DockStyle.Fill
        Me.lstGroupsUsers.IntegralHeight = False
        Me.lstGroupsUsers.SelectionMode = SelectionMode.MultiExtended
        Me.lstGroupsUsers.Name = "lstGroupsUsers"
        ' Label119
        Me.Label119.Dock = DockStyle.Top
        Me.Label119.Size = New Size(420, 20)
        Me.Label119.Text = "Groups"
        Me.Label119.Name = "Label119"
        ' lstGroupsUsersSelected
        Me.lstGroupsUsersSelected.Dock = DockStyle.Fill
        Me.lstGroupsUsersSelected.IntegralHeight = False
        Me.lstGroupsUsersSelected.SelectionMode = SelectionMode.MultiExtended
        Me.lstGroupsUsersSelected.Name = "lstGroupsUsersSelected"
        ' Label118
        Me.Label118.Dock = DockStyle.Top
        Me.Label118.Size = New Size(426, 20)
        Me.Label118.Text = "Assigned Groups"
        Me.Label118.Name = "Label118"
        ' Panel22
        Me.Panel22.Controls.Add(Me.Label173)
        Me.Panel22.Controls.Add(Me.btnGroupsUsersAdd)
        Me.Panel22.Controls.Add(Me.Label172)
        Me.Panel22.Controls.Add(Me.btnGroupsUsersRemove)
        Me.Panel22.Dock = DockStyle.Left
        Me.Panel22.Size = New Size(70, 400)
        Me.Panel22.Name = "Panel22"
        ' Label173
        Me.Label173.AutoSize = True
        Me.Label173.Location = New Point(8, 40)
        Me.Label173.Text = "Add"
        Me.Label173.Name = "Label173"
        ' btnGroupsUsersAdd
        Me.btnGroupsUsersAdd.Location = New Point(8, 58)
        Me.btnGroupsUsersAdd.Size = New Size(54, 26)
        Me.btnGroupsUsersAdd.Text = ">"
        Me.btnGroupsUsersAdd.Name = "btnGroupsUsersAdd"
        Me.btnGroupsUsersAdd.UseVisualStyleBackColor = True
        ' Label172
        Me.Label172.AutoSize = True
        Me.Label172.Location = New Point(8, 100)
        Me.Label172.Text = "Remove"
        Me.Label172.Name = "Label172"
        ' btnGroupsUsersRemove
        Me.btnGroupsUsersRemove.Location = New Point(8, 118)
        Me.btnGroupsUsersRemove.Size = New Size(54, 26)
        Me.btnGroupsUsersRemove.Text = "<"
        Me.btnGroupsUsersRemove.Name = "btnGroupsUsersRemove"
        Me.btnGroupsUsersRemove.UseVisualStyleBackColor = True
        ' tabZones
        Me.tabZones.Controls.Add(Me.SplitContainer1)
        Me.tabZones.Controls.Add(Me.dgvUsersZones)
        Me.tabZones.Text = "Zones"
        Me.tabZones.UseVisualStyleBackColor = True
        Me.tabZones.Name = "tabZones"
        ' SplitContainer1
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lstUsersZonesSelected)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Dock = DockStyle.Fill
        Me.SplitContainer1.Size = New Size(850, 420)
        Me.SplitContainer1.SplitterDistance = 420
        Me.SplitContainer1.Name = "SplitContainer1"
        ' SplitContainer2
        Me.SplitContainer2.Panel1.Controls.Add(Me.lstZones)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lstUsersZonesTimezones)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label70)
        Me.SplitContainer2.Dock = DockStyle.Fill
        Me.SplitContainer2.Size = New Size(420, 420)
        Me.SplitContainer2.SplitterDistance = 210
        Me.SplitContainer2.Name = "SplitContainer2"
        ' lstZones
        Me.lstZones.Dock = DockStyle.Fill
        Me.lstZones.IntegralHeight = False
        Me.lstZones.SelectionMode = SelectionMode.MultiExtended
        Me.lstZones.Name = "lstZones"
        ' Label1
        Me.Label1.Dock = DockStyle.Top
        Me.Label1.Size = New Size(210, 20)
        Me.Label1.Text = "Zones"
        Me.Label1.Name = "Label1"
        ' lstUsersZonesTimezones
        Me.lstUsersZonesTimezones.Dock = DockStyle.Fill
        Me.lstUsersZonesTimezones.IntegralHeight = False
        Me.lstUsersZonesTimezones.Name = "lstUsersZonesTimezones"
        ' Label70
        Me.Label70.Dock = DockStyle.Top
        Me.Label70.Size = New Size(206, 20)
        Me.Label70.Text = "Timezone"
        Me.Label70.Name = "Label70"
        ' lstUsersZonesSelected
        Me.lstUsersZonesSelected.Dock = DockStyle.Fill
        Me.lstUsersZonesSelected.IntegralHeight = False
        Me.lstUsersZonesSelected.SelectionMode = SelectionMode.MultiExtended
        Me.lstUsersZonesSelected.Name = "lstUsersZonesSelected"
        ' Label2
        Me.Label2.Dock = DockStyle.Top
        Me.Label2.Size = New Size(426, 20)
        Me.Label2.Text = "Assigned Zones"
        Me.Label2.Name = "Label2"
        ' Panel2
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.btnUsersZonesAdd)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.btnUsersZonesRemove)
        Me.Panel2.Controls.Add(Me.cboUserZone)
        Me.Panel2.Controls.Add(Me.cboUserTimezone)
        Me.Panel2.Dock = DockStyle.Left
        Me.Panel2.Size = New Size(70, 400)
        Me.Panel2.Name = "Panel2"
        ' Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New Point(8, 40)
        Me.Label8.Text = "Add"
        Me.Label8.Name = "Label8"
        ' btnUsersZonesAdd
        Me.btnUsersZonesAdd.Location = New Point(8, 58)
        Me.btnUsersZonesAdd.Size = New Size(54, 26)
        Me.btnUsersZonesAdd.Text = ">"
        Me.btnUsersZonesAdd.Name = "btnUsersZonesAdd"
        Me.btnUsersZonesAdd.UseVisualStyleBackColor = True
        ' Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New Point(8, 100)
        Me.Label9.Text = "Remove"
        Me.Label9.Name = "Label9"
        ' btnUsersZonesRemove
        Me.btnUsersZonesRemove.Location = New Point(8, 118)
        Me.btnUsersZonesRemove.Size = New Size(54, 26)
        Me.btnUsersZonesRemove.Text = "<"
        Me.btnUsersZonesRemove.Name = "btnUsersZonesRemove"
        Me.btnUsersZonesRemove.UseVisualStyleBackColor = True
        ' cboUserZone
        Me.cboUserZone.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboUserZone.Location = New Point(8, 160)
        Me.cboUserZone.Size = New Size(54, 22)
        Me.cboUserZone.Name = "cboUserZone"
        Me.cboUserZone.Visible = False
        ' cboUserTimezone
        Me.cboUserTimezone.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboUserTimezone.Location = New Point(8, 190)
        Me.cboUserTimezone.Size = New Size(54, 22)
        Me.cboUserTimezone.Name = "cboUserTimezone"
        Me.cboUserTimezone.Visible = False
        ' dgvUsersZones
        Me.dgvUsersZones.AllowUserToAddRows = False
        Me.dgvUsersZones.Location = New Point(0, 0)
        Me.dgvUsersZones.Size = New Size(10, 10)
        Me.dgvUsersZones.Name = "dgvUsersZones"
        Me.dgvUsersZones.Visible = False
        ' tabTimezones
        Me.tabTimezones.Controls.Add(Me.SplitContainer4)
        Me.tabTimezones.Controls.Add(Me.dgvUsersTimezones)
        Me.tabTimezones.Text = "Timezones"
        Me.tabTimezones.UseVisualStyleBackColor = True
        Me.tabTimezones.Name = "tabTimezones"
        ' SplitContainer4
        Me.SplitContainer4.Panel1.Controls.Add(Me.lstTimezones)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lstUserTimezonesSelected)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label11)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Panel3)
        Me.SplitContainer4.Dock = DockStyle.Fill
        Me.SplitContainer4.Size = New Size(850, 420)
        Me.SplitContainer4.SplitterDistance = 420
        Me.SplitContainer4.Name = "SplitContainer4"
        ' lstTimezones
        Me.lstTimezones.Dock = DockStyle.Fill
        Me.lstTimezones.IntegralHeight = False
        Me.lstTimezones.SelectionMode = SelectionMode.MultiExtended
        Me.lstTimezones.Name = "lstTimezones"
        ' Label10
        Me.Label10.Dock = DockStyle.Top
        Me.Label10.Size = New Size(420, 20)
        Me.Label10.Text = "Timezones"
        Me.Label10.Name = "Label10"
        ' lstUserTimezonesSelected
        Me.lstUserTimezonesSelected.Dock = DockStyle.Fill
        Me.lstUserTimezonesSelected.IntegralHeight = False
        Me.lstUserTimezonesSelected.SelectionMode = SelectionMode.MultiExtended
        Me.lstUserTimezonesSelected.Name = "lstUserTimezonesSelected"
        ' Label11
        Me.Label11.Dock = DockStyle.Top
        Me.Label11.Size = New Size(426, 20)
        Me.Label11.Text = "Assigned Timezones"
        Me.Label11.Name = "Label11"
        ' Panel3
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.btnUserTimezonesAdd)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.btnUserTimezonesRemove)
        Me.Panel3.Dock = DockStyle.Left
        Me.Panel3.Size = New Size(70, 400)
        Me.Panel3.Name = "Panel3"
        ' Label12
        Me.Label12.AutoSize = True
        Me.Label12.Location = New Point(8, 40)
        Me.Label12.Text = "Add"
        Me.Label12.Name = "Label12"
        ' btnUserTimezonesAdd
        Me.btnUserTimezonesAdd.Location = New Point(8, 58)
        Me.btnUserTimezonesAdd.Size = New Size(54, 26)
        Me.btnUserTimezonesAdd.Text = ">"
        Me.btnUserTimezonesAdd.Name = "btnUserTimezonesAdd"
        Me.btnUserTimezonesAdd.UseVisualStyleBackColor = True
        ' Label13
        Me.Label13.AutoSize = True
        Me.Label13.Location = New Point(8, 100)
        Me.Label13.Text = "Remove"
        Me.Label13.Name = "Label13"
        ' btnUserTimezonesRemove
        Me.btnUserTimezonesRemove.Location = New Point(8, 118)
        Me.btnUserTimezonesRemove.Size = New Size(54, 26)
        Me.btnUserTimezonesRemove.Text = "<"
        Me.btnUserTimezonesRemove.Name = "btnUserTimezonesRemove"
        Me.btnUserTimezonesRemove.UseVisualStyleBackColor = True
        ' dgvUsersTimezones
        Me.dgvUsersTimezones.AllowUserToAddRows = False
        Me.dgvUsersTimezones.Location = New Point(0, 0)
        Me.dgvUsersTimezones.Size = New Size(10, 10)
        Me.dgvUsersTimezones.Name = "dgvUsersTimezones"
        Me.dgvUsersTimezones.Visible = False
        ' tabVehicleTypes
        Me.tabVehicleTypes.Controls.Add(Me.SplitContainer5)
        Me.tabVehicleTypes.Text = "Vehicle Types"
        Me.tabVehicleTypes.UseVisualStyleBackColor = True
        Me.tabVehicleTypes.Name = "tabVehicleTypes"
        ' SplitContainer5
        Me.SplitContainer5.Panel1.Controls.Add(Me.lstVehicleTypes)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lstUserVehicleTypesSelected)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Label18)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Panel4)
        Me.SplitContainer5.Dock = DockStyle.Fill
        Me.SplitContainer5.Size = New Size(850, 420)
        Me.SplitContainer5.SplitterDistance = 420
        Me.SplitContainer5.Name = "SplitContainer5"
        ' lstVehicleTypes
        Me.lstVehicleTypes.Dock = DockStyle.Fill
        Me.lstVehicleTypes.IntegralHeight = False
        Me.lstVehicleTypes.SelectionMode = SelectionMode.MultiExtended
        Me.lstVehicleTypes.Name = "lstVehicleTypes"
        ' Label17
        Me.Label17.Dock = DockStyle.Top
        Me.Label17.Size = New Size(420, 20)
        Me.Label17.Text = "Vehicle Types"
        Me.Label17.Name = "Label17"
        ' lstUserVehicleTypesSelected
        Me.lstUserVehicleTypesSelected.Dock = DockStyle.Fill
        Me.lstUserVehicleTypesSelected.IntegralHeight = False
        Me.lstUserVehicleTypesSelected.SelectionMode = SelectionMode.MultiExtended
        Me.lstUserVehicleTypesSelected.Name = "lstUserVehicleTypesSelected"
        ' Label18
        Me.Label18.Dock = DockStyle.Top
        Me.Label18.Size = New Size(426, 20)
        Me.Label18.Text = "Assigned Vehicle Types"
        Me.Label18.Name = "Label18"
        ' Panel4
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.btnUserVehicleTypesAdd)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.btnUserVehicleTypesRemove)
        Me.Panel4.Dock = DockStyle.Left
        Me.Panel4.Size = New Size(70, 400)
        Me.Panel4.Name = "Panel4"
        ' Label19
        Me.Label19.AutoSize = True
        Me.Label19.Location = New Point(8, 40)
        Me.Label19.Text = "Add"
        Me.Label19.Name = "Label19"
        ' btnUserVehicleTypesAdd
        Me.btnUserVehicleTypesAdd.Location = New Point(8, 58)
        Me.btnUserVehicleTypesAdd.Size = New Size(54, 26)
        Me.btnUserVehicleTypesAdd.Text = ">"
        Me.btnUserVehicleTypesAdd.Name = "btnUserVehicleTypesAdd"
        Me.btnUserVehicleTypesAdd.UseVisualStyleBackColor = True
        ' Label20
        Me.Label20.AutoSize = True
        Me.Label20.Location = New Point(8, 100)
        Me.Label20.Text = "Remove"
        Me.Label20.Name = "Label20"
        ' btnUserVehicleTypesRemove
        Me.btnUserVehicleTypesRemove.Location = New Point(8, 118)
        Me.btnUserVehicleTypesRemove.Size = New Size(54, 26)
        Me.btnUserVehicleTypesRemove.Text = "<"
        Me.btnUserVehicleTypesRemove.Name = "btnUserVehicleTypesRemove"
        Me.btnUserVehicleTypesRemove.UseVisualStyleBackColor = True
        ' tabUserUDFs
        Me.tabUserUDFs.Controls.Add(Me.dgvUserUDFs)
        Me.tabUserUDFs.Controls.Add(Me.MonthCalendarSelector)
        Me.tabUserUDFs.Text = "User Defined Fields"
        Me.tabUserUDFs.UseVisualStyleBackColor = True
        Me.tabUserUDFs.Name = "tabUserUDFs"
        ' dgvUserUDFs
        Me.dgvUserUDFs.Columns.AddRange(New DataGridViewColumn() {Me.colUDFName, Me.colUDFValue})
        Me.dgvUserUDFs.Dock = DockStyle.Fill
        Me.dgvUserUDFs.AllowUserToAddRows = False
        Me.dgvUserUDFs.AllowUserToDeleteRows = False
        Me.dgvUserUDFs.RowHeadersVisible = False
        Me.dgvUserUDFs.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvUserUDFs.Name = "dgvUserUDFs"
        ' MonthCalendarSelector
        Me.MonthCalendarSelector.Controls.Add(Me.monthCalUserUDF)
        Me.MonthCalendarSelector.Location = New Point(300, 40)
        Me.MonthCalendarSelector.Size = New Size(240, 180)
        Me.MonthCalendarSelector.Name = "MonthCalendarSelector"
        Me.MonthCalendarSelector.Visible = False
        ' monthCalUserUDF
        Me.monthCalUserUDF.Location = New Point(4, 4)
        Me.monthCalUserUDF.Name = "monthCalUserUDF"
        ' colBadgeNo
        Me.colBadgeNo.HeaderText = "Badge #"
        Me.colBadgeNo.Name = "colBadgeNo"
        ' colFacilityCode
        Me.colFacilityCode.HeaderText = "Facility Code"
        Me.colFacilityCode.Name = "colFacilityCode"
        ' colBadgeType
        Me.colBadgeType.HeaderText = "Badge Type"
        Me.colBadgeType.Name = "colBadgeType"
        ' colUDFName
        Me.colUDFName.HeaderText = "Field"
        Me.colUDFName.Name = "colUDFName"
        Me.colUDFName.ReadOnly = True
        ' colUDFValue
        Me.colUDFValue.HeaderText = "Value"
        Me.colUDFValue.Name = "colUDFValue"
        ' cmsBadges
        Me.cmsBadges.Items.AddRange(New ToolStripItem() {Me.ClearPrintSettingsToolStripMenuItem})
        Me.cmsBadges.Name = "cmsBadges"
        Me.cmsBadges.Size = New Size(180, 26)
        ' ClearPrintSettingsToolStripMenuItem
        Me.ClearPrintSettingsToolStripMenuItem.Name = "ClearPrintSettingsToolStripMenuItem"
        Me.ClearPrintSettingsToolStripMenuItem.Size = New Size(179, 22)
        Me.ClearPrintSettingsToolStripMenuItem.Text = "Clear Print Settings"
        ' frmUsers
        Me.ClientSize = New Size(900, 640)
        Me.Controls.Add(Me.tabUserMain)
        Me.Name = "frmUsers"
        Me.Text = "Users"
        CType(Me.dgvBadges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvUserUDFs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNewBadgeFacilityCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsBadges.ResumeLayout(False)
        Me.MonthCalendarSelector.ResumeLayout(False)
        Me.MonthCalendarSelector.PerformLayout()
        Me.tabUserUDFs.ResumeLayout(False)
        Me.tabUserUDFs.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        Me.tabVehicleTypes.ResumeLayout(False)
        Me.tabVehicleTypes.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.tabTimezones.ResumeLayout(False)
        Me.tabTimezones.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabZones.ResumeLayout(False)
        Me.tabZones.PerformLayout()
        Me.Panel22.ResumeLayout(False)
        Me.Panel22.PerformLayout()
        Me.splGroupsUsers.Panel1.ResumeLayout(False)
        Me.splGroupsUsers.Panel2.ResumeLayout(False)
        Me.splGroupsUsers.ResumeLayout(False)
        Me.tabGroups.ResumeLayout(False)
        Me.tabGroups.PerformLayout()
        Me.tabSubPermissions.ResumeLayout(False)
        Me.tabUserAccess.ResumeLayout(False)
        Me.tabUserAccess.PerformLayout()
        Me.pnlNewUserBadge.ResumeLayout(False)
        Me.pnlNewUserBadge.PerformLayout()
        Me.pnlUserBadgesTop.ResumeLayout(False)
        Me.pnlUserBadgesTop.PerformLayout()
        Me.pnlUserBadges.ResumeLayout(False)
        Me.pnlUserBadges.PerformLayout()
        Me.tabUserBadges.ResumeLayout(False)
        Me.tabUserBadges.PerformLayout()
        Me.tabUserFinger.ResumeLayout(False)
        Me.tabUserFinger.PerformLayout()
        Me.pnlImageCapture.ResumeLayout(False)
        Me.pnlImageCapture.PerformLayout()
        Me.tabUserPicture.ResumeLayout(False)
        Me.tabUserPicture.PerformLayout()
        Me.tabUserImageAndFP.ResumeLayout(False)
        Me.grbLastAccess.ResumeLayout(False)
        Me.grbLastAccess.PerformLayout()
        Me.grbUserWatchList.ResumeLayout(False)
        Me.grbUserWatchList.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tabUserEdit.ResumeLayout(False)
        Me.tabUserEdit.PerformLayout()
        Me.tabUserMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents monthCalUserUDF As MonthCalendar
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents tabSubPermissions As TabControl
    Friend WithEvents tabGroups As TabPage
    Friend WithEvents tabZones As TabPage
    Friend WithEvents tabTimezones As TabPage
    Friend WithEvents tabVehicleTypes As TabPage
    Friend WithEvents splGroupsUsers As SplitContainer
    Friend WithEvents lstGroupsUsers As ListBox
    Friend WithEvents Label119 As Label
    Friend WithEvents lstGroupsUsersSelected As ListBox
    Friend WithEvents Label118 As Label
    Friend WithEvents Panel22 As Panel
    Friend WithEvents btnGroupsUsersRemove As Button
    Friend WithEvents btnGroupsUsersAdd As Button
    Friend WithEvents Label173 As Label
    Friend WithEvents Label172 As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents lstZones As ListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lstUsersZonesTimezones As ListBox
    Friend WithEvents Label70 As Label
    Friend WithEvents lstUsersZonesSelected As ListBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btnUsersZonesRemove As Button
    Friend WithEvents btnUsersZonesAdd As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents SplitContainer4 As SplitContainer
    Friend WithEvents lstTimezones As ListBox
    Friend WithEvents Label10 As Label
    Friend WithEvents lstUserTimezonesSelected As ListBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents btnUserTimezonesRemove As Button
    Friend WithEvents btnUserTimezonesAdd As Button
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents SplitContainer5 As SplitContainer
    Friend WithEvents lstVehicleTypes As ListBox
    Friend WithEvents Label17 As Label
    Friend WithEvents lstUserVehicleTypesSelected As ListBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents btnUserVehicleTypesRemove As Button
    Friend WithEvents btnUserVehicleTypesAdd As Button
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cboUserZone As ComboBox
    Friend WithEvents cboUserTimezone As ComboBox
    Friend WithEvents cboGender As ComboBox
    Friend WithEvents lblGender As Label
    Friend WithEvents grbLastAccess As GroupBox
    Friend WithEvents txtEmpJobTitle As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents tabUserMain As TabControl
    Friend WithEvents tabUserEdit As TabPage
    Friend WithEvents lblFirstName As Label
    Friend WithEvents txtFirstName As TextBox
    Friend WithEvents lblMI As Label
    Friend WithEvents txtMI As TextBox
    Friend WithEvents lblLastName As Label
    Friend WithEvents txtLastName As TextBox
    Friend WithEvents lblEmployeeID As Label
    Friend WithEvents txtEmployeeID As TextBox
    Friend WithEvents lblCompany As Label
    Friend WithEvents cboCompanies As ComboBox
    Friend WithEvents lblUserProfile As Label
    Friend WithEvents cboUserProfiles As ComboBox
    Friend WithEvents lblUserStartDate As Label
    Friend WithEvents dtpUserStartDate As DateTimePicker
    Friend WithEvents lblUserEndDate As Label
    Friend WithEvents dtpUserEndDate As DateTimePicker
    Friend WithEvents lblEmpEmail As Label
    Friend WithEvents txtEmpEmail As TextBox
    Friend WithEvents lblEmpPhone As Label
    Friend WithEvents txtEmpPhone As TextBox
    Friend WithEvents lblEmpCellPhone As Label
    Friend WithEvents txtEmpCellPhone As TextBox
    Friend WithEvents lblEmpAddress1 As Label
    Friend WithEvents txtEmpAddress1 As TextBox
    Friend WithEvents lblEmpAddress2 As Label
    Friend WithEvents txtEmpAddress2 As TextBox
    Friend WithEvents lblEmpCity As Label
    Friend WithEvents txtEmpCity As TextBox
    Friend WithEvents lblEmpState As Label
    Friend WithEvents txtEmpState As TextBox
    Friend WithEvents lblEmpZipcode As Label
    Friend WithEvents txtEmpZipcode As TextBox
    Friend WithEvents lblEmpHostName As Label
    Friend WithEvents txtEmpHostName As TextBox
    Friend WithEvents chkUserIsVisitor As CheckBox
    Friend WithEvents chkUserIsHost As CheckBox
    Friend WithEvents grbUserWatchList As GroupBox
    Friend WithEvents cboUserWatchList As ComboBox
    Friend WithEvents lblCurrentZone As Label
    Friend WithEvents cboCurrentZone As ComboBox
    Friend WithEvents lblUserCurrentZoneTimestamp As Label
    Friend WithEvents lblUserLastSeenReader As Label
    Friend WithEvents lblUserLastFormFieldResponse As Label
    Friend WithEvents btnViewLogin As Button
    Friend WithEvents btnViewEmpHistory As Button
    Friend WithEvents cboUserClientSettings As ComboBox
    Friend WithEvents tabUserImageAndFP As TabControl
    Friend WithEvents tabUserPicture As TabPage
    Friend WithEvents picEmp As PictureBox
    Friend WithEvents pnlImageCapture As Panel
    Friend WithEvents btnPicChange As Button
    Friend WithEvents tabUserFinger As TabPage
    Friend WithEvents picFP1 As PictureBox
    Friend WithEvents txtFp1ID As TextBox
    Friend WithEvents btnPrevFP As Button
    Friend WithEvents btnNextFP As Button
    Friend WithEvents btnEnroll As Button
    Friend WithEvents btnVerify As Button
    Friend WithEvents btnDeleteFp As Button
    Friend WithEvents tabUserBadges As TabPage
    Friend WithEvents pnlUserBadges As Panel
    Friend WithEvents dgvBadges As DataGridView
    Friend WithEvents pnlUserBadgesTop As Panel
    Friend WithEvents btnAddBadge As Button
    Friend WithEvents lblUserBadgeCount As Label
    Friend WithEvents pnlNewUserBadge As Panel
    Friend WithEvents lblNewUserBadgeNo As Label
    Friend WithEvents txtNewUserBadgeNo As TextBox
    Friend WithEvents lblNewBadgeFacilityCode As Label
    Friend WithEvents nudNewBadgeFacilityCode As NumericUpDown
    Friend WithEvents btnSaveNewBadge As Button
    Friend WithEvents btnCancelNewBadge As Button
    Friend WithEvents tabUserAccess As TabPage
    Friend WithEvents dgvUsersZones As DataGridView
    Friend WithEvents dgvUsersTimezones As DataGridView
    Friend WithEvents tabUserUDFs As TabPage
    Friend WithEvents dgvUserUDFs As DataGridView
    Friend WithEvents MonthCalendarSelector As Panel
    Friend WithEvents colBadgeNo As DataGridViewTextBoxColumn
    Friend WithEvents colFacilityCode As DataGridViewTextBoxColumn
    Friend WithEvents colBadgeType As DataGridViewTextBoxColumn
    Friend WithEvents colUDFName As DataGridViewTextBoxColumn
    Friend WithEvents colUDFValue As DataGridViewTextBoxColumn
    Friend WithEvents cmsBadges As ContextMenuStrip
    Friend WithEvents ClearPrintSettingsToolStripMenuItem As ToolStripMenuItem
End Class
