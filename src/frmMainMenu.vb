''' <summary>
''' The main menu that the licence check opens inside the main window. Each button opens its form
''' as a child of the main window, centred in it.
''' </summary>
Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens the form inside the same main window that holds this menu, so this menu must have an
    ''' MdiParent or the centring lines below throw.
    ''' </summary>
    Private Sub ShowChild(ByVal child As Form)
        child.MdiParent = Me.MdiParent
        child.Show()
        ' A form that closes itself while it is being shown is already disposed, so it is not
        ' positioned or focused.
        If child.IsDisposed Then Exit Sub
        ' Centres on the parent's outer size: a 1024-wide parent and a 400-wide child give Left =
        ' (1024 - 400) / 2 = 312.
        child.Left = CInt((Me.MdiParent.Width - child.Width) / 2)
        child.Top = CInt((Me.MdiParent.Height - child.Height) / 2)
        child.Focus()
    End Sub

    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click
        ShowChild(New Admin)
    End Sub

    Private Sub btnEmployees_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmployees.Click
        ShowChild(New Search)
    End Sub

    Private Sub btnRoster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRoster.Click
        ShowChild(New Roster)
    End Sub

    Private Sub btnReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReports.Click
        ShowChild(New Reports)
    End Sub

    Friend WithEvents btnSetup As System.Windows.Forms.Button
    Friend WithEvents btnEmployees As System.Windows.Forms.Button
    Friend WithEvents btnRoster As System.Windows.Forms.Button
    Friend WithEvents btnReports As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnSetup = New System.Windows.Forms.Button
        Me.btnEmployees = New System.Windows.Forms.Button
        Me.btnRoster = New System.Windows.Forms.Button
        Me.btnReports = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnSetup
        '
        Me.btnSetup.Location = New System.Drawing.Point(24, 24)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(200, 40)
        Me.btnSetup.TabIndex = 0
        Me.btnSetup.Text = "&Setup"
        '
        'btnEmployees
        '
        Me.btnEmployees.Location = New System.Drawing.Point(24, 80)
        Me.btnEmployees.Name = "btnEmployees"
        Me.btnEmployees.Size = New System.Drawing.Size(200, 40)
        Me.btnEmployees.TabIndex = 1
        Me.btnEmployees.Text = "&Employees"
        '
        'btnRoster
        '
        Me.btnRoster.Location = New System.Drawing.Point(24, 136)
        Me.btnRoster.Name = "btnRoster"
        Me.btnRoster.Size = New System.Drawing.Size(200, 40)
        Me.btnRoster.TabIndex = 2
        Me.btnRoster.Text = "&Roster"
        '
        'btnReports
        '
        Me.btnReports.Location = New System.Drawing.Point(24, 192)
        Me.btnReports.Name = "btnReports"
        Me.btnReports.Size = New System.Drawing.Size(200, 40)
        Me.btnReports.TabIndex = 3
        Me.btnReports.Text = "Re&ports"
        '
        'frmMainMenu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(248, 256)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSetup, Me.btnEmployees, Me.btnRoster, Me.btnReports})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMainMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TalneVel Main Menu"
        Me.ResumeLayout(False)
    End Sub

End Class
