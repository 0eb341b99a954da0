Option Strict Off
Option Explicit On 

Partial Public Class Admin
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim AppReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Admin))
        Me.tabAdmin = New System.Windows.Forms.TabControl
        Me.tabWorkplace = New System.Windows.Forms.TabPage
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtWeeklySalesEstimate = New System.Windows.Forms.TextBox
        Me.txtWeekStartDayName = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.dtpRosterCommencement = New System.Windows.Forms.DateTimePicker
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.radMono = New System.Windows.Forms.RadioButton
        Me.radColour = New System.Windows.Forms.RadioButton
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtWorkCoverPremium = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtSuperMonthlyWagesWarning = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtSuperWeeklyHoursThreshold = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtSuperAgeThreshold = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtSuperRate = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtSuperMonthlyWagesTheshold = New System.Windows.Forms.TextBox
        Me.txtWorkplaceID = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtContact = New System.Windows.Forms.TextBox
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPhone = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtABN = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPostalPostcode = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboPostalState = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtPostalSuburb = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtPostalAddress = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPostcode = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboState = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.txtSuburb = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtWorkplaceName = New System.Windows.Forms.TextBox
        Me.tabEmploymentCategory = New System.Windows.Forms.TabPage
        Me.grpNewRosterType = New System.Windows.Forms.GroupBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.btnAddRosterType = New System.Windows.Forms.Button
        Me.txtNewRosterType = New System.Windows.Forms.TextBox
        Me.grpNewEmploymentGroup = New System.Windows.Forms.GroupBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.txtNewEmploymentGroup = New System.Windows.Forms.TextBox
        Me.btnAddEmploymentGroup = New System.Windows.Forms.Button
        Me.grpNewEmploymentCategory = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtNewOrder = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtNewLoadedRate = New System.Windows.Forms.TextBox
        Me.txtNewUnloadedRate = New System.Windows.Forms.TextBox
        Me.txtNewEmploymentCategory = New System.Windows.Forms.TextBox
        Me.btnAddEmploymentCategory = New System.Windows.Forms.Button
        Me.dgEmploymentGroups = New System.Windows.Forms.DataGrid
        Me.dgRosterTypes = New Datagrid_Custom
        Me.dgEmploymentCategories = New System.Windows.Forms.DataGrid
        Me.tabPublicHolidays = New System.Windows.Forms.TabPage
        Me.Label43 = New System.Windows.Forms.Label
        Me.txtPublicHolidayPenaltyRate = New System.Windows.Forms.TextBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.btnAddPublicHoliday = New System.Windows.Forms.Button
        Me.Label34 = New System.Windows.Forms.Label
        Me.dtpAddPublicHoliday = New System.Windows.Forms.DateTimePicker
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtAddPublicHoliday = New System.Windows.Forms.TextBox
        Me.dgPublicHolidays = New System.Windows.Forms.DataGrid
        Me.tabPenaltyPeriod = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.cboNewRosterType = New TalneVel.SRComboBox
        Me.cboNewDayofWeek = New TalneVel.SRComboBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtNewRate = New System.Windows.Forms.TextBox
        Me.txtNewFinishTime = New System.Windows.Forms.TextBox
        Me.btnAddPenaltyPeriod = New System.Windows.Forms.Button
        Me.txtNewStartTime = New System.Windows.Forms.TextBox
        Me.txtNewPenaltyPeriod = New System.Windows.Forms.TextBox
        Me.dgPenaltyPeriods = New System.Windows.Forms.DataGrid
        Me.tabWeeklyHours = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtAddBreakSize = New System.Windows.Forms.TextBox
        Me.txtAddThreshold = New System.Windows.Forms.TextBox
        Me.btnAddShiftHours = New System.Windows.Forms.Button
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.txtAddShiftHours = New System.Windows.Forms.TextBox
        Me.dgShiftHours = New System.Windows.Forms.DataGrid
        Me.tabInitialSetup = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label31 = New System.Windows.Forms.Label
        Me.btnInitialiseDB = New System.Windows.Forms.Button
        Me.btnDeleteRosters = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.btnLoadDefaults = New System.Windows.Forms.Button
        Me.chkLoadBackofHouse = New System.Windows.Forms.CheckBox
        Me.chkLoadRetail = New System.Windows.Forms.CheckBox
        Me.txtWeekStartDay = New System.Windows.Forms.TextBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.cdlgGridColours = New System.Windows.Forms.ColorDialog
        Me.btncancel = New System.Windows.Forms.Button
        Me.tabAdmin.SuspendLayout()
        Me.tabWorkplace.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabEmploymentCategory.SuspendLayout()
        Me.grpNewRosterType.SuspendLayout()
        Me.grpNewEmploymentGroup.SuspendLayout()
        Me.grpNewEmploymentCategory.SuspendLayout()
        CType(Me.dgEmploymentGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgRosterTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgEmploymentCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPublicHolidays.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.dgPublicHolidays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPenaltyPeriod.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.dgPenaltyPeriods, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWeeklyHours.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.dgShiftHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabInitialSetup.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabAdmin
        '
        Me.tabAdmin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tabAdmin.Controls.Add(Me.tabWorkplace)
        Me.tabAdmin.Controls.Add(Me.tabEmploymentCategory)
        Me.tabAdmin.Controls.Add(Me.tabPublicHolidays)
        Me.tabAdmin.Controls.Add(Me.tabPenaltyPeriod)
        Me.tabAdmin.Controls.Add(Me.tabWeeklyHours)
        Me.tabAdmin.Controls.Add(Me.tabInitialSetup)
        Me.tabAdmin.Location = New System.Drawing.Point(8, 8)
        Me.tabAdmin.Name = "tabAdmin"
        Me.tabAdmin.SelectedIndex = 0
        Me.tabAdmin.Size = New System.Drawing.Size(896, 424)
        Me.tabAdmin.TabIndex = 0
        '
        'tabWorkplace
        '
        Me.tabWorkplace.BackColor = System.Drawing.Color.White
        Me.tabWorkplace.Controls.Add(Me.Label32)
        Me.tabWorkplace.Controls.Add(Me.txtWeeklySalesEstimate)
        Me.tabWorkplace.Controls.Add(Me.txtWeekStartDayName)
        Me.tabWorkplace.Controls.Add(Me.Label18)
        Me.tabWorkplace.Controls.Add(Me.dtpRosterCommencement)
        Me.tabWorkplace.Controls.Add(Me.GroupBox4)
        Me.tabWorkplace.Controls.Add(Me.Label16)
        Me.tabWorkplace.Controls.Add(Me.txtWorkCoverPremium)
        Me.tabWorkplace.Controls.Add(Me.GroupBox5)
        Me.tabWorkplace.Controls.Add(Me.txtWorkplaceID)
        Me.tabWorkplace.Controls.Add(Me.Label15)
        Me.tabWorkplace.Controls.Add(Me.GroupBox3)
        Me.tabWorkplace.Controls.Add(Me.Label13)
        Me.tabWorkplace.Controls.Add(Me.txtABN)
        Me.tabWorkplace.Controls.Add(Me.GroupBox2)
        Me.tabWorkplace.Controls.Add(Me.GroupBox1)
        Me.tabWorkplace.Controls.Add(Me.Label1)
        Me.tabWorkplace.Controls.Add(Me.txtWorkplaceName)
        Me.tabWorkplace.Location = New System.Drawing.Point(4, 22)
        Me.tabWorkplace.Name = "tabWorkplace"
        Me.tabWorkplace.Size = New System.Drawing.Size(888, 398)
        Me.tabWorkplace.TabIndex = 0
        Me.tabWorkplace.Text = "Workplace"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(672, 272)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(120, 20)
        Me.Label32.TabIndex = 32
        Me.Label32.Text = "Weekly Sales Estimate"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtWeeklySalesEstimate
        '
        Me.txtWeeklySalesEstimate.Location = New System.Drawing.Point(792, 272)
        Me.txtWeeklySalesEstimate.Name = "txtWeeklySalesEstimate"
        Me.txtWeeklySalesEstimate.Size = New System.Drawing.Size(80, 20)
        Me.txtWeeklySalesEstimate.TabIndex = 9
        Me.txtWeeklySalesEstimate.Tag = "WeeklySalesEstimate;Weekly Sales Estimate;money"
        Me.txtWeeklySalesEstimate.Text = ""
        '
        'txtWeekStartDayName
        '
        Me.txtWeekStartDayName.Location = New System.Drawing.Point(480, 272)
        Me.txtWeekStartDayName.Name = "txtWeekStartDayName"
        Me.txtWeekStartDayName.ReadOnly = True
        Me.txtWeekStartDayName.Size = New System.Drawing.Size(104, 20)
        Me.txtWeekStartDayName.TabIndex = 30
        Me.txtWeekStartDayName.Tag = ""
        Me.txtWeekStartDayName.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(360, 248)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 20)
        Me.Label18.TabIndex = 27
        Me.Label18.Text = "Commencement Date"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpRosterCommencement
        '
        Me.dtpRosterCommencement.CustomFormat = "dd MMM yyyy"
        Me.dtpRosterCommencement.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpRosterCommencement.Location = New System.Drawing.Point(480, 248)
        Me.dtpRosterCommencement.Name = "dtpRosterCommencement"
        Me.dtpRosterCommencement.Size = New System.Drawing.Size(104, 20)
        Me.dtpRosterCommencement.TabIndex = 5
        Me.dtpRosterCommencement.Tag = "RosterCommencementDate;Roster Commencement Date;date"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.radMono)
        Me.GroupBox4.Controls.Add(Me.radColour)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        Me.GroupBox4.Location = New System.Drawing.Point(664, 304)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(88, 80)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Printing"
        Me.GroupBox4.Visible = False
        '
        'radMono
        '
        Me.radMono.Location = New System.Drawing.Point(19, 48)
        Me.radMono.Name = "radMono"
        Me.radMono.Size = New System.Drawing.Size(56, 16)
        Me.radMono.TabIndex = 1
        Me.radMono.Text = "Mono"
        Me.radMono.Visible = False
        '
        'radColour
        '
        Me.radColour.Location = New System.Drawing.Point(19, 24)
        Me.radColour.Name = "radColour"
        Me.radColour.Size = New System.Drawing.Size(57, 16)
        Me.radColour.TabIndex = 0
        Me.radColour.Text = "Colour"
        Me.radColour.Visible = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(672, 24)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 20)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Workcover Premium"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtWorkCoverPremium
        '
        Me.txtWorkCoverPremium.Location = New System.Drawing.Point(792, 24)
        Me.txtWorkCoverPremium.Name = "txtWorkCoverPremium"
        Me.txtWorkCoverPremium.Size = New System.Drawing.Size(80, 20)
        Me.txtWorkCoverPremium.TabIndex = 6
        Me.txtWorkCoverPremium.Tag = "WorkCoverPremium;Work Cover Premium;money"
        Me.txtWorkCoverPremium.Text = ""
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.txtSuperMonthlyWagesWarning)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.txtSuperWeeklyHoursThreshold)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.txtSuperAgeThreshold)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.txtSuperRate)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.txtSuperMonthlyWagesTheshold)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        Me.GroupBox5.Location = New System.Drawing.Point(664, 64)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(208, 168)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Superannuation"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(24, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 20)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Wages Warning"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSuperMonthlyWagesWarning
        '
        Me.txtSuperMonthlyWagesWarning.Location = New System.Drawing.Point(128, 128)
        Me.txtSuperMonthlyWagesWarning.Name = "txtSuperMonthlyWagesWarning"
        Me.txtSuperMonthlyWagesWarning.Size = New System.Drawing.Size(56, 20)
        Me.txtSuperMonthlyWagesWarning.TabIndex = 4
        Me.txtSuperMonthlyWagesWarning.Tag = "SuperMonthlyWagesWarning;Super Monthly Wages Warning;money"
        Me.txtSuperMonthlyWagesWarning.Text = ""
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(24, 77)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(88, 20)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Hours Threshold"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSuperWeeklyHoursThreshold
        '
        Me.txtSuperWeeklyHoursThreshold.Location = New System.Drawing.Point(128, 77)
        Me.txtSuperWeeklyHoursThreshold.Name = "txtSuperWeeklyHoursThreshold"
        Me.txtSuperWeeklyHoursThreshold.Size = New System.Drawing.Size(56, 20)
        Me.txtSuperWeeklyHoursThreshold.TabIndex = 2
        Me.txtSuperWeeklyHoursThreshold.Tag = "SuperWeeklyHoursThreshold;Super Weekly Hours Threshold;decimal"
        Me.txtSuperWeeklyHoursThreshold.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(24, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(88, 20)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "Age Threshold"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSuperAgeThreshold
        '
        Me.txtSuperAgeThreshold.Location = New System.Drawing.Point(128, 51)
        Me.txtSuperAgeThreshold.Name = "txtSuperAgeThreshold"
        Me.txtSuperAgeThreshold.Size = New System.Drawing.Size(56, 20)
        Me.txtSuperAgeThreshold.TabIndex = 1
        Me.txtSuperAgeThreshold.Tag = "SuperAgeThreshold;Super Age Threshold;integer"
        Me.txtSuperAgeThreshold.Text = ""
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(24, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 20)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Standard Rate"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSuperRate
        '
        Me.txtSuperRate.Location = New System.Drawing.Point(128, 24)
        Me.txtSuperRate.Name = "txtSuperRate"
        Me.txtSuperRate.Size = New System.Drawing.Size(56, 20)
        Me.txtSuperRate.TabIndex = 0
        Me.txtSuperRate.Tag = "SuperRate;Super Rate;decimal"
        Me.txtSuperRate.Text = ""
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(24, 102)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(96, 20)
        Me.Label27.TabIndex = 6
        Me.Label27.Text = "Wages Threshold"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSuperMonthlyWagesTheshold
        '
        Me.txtSuperMonthlyWagesTheshold.Location = New System.Drawing.Point(128, 102)
        Me.txtSuperMonthlyWagesTheshold.Name = "txtSuperMonthlyWagesTheshold"
        Me.txtSuperMonthlyWagesTheshold.Size = New System.Drawing.Size(56, 20)
        Me.txtSuperMonthlyWagesTheshold.TabIndex = 3
        Me.txtSuperMonthlyWagesTheshold.Tag = "SuperMonthlyWagesThreshold;Super Monthly Wages Threshold;money"
        Me.txtSuperMonthlyWagesTheshold.Text = ""
        '
        'txtWorkplaceID
        '
        Me.txtWorkplaceID.Enabled = False
        Me.txtWorkplaceID.Location = New System.Drawing.Point(336, 24)
        Me.txtWorkplaceID.Name = "txtWorkplaceID"
        Me.txtWorkplaceID.Size = New System.Drawing.Size(24, 20)
        Me.txtWorkplaceID.TabIndex = 20
        Me.txtWorkplaceID.Tag = "WorkPlaceID;WorkPlace ID;Text"
        Me.txtWorkplaceID.Text = ""
        Me.txtWorkplaceID.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(360, 272)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 20)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Week Start Day"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.txtContact)
        Me.GroupBox3.Controls.Add(Me.txtFax)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.txtPhone)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtEmail)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(344, 64)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(296, 136)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Contact"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 20)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Name"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtContact
        '
        Me.txtContact.BackColor = System.Drawing.SystemColors.Window
        Me.txtContact.Location = New System.Drawing.Point(56, 24)
        Me.txtContact.Name = "txtContact"
        Me.txtContact.Size = New System.Drawing.Size(128, 20)
        Me.txtContact.TabIndex = 0
        Me.txtContact.Tag = "Contact;Contact;text"
        Me.txtContact.Text = ""
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(56, 72)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(128, 20)
        Me.txtFax.TabIndex = 2
        Me.txtFax.Tag = "Fax;Fax;text"
        Me.txtFax.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 20)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Fax"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 20)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Phone"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(56, 48)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(128, 20)
        Me.txtPhone.TabIndex = 1
        Me.txtPhone.Tag = "Phone;Phone;text"
        Me.txtPhone.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 96)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Email"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(56, 96)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(224, 20)
        Me.txtEmail.TabIndex = 3
        Me.txtEmail.Tag = "Email;Email;text"
        Me.txtEmail.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(360, 216)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 20)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "ABN"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtABN
        '
        Me.txtABN.Location = New System.Drawing.Point(480, 216)
        Me.txtABN.Name = "txtABN"
        Me.txtABN.Size = New System.Drawing.Size(104, 20)
        Me.txtABN.TabIndex = 4
        Me.txtABN.Tag = "ABN;ABN;text"
        Me.txtABN.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtPostalPostcode)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.cboPostalState)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtPostalSuburb)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtPostalAddress)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(16, 192)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(304, 112)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Postal"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(176, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 20)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Postcode"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPostalPostcode
        '
        Me.txtPostalPostcode.Location = New System.Drawing.Point(240, 72)
        Me.txtPostalPostcode.Name = "txtPostalPostcode"
        Me.txtPostalPostcode.Size = New System.Drawing.Size(48, 20)
        Me.txtPostalPostcode.TabIndex = 3
        Me.txtPostalPostcode.Tag = "PostalPostcode;Postal Postcodel;text"
        Me.txtPostalPostcode.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 20)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "State"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboPostalState
        '
        Me.cboPostalState.Location = New System.Drawing.Point(64, 72)
        Me.cboPostalState.Name = "cboPostalState"
        Me.cboPostalState.Size = New System.Drawing.Size(64, 21)
        Me.cboPostalState.TabIndex = 2
        Me.cboPostalState.Tag = "PostalState;PostalState;text"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 20)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Suburb"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPostalSuburb
        '
        Me.txtPostalSuburb.Location = New System.Drawing.Point(64, 48)
        Me.txtPostalSuburb.Name = "txtPostalSuburb"
        Me.txtPostalSuburb.Size = New System.Drawing.Size(224, 20)
        Me.txtPostalSuburb.TabIndex = 1
        Me.txtPostalSuburb.Tag = "PostalSuburb;PostalSuburb;text"
        Me.txtPostalSuburb.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 20)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Address"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPostalAddress
        '
        Me.txtPostalAddress.Location = New System.Drawing.Point(64, 24)
        Me.txtPostalAddress.Name = "txtPostalAddress"
        Me.txtPostalAddress.Size = New System.Drawing.Size(224, 20)
        Me.txtPostalAddress.TabIndex = 0
        Me.txtPostalAddress.Tag = "PostalAddress;PostalAddress;text"
        Me.txtPostalAddress.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtPostcode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboState)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtAddress)
        Me.GroupBox1.Controls.Add(Me.txtSuburb)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(16, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 112)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Address"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(176, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Postcode"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPostcode
        '
        Me.txtPostcode.Location = New System.Drawing.Point(240, 72)
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(48, 20)
        Me.txtPostcode.TabIndex = 3
        Me.txtPostcode.Tag = "Postcode;Postcode;text"
        Me.txtPostcode.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "State"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboState
        '
        Me.cboState.Location = New System.Drawing.Point(64, 72)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(64, 21)
        Me.cboState.TabIndex = 2
        Me.cboState.Tag = "State;State;text"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Suburb"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Address"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(64, 24)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(224, 20)
        Me.txtAddress.TabIndex = 0
        Me.txtAddress.Tag = "Address;Address;text"
        Me.txtAddress.Text = ""
        '
        'txtSuburb
        '
        Me.txtSuburb.Location = New System.Drawing.Point(64, 48)
        Me.txtSuburb.Name = "txtSuburb"
        Me.txtSuburb.Size = New System.Drawing.Size(224, 20)
        Me.txtSuburb.TabIndex = 1
        Me.txtSuburb.Tag = "Suburb;Suburb;text"
        Me.txtSuburb.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtWorkplaceName
        '
        Me.txtWorkplaceName.Location = New System.Drawing.Point(80, 24)
        Me.txtWorkplaceName.Name = "txtWorkplaceName"
        Me.txtWorkplaceName.Size = New System.Drawing.Size(224, 20)
        Me.txtWorkplaceName.TabIndex = 0
        Me.txtWorkplaceName.Tag = "Name;Name;text"
        Me.txtWorkplaceName.Text = ""
        '
        'tabEmploymentCategory
        '
        Me.tabEmploymentCategory.BackColor = System.Drawing.Color.White
        Me.tabEmploymentCategory.Controls.Add(Me.grpNewRosterType)
        Me.tabEmploymentCategory.Controls.Add(Me.grpNewEmploymentGroup)
        Me.tabEmploymentCategory.Controls.Add(Me.grpNewEmploymentCategory)
        Me.tabEmploymentCategory.Controls.Add(Me.dgEmploymentGroups)
        Me.tabEmploymentCategory.Controls.Add(Me.dgRosterTypes)
        Me.tabEmploymentCategory.Controls.Add(Me.dgEmploymentCategories)
        Me.tabEmploymentCategory.Location = New System.Drawing.Point(4, 22)
        Me.tabEmploymentCategory.Name = "tabEmploymentCategory"
        Me.tabEmploymentCategory.Size = New System.Drawing.Size(888, 398)
        Me.tabEmploymentCategory.TabIndex = 3
        Me.tabEmploymentCategory.Text = "Roster Types & Categories"
        '
        'grpNewRosterType
        '
        Me.grpNewRosterType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpNewRosterType.Controls.Add(Me.Label42)
        Me.grpNewRosterType.Controls.Add(Me.btnAddRosterType)
        Me.grpNewRosterType.Controls.Add(Me.txtNewRosterType)
        Me.grpNewRosterType.Location = New System.Drawing.Point(16, 312)
        Me.grpNewRosterType.Name = "grpNewRosterType"
        Me.grpNewRosterType.Size = New System.Drawing.Size(220, 72)
        Me.grpNewRosterType.TabIndex = 1
        Me.grpNewRosterType.TabStop = False
        Me.grpNewRosterType.Text = "New Roster Type"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(16, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(56, 16)
        Me.Label42.TabIndex = 17
        Me.Label42.Text = "Roster"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAddRosterType
        '
        Me.btnAddRosterType.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddRosterType.Location = New System.Drawing.Point(160, 40)
        Me.btnAddRosterType.Name = "btnAddRosterType"
        Me.btnAddRosterType.Size = New System.Drawing.Size(40, 20)
        Me.btnAddRosterType.TabIndex = 3
        Me.btnAddRosterType.Text = "Add"
        '
        'txtNewRosterType
        '
        Me.txtNewRosterType.Location = New System.Drawing.Point(16, 40)
        Me.txtNewRosterType.Name = "txtNewRosterType"
        Me.txtNewRosterType.Size = New System.Drawing.Size(128, 20)
        Me.txtNewRosterType.TabIndex = 2
        Me.txtNewRosterType.Text = ""
        '
        'grpNewEmploymentGroup
        '
        Me.grpNewEmploymentGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpNewEmploymentGroup.Controls.Add(Me.Label41)
        Me.grpNewEmploymentGroup.Controls.Add(Me.txtNewEmploymentGroup)
        Me.grpNewEmploymentGroup.Controls.Add(Me.btnAddEmploymentGroup)
        Me.grpNewEmploymentGroup.Location = New System.Drawing.Point(256, 312)
        Me.grpNewEmploymentGroup.Name = "grpNewEmploymentGroup"
        Me.grpNewEmploymentGroup.Size = New System.Drawing.Size(220, 72)
        Me.grpNewEmploymentGroup.TabIndex = 5
        Me.grpNewEmploymentGroup.TabStop = False
        Me.grpNewEmploymentGroup.Text = "New Employment Group"
        Me.grpNewEmploymentGroup.Visible = False
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(16, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(56, 16)
        Me.Label41.TabIndex = 17
        Me.Label41.Text = "Group"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNewEmploymentGroup
        '
        Me.txtNewEmploymentGroup.Location = New System.Drawing.Point(16, 40)
        Me.txtNewEmploymentGroup.Name = "txtNewEmploymentGroup"
        Me.txtNewEmploymentGroup.Size = New System.Drawing.Size(128, 20)
        Me.txtNewEmploymentGroup.TabIndex = 6
        Me.txtNewEmploymentGroup.Text = ""
        Me.txtNewEmploymentGroup.Visible = False
        '
        'btnAddEmploymentGroup
        '
        Me.btnAddEmploymentGroup.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddEmploymentGroup.Location = New System.Drawing.Point(160, 40)
        Me.btnAddEmploymentGroup.Name = "btnAddEmploymentGroup"
        Me.btnAddEmploymentGroup.Size = New System.Drawing.Size(40, 20)
        Me.btnAddEmploymentGroup.TabIndex = 7
        Me.btnAddEmploymentGroup.Text = "Add"
        Me.btnAddEmploymentGroup.Visible = False
        '
        'grpNewEmploymentCategory
        '
        Me.grpNewEmploymentCategory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpNewEmploymentCategory.Controls.Add(Me.Label19)
        Me.grpNewEmploymentCategory.Controls.Add(Me.txtNewOrder)
        Me.grpNewEmploymentCategory.Controls.Add(Me.Label40)
        Me.grpNewEmploymentCategory.Controls.Add(Me.Label39)
        Me.grpNewEmploymentCategory.Controls.Add(Me.Label38)
        Me.grpNewEmploymentCategory.Controls.Add(Me.txtNewLoadedRate)
        Me.grpNewEmploymentCategory.Controls.Add(Me.txtNewUnloadedRate)
        Me.grpNewEmploymentCategory.Controls.Add(Me.txtNewEmploymentCategory)
        Me.grpNewEmploymentCategory.Controls.Add(Me.btnAddEmploymentCategory)
        Me.grpNewEmploymentCategory.Location = New System.Drawing.Point(496, 312)
        Me.grpNewEmploymentCategory.Name = "grpNewEmploymentCategory"
        Me.grpNewEmploymentCategory.Size = New System.Drawing.Size(384, 72)
        Me.grpNewEmploymentCategory.TabIndex = 9
        Me.grpNewEmploymentCategory.TabStop = False
        Me.grpNewEmploymentCategory.Text = "New Employment Category"
        Me.grpNewEmploymentCategory.Visible = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(296, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 16)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Order"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNewOrder
        '
        Me.txtNewOrder.Location = New System.Drawing.Point(296, 40)
        Me.txtNewOrder.Name = "txtNewOrder"
        Me.txtNewOrder.Size = New System.Drawing.Size(24, 20)
        Me.txtNewOrder.TabIndex = 13
        Me.txtNewOrder.Text = ""
        Me.txtNewOrder.Visible = False
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(16, 16)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(56, 16)
        Me.Label40.TabIndex = 16
        Me.Label40.Text = "Category"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(240, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(56, 16)
        Me.Label39.TabIndex = 15
        Me.Label39.Text = "Loaded"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(176, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(56, 16)
        Me.Label38.TabIndex = 14
        Me.Label38.Text = "Unloaded"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNewLoadedRate
        '
        Me.txtNewLoadedRate.Location = New System.Drawing.Point(240, 40)
        Me.txtNewLoadedRate.Name = "txtNewLoadedRate"
        Me.txtNewLoadedRate.Size = New System.Drawing.Size(48, 20)
        Me.txtNewLoadedRate.TabIndex = 12
        Me.txtNewLoadedRate.Text = ""
        Me.txtNewLoadedRate.Visible = False
        '
        'txtNewUnloadedRate
        '
        Me.txtNewUnloadedRate.Location = New System.Drawing.Point(176, 40)
        Me.txtNewUnloadedRate.Name = "txtNewUnloadedRate"
        Me.txtNewUnloadedRate.Size = New System.Drawing.Size(56, 20)
        Me.txtNewUnloadedRate.TabIndex = 11
        Me.txtNewUnloadedRate.Text = ""
        Me.txtNewUnloadedRate.Visible = False
        '
        'txtNewEmploymentCategory
        '
        Me.txtNewEmploymentCategory.Location = New System.Drawing.Point(16, 40)
        Me.txtNewEmploymentCategory.Name = "txtNewEmploymentCategory"
        Me.txtNewEmploymentCategory.Size = New System.Drawing.Size(152, 20)
        Me.txtNewEmploymentCategory.TabIndex = 10
        Me.txtNewEmploymentCategory.Text = ""
        Me.txtNewEmploymentCategory.Visible = False
        '
        'btnAddEmploymentCategory
        '
        Me.btnAddEmploymentCategory.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddEmploymentCategory.Location = New System.Drawing.Point(336, 40)
        Me.btnAddEmploymentCategory.Name = "btnAddEmploymentCategory"
        Me.btnAddEmploymentCategory.Size = New System.Drawing.Size(40, 20)
        Me.btnAddEmploymentCategory.TabIndex = 14
        Me.btnAddEmploymentCategory.Text = "Add"
        Me.btnAddEmploymentCategory.Visible = False
        '
        'dgEmploymentGroups
        '
        Me.dgEmploymentGroups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgEmploymentGroups.DataMember = ""
        Me.dgEmploymentGroups.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgEmploymentGroups.Location = New System.Drawing.Point(256, 16)
        Me.dgEmploymentGroups.Name = "dgEmploymentGroups"
        Me.dgEmploymentGroups.Size = New System.Drawing.Size(220, 288)
        Me.dgEmploymentGroups.TabIndex = 4
        Me.dgEmploymentGroups.Visible = False
        '
        'dgRosterTypes
        '
        Me.dgRosterTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgRosterTypes.CaptionBackColor = System.Drawing.Color.FromArgb(CType(245, Byte), CType(136, Byte), CType(39, Byte))
        Me.dgRosterTypes.DataMember = ""
        Me.dgRosterTypes.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgRosterTypes.Location = New System.Drawing.Point(16, 16)
        Me.dgRosterTypes.Name = "dgRosterTypes"
        Me.dgRosterTypes.Size = New System.Drawing.Size(220, 288)
        Me.dgRosterTypes.TabIndex = 0
        '
        'dgEmploymentCategories
        '
        Me.dgEmploymentCategories.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgEmploymentCategories.DataMember = ""
        Me.dgEmploymentCategories.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgEmploymentCategories.Location = New System.Drawing.Point(496, 16)
        Me.dgEmploymentCategories.Name = "dgEmploymentCategories"
        Me.dgEmploymentCategories.Size = New System.Drawing.Size(350, 288)
        Me.dgEmploymentCategories.TabIndex = 8
        Me.dgEmploymentCategories.Visible = False
        '
        'tabPublicHolidays
        '
        Me.tabPublicHolidays.BackColor = System.Drawing.Color.White
        Me.tabPublicHolidays.Controls.Add(Me.Label43)
        Me.tabPublicHolidays.Controls.Add(Me.txtPublicHolidayPenaltyRate)
        Me.tabPublicHolidays.Controls.Add(Me.GroupBox8)
        Me.tabPublicHolidays.Controls.Add(Me.dgPublicHolidays)
        Me.tabPublicHolidays.Location = New System.Drawing.Point(4, 22)
        Me.tabPublicHolidays.Name = "tabPublicHolidays"
        Me.tabPublicHolidays.Size = New System.Drawing.Size(888, 398)
        Me.tabPublicHolidays.TabIndex = 7
        Me.tabPublicHolidays.Text = "Public Holidays"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(336, 16)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(120, 20)
        Me.Label43.TabIndex = 30
        Me.Label43.Text = "Public Holiday Penalty"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPublicHolidayPenaltyRate
        '
        Me.txtPublicHolidayPenaltyRate.Location = New System.Drawing.Point(456, 16)
        Me.txtPublicHolidayPenaltyRate.Name = "txtPublicHolidayPenaltyRate"
        Me.txtPublicHolidayPenaltyRate.Size = New System.Drawing.Size(56, 20)
        Me.txtPublicHolidayPenaltyRate.TabIndex = 0
        Me.txtPublicHolidayPenaltyRate.Tag = "PublicHolidayPenaltyRate;Public Holiday Penalty Rate;decimal"
        Me.txtPublicHolidayPenaltyRate.Text = ""
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.btnAddPublicHoliday)
        Me.GroupBox8.Controls.Add(Me.Label34)
        Me.GroupBox8.Controls.Add(Me.dtpAddPublicHoliday)
        Me.GroupBox8.Controls.Add(Me.Label33)
        Me.GroupBox8.Controls.Add(Me.txtAddPublicHoliday)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 296)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(296, 88)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "New Public Holiday"
        '
        'btnAddPublicHoliday
        '
        Me.btnAddPublicHoliday.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddPublicHoliday.Location = New System.Drawing.Point(232, 48)
        Me.btnAddPublicHoliday.Name = "btnAddPublicHoliday"
        Me.btnAddPublicHoliday.Size = New System.Drawing.Size(48, 20)
        Me.btnAddPublicHoliday.TabIndex = 4
        Me.btnAddPublicHoliday.Text = "Add"
        '
        'Label34
        '
        Me.Label34.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label34.Location = New System.Drawing.Point(128, 24)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 16)
        Me.Label34.TabIndex = 12
        Me.Label34.Text = "Date"
        '
        'dtpAddPublicHoliday
        '
        Me.dtpAddPublicHoliday.CustomFormat = "dd MMM yyyy"
        Me.dtpAddPublicHoliday.Location = New System.Drawing.Point(128, 48)
        Me.dtpAddPublicHoliday.Name = "dtpAddPublicHoliday"
        Me.dtpAddPublicHoliday.Size = New System.Drawing.Size(96, 20)
        Me.dtpAddPublicHoliday.TabIndex = 3
        '
        'Label33
        '
        Me.Label33.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label33.Location = New System.Drawing.Point(16, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(104, 16)
        Me.Label33.TabIndex = 10
        Me.Label33.Text = "Name"
        '
        'txtAddPublicHoliday
        '
        Me.txtAddPublicHoliday.Location = New System.Drawing.Point(16, 48)
        Me.txtAddPublicHoliday.Name = "txtAddPublicHoliday"
        Me.txtAddPublicHoliday.Size = New System.Drawing.Size(104, 20)
        Me.txtAddPublicHoliday.TabIndex = 2
        Me.txtAddPublicHoliday.Text = ""
        '
        'dgPublicHolidays
        '
        Me.dgPublicHolidays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgPublicHolidays.DataMember = ""
        Me.dgPublicHolidays.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPublicHolidays.Location = New System.Drawing.Point(16, 16)
        Me.dgPublicHolidays.Name = "dgPublicHolidays"
        Me.dgPublicHolidays.Size = New System.Drawing.Size(296, 264)
        Me.dgPublicHolidays.TabIndex = 1
        '
        'tabPenaltyPeriod
        '
        Me.tabPenaltyPeriod.BackColor = System.Drawing.Color.White
        Me.tabPenaltyPeriod.Controls.Add(Me.GroupBox7)
        Me.tabPenaltyPeriod.Controls.Add(Me.dgPenaltyPeriods)
        Me.tabPenaltyPeriod.Location = New System.Drawing.Point(4, 22)
        Me.tabPenaltyPeriod.Name = "tabPenaltyPeriod"
        Me.tabPenaltyPeriod.Size = New System.Drawing.Size(888, 398)
        Me.tabPenaltyPeriod.TabIndex = 4
        Me.tabPenaltyPeriod.Text = "Penalty Periods"
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.cboNewRosterType)
        Me.GroupBox7.Controls.Add(Me.cboNewDayofWeek)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.txtNewRate)
        Me.GroupBox7.Controls.Add(Me.txtNewFinishTime)
        Me.GroupBox7.Controls.Add(Me.btnAddPenaltyPeriod)
        Me.GroupBox7.Controls.Add(Me.txtNewStartTime)
        Me.GroupBox7.Controls.Add(Me.txtNewPenaltyPeriod)
        Me.GroupBox7.Location = New System.Drawing.Point(16, 296)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(608, 88)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "New Penalty Period"
        '
        'cboNewRosterType
        '
        Me.cboNewRosterType.BackColor = System.Drawing.Color.White
        Me.cboNewRosterType.Data = Nothing
        Me.cboNewRosterType.DataType = TalneVel.SRComboBox.DataTypes.Text
        Me.cboNewRosterType.DefaultIsNull = True
        Me.cboNewRosterType.Dirty = False
        Me.cboNewRosterType.FieldName = ""
        Me.cboNewRosterType.IsReadonly = False
        Me.cboNewRosterType.Location = New System.Drawing.Point(416, 48)
        Me.cboNewRosterType.Name = "cboNewRosterType"
        Me.cboNewRosterType.Size = New System.Drawing.Size(120, 21)
        Me.cboNewRosterType.TabIndex = 6
        '
        'cboNewDayofWeek
        '
        Me.cboNewDayofWeek.BackColor = System.Drawing.Color.White
        Me.cboNewDayofWeek.Data = Nothing
        Me.cboNewDayofWeek.DataType = TalneVel.SRComboBox.DataTypes.Text
        Me.cboNewDayofWeek.DefaultIsNull = True
        Me.cboNewDayofWeek.Dirty = False
        Me.cboNewDayofWeek.FieldName = ""
        Me.cboNewDayofWeek.IsReadonly = False
        Me.cboNewDayofWeek.Location = New System.Drawing.Point(176, 48)
        Me.cboNewDayofWeek.Name = "cboNewDayofWeek"
        Me.cboNewDayofWeek.Size = New System.Drawing.Size(88, 21)
        Me.cboNewDayofWeek.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label30.Location = New System.Drawing.Point(416, 24)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 16)
        Me.Label30.TabIndex = 13
        Me.Label30.Text = "Roster Type"
        '
        'Label28
        '
        Me.Label28.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label28.Location = New System.Drawing.Point(368, 24)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(40, 16)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "Rate"
        '
        'Label23
        '
        Me.Label23.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label23.Location = New System.Drawing.Point(320, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 16)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "Finish"
        '
        'Label22
        '
        Me.Label22.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label22.Location = New System.Drawing.Point(272, 24)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 16)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Start"
        '
        'Label21
        '
        Me.Label21.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label21.Location = New System.Drawing.Point(176, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(104, 16)
        Me.Label21.TabIndex = 9
        Me.Label21.Text = "Day of Week"
        '
        'Label20
        '
        Me.Label20.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label20.Location = New System.Drawing.Point(16, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(104, 16)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "Penalty Period"
        '
        'txtNewRate
        '
        Me.txtNewRate.Location = New System.Drawing.Point(368, 48)
        Me.txtNewRate.Name = "txtNewRate"
        Me.txtNewRate.Size = New System.Drawing.Size(40, 20)
        Me.txtNewRate.TabIndex = 5
        Me.txtNewRate.Text = ""
        '
        'txtNewFinishTime
        '
        Me.txtNewFinishTime.Location = New System.Drawing.Point(320, 48)
        Me.txtNewFinishTime.Name = "txtNewFinishTime"
        Me.txtNewFinishTime.Size = New System.Drawing.Size(40, 20)
        Me.txtNewFinishTime.TabIndex = 4
        Me.txtNewFinishTime.Text = ""
        '
        'btnAddPenaltyPeriod
        '
        Me.btnAddPenaltyPeriod.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddPenaltyPeriod.Location = New System.Drawing.Point(544, 48)
        Me.btnAddPenaltyPeriod.Name = "btnAddPenaltyPeriod"
        Me.btnAddPenaltyPeriod.Size = New System.Drawing.Size(48, 20)
        Me.btnAddPenaltyPeriod.TabIndex = 8
        Me.btnAddPenaltyPeriod.Text = "Add"
        '
        'txtNewStartTime
        '
        Me.txtNewStartTime.Location = New System.Drawing.Point(272, 48)
        Me.txtNewStartTime.Name = "txtNewStartTime"
        Me.txtNewStartTime.Size = New System.Drawing.Size(40, 20)
        Me.txtNewStartTime.TabIndex = 3
        Me.txtNewStartTime.Text = ""
        '
        'txtNewPenaltyPeriod
        '
        Me.txtNewPenaltyPeriod.Location = New System.Drawing.Point(16, 48)
        Me.txtNewPenaltyPeriod.Name = "txtNewPenaltyPeriod"
        Me.txtNewPenaltyPeriod.Size = New System.Drawing.Size(152, 20)
        Me.txtNewPenaltyPeriod.TabIndex = 1
        Me.txtNewPenaltyPeriod.Text = ""
        '
        'dgPenaltyPeriods
        '
        Me.dgPenaltyPeriods.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgPenaltyPeriods.DataMember = ""
        Me.dgPenaltyPeriods.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPenaltyPeriods.Location = New System.Drawing.Point(16, 16)
        Me.dgPenaltyPeriods.Name = "dgPenaltyPeriods"
        Me.dgPenaltyPeriods.Size = New System.Drawing.Size(576, 272)
        Me.dgPenaltyPeriods.TabIndex = 0
        '
        'tabWeeklyHours
        '
        Me.tabWeeklyHours.BackColor = System.Drawing.Color.White
        Me.tabWeeklyHours.Controls.Add(Me.GroupBox9)
        Me.tabWeeklyHours.Controls.Add(Me.dgShiftHours)
        Me.tabWeeklyHours.Location = New System.Drawing.Point(4, 22)
        Me.tabWeeklyHours.Name = "tabWeeklyHours"
        Me.tabWeeklyHours.Size = New System.Drawing.Size(888, 398)
        Me.tabWeeklyHours.TabIndex = 6
        Me.tabWeeklyHours.Text = "Shift Hours"
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.Label37)
        Me.GroupBox9.Controls.Add(Me.txtAddBreakSize)
        Me.GroupBox9.Controls.Add(Me.txtAddThreshold)
        Me.GroupBox9.Controls.Add(Me.btnAddShiftHours)
        Me.GroupBox9.Controls.Add(Me.Label35)
        Me.GroupBox9.Controls.Add(Me.Label36)
        Me.GroupBox9.Controls.Add(Me.txtAddShiftHours)
        Me.GroupBox9.Location = New System.Drawing.Point(16, 296)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(280, 88)
        Me.GroupBox9.TabIndex = 1
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "New Shift Hours"
        '
        'Label37
        '
        Me.Label37.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label37.Location = New System.Drawing.Point(160, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(68, 16)
        Me.Label37.TabIndex = 16
        Me.Label37.Text = "Break Size"
        '
        'txtAddBreakSize
        '
        Me.txtAddBreakSize.Location = New System.Drawing.Point(160, 48)
        Me.txtAddBreakSize.Name = "txtAddBreakSize"
        Me.txtAddBreakSize.Size = New System.Drawing.Size(48, 20)
        Me.txtAddBreakSize.TabIndex = 4
        Me.txtAddBreakSize.Text = ""
        '
        'txtAddThreshold
        '
        Me.txtAddThreshold.Location = New System.Drawing.Point(104, 48)
        Me.txtAddThreshold.Name = "txtAddThreshold"
        Me.txtAddThreshold.Size = New System.Drawing.Size(48, 20)
        Me.txtAddThreshold.TabIndex = 3
        Me.txtAddThreshold.Text = ""
        '
        'btnAddShiftHours
        '
        Me.btnAddShiftHours.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddShiftHours.Location = New System.Drawing.Point(216, 48)
        Me.btnAddShiftHours.Name = "btnAddShiftHours"
        Me.btnAddShiftHours.Size = New System.Drawing.Size(48, 20)
        Me.btnAddShiftHours.TabIndex = 5
        Me.btnAddShiftHours.Text = "Add"
        '
        'Label35
        '
        Me.Label35.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label35.Location = New System.Drawing.Point(104, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(56, 16)
        Me.Label35.TabIndex = 12
        Me.Label35.Text = "Threshold"
        '
        'Label36
        '
        Me.Label36.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label36.Location = New System.Drawing.Point(16, 24)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(64, 16)
        Me.Label36.TabIndex = 10
        Me.Label36.Text = "Hours"
        '
        'txtAddShiftHours
        '
        Me.txtAddShiftHours.Location = New System.Drawing.Point(16, 48)
        Me.txtAddShiftHours.Name = "txtAddShiftHours"
        Me.txtAddShiftHours.Size = New System.Drawing.Size(80, 20)
        Me.txtAddShiftHours.TabIndex = 2
        Me.txtAddShiftHours.Text = ""
        '
        'dgShiftHours
        '
        Me.dgShiftHours.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgShiftHours.DataMember = ""
        Me.dgShiftHours.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgShiftHours.Location = New System.Drawing.Point(16, 15)
        Me.dgShiftHours.Name = "dgShiftHours"
        Me.dgShiftHours.Size = New System.Drawing.Size(248, 264)
        Me.dgShiftHours.TabIndex = 0
        '
        'tabInitialSetup
        '
        Me.tabInitialSetup.BackColor = System.Drawing.Color.White
        Me.tabInitialSetup.Controls.Add(Me.Panel1)
        Me.tabInitialSetup.Controls.Add(Me.btnDeleteRosters)
        Me.tabInitialSetup.Controls.Add(Me.GroupBox6)
        Me.tabInitialSetup.Location = New System.Drawing.Point(4, 22)
        Me.tabInitialSetup.Name = "tabInitialSetup"
        Me.tabInitialSetup.Size = New System.Drawing.Size(888, 398)
        Me.tabInitialSetup.TabIndex = 8
        Me.tabInitialSetup.Text = "Initial Setup"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label31)
        Me.Panel1.Controls.Add(Me.btnInitialiseDB)
        Me.Panel1.Location = New System.Drawing.Point(8, 232)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(272, 128)
        Me.Panel1.TabIndex = 3
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(16, 72)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(232, 40)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Caution! This will delete all data from the database including rosters, employee" & _
            "s and setup data."
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnInitialiseDB
        '
        Me.btnInitialiseDB.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnInitialiseDB.Location = New System.Drawing.Point(16, 16)
        Me.btnInitialiseDB.Name = "btnInitialiseDB"
        Me.btnInitialiseDB.Size = New System.Drawing.Size(232, 48)
        Me.btnInitialiseDB.TabIndex = 1
        Me.btnInitialiseDB.Text = "Initialise Database"
        '
        'btnDeleteRosters
        '
        Me.btnDeleteRosters.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDeleteRosters.Location = New System.Drawing.Point(24, 168)
        Me.btnDeleteRosters.Name = "btnDeleteRosters"
        Me.btnDeleteRosters.Size = New System.Drawing.Size(240, 48)
        Me.btnDeleteRosters.TabIndex = 2
        Me.btnDeleteRosters.Text = "Delete Rosters"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnLoadDefaults)
        Me.GroupBox6.Controls.Add(Me.chkLoadBackofHouse)
        Me.GroupBox6.Controls.Add(Me.chkLoadRetail)
        Me.GroupBox6.Location = New System.Drawing.Point(24, 24)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(240, 120)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Default Rosters"
        '
        'btnLoadDefaults
        '
        Me.btnLoadDefaults.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLoadDefaults.Location = New System.Drawing.Point(152, 72)
        Me.btnLoadDefaults.Name = "btnLoadDefaults"
        Me.btnLoadDefaults.Size = New System.Drawing.Size(75, 35)
        Me.btnLoadDefaults.TabIndex = 2
        Me.btnLoadDefaults.Text = "Load"
        '
        'chkLoadBackofHouse
        '
        Me.chkLoadBackofHouse.Location = New System.Drawing.Point(16, 56)
        Me.chkLoadBackofHouse.Name = "chkLoadBackofHouse"
        Me.chkLoadBackofHouse.TabIndex = 1
        Me.chkLoadBackofHouse.Text = "Back of House"
        '
        'chkLoadRetail
        '
        Me.chkLoadRetail.Location = New System.Drawing.Point(16, 24)
        Me.chkLoadRetail.Name = "chkLoadRetail"
        Me.chkLoadRetail.TabIndex = 0
        Me.chkLoadRetail.Text = "Retail"
        '
        'txtWeekStartDay
        '
        Me.txtWeekStartDay.Location = New System.Drawing.Point(696, 448)
        Me.txtWeekStartDay.Name = "txtWeekStartDay"
        Me.txtWeekStartDay.ReadOnly = True
        Me.txtWeekStartDay.Size = New System.Drawing.Size(32, 20)
        Me.txtWeekStartDay.TabIndex = 0
        Me.txtWeekStartDay.Tag = "WeekStartDay;WeekStartDay;integer"
        Me.txtWeekStartDay.Text = ""
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(832, 440)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 35)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(AppReader.GetValue("OleDbConnection1.ConnectionString", GetType(String)), String)
        '
        'btnUpdate
        '
        Me.btnUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUpdate.Location = New System.Drawing.Point(672, 440)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 35)
        Me.btnUpdate.TabIndex = 1
        Me.btnUpdate.Text = "Update"
        '
        'btncancel
        '
        Me.btncancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btncancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btncancel.Location = New System.Drawing.Point(752, 440)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.Size = New System.Drawing.Size(75, 35)
        Me.btncancel.TabIndex = 1
        Me.btncancel.Text = "Cancel"
        '
        'Admin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(912, 486)
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tabAdmin)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.txtWeekStartDay)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Admin"
        Me.Tag = "tblWorkplace;WorkplaceID"
        Me.Text = "Setup"
        Me.tabAdmin.ResumeLayout(False)
        Me.tabWorkplace.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.tabEmploymentCategory.ResumeLayout(False)
        Me.grpNewRosterType.ResumeLayout(False)
        Me.grpNewEmploymentGroup.ResumeLayout(False)
        Me.grpNewEmploymentCategory.ResumeLayout(False)
        CType(Me.dgEmploymentGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgRosterTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgEmploymentCategories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPublicHolidays.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.dgPublicHolidays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPenaltyPeriod.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.dgPenaltyPeriods, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWeeklyHours.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.dgShiftHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabInitialSetup.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
