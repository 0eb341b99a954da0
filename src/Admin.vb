' Holds the state of a Windows Forms administration window. Controls are declared WithEvents, and
' the form keeps one OLE DB connection. It also keeps OleDbDataAdapters and DataSets for
' workplace, day-of-week, roster type, employment group, employment category, shift hour, penalty
' period and public holiday data, with DataTables and DataViews over several of these. The
' constructor runs the base Form constructor and then InitializeComponent, so the controls exist
' before any other code uses them. Dispose releases the component container only on an explicit
' dispose and then lets the Form finish. The other fields carry editing state between event
' handlers of the same form instance.
Partial Public Class Admin
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Each WithEvents field stays Nothing until something assigns it. Assigning a control to it
    ''' attaches any handlers declared with a Handles clause for that field, and assigning another
    ''' control detaches them from the old one.
    ''' </summary>
    Friend WithEvents tabAdmin As System.Windows.Forms.TabControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cboState As System.Windows.Forms.ComboBox
    Friend WithEvents txtSuburb As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtWorkplaceName As System.Windows.Forms.TextBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtABN As System.Windows.Forms.TextBox
    Friend WithEvents cboPostalState As System.Windows.Forms.ComboBox
    Friend WithEvents txtPostalSuburb As System.Windows.Forms.TextBox
    Friend WithEvents txtPostalAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    ''' <summary>
    ''' One connection object is shared by the whole form instance. Each open Admin window therefore
    ''' has its own connection, not a shared one.
    ''' </summary>
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents txtWorkplaceID As System.Windows.Forms.TextBox
    Friend WithEvents txtPostalPostcode As System.Windows.Forms.TextBox
    Friend WithEvents txtContact As System.Windows.Forms.TextBox
    Friend WithEvents tabWorkplace As System.Windows.Forms.TabPage
    Friend WithEvents tabEmploymentCategory As System.Windows.Forms.TabPage
    Friend WithEvents tabPenaltyPeriod As System.Windows.Forms.TabPage
    Friend WithEvents tabWeeklyHours As System.Windows.Forms.TabPage
    Friend WithEvents tabPublicHolidays As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dgPublicHolidays As System.Windows.Forms.DataGrid
    Friend WithEvents dgPenaltyPeriods As System.Windows.Forms.DataGrid
    Friend WithEvents dgEmploymentCategories As System.Windows.Forms.DataGrid
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtWorkCoverPremium As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtSuperMonthlyWagesWarning As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtSuperWeeklyHoursThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtSuperAgeThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtSuperRate As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtSuperMonthlyWagesTheshold As System.Windows.Forms.TextBox
    Friend WithEvents cdlgGridColours As System.Windows.Forms.ColorDialog
    Friend WithEvents dgRosterTypes As Datagrid_Custom
    Friend WithEvents dgEmploymentGroups As System.Windows.Forms.DataGrid
    Friend WithEvents txtNewRosterType As System.Windows.Forms.TextBox
    Friend WithEvents txtNewEmploymentGroup As System.Windows.Forms.TextBox
    Friend WithEvents txtNewUnloadedRate As System.Windows.Forms.TextBox
    Friend WithEvents txtNewLoadedRate As System.Windows.Forms.TextBox
    Friend WithEvents btnAddRosterType As System.Windows.Forms.Button
    Friend WithEvents btnAddEmploymentGroup As System.Windows.Forms.Button
    Friend WithEvents txtNewEmploymentCategory As System.Windows.Forms.TextBox
    Friend WithEvents btnAddEmploymentCategory As System.Windows.Forms.Button
    Friend WithEvents grpNewEmploymentCategory As System.Windows.Forms.GroupBox
    Friend WithEvents grpNewEmploymentGroup As System.Windows.Forms.GroupBox
    Friend WithEvents grpNewRosterType As System.Windows.Forms.GroupBox
    Friend WithEvents dgShiftHours As System.Windows.Forms.DataGrid
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox

    ' Create DataAdapters to fetch the values required into the form
    Private oledbCMD As New OleDb.OleDbCommand
    ''' <summary>
    ''' In Visual Basic, field initializers run right after MyBase.New inside the constructor. These
    ''' adapters and the command therefore already exist when InitializeComponent is called.
    ''' </summary>
    Private oledbDA As New OleDb.OleDbDataAdapter
    Private dbDayofWeek As New OleDb.OleDbDataAdapter
    Private dbRosterTypeAdaptr As New OleDb.OleDbDataAdapter
    Private dbEmploymentGroupsAdaptr As New OleDb.OleDbDataAdapter
    Private dbEmploymentCategoriesAdaptr As New OleDb.OleDbDataAdapter
    Private dbShiftHoursAdaptr As New OleDb.OleDbDataAdapter
    Private dbPenaltyPeriodAdaptr As New OleDb.OleDbDataAdapter
    Private dbPublicHolidaysAdaptr As New OleDb.OleDbDataAdapter

    ' Create DataSets to hold fetched values

    Private dsWorkplace As New DataSet
    ''' <summary>
    ''' Every DataSet here starts with no tables. A table appears only once something fills or adds
    ''' one.
    ''' </summary>
    Private dsDayofWeek As New DataSet
    Private dsRosterType As New DataSet
    Private dsEmploymentGroups As New DataSet
    Private dsEmploymentCategories As New DataSet
    Private dsShiftHours As New DataSet
    Private dsPenaltyPeriods As New DataSet
    Private dsPublicHolidays As New DataSet

    ' Create DataTables to hold fetched values

    Private dtEmploymentGroups As New DataTable
    ''' <summary>
    ''' These two tables are created empty with the form, so code can reference them safely before
    ''' they are filled.
    ''' </summary>
    Private dtEmploymentCategories As New DataTable
    ''' <summary>
    ''' Unlike the fields around it, dtRosterType and dtShiftHours are declared without New. They
    ''' stay Nothing until assigned, and any member access before that throws a
    ''' NullReferenceException.
    ''' </summary>
    Private dtRosterType As DataTable
    Private dtShiftHours As DataTable
    Private dtPublicHolidays As New DataTable
    Private dtPenaltyPeriods As New DataTable

    ' Create DataViews to enable updates

    Private dvEmploymentGroups As New DataView
    ''' <summary>
    ''' A DataView made with New has no Table. It shows no rows until its Table property is set.
    ''' </summary>
    Private dvEmploymentCategories As New DataView
    ''' <summary>
    ''' dvRosterType and dvShiftHours are declared without New, like their matching tables. They are
    ''' Nothing until assigned.
    ''' </summary>
    Private dvRosterType As DataView
    Private dvShiftHours As DataView
    Private dvPublicHolidays As New DataView
    Private dvPenaltyPeriods As New DataView

    ''' <summary>
    ''' The two strings start as Nothing and intID starts as 0. A zero ID therefore cannot tell "not
    ''' yet set" apart from an ID of 0.
    ''' </summary>
    Private strTableName As String
    Private strIDName As String
    Private intID As Integer
    ''' <summary>
    ''' Both flags start as False, so a fresh form is neither in add mode nor marked as changed.
    ''' </summary>
    Private blnAddNew As Boolean
    Private blnIsDirty As Boolean
    ''' <summary>
    ''' The current roster type and employment group IDs start at 0, and their names start as
    ''' Nothing, until code sets them.
    ''' </summary>
    Private intCurrentRosterTypeID As Integer
    Private strCurrentRosterType As String
    Private intCurrentEmploymentGroupID As Integer
    Private strCurrentEmploymentGroup As String
    ''' <summary>
    ''' FromArgb with three arguments gives an opaque colour with alpha 255. For example, 245, 136,
    ''' 39 means red 245, green 136 and blue 39. These are ordinary instance fields created per
    ''' form, not Const values.
    ''' </summary>
    Private constREOrange As Color = Color.FromArgb(245, 136, 39)
    Private constRERed As Color = Color.FromArgb(245, 42, 85)

    Private blnInitialSetupDone As Boolean       'variable to hold whether there is already a workplace or not
    Private blnKeepDeletedRow As Boolean        'set when a RowDeleting check declines or refuses the delete

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The base Form is built first. Field initializers then run, and InitializeComponent creates
    ''' and wires the controls last.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, as in a call to Dispose. On the
        ' finalizer path (False), other managed objects may already be gone, so only the base
        ' class runs.
        If disposing Then
            ' The container can be Nothing when nothing was added to it. This check keeps Dispose
            ' from throwing in that case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call always runs, whichever path was taken, so the Form's own window and
        ' controls are released too.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
