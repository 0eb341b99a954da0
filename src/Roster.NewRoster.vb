' Creates new roster weeks for the form and saves edited shift times back to the database through
' OLE DB, building each SQL statement by joining values into text. The new-roster button first
' saves the grid. It then inserts a tblWeekNo row, whose identity becomes intCurrentWeekNo, adds
' seven tblRoster rows per current employee carrying that week number, and rebuilds the form for
' the new week. The week row must be inserted before its roster rows, because the roster inserts
' read intCurrentWeekNo. The fn getters each read one value with a data reader on
' OleDbConnection1, while the inserts and updates share the connection behind oledbDA's select
' command.
Imports TalneVel.Utils
Imports TalneVel.AppGlobals

Imports System.Drawing.Image
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data.OleDb

Partial Public Class Roster
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Vars "

#End Region

    ''' <summary>
    ''' Writes the start and finish times of each grid row's seven days into tblRoster, one UPDATE
    ''' per row per day. Columns pair up from column 5: columns 5 and 6 are day 1, 7 and 8 are day
    ''' 2, and so on through 17 and 18 for day 7. Each row's column 3 gives EmployeeID and column 1
    ''' gives WeekNo. TimeValue keeps only the time part, and the # marks wrap it as a date literal
    ''' in the SQL.
    ''' </summary>
    Private Sub subApplyChanges()

        Dim intColumnCounter As Int32
        Dim intRowCounter As Int32
        Dim intRosterDate As Int32
        Dim strSQLCmd As String

        ' An empty dsRoster table issues no updates.
        For intRowCounter = 0 To dsRoster.Tables(0).Rows.Count - 1 'foreach row
            intRosterDate = 0
            ' intRosterDate runs 1 to 7 as the column steps 5, 7, 9 up to 17, matching the
            ' WeekDaySequence that subInsertNewRoster writes; for column 11 it is 4.
            For intColumnCounter = 5 To 17 Step 2 'column start at 5 and steps 2
                intRosterDate += 1
                strSQLCmd = "UPDATE [tblRoster] " & _
                            "SET " & _
                            "[StartTime] = #" & TimeValue( _
                            dsRoster.Tables(0).Rows(intRowCounter).Item(intColumnCounter)) & _
                            "#, [FinishTime] = #" & TimeValue( _
                            dsRoster.Tables(0).Rows(intRowCounter).Item(intColumnCounter + 1)) & _
                            "# WHERE EmployeeID = " & dsRoster.Tables(0).Rows(intRowCounter).Item(3) & _
                            " AND WeekNo = " & dsRoster.Tables(0).Rows(intRowCounter).Item(1) & _
                            " AND WeekDaySequence = " & intRosterDate

                ' A fresh command is made each pass on the adapter's connection, so afterwards the
                ' shared oledbCMD field holds only the last statement.
                oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                oledbCMD.CommandText = strSQLCmd
                oledbCMD.CommandType = CommandType.Text
                ' Each statement runs at once with no transaction, so a failure partway through
                ' leaves the earlier days already updated.
                oledbCMD.ExecuteNonQuery()
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns the latest WeekStartDate in tblWeekNo, which btnNewRoster_Click uses as the base for
    ''' the next week. The loop keeps the value of the last row read, and if no row is read the
    ''' default DateTime is returned.
    ''' </summary>
    Function fnGetMaxWeekStartDate() As DateTime

        Dim dtMaxWeekStartDate As DateTime
        Dim strSQL As String
        Dim oleCmd As OleDbCommand
        Dim rdr As OleDbDataReader

        strSQL = "SELECT MAX([WeekStartDate]) FROM [tblWeekNo] "
        oleCmd = New OleDbCommand(strSQL, OleDbConnection1)
        rdr = oleCmd.ExecuteReader()

        oleCmd.CommandText = strSQL
        While (rdr.Read())

            dtMaxWeekStartDate = rdr(0)
        End While

        rdr.Close()
        rdr = Nothing

        Return dtMaxWeekStartDate

    End Function

    ''' <summary>
    ''' Reads the workplace's public holiday penalty rate. With several tblWorkPlace rows the last
    ''' one read wins, and with none the result is zero.
    ''' </summary>
    Function fnGetPenaltyPeriodRate() As Decimal

        Dim decTempRate As Decimal
        Dim strSQL As String
        Dim oleCmd As OleDbCommand
        Dim rdr As OleDbDataReader

        strSQL = "SELECT [PublicHolidayPenaltyRate] FROM [tblWorkPlace] "
        oleCmd = New OleDbCommand(strSQL, OleDbConnection1)
        rdr = oleCmd.ExecuteReader()
        oleCmd.CommandText = strSQL

        While (rdr.Read())

            decTempRate = rdr(0)
        End While

        rdr.Close()
        rdr = Nothing

        Return decTempRate

    End Function

    ''' <summary>
    ''' Gives the date the first roster week starts on; btnNewRoster_Click calls it only when no
    ''' weeks exist yet. With no workplace row it returns the default DateTime, and with several
    ''' rows the last one read wins.
    ''' </summary>
    Function fnGetRosterCommencementDate() As DateTime

        Dim dtRosterCommencementDate As DateTime
        Dim strSQL As String
        Dim oleCmd As OleDbCommand
        Dim rdr As OleDbDataReader

        strSQL = "SELECT [RosterCommencementDate] FROM [tblWorkplace] "
        oleCmd = New OleDbCommand(strSQL, OleDbConnection1)
        rdr = oleCmd.ExecuteReader()

        oleCmd.CommandText = strSQL

        While (rdr.Read())

            dtRosterCommencementDate = rdr(0)

        End While

        rdr.Close()
        rdr = Nothing

        Return dtRosterCommencementDate

    End Function

    ''' <summary>
    ''' Reads an employee's hourly rate for a week from the day-1 row only. subInsertNewRoster
    ''' writes the same HourlyRate to all seven days, so the first day gives the week's rate.
    ''' Returns zero when there is no matching row.
    ''' </summary>
    Function fnGetRosterHourlyRate(ByVal intEmployeeID As Int32, ByVal intWeekNo As Int32) As Decimal

        Dim decHourlyRate As Decimal
        Dim strSQL As String
        Dim oleCmd As OleDbCommand
        Dim rdr As OleDbDataReader

        strSQL = "SELECT [HourlyRate] FROM [tblRoster] WHERE [EmployeeID] = " & CStr(intEmployeeID) & _
                " AND [WeekNo] = " & CStr(intWeekNo) & _
                " AND [WeekDaySequence] = 1 "

        oleCmd = New OleDbCommand(strSQL, OleDbConnection1)
        rdr = oleCmd.ExecuteReader()

        oleCmd.CommandText = strSQL

        While (rdr.Read())

            decHourlyRate = rdr(0)

        End While

        rdr.Close()
        rdr = Nothing

        Return decHourlyRate

    End Function

    ''' <summary>
    ''' WeekStartDate is the base date plus intIncrement days. AccrualMonth is the four-digit year
    ''' followed by the zero-padded month of base plus intIncrement plus 7, so month 3 gives "03",
    ''' and AccrualMonthDesc names the month of that same day. With an increment of 7, the week
    ''' starts on day 7 and both come from day 14.
    ''' </summary>
    Sub subInsertNewWeekNo(ByVal dtNewWeekDate As DateTime, ByVal intIncrement As Int32)
        'Insert a new record into [tblWeekNo] with WeekStartDate = given start date + intIncrement days

        Dim strSQLCmd As String

        ' Only the week start date goes through fnMediumDate; the accrual month code and
        ' description are written as quoted text.
        strSQLCmd = "INSERT INTO [tblWeekNo] ([WeekStartDate], [AccrualMonth], [AccrualMonthDesc] ) " & _
                    "VALUES (" & _
                    fnMediumDate(CStr(DateAdd(DateInterval.Day, intIncrement, dtNewWeekDate))) & _
                    ", '" & CStr(Year(DateAdd(DateInterval.Day, intIncrement + 7, dtNewWeekDate))) & _
                    Format(Month(DateAdd(DateInterval.Day, intIncrement + 7, dtNewWeekDate)), "00") & _
                    "', '" & MonthName(Month(DateAdd(DateInterval.Day, intIncrement + 7, dtNewWeekDate)), False) & " " & _
                    CStr(Year(DateAdd(DateInterval.Day, intIncrement + 7, dtNewWeekDate))) & "')"

        oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
        oledbCMD.CommandText = strSQLCmd
        oledbCMD.CommandType = CommandType.Text
        oledbCMD.ExecuteNonQuery()

        ' @@IDENTITY returns the last autonumber generated on this connection, here the new
        ' tblWeekNo row, so it has to run on the same connection right after the INSERT.
        ' subInsertNewRoster writes this value as WeekNo into every row it adds.
        oledbCMD.CommandText = "SELECT @@IDENTITY"
        intCurrentWeekNo = CInt(oledbCMD.ExecuteScalar)

    End Sub

    ''' <summary>
    ''' Adds the next roster week after the latest existing one and rebuilds the form to show it.
    ''' </summary>
    Private Sub btnNewRoster_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnNewRoster.Click

        Dim dtNewWeekStartDate As DateTime

        ' The week on screen is saved before the weeks list is refilled, as the week buttons do.
        subApplyChanges()

        ' When no week exists yet, the commencement week is created with increment 0 and the code
        ' below then adds the week after it. So the first click creates two weeks: for a
        ' commencement date D, weeks starting D and D plus 7 days.
        If fnCheckforAnyWeeks() = False Then 'first ever run thru only

            dtNewWeekStartDate = fnGetRosterCommencementDate()
            subInsertNewWeekNo(dtNewWeekStartDate, 0)
            subInsertNewRoster(dtNewWeekStartDate, 0)

        End If

        ' The maximum is read after any first-run insert, so it includes that week.
        dtNewWeekStartDate = fnGetMaxWeekStartDate()

        subInsertNewWeekNo(dtNewWeekStartDate, 7)
        subInsertNewRoster(dtNewWeekStartDate, 7)
        ' intCurrentWeekNo now holds the week just inserted, since subInsertNewRoster restores it
        ' after refilling the weeks list.
        subBuildFormContent()

    End Sub

    ''' <summary>
    ''' Gives every current employee seven tblRoster rows for week intCurrentWeekNo, copying each
    ''' day's availability from tblEmployee. The query puts EmployeeID in column 0, seven Available,
    ''' BeforeAfter and Time triples in columns 1 to 21 starting from the workplace's first roster
    ''' day, and HourlyRate in column 22. This lets the loop read day k at columns 1+3k to 3+3k
    ''' whatever the start day is.
    ''' </summary>
    Sub subInsertNewRoster(ByVal dtCurrentWeekDate As DateTime, ByVal intIncrement As Int32)

        Dim ds As Object = New DataSet
        Dim intColumnCounter As Int32
        Dim intCounter As Int32
        Dim intDayCounter As Int32
        Dim intWeekStartDay As Int32
        Dim strDays As String
        Dim strSQL As String

        'Determin dateadd() / weekday based on which day of the week workplace roster week starts on.

        intWeekStartDay = fnGetWekStartDay()

        ' Each case rotates the same 21 day columns so the week's start day comes first: 0 starts
        ' on Sunday, 1 on Monday, up to 6 on Saturday. With 3, Wednesday is day 1 and Tuesday is
        ' day 7.
        Select Case intWeekStartDay

            Case 0

                strDays = "[SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                            "[MondayAvailable], [MondayBeforeAfter], [MondayTime], " & _
                            "[TuesdayAvailable], " & _
                            " [TuesdayBeforeAfter]," & _
                            " [TuesdayTime]," & _
                            " [WednesdayAvailable]," & _
                            " [WednesdayBeforeAfter]," & _
                            " [WednesdayTime]," & _
                            " [ThursdayAvailable]," & _
                            " [ThursdayBeforeAfter]," & _
                            " [ThursdayTime]," & _
                            " [FridayAvailable]," & _
                            " [FridayBeforeAfter]," & _
                            " [FridayTime]," & _
                            " [SaturdayAvailable]," & _
                            " [SaturdayBeforeAfter]," & _
                            " [SaturdayTime]," & _
                            " [HourlyRate] "

            Case 1

                strDays = "[MondayAvailable], [MondayBeforeAfter], [MondayTime], " & _
                            "[TuesdayAvailable], " & _
                            " [TuesdayBeforeAfter]," & _
                            " [TuesdayTime]," & _
                            " [WednesdayAvailable]," & _
                            " [WednesdayBeforeAfter]," & _
                            " [WednesdayTime]," & _
                            " [ThursdayAvailable]," & _
                            " [ThursdayBeforeAfter]," & _
                            " [ThursdayTime]," & _
                            " [FridayAvailable]," & _
                            " [FridayBeforeAfter]," & _
                            " [FridayTime]," & _
                            " [SaturdayAvailable]," & _
                            " [SaturdayBeforeAfter]," & _
                            " [SaturdayTime], " & _
                            "[SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                            "[HourlyRate] "

            Case 2

                strDays = "[TuesdayAvailable], " & _
                            " [TuesdayBeforeAfter]," & _
                            " [TuesdayTime]," & _
                            " [WednesdayAvailable]," & _
                            " [WednesdayBeforeAfter]," & _
                            " [WednesdayTime]," & _
                            " [ThursdayAvailable]," & _
                            " [ThursdayBeforeAfter]," & _
                            " [ThursdayTime]," & _
                            " [FridayAvailable]," & _
                            " [FridayBeforeAfter]," & _
                            " [FridayTime]," & _
                            " [SaturdayAvailable]," & _
                            " [SaturdayBeforeAfter]," & _
                            " [SaturdayTime], " & _
                            "[SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                            "[MondayAvailable], [MondayBeforeAfter], [MondayTime], " & _
                            "[HourlyRate] "

            Case 3

                strDays = "[WednesdayAvailable]," & _
                            " [WednesdayBeforeAfter]," & _
                            " [WednesdayTime]," & _
                            " [ThursdayAvailable]," & _
                            " [ThursdayBeforeAfter]," & _
                            " [ThursdayTime]," & _
                            " [FridayAvailable]," & _
                            " [FridayBeforeAfter]," & _
                            " [FridayTime]," & _
                            " [SaturdayAvailable]," & _
                            " [SaturdayBeforeAfter]," & _
                            " [SaturdayTime], " & _
                            "[SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                            "[MondayAvailable], [MondayBeforeAfter], [MondayTime], " & _
                            "[TuesdayAvailable], " & _
                            " [TuesdayBeforeAfter]," & _
                            " [TuesdayTime]," & _
                            " [HourlyRate] "

            Case 4

                strDays = "[ThursdayAvailable]," & _
                            " [ThursdayBeforeAfter]," & _
                            " [ThursdayTime]," & _
                            " [FridayAvailable]," & _
                            " [FridayBeforeAfter]," & _
                            " [FridayTime]," & _
                            " [SaturdayAvailable]," & _
                            " [SaturdayBeforeAfter]," & _
                            " [SaturdayTime], " & _
                            "[SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                            "[MondayAvailable], [MondayBeforeAfter], [MondayTime], " & _
                            "[TuesdayAvailable], " & _
                            " [TuesdayBeforeAfter]," & _
                            " [TuesdayTime], " & _
                            "[WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                            "[HourlyRate] "

            Case 5

                strDays = "[FridayAvailable]," & _
                            " [FridayBeforeAfter]," & _
                            " [FridayTime]," & _
                            " [SaturdayAvailable]," & _
                            " [SaturdayBeforeAfter]," & _
                            " [SaturdayTime], " & _
                            "[SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                            "[MondayAvailable], [MondayBeforeAfter], [MondayTime], " & _
                            "[TuesdayAvailable], " & _
                            " [TuesdayBeforeAfter]," & _
                            " [TuesdayTime], " & _
                            "[WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                            "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], " & _
                            "[HourlyRate] "

            Case 6

                strDays = "[SaturdayAvailable]," & _
                            " [SaturdayBeforeAfter]," & _
                            " [SaturdayTime], " & _
                            "[SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                            "[MondayAvailable], [MondayBeforeAfter], [MondayTime], " & _
                            "[TuesdayAvailable], " & _
                            " [TuesdayBeforeAfter]," & _
                            " [TuesdayTime], " & _
                            "[WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                            "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], " & _
                            "[FridayAvailable], [FridayBeforeAfter], [FridayTime], " & _
                            "[HourlyRate] "

        End Select

        ' Only current employees get rows, in EmployeeID order.
        strSQL = "SELECT [EmployeeID], " & strDays & _
                    " FROM [tblEmployee] WHERE [tblEmployee].[CurrentEmployee] = True ORDER BY [EmployeeID] "

        oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
        oledbCMD.CommandText = strSQL
        oledbCMD.CommandType = CommandType.Text
        ' From here on the adapter keeps this employee query as its SelectCommand, and later
        ' CreateCommand calls reuse its connection.
        oledbDA.SelectCommand = oledbCMD
        oledbDA.Fill(ds)

        'there must be at least one row in the source table
        If ds.Tables(0).Rows.Count = 0 Then Exit Sub

        'for each row in the source table
        For intCounter = 0 To ds.Tables(0).Rows.Count - 1
            'for each row(day) in the roster
            intColumnCounter = 0
            ' intDayCounter runs 0 to 6 and becomes WeekDaySequence 1 to 7 as well as the day
            ' offset from the base date. With increment 7 and intDayCounter 2, RosterDate is the
            ' base date plus 9 days, the sequence is 3, and Available comes from column 7.
            intDayCounter = 0
            Do
                'col0-EmployeeID
                'col1-WeekNo
                'col2-WeekDaySequence
                'col3-RosterDate
                'col4-Available
                'col5-AvailableBeforeAfter
                'col6-AvailableTime
                'col7-HourlyRate
                strSQL = "INSERT INTO [tblRoster] (EmployeeID, WeekNo, WeekDaySequence, RosterDate, Available, AvailableBeforeAfter, AvailableTime, HourlyRate) " & _
                            "VALUES (" & _
                            ds.Tables(0).Rows(intCounter)(0) & _
                            ", " & intCurrentWeekNo & _
                            ", " & (intDayCounter + 1) & _
                            ", " & _
                fnMediumDate(CStr(DateAdd(DateInterval.Day, intDayCounter + intIncrement, dtCurrentWeekDate))) & _
                ", " & _
                            ds.Tables(0).Rows(intCounter)(1 + intColumnCounter) & _
                            ", ?, ?, ?)"
                oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                oledbCMD.CommandText = strSQL
                oledbCMD.CommandType = CommandType.Text
                ' The ? placeholders bind by position. Concatenating with "" stores a null
                ' BeforeAfter value as an empty string.
                oledbCMD.Parameters.AddWithValue("?", "" & ds.Tables(0).Rows(intCounter)(2 + intColumnCounter))
                oledbCMD.Parameters.AddWithValue("?", ds.Tables(0).Rows(intCounter)(3 + intColumnCounter))
                ' Column 22 is HourlyRate, the same value for all seven days of an employee.
                oledbCMD.Parameters.AddWithValue("?", ds.Tables(0).Rows(intCounter)(22))
                oledbCMD.ExecuteNonQuery()

                ' Each day moves three columns on, so day 7 reads columns 19 to 21; the loop stops
                ' on the day counter, not the column counter.
                intColumnCounter = intColumnCounter + 3 'do next 3 columns
                intDayCounter = intDayCounter + 1 'do next day
            Loop While intDayCounter <= 6
        Next

        'This allows the weeks dropdown to be built so that the default week selection is current week.
        intKeepCurrentWeekNo = intCurrentWeekNo
        ' The weeks list is rebuilt around a saved copy of the new week number, which is put back
        ' afterwards so the form build still works on the new week.
        subFillWeeks()
        intCurrentWeekNo = intKeepCurrentWeekNo
        cboWeekNo.Refresh()

    End Sub

    ''' <summary>
    ''' Rebuilds the whole form in a fixed order: the roster is built for the week, then the dataset
    ''' is filled, totals are computed, public holidays are checked, and the grid is filled and
    ''' given headings. Two of the calls take intCurrentWeekNo, which after btnNewRoster_Click is
    ''' the week just inserted, so the roster built is the new week's.
    ''' </summary>
    Sub subBuildFormContent()

        'These 7 subs needed to make a new roster
        subBuildRosters(intCurrentWeekNo, True)
        subFillDataset()
        subBuildRosterTotals()
        subBuildWeeklyTotals()
        subCheckforPublicHolidays(intCurrentWeekNo)
        subPopulateGrid()
        subSetGridHeadings()

    End Sub

End Class
