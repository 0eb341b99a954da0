Option Strict Off
Option Explicit On 

Partial Public Class EmployeeDetail
	Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EmployeeDetail))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPostcode = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboState = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSuburb = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtEmployeeID = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPhone = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtMobile = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtHourlyRate = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtAnniversaryDate = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkEligibleforBreak = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtDateofBirth = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cboShiftHours = New TalneVel.SRComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.grpEmploymentStatus = New System.Windows.Forms.GroupBox
        Me.radLoaded = New System.Windows.Forms.RadioButton
        Me.radUnloaded = New System.Windows.Forms.RadioButton
        Me.txtUniformAllowance = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cboEmploymentCategory = New TalneVel.SRComboBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblBA = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.txtSaturday = New System.Windows.Forms.TextBox
        Me.txtFriday = New System.Windows.Forms.TextBox
        Me.txtThursday = New System.Windows.Forms.TextBox
        Me.txtWednesday = New System.Windows.Forms.TextBox
        Me.txtTuesday = New System.Windows.Forms.TextBox
        Me.txtMonday = New System.Windows.Forms.TextBox
        Me.txtSunday = New System.Windows.Forms.TextBox
        Me.cboSaturday = New System.Windows.Forms.ComboBox
        Me.cboFriday = New System.Windows.Forms.ComboBox
        Me.cboThursday = New System.Windows.Forms.ComboBox
        Me.cboWednesday = New System.Windows.Forms.ComboBox
        Me.cboTuesday = New System.Windows.Forms.ComboBox
        Me.cboMonday = New System.Windows.Forms.ComboBox
        Me.cboSunday = New System.Windows.Forms.ComboBox
        Me.chkSaturday = New System.Windows.Forms.CheckBox
        Me.chkFriday = New System.Windows.Forms.CheckBox
        Me.chkThursday = New System.Windows.Forms.CheckBox
        Me.chkWednesday = New System.Windows.Forms.CheckBox
        Me.chkTuesday = New System.Windows.Forms.CheckBox
        Me.chkMonday = New System.Windows.Forms.CheckBox
        Me.chkSunday = New System.Windows.Forms.CheckBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.btnEmployeeLeave = New System.Windows.Forms.Button
        Me.chkCurrentEmployee = New System.Windows.Forms.CheckBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.btnAddtoRoster = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpEmploymentStatus.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtPostcode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboState)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtSuburb)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtAddress)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 112)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Address"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(192, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Postcode"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPostcode
        '
        Me.txtPostcode.Location = New System.Drawing.Point(248, 72)
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(40, 20)
        Me.txtPostcode.TabIndex = 6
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
        Me.cboState.Size = New System.Drawing.Size(56, 21)
        Me.cboState.TabIndex = 5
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
        'txtSuburb
        '
        Me.txtSuburb.Location = New System.Drawing.Point(64, 48)
        Me.txtSuburb.Name = "txtSuburb"
        Me.txtSuburb.Size = New System.Drawing.Size(224, 20)
        Me.txtSuburb.TabIndex = 4
        Me.txtSuburb.Tag = "Suburb;Suburb;text"
        Me.txtSuburb.Text = ""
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
        Me.txtAddress.TabIndex = 3
        Me.txtAddress.Tag = "Address;Address;text"
        Me.txtAddress.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(80, 16)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(224, 20)
        Me.txtName.TabIndex = 0
        Me.txtName.Tag = "Name;Name;text"
        Me.txtName.Text = ""
        '
        'txtEmployeeID
        '
        Me.txtEmployeeID.Location = New System.Drawing.Point(0, 0)
        Me.txtEmployeeID.Name = "txtEmployeeID"
        Me.txtEmployeeID.ReadOnly = True
        Me.txtEmployeeID.Size = New System.Drawing.Size(24, 20)
        Me.txtEmployeeID.TabIndex = 21
        Me.txtEmployeeID.Tag = "EmployeeID;Employee ID;Text"
        Me.txtEmployeeID.Text = ""
        Me.txtEmployeeID.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.txtEmail)
        Me.GroupBox3.Controls.Add(Me.txtFax)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.txtPhone)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtMobile)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 216)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(304, 136)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Contact"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 20)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Email"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(64, 96)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(224, 20)
        Me.txtEmail.TabIndex = 10
        Me.txtEmail.Tag = "Email;Email;text"
        Me.txtEmail.Text = ""
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(64, 48)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(112, 20)
        Me.txtFax.TabIndex = 8
        Me.txtFax.Tag = "Fax;Fax;text"
        Me.txtFax.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 20)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Fax"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 20)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Phone"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(64, 24)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(112, 20)
        Me.txtPhone.TabIndex = 7
        Me.txtPhone.Tag = "Phone;Phone;text"
        Me.txtPhone.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Mobile"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMobile
        '
        Me.txtMobile.Location = New System.Drawing.Point(64, 72)
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(112, 20)
        Me.txtMobile.TabIndex = 9
        Me.txtMobile.Tag = "Mobile;Mobile;text"
        Me.txtMobile.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 20)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Hourly Rate"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHourlyRate
        '
        Me.txtHourlyRate.Location = New System.Drawing.Point(136, 168)
        Me.txtHourlyRate.Name = "txtHourlyRate"
        Me.txtHourlyRate.Size = New System.Drawing.Size(72, 20)
        Me.txtHourlyRate.TabIndex = 17
        Me.txtHourlyRate.Tag = "HourlyRate;Hourly Rate;money"
        Me.txtHourlyRate.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 264)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 20)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Anniversary Date"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAnniversaryDate
        '
        Me.txtAnniversaryDate.Location = New System.Drawing.Point(136, 264)
        Me.txtAnniversaryDate.Name = "txtAnniversaryDate"
        Me.txtAnniversaryDate.Size = New System.Drawing.Size(72, 20)
        Me.txtAnniversaryDate.TabIndex = 21
        Me.txtAnniversaryDate.Tag = "AnniversaryDate;Anniversary Date;date"
        Me.txtAnniversaryDate.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Employment Category"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEligibleforBreak
        '
        Me.chkEligibleforBreak.Location = New System.Drawing.Point(136, 216)
        Me.chkEligibleforBreak.Name = "chkEligibleforBreak"
        Me.chkEligibleforBreak.Size = New System.Drawing.Size(16, 16)
        Me.chkEligibleforBreak.TabIndex = 19
        Me.chkEligibleforBreak.Tag = "EligibleforBreak;Eligible fo rBreak;checkbox"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 216)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 20)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Eligible for Break"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(-56, 248)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 20)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "DOB"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDateofBirth
        '
        Me.txtDateofBirth.Location = New System.Drawing.Point(136, 240)
        Me.txtDateofBirth.Name = "txtDateofBirth"
        Me.txtDateofBirth.Size = New System.Drawing.Size(72, 20)
        Me.txtDateofBirth.TabIndex = 20
        Me.txtDateofBirth.Tag = "DateofBirth;Date of Birth;date"
        Me.txtDateofBirth.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboShiftHours)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.grpEmploymentStatus)
        Me.GroupBox2.Controls.Add(Me.txtUniformAllowance)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.chkEligibleforBreak)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtHourlyRate)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtAnniversaryDate)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtDateofBirth)
        Me.GroupBox2.Controls.Add(Me.cboEmploymentCategory)
        Me.GroupBox2.Location = New System.Drawing.Point(336, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(496, 296)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Employment Conditions"
        '
        'cboShiftHours
        '
        Me.cboShiftHours.BackColor = System.Drawing.Color.White
        Me.cboShiftHours.Data = Nothing
        Me.cboShiftHours.DataType = TalneVel.SRComboBox.DataTypes.Text
        Me.cboShiftHours.DefaultIsNull = True
        Me.cboShiftHours.Dirty = False
        Me.cboShiftHours.FieldName = ""
        Me.cboShiftHours.IsReadonly = False
        Me.cboShiftHours.Location = New System.Drawing.Point(136, 48)
        Me.cboShiftHours.Name = "cboShiftHours"
        Me.cboShiftHours.Size = New System.Drawing.Size(64, 21)
        Me.cboShiftHours.TabIndex = 12
        Me.cboShiftHours.Tag = "ShiftHours;Shift Hours;valuemember"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 240)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 20)
        Me.Label17.TabIndex = 39
        Me.Label17.Tag = "wc"
        Me.Label17.Text = "DOB"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 20)
        Me.Label14.TabIndex = 37
        Me.Label14.Tag = "wc"
        Me.Label14.Text = "Shift Hours"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpEmploymentStatus
        '
        Me.grpEmploymentStatus.Controls.Add(Me.radLoaded)
        Me.grpEmploymentStatus.Controls.Add(Me.radUnloaded)
        Me.grpEmploymentStatus.Location = New System.Drawing.Point(136, 80)
        Me.grpEmploymentStatus.Name = "grpEmploymentStatus"
        Me.grpEmploymentStatus.Size = New System.Drawing.Size(120, 80)
        Me.grpEmploymentStatus.TabIndex = 14
        Me.grpEmploymentStatus.TabStop = False
        Me.grpEmploymentStatus.Text = "Employment Status"
        '
        'radLoaded
        '
        Me.radLoaded.Location = New System.Drawing.Point(24, 48)
        Me.radLoaded.Name = "radLoaded"
        Me.radLoaded.Size = New System.Drawing.Size(72, 16)
        Me.radLoaded.TabIndex = 16
        Me.radLoaded.Text = "Loaded"
        '
        'radUnloaded
        '
        Me.radUnloaded.Location = New System.Drawing.Point(24, 24)
        Me.radUnloaded.Name = "radUnloaded"
        Me.radUnloaded.Size = New System.Drawing.Size(72, 16)
        Me.radUnloaded.TabIndex = 15
        Me.radUnloaded.Text = "Unloaded"
        '
        'txtUniformAllowance
        '
        Me.txtUniformAllowance.Location = New System.Drawing.Point(136, 192)
        Me.txtUniformAllowance.Name = "txtUniformAllowance"
        Me.txtUniformAllowance.Size = New System.Drawing.Size(72, 20)
        Me.txtUniformAllowance.TabIndex = 18
        Me.txtUniformAllowance.Tag = "UniformAllowance;Uniform Allowance;money"
        Me.txtUniformAllowance.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 192)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(104, 20)
        Me.Label16.TabIndex = 35
        Me.Label16.Text = "Uniform Allowance"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboEmploymentCategory
        '
        Me.cboEmploymentCategory.BackColor = System.Drawing.Color.White
        Me.cboEmploymentCategory.Data = Nothing
        Me.cboEmploymentCategory.DataType = TalneVel.SRComboBox.DataTypes.Text
        Me.cboEmploymentCategory.DefaultIsNull = False
        Me.cboEmploymentCategory.Dirty = False
        Me.cboEmploymentCategory.FieldName = ""
        Me.cboEmploymentCategory.IsReadonly = False
        Me.cboEmploymentCategory.Location = New System.Drawing.Point(136, 24)
        Me.cboEmploymentCategory.Name = "cboEmploymentCategory"
        Me.cboEmploymentCategory.Size = New System.Drawing.Size(344, 21)
        Me.cboEmploymentCategory.TabIndex = 11
        Me.cboEmploymentCategory.Tag = "EmploymentCategoryID;Employment Category;valuemember"
        '
        'btnAdd
        '
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAdd.Location = New System.Drawing.Point(592, 552)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 35)
        Me.btnAdd.TabIndex = 7
        Me.btnAdd.Text = "&Insert"
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(resReader.GetValue("OleDbConnection1.ConnectionString", GetType(System.String)), String)
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(752, 552)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 35)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "&Close"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Location = New System.Drawing.Point(672, 552)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 35)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cance&l"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblBA)
        Me.GroupBox4.Controls.Add(Me.lblTime)
        Me.GroupBox4.Controls.Add(Me.txtSaturday)
        Me.GroupBox4.Controls.Add(Me.txtFriday)
        Me.GroupBox4.Controls.Add(Me.txtThursday)
        Me.GroupBox4.Controls.Add(Me.txtWednesday)
        Me.GroupBox4.Controls.Add(Me.txtTuesday)
        Me.GroupBox4.Controls.Add(Me.txtMonday)
        Me.GroupBox4.Controls.Add(Me.txtSunday)
        Me.GroupBox4.Controls.Add(Me.cboSaturday)
        Me.GroupBox4.Controls.Add(Me.cboFriday)
        Me.GroupBox4.Controls.Add(Me.cboThursday)
        Me.GroupBox4.Controls.Add(Me.cboWednesday)
        Me.GroupBox4.Controls.Add(Me.cboTuesday)
        Me.GroupBox4.Controls.Add(Me.cboMonday)
        Me.GroupBox4.Controls.Add(Me.cboSunday)
        Me.GroupBox4.Controls.Add(Me.chkSaturday)
        Me.GroupBox4.Controls.Add(Me.chkFriday)
        Me.GroupBox4.Controls.Add(Me.chkThursday)
        Me.GroupBox4.Controls.Add(Me.chkWednesday)
        Me.GroupBox4.Controls.Add(Me.chkTuesday)
        Me.GroupBox4.Controls.Add(Me.chkMonday)
        Me.GroupBox4.Controls.Add(Me.chkSunday)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Location = New System.Drawing.Point(336, 320)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(232, 272)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Availability"
        '
        'lblBA
        '
        Me.lblBA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBA.Location = New System.Drawing.Point(112, 16)
        Me.lblBA.Name = "lblBA"
        Me.lblBA.Size = New System.Drawing.Size(24, 16)
        Me.lblBA.TabIndex = 43
        Me.lblBA.Text = "B/A"
        Me.lblBA.Visible = False
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(168, 16)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(40, 16)
        Me.lblTime.TabIndex = 28
        Me.lblTime.Text = "Time"
        Me.lblTime.Visible = False
        '
        'txtSaturday
        '
        Me.txtSaturday.Location = New System.Drawing.Point(168, 232)
        Me.txtSaturday.Name = "txtSaturday"
        Me.txtSaturday.Size = New System.Drawing.Size(40, 20)
        Me.txtSaturday.TabIndex = 42
        Me.txtSaturday.Tag = "SaturdayTime;Saturday Time;time"
        Me.txtSaturday.Text = ""
        Me.txtSaturday.Visible = False
        '
        'txtFriday
        '
        Me.txtFriday.Location = New System.Drawing.Point(168, 200)
        Me.txtFriday.Name = "txtFriday"
        Me.txtFriday.Size = New System.Drawing.Size(40, 20)
        Me.txtFriday.TabIndex = 39
        Me.txtFriday.Tag = "FridayTime;Friday Time;time"
        Me.txtFriday.Text = ""
        Me.txtFriday.Visible = False
        '
        'txtThursday
        '
        Me.txtThursday.Location = New System.Drawing.Point(168, 168)
        Me.txtThursday.Name = "txtThursday"
        Me.txtThursday.Size = New System.Drawing.Size(40, 20)
        Me.txtThursday.TabIndex = 36
        Me.txtThursday.Tag = "ThursdayTime;Thursday Time;time"
        Me.txtThursday.Text = ""
        Me.txtThursday.Visible = False
        '
        'txtWednesday
        '
        Me.txtWednesday.Location = New System.Drawing.Point(168, 136)
        Me.txtWednesday.Name = "txtWednesday"
        Me.txtWednesday.Size = New System.Drawing.Size(40, 20)
        Me.txtWednesday.TabIndex = 33
        Me.txtWednesday.Tag = "WednesdayTime;Wednesday Time;time"
        Me.txtWednesday.Text = ""
        Me.txtWednesday.Visible = False
        '
        'txtTuesday
        '
        Me.txtTuesday.Location = New System.Drawing.Point(168, 104)
        Me.txtTuesday.Name = "txtTuesday"
        Me.txtTuesday.Size = New System.Drawing.Size(40, 20)
        Me.txtTuesday.TabIndex = 30
        Me.txtTuesday.Tag = "TuesdayTime;Tuesday Time;time"
        Me.txtTuesday.Text = ""
        Me.txtTuesday.Visible = False
        '
        'txtMonday
        '
        Me.txtMonday.Location = New System.Drawing.Point(168, 72)
        Me.txtMonday.Name = "txtMonday"
        Me.txtMonday.Size = New System.Drawing.Size(40, 20)
        Me.txtMonday.TabIndex = 27
        Me.txtMonday.Tag = "MondayTime;Monday Time;time"
        Me.txtMonday.Text = ""
        Me.txtMonday.Visible = False
        '
        'txtSunday
        '
        Me.txtSunday.Location = New System.Drawing.Point(168, 40)
        Me.txtSunday.Name = "txtSunday"
        Me.txtSunday.Size = New System.Drawing.Size(40, 20)
        Me.txtSunday.TabIndex = 24
        Me.txtSunday.Tag = "SundayTime;Sunday Time;time"
        Me.txtSunday.Text = ""
        Me.txtSunday.Visible = False
        '
        'cboSaturday
        '
        Me.cboSaturday.Location = New System.Drawing.Point(112, 232)
        Me.cboSaturday.Name = "cboSaturday"
        Me.cboSaturday.Size = New System.Drawing.Size(56, 21)
        Me.cboSaturday.TabIndex = 41
        Me.cboSaturday.Tag = "SaturdayBeforeAfter; Before After;combobox"
        Me.cboSaturday.Visible = False
        '
        'cboFriday
        '
        Me.cboFriday.Location = New System.Drawing.Point(112, 200)
        Me.cboFriday.Name = "cboFriday"
        Me.cboFriday.Size = New System.Drawing.Size(56, 21)
        Me.cboFriday.TabIndex = 38
        Me.cboFriday.Tag = "FridayBeforeAfter; Before After;combobox"
        Me.cboFriday.Visible = False
        '
        'cboThursday
        '
        Me.cboThursday.Location = New System.Drawing.Point(112, 168)
        Me.cboThursday.Name = "cboThursday"
        Me.cboThursday.Size = New System.Drawing.Size(56, 21)
        Me.cboThursday.TabIndex = 35
        Me.cboThursday.Tag = "ThursdayBeforeAfter; Before After;combobox"
        Me.cboThursday.Visible = False
        '
        'cboWednesday
        '
        Me.cboWednesday.Location = New System.Drawing.Point(112, 136)
        Me.cboWednesday.Name = "cboWednesday"
        Me.cboWednesday.Size = New System.Drawing.Size(56, 21)
        Me.cboWednesday.TabIndex = 32
        Me.cboWednesday.Tag = "WednesdayBeforeAfter; Before After;combobox"
        Me.cboWednesday.Visible = False
        '
        'cboTuesday
        '
        Me.cboTuesday.Location = New System.Drawing.Point(112, 104)
        Me.cboTuesday.Name = "cboTuesday"
        Me.cboTuesday.Size = New System.Drawing.Size(56, 21)
        Me.cboTuesday.TabIndex = 29
        Me.cboTuesday.Tag = "TuesdayBeforeAfter; Before After;combobox"
        Me.cboTuesday.Visible = False
        '
        'cboMonday
        '
        Me.cboMonday.Location = New System.Drawing.Point(112, 72)
        Me.cboMonday.Name = "cboMonday"
        Me.cboMonday.Size = New System.Drawing.Size(56, 21)
        Me.cboMonday.TabIndex = 26
        Me.cboMonday.Tag = "MondayBeforeAfter; Before After;combobox"
        Me.cboMonday.Visible = False
        '
        'cboSunday
        '
        Me.cboSunday.Location = New System.Drawing.Point(112, 40)
        Me.cboSunday.Name = "cboSunday"
        Me.cboSunday.Size = New System.Drawing.Size(56, 21)
        Me.cboSunday.TabIndex = 23
        Me.cboSunday.Tag = "SundayBeforeAfter; Before After;combobox"
        Me.cboSunday.Visible = False
        '
        'chkSaturday
        '
        Me.chkSaturday.Location = New System.Drawing.Point(88, 232)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(16, 16)
        Me.chkSaturday.TabIndex = 40
        Me.chkSaturday.Tag = "SaturdayAvailable; Available Saturday;checkbox"
        '
        'chkFriday
        '
        Me.chkFriday.Location = New System.Drawing.Point(88, 200)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(16, 16)
        Me.chkFriday.TabIndex = 37
        Me.chkFriday.Tag = "FridayAvailable; Available Friday;checkbox"
        '
        'chkThursday
        '
        Me.chkThursday.Location = New System.Drawing.Point(88, 168)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(16, 16)
        Me.chkThursday.TabIndex = 34
        Me.chkThursday.Tag = "ThursdayAvailable; Available Thursday;checkbox"
        '
        'chkWednesday
        '
        Me.chkWednesday.Location = New System.Drawing.Point(88, 136)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(16, 16)
        Me.chkWednesday.TabIndex = 31
        Me.chkWednesday.Tag = "WednesdayAvailable; Available Wednesday;checkbox"
        '
        'chkTuesday
        '
        Me.chkTuesday.Location = New System.Drawing.Point(88, 104)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(16, 16)
        Me.chkTuesday.TabIndex = 28
        Me.chkTuesday.Tag = "TuesdayAvailable; Available Tuesday;checkbox"
        '
        'chkMonday
        '
        Me.chkMonday.Location = New System.Drawing.Point(88, 72)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(16, 16)
        Me.chkMonday.TabIndex = 25
        Me.chkMonday.Tag = "MondayAvailable; Available Monday;checkbox"
        '
        'chkSunday
        '
        Me.chkSunday.Location = New System.Drawing.Point(88, 40)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(16, 16)
        Me.chkSunday.TabIndex = 22
        Me.chkSunday.Tag = "SundayAvailable; Available Sunday;checkbox"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 232)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(64, 20)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "Saturday"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(16, 200)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(64, 20)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Friday"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(16, 168)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(64, 20)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Thursday"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(16, 136)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(64, 20)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "Wednesday"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(16, 104)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 20)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Tuesday"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(64, 20)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Monday"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 20)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Sunday"
        '
        'btnEmployeeLeave
        '
        Me.btnEmployeeLeave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEmployeeLeave.Location = New System.Drawing.Point(592, 512)
        Me.btnEmployeeLeave.Name = "btnEmployeeLeave"
        Me.btnEmployeeLeave.Size = New System.Drawing.Size(75, 35)
        Me.btnEmployeeLeave.TabIndex = 6
        Me.btnEmployeeLeave.Text = "&Employee Leave"
        '
        'chkCurrentEmployee
        '
        Me.chkCurrentEmployee.Checked = True
        Me.chkCurrentEmployee.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCurrentEmployee.Location = New System.Drawing.Point(80, 48)
        Me.chkCurrentEmployee.Name = "chkCurrentEmployee"
        Me.chkCurrentEmployee.Size = New System.Drawing.Size(16, 16)
        Me.chkCurrentEmployee.TabIndex = 1
        Me.chkCurrentEmployee.Tag = "CurrentEmployee;Current Enmployee;checkbox"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(24, 48)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(48, 20)
        Me.Label25.TabIndex = 32
        Me.Label25.Text = "Current"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAddtoRoster
        '
        Me.btnAddtoRoster.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddtoRoster.Location = New System.Drawing.Point(672, 512)
        Me.btnAddtoRoster.Name = "btnAddtoRoster"
        Me.btnAddtoRoster.Size = New System.Drawing.Size(75, 35)
        Me.btnAddtoRoster.TabIndex = 33
        Me.btnAddtoRoster.Text = "&Add to Roster"
        '
        'EmployeeDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(850, 608)
        Me.Controls.Add(Me.btnAddtoRoster)
        Me.Controls.Add(Me.chkCurrentEmployee)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.btnEmployeeLeave)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.txtEmployeeID)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EmployeeDetail"
        Me.Tag = "tblEmployee;EmployeeID"
        Me.Text = "Employee Details"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.grpEmploymentStatus.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
