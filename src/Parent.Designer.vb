Partial Class Parent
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

    Friend WithEvents mnuParentMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents MenuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MnuHelp As System.Windows.Forms.MenuItem

    Friend WithEvents MenuInstallHelp As System.Windows.Forms.MenuItem

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim AppSettingsReader1 As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Parent))
        Me.mnuParentMain = New System.Windows.Forms.MainMenu()
        Me.MnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuFileExit = New System.Windows.Forms.MenuItem()
        Me.MnuHelp = New System.Windows.Forms.MenuItem()
        Me.MenuAbout = New System.Windows.Forms.MenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection()
        Me.MenuInstallHelp = New System.Windows.Forms.MenuItem()
        '
        'mnuParentMain
        '
        Me.mnuParentMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFile, Me.MnuHelp})

        '
        'MnuFile
        '
        Me.MnuFile.Index = 0
        Me.MnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileExit})
        Me.MnuFile.Text = "&File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 0
        Me.mnuFileExit.Text = "E&xit"
        '
        'MnuHelp
        '
        Me.MnuHelp.Index = 1
        Me.MnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuAbout, Me.MenuInstallHelp})
        Me.MnuHelp.Text = "&Help"
        '
        'MenuAbout
        '
        Me.MenuAbout.Index = 0
        Me.MenuAbout.Text = "About TalneVel"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(AppSettingsReader1.GetValue("OleDbConnection1.ConnectionString", GetType(System.String)), String)

        '
        'MenuInstallHelp
        '
        Me.MenuInstallHelp.Index = 1
        Me.MenuInstallHelp.Text = "Help Installing EdGe"
        '
        'Parent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(912, 541)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Menu = Me.mnuParentMain
        Me.Name = "Parent"
        Me.Text = "TalneVel"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
