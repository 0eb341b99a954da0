Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.OleDb


Partial Public Class Roster
    Inherits System.Windows.Forms.Form

#Region "VARIABLES"
#End Region

#Region "FUNCTIONS"
    'These Functions are called within any parts of this form other than the ones listed above (FUNCTIONS)
    Function fnCalcTime(ByVal intEmployeeID As Integer, ByVal dtStartTime As Date, ByVal dtFinishTime As Date) As Integer
        'Calculates the shift duration in minutes and returns duration as a integer
        Dim SQLstring As String
        Dim ds As DataSet
        ds = New DataSet
        Try
            Dim intShiftDuration As Integer
            'Select the break entitlement of the employee
            'Execute Disconnected Command
            SQLstring = "SELECT [tblEmployee].[EligibleforBreak], [tblEmployee].[ShiftHours], [tblShiftHours].[BreakHoursThreshold], [tblShiftHours].[BreakSize], [tblEmployee].[EmploymentCategoryID] " & _
                        "FROM [tblEmployee] INNER JOIN [tblShiftHours] ON tblEmployee.ShiftHours = tblShiftHours.ShiftHours " & _
                        "WHERE [tblEmployee].[EmployeeID] = ?"
            'Initialise the command and set the connection
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            'Set the command string
            oledbCMD.CommandText = SQLstring
            ' OleDb matches parameters to the ? placeholders by position, not by name.
            oledbCMD.Parameters.AddWithValue("EmployeeID", intEmployeeID)
            'Define the command type as Text (SQL statement)
            oledbCMD.CommandType = CommandType.Text
            ' The form-level adapter keeps this command afterwards, so any later Fill on
            ' oledbDA runs this query until its SelectCommand is replaced.
            oledbDA.SelectCommand = oledbCMD
            'Attach the OleDbDataAdapter and Fill the DataAdapter 
            oledbDA.Fill(ds)


            'for doing a date[time] comparisons, date time must be in standard format else comparisons fail
            If TimeValue(dtStartTime) = "00:00" And TimeValue(dtFinishTime) = "00:00" Then
                ' 00:00 to 00:00 is an empty day and counts as zero minutes, not as a full
                ' day.
                intShiftDuration = 0
            Else
                If TimeValue(dtFinishTime) = "00:00" Then  'Changed > to = 20060525
                    'if the finish time is 0:00 then assume the next day,
                    dtFinishTime = TimeValue(DateAdd(DateInterval.Hour, 23, TimeValue(dtFinishTime)))
                    dtFinishTime = TimeValue(DateAdd(DateInterval.Minute, 59, TimeValue(dtFinishTime)))
                    ' A 00:00 finish was moved to 23:59 the same day, so one minute is added
                    ' back. Example: 18:00 to 00:00 gives 359 + 1 = 360 minutes.
                    intShiftDuration = DateDiff("n", TimeValue(dtStartTime), TimeValue(dtFinishTime), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                Else
                    intShiftDuration = DateDiff("n", TimeValue(dtStartTime), TimeValue(dtFinishTime), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                End If
            End If

            ' Rows(0) throws when the employee has no row joined to tblShiftHours. The Catch
            ' then shows the message and the function returns 0.
            If ds.Tables(0).Rows(0).Item("EligibleforBreak") = False Then
                Return intShiftDuration
            Else
                ' The break is taken off only when the shift is strictly longer than the
                ' threshold, and both fields are in hours. Example: threshold 5 and BreakSize
                ' 0.5 turn a 360 minute shift into 360 - 30 = 330, while a 300 minute shift
                ' keeps all 300.
                If intShiftDuration > ds.Tables(0).Rows(0).Item("BreakHoursThreshold") * 60 Then
                    Return intShiftDuration - (ds.Tables(0).Rows(0).Item("BreakSize") * 60)
                Else
                    Return intShiftDuration
                End If
            End If


        Catch ex As System.Exception
            ' After the message the function falls through and returns 0, so callers add no
            ' minutes for that shift.
            MessageBox.Show("A System Exception has occurred in routine - fnCalcTime: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    '20060519
    'New Functions suited for the Fri End 9 day TF
    Function fnCalcCost2(ByVal dtStartTime As Date, ByVal dtFinishTime As Date, ByVal dclHourlyRate As Decimal) As Decimal
        '20060525 Fix for the problem of FriEnd shifts
        Try
            'This is the Fri Fix**************************************************************************************************
            If TimeValue(dtFinishTime) = "00:00" Then  'Change in operator from > to = 20060525
                'if the finish time is 0:00 then assume the next day,
                dtFinishTime = TimeValue(DateAdd(DateInterval.Hour, 23, TimeValue(dtFinishTime)))
                ' This is the same 23:59 plus one minute rule as fnCalcTime, so time and cost
                ' agree for shifts ending at midnight.
                dtFinishTime = TimeValue(DateAdd(DateInterval.Minute, 59, TimeValue(dtFinishTime)))
                ' Cost is whole hours times the rate plus the leftover minutes as a fraction
                ' of an hour, with no break deducted. Example: 18:00 to 00:00 at 20.00 is 360
                ' minutes, 6 * 20 + 0 = 120. The last Return uses the same formula without the
                ' extra minute: 09:00 to 13:30 is 270 minutes, 4 * 20 + 30/60 * 20 = 90.
                Return dclHourlyRate * Int((DateDiff("n", TimeValue(dtStartTime), TimeValue(dtFinishTime), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) / 60) + ((DateDiff("n", TimeValue(dtStartTime), TimeValue(dtFinishTime), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) Mod 60) / 60 * dclHourlyRate
            End If
            'This is the end of the Fri Fix**************************************************************************************
            Return dclHourlyRate * Int(DateDiff("n", TimeValue(dtStartTime), TimeValue(dtFinishTime), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 60) + (DateDiff("n", TimeValue(dtStartTime), TimeValue(dtFinishTime), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) Mod 60) / 60 * dclHourlyRate
        Catch ex As System.Exception
            ' On an exception the cost returned is 0.
            MessageBox.Show("A System Exception has occurred in routine - fnCalcCost2: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Sub dsRoster_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        Try
            Dim dclAccruedCost As Decimal
            Dim dclAccruedTime As Integer
            Dim intEmployeeID As Integer
            Dim intCurrentRow As Integer
            Dim dclSuperCost As Decimal
            Dim intWarningLevel As Integer
            Dim dclHourlyRate As Decimal
            Dim intDateCount As Integer
            Dim intCount As Integer

            'Do not run the subroutine when the calculated columns change. Cell(19),Cell(20),Cell(23),Cell(24)
            If e.Column.Ordinal <> 19 And e.Column.Ordinal <> 20 And e.Column.Ordinal <> 23 And e.Column.Ordinal <> 24 Then
                intEmployeeID = CInt(dgRosterType(dgRosterType.CurrentRowIndex, 0))
                intCurrentRow = dgRosterType.CurrentRowIndex
                ' While a cell error is flagged the row keeps its previous totals and nothing
                ' is recalculated.
                If blnCellError = True Then
                Else
                    'Get hourly rate for employee.
                    dclHourlyRate = fnGetRosterHourlyRate(CInt(dgRosterType(dgRosterType.CurrentRowIndex, 0)), intCurrentWeekNo)
                    'Step around each date in the Datatable to accrue the cost of total time worked.
                    For intDateCount = 5 To 18 Step 2
                        ' Day columns come in start and finish pairs at 5-6, 7-8 and so on up
                        ' to 17-18, seven days in all. intCount runs 0 to 6 and dates each day
                        ' from the week start in column 21.
                        dclAccruedTime = dclAccruedTime + fnCalcTime(intEmployeeID, e.Row(intDateCount), e.Row(intDateCount + 1))
                        dclAccruedCost = dclAccruedCost + fnCalcCost(e.Row(2), intEmployeeID, e.Row(intDateCount), e.Row(intDateCount + 1), DateAdd(DateInterval.Day, intCount, CDate(e.Row(21))), dclHourlyRate)
                        intCount = intCount + 1
                    Next
                    intWarningLevel = fnGetSuperWarningLevel(intEmployeeID, dclAccruedTime, dclAccruedCost)
                    If intWarningLevel = 2 Then
                        ' Super is charged only at warning level 2, on this week's cost plus
                        ' column 22, and the rate is a percentage. Example: 400 + 100 at rate
                        ' 9 gives 45.
                        dclSuperCost = ((dclAccruedCost + e.Row(22)) * fnGetSuperRate()) / 100
                    Else
                        dclSuperCost = 0
                    End If
                    ' Writing columns 19, 20, 23 and 24 raises ColumnChanged again. The
                    ' ordinal check above makes those nested calls do nothing, so taking any
                    ' of these columns out of it would make the handler recurse.
                    e.Row(23) = dclSuperCost
                    e.Row(24) = intWarningLevel
                    e.Row(19) = dclAccruedTime
                    dgRosterType.Item(dgRosterType.CurrentRowIndex, 16) = fnMinutesToHours(dclAccruedTime)
                    ' The row total includes column 22 and the super cost, so it can exceed
                    ' the sum of the day costs.
                    e.Row(20) = dclAccruedCost + e.Row(22) + dclSuperCost
                    ' The totals are rebuilt only after columns 19, 20, 23 and 24 hold their
                    ' new values, so they read the updated row.
                    subBuildRosterTotals()
                    subBuildWeeklyTotals()
                End If
            End If
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - dsRoster_ColumnChanged: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Ages are looked up for each bound grid row. Each vtArray entry whose slot 0 matches that
    ''' row's employee has its slot 2 amount added to the week's cost before the comparison.
    ''' </summary>
    Private Sub subVerifyAccruedTimeandCost(ByVal intCurrentWeekTotalTime As Integer, ByVal dclCurrentWeekTotalCost As Decimal)
        'Compares a specific employee's Superannuation earnings to date with the threshold parameters 
        'Age of the person
        Try
            Dim sqlstring As String
            Dim sqlcmd As OleDbCommand
            Dim myreader As OleDbDataReader
            Dim mySuperRate As Decimal
            Dim mySuperAgeThreshold As Integer
            Dim mySuperWeeklyHoursThreshold As Decimal
            Dim mySuperMonthlyWagesThreshold As Decimal
            Dim mySuperMonthlyWagesWarning As Decimal
            Dim intCount As Integer
            Dim intDateCount As Integer
            Dim intAccruedTime As Integer
            Dim intCurrentRowCount As Integer
            Dim intEmployeeAge As Integer
            'Access the Employee Super Threshold from tblWorkplace
            sqlstring = "SELECT [SuperRate], [SuperAgeThreshold], [SuperWeeklyHoursThreshold], [SuperMonthlyWagesThreshold], [SuperMonthlyWagesWarning], [SuperRate] " & _
                        "FROM [tblWorkplace] "
            'Temporarily access data through OleDbDataReader (required to populate text boxes)
            sqlcmd = New OleDbCommand(sqlstring, OleDbConnection1)
            myreader = sqlcmd.ExecuteReader
            sqlcmd.CommandText = sqlstring
            'Retrieve the first record
            While myreader.Read()
                mySuperRate = myreader(0)
                mySuperAgeThreshold = myreader(1)
                mySuperWeeklyHoursThreshold = myreader(2)
                mySuperMonthlyWagesThreshold = myreader(3)
                mySuperMonthlyWagesWarning = myreader(4)
            End While
            myreader.Close()
            myreader = Nothing
            For intDateCount = 2 To 14 Step 2
                intAccruedTime = intAccruedTime + fnCalcTime(dtRoster.Rows(intCurrentRowCount)("EmployeeID"), dgRosterType(intCurrentRowCount, intDateCount), dgRosterType(intCurrentRowCount, intDateCount + 1))
            Next
            'Now compare the Weekly Earnings with the Age Variable to the Super Thresholds
            'The Age of the Employee determines what Super Thresholds are run.
            For intCurrentRowCount = 0 To dgRosterType.BindingContext(dgRosterType.DataSource, dgRosterType.DataMember).Count - 1
                intEmployeeAge = fnGetEmployeeAge(Me.dgRosterType(intCurrentRowCount, 0))
                For intCount = 0 To UBound(vtArray, 2)
                    If vtArray(0, intCount) = dgRosterType(intCurrentRowCount, 0) Then
                        If intEmployeeAge < mySuperAgeThreshold Then                                                       'ie. = No
                            If (intCurrentWeekTotalTime / 60) > mySuperWeeklyHoursThreshold Then
                                If dclCurrentWeekTotalCost + CDec(vtArray(2, intCount)) >= mySuperMonthlyWagesWarning And dclCurrentWeekTotalCost + vtArray(2, intCount) < mySuperMonthlyWagesThreshold Then                               'ie. >= $1000 is Over
                                ElseIf dclCurrentWeekTotalCost + vtArray(2, intCount) >= mySuperMonthlyWagesThreshold Then
                                End If
                            End If
                        Else
                            If dclCurrentWeekTotalCost + CDec(vtArray(2, intCount)) >= mySuperMonthlyWagesWarning And dclCurrentWeekTotalCost + vtArray(2, intCount) < mySuperMonthlyWagesThreshold Then                               'ie. >= $450 is Under
                            ElseIf dclCurrentWeekTotalCost + vtArray(2, intCount) >= mySuperMonthlyWagesThreshold Then
                            End If
                        End If
                    End If
                Next
            Next

        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subVerifyAccruedTimeandCost: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the warning level for grid row intRow from the grid's own day columns, which
    ''' are start and finish pairs at 2-3 through 14-15. Earlier earnings held in vtArray are
    ''' added, and the level rules are the same as in fnGetSuperWarningLevel.
    ''' </summary>
    Private Function fnCheckThreshold(ByVal intRow As Integer) As Integer
        Try
            Dim dclCurrentWeekTotalCost As Decimal
            'Populate dclCurrentWeekTotalCost accrued for the specified employee on the current row. 
            'Repeat the calculation from dsRoster Changed event which includes Public fnCalcCost Function Call.
            Dim sqlstring As String
            Dim sqlcmd As OleDbCommand
            Dim myreader As OleDbDataReader
            Dim mySuperRate As Decimal
            Dim mySuperAgeThreshold As Integer
            Dim mySuperWeeklyHoursThreshold As Decimal
            Dim mySuperMonthlyWagesThreshold As Decimal
            Dim mySuperMonthlyWagesWarning As Decimal
            Dim intWarningLevel As Integer
            Dim intCount As Integer
            Dim intArrayCount As Integer
            Dim intCurrentWeekTotalTime As Integer
            Dim dclHourlyRate As Decimal
            Dim intDateCount As Integer
            Dim intEmployeeAge As Integer

            'Access the Employee Super Threshold from tblWorkplace
            sqlstring = "SELECT [SuperRate], [SuperAgeThreshold], [SuperWeeklyHoursThreshold], [SuperMonthlyWagesThreshold], [SuperMonthlyWagesWarning], [SuperRate] " & _
                        "FROM [tblWorkplace] "
            'Temporarily access data through OleDbDataReader (required to populate text boxes)
            sqlcmd = New OleDbCommand(sqlstring, OleDbConnection1)
            myreader = sqlcmd.ExecuteReader
            sqlcmd.CommandText = sqlstring
            'Retrieve the first record
            While myreader.Read()
                mySuperRate = myreader(0)
                mySuperAgeThreshold = myreader(1)
                mySuperWeeklyHoursThreshold = myreader(2)
                mySuperMonthlyWagesThreshold = myreader(3)
                mySuperMonthlyWagesWarning = myreader(4)
            End While
            myreader.Close()
            myreader = Nothing

            'Retrieve hourly rate for employee for the current week.
            dclHourlyRate = fnGetRosterHourlyRate(dgRosterType(intRow, 0), intCurrentWeekNo)
            'Repeat loop as many times as there are dates in roster and call function to determine cost of roster.
            'The calculation is the same as in the dsRoster_ColumnChanged Event
            For intDateCount = 2 To 14 Step 2
                intCurrentWeekTotalTime = intCurrentWeekTotalTime + fnCalcTime(CInt(dgRosterType(intRow, 0)), CDate(dgRosterType(intRow, intDateCount)), CDate(dgRosterType(intRow, intDateCount + 1)))
                dclCurrentWeekTotalCost = dclCurrentWeekTotalCost + fnCalcCost(CInt(dtRoster.Rows(intRow)("RosterTypeID")), CInt(dgRosterType(intRow, 0)), CDate(dgRosterType(intRow, intDateCount)), CDate(dgRosterType(intRow, intDateCount + 1)), DateAdd(DateInterval.Day, intCount, CDate(dtRoster.Rows(dgRosterType.CurrentRowIndex)(21))), dclHourlyRate)
                intCount = intCount + 1
            Next
            'Now compare the Weekly Earnings with the Age Variable to the Super Thresholds
            'The Age of the Employee determines what Super Thresholds are run.
            'Access the tblEmployee table and extract the DateofBirth field from the EmployeeID.
            intEmployeeAge = fnGetEmployeeAge(dgRosterType(intRow, 0))
            'Add the earnings already accrued for the employee
            For intArrayCount = 0 To UBound(vtArray, 2)
                ' Every vtArray entry whose slot 0 matches the employee ID adds its slot 2
                ' amount, so duplicate entries are all counted.
                If vtArray(0, intArrayCount) = dgRosterType(intRow, 0) Then
                    dclCurrentWeekTotalCost = dclCurrentWeekTotalCost + CDec(vtArray(2, intArrayCount))
                End If
            Next
            If intEmployeeAge < mySuperAgeThreshold Then                                                                                                   'ie. = No
                If (intCurrentWeekTotalTime / 60) > mySuperWeeklyHoursThreshold Then
                    If dclCurrentWeekTotalCost >= mySuperMonthlyWagesWarning And dclCurrentWeekTotalCost < mySuperMonthlyWagesThreshold Then                  'ie. >= $1000 is Over
                        intWarningLevel = 1
                    ElseIf dclCurrentWeekTotalCost >= mySuperMonthlyWagesThreshold Then
                        intWarningLevel = 2
                    End If
                End If
            Else
                If dclCurrentWeekTotalCost >= mySuperMonthlyWagesWarning And dclCurrentWeekTotalCost < mySuperMonthlyWagesThreshold Then                      'ie. >= $450 is Under
                    intWarningLevel = 1
                ElseIf dclCurrentWeekTotalCost >= mySuperMonthlyWagesThreshold Then
                    intWarningLevel = 2
                End If
            End If
            ' Stays 0 when no band is reached. 0 is also returned when an exception is caught.
            Return intWarningLevel
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnCheckThreshold: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 for no warning, 1 when cost is at or above SuperMonthlyWagesWarning but below
    ''' SuperMonthlyWagesThreshold, and 2 at or above SuperMonthlyWagesThreshold. Below
    ''' SuperAgeThreshold the employee must also work more than SuperWeeklyHoursThreshold hours,
    ''' otherwise the level is 0. Example: with warning 400 and threshold 450, a cost of 420
    ''' gives 1 and 450 gives 2.
    ''' </summary>
    Private Function fnGetSuperWarningLevel(ByVal intEmployeeID As Integer, ByVal intCurrentWeekTotalTime As Integer, ByVal dclCurrentWeekTotalCost As Decimal) As Integer
        'Compares the accrued time and cost of an employee with the Superannuation thresholds and returns the warning level
        Dim mySuperRate As Decimal
        Dim mySuperAgeThreshold As Integer
        Dim mySuperWeeklyHoursThreshold As Decimal
        Dim mySuperMonthlyWagesThreshold As Decimal
        Dim mySuperMonthlyWagesWarning As Decimal
        Dim intEmployeeAge As Integer
        Dim intWarningLevel As Integer
        Try
            'Access the Employee Super Threshold from tblWorkplace
            Dim sqlstring As String = "SELECT [SuperRate], [SuperAgeThreshold], [SuperWeeklyHoursThreshold], [SuperMonthlyWagesThreshold], [SuperMonthlyWagesWarning], [SuperRate] " & _
                                      "FROM [tblWorkplace] "
            Dim sqlcmd As OleDbCommand = New OleDbCommand(sqlstring, OleDbConnection1)
            Dim myreader As OleDbDataReader = sqlcmd.ExecuteReader
            sqlcmd.CommandText = sqlstring
            'Retrieve the first record
            While myreader.Read()
                ' If tblWorkplace has several rows the last one read wins. If it has none,
                ' every threshold stays 0.
                mySuperRate = myreader(0)
                mySuperAgeThreshold = myreader(1)
                mySuperWeeklyHoursThreshold = myreader(2)
                mySuperMonthlyWagesThreshold = myreader(3)
                mySuperMonthlyWagesWarning = myreader(4)
            End While
            myreader.Close()
            myreader = Nothing
            'The Age of the Employee determines what Super Thresholds are run.
            intEmployeeAge = fnGetEmployeeAge(intEmployeeID)
            If intEmployeeAge < mySuperAgeThreshold Then
                ' This division is not integer, so 2250 minutes is 37.5 hours. A total exactly
                ' at the threshold does not qualify.
                If (intCurrentWeekTotalTime / 60) > mySuperWeeklyHoursThreshold Then
                    If dclCurrentWeekTotalCost >= mySuperMonthlyWagesWarning And dclCurrentWeekTotalCost < mySuperMonthlyWagesThreshold Then
                        intWarningLevel = 1
                    ElseIf dclCurrentWeekTotalCost >= mySuperMonthlyWagesThreshold Then
                        intWarningLevel = 2
                    End If
                End If
            Else
                If dclCurrentWeekTotalCost >= mySuperMonthlyWagesWarning And dclCurrentWeekTotalCost < mySuperMonthlyWagesThreshold Then
                    intWarningLevel = 1
                ElseIf dclCurrentWeekTotalCost >= mySuperMonthlyWagesThreshold Then
                    intWarningLevel = 2
                End If
            End If
            Return intWarningLevel
        Catch ex As System.Exception
            ' Returns 0 after the message, so the caller charges no super.
            MessageBox.Show("A System Exception has occurred in routine - fnGetSuperWarningLevel: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' SuperRate is a percentage, and callers divide it by 100. Returns 0 when tblWorkplace is
    ''' empty or on an exception.
    ''' </summary>
    Private Function fnGetSuperRate() As Decimal
        'Returns the Superannuation rate from tblWorkplace
        Dim mySuperRate As Decimal
        Try
            Dim sqlstring As String = "SELECT [SuperRate] FROM [tblWorkplace] "
            Dim sqlcmd As OleDbCommand = New OleDbCommand(sqlstring, OleDbConnection1)
            Dim myreader As OleDbDataReader = sqlcmd.ExecuteReader
            sqlcmd.CommandText = sqlstring
            'Retrieve the first record
            While myreader.Read()
                mySuperRate = myreader(0)
            End While
            myreader.Close()
            myreader = Nothing
            Return mySuperRate
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetSuperRate: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Age is the whole days since DateofBirth divided by 365 and truncated. Example: 7300 days
    ''' gives 20.
    ''' </summary>
    Function fnGetEmployeeAge(ByVal intEmployeeID) As Integer
        'Determines the Age of EE at the current date and returns Age value as an integer
        Try
            Dim intAge As Integer
            Dim strSQL As String
            ' This value is kept when no employee matches the ID, so an unknown employee is
            ' returned as 99.
            intAge = 99
            'Access the tblEmployee table and extract the DateofBirth field from the EmployeeID.
            'Substitute the Age into a formula to get the Age.
            'NOTE: Do not simply compare Dates as any comparison needs to take into account Leap Years.
            'The formula Int(DateDiff(d,EE Age,Today)/365) will take into account differing numbers of days in all months.
            strSQL = "SELECT format(Int(DateDiff('d',[tblEmployee].[DateofBirth],Date())/365), '#0') As [Age] " & _
                            "FROM [tblEmployee] " & _
                            "WHERE [EmployeeID] = ?"
            'Temporarily access data through OleDbDataReader (required to populate text boxes)
            Dim myreader As OleDbDataReader
            Dim sqlcmd As OleDbCommand
            sqlcmd = New OleDbCommand(strSQL, OleDbConnection1)
            sqlcmd.Parameters.AddWithValue("EmployeeID", intEmployeeID)
            myreader = sqlcmd.ExecuteReader
            sqlcmd.CommandText = strSQL
            'Retrieve the first record
            While myreader.Read()
                intAge = myreader(0)
            End While
            myreader.Close()
            myreader = Nothing
            Return intAge
        Catch ex As System.Exception
            ' Returns 0 after the message.
            MessageBox.Show("A System Exception has occurred in routine - fnGetEmployeeAge: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Walks every bound grid row and fetches each employee's rate for intCurrentWeekNo before
    ''' costing the seven start and finish pairs in grid columns 2 to 15.
    ''' </summary>
    Private Sub subCalcGridTotalTimeandCost()
        'Calculates the cost of the shift per Employee (an array).
        'The intEmployeeID is the mandatory Employee attribute for call to get the rate/hr.
        Try
            Dim dclAccruedCost As Decimal
            Dim intDateCount As Integer
            Dim intDayCount As Integer
            Dim intCount As Integer
            Dim intCurrentTotalTime As Integer
            Dim dclHourlyRate As Decimal
            For intCount = 0 To dgRosterType.BindingContext(dgRosterType.DataSource, dgRosterType.DataMember).Count - 1
                'Determine the hourly rate for each employee for the current week.
                dclHourlyRate = fnGetRosterHourlyRate(dtRoster.Rows(intCount)("EmployeeID"), intCurrentWeekNo)
                intDayCount = 0
                'Repeat loop as many times as there are dates in roster and call function to determine cost of roster.
                'The calculation is the same as in the dsRoster_ColumnChanged Event
                For intDateCount = 2 To 14 Step 2
                    intCurrentTotalTime = intCurrentTotalTime + fnCalcTime(dtRoster.Rows(intCount)("EmployeeID"), dgRosterType(intCount, intDateCount), dgRosterType(intCount, intDateCount + 1))
                    dclAccruedCost = dclAccruedCost + fnCalcCost(dtRoster.Rows(intCount)("RosterTypeID"), dtRoster.Rows(intCount)("EmployeeID"), dgRosterType(intCount, intDateCount), dgRosterType(intCount, intDateCount + 1), DateAdd(DateInterval.Day, intDayCount, CDate(dtRoster.Rows(dgRosterType.CurrentRowIndex)(21))), dclHourlyRate)
                    intDayCount = intDayCount + 1
                Next
            Next
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subCalcGridTotalTimeandCost: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This is a binding Format handler, and "c" formats the value in the current culture's
    ''' currency.
    ''' </summary>
    Protected Sub subMoneyToString(ByVal sender As Object, ByVal e As ConvertEventArgs)
        e.Value = CType(e.Value, Decimal).ToString("c")
    End Sub
    ''' <summary>
    ''' Same conversion as fnMinutesToHours, written as a binding Format handler.
    ''' </summary>
    Protected Sub subMinutesToHours(ByVal sender As Object, ByVal e As ConvertEventArgs)
        e.Value = Format(Int(e.Value / 60), "#0") & "hr " & Format(e.Value Mod 60, "00") & "m"
    End Sub

    ''' <summary>
    ''' Int of a floating division gives whole hours, and "00" pads the minutes. Example: 125
    ''' gives "2hr 05m" and 330 gives "5hr 30m".
    ''' </summary>
    Public Shared Function fnMinutesToHours(ByVal intMinutes As Integer) As String
        'Converts minutes into hours and minutes
        Return Format(Int(intMinutes / 60), "#0") & "hr " & Format(intMinutes Mod 60, "00") & "m"
    End Function

    Private Sub subResetTotals()
        ' Limits the totals view to rows of the current roster type. The number is joined
        ' straight into the filter text.
        dvRosterTotals.RowFilter = "RosterTypeID = " & intCurrentRosterTypeID
    End Sub
#End Region


End Class
