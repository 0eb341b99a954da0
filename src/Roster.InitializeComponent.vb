Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms

Partial Public Class Roster
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Roster))
        Me.btnClose = New System.Windows.Forms.Button
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection
        Me.btnLeftMost = New System.Windows.Forms.Button
        Me.btnLeftOne = New System.Windows.Forms.Button
        Me.btnRightOne = New System.Windows.Forms.Button
        Me.btnRightMost = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.tvRosterTypes = New System.Windows.Forms.TreeView
        Me.dgRosterType = New System.Windows.Forms.DataGrid
        Me.lblTotalCost = New System.Windows.Forms.Label
        Me.lblTotalTime = New System.Windows.Forms.Label
        Me.lblDay7 = New System.Windows.Forms.Label
        Me.lblDay6 = New System.Windows.Forms.Label
        Me.lblDay5 = New System.Windows.Forms.Label
        Me.lblDay4 = New System.Windows.Forms.Label
        Me.lblDay3 = New System.Windows.Forms.Label
        Me.lblDay2 = New System.Windows.Forms.Label
        Me.lblDay1 = New System.Windows.Forms.Label
        Me.btnNewRoster = New System.Windows.Forms.Button
        Me.lblTotalTime1 = New System.Windows.Forms.Label
        Me.lblTotalTime2 = New System.Windows.Forms.Label
        Me.lblTotalTime3 = New System.Windows.Forms.Label
        Me.lblTotalTime4 = New System.Windows.Forms.Label
        Me.lblTotalTime5 = New System.Windows.Forms.Label
        Me.lblTotalTime6 = New System.Windows.Forms.Label
        Me.lblTotalTime7 = New System.Windows.Forms.Label
        Me.lblTotalCost1 = New System.Windows.Forms.Label
        Me.lblTotalCost2 = New System.Windows.Forms.Label
        Me.lblTotalCost3 = New System.Windows.Forms.Label
        Me.lblTotalCost4 = New System.Windows.Forms.Label
        Me.lblTotalCost5 = New System.Windows.Forms.Label
        Me.lblTotalCost6 = New System.Windows.Forms.Label
        Me.lblTotalCost7 = New System.Windows.Forms.Label
        Me.cboWeekNo = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.dgWeeklyTotals = New System.Windows.Forms.DataGrid
        Me.tpToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblDay7Date = New System.Windows.Forms.Label
        Me.lblDay6Date = New System.Windows.Forms.Label
        Me.lblDay5Date = New System.Windows.Forms.Label
        Me.lblDay4Date = New System.Windows.Forms.Label
        Me.lblday3Date = New System.Windows.Forms.Label
        Me.lblDay2date = New System.Windows.Forms.Label
        Me.lblday1Date = New System.Windows.Forms.Label
        Me.btnRosterFromLastWeek = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnPrintRoster = New System.Windows.Forms.Button
        Me.lblAccrualMonth = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.crvReport = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.btnRefresh = New System.Windows.Forms.Button
        CType(Me.dgRosterType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgWeeklyTotals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.Location = New System.Drawing.Point(904, 616)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 35)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "&Close"
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(configurationAppSettings.GetValue("OleDbConnection1.ConnectionString", GetType(System.String)), String)
        '
        'btnLeftMost
        '
        Me.btnLeftMost.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLeftMost.ForeColor = System.Drawing.Color.Black
        Me.btnLeftMost.Location = New System.Drawing.Point(16, 48)
        Me.btnLeftMost.Name = "btnLeftMost"
        Me.btnLeftMost.Size = New System.Drawing.Size(40, 20)
        Me.btnLeftMost.TabIndex = 2
        Me.btnLeftMost.Text = "<<"
        '
        'btnLeftOne
        '
        Me.btnLeftOne.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLeftOne.ForeColor = System.Drawing.Color.Black
        Me.btnLeftOne.Location = New System.Drawing.Point(56, 48)
        Me.btnLeftOne.Name = "btnLeftOne"
        Me.btnLeftOne.Size = New System.Drawing.Size(40, 20)
        Me.btnLeftOne.TabIndex = 3
        Me.btnLeftOne.Text = "<"
        '
        'btnRightOne
        '
        Me.btnRightOne.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRightOne.ForeColor = System.Drawing.Color.Black
        Me.btnRightOne.Location = New System.Drawing.Point(96, 48)
        Me.btnRightOne.Name = "btnRightOne"
        Me.btnRightOne.Size = New System.Drawing.Size(40, 20)
        Me.btnRightOne.TabIndex = 4
        Me.btnRightOne.Text = ">"
        '
        'btnRightMost
        '
        Me.btnRightMost.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRightMost.ForeColor = System.Drawing.Color.Black
        Me.btnRightMost.Location = New System.Drawing.Point(136, 48)
        Me.btnRightMost.Name = "btnRightMost"
        Me.btnRightMost.Size = New System.Drawing.Size(40, 20)
        Me.btnRightMost.TabIndex = 5
        Me.btnRightMost.Text = ">>"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(824, 616)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 35)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'tvRosterTypes
        '
        Me.tvRosterTypes.HideSelection = False
        Me.tvRosterTypes.ImageIndex = -1
        Me.tvRosterTypes.Indent = 15
        Me.tvRosterTypes.Location = New System.Drawing.Point(8, 192)
        Me.tvRosterTypes.Name = "tvRosterTypes"
        Me.tvRosterTypes.SelectedImageIndex = -1
        Me.tvRosterTypes.ShowRootLines = False
        Me.tvRosterTypes.Size = New System.Drawing.Size(120, 128)
        Me.tvRosterTypes.TabIndex = 1
        '
        'dgRosterType
        '
        Me.dgRosterType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgRosterType.DataMember = ""
        Me.dgRosterType.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgRosterType.Location = New System.Drawing.Point(136, 192)
        Me.dgRosterType.Name = "dgRosterType"
        Me.dgRosterType.Size = New System.Drawing.Size(848, 376)
        Me.dgRosterType.TabIndex = 2
        '
        'lblTotalCost
        '
        Me.lblTotalCost.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCost.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalCost.ForeColor = System.Drawing.Color.Black
        Me.lblTotalCost.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTotalCost.Location = New System.Drawing.Point(184, 584)
        Me.lblTotalCost.Name = "lblTotalCost"
        Me.lblTotalCost.Size = New System.Drawing.Size(60, 16)
        Me.lblTotalCost.TabIndex = 31
        Me.lblTotalCost.Text = "Total Cost"
        Me.lblTotalCost.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTotalTime
        '
        Me.lblTotalTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalTime.ForeColor = System.Drawing.Color.Black
        Me.lblTotalTime.Location = New System.Drawing.Point(184, 568)
        Me.lblTotalTime.Name = "lblTotalTime"
        Me.lblTotalTime.Size = New System.Drawing.Size(60, 16)
        Me.lblTotalTime.TabIndex = 32
        Me.lblTotalTime.Text = "Total Time"
        Me.lblTotalTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDay7
        '
        Me.lblDay7.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay7.ForeColor = System.Drawing.Color.White
        Me.lblDay7.Location = New System.Drawing.Point(720, 160)
        Me.lblDay7.Name = "lblDay7"
        Me.lblDay7.Size = New System.Drawing.Size(80, 16)
        Me.lblDay7.TabIndex = 49
        Me.lblDay7.Text = "Day 7"
        Me.lblDay7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay7, "Click to show Roster Coverage")
        '
        'lblDay6
        '
        Me.lblDay6.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay6.ForeColor = System.Drawing.Color.White
        Me.lblDay6.Location = New System.Drawing.Point(640, 160)
        Me.lblDay6.Name = "lblDay6"
        Me.lblDay6.Size = New System.Drawing.Size(79, 16)
        Me.lblDay6.TabIndex = 48
        Me.lblDay6.Text = "Day 6"
        Me.lblDay6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay6, "Click to show Roster Coverage")
        '
        'lblDay5
        '
        Me.lblDay5.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay5.ForeColor = System.Drawing.Color.White
        Me.lblDay5.Location = New System.Drawing.Point(560, 160)
        Me.lblDay5.Name = "lblDay5"
        Me.lblDay5.Size = New System.Drawing.Size(79, 16)
        Me.lblDay5.TabIndex = 47
        Me.lblDay5.Text = "Day 5"
        Me.lblDay5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay5, "Click to show Roster Coverage")
        '
        'lblDay4
        '
        Me.lblDay4.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay4.ForeColor = System.Drawing.Color.White
        Me.lblDay4.Location = New System.Drawing.Point(480, 160)
        Me.lblDay4.Name = "lblDay4"
        Me.lblDay4.Size = New System.Drawing.Size(79, 16)
        Me.lblDay4.TabIndex = 46
        Me.lblDay4.Text = "Day 4"
        Me.lblDay4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay4, "Click to show Roster Coverage")
        '
        'lblDay3
        '
        Me.lblDay3.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay3.ForeColor = System.Drawing.Color.White
        Me.lblDay3.Location = New System.Drawing.Point(400, 160)
        Me.lblDay3.Name = "lblDay3"
        Me.lblDay3.Size = New System.Drawing.Size(80, 16)
        Me.lblDay3.TabIndex = 45
        Me.lblDay3.Text = "Day 3"
        Me.lblDay3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay3, "Click to show Roster Coverage")
        '
        'lblDay2
        '
        Me.lblDay2.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay2.ForeColor = System.Drawing.Color.White
        Me.lblDay2.Location = New System.Drawing.Point(320, 160)
        Me.lblDay2.Name = "lblDay2"
        Me.lblDay2.Size = New System.Drawing.Size(80, 16)
        Me.lblDay2.TabIndex = 44
        Me.lblDay2.Text = "Day 2"
        Me.lblDay2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay2, "Click to show Roster Coverage")
        '
        'lblDay1
        '
        Me.lblDay1.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblDay1.Location = New System.Drawing.Point(240, 160)
        Me.lblDay1.Name = "lblDay1"
        Me.lblDay1.Size = New System.Drawing.Size(80, 16)
        Me.lblDay1.TabIndex = 43
        Me.lblDay1.Tag = "3"
        Me.lblDay1.Text = "Day 1"
        Me.lblDay1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay1, "Click to show Roster Coverage")
        '
        'btnNewRoster
        '
        Me.btnNewRoster.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNewRoster.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNewRoster.ForeColor = System.Drawing.Color.Black
        Me.btnNewRoster.Location = New System.Drawing.Point(24, 24)
        Me.btnNewRoster.Name = "btnNewRoster"
        Me.btnNewRoster.Size = New System.Drawing.Size(75, 35)
        Me.btnNewRoster.TabIndex = 0
        Me.btnNewRoster.Text = "New Roster"
        '
        'lblTotalTime1
        '
        Me.lblTotalTime1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTime1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalTime1.ForeColor = System.Drawing.Color.Black
        Me.lblTotalTime1.Location = New System.Drawing.Point(248, 568)
        Me.lblTotalTime1.Name = "lblTotalTime1"
        Me.lblTotalTime1.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalTime1.TabIndex = 53
        Me.lblTotalTime1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTime2
        '
        Me.lblTotalTime2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTime2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalTime2.ForeColor = System.Drawing.Color.Black
        Me.lblTotalTime2.Location = New System.Drawing.Point(328, 568)
        Me.lblTotalTime2.Name = "lblTotalTime2"
        Me.lblTotalTime2.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalTime2.TabIndex = 54
        Me.lblTotalTime2.Text = "Label4"
        Me.lblTotalTime2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTime3
        '
        Me.lblTotalTime3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTime3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalTime3.ForeColor = System.Drawing.Color.Black
        Me.lblTotalTime3.Location = New System.Drawing.Point(408, 568)
        Me.lblTotalTime3.Name = "lblTotalTime3"
        Me.lblTotalTime3.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalTime3.TabIndex = 55
        Me.lblTotalTime3.Text = "Label4"
        Me.lblTotalTime3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTime4
        '
        Me.lblTotalTime4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTime4.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalTime4.ForeColor = System.Drawing.Color.Black
        Me.lblTotalTime4.Location = New System.Drawing.Point(488, 568)
        Me.lblTotalTime4.Name = "lblTotalTime4"
        Me.lblTotalTime4.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalTime4.TabIndex = 56
        Me.lblTotalTime4.Text = "Label4"
        Me.lblTotalTime4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTime5
        '
        Me.lblTotalTime5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTime5.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalTime5.ForeColor = System.Drawing.Color.Black
        Me.lblTotalTime5.Location = New System.Drawing.Point(568, 568)
        Me.lblTotalTime5.Name = "lblTotalTime5"
        Me.lblTotalTime5.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalTime5.TabIndex = 57
        Me.lblTotalTime5.Text = "Label4"
        Me.lblTotalTime5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTime6
        '
        Me.lblTotalTime6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTime6.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalTime6.ForeColor = System.Drawing.Color.Black
        Me.lblTotalTime6.Location = New System.Drawing.Point(648, 568)
        Me.lblTotalTime6.Name = "lblTotalTime6"
        Me.lblTotalTime6.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalTime6.TabIndex = 58
        Me.lblTotalTime6.Text = "Label4"
        Me.lblTotalTime6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTime7
        '
        Me.lblTotalTime7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTime7.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalTime7.ForeColor = System.Drawing.Color.Black
        Me.lblTotalTime7.Location = New System.Drawing.Point(728, 568)
        Me.lblTotalTime7.Name = "lblTotalTime7"
        Me.lblTotalTime7.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalTime7.TabIndex = 59
        Me.lblTotalTime7.Text = "Label4"
        Me.lblTotalTime7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalCost1
        '
        Me.lblTotalCost1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCost1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalCost1.ForeColor = System.Drawing.Color.Black
        Me.lblTotalCost1.Location = New System.Drawing.Point(248, 584)
        Me.lblTotalCost1.Name = "lblTotalCost1"
        Me.lblTotalCost1.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalCost1.TabIndex = 60
        Me.lblTotalCost1.Text = "Label4"
        Me.lblTotalCost1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalCost2
        '
        Me.lblTotalCost2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCost2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalCost2.ForeColor = System.Drawing.Color.Black
        Me.lblTotalCost2.Location = New System.Drawing.Point(328, 584)
        Me.lblTotalCost2.Name = "lblTotalCost2"
        Me.lblTotalCost2.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalCost2.TabIndex = 61
        Me.lblTotalCost2.Text = "Label4"
        Me.lblTotalCost2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalCost3
        '
        Me.lblTotalCost3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCost3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalCost3.ForeColor = System.Drawing.Color.Black
        Me.lblTotalCost3.Location = New System.Drawing.Point(408, 584)
        Me.lblTotalCost3.Name = "lblTotalCost3"
        Me.lblTotalCost3.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalCost3.TabIndex = 62
        Me.lblTotalCost3.Text = "Label4"
        Me.lblTotalCost3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalCost4
        '
        Me.lblTotalCost4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCost4.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalCost4.ForeColor = System.Drawing.Color.Black
        Me.lblTotalCost4.Location = New System.Drawing.Point(488, 584)
        Me.lblTotalCost4.Name = "lblTotalCost4"
        Me.lblTotalCost4.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalCost4.TabIndex = 63
        Me.lblTotalCost4.Text = "Label4"
        Me.lblTotalCost4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalCost5
        '
        Me.lblTotalCost5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCost5.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalCost5.ForeColor = System.Drawing.Color.Black
        Me.lblTotalCost5.Location = New System.Drawing.Point(568, 584)
        Me.lblTotalCost5.Name = "lblTotalCost5"
        Me.lblTotalCost5.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalCost5.TabIndex = 64
        Me.lblTotalCost5.Text = "Label4"
        Me.lblTotalCost5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalCost6
        '
        Me.lblTotalCost6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCost6.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalCost6.ForeColor = System.Drawing.Color.Black
        Me.lblTotalCost6.Location = New System.Drawing.Point(648, 584)
        Me.lblTotalCost6.Name = "lblTotalCost6"
        Me.lblTotalCost6.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalCost6.TabIndex = 65
        Me.lblTotalCost6.Text = "Label4"
        Me.lblTotalCost6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalCost7
        '
        Me.lblTotalCost7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCost7.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblTotalCost7.ForeColor = System.Drawing.Color.Black
        Me.lblTotalCost7.Location = New System.Drawing.Point(728, 584)
        Me.lblTotalCost7.Name = "lblTotalCost7"
        Me.lblTotalCost7.Size = New System.Drawing.Size(80, 16)
        Me.lblTotalCost7.TabIndex = 66
        Me.lblTotalCost7.Text = "Label4"
        Me.lblTotalCost7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboWeekNo
        '
        Me.cboWeekNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeekNo.Location = New System.Drawing.Point(16, 24)
        Me.cboWeekNo.Name = "cboWeekNo"
        Me.cboWeekNo.Size = New System.Drawing.Size(160, 21)
        Me.cboWeekNo.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnRightMost)
        Me.GroupBox1.Controls.Add(Me.btnRightOne)
        Me.GroupBox1.Controls.Add(Me.btnLeftOne)
        Me.GroupBox1.Controls.Add(Me.btnLeftMost)
        Me.GroupBox1.Controls.Add(Me.cboWeekNo)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 120)
        Me.GroupBox1.TabIndex = 71
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Week Commencing"
        '
        'dgWeeklyTotals
        '
        Me.dgWeeklyTotals.CaptionVisible = False
        Me.dgWeeklyTotals.DataMember = ""
        Me.dgWeeklyTotals.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgWeeklyTotals.Location = New System.Drawing.Point(192, 32)
        Me.dgWeeklyTotals.Name = "dgWeeklyTotals"
        Me.dgWeeklyTotals.Size = New System.Drawing.Size(290, 80)
        Me.dgWeeklyTotals.TabIndex = 0
        '
        'tpToolTip
        '
        '
        'lblDay7Date
        '
        Me.lblDay7Date.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay7Date.ForeColor = System.Drawing.Color.White
        Me.lblDay7Date.Location = New System.Drawing.Point(720, 176)
        Me.lblDay7Date.Name = "lblDay7Date"
        Me.lblDay7Date.Size = New System.Drawing.Size(80, 16)
        Me.lblDay7Date.TabIndex = 85
        Me.lblDay7Date.Text = "Day 7"
        Me.lblDay7Date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay7Date, "Click to show Roster Coverage")
        '
        'lblDay6Date
        '
        Me.lblDay6Date.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay6Date.ForeColor = System.Drawing.Color.White
        Me.lblDay6Date.Location = New System.Drawing.Point(640, 176)
        Me.lblDay6Date.Name = "lblDay6Date"
        Me.lblDay6Date.Size = New System.Drawing.Size(79, 16)
        Me.lblDay6Date.TabIndex = 84
        Me.lblDay6Date.Text = "Day 6"
        Me.lblDay6Date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay6Date, "Click to show Roster Coverage")
        '
        'lblDay5Date
        '
        Me.lblDay5Date.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay5Date.ForeColor = System.Drawing.Color.White
        Me.lblDay5Date.Location = New System.Drawing.Point(560, 176)
        Me.lblDay5Date.Name = "lblDay5Date"
        Me.lblDay5Date.Size = New System.Drawing.Size(79, 16)
        Me.lblDay5Date.TabIndex = 83
        Me.lblDay5Date.Text = "Day 5"
        Me.lblDay5Date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay5Date, "Click to show Roster Coverage")
        '
        'lblDay4Date
        '
        Me.lblDay4Date.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay4Date.ForeColor = System.Drawing.Color.White
        Me.lblDay4Date.Location = New System.Drawing.Point(480, 176)
        Me.lblDay4Date.Name = "lblDay4Date"
        Me.lblDay4Date.Size = New System.Drawing.Size(79, 16)
        Me.lblDay4Date.TabIndex = 82
        Me.lblDay4Date.Text = "Day 4"
        Me.lblDay4Date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay4Date, "Click to show Roster Coverage")
        '
        'lblday3Date
        '
        Me.lblday3Date.BackColor = System.Drawing.Color.SlateGray
        Me.lblday3Date.ForeColor = System.Drawing.Color.White
        Me.lblday3Date.Location = New System.Drawing.Point(400, 176)
        Me.lblday3Date.Name = "lblday3Date"
        Me.lblday3Date.Size = New System.Drawing.Size(80, 16)
        Me.lblday3Date.TabIndex = 81
        Me.lblday3Date.Text = "Day 3"
        Me.lblday3Date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblday3Date, "Click to show Roster Coverage")
        '
        'lblDay2date
        '
        Me.lblDay2date.BackColor = System.Drawing.Color.SlateGray
        Me.lblDay2date.ForeColor = System.Drawing.Color.White
        Me.lblDay2date.Location = New System.Drawing.Point(320, 176)
        Me.lblDay2date.Name = "lblDay2date"
        Me.lblDay2date.Size = New System.Drawing.Size(80, 16)
        Me.lblDay2date.TabIndex = 80
        Me.lblDay2date.Text = "Day 2"
        Me.lblDay2date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblDay2date, "Click to show Roster Coverage")
        '
        'lblday1Date
        '
        Me.lblday1Date.BackColor = System.Drawing.Color.SlateGray
        Me.lblday1Date.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblday1Date.Location = New System.Drawing.Point(240, 176)
        Me.lblday1Date.Name = "lblday1Date"
        Me.lblday1Date.Size = New System.Drawing.Size(80, 16)
        Me.lblday1Date.TabIndex = 79
        Me.lblday1Date.Tag = "3"
        Me.lblday1Date.Text = "Day 1"
        Me.lblday1Date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tpToolTip.SetToolTip(Me.lblday1Date, "Click to show Roster Coverage")
        '
        'btnRosterFromLastWeek
        '
        Me.btnRosterFromLastWeek.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRosterFromLastWeek.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRosterFromLastWeek.ForeColor = System.Drawing.Color.Black
        Me.btnRosterFromLastWeek.Location = New System.Drawing.Point(24, 64)
        Me.btnRosterFromLastWeek.Name = "btnRosterFromLastWeek"
        Me.btnRosterFromLastWeek.Size = New System.Drawing.Size(75, 35)
        Me.btnRosterFromLastWeek.TabIndex = 1
        Me.btnRosterFromLastWeek.Text = "From Latest Week"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnNewRoster)
        Me.GroupBox2.Controls.Add(Me.btnRosterFromLastWeek)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(8, 336)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(120, 120)
        Me.GroupBox2.TabIndex = 75
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Create Roster"
        '
        'btnPrintRoster
        '
        Me.btnPrintRoster.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPrintRoster.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrintRoster.ForeColor = System.Drawing.Color.Black
        Me.btnPrintRoster.Location = New System.Drawing.Point(744, 616)
        Me.btnPrintRoster.Name = "btnPrintRoster"
        Me.btnPrintRoster.Size = New System.Drawing.Size(75, 35)
        Me.btnPrintRoster.TabIndex = 77
        Me.btnPrintRoster.Text = "Print"
        '
        'lblAccrualMonth
        '
        Me.lblAccrualMonth.BackColor = System.Drawing.Color.White
        Me.lblAccrualMonth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAccrualMonth.ForeColor = System.Drawing.Color.Black
        Me.lblAccrualMonth.Location = New System.Drawing.Point(240, 144)
        Me.lblAccrualMonth.Name = "lblAccrualMonth"
        Me.lblAccrualMonth.Size = New System.Drawing.Size(563, 16)
        Me.lblAccrualMonth.TabIndex = 78
        Me.lblAccrualMonth.Text = "Label1"
        Me.lblAccrualMonth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Chartreuse
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 520)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 86
        Me.Label1.Text = "Public Holiday"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Orchid
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(8, 504)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "Employee Leave"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Gray
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(8, 488)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 16)
        Me.Label6.TabIndex = 90
        Me.Label6.Text = "Unavailable"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Yellow
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(8, 536)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 16)
        Me.Label8.TabIndex = 92
        Me.Label8.Text = "Super Warning"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(8, 472)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 16)
        Me.Label9.TabIndex = 95
        Me.Label9.Text = "Colour Key"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Red
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(8, 552)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 16)
        Me.Label10.TabIndex = 94
        Me.Label10.Text = "Super Payable"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'crvReport
        '
        Me.crvReport.ActiveViewIndex = -1
        Me.crvReport.DisplayBackgroundEdge = False
        Me.crvReport.DisplayGroupTree = False
        Me.crvReport.DisplayToolbar = False
        Me.crvReport.Location = New System.Drawing.Point(752, 616)
        Me.crvReport.Name = "crvReport"
        Me.crvReport.ReportSource = Nothing
        Me.crvReport.ShowCloseButton = False
        Me.crvReport.ShowExportButton = False
        Me.crvReport.ShowGotoPageButton = False
        Me.crvReport.ShowGroupTreeButton = False
        Me.crvReport.ShowPageNavigateButtons = False
        Me.crvReport.ShowPrintButton = False
        Me.crvReport.ShowRefreshButton = False
        Me.crvReport.ShowTextSearchButton = False
        Me.crvReport.ShowZoomButton = False
        Me.crvReport.Size = New System.Drawing.Size(64, 32)
        Me.crvReport.TabIndex = 4
        Me.crvReport.TabStop = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRefresh.ForeColor = System.Drawing.Color.Black
        Me.btnRefresh.Location = New System.Drawing.Point(664, 616)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 35)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        '
        'Roster
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(994, 664)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.lblDay7Date)
        Me.Controls.Add(Me.lblDay6Date)
        Me.Controls.Add(Me.lblDay5Date)
        Me.Controls.Add(Me.lblDay4Date)
        Me.Controls.Add(Me.lblday3Date)
        Me.Controls.Add(Me.lblDay2date)
        Me.Controls.Add(Me.lblday1Date)
        Me.Controls.Add(Me.lblAccrualMonth)
        Me.Controls.Add(Me.btnPrintRoster)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.dgWeeklyTotals)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTotalCost7)
        Me.Controls.Add(Me.lblTotalCost6)
        Me.Controls.Add(Me.lblTotalCost5)
        Me.Controls.Add(Me.lblTotalCost4)
        Me.Controls.Add(Me.lblTotalCost3)
        Me.Controls.Add(Me.lblTotalCost2)
        Me.Controls.Add(Me.lblTotalCost1)
        Me.Controls.Add(Me.lblTotalTime7)
        Me.Controls.Add(Me.lblTotalTime6)
        Me.Controls.Add(Me.lblTotalTime5)
        Me.Controls.Add(Me.lblTotalTime4)
        Me.Controls.Add(Me.lblTotalTime3)
        Me.Controls.Add(Me.lblTotalTime2)
        Me.Controls.Add(Me.lblTotalTime1)
        Me.Controls.Add(Me.lblDay7)
        Me.Controls.Add(Me.lblDay6)
        Me.Controls.Add(Me.lblDay5)
        Me.Controls.Add(Me.lblDay4)
        Me.Controls.Add(Me.lblDay3)
        Me.Controls.Add(Me.lblDay2)
        Me.Controls.Add(Me.lblDay1)
        Me.Controls.Add(Me.dgRosterType)
        Me.Controls.Add(Me.tvRosterTypes)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblTotalTime)
        Me.Controls.Add(Me.lblTotalCost)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.crvReport)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Roster"
        Me.Text = "Roster"
        CType(Me.dgRosterType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgWeeklyTotals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region


End Class
