Partial Class RosterCoverage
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

    Friend WithEvents dgRosterCoverage As System.Windows.Forms.DataGrid
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents btnClose As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim AppSettingsReader1 As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(RosterCoverage))
        Me.dgRosterCoverage = New System.Windows.Forms.DataGrid()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection()
        CType(Me.dgRosterCoverage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgRosterCoverage
        '
        Me.dgRosterCoverage.CaptionBackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.dgRosterCoverage.DataMember = ""
        Me.dgRosterCoverage.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgRosterCoverage.Location = New System.Drawing.Point(8, 10)
        Me.dgRosterCoverage.Name = "dgRosterCoverage"
        Me.dgRosterCoverage.Size = New System.Drawing.Size(1085, 133)
        Me.dgRosterCoverage.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(1018, 152)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 35)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(AppSettingsReader1.GetValue("OleDbConnection1.ConnectionString", GetType(System.String)), String)
        '
        'RosterCoverage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1113, 200)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.dgRosterCoverage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RosterCoverage"
        Me.Text = "Roster Coverage"
        CType(Me.dgRosterCoverage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
