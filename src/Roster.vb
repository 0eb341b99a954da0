' Holds the state and controls of a Windows Forms roster window that works week by week. Each week
' has seven day labels, dates, time totals and cost totals. Weeks, roster rows and totals come
' through OLE DB adapters into data sets, data tables and data views. The form tracks the current
' roster type and week, which days are public holidays, whether edits are pending, and highlight
' colours. Option Strict Off permits late binding and implicit narrowing conversions throughout
' the class.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Partial Public Class Roster
    Inherits System.Windows.Forms.Form

#Region "Class Level Variables"

    'Class variables used to set a flag to determine if the data has
    'been changed on the Employees - Main tab.
    Private blnIsDirty As Boolean

    ''' <summary>
    ''' Because it is declared WithEvents, handlers can attach to this print document's events with
    ''' Handles clauses. The document is created along with the form.
    ''' </summary>
    Private WithEvents pdoc As New System.Drawing.Printing.PrintDocument

    'Create variant array to hold roster template for a week
    Private vtArray(0, 0) As VariantType
    Private vtEmployeeLeaveArray(0, 0) As VariantType
    Private blnCellError As Boolean

    'Weeks - Datasets and DataTables
    Private cmWeeks As CurrencyManager

    ''' <summary>
    ''' At class level, Dim gives these the same Private access as the fields around them.
    ''' </summary>
    Dim oledbCMD As New OleDbCommand
    Dim oledbDA As New OleDbDataAdapter
    ''' <summary>
    ''' These data sets are created with New when the form is built, so they are never Nothing
    ''' unless reassigned.
    ''' </summary>
    Private ds As New DataSet

    Private dsWeeks As New DataSet
    Private dsRoster As New DataSet
    Private dsRosterTotals As New DataSet

    Private dsWeeklyTotals As New DataSet
    Private dsAccrualTotals As New DataSet
    Private dsAvailability As New DataSet     'Used for Roster histories

    ''' <summary>
    ''' These tables have no New, so each stays Nothing until assigned, and touching one earlier
    ''' throws a NullReferenceException.
    ''' </summary>
    Private dtWeeks As DataTable
    Private dtRoster As DataTable
    Private dtRosterTotals As DataTable

    Private dtWeeklyTotals As New System.Data.DataTable
    Private dtAccrualTotals As New System.Data.DataTable


    ''' <summary>
    ''' Only the weekly and accrual views are created up front. The other three stay Nothing until
    ''' assigned.
    ''' </summary>
    Private dvWeeks As DataView
    Private dvRoster As DataView
    Private dvRosterTotals As DataView
    Private dvWeeklyTotals As New System.Data.DataView
    Private dvAccrualTotals As New DataView

    Private dbRoster As New OleDbDataAdapter
    Private strCurrentRosterType As String
    Private intCurrentRosterTypeID As Integer
    ''' <summary>
    ''' Because this is Shared, one week number is used by every Roster instance and can be read or
    ''' set without a form reference.
    ''' </summary>
    Public Shared intCurrentWeekNo As Integer
    Private intKeepCurrentWeekNo As Integer
    Private blnDirty As Boolean
    ''' <summary>
    ''' Starts False on each new instance.
    ''' </summary>
    Private blnFormLoaded As Boolean = False    'Used to flag if Roster Form has been loaded
    Private blnDay1Public As Boolean = False
    Private blnDay2Public As Boolean = False
    Private blnDay3Public As Boolean = False
    Private blnDay4Public As Boolean = False
    Private blnDay5Public As Boolean = False
    Private blnDay6Public As Boolean = False
    Private blnDay7Public As Boolean = False

    ''' <summary>
    ''' These are fields rather than Const because Color is a structure, which VB cannot declare as
    ''' a constant.
    ''' </summary>
    Private constPublicHolidayBackColor As System.Drawing.Color = System.Drawing.Color.Chartreuse
    Private constUnavailableBackColor As System.Drawing.Color = System.Drawing.Color.LightGray
    ''' <summary>
    ''' FromArgb with three arguments sets alpha to 255, so both colours are fully opaque.
    ''' </summary>
    Private constREOrange As Color = Color.FromArgb(245, 136, 39)
    Private constRERed As Color = Color.FromArgb(245, 42, 85)
    ''' <summary>
    ''' VB array bounds are upper limits, so this holds eight flags, indexes 0 through 7.
    ''' </summary>
    Private blnDayPublic(7) As Boolean

    ''' <summary>
    ''' Friend exposes the date to other code in the same assembly.
    ''' </summary>
    Friend dtCurrentRosterDate As DateTime

    Private cmRoster As CurrencyManager

#End Region
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The base Form is constructed before InitializeComponent runs, so the controls are added to
    ''' an already-initialised form.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The component container is released only on an explicit dispose, and only if it exists. The
    ''' base class is disposed in every case.
    ''' </summary>
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Friend WithEvents fields are visible across the assembly. Assigning a new control to one
    ''' moves its Handles-based handlers to that control.
    ''' </summary>
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnRightOne As System.Windows.Forms.Button
    Friend WithEvents btnRightMost As System.Windows.Forms.Button
    Friend WithEvents tvRosterTypes As System.Windows.Forms.TreeView
    Friend WithEvents dgRosterType As System.Windows.Forms.DataGrid
    Friend WithEvents lblDay3 As System.Windows.Forms.Label
    Friend WithEvents btnLeftOne As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDay2 As System.Windows.Forms.Label
    Friend WithEvents btnLeftMost As System.Windows.Forms.Button
    Friend WithEvents lblDay1 As System.Windows.Forms.Label
    Friend WithEvents lblTotalTime1 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCost2 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCost3 As System.Windows.Forms.Label
    Friend WithEvents btnNewRoster As System.Windows.Forms.Button
    Friend WithEvents lblDay7 As System.Windows.Forms.Label
    Friend WithEvents lblDay6 As System.Windows.Forms.Label
    Friend WithEvents lblDay5 As System.Windows.Forms.Label
    Friend WithEvents lblTotalTime2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCost4 As System.Windows.Forms.Label
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotalCost5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCost6 As System.Windows.Forms.Label
    Friend WithEvents lblTotalTime3 As System.Windows.Forms.Label
    Friend WithEvents lblDay4 As System.Windows.Forms.Label
    Friend WithEvents lblTotalTime5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCost7 As System.Windows.Forms.Label
    Friend WithEvents lblTotalTime6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblday1Date As System.Windows.Forms.Label
    Friend WithEvents lblDay2date As System.Windows.Forms.Label
    Friend WithEvents lblday3Date As System.Windows.Forms.Label
    Friend WithEvents lblDay4Date As System.Windows.Forms.Label
    Friend WithEvents lblDay5Date As System.Windows.Forms.Label
    Friend WithEvents lblDay6Date As System.Windows.Forms.Label
    Friend WithEvents crvReport As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents lblDay7Date As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblAccrualMonth As System.Windows.Forms.Label
    Friend WithEvents lblTotalTime7 As System.Windows.Forms.Label
    Friend WithEvents btnPrintRoster As System.Windows.Forms.Button
    Friend WithEvents cboWeekNo As System.Windows.Forms.ComboBox
    Friend WithEvents btnRosterFromLastWeek As System.Windows.Forms.Button
    Friend WithEvents tpToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents dgWeeklyTotals As DataGrid
    Friend WithEvents lblTotalTime4 As Label
    Friend WithEvents lblTotalCost As Label
    Friend WithEvents lblTotalTime As Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCost1 As System.Windows.Forms.Label

#End Region

End Class
