#Region " IMPORTS "

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

#End Region

#Region " ROSTER CLASS "

Partial Public Class Roster
    Inherits System.Windows.Forms.Form

#Region " DECLARE CONTROLS, VARIABLES AND CONSTANTS "

#Region " DOT NET GENERATED "

    ' Declare command and Data Adapters for populating the Datasets

    ' Data Tables / Datasets

    'DataViews

    ' Data Adaptors


    ' Declare Variables


#End Region

#End Region

#Region " FILL DATASET "

    ''' <summary>
    ''' Rebuilds tblRosterTotals from dsRoster, writing one row per run of equal RosterTypeID. It
    ''' relies on dsRoster being ordered by RosterTypeID, as subFillDataset does; the same type in
    ''' two separate runs would give two rows. All existing rows are deleted first, whatever their
    ''' WeekNo.
    ''' </summary>
    Private Sub subBuildRosterTotals()

        ' Comments    : This routine creates/populates the tblRosterTotals Table
        Dim strSQL As String    ' Declare SQL String
        Dim strMessage As String

        Dim i As Integer                   ' Row Pointer
        Dim j As Integer                   ' Row Pointer

        Dim intRosterType As Integer       ' Holds the current Roster Type
        Dim intTotalTime As Integer        ' Total Time for a Week
        Dim intCurrentWeekNoCopy As Integer ' Holds the current Week No

        Dim decTotalCost As Decimal        ' Holds the Total Cost for the Week
        Dim decCurrentHourlyRate As Decimal     ' Holds the Actual Hourly Rate for the Current Employee

        Const N_MESSAGETITLE = "Error Detected"

        'Declare datasets
        ' Row 0 holds minutes and row 1 holds cost; columns 0 to 6 are Day1 to Day7. Column 7 and
        ' row 2 are only ever reset, never written to the table.
        Dim dblTotals(2, 7) As Decimal

        Try

            intCurrentWeekNoCopy = intCurrentWeekNo  ' Copy current Week No to avoid conflict with dataset

            ' Create a SQL string to delete all of the matching Records
            strSQL = "DELETE FROM tblRosterTotals "

            ' Create a new OleDB command object using the current connection.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand

            ' Load the SQL string into the command object.
            oledbCMD.CommandText = strSQL

            ' Set the CommandType property to the appropriate value for the
            ' SQL query you're executing.
            oledbCMD.CommandType = CommandType.Text

            ' Execute the command.
            oledbCMD.ExecuteNonQuery()


            ' Delete has occurred now start the row populate routine
            ' Position on the First row
            If dsRoster.Tables(0).Rows.Count = 0 Then
                ' With no roster rows the table stays empty and subFillRosterTotalsds is not
                ' called, so the totals grid keeps its previous contents.
                Exit Sub
            End If

            ' Initialise local variable with the first Roster Type
            intRosterType = dsRoster.Tables(0).Rows(0)(2)


            ' Loop thru entire Roster set populating the Totals set
            For i = 0 To dsRoster.Tables(0).Rows.Count - 1

                'Test for a break in the RosterType
                If intRosterType <> dsRoster.Tables(0).Rows(i)(2) Then

                    'Insert current data to the db if control break

                    strSQL = "INSERT INTO tblRosterTotals " & _
    "(WeekNo, RosterTypeID, Day1TotalTime, Day1TotalCost, Day2TotalTime, " & _
    "Day2TotalCost, Day3TotalTime, Day3TotalCost, Day4TotalTime, Day4TotalCost, " & _
    "Day5TotalTime, Day5TotalCost, Day6TotalTime, Day6TotalCost, Day7TotalTime, " & _
    "Day7TotalCost, TotalTime, TotalCost ) " & _
    "VALUES (" & intCurrentWeekNoCopy & ", " & _
    intRosterType & ", " & _
    dblTotals(0, 0) & ", " & _
    dblTotals(1, 0) & ", " & _
    dblTotals(0, 1) & ", " & _
    dblTotals(1, 1) & ", " & _
    dblTotals(0, 2) & ", " & _
    dblTotals(1, 2) & ", " & _
    dblTotals(0, 3) & ", " & _
    dblTotals(1, 3) & ", " & _
    dblTotals(0, 4) & ", " & _
    dblTotals(1, 4) & ", " & _
    dblTotals(0, 5) & ", " & _
    dblTotals(1, 5) & ", " & _
    dblTotals(0, 6) & ", " & _
    dblTotals(1, 6) & " ," & _
    intTotalTime & ", " & _
    decTotalCost & " )"

                    ' Create a new OleDB command object using the current connection.
                    oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand

                    ' Load the SQL string into the command object.
                    oledbCMD.CommandText = strSQL

                    ' Set the CommandType property to the appropriate value for the
                    ' SQL query you're executing.
                    oledbCMD.CommandType = CommandType.Text

                    ' Execute the command.
                    oledbCMD.ExecuteNonQuery()

                    ' The previous type's row is written before row i is added, so row i becomes
                    ' the first row of the new type's totals.
                    intRosterType = dsRoster.Tables(0).Rows(i)(2)

                    ' Reset the contents of the datatables
                    For j = 0 To 7

                        ' intTotalTime is recomputed from dblTotals on every row, but decTotalCost
                        ' is a running sum and must be reset here or it carries into the next
                        ' type.
                        dblTotals(0, j) = 0
                        dblTotals(1, j) = 0
                        intTotalTime = 0
                        decTotalCost = 0

                    Next

                End If

                decCurrentHourlyRate = fnGetRosterHourlyRate(dsRoster.Tables(0).Rows(i)(3), intCurrentWeekNoCopy)

                ' Add amount to totals fields as appropriate
                dblTotals(0, 0) = dblTotals(0, 0) + fnCalcTime(dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(5), dsRoster.Tables(0).Rows(i)(6))
                ' fnCalcCost takes roster type, employee, start, finish, shift date and hourly
                ' rate in that order. Columns 5/6 are Day1 start/finish, 7/8 Day2, and so on up to
                ' 17/18 for Day7. Column 21 is WeekStartDate.
                dblTotals(1, 0) = dblTotals(1, 0) + fnCalcCost(dsRoster.Tables(0).Rows(i)(2), dsRoster.Tables(0).Rows(i)(3), _
                dsRoster.Tables(0).Rows(i)(5), dsRoster.Tables(0).Rows(i)(6), dsRoster.Tables(0).Rows(i)(21), decCurrentHourlyRate)

                dblTotals(0, 1) = dblTotals(0, 1) + fnCalcTime(dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(7), dsRoster.Tables(0).Rows(i)(8))
                ' Day n is costed on WeekStartDate plus n-1 days, so for Day2 a start date of the
                ' 1st is costed as the 2nd.
                dblTotals(1, 1) = dblTotals(1, 1) + fnCalcCost(dsRoster.Tables(0).Rows(i)(2), dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(7), dsRoster.Tables(0).Rows(i)(8), DateAdd(DateInterval.Day, 1, dsRoster.Tables(0).Rows(i)(21)), decCurrentHourlyRate)

                dblTotals(0, 2) = dblTotals(0, 2) + fnCalcTime(dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(9), dsRoster.Tables(0).Rows(i)(10))
                dblTotals(1, 2) = dblTotals(1, 2) + fnCalcCost(dsRoster.Tables(0).Rows(i)(2), dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(9), dsRoster.Tables(0).Rows(i)(10), DateAdd(DateInterval.Day, 2, dsRoster.Tables(0).Rows(i)(21)), decCurrentHourlyRate)

                dblTotals(0, 3) = dblTotals(0, 3) + fnCalcTime(dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(11), dsRoster.Tables(0).Rows(i)(12))
                dblTotals(1, 3) = dblTotals(1, 3) + fnCalcCost(dsRoster.Tables(0).Rows(i)(2), dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(11), dsRoster.Tables(0).Rows(i)(12), DateAdd(DateInterval.Day, 3, dsRoster.Tables(0).Rows(i)(21)), decCurrentHourlyRate)

                dblTotals(0, 4) = dblTotals(0, 4) + fnCalcTime(dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(13), dsRoster.Tables(0).Rows(i)(14))
                dblTotals(1, 4) = dblTotals(1, 4) + fnCalcCost(dsRoster.Tables(0).Rows(i)(2), dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(13), dsRoster.Tables(0).Rows(i)(14), DateAdd(DateInterval.Day, 4, dsRoster.Tables(0).Rows(i)(21)), decCurrentHourlyRate)

                dblTotals(0, 5) = dblTotals(0, 5) + fnCalcTime(dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(15), dsRoster.Tables(0).Rows(i)(16))
                dblTotals(1, 5) = dblTotals(1, 5) + fnCalcCost(dsRoster.Tables(0).Rows(i)(2), dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(15), dsRoster.Tables(0).Rows(i)(16), DateAdd(DateInterval.Day, 5, dsRoster.Tables(0).Rows(i)(21)), decCurrentHourlyRate)

                dblTotals(0, 6) = dblTotals(0, 6) + fnCalcTime(dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(17), dsRoster.Tables(0).Rows(i)(18))
                dblTotals(1, 6) = dblTotals(1, 6) + fnCalcCost(dsRoster.Tables(0).Rows(i)(2), dsRoster.Tables(0).Rows(i)(3), dsRoster.Tables(0).Rows(i)(17), dsRoster.Tables(0).Rows(i)(18), DateAdd(DateInterval.Day, 6, dsRoster.Tables(0).Rows(i)(21)), decCurrentHourlyRate)

                ' Add amounts in weekly Totals Time column
                intTotalTime = Convert.ToInt32(dblTotals(0, 0) + dblTotals(0, 1) + dblTotals(0, 2) + dblTotals(0, 3) + dblTotals(0, 4) + dblTotals(0, 5) + dblTotals(0, 6))
                ' Add amounts in weekly Total Cost column
                decTotalCost = decTotalCost + dsRoster.Tables(0).Rows(i)(20)

            Next


            ' Final insert for last record in data
            strSQL = "INSERT INTO tblRosterTotals " & _
"(WeekNo, RosterTypeID, Day1TotalTime, Day1TotalCost, Day2TotalTime, " & _
"Day2TotalCost, Day3TotalTime, Day3TotalCost, Day4TotalTime, Day4TotalCost, " & _
"Day5TotalTime, Day5TotalCost, Day6TotalTime, Day6TotalCost, Day7TotalTime, " & _
"Day7TotalCost, TotalTime, TotalCost ) " & _
"VALUES (" & intCurrentWeekNoCopy & ", " & _
intRosterType & ", " & _
dblTotals(0, 0) & ", " & _
dblTotals(1, 0) & ", " & _
dblTotals(0, 1) & ", " & _
dblTotals(1, 1) & ", " & _
dblTotals(0, 2) & ", " & _
dblTotals(1, 2) & ", " & _
dblTotals(0, 3) & ", " & _
dblTotals(1, 3) & ", " & _
dblTotals(0, 4) & ", " & _
dblTotals(1, 4) & ", " & _
dblTotals(0, 5) & ", " & _
dblTotals(1, 5) & ", " & _
dblTotals(0, 6) & ", " & _
dblTotals(1, 6) & ", " & _
intTotalTime & ", " & _
decTotalCost & " )"

            ' Create a new OleDB command object using the current connection.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand

            ' Load the SQL string into the command object.
            oledbCMD.CommandText = strSQL

            ' Set the CommandType property to the appropriate value for the
            ' SQL query you're executing.
            oledbCMD.CommandType = CommandType.Text

            ' Execute the command.
            oledbCMD.ExecuteNonQuery()

            ' Show totals on Grid
            subFillRosterTotalsds()

        Catch exp As Exception
            ' The routine returns normally after the message, so the caller cannot tell that the
            ' totals were not rebuilt.
            strMessage = "A System Exception has occurred in routine - subBuildRosterTotals: " & _
            exp.Message
            MessageBox.Show(strMessage, N_MESSAGETITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads every row of tblRosters regardless of WeekNo into dsRoster. Only the view is filtered
    ''' by RosterTypeID; subBuildRosterTotals reads the unfiltered table, so its totals cover every
    ''' type.
    ''' </summary>
    Private Sub subFillDataset()

        ' Comments  : This routine populates the Roster dataset

        Dim sSQL As String        'Define SQL String
        Dim objCmdBuilder As Object
        Dim strMessage As String    ' Holds the message to be displayed
        Const N_MESSAGETITLE = "Error Detected"


        Try
            ' The grid lets go of its rows while they are refilled, and takes them back after:
            ' Mono's DataGrid stops following clicks when its first row arrives while it is bound
            ' to an emptied table.
            Dim objGridSource As Object = dgRosterType.DataSource
            dgRosterType.DataSource = Nothing
            dsRoster.Clear()
            With dbRoster

                ' Set SQL string to pick all records on the tblRoster table
                sSQL = "SELECT ID, WeekNo, RosterTypeID, EmployeeID, " & _
                "EmployeeName, Day1StartTime, Day1FinishTime, Day2StartTime, Day2FinishTime, " & _
                "Day3StartTime, Day3FinishTime, Day4StartTime, Day4FinishTime, Day5StartTime, " & _
                "Day5FinishTime, Day6StartTime, Day6FinishTime, Day7StartTime, Day7FinishTime, " & _
                "TotalTime, TotalCost, WeekStartDate, UniformAllowance, SuperCost, SuperWarningLevel " & _
                "FROM tblRosters ORDER BY [RosterTypeID], [EmployeeName] "

                ' Put the query string into the command object
                .SelectCommand = New OleDbCommand(sSQL, OleDbConnection1)

                ' Set the command type as text
                .SelectCommand.CommandType = CommandType.Text

                ' Avoid an error by adding a new command builder
                '   see article "HOWTO: Association Between  DataAdapter and CommandBuilder
                '       Objects in ADO.NET"
                objCmdBuilder = New OleDbCommandBuilder(dbRoster)

                ' Fill dataset with records from adapter
                .Fill(dsRoster, "tblRosters")
            End With

            ' Populate Roster Dataset
            dtRoster = dsRoster.Tables(0)

            ' Set table to point to the dataset
            dvRoster = dtRoster.DefaultView

            ' Delimit information - comes from the constructor string into the routine and then into the Dataset class
            dvRoster.RowFilter = "RosterTypeID = " & intCurrentRosterTypeID

            ' Set dataview so the user cannot update the dataset directly
            dvRoster.AllowNew = False
            ' AllowEdit is left at its default, so rows can still be edited through the view.
            dvRoster.AllowDelete = False
            dgRosterType.DataSource = objGridSource

            ' Read Roster Totals into dataset
            subFillRosterTotalsds()

        Catch exp As Exception
            ' dsRoster has already been cleared by this point, so a failed Fill leaves it empty.
            strMessage = "A System Exception has occurred in routine - subFillDataset: " & _
            exp.Message
            MessageBox.Show(strMessage, N_MESSAGETITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Reloads tblRosterTotals and filters its view to the current roster type. It replaces
    ''' oledbDA.SelectCommand, which later routines use to reach the connection.
    ''' </summary>
    Private Sub subFillRosterTotalsds()

        ' Comments    : This routine populates the Roster Totals dataset

        Dim sSQL As String        'Define SQL String
        Dim strMessage As String    ' Holds the message to be displayed

        Const N_MESSAGETITLE = "Error Detected"

        Try

            dsRosterTotals.Clear()

            ' Set SQL string to pick all records on the tblRoster table
            sSQL = "SELECT [RosterTypeID], [Day1TotalTime], [Day1TotalCost], " & _
"[Day2TotalTime], [Day2TotalCost], [Day3TotalTime], [Day3TotalCost], [Day4TotalTime], " & _
"[Day4TotalCost], [Day5TotalTime], [Day5TotalCost], [Day6TotalTime], [Day6TotalCost], " & _
"[Day7TotalTime], [Day7TotalCost] " & _
                "FROM [tblRosterTotals] "

            ' Create a new OleDB command object using the current connection.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand

            ' Load the SQL string into the command object.
            oledbCMD.CommandText = sSQL

            ' Set the CommandType property to the appropriate value for the
            ' SQL query you're executing.
            oledbCMD.CommandType = CommandType.Text

            ' Execute the command and fill the dataset.
            oledbDA.SelectCommand = oledbCMD
            ' Fill opens a closed connection itself and closes it again afterwards.
            oledbDA.Fill(dsRosterTotals)

            ' Populate Roster Totals Dataset
            dtRosterTotals = dsRosterTotals.Tables(0)

            ' Set Dataview
            dvRosterTotals = dtRosterTotals.DefaultView

            ' Set for correct rosterstyperID
            dvRosterTotals.RowFilter = "RosterTypeID = " & intCurrentRosterTypeID

        Catch exp As Exception
            strMessage = "A System Exception has occurred in routine - subFillRosterTotalsds: " & _
            exp.Message
            MessageBox.Show(strMessage, N_MESSAGETITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Sums tblRosterTotals per roster type name. TotalTime is treated as minutes, so a sum of 605
    ''' is shown as "10h 05m": Int(605/60) gives 10 and 605 Mod 60 gives 5, padded to "05".
    ''' </summary>
    Private Sub subBuildWeeklyTotals()


        ' Comments        : Rolls together all the weekly totals and puts into a data source

        Dim sSQL As String        'Define SQL String
        Dim strMessage As String    ' Holds the message to be displayed
        Const N_MESSAGETITLE = "Error Detected"


        Try

            ' The grid lets go of its rows while they are refilled (subPopulateWeeklyTotalsGrid binds it again).
            dgWeeklyTotals.DataSource = Nothing
            dsWeeklyTotals.Clear()

            ' Set SQL string to pick all records on the tblRoster table
            sSQL = "SELECT " & _
    "tblRosterType.RosterType, " & _
    "Format(Int(Sum([TotalTime])/60),'0')" & _
    " & 'h ' & Format(Sum([TotalTime]) Mod 60,'00') & 'm' AS WeeklyTotalTime, " & _
    "Sum([TotalCost]) AS WeeklyTotalCost " & _
    "FROM tblRosterTotals INNER JOIN tblRosterType ON tblRosterTotals.RosterTypeID = " & _
    "tblRosterType.RosterTypeID " & _
    "GROUP BY tblRosterType.RosterType " & _
    "ORDER BY tblRosterType.RosterType "

            ' Create a new OleDB command object using the current connection.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand

            ' Load the SQL string into the command object.
            oledbCMD.CommandText = sSQL

            ' Set the CommandType property to the appropriate value for the
            ' SQL query you're executing.
            oledbCMD.CommandType = CommandType.Text

            ' Execute the command and fill the dataset.
            oledbDA.SelectCommand = oledbCMD
            ' Types with no row in tblRosterTotals drop out of the inner join and are not listed.
            oledbDA.Fill(dsWeeklyTotals)


            ' Populate Roster Totals Dataset
            dtWeeklyTotals = dsWeeklyTotals.Tables(0)

            ' Set Dataview
            dvWeeklyTotals = dtWeeklyTotals.DefaultView

            ' The weekly summary view is read only.
            dvWeeklyTotals.AllowNew = False
            dvWeeklyTotals.AllowDelete = False
            dvWeeklyTotals.AllowEdit = False


            ' Initialise data grid so it appears automatically
            subPopulateWeeklyTotalsGrid()

        Catch exp As Exception
            ' A failed Fill leaves dsWeeklyTotals cleared and the grid not repopulated.
            strMessage = "A System Exception has occurred in routine - subBuildWeeklyTotals: " & _
            exp.Message
            MessageBox.Show(strMessage, N_MESSAGETITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End Try
    End Sub
    ''' <summary>
    ''' Totals time and cost per employee for the other weeks of the current week's accrual month
    ''' and stores them in vtArray. Rows must arrive ordered by EmployeeID for the control break to
    ''' group them.
    ''' </summary>
    Private Sub subFillAccrualTotals()

        ' Comments : Populates the dataset that is used to store each employees weekly time, attendance and cost
        '          : information. These values are held in a variant array

        Dim lngCost As Decimal
        Dim intRow As Integer
        Dim strPrevEmployeeID As Integer, intCurrentDay As Integer
        Dim intRosterTotalPeriod As Integer

        Dim strMessage As String    ' Holds the message to be displayed
        Const N_MESSAGETITLE = "Error Detected"

        ' Get the accrual month for the current week
        Dim strAccrualMonth As String = fnGetAccrualMonth(intCurrentWeekNo)

        ' Clear dataset
        dsAccrualTotals.Clear()

        ' The connection is opened outside the Try, so an open failure reaches the caller instead
        ' of the message box. Fill leaves an already open connection open.
        oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
        If oledbCMD.Connection.State = ConnectionState.Closed Then
            oledbCMD.Connection.Open()
        End If

        Try

            ' Main processing

            Dim SQLstring As String
            ' The current week is excluded by WeekNo <> intCurrentWeekNo. OLE DB binds ? by
            ' position, not by name, so parameters must be added in the order the ? marks appear.
            SQLstring = "SELECT [tblRoster].[EmployeeID], [tblEmploymentGroup].[RosterTypeID], [tblRoster].[RosterDate], " & _
            "[tblRoster].[StartTime], [tblRoster].[FinishTime],  [tblRoster].[HourlyRate]  FROM ((tblEmploymentGroup INNER JOIN tblEmployeeCategory ON " & _
            "tblEmploymentGroup.EmploymentGroupID = tblEmployeeCategory.EmploymentGroupID) INNER JOIN tblEmployee ON " & _
            "tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID) INNER JOIN (tblRoster INNER JOIN " & _
            "tblWeekNo ON tblRoster.WeekNo = tblWeekNo.WeekNo) ON tblEmployee.EmployeeID = tblRoster.EmployeeID WHERE " & _
            "[tblWeekNo].[AccrualMonth] = ? AND [tblWeekNo].[WeekNo] <> " & intCurrentWeekNo & _
            " ORDER BY [tblRoster].[EmployeeID] "

            ' Create a new OleDB command object using the current connection.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand

            ' Load the SQL string into the command object.
            oledbCMD.CommandText = SQLstring

            ' Set the CommandType property to the appropriate value for the
            ' SQL query you're executing.
            oledbCMD.CommandType = CommandType.Text

            ' Pass the accrual month as a parameter
            oledbCMD.Parameters.AddWithValue("@AccrualMonth", If(strAccrualMonth, String.Empty))

            ' From here on oledbDA.SelectCommand is this parameterised command, and the other
            ' routines take their connection from it.
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsAccrualTotals)

            ' With no rows vtArray becomes a 1-by-2 array holding no EmployeeID or totals.
            If dsAccrualTotals.Tables(0).Rows.Count = 0 Then

                ' Dimension array - empty message control array - first row
                ReDim vtArray(0, 1)

                Exit Sub

            End If

            ' Dimension array to hold all of the costs
            ReDim vtArray(3, 1)

            ' Put first EmployeeID onto the array
            vtArray(0, 0) = dsAccrualTotals.Tables(0).Rows(0)(0)

            ' Position on first row
            strPrevEmployeeID = dsAccrualTotals.Tables(0).Rows(0)(0)

            ' Set row pointer to zero
            intRow = 0

            ' Loop thru entire dataset totalling up the costs for each employee
            For intCurrentDay = 0 To dsAccrualTotals.Tables(0).Rows.Count - 1

                ' strPrevEmployeeID holds an Integer EmployeeID despite its prefix. The first row
                ' matches it, so the first employee opens no new column.
                If dsAccrualTotals.Tables(0).Rows(intCurrentDay)(0) <> strPrevEmployeeID Then

                    ' Changed Employee number
                    strPrevEmployeeID = dsAccrualTotals.Tables(0).Rows(intCurrentDay)(0)

                    ' Add running total to the array
                    vtArray(1, intRow) = intRosterTotalPeriod

                    ' Add running totals to the array - cost to the company
                    vtArray(2, intRow) = Convert.ToInt32(lngCost)

                    ' Reset totals
                    intRosterTotalPeriod = 0
                    ' The array starts with two columns and grows by one for each new employee, so
                    ' it always ends with one more column than there are employees. That last
                    ' column stays empty.
                    lngCost = 0

                    ' Increase the array size but keep existing values using preserve
                    ReDim Preserve vtArray(3, UBound(vtArray, 2) + 1)

                    ' Increase row pointer
                    intRow = intRow + 1

                    ' Put the next EmployeeID onto the array
                    vtArray(0, intRow) = dsAccrualTotals.Tables(0).Rows(intCurrentDay)(0)

                End If


                ' Add running total to the array
                lngCost = lngCost + fnCalcCost(dsAccrualTotals.Tables(0).Rows(intCurrentDay)(1), dsAccrualTotals.Tables(0).Rows(intCurrentDay)(0), dsAccrualTotals.Tables(0).Rows(intCurrentDay)(3), dsAccrualTotals.Tables(0).Rows(intCurrentDay)(4), dsAccrualTotals.Tables(0).Rows(intCurrentDay)(2), dsAccrualTotals.Tables(0).Rows(intCurrentDay)(5))

                ' Add running total to the array
                intRosterTotalPeriod = intRosterTotalPeriod + fnCalcTime(dsAccrualTotals.Tables(0).Rows(intCurrentDay)(0), dsAccrualTotals.Tables(0).Rows(intCurrentDay)(3), dsAccrualTotals.Tables(0).Rows(intCurrentDay)(4))


            Next

            ' Add the totals of the last employee to the array
            vtArray(1, intRow) = intRosterTotalPeriod
            ' Convert.ToInt32 rounds to the nearest even integer, so 12.5 is stored as 12 and 13.5
            ' as 14.
            vtArray(2, intRow) = Convert.ToInt32(lngCost)

        Catch exp As Exception
            strMessage = "A System Exception has occurred in routine - subFillAccrualTotals: " & _
            exp.Message
            MessageBox.Show(strMessage, N_MESSAGETITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Exit Sub

        End Try
    End Sub


#End Region

End Class
#End Region
