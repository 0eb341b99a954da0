Partial Public Class Reports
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

    Friend WithEvents crvReports As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tvReports As System.Windows.Forms.TreeView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboWeekNo As System.Windows.Forms.ComboBox
    Friend WithEvents btnPrintReport As System.Windows.Forms.Button
    Friend WithEvents crvReport As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents cboAccrualMonths As System.Windows.Forms.ComboBox
    Friend WithEvents txtWeeklySalesEstimate As System.Windows.Forms.TextBox
    Friend WithEvents lblWeeklySalesEstimate As System.Windows.Forms.Label
    Friend WithEvents btnPrintPreview As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Reports))
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tvReports = New System.Windows.Forms.TreeView()
        Me.crvReport = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboWeekNo = New System.Windows.Forms.ComboBox()
        Me.btnPrintReport = New System.Windows.Forms.Button()
        Me.cboAccrualMonths = New System.Windows.Forms.ComboBox()
        Me.txtWeeklySalesEstimate = New System.Windows.Forms.TextBox()
        Me.lblWeeklySalesEstimate = New System.Windows.Forms.Label()
        Me.btnPrintPreview = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(appSettings.GetValue("OleDbConnection1.ConnectionString", GetType(System.String)), String)
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Location = New System.Drawing.Point(856, 432)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 35)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        '
        'tvReports
        '
        Me.tvReports.ImageIndex = (-1)
        Me.tvReports.Location = New System.Drawing.Point(16, 40)
        Me.tvReports.Name = "tvReports"
        Me.tvReports.SelectedImageIndex = (-1)
        Me.tvReports.Size = New System.Drawing.Size(192, 152)
        Me.tvReports.TabIndex = 0
        '
        'crvReport
        '
        Me.crvReport.ActiveViewIndex = (-1)
        Me.crvReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.crvReport.DisplayBackgroundEdge = False
        Me.crvReport.DisplayGroupTree = False
        Me.crvReport.Location = New System.Drawing.Point(224, 16)
        Me.crvReport.Name = "crvReport"
        Me.crvReport.ReportSource = Nothing
        Me.crvReport.Size = New System.Drawing.Size(704, 408)
        Me.crvReport.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Select Report"
        '
        'cboWeekNo
        '
        Me.cboWeekNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeekNo.Location = New System.Drawing.Point(16, 208)
        Me.cboWeekNo.Name = "cboWeekNo"
        Me.cboWeekNo.Size = New System.Drawing.Size(192, 21)
        Me.cboWeekNo.TabIndex = 70
        Me.cboWeekNo.Visible = False
        '
        'btnPrintReport
        '
        Me.btnPrintReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrintReport.Location = New System.Drawing.Point(136, 280)
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnPrintReport.Size = New System.Drawing.Size(75, 35)
        Me.btnPrintReport.TabIndex = 4
        Me.btnPrintReport.Text = "Print"
        '
        'cboAccrualMonths
        '
        Me.cboAccrualMonths.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccrualMonths.Location = New System.Drawing.Point(16, 208)
        Me.cboAccrualMonths.Name = "cboAccrualMonths"
        Me.cboAccrualMonths.Size = New System.Drawing.Size(192, 21)
        Me.cboAccrualMonths.TabIndex = 1
        Me.cboAccrualMonths.Visible = False
        '
        'txtWeeklySalesEstimate
        '
        Me.txtWeeklySalesEstimate.Location = New System.Drawing.Point(144, 240)
        Me.txtWeeklySalesEstimate.Name = "txtWeeklySalesEstimate"
        Me.txtWeeklySalesEstimate.Size = New System.Drawing.Size(64, 20)
        Me.txtWeeklySalesEstimate.TabIndex = 2
        Me.txtWeeklySalesEstimate.Tag = ""
        Me.txtWeeklySalesEstimate.Text = ""
        Me.txtWeeklySalesEstimate.Visible = False
        '
        'lblWeeklySalesEstimate
        '
        Me.lblWeeklySalesEstimate.Location = New System.Drawing.Point(16, 240)
        Me.lblWeeklySalesEstimate.Name = "lblWeeklySalesEstimate"
        Me.lblWeeklySalesEstimate.Size = New System.Drawing.Size(120, 20)
        Me.lblWeeklySalesEstimate.TabIndex = 75
        Me.lblWeeklySalesEstimate.Text = "Weekly Sales Estimate"
        Me.lblWeeklySalesEstimate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblWeeklySalesEstimate.Visible = False
        '
        'btnPrintPreview
        '
        Me.btnPrintPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrintPreview.Location = New System.Drawing.Point(56, 280)
        Me.btnPrintPreview.Name = "btnPrintPreview"
        Me.btnPrintPreview.Size = New System.Drawing.Size(75, 35)
        Me.btnPrintPreview.TabIndex = 3
        Me.btnPrintPreview.Text = "Preview"
        '
        'Reports
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(944, 480)
        Me.Controls.Add(Me.btnPrintPreview)
        Me.Controls.Add(Me.txtWeeklySalesEstimate)
        Me.Controls.Add(Me.lblWeeklySalesEstimate)
        Me.Controls.Add(Me.cboAccrualMonths)
        Me.Controls.Add(Me.btnPrintReport)
        Me.Controls.Add(Me.cboWeekNo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.crvReport)
        Me.Controls.Add(Me.tvReports)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Reports"
        Me.Text = "Reports"
        Me.ResumeLayout(False)

    End Sub

End Class
