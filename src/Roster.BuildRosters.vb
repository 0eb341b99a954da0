' Builds and looks up the data behind the Roster form's weekly roster screen and reports, using
' the form's OleDb connection and adapter. subFillRosterTypes lists roster types in a tree.
' subBuildRosters turns one week of daily shift rows into one tblRosters row per employee, with
' times, costs, super and holiday provision. It also sets intCurrentWeekNo, which
' subFillEmployeeLeave uses together with dsAvailability (filled by subFillAvailability) to call
' fnLeaveExists for each employee and day. Most methods replace oledbCMD and
' oledbDA.SelectCommand, so the adapter keeps the last query run, and errors are shown in a
' message box instead of being thrown.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Microsoft.Win32
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Partial Public Class Roster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads every roster type into tvRosterTypes under one "Roster Types" root, and makes the
    ''' first type in name order the current one.
    ''' </summary>
    Private Sub subFillRosterTypes()

        Dim intRow As Integer
        Dim strSQL As String
        Dim dsTemp As New DataSet

        Try

            strSQL = "SELECT [tblRosterType].[RosterType], " & _
                                    "[tblRosterType].[RosterTypeID] " & _
                                    "FROM [tblRosterType] " & _
                                    "ORDER BY [tblRosterType].[RosterType] "

            dsTemp = New DataSet
            ' The new command reuses the connection of the adapter's existing SelectCommand and
            ' then replaces it. oledbDA must already have a SelectCommand with a connection, and
            ' later users of oledbDA will run this query unless they replace it too.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsTemp)

            ' With no roster types, the tree keeps whatever it showed before, and the current
            ' roster type ID and name are left unchanged.
            If dsTemp.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' Clearing first makes Nodes(0) the new root, so child index intRow lines up with the
            ' data row index used on the next lines.
            tvRosterTypes.Nodes.Clear()
            Dim objRootNode As Object = New TreeNode("Roster Types")
            tvRosterTypes.Nodes.Add(objRootNode)

            For intRow = 0 To (dsTemp.Tables(0).Rows.Count - 1)
                tvRosterTypes.Nodes(0).Nodes.Add(New TreeNode(dsTemp.Tables(0).Rows(intRow).Item(0)))
                ' Str gives positive numbers a leading space (ID 5 becomes " 5"), so code reading
                ' the Tag back must trim it or convert it numerically.
                tvRosterTypes.Nodes(0).Nodes(intRow).Tag = Str(dsTemp.Tables(0).Rows(intRow).Item(1))
            Next

            tvRosterTypes.ExpandAll()
            ' Row 0 is the alphabetically first roster type, because of the ORDER BY, and it
            ' matches the first child node.
            intCurrentRosterTypeID = dsTemp.Tables(0).Rows(0).Item(1)
            strCurrentRosterType = dsTemp.Tables(0).Rows(0).Item(0)

        Catch excpException As Exception

            MessageBox.Show("A System Exception has occurred in routine - subFillRosterTypes: " & excpException.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Empties tblRosters, then reads the given week's roster rows and writes one summary row per
    ''' employee. Each summary holds seven start/finish pairs, total minutes as text, total cost,
    ''' uniform allowance, super and holiday provision. Errors after the DELETE are shown in a
    ''' message box, not passed to the caller.
    ''' </summary>
    Public Sub subBuildRosters(ByVal intWeekNo As Integer, ByVal blnClearExisting As Boolean)
        'This function will populate the Rosters Table from the various working tables ready for access to any printed reports

        Dim intDataIndex As Integer
        Dim intEmployeeID As Integer
        Dim intNextCheck As Integer
        Dim intOneWeek As Integer
        Dim intRosterTypeID As Integer
        Dim intSuperLevel As Integer
        Dim intTotalTime As Integer
        Dim strEmployeeName As String
        Dim strSQL As String
        Dim strTemp As String
        Dim strWeekEndDate As String
        Dim decHolidayProvision As Decimal
        Dim decSuperCost As Decimal
        Dim decTotalWeeklyCost As Decimal
        Dim decOldHourlyRate As Decimal
        Dim decUniformAllowance As Decimal

        ' Row 0 holds start times and row 1 finish times. Columns 0 to 6 are the seven days in
        ' WeekDaySequence order, and only these cells are read or written. The array is not
        ' cleared between employees because each seven-row block overwrites all fourteen cells.
        Dim datWorkingTimesArray(2, 7) As Date
        Dim dsTemp As New DataSet

        ' Every row of tblRosters is removed whatever its week, so the table only holds the last
        ' week built. This runs outside the Try, so a failure here reaches the caller. The
        ' connection is opened if closed and left open for the inserts below.
        strSQL = "DELETE FROM tblRosters "
        oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
        If oledbCMD.Connection.State = ConnectionState.Closed Then
            oledbCMD.Connection.Open()
        End If
        oledbCMD.CommandText = strSQL
        oledbCMD.CommandType = CommandType.Text
        oledbCMD.ExecuteNonQuery()

        Try

            ' The ORDER BY puts each employee's rows together and in day order. The loop below
            ' depends on this when it takes them seven at a time.
            strSQL = "SELECT tblRoster.WeekNo, " & _
                               "tblEmploymentGroup.RosterTypeID, " & _
                               "tblEmployee.EmployeeID, " & _
                               "tblRoster.WeekDaySequence, " & _
                               "tblRoster.StartTime, " & _
                               "tblRoster.FinishTime, " & _
                               "tblRoster.RosterDate, " & _
                               "tblEmployee.Name, " & _
                               "tblEmployee.UniformAllowance, " & _
                               "tblRoster.HourlyRate " & _
                               "FROM ((tblEmployeeCategory " & _
                               "INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID) " & _
                               "INNER JOIN tblRoster ON tblEmployee.EmployeeID = tblRoster.EmployeeID) " & _
                               "INNER JOIN tblEmploymentGroup ON tblEmployeeCategory.EmploymentGroupID = tblEmploymentGroup.EmploymentGroupID " & _
                               "WHERE tblRoster.WeekNo = " & intWeekNo & _
                               " ORDER BY tblRoster.WeekNo, tblEmploymentGroup.RosterTypeID, tblEmployee.EmployeeID, tblRoster.WeekDaySequence "

            dsTemp = New DataSet()
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsTemp)

            ' With no shifts for the week, tblRosters stays empty and intCurrentWeekNo keeps its
            ' previous value.
            If dsTemp.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' The first row seeds the current employee, so the change test does not write an empty
            ' record on the first pass. intCurrentWeekNo is set from it for the leave lookup.
            intWeekNo = dsTemp.Tables(0).Rows(0).Item(0)
            intRosterTypeID = dsTemp.Tables(0).Rows(0).Item(1)
            intEmployeeID = dsTemp.Tables(0).Rows(0).Item(2)
            strEmployeeName = dsTemp.Tables(0).Rows(0).Item(7)
            ' The week date always comes from the first row's RosterDate, and again at the
            ' employee change below.
            strWeekEndDate = Utils.fnMediumDate(dsTemp.Tables(0).Rows(0).Item(6))
            decUniformAllowance = dsTemp.Tables(0).Rows(0).Item(8)
            decOldHourlyRate = dsTemp.Tables(0).Rows(0).Item(9)
            intCurrentWeekNo = intWeekNo

            ' The loop moves seven rows at a time: the inner loop takes rows intDataIndex to
            ' intDataIndex+6, then 6 is added and Next adds 1. With 21 rows the passes start at 0,
            ' 7 and 14. Each employee needs seven rows; a shorter last block reads past the table,
            ' and the exception ends the build in the Catch, keeping rows already inserted.
            For intDataIndex = 0 To dsTemp.Tables(0).Rows.Count - 1

                ' When a block starts with a different employee, the previous employee's totals
                ' are written out before the counters are loaded for the new one.
                If dsTemp.Tables(0).Rows(intDataIndex).Item(2) <> intEmployeeID Then

                    ' intTotalTime is a count of minutes, here turned into the text stored,
                    ' quoted, in TotalTime.
                    strTemp = fnMinutesToHours(intTotalTime)
                    ' Super is charged only when the warning level is 2, on the weekly cost plus
                    ' uniform allowance. For example, a cost of 400 and an allowance of 10 at a
                    ' rate of 9 give 410 × 9 / 100 = 36.9; any other level gives 0.
                    intSuperLevel = fnGetSuperWarningLevel(intEmployeeID, intTotalTime, decTotalWeeklyCost)
                    If intSuperLevel = 2 Then
                        'Calc Super
                        decSuperCost = ((decTotalWeeklyCost + decUniformAllowance) * fnGetSuperRate()) / 100
                    Else
                        decSuperCost = 0
                    End If

                    ' Old Rule: Min paid time is supposed to be 3 hrs 15 mins, but minimum paid time in payroll is
                    ' new Rule: Min paid time is now 1 hr but billing is monthly and after Jan 2002 will be for exact time
                    decHolidayProvision = (((intTotalTime \ 60) * decOldHourlyRate * 0.0769) + ((intTotalTime Mod 60) / 60) * decOldHourlyRate * 0.0769)

                    ' Every value except the name is joined into the SQL text. The name goes
                    ' through the single ? placeholder, which OleDb fills by position from the one
                    ' parameter added below. TotalCost is weekly cost plus uniform allowance plus
                    ' super.
                    strSQL = "INSERT INTO tblRosters " & _
                                   "(WeekNo, " & _
                                   "RosterTypeID, " & _
                                   "EmployeeID, " & _
                                   "EmployeeName, " & _
                                   "Day1StartTime, " & _
                                   "Day1FinishTime , " & _
                                   "Day2StartTime, " & _
                                   "Day2FinishTime , " & _
                                   "Day3StartTime, " & _
                                   "Day3FinishTime , " & _
                                   "Day4StartTime, " & _
                                   "Day4FinishTime , " & _
                                   "Day5StartTime, " & _
                                   "Day5FinishTime , " & _
                                   "Day6StartTime, " & _
                                   "Day6FinishTime , " & _
                                   "Day7StartTime, " & _
                                   "Day7FinishTime, " & _
                                   "TotalTime, " & _
                                   "TotalCost, " & _
                                   "WeekStartDate, " & _
                                   "UniformAllowance, " & _
                                   "SuperCost, " & _
                                   "SuperWarningLevel, " & _
                                   "HolidayProvisionCost " & _
                                   ") " & _
                               "VALUES (" & intWeekNo & ", " & _
                                intRosterTypeID & ", " & _
                                intEmployeeID & ", " & _
                                "?, " & _
                                fnFormatTime(datWorkingTimesArray(0, 0)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(1, 0)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(0, 1)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(1, 1)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(0, 2)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(1, 2)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(0, 3)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(1, 3)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(0, 4)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(1, 4)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(0, 5)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(1, 5)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(0, 6)) & ", " & _
                                fnFormatTime(datWorkingTimesArray(1, 6)) & ", " & _
                                "'" & strTemp & "', " & _
                                (decTotalWeeklyCost + decUniformAllowance + decSuperCost) & ", " & _
                                strWeekEndDate & ", " & _
                                decUniformAllowance & ", " & _
                                decSuperCost & ", " & _
                                intSuperLevel & ", " & _
                                decHolidayProvision & ")"

                    ' ExecuteNonQuery needs an open connection. It relies on the one opened before
                    ' the DELETE, which Fill leaves open because it was already open when Fill
                    ' ran.
                    oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                    oledbCMD.CommandText = strSQL
                    oledbCMD.CommandType = CommandType.Text
                    oledbCMD.Parameters.AddWithValue("@EmployeeName", strEmployeeName)
                    oledbCMD.ExecuteNonQuery()

                    ' The current row is the first of the new employee's block, so it supplies the
                    ' next employee's ID, name, allowance and hourly rate.
                    intWeekNo = dsTemp.Tables(0).Rows(intDataIndex).Item(0)
                    intRosterTypeID = dsTemp.Tables(0).Rows(intDataIndex).Item(1)
                    intEmployeeID = dsTemp.Tables(0).Rows(intDataIndex).Item(2)
                    strEmployeeName = dsTemp.Tables(0).Rows(intDataIndex).Item(7)
                    strWeekEndDate = Utils.fnMediumDate(dsTemp.Tables(0).Rows(0).Item(6))
                    decUniformAllowance = dsTemp.Tables(0).Rows(intDataIndex).Item(8)
                    decOldHourlyRate = dsTemp.Tables(0).Rows(intDataIndex).Item(9)

                    ' The totals are reset before this block's seven days are added. decSuperCost
                    ' is not reset because it is always recomputed before an insert.
                    intTotalTime = 0
                    decTotalWeeklyCost = 0
                    decHolidayProvision = 0

                End If

                ' intNextCheck is the day column, 0 to 6, within the current block.
                intNextCheck = 0

                For intOneWeek = intDataIndex To (intDataIndex + 6)

                    ' Each day's cost uses the hourly rate taken from the first row of the
                    ' employee's block (decOldHourlyRate), not the rate on that day's own row.
                    decTotalWeeklyCost = decTotalWeeklyCost + fnCalcCost(dsTemp.Tables(0).Rows(intOneWeek).Item(1), dsTemp.Tables(0).Rows(intOneWeek).Item(2), dsTemp.Tables(0).Rows(intOneWeek).Item(4), dsTemp.Tables(0).Rows(intOneWeek).Item(5), dsTemp.Tables(0).Rows(intOneWeek).Item(6), decOldHourlyRate)

                    ' Day times add up in minutes; the \ 60 and Mod 60 arithmetic and
                    ' fnMinutesToHours treat the total that way.
                    intTotalTime = intTotalTime + fnCalcTime(dsTemp.Tables(0).Rows(intOneWeek).Item(2), dsTemp.Tables(0).Rows(intOneWeek).Item(4), dsTemp.Tables(0).Rows(intOneWeek).Item(5))

                    ' With Option Strict Off, the row values are converted to Date on assignment.
                    datWorkingTimesArray(0, intNextCheck) = dsTemp.Tables(0).Rows(intOneWeek).Item(4)
                    datWorkingTimesArray(1, intNextCheck) = dsTemp.Tables(0).Rows(intOneWeek).Item(5)
                    intNextCheck = intNextCheck + 1

                Next intOneWeek

                ' Adding 6 here, plus the For loop's 1, moves intDataIndex to the first row of the
                ' next block.
                intDataIndex = intDataIndex + 6

            Next intDataIndex

            ' The last employee never meets the change test, so their totals are written here
            ' after the loop, using the same steps as inside it.
            strTemp = fnMinutesToHours(intTotalTime)
            intSuperLevel = fnGetSuperWarningLevel(intEmployeeID, intTotalTime, decTotalWeeklyCost)
            If intSuperLevel = 2 Then
                'Calc Super
                decSuperCost = ((decTotalWeeklyCost + decUniformAllowance) * fnGetSuperRate()) / 100
            Else
                decSuperCost = 0
            End If
            ' Whole hours and leftover minutes are priced separately, which equals minutes / 60 ×
            ' rate × 0.0769. For example, 500 minutes at 20 gives 8 × 20 × 0.0769 = 12.304 plus
            ' 20/60 × 20 × 0.0769 ≈ 0.513, about 12.817.
            decHolidayProvision = (((intTotalTime \ 60) * decOldHourlyRate * 0.0769) + ((intTotalTime Mod 60) / 60) * decOldHourlyRate * 0.0769)

            strSQL = "INSERT INTO tblRosters " & _
                           "(WeekNo, " & _
                           "RosterTypeID, " & _
                           "EmployeeID, " & _
                           "EmployeeName, " & _
                           "Day1StartTime, " & _
                           "Day1FinishTime , " & _
                           "Day2StartTime, " & _
                           "Day2FinishTime , " & _
                           "Day3StartTime, " & _
                           "Day3FinishTime , " & _
                           "Day4StartTime, " & _
                           "Day4FinishTime , " & _
                           "Day5StartTime, " & _
                           "Day5FinishTime , " & _
                           "Day6StartTime, " & _
                           "Day6FinishTime , " & _
                           "Day7StartTime, " & _
                           "Day7FinishTime, " & _
                           "TotalTime, " & _
                           "TotalCost, " & _
                           "WeekStartDate, " & _
                           "UniformAllowance, " & _
                           "SuperCost, " & _
                           "SuperWarningLevel, " & _
                           "HolidayProvisionCost " & _
                           ") " & _
                       "VALUES (" & intWeekNo & ", " & _
                        intRosterTypeID & ", " & _
                        intEmployeeID & ", " & _
                        "?, " & _
                        fnFormatTime(datWorkingTimesArray(0, 0)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(1, 0)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(0, 1)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(1, 1)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(0, 2)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(1, 2)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(0, 3)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(1, 3)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(0, 4)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(1, 4)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(0, 5)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(1, 5)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(0, 6)) & ", " & _
                        fnFormatTime(datWorkingTimesArray(1, 6)) & ", " & _
                        "'" & strTemp & "', " & _
                        (decTotalWeeklyCost + decUniformAllowance + decSuperCost) & ", " & _
                        strWeekEndDate & ", " & _
                        decUniformAllowance & ", " & _
                        decSuperCost & ", " & _
                        intSuperLevel & ", " & _
                        decHolidayProvision & ")"

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.AddWithValue("@EmployeeName", strEmployeeName)
            ' Same insert as inside the loop, with the name again supplied by position through the
            ' ? placeholder.
            oledbCMD.ExecuteNonQuery()

        Catch excpException As Exception

            MessageBox.Show("A System Exception has occurred in routine - subBuildRosters: " & excpException.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Loads each employee's 21 availability columns (three per day) into dsAvailability, ordered
    ''' so the first day is the week's start day. subFillEmployeeLeave then walks these rows.
    ''' </summary>
    Private Sub subFillAvailability()

        Dim strSQL As String
        Dim strWhere As String

        Try
            'Depends on what day week starts
            Select Case fnGetWekStartDay()
                ' Value 0 starts the columns at Sunday, and each higher value starts one day
                ' later, up to 6 for Saturday, wrapping round. Any other value leaves strWhere
                ' Nothing, so the SQL has a trailing comma before FROM, the query fails and ends
                ' in the Catch.
                Case 0
                    strWhere = "[SundayAvailable], [SundayBeforeAfter], [SundayTime], [MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable],  [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], [ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], [SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime] "
                Case 1
                    strWhere = "[MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable],  [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], [ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], [SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime] "
                Case 2
                    strWhere = "[TuesdayAvailable],  [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], [ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], [SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], [MondayAvailable], [MondayBeforeAfter], [MondayTime] "
                Case 3
                    strWhere = "[WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], [ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], [SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], [MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable],  [TuesdayBeforeAfter], [TuesdayTime] "
                Case 4
                    strWhere = "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], [SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], [MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable],  [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime] "
                Case 5
                    strWhere = "[FridayAvailable], [FridayBeforeAfter], [FridayTime], [SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], [MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable],  [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], [ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime] "
                Case 6
                    strWhere = "[SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], [MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable],  [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], [ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime] "
            End Select

            ' Rows are ordered by EmployeeID, so the columns of vtEmployeeLeaveArray follow the
            ' same order.
            strSQL = "SELECT tblEmployee.EmployeeID, " & strWhere & _
                               " FROM tblEmployee " & _
                               "ORDER BY tblEmployee.EmployeeID "

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD

            ' Fill adds rows to any table dsAvailability already holds, so it must be empty first
            ' for each employee to appear once.
            oledbDA.Fill(dsAvailability)

        Catch excpException As Exception

            MessageBox.Show("A System Exception has occurred in routine - subFillAvailability: " & excpException.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Fills vtEmployeeLeaveArray with one column per dsAvailability row: row 0 holds the
    ''' EmployeeID, rows 1 to 7 hold leave flags for seven days from
    ''' fnGetStartWeekDate(intCurrentWeekNo). subFillAvailability and a week build must run first.
    ''' Each employee costs seven fnLeaveExists queries.
    ''' </summary>
    Private Sub subFillEmployeeLeave()
        'This function will retrieve all the emplolyees annual leave breaks for the current week from the current roster file

        Dim intColIndex As Integer
        Dim intDayIndex As Integer
        Dim intRowIndex As Integer

        Try

            'First build up any employees annual Leave from the ANNUAL Leave file
            'This should supercede any shift roters made in above week

            If dsAvailability.Tables(0).Rows.Count = 0 Then
                ' ReDim without Preserve replaces any earlier contents, so an empty employee list
                ' leaves a small blank array, not the previous week's flags.
                ReDim vtEmployeeLeaveArray(0, 1)
                Exit Sub
            End If
            ' The bounds run 0 to 8 and 0 to the row count, one more row and column than the loops
            ' fill.
            ReDim vtEmployeeLeaveArray(8, dsAvailability.Tables(0).Rows.Count)

            For intColIndex = 0 To (dsAvailability.Tables(0).Rows.Count - 1)
                ' The column index is the employee's position in dsAvailability, not the
                ' EmployeeID itself.
                vtEmployeeLeaveArray(0, intColIndex) = dsAvailability.Tables(0).Rows(intColIndex).Item("EmployeeID")
                For intRowIndex = 1 To 7
                    ' intDayIndex runs 0 to 6 as rows 1 to 7 are filled. If the week starts on a
                    ' Monday, row 1 is that Monday and row 7 the following Sunday.
                    vtEmployeeLeaveArray(intRowIndex, intColIndex) = fnLeaveExists(dsAvailability.Tables(0).Rows(intColIndex).Item("EmployeeID"), DateAdd(DateInterval.Day, intDayIndex, fnGetStartWeekDate(intCurrentWeekNo)))
                    intDayIndex = intDayIndex + 1
                Next intRowIndex
                ' Resetting the day offset makes the next employee start again at the week's first
                ' date.
                intDayIndex = 0
            Next intColIndex

        Catch excpException As Exception

            MessageBox.Show("A System Exception has occurred in routine - subFillEmployeeLeave: " & excpException.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Counts tblEmployeeAnnualLeave rows for the employee whose start and end dates include
    ''' dtDate, inclusive at both ends, and returns True when any exist. OleDbConnection1 is opened
    ''' if closed and left open.
    ''' </summary>
    Private Function fnLeaveExists(ByVal intEmployeeID As Integer, ByVal dtDate As DateTime) As Boolean
        'This function returns boolean values indicating whether employee is ona annual leave break or not.
        'Search using both date (between start and end date) and also employeeID

        Dim strSQL As String
        Dim intReturnValue As Integer
        Dim oleCMD As OleDbCommand
        Dim oleRDR As OleDbDataReader

        Try

            intReturnValue = 0

            ' Count returns a single row. The employee ID and the text from Utils.fnMediumDate are
            ' placed straight into the SQL.
            strSQL = "SELECT Count(EmployeeID) " & _
                               "FROM [tblEmployeeAnnualLeave] " & _
                               "WHERE ([tblEmployeeAnnualLeave].[EmployeeID] = " & intEmployeeID & " " & _
                               "AND [tblEmployeeAnnualLeave].[LeaveStartDate] <= " & Utils.fnMediumDate(dtDate) & " " & _
                               "AND [tblEmployeeAnnualLeave].[LeaveEndDate] >= " & Utils.fnMediumDate(dtDate) & ")"

            oleCMD = New OleDbCommand(strSQL, Me.OleDbConnection1)

            If oleCMD.Connection.State = ConnectionState.Closed Then
                oleCMD.Connection.Open()
            End If

            oleRDR = oleCMD.ExecuteReader

            oleCMD.CommandText = strSQL

            While oleRDR.Read

                ' Values are added across the rows read; with the single Count row, this is the
                ' count itself.
                intReturnValue = intReturnValue + oleRDR.Item(0)

            End While

            ' The reader is closed before returning, so no reader stays open on OleDbConnection1
            ' between the many per-day calls.
            oleRDR.Close()

            oleRDR = Nothing

            If intReturnValue > 0 Then
                Return True
            Else
                Return False
            End If

        Catch excpException As Exception

            ' After the message the function ends without a Return, so the caller gets False and
            ' treats the employee as not on leave.
            MessageBox.Show("A System Exception has occurred in routine - fnLeaveExists: " & excpException.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function


End Class
