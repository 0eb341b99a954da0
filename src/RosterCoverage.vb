Imports System.Data.OleDb
Imports System.Drawing.Color
Imports System.Drawing.ColorTranslator


''' <summary>
''' Form that shows, for one roster type and one date, a row per rostered employee and one column
''' per half-hour slot from 00:00 to 23:30. A slot holds '-' where the employee is working and ' '
''' where not. The data comes from two Jet queries joined on employee name, and the grid is
''' read-only.
''' </summary>
Public Class RosterCoverage

    Dim oledbCMD As New OleDbCommand
    ''' <summary>
    ''' The same adapter runs both queries in turn. subFillds points SelectCommand at the first
    ''' query and fills, then points it at the second query and fills again, so those steps must
    ''' keep that order.
    ''' </summary>
    Dim oledbDA As New OleDbDataAdapter

    ''' <summary>
    ''' Lives as long as the form. Its first table is what the grid shows through dvRosterCoverage.
    ''' That table holds the morning columns after the first Fill and the whole day once subFillds
    ''' has merged the second result into it.
    ''' </summary>
    Dim dsRosterCoverage As New DataSet
    ''' <summary>
    ''' Set from Tables(0) after the first Fill. Merge adds the second query's columns to this same
    ''' object, so it ends with 50 columns: Name, RosterType and 48 slots.
    ''' </summary>
    Dim dtRosterCoverage As DataTable
    ''' <summary>
    ''' Stays Nothing until subFillds gets past the key and merge steps. subBuildGrid reads its
    ''' Table property, so it must be set before the grid is built.
    ''' </summary>
    Dim dvRosterCoverage As DataView
    ''' <summary>
    ''' Kept with whatever time part it was given. It reaches the SQL text through fnMediumDate, and
    ''' the form title through DateValue and Format.
    ''' </summary>
    Dim dtRosterdate As Date
    ''' <summary>
    ''' Pasted into both WHERE clauses as its decimal text, so 3 becomes "RosterTypeID = 3". With
    ''' the parameterless constructor it is 0.
    ''' </summary>
    Dim intRosterTypeID As Integer
    ''' <summary>
    ''' Passed to WeekdayName with Monday as the first day of the week, so 1 names Monday and 7
    ''' names Sunday.
    ''' </summary>
    Dim intdayofWeek As Integer
    ''' <summary>
    ''' Taken from column 1 of the first result row and used as the grid's caption text.
    ''' </summary>
    Dim strRosterType As String

    ''' <summary>
    ''' These are fields set when the form is built and never changed. At load the caption uses the
    ''' red one, and the grid lines and headers use the orange one.
    ''' </summary>
    Dim constREOrange As System.Drawing.Color = System.Drawing.Color.FromArgb(245, 136, 39)
    ''' <summary>
    ''' FromArgb with three arguments gives a fully opaque colour (alpha 255). subBuildGrid uses
    ''' this one for the grid's caption background.
    ''' </summary>
    Dim constRERed As System.Drawing.Color = System.Drawing.Color.FromArgb(245, 42, 85)

    ''' <summary>
    ''' Load reads all three fields, so they must be set before the form is shown. pintDayofWeek
    ''' only names the day in the title and is never checked against pdtRosterdate, so the caller
    ''' has to pass a matching value in the range WeekdayName accepts.
    ''' </summary>
    Sub New(ByVal pintRosterTypeID As Integer, ByVal pdtRosterdate As Date, ByVal pintDayofWeek As Integer)
        ' Must stay the first statement. It runs InitializeComponent, so the grid and
        ' OleDbConnection1 exist before the fields are used.
        Me.New()

        ' Only stored here. No query runs until Load, so all three values must be in place before
        ' the form is shown.
        dtRosterdate = pdtRosterdate
        ' Not checked here. A roster type with no matching employment group or roster rows gives
        ' empty results, so the grid shows its column headers and no rows instead of an error.
        intRosterTypeID = pintRosterTypeID
        intdayofWeek = pintDayofWeek

    End Sub

    ''' <summary>
    ''' When the form is opened through this constructor alone, the roster type stays 0 and the date
    ''' stays at the default Date value, and Load queries with those.
    ''' </summary>
    Public Sub New()
        ' Runs the Form base constructor, so the window's own state exists before the designer
        ' code creates the grid and the connection.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' subFillds has to run first, because subBuildGrid binds to dvRosterCoverage and reads
    ''' strRosterType, which subFillds sets. Both routines catch and report their own errors, so a
    ''' failure in subFillds does not stop subBuildGrid from running. The catch below only sees
    ''' errors from the title line.
    ''' </summary>
    Private Sub RosterCoverage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Runs both queries and leaves the merged view and the caption text in fields. Nothing
            ' is returned to this handler.
            Call subFillds()
            ' Binds and styles the grid from the fields subFillds set. With zero rows it still
            ' builds every column style, giving a header row over an empty grid.
            Call subBuildGrid()

            ' WeekdayName throws for numbers outside 1 to 7. The catch then leaves the designer's
            ' title "Roster Coverage" in place while the grid is already filled. DateValue drops
            ' any time part before formatting.
            Me.Text = "Roster Coverage for " & WeekdayName(intdayofWeek, False, FirstDayOfWeek.Monday) & " " & Format(DateValue(dtRosterdate), "dd MMM yyyy")

        Catch ExcpError As System.Exception
            ' Shown modally. After OK the Load handler ends and the form still appears, with the
            ' grid already built by the steps above.
            MessageBox.Show("A System Exception has occurred in routine - RosterCoverage_Load: " & ExcpError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds two SELECTs over the same join and filter. The first returns the slots 00:00 to 12:00
    ''' and the second returns 12:30 to 23:30. Each is filled into its own dataset, both are keyed
    ''' on Name, and the second is merged into the first. The result is left in dvRosterCoverage and
    ''' strRosterType. Errors are shown and not rethrown.
    ''' </summary>
    Private Sub subFillds()
        ' Local to each call, so the second query always fills a fresh dataset. Its one table can
        ' then take the default name without clashing with the first table.
        Dim dsRosterCoverage2 As New DataSet
        Dim dtRosterCoverage2 As New DataTable

        ' Both query strings use the same inner joins: employee to category on
        ' EmploymentCategoryID, category to group on EmploymentGroupID, group to roster type on
        ' RosterTypeID, and employee to roster on EmployeeID. An employee appears only when every
        ' link exists and a roster row matches the date, so a missing category or group drops that
        ' person from the grid.
        Dim strSelectSQL1 As String
        ' Holds Name, RosterType and the 23 columns [123] to [233]; with the 25 from the first
        ' query that gives 48 half-hour slots. Tracing an 18:00 to 00:00 shift: [180] matches the
        ' exact start. [183] to [223] pass because the start hour 18 is not after the slot hour
        ' and the finish is 00:00. [230] passes because 18 is below 23 and the finish is in hour 0
        ' on minute 0. [233] passes its own 00:00-finish test.
        Dim strSelectSQL2 As String

        ' Covers the query text, both fills, the keys, the merge and the caption lookup. The first
        ' error ends the routine at the message below.
        Try

            ' Clear the dataset
            dsRosterCoverage.Clear()

            'This section sets the data adapter command
            'and connection string property.

            With oledbDA

                ' Each slot column is an IIf that gives '-' or ' ' from the hour and minute of
                ' StartTime and FinishTime only, so any date part they hold plays no role. Every
                ' column except [00] first rejects a row whose start and finish are both 00:00,
                ' which leaves that row blank all day. [00] itself needs a 00:00 start and a
                ' finish other than 00:00. An on-the-hour slot h:00 is marked when the start is
                ' exactly h:00. It is also marked when the start hour is below h and the finish
                ' hour is above h, or the finish is h:30, or the finish is in hour 0 on any minute
                ' but 30.
                strSelectSQL1 = "SELECT tblEmployee.Name, tblRosterType.RosterType, " & _
                   "IIf(Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Not (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0),'-',' ') AS [00], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<1 And (Hour([tblRoster]![FinishTime])>0 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [03], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=1 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<1 And (Hour([tblRoster]![FinishTime])>1 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=1 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [10], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=1 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<2 And (Hour([tblRoster]![FinishTime])>1 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [13], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=2 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<2 And (Hour([tblRoster]![FinishTime])>2 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=2 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [20], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=2 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<3 And (Hour([tblRoster]![FinishTime])>2 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [23], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=3 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<3 And (Hour([tblRoster]![FinishTime])>3 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=3 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [30], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=3 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<4 And (Hour([tblRoster]![FinishTime])>3 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [33], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=4 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<4 And (Hour([tblRoster]![FinishTime])>4 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=4 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [40], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=4 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<5 And (Hour([tblRoster]![FinishTime])>4 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [43], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=5 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<5 And (Hour([tblRoster]![FinishTime])>5 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=5 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [50], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=5 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<6 And (Hour([tblRoster]![FinishTime])>5 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [53], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=6 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<6 And (Hour([tblRoster]![FinishTime])>6 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=6 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [60], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=6 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<7 And (Hour([tblRoster]![FinishTime])>6 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [63], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=7 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<7 And (Hour([tblRoster]![FinishTime])>7 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=7 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [70], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=7 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<8 And (Hour([tblRoster]![FinishTime])>7 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [73], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=8 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<8 And (Hour([tblRoster]![FinishTime])>8 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=8 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [80], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=8 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<9 And (Hour([tblRoster]![FinishTime])>8 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [83], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=9 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<9 And (Hour([tblRoster]![FinishTime])>9 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=9 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [90], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=9 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<10 And (Hour([tblRoster]![FinishTime])>9 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [93], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=10 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<10 And (Hour([tblRoster]![FinishTime])>10 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=10 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [100], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=10 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<11 And (Hour([tblRoster]![FinishTime])>10 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [103], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=11 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<11 And (Hour([tblRoster]![FinishTime])>11 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=11 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [110], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=11 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<12 And (Hour([tblRoster]![FinishTime])>11 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [113], " & _
                   "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=12 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<12 And (Hour([tblRoster]![FinishTime])>12 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=12 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [120] " & _
                   "FROM  tblRosterType INNER JOIN (((tblEmployee INNER JOIN tblEmployeeCategory ON tblEmployee.EmploymentCategoryID = tblEmployeeCategory.EmploymentCategoryID) INNER JOIN tblRoster ON tblEmployee.EmployeeID = tblRoster.EmployeeID) INNER JOIN tblEmploymentGroup ON tblEmployeeCategory.EmploymentGroupID = tblEmploymentGroup.EmploymentGroupID) ON tblRosterType.RosterTypeID = tblEmploymentGroup.RosterTypeID WHERE tblEmploymentGroup.RosterTypeID = " & intRosterTypeID & " AND tblRoster.RosterDate = " & fnMediumDate(dtRosterdate) & " ORDER BY tblEmployee.Name "

                ' The FROM, WHERE and ORDER BY must stay identical to strSelectSQL1 so both
                ' results hold the same employees. A Name found in only one result ends up with
                ' nulls in the other half's columns after the merge. [233] is marked only for a
                ' midnight finish, because Hour(StartTime)<=23 holds for any time.
                strSelectSQL2 = "SELECT tblEmployee.Name, tblRosterType.RosterType, " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=12 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<13 And (Hour([tblRoster]![FinishTime])>12 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [123], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=13 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<13 And (Hour([tblRoster]![FinishTime])>13 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=13 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [130], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=13 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<14 And (Hour([tblRoster]![FinishTime])>13 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [133], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=14 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<14 And (Hour([tblRoster]![FinishTime])>14 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=14 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [140], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=14 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<15 And (Hour([tblRoster]![FinishTime])>14 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [143], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=15 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<15 And (Hour([tblRoster]![FinishTime])>15 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=15 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [150], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=15 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<16 And (Hour([tblRoster]![FinishTime])>15 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [153], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=16 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<16 And (Hour([tblRoster]![FinishTime])>16 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=16 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [160], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=16 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<17 And (Hour([tblRoster]![FinishTime])>16 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [163], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=17 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<17 And (Hour([tblRoster]![FinishTime])>17 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=17 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [170], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=17 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<18 And (Hour([tblRoster]![FinishTime])>17 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [173], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=18 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<18 And (Hour([tblRoster]![FinishTime])>18 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=18 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [180], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=18 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<19 And (Hour([tblRoster]![FinishTime])>18 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [183], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=19 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<19 And (Hour([tblRoster]![FinishTime])>19 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=19 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [190], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=19 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<20 And (Hour([tblRoster]![FinishTime])>19 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [193], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=20 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<20 And (Hour([tblRoster]![FinishTime])>20 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=20 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [200], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=20 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<21 And (Hour([tblRoster]![FinishTime])>20 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [203], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=21 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<21 And (Hour([tblRoster]![FinishTime])>21 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=21 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [210], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=21 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<22 And (Hour([tblRoster]![FinishTime])>21 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [213], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=22 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<22 And (Hour([tblRoster]![FinishTime])>22 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=22 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [220], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=22 And Minute([tblRoster]![StartTime])=30) Or (Hour([tblRoster]![StartTime])<23 And (Hour([tblRoster]![FinishTime])>22 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)))),'-',' ') AS [223], " & _
                         "IIf(Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0) And ((Hour([tblRoster]![StartTime])=23 And Minute([tblRoster]![StartTime])=0) Or (Hour([tblRoster]![StartTime])<23 And (Hour([tblRoster]![FinishTime])>23 Or (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])<>30) Or (Hour([tblRoster]![FinishTime])=23 And Minute([tblRoster]![FinishTime])=30)))),'-',' ') AS [230], " & _
                         " IIf((Not (Hour([tblRoster]![StartTime])=0 And Minute([tblRoster]![StartTime])=0 And Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0)) And (Hour([tblRoster]![StartTime])<=23) And (Hour([tblRoster]![FinishTime])=0 And Minute([tblRoster]![FinishTime])=0),'-',' ') AS [233] " & _
                         "FROM  tblRosterType INNER JOIN (((tblEmployee INNER JOIN tblEmployeeCategory ON tblEmployee.EmploymentCategoryID = tblEmployeeCategory.EmploymentCategoryID) INNER JOIN tblRoster ON tblEmployee.EmployeeID = tblRoster.EmployeeID) INNER JOIN tblEmploymentGroup ON tblEmployeeCategory.EmploymentGroupID = tblEmploymentGroup.EmploymentGroupID) ON tblRosterType.RosterTypeID = tblEmploymentGroup.RosterTypeID WHERE tblEmploymentGroup.RosterTypeID = " & intRosterTypeID & " AND tblRoster.RosterDate = " & fnMediumDate(dtRosterdate) & " ORDER BY tblEmployee.Name "

                ' A :30 slot h:30 uses a different test. It is marked when the start is exactly
                ' h:30, or when the start hour is at most h and either the finish hour is above h
                ' or the finish is exactly 00:00. For a shift that starts earlier, a finish at
                ' h:30 marks slot h:00 but not h:30, and a finish at h:00 marks neither. Both
                ' queries build every slot from these two shapes, and [00] and [233] are the only
                ' special cases.
                Dim oleCommand1 As New OleDbCommand(strSelectSQL1, OleDbConnection1)
                ' Text is also the default for OleDbCommand. It marks the string as a SELECT to
                ' run as written, not as a table or procedure name.
                oleCommand1.CommandType = CommandType.Text

                ' The same adapter serves both queries. This command is replaced by oleCommand2
                ' before the second Fill.
                .SelectCommand = oleCommand1

                Dim oleCB As New OleDbCommandBuilder(oledbDA)

                ' Fill opens OleDbConnection1 if it is closed and closes it again afterwards, so
                ' no explicit Open is needed. The new table gets the default name "Table".
                oledbDA.Fill(dsRosterCoverage)

                ' Uses the same connection as the first command. Tracing a 09:30 to 17:00 shift
                ' across both queries: [90] stays blank because 9 is not below 9 and the start is
                ' not 9:00. [93] matches the exact start. [100] to [163] pass because the start
                ' hour 9 is below and the finish hour 17 is above each slot hour. [170] is blank
                ' because 17 is not above 17 and the finish is not 17:30. That marks 15 slots, 7.5
                ' hours.
                Dim oleCommand2 As New OleDbCommand(strSelectSQL2, OleDbConnection1)
                oleCommand2.CommandType = CommandType.Text

                ' Swapping the command on the shared adapter is what makes the next Fill run the
                ' second query. That Fill targets dsRosterCoverage2, so the morning rows already
                ' in dsRosterCoverage stay as they are.
                .SelectCommand = oleCommand2

                Dim oleCB2 As New OleDbCommandBuilder(oledbDA)

                ' Filled into a separate dataset so this table also gets the default name "Table".
                ' Merge pairs tables by name, so the two names must stay equal for the afternoon
                ' columns to join the first table instead of arriving as a second table.
                oledbDA.Fill(dsRosterCoverage2)

            End With

            ' This is the only table in the dataset at this point, so index 0 is the filled
            ' result.
            dtRosterCoverage = dsRosterCoverage.Tables(0)
            ' dsRosterCoverage2 likewise holds only the table its Fill created, so index 0 is the
            ' afternoon result. The New DataTable from the declaration is replaced by this
            ' reference.
            dtRosterCoverage2 = dsRosterCoverage2.Tables(0)

            ' Key both tables on the employee name and merge the afternoon columns in
            dtRosterCoverage.PrimaryKey = New DataColumn() {dtRosterCoverage.Columns("Name")}
            ' A primary key needs unique, non-null values. An employee with two roster rows on the
            ' date, or two employees sharing a name, makes one of these two lines throw. The catch
            ' then shows a message, dvRosterCoverage is never set, and subBuildGrid fails in turn.
            dtRosterCoverage2.PrimaryKey = New DataColumn() {dtRosterCoverage2.Columns("Name")}

            ' Rows are matched on the Name key. Columns [123] to [233], which the first table
            ' lacks, are added to it, and each row gets its afternoon values. Row order stays that
            ' of the first query, sorted by name.
            dsRosterCoverage.Merge(dsRosterCoverage2)
            ' Leaves every row Unchanged, so the table carries no pending changes from the merge.
            dsRosterCoverage.AcceptChanges()

            ' Create the dataview 
            dvRosterCoverage = dtRosterCoverage.DefaultView

            'Disallow additions
            dvRosterCoverage.AllowNew = False

            ' Determine if there is a RosterType to show
            If dsRosterCoverage.Tables(0).Rows.Count > 0 Then
                ' Index 1 is RosterType in the SELECT order. Every row shares it because the WHERE
                ' clause filters on one RosterTypeID, so row 0 is enough. With no rows
                ' strRosterType stays Nothing and the caption is blank.
                strRosterType = CStr(dsRosterCoverage.Tables(0).Rows(0).Item(1))
            End If

        Catch ExcpError As System.Exception
            ' Errors are shown, not rethrown, so Load goes on into subBuildGrid with whatever
            ' state was reached. If RosterType in row 0 were null, CStr would throw after
            ' dvRosterCoverage is already set, leaving a bound grid with no caption text.
            MessageBox.Show("A System Exception has occurred in routine - subFillds: " & ExcpError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the grid to the view and replaces its table styles with a single style. The grid then
    ''' shows only the columns given a style, in the order they are added, so RosterType is hidden.
    ''' </summary>
    Private Sub subBuildGrid()

        ' A plain text column for the names. The slot columns use ColoredTextBoxColumn instead.
        Dim dgColumnStyleName As New DataGridTextBoxColumn
        ' Forty-eight slot styles follow, one per column alias, each named after the alias it maps
        ' to. Each is set up below, and the AddRange list then fixes their left-to-right order.
        Dim dgColumnStyle00 As New ColoredTextBoxColumn
        Dim dgColumnStyle03 As New ColoredTextBoxColumn
        Dim dgColumnStyle10 As New ColoredTextBoxColumn
        Dim dgColumnStyle13 As New ColoredTextBoxColumn
        Dim dgColumnStyle20 As New ColoredTextBoxColumn
        Dim dgColumnStyle23 As New ColoredTextBoxColumn
        Dim dgColumnStyle30 As New ColoredTextBoxColumn
        Dim dgColumnStyle33 As New ColoredTextBoxColumn
        Dim dgColumnStyle40 As New ColoredTextBoxColumn
        Dim dgColumnStyle43 As New ColoredTextBoxColumn
        Dim dgColumnStyle50 As New ColoredTextBoxColumn
        Dim dgColumnStyle53 As New ColoredTextBoxColumn
        Dim dgColumnStyle60 As New ColoredTextBoxColumn
        Dim dgColumnStyle63 As New ColoredTextBoxColumn
        Dim dgColumnStyle70 As New ColoredTextBoxColumn
        Dim dgColumnStyle73 As New ColoredTextBoxColumn
        Dim dgColumnStyle80 As New ColoredTextBoxColumn
        Dim dgColumnStyle83 As New ColoredTextBoxColumn
        Dim dgColumnStyle90 As New ColoredTextBoxColumn
        Dim dgColumnStyle93 As New ColoredTextBoxColumn
        Dim dgColumnStyle100 As New ColoredTextBoxColumn
        Dim dgColumnStyle103 As New ColoredTextBoxColumn
        Dim dgColumnStyle110 As New ColoredTextBoxColumn
        Dim dgColumnStyle113 As New ColoredTextBoxColumn
        Dim dgColumnStyle120 As New ColoredTextBoxColumn
        Dim dgColumnStyle123 As New ColoredTextBoxColumn
        Dim dgColumnStyle130 As New ColoredTextBoxColumn
        Dim dgColumnStyle133 As New ColoredTextBoxColumn
        Dim dgColumnStyle140 As New ColoredTextBoxColumn
        Dim dgColumnStyle143 As New ColoredTextBoxColumn
        Dim dgColumnStyle150 As New ColoredTextBoxColumn
        Dim dgColumnStyle153 As New ColoredTextBoxColumn
        Dim dgColumnStyle160 As New ColoredTextBoxColumn
        Dim dgColumnStyle163 As New ColoredTextBoxColumn
        Dim dgColumnStyle170 As New ColoredTextBoxColumn
        Dim dgColumnStyle173 As New ColoredTextBoxColumn
        Dim dgColumnStyle180 As New ColoredTextBoxColumn
        Dim dgColumnStyle183 As New ColoredTextBoxColumn
        Dim dgColumnStyle190 As New ColoredTextBoxColumn
        Dim dgColumnStyle193 As New ColoredTextBoxColumn
        Dim dgColumnStyle200 As New ColoredTextBoxColumn
        Dim dgColumnStyle203 As New ColoredTextBoxColumn
        Dim dgColumnStyle210 As New ColoredTextBoxColumn
        Dim dgColumnStyle213 As New ColoredTextBoxColumn
        Dim dgColumnStyle220 As New ColoredTextBoxColumn
        Dim dgColumnStyle223 As New ColoredTextBoxColumn
        Dim dgColumnStyle230 As New ColoredTextBoxColumn
        Dim dgColumnStyle233 As New ColoredTextBoxColumn

        ' The only table style the grid receives, so its column list is the whole visible layout.
        Dim tsRosterCoverage As New DataGridTableStyle

        ' Covers binding and styling. Any exception stops the layout at that point and is reported
        ' at the end of this routine.
        Try

            With Me.dgRosterCoverage
                ' Binding the view instead of the table makes the grid follow AllowNew = False, so
                ' no empty new-record row appears under the last employee.
                .DataSource = dvRosterCoverage
                ' BackgroundColor paints the part of the control not covered by rows, which shows
                ' when only a few employees are rostered.
                .BackgroundColor = System.Drawing.Color.BlanchedAlmond
                .BackColor = System.Drawing.Color.White
                ' Replaces the caption colour the designer sets on the grid.
                .CaptionBackColor = constRERed
                .CaptionForeColor = System.Drawing.Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = System.Drawing.Color.Black

                .CaptionText = strRosterType

                ' Without this, a style already on the grid with the same mapping name would keep
                ' being used. Adding a second style with the same name would also fail.
                .TableStyles.Clear()

            End With

            With tsRosterCoverage


                ' Must equal the bound table's name ("Table", set by Fill), or the grid ignores
                ' this style and shows every column with default settings.
                .MappingName = dvRosterCoverage.Table.TableName
                ' These colours repeat the grid-level settings above, so cells drawn under this
                ' table style keep the same look.
                .BackColor = System.Drawing.Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = System.Drawing.Color.Black
                ' Every second row is painted Bisque, so neighbouring employees can be told apart
                ' across the 48 narrow slot columns.
                .AlternatingBackColor = System.Drawing.Color.Bisque
                ' Width check: 15 for the row header, plus 100 for Name, plus 48 × 20 for the
                ' slots, gives 1075 pixels. That fits inside the 1085-pixel grid the designer
                ' sets, so no horizontal scrolling is needed.
                .RowHeaderWidth = 15

            End With


            ' Name is the first visible column and also the key the two tables were merged on.
            ' Setting it as PrimaryKey disallows nulls, so every row shown has a name.
            With dgColumnStyleName
                ' Every MappingName must match a column alias from the SQL exactly, including the
                ' leading zero in "00" and "03".
                .MappingName = "Name"
                .HeaderText = "Name"
                .Alignment = HorizontalAlignment.Left
                ' Fixed at 100 pixels. Names wider than that are cut off at the column edge.
                .Width = 100
                ' ReadOnly stops a click from opening an edit box in the cell. Every slot style
                ' below sets it too.
                .ReadOnly = True
            End With

            With dgColumnStyle00
                ' Only the :00 columns carry the hour as header text, and the :30 columns are left
                ' blank. Each hour label therefore sits over a pair of 20-pixel columns.
                .MappingName = "00"
                .HeaderText = "0"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' Traced for a 00:00 to 00:30 shift: [00] is marked because the start is 00:00 and the
            ' finish is not. [03] stays blank because the finish hour 0 is not above 0 and the
            ' finish is not 00:00.
            With dgColumnStyle03
                .MappingName = "03"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' Mapping names are the hour followed by 0 for :00 or 3 for :30, so "10" is 01:00 and
            ' "13" is 01:30. The header shows just the hour.
            With dgColumnStyle10
                .MappingName = "10"
                .HeaderText = "1"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' Traced for a 01:00 to 02:00 shift: [10] matches the exact start. [13] passes because
            ' the start hour 1 is at most 1 and the finish hour 2 is above 1. [20] stays blank
            ' because 2 is not above 2 and the finish is neither 2:30 nor in hour 0.
            With dgColumnStyle13
                .MappingName = "13"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle20
                .MappingName = "20"
                .HeaderText = "2"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle23
                .MappingName = "23"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle30
                .MappingName = "30"
                .HeaderText = "3"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle33
                .MappingName = "33"
                .HeaderText = ""
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle40
                .MappingName = "40"
                .HeaderText = "4"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle43
                .MappingName = "43"
                .HeaderText = ""
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle50
                .MappingName = "50"
                .HeaderText = "5"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle53
                .MappingName = "53"
                .HeaderText = ""
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle60
                .MappingName = "60"
                .HeaderText = "6"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle63
                .MappingName = "63"
                .HeaderText = ""
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle70
                .MappingName = "70"
                .HeaderText = "7"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle73
                .MappingName = "73"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle80
                .MappingName = "80"
                .HeaderText = "8"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle83
                .MappingName = "83"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle90
                .MappingName = "90"
                .HeaderText = "9"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle93
                .MappingName = "93"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' "100" is 10:00 and "103" is 10:30. From ten o'clock the hour takes two digits, so
            ' the mapping names grow to three characters while the header stays "10".
            With dgColumnStyle100
                .MappingName = "100"
                .HeaderText = "10"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle103
                .MappingName = "103"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle110
                .MappingName = "110"
                .HeaderText = "11"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle113
                .MappingName = "113"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' "120" (12:00) is the last column the first query returns. Every later column reaches
            ' the table only through the merge in subFillds.
            With dgColumnStyle120
                .MappingName = "120"
                .HeaderText = "12"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' "123" is 12:30, the first column of the second query. If the merge had not run, the
            ' grid would have no column with this name to show.
            With dgColumnStyle123
                .MappingName = "123"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' Mapping "130" is 13:00 and carries the header "13". Keep it apart from mapping "13"
            ' further up, which is 01:30.
            With dgColumnStyle130
                .MappingName = "130"
                .HeaderText = "13"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle133
                .MappingName = "133"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' Traced for an 08:00 to 14:30 shift: [140] passes because 8 is below 14 and the
            ' finish is exactly 14:30. [143] stays blank because the finish hour 14 is not above
            ' 14 and the finish is not 00:00. The last marked slot is therefore the half hour
            ' before the finish.
            With dgColumnStyle140
                .MappingName = "140"
                .HeaderText = "14"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle143
                .MappingName = "143"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle150
                .MappingName = "150"
                .HeaderText = "15"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle153
                .MappingName = "153"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle160
                .MappingName = "160"
                .HeaderText = "16"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle163
                .MappingName = "163"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle170
                .MappingName = "170"
                .HeaderText = "17"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle173
                .MappingName = "173"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle180
                .MappingName = "180"
                .HeaderText = "18"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle183
                .MappingName = "183"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle190
                .MappingName = "190"
                .HeaderText = "19"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle193
                .MappingName = "193"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle200
                .MappingName = "200"
                .HeaderText = "20"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle203
                .MappingName = "203"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle210
                .MappingName = "210"
                .HeaderText = "21"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle213
                .MappingName = "213"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle220
                .MappingName = "220"
                .HeaderText = "22"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            With dgColumnStyle223
                .MappingName = "223"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' Mapping "230" is 23:00. No finish hour can be above 23, so apart from a 23:00 start
            ' this slot is marked only through the 23:30 finish or the hour-0 finish test.
            With dgColumnStyle230
                .MappingName = "230"
                .HeaderText = "23"
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            ' The last style, 23:30 to midnight. It must stay last in the AddRange list below to
            ' keep the columns in time order.
            With dgColumnStyle233
                .MappingName = "233"
                .HeaderText = " "
                .Alignment = HorizontalAlignment.Left
                .Width = 20
                .ReadOnly = True
            End With

            'Add columnstyles to the grids tablestyles
            tsRosterCoverage.GridColumnStyles.AddRange(New DataGridColumnStyle() {dgColumnStyleName, _
            dgColumnStyle00, dgColumnStyle03, dgColumnStyle10, dgColumnStyle13, _
            dgColumnStyle20, dgColumnStyle23, dgColumnStyle30, dgColumnStyle33, _
            dgColumnStyle40, dgColumnStyle43, dgColumnStyle50, dgColumnStyle53, _
            dgColumnStyle60, dgColumnStyle63, dgColumnStyle70, dgColumnStyle73, _
            dgColumnStyle80, dgColumnStyle83, dgColumnStyle90, dgColumnStyle93, _
            dgColumnStyle100, dgColumnStyle103, dgColumnStyle110, dgColumnStyle113, _
            dgColumnStyle120, dgColumnStyle123, dgColumnStyle130, dgColumnStyle133, _
            dgColumnStyle140, dgColumnStyle143, dgColumnStyle150, dgColumnStyle153, _
            dgColumnStyle160, dgColumnStyle163, dgColumnStyle170, dgColumnStyle173, _
            dgColumnStyle180, dgColumnStyle183, dgColumnStyle190, dgColumnStyle193, _
            dgColumnStyle200, dgColumnStyle203, dgColumnStyle210, dgColumnStyle213, _
            dgColumnStyle220, dgColumnStyle223, dgColumnStyle230, dgColumnStyle233})

            'Add the tablestyle to the grid's tablestyles
            dgRosterCoverage.TableStyles.Add(tsRosterCoverage)

        Catch ExcpError As System.Exception
            ' Any failure in binding or styling lands here. The form still opens afterwards,
            ' showing the grid in whatever state it had reached.
            MessageBox.Show("A System Exception has occurred in routine - subBuildGrid: " & ExcpError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The designer turns off the control box, so this button is the on-screen way to close the
    ''' form.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Close raises the form's closing events. If the form was shown with ShowDialog it is
        ' hidden rather than disposed, and the caller's ShowDialog call returns.
        Me.Close()

    End Sub

End Class
