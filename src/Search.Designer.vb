Partial Class Search
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents plv As TalneVel.SRListView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radName As System.Windows.Forms.RadioButton
    Friend WithEvents cmdFilter As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents txtName As Global.TalneVel.SRTextBox
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents btnEmployeeDetails As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents UclvEmployees As Global.TalneVel.ucListView
    Friend WithEvents cboRosterType As System.Windows.Forms.ComboBox
    Friend WithEvents cboEmploymentGroup As System.Windows.Forms.ComboBox
    Friend WithEvents radEmploymentGroup As System.Windows.Forms.RadioButton
    Friend WithEvents radRosterType As System.Windows.Forms.RadioButton
    Friend WithEvents cboEmploymentCategory As System.Windows.Forms.ComboBox
    Friend WithEvents radEmploymentCategory As System.Windows.Forms.RadioButton
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents crvReport As CrystalDecisions.Windows.Forms.CrystalReportViewer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Search))
        Me.cboRosterType = New System.Windows.Forms.ComboBox
        Me.cboEmploymentGroup = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.radEmploymentCategory = New System.Windows.Forms.RadioButton
        Me.txtName = New Global.TalneVel.SRTextBox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdFilter = New System.Windows.Forms.Button
        Me.radEmploymentGroup = New System.Windows.Forms.RadioButton
        Me.radRosterType = New System.Windows.Forms.RadioButton
        Me.radName = New System.Windows.Forms.RadioButton
        Me.cboEmploymentCategory = New System.Windows.Forms.ComboBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnEmployeeDetails = New System.Windows.Forms.Button
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection
        Me.UclvEmployees = New Global.TalneVel.ucListView
        Me.btnPrint = New System.Windows.Forms.Button
        Me.crvReport = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboRosterType
        '
        Me.cboRosterType.Location = New System.Drawing.Point(160, 24)
        Me.cboRosterType.Name = "cboRosterType"
        Me.cboRosterType.Size = New System.Drawing.Size(192, 21)
        Me.cboRosterType.TabIndex = 65
        Me.cboRosterType.Tag = "tblRosterType"
        '
        'cboEmploymentGroup
        '
        Me.cboEmploymentGroup.Location = New System.Drawing.Point(160, 24)
        Me.cboEmploymentGroup.Name = "cboEmploymentGroup"
        Me.cboEmploymentGroup.Size = New System.Drawing.Size(192, 21)
        Me.cboEmploymentGroup.TabIndex = 66
        Me.cboEmploymentGroup.Tag = "tblEmploymentGroup"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radEmploymentCategory)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.cmdClear)
        Me.GroupBox1.Controls.Add(Me.cmdFilter)
        Me.GroupBox1.Controls.Add(Me.radEmploymentGroup)
        Me.GroupBox1.Controls.Add(Me.radRosterType)
        Me.GroupBox1.Controls.Add(Me.radName)
        Me.GroupBox1.Controls.Add(Me.cboRosterType)
        Me.GroupBox1.Controls.Add(Me.cboEmploymentGroup)
        Me.GroupBox1.Controls.Add(Me.cboEmploymentCategory)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 128)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter By"
        '
        'radEmploymentCategory
        '
        Me.radEmploymentCategory.Location = New System.Drawing.Point(16, 96)
        Me.radEmploymentCategory.Name = "radEmploymentCategory"
        Me.radEmploymentCategory.Size = New System.Drawing.Size(136, 16)
        Me.radEmploymentCategory.TabIndex = 67
        Me.radEmploymentCategory.TabStop = True
        Me.radEmploymentCategory.Text = "Employment Category"
        '
        'txtName
        '
        Me.txtName.Data = ""
        Me.txtName.Dirty = False
        Me.txtName.FieldName = "Name"
        Me.txtName.IsFilter = True
        Me.txtName.IsReadonly = False
        Me.txtName.Location = New System.Drawing.Point(160, 24)
        Me.txtName.MaxLength = 32767
        Me.txtName.MultiLine = False
        Me.txtName.Name = "txtName"
        Me.txtName.RegularExpression = ""
        Me.txtName.Size = New System.Drawing.Size(192, 20)
        Me.txtName.TabIndex = 4
        Me.txtName.Tag = ""
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(272, 72)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cmdClear.Size = New System.Drawing.Size(75, 35)
        Me.cmdClear.TabIndex = 6
        Me.cmdClear.Text = "&Clear"
        '
        'cmdFilter
        '
        Me.cmdFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFilter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFilter.Location = New System.Drawing.Point(192, 72)
        Me.cmdFilter.Name = "cmdFilter"
        Me.cmdFilter.Size = New System.Drawing.Size(75, 35)
        Me.cmdFilter.TabIndex = 5
        Me.cmdFilter.Text = "&Filter"
        '
        'radEmploymentGroup
        '
        Me.radEmploymentGroup.Location = New System.Drawing.Point(16, 72)
        Me.radEmploymentGroup.Name = "radEmploymentGroup"
        Me.radEmploymentGroup.Size = New System.Drawing.Size(128, 16)
        Me.radEmploymentGroup.TabIndex = 3
        Me.radEmploymentGroup.TabStop = True
        Me.radEmploymentGroup.Text = "Employment Group"
        '
        'radRosterType
        '
        Me.radRosterType.Location = New System.Drawing.Point(16, 48)
        Me.radRosterType.Name = "radRosterType"
        Me.radRosterType.Size = New System.Drawing.Size(112, 16)
        Me.radRosterType.TabIndex = 2
        Me.radRosterType.TabStop = True
        Me.radRosterType.Text = "Roster Type"
        '
        'radName
        '
        Me.radName.Location = New System.Drawing.Point(16, 24)
        Me.radName.Name = "radName"
        Me.radName.Size = New System.Drawing.Size(56, 16)
        Me.radName.TabIndex = 1
        Me.radName.TabStop = True
        Me.radName.Text = "Name"
        '
        'cboEmploymentCategory
        '
        Me.cboEmploymentCategory.Location = New System.Drawing.Point(160, 24)
        Me.cboEmploymentCategory.Name = "cboEmploymentCategory"
        Me.cboEmploymentCategory.Size = New System.Drawing.Size(192, 21)
        Me.cboEmploymentCategory.TabIndex = 68
        Me.cboEmploymentCategory.Tag = "tblEmployeeCategory"
        Me.cboEmploymentCategory.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(674, 400)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 35)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Text = "&Close"
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNew.Location = New System.Drawing.Point(514, 400)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 35)
        Me.btnNew.TabIndex = 9
        Me.btnNew.Text = "&New"
        '
        'btnEmployeeDetails
        '
        Me.btnEmployeeDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEmployeeDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEmployeeDetails.Location = New System.Drawing.Point(434, 400)
        Me.btnEmployeeDetails.Name = "btnEmployeeDetails"
        Me.btnEmployeeDetails.Size = New System.Drawing.Size(75, 35)
        Me.btnEmployeeDetails.TabIndex = 8
        Me.btnEmployeeDetails.Text = "&Details"
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(appSettings.GetValue("OleDbConnection1.ConnectionString", GetType(System.String)), String)
        '
        'UclvEmployees
        '
        Me.UclvEmployees.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UclvEmployees.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UclvEmployees.DataSourceType = ucListView.DataSourceTypes.DataTable
        Me.UclvEmployees.FullRowSelect = True
        Me.UclvEmployees.GridLines = True
        Me.UclvEmployees.IsReadonly = False
        Me.UclvEmployees.Location = New System.Drawing.Point(8, 136)
        Me.UclvEmployees.MultiSelect = False
        Me.UclvEmployees.Name = "UclvEmployees"
        Me.UclvEmployees.NoOfColumns = -1
        Me.UclvEmployees.Size = New System.Drawing.Size(736, 248)
        Me.UclvEmployees.TabIndex = 13
        Me.UclvEmployees.View = System.Windows.Forms.View.Details
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrint.Location = New System.Drawing.Point(594, 400)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 35)
        Me.btnPrint.TabIndex = 10
        Me.btnPrint.Text = "&Print"
        '
        'crvReport
        '
        Me.crvReport.ActiveViewIndex = -1
        Me.crvReport.Location = New System.Drawing.Point(608, 408)
        Me.crvReport.Name = "crvReport"
        Me.crvReport.ReportSource = Nothing
        Me.crvReport.Size = New System.Drawing.Size(48, 16)
        Me.crvReport.TabIndex = 14
        '
        'Search
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(754, 445)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.UclvEmployees)
        Me.Controls.Add(Me.btnEmployeeDetails)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.crvReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Search"
        Me.Text = "Employees"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
