Imports System.Data.OleDb

Module REUtils

    ''' <summary>
    ''' These are shared by every caller of subTotalPenaltyRate. The functions that declare a local
    ''' oledbCMD or oledbDA use their own and leave these alone.
    ''' </summary>
    Private oledbCMD As New OleDbCommand
    Private oledbDA As New OleDbDataAdapter

    ' ************************************************************************************************************
    '   This function works out the cost of a shift using the first
    '   penalty period of the day. It works on the same principles
    '   as fnCalcCost but does not deduct breaks.
    ' ************************************************************************************************************
    Public Function savefnCalcCost(ByVal intRosterTypeID As Integer, _
                               ByVal intEmployeeID As Integer, _
                               ByVal dtStartTime As DateTime, _
                               ByVal dtFinishTime As DateTime, _
                               ByVal dtRosterDate As DateTime, _
                               ByVal oledbCon As OleDbConnection) As Decimal

        Dim dsEmployeeData As New DataSet
        Dim dsPenaltyPeriod As New DataSet
        Dim dsShiftHours As New DataSet
        Dim intWeekNo As Integer
        Dim strSQL As String
        Dim oledbCMD As New OleDbCommand
        Dim oledbDA As New OleDbDataAdapter
        Dim bWeekHasPP As Boolean
        Dim dclTestCost As Decimal

        Try


            ' A 00:00 start and a 00:00 finish together mark a day off and cost nothing. A 00:00
            ' finish on its own means the shift runs to the end of the day.
            If TimeValue(CStr(dtStartTime)) = CDate("00:00") And TimeValue(CStr(dtFinishTime)) = CDate("00:00") Then
                ' Employee is not working, do not calculate
                savefnCalcCost = 0
                Exit Function
            End If

            ' make sure the shift is the one falling under a penalty period
            intWeekNo = DatePart(DateInterval.Weekday, dtRosterDate)

            strSQL = "SELECT [tblEmployee].[EligibleforBreak], " & _
                            "[tblEmployee].[HourlyRate], " & _
                            "[tblEmployee].[ShiftHours], " & _
                            "[tblEmployee].[EmploymentCategoryID], " & _
                            "[tblEmploymentGroup].[RosterTypeID] " & _
                    "FROM [tblEmploymentGroup] INNER JOIN " & _
                            "(tblEmployeeCategory INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID) " & _
                            "ON tblEmploymentGroup.EmploymentGroupID = tblEmployeeCategory.EmploymentGroupID " & _
                            "WHERE [tblEmployee].[EmployeeID] = " & intEmployeeID
            ' With no employee row, Rows(0)(4) in the next query throws. The Catch then shows a
            ' message and 0 is returned.
            oledbCMD = oledbCon.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            ' Columns by position are 0 EligibleforBreak, 1 HourlyRate, 2 ShiftHours, 3
            ' EmploymentCategoryID and 4 RosterTypeID. The code below reads them by index, so the
            ' SELECT order must stay. Fill opens a closed connection for the query and closes it
            ' again.
            oledbDA.Fill(dsEmployeeData)


            strSQL = "SELECT [tblPenaltyPeriod].[PenaltyPeriodStart], " & _
                            "[tblPenaltyPeriod].[PenaltyPeriodEnd], " & _
                            "[tblPenaltyPeriod].[PenaltyPeriodRate] " & _
                     "FROM [tblPenaltyPeriod] " & _
                     "WHERE [tblPenaltyPeriod].[RosterTypeID] = " & dsEmployeeData.Tables(0).Rows(0)(4) & " AND " & _
                            "[tblPenaltyPeriod].[DayofWeek] = " & DatePart(DateInterval.Weekday, dtRosterDate) - 1

            ' Each query gets a fresh command from the same connection and replaces the adapter's
            ' SelectCommand, while the adapter itself is reused.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            ' Period columns by position are 0 start, 1 end and 2 rate. Only Rows(0) is used below
            ' and there is no ORDER BY, so with several periods on one day the row used is
            ' whichever Access returns first.
            oledbDA.Fill(dsPenaltyPeriod)

            If dsPenaltyPeriod.Tables(0).Rows.Count > 0 Then
                bWeekHasPP = True
            End If

            strSQL = "SELECT [tblShiftHours].[BreakHoursThreshold], " & _
                            "[tblShiftHours].[BreakSize] " & _
                     "FROM [tblShiftHours] " & _
                     "WHERE [tblShiftHours].[ShiftHours] = " & dsEmployeeData.Tables(0).Rows(0)(2)

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsShiftHours)
            ' If there are no shift hours set up for the employee, then
            ' there is nothing to calculate
            If dsShiftHours.Tables(0).Rows.Count = 0 Then
                ' Without a tblShiftHours row this function returns 0, even though it deducts no
                ' break.
                savefnCalcCost = 0
                Exit Function
            ElseIf bWeekHasPP = False Then
                ' This means that there are no penalty rates against this
                ' rostertype for this day
                savefnCalcCost = fnCalcCost2(dtStartTime, _
                                            dtFinishTime, _
                                            dsEmployeeData.Tables(0).Rows(0)(1))
                Exit Function
            End If

            ' Let's address the different cases here, taking into account
            ' whether the shift has a finish time (24:00 means no finish time)
            ' and whether the penalty period ends at 24:00.
            If TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                    TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(0)(1))) <> CDate("00:00") Then

                If dtStartTime >= dsPenaltyPeriod.Tables(0).Rows(0)(1) Or _
                        dtFinishTime <= dsPenaltyPeriod.Tables(0).Rows(0)(0) Then
                    'shift falls entirely outside the PP
                    savefnCalcCost = fnCalcCost2(dtStartTime, _
                                                dtFinishTime, _
                                                dsEmployeeData.Tables(0).Rows(0)(1))
                ElseIf dtStartTime >= dsPenaltyPeriod.Tables(0).Rows(0)(0) And _
                        dtFinishTime <= dsPenaltyPeriod.Tables(0).Rows(0)(1) Then
                    'start and finish both occur in the PP
                    savefnCalcCost = fnCalcCost2(dtStartTime, _
                                                dtFinishTime, _
                                                dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1))
                ElseIf dtStartTime >= dsPenaltyPeriod.Tables(0).Rows(0)(0) Then
                    'Shift starts in the PP but finishes after it
                    dclTestCost = fnCalcCost2(dtStartTime, _
                                        CDate(dsPenaltyPeriod.Tables(0).Rows(0)(1)), _
                                        dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1))
                    ' The shift is split at the period end: the penalty part first, then the rest
                    ' at HourlyRate.
                    savefnCalcCost = dclTestCost + fnCalcCost2(dsPenaltyPeriod.Tables(0).Rows(0)(1), _
                                dtFinishTime, _
                                CDec(dsEmployeeData.Tables(0).Rows(0)(1)))
                Else
                    'Shift starts before the PP and finishes in it
                    dclTestCost = fnCalcCost2(dtStartTime, _
                            CDate(dsPenaltyPeriod.Tables(0).Rows(0)(0)), _
                            dsEmployeeData.Tables(0).Rows(0)(1))
                    savefnCalcCost = dclTestCost + fnCalcCost2(dsPenaltyPeriod.Tables(0).Rows(0)(0), _
                                dtFinishTime, _
                                dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1))
                End If

            ElseIf TimeValue(CStr(dtFinishTime)) = CDate("00:00") And _
                    TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(0)(1))) <> CDate("00:00") Then

                'no finish time (24:00) but PP ends before 24:00

                If dtStartTime >= dsPenaltyPeriod.Tables(0).Rows(0)(1) Then
                    'shift starts after the PP end
                    savefnCalcCost = fnCalcCost2(dtStartTime, _
                                                dtFinishTime, _
                                                CDec(dsEmployeeData.Tables(0).Rows(0)(1)))
                ElseIf dtStartTime >= dsPenaltyPeriod.Tables(0).Rows(0)(0) Then
                    'shift starts within the PP
                    savefnCalcCost = fnCalcCost2(dtStartTime, _
                                                dtFinishTime, _
                                                CDec(dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1)))
                Else
                    'shift starts before the PP
                    dclTestCost = fnCalcCost2(dtStartTime, _
                                                CDate(dsPenaltyPeriod.Tables(0).Rows(0)(0)), _
                                                CDec(dsEmployeeData.Tables(0).Rows(0)(1)))
                    savefnCalcCost = dclTestCost + fnCalcCost2(dsPenaltyPeriod.Tables(0).Rows(0)(0), _
                                                dtFinishTime, _
                                                CDec(dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1)))
                End If

            ElseIf TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                    TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(0)(1))) = CDate("00:00") Then

                'PP ends at 24:00 and the shift finishes before 24:00

                If dtStartTime >= dsPenaltyPeriod.Tables(0).Rows(0)(0) Then
                    savefnCalcCost = fnCalcCost2(dtStartTime, _
                                    dtFinishTime, _
                                    CDec(dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1)))
                Else
                    dclTestCost = fnCalcCost2(dtStartTime, _
                                    CDate(dsPenaltyPeriod.Tables(0).Rows(0)(0)), _
                                    CDec(dsEmployeeData.Tables(0).Rows(0)(1)))
                    savefnCalcCost = dclTestCost + fnCalcCost2(dsPenaltyPeriod.Tables(0).Rows(0)(0), _
                                            dtFinishTime, _
                                            CDec(dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1)))
                End If

            Else

                'no finish time and PP end is equal 00:00

                If dtStartTime >= dsPenaltyPeriod.Tables(0).Rows(0)(0) Then
                    savefnCalcCost = fnCalcCost2(dtStartTime, _
                                    dtFinishTime, _
                                    CDec(dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1)))


                Else

                    dclTestCost = fnCalcCost2(dtStartTime, _
                                    CDate(dsPenaltyPeriod.Tables(0).Rows(0)(0)), _
                                    CDec(dsEmployeeData.Tables(0).Rows(0)(1)))
                    savefnCalcCost = dclTestCost + fnCalcCost2(dsPenaltyPeriod.Tables(0).Rows(0)(0), _
                                            dtFinishTime, _
                                            CDec(dsPenaltyPeriod.Tables(0).Rows(0)(2) * dsEmployeeData.Tables(0).Rows(0)(1)))
                End If

            End If
        Catch ex As Exception
            ' Errors are shown, not rethrown. The caller gets whatever value was set before the
            ' failure, or 0 if none was set.
            MsgBox("Roster - calc cost : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    ' ************************************************************************************************************
    '   This function simply looks at the starting time and then
    '   makes a decision as to which penalty period the penalty
    '   rate will be applied from. It then calls the fnCalcCost2
    '   function which returns the cost of that shift.
    ' ************************************************************************************************************
    Public Function fnCalcCost(ByVal intRosterTypeID As Integer, _
                                ByVal intEmployeeID As Integer, _
                                ByVal dtStartTime As DateTime, _
                                ByVal dtFinishTime As DateTime, _
                                ByVal dtRosterDate As DateTime, _
                                ByVal dclHourlyRate As Decimal, _
                                ByVal oledbConn As OleDbConnection) As Decimal
        ' Prices a shift in currency. Time inside the day's penalty periods is charged at
        ' PenaltyPeriodRate × HourlyRate and other time at HourlyRate. A public holiday charges
        ' the whole shift at the holiday multiplier. The cost of the break window, priced the same
        ' way, is then taken off.
        Dim bWeekHasPP As Boolean

        Dim dclPenaltyPeriodRate As Decimal
        Dim dsEmployeeData As New DataSet
        Dim dsPenaltyPeriodData As New DataSet
        Dim dsShiftHoursData As New DataSet
        Dim strSQL As String
        Dim oledbCMD As New OleDbCommand
        Dim oledbDA As New OleDbDataAdapter
        Dim bIsPublicHoliday As Boolean
        Dim bEligibleforBreak As Boolean
        Dim bIsMainStart As Boolean
        Dim dclBreakHoursThreshold As Decimal
        Dim dclBreakSize As Decimal
        Dim dclTotalCost As Decimal
        Dim dclBreakCost As Decimal
        Dim dtMainStart As Date
        Dim i As Integer


        Try


            ' If both start and finish times are 00:00 do nothing
            If TimeValue(CStr(dtStartTime)) = CDate("00:00") And TimeValue(CStr(dtFinishTime)) = CDate("00:00") Then
                ' Employee is not working, do not calculate
                fnCalcCost = 0
                Exit Function
            End If

            ' ************************************************
            ' ***  Start calculating penalty period rates  ***
            ' ************************************************
            ' First lets find out what the penalty rate for working
            ' on public holidays is.
            dclPenaltyPeriodRate = fnGetPenaltyPeriodRate(oledbConn)

            ' deal with public holidays
            bIsPublicHoliday = fnIsPublic(dtRosterDate, oledbConn)

            ' Start by getting some default data about the employee
            strSQL = "SELECT [tblEmployee].[EligibleforBreak], " & _
                            "[tblEmployee].[HourlyRate], " & _
                            "[tblEmployee].[ShiftHours], " & _
                            "[tblEmployee].[EmploymentCategoryID], " & _
                            "[tblEmploymentGroup].[RosterTypeID] " & _
                    "FROM [tblEmploymentGroup] INNER JOIN " & _
                            "([tblEmployeeCategory]" & _
                            "INNER JOIN [tblEmployee] " & _
                            "ON [tblEmployeeCategory].[EmploymentCategoryID] = [tblEmployee].[EmploymentCategoryID]) " & _
                            "ON [tblEmploymentGroup].[EmploymentGroupID] = [tblEmployeeCategory].[EmploymentGroupID] " & _
                    "WHERE [tblEmployee].[EmployeeID] = " & intEmployeeID

            ' The adapter needs a SelectCommand with a connection before the next line can borrow
            ' that connection to create commands. Each later query replaces SelectCommand in the
            ' same way.
            oledbDA.SelectCommand = New OleDbCommand
            oledbDA.SelectCommand.Connection = oledbConn
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            ' Same column order as in savefnCalcCost, and the code below reads column 1
            ' (HourlyRate) and column 4 (RosterTypeID) by index.
            oledbDA.Fill(dsEmployeeData)

            ' If the employee has no row, or no matching employment group, Rows(0) throws. The
            ' Catch then shows a message and the function returns 0.
            bEligibleforBreak = dsEmployeeData.Tables(0).Rows(0).Item("EligibleforBreak")

            ' OK, check if the employee's roster type has a penalty period
            ' for the selected day. A penalty period may not even be required.
            strSQL = "SELECT [tblPenaltyPeriod].[PenaltyPeriodStart], " & _
                            "[tblPenaltyPeriod].[PenaltyPeriodEnd], " & _
                            "[tblPenaltyPeriod].[PenaltyPeriodRate] " & _
                     "FROM [tblPenaltyPeriod] " & _
                     "WHERE [tblPenaltyPeriod].[RosterTypeID] = " & dsEmployeeData.Tables(0).Rows(0)(4) & " AND " & _
                            "[tblPenaltyPeriod].[DayofWeek] = " & DatePart(DateInterval.Weekday, DateAdd(DateInterval.Day, -1, dtRosterDate)) Mod 7 & " " & _
                     "ORDER BY [tblPenaltyPeriod].[PenaltyPeriodStart] ASC "


            ' The DayofWeek matched above is the weekday of the day before dtRosterDate, with
            ' DatePart counting Sunday as 1, taken Mod 7 as Setup stores it (Sunday 0 to Saturday
            ' 6). savefnCalcCost takes the roster date's own weekday less one, the same day. The
            ' ORDER BY on PenaltyPeriodStart is what lets the cursor loop walk the periods forward.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsPenaltyPeriodData)

            ' No rows means no penalty periods for this roster type and day, so the whole shift is
            ' normal time.
            If dsPenaltyPeriodData.Tables(0).Rows.Count > 0 Then
                bWeekHasPP = True
            End If

            strSQL = "SELECT [tblShiftHours].[BreakHoursThreshold], " & _
                            "[tblShiftHours].[BreakSize] " & _
                     "FROM [tblShiftHours] " & _
                     "WHERE [tblShiftHours].[ShiftHours] = " & dsEmployeeData.Tables(0).Rows(0)(2)

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsShiftHoursData)
            ' Without a tblShiftHours row the threshold and break size stay 0, so no break is
            ' deducted.
            If dsShiftHoursData.Tables(0).Rows.Count > 0 Then

                dclBreakHoursThreshold = dsShiftHoursData.Tables(0).Rows(0).Item("BreakHoursThreshold")
                dclBreakSize = dsShiftHoursData.Tables(0).Rows(0).Item("BreakSize")

            End If
            '
            ' If the employee is not eligible for a break, then we can just
            ' ignore the break deduction
            If bEligibleforBreak = False Then
                ' A zero break size is the single test used below to skip the break deduction.
                dclBreakSize = 0
            End If

            ' ************************************************
            ' ***  Start adding costs based on break rules  ***
            ' ************************************************
            ' Let's address the different cases here beginning with the most
            ' simple cases, the ones with only one penalty period involved,
            ' i.e. the shift occurs entirely within a penalty period.
            ' As there may or may not be a break and cost varies with the length
            ' of the break, six combinations have to be considered.
            ' 1. no finish time (24:00) but penalty period covers 24:00 and
            '    no break
            ' 2. no finish time (24:00) but penalty period covers 24:00 and
            '    break necessary
            ' 3. no finish time (24:00) but penalty period ends before 24:00
            '    and no break
            ' 4. no finish time (24:00) but penalty period ends before 24:00
            '    and break necessary
            ' 5. penalty period covers finish time but
            '    finishes before 24:00 and no break
            ' 6. penalty period covers finish time but
            '    finishes before 24:00 and break necessary
            If bIsPublicHoliday = True Then
                ' On a public holiday the whole shift is priced at the holiday multiplier of the
                ' hourly rate, and penalty periods are not looked at. For example, 2.5 × 20.00 =
                ' 50.00 an hour.
                dclTotalCost = fnCalcCost2(dtStartTime, _
                                            dtFinishTime, _
                                            dclPenaltyPeriodRate * dsEmployeeData.Tables(0).Rows(0)(1))
                bIsMainStart = True

            ElseIf bWeekHasPP = False Then
                ' This means that there are no penalty rates against this
                ' rostertype for this day.
                dclTotalCost = fnCalcCost2(dtStartTime, _
                                            dtFinishTime, _
                                            dsEmployeeData.Tables(0).Rows(0)(1))

                bIsMainStart = True

            Else

                ' dtMainStart is a cursor over the shift, and everything before it has already
                ' been priced. It holds only the time of day so it compares directly with the
                ' period times. Those times are read in ascending start order, so the cursor only
                ' moves forward.
                dtMainStart = TimeValue(CStr(dtStartTime))

                ' Each row either prices up to the finish and sets bIsMainStart, or prices up to
                ' the end of the period and moves the cursor there. bIsMainStart stops the
                ' normal-rate tail below from being added a second time.
                For i = 0 To dsPenaltyPeriodData.Tables(0).Rows.Count - 1



                    If TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                                TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) <> CDate("00:00") Then
                        ' The unpriced part of the shift ends before this period begins, so
                        ' everything from the cursor to the finish is normal time. Later rows
                        ' start later still and cannot apply, which is why the loop stops.
                        If TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then

                            ' shift finishes before the PP starts
                            dclTotalCost = dclTotalCost + fnCalcCost2(dtMainStart, dtFinishTime, dsEmployeeData.Tables(0).Rows(0)(1))


                            bIsMainStart = True
                            Exit For
                        ElseIf TimeValue(CStr(dtMainStart)) < TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) Then
                            If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) Then


                                'start and finish fall within PP
                                dclTotalCost = dclTotalCost + (fnCalcCost2(dtMainStart, dtFinishTime, dsPenaltyPeriodData.Tables(0).Rows(i)(2)) * dsEmployeeData.Tables(0).Rows(0)(1))


                                bIsMainStart = True
                                Exit For
                            ElseIf TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then


                                'starts within PP and finishes after it
                                ' set main start time to the end of the PP
                                dclTotalCost = dclTotalCost + (fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1)), _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1)))

                                ' The rest of the shift lies after this period. The next row, or
                                ' the normal-rate tail, prices it from here.
                                dtMainStart = CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1))


                            ElseIf TimeValue(CStr(dtMainStart)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) Then


                                'Starts outside PP and finishes within PP

                                dclTotalCost = dclTotalCost + (fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        dsEmployeeData.Tables(0).Rows(0)(1)))
                                ' This prices the period start to the finish at PenaltyPeriodRate
                                ' × HourlyRate. For example, 07:00 to 08:30 at 1.5 × 20.00 =
                                ' 45.00.
                                dclTotalCost = dclTotalCost + (fnCalcCost2(CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        dtFinishTime, _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1)))
                                bIsMainStart = True
                                Exit For
                            Else


                                ' starts before PP start
                                dclTotalCost = dclTotalCost + (fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        dsEmployeeData.Tables(0).Rows(0)(1)))
                                dclTotalCost = dclTotalCost + (fnCalcCost2(CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1)), _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1)))
                                ' The shift spans the whole period: normal time up to its start,
                                ' the penalty rate across it, and the cursor moves to its end.
                                dtMainStart = CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1))


                            End If

                        End If
                    ElseIf TimeValue(CStr(dtFinishTime)) = CDate("00:00") And _
                                TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) <> CDate("00:00") Then

                        If TimeValue(CStr(dtMainStart)) < TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) Then
                            If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then


                                ' start falls within PP
                                dclTotalCost = dclTotalCost + fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1)), _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1))

                                dtMainStart = CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1))



                            Else

                                dclTotalCost = dclTotalCost + (fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        dsEmployeeData.Tables(0).Rows(0)(1)))
                                dclTotalCost = dclTotalCost + (fnCalcCost2(CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1)), _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1)))

                                dtMainStart = dsPenaltyPeriodData.Tables(0).Rows(i)(1)

                            End If
                        End If

                    ElseIf TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) = CDate("00:00") Then

                        'Frequent occurrence

                        If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then


                            ' start and finish fall within PP
                            dclTotalCost = dclTotalCost + (fnCalcCost2(dtMainStart, _
                                                    dtFinishTime, _
                                                    dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                    * dsEmployeeData.Tables(0).Rows(0)(1)))

                            bIsMainStart = True

                        ElseIf TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then

                            ' shift finishes before the PP starts
                            dclTotalCost = dclTotalCost + fnCalcCost2(dtMainStart, dtFinishTime, dsEmployeeData.Tables(0).Rows(0)(1))
                            bIsMainStart = True
                            Exit For

                        Else


                            ' The period runs to the end of the day, so it holds the finish.
                            ' Normal time runs from the cursor to the period start, then the
                            ' period's rate applies to the finish.
                            dclTotalCost = dclTotalCost + (fnCalcCost2(dtMainStart, _
                                                    CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                    dsEmployeeData.Tables(0).Rows(0)(1)))
                            dclTotalCost = dclTotalCost + (fnCalcCost2(CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                    dtFinishTime, _
                                                    dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                    * dsEmployeeData.Tables(0).Rows(0)(1)))

                            bIsMainStart = True


                        End If
                    End If

                Next
            End If

            ' A false flag means the loop ended with time after the last period still unpriced,
            ' and that tail is normal time. Example: hourly rate 20.00, one period 07:00 to 09:00
            ' at 1.5, shift 06:00 to 12:00. Row 0 adds 06:00 to 07:00 at 20.00 = 20.00 and 07:00
            ' to 09:00 at 30.00 = 60.00, then moves the cursor to 09:00. This line adds 09:00 to
            ' 12:00 at 20.00 = 60.00, for a total of 140.00.
            If bIsMainStart = False Then
                ' unless there was a match above for the last PP time
                ' we add the last part of the shift at the normal rate
                dclTotalCost = dclTotalCost + fnCalcCost2(dtMainStart, _
                                            dtFinishTime, _
                                            dsEmployeeData.Tables(0).Rows(0)(1))

            End If

            ' First of all let's return the shift cost in case there is no break
            fnCalcCost = dclTotalCost

            ' Now let's deduct the cost of the break
            ' If there is no break or the shift is not longer than
            ' the break threshold we are done
            If dclBreakSize = 0 Or ((DateDiff(DateInterval.Minute, TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime))) + 1440) Mod 1440 - dclBreakHoursThreshold * 60) <= 0 Then
                ' The break applies only when the shift runs longer than BreakHoursThreshold
                ' hours, counting a 00:00 finish as midnight, so a shift of exactly the threshold
                ' keeps its full cost. fnCalcCost already holds the full shift cost, so leaving
                ' here returns it with no break taken off.
                Exit Function
            End If


            ' The break starts BreakHoursThreshold hours after the shift start and lasts BreakSize
            ' hours, and both values are stored in hours. Example: start 09:00, threshold 5 and
            ' size 0.5 put the break at 14:00 to 14:30.
            dtMainStart = DateAdd(DateInterval.Minute, CDbl(dclBreakHoursThreshold * 60), TimeValue(CStr(dtStartTime)))
            ' From here dtFinishTime holds the break end, not the shift finish. All the pricing
            ' below works on the break window only.
            dtFinishTime = DateAdd(DateInterval.Minute, CDbl(dclBreakSize * 60), dtMainStart)


            ' The following code is similar to the above cases but
            ' works out the cost of the break
            bIsMainStart = False
            If bIsPublicHoliday = True Then
                ' The break is priced with the same rate rules as the shift, so the amount taken
                ' off matches what was charged for those minutes.
                dclBreakCost = fnCalcCost2(dtMainStart, _
                                            dtFinishTime, _
                                            dclPenaltyPeriodRate * dsEmployeeData.Tables(0).Rows(0)(1))
                bIsMainStart = True

            ElseIf bWeekHasPP = False Then

                ' This means that there are no penalty rates against this
                ' rostertype for this day.
                dclBreakCost = fnCalcCost2(dtMainStart, _
                                        dtFinishTime, _
                                        dsEmployeeData.Tables(0).Rows(0)(1))

                bIsMainStart = True

            Else

                For i = 0 To dsPenaltyPeriodData.Tables(0).Rows.Count - 1

                    If TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                                TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) <> CDate("00:00") Then
                        If TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then


                            ' break finishes before the PP starts

                            dclBreakCost = dclBreakCost + fnCalcCost2(dtMainStart, dtFinishTime, dsEmployeeData.Tables(0).Rows(0)(1))


                            ' Do not let program continue.
                            bIsMainStart = True
                            Exit For
                        ElseIf TimeValue(CStr(dtMainStart)) < TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) Then
                            If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) Then


                                'start and finish fall within PP

                                dclBreakCost = dclBreakCost + (fnCalcCost2(dtMainStart, _
                                                        dtFinishTime, _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2)) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1))

                                bIsMainStart = True
                                Exit For
                            ElseIf TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then


                                'starts within PP and finishes after it

                                dclBreakCost = dclBreakCost + (fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1)), _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1)))

                                dtMainStart = CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1))
                            ElseIf TimeValue(CStr(dtMainStart)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) Then


                                'Starts outside PP and finishes within PP

                                dclBreakCost = dclBreakCost + (fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        dsEmployeeData.Tables(0).Rows(0)(1)))
                                dclBreakCost = dclBreakCost + (fnCalcCost2(CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        dtFinishTime, _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1)))
                                bIsMainStart = True
                                Exit For
                            Else

                                dclBreakCost = dclBreakCost + (fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        dsEmployeeData.Tables(0).Rows(0)(1)))
                                dclBreakCost = dclBreakCost + (fnCalcCost2(CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1)), _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1)))
                                dtMainStart = CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1))
                            End If
                        End If
                    ElseIf TimeValue(CStr(dtFinishTime)) = CDate("00:00") And _
                                TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) <> CDate("00:00") Then

                        If TimeValue(CStr(dtMainStart)) < TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) Then
                            If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then


                                ' start falls within PP

                                dclBreakCost = dclBreakCost + fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1)), _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1))

                                dtMainStart = CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1))

                            Else

                                dclBreakCost = dclBreakCost + (fnCalcCost2(dtMainStart, _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        dsEmployeeData.Tables(0).Rows(0)(1)))
                                dclBreakCost = dclBreakCost + (fnCalcCost2(CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                        CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1)), _
                                                        dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                        * dsEmployeeData.Tables(0).Rows(0)(1)))

                                dtMainStart = CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(1))
                            End If
                        End If

                    ElseIf TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(1))) = CDate("00:00") Then

                        If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then


                            ' start and finish fall within PP

                            dclBreakCost = dclBreakCost + (fnCalcCost2(dtMainStart, _
                                                    dtFinishTime, _
                                                    dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                    * dsEmployeeData.Tables(0).Rows(0)(1)))

                            bIsMainStart = True
                        ElseIf TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriodData.Tables(0).Rows(i)(0))) Then

                            ' break finishes before the PP starts
                            dclBreakCost = dclBreakCost + fnCalcCost2(dtMainStart, dtFinishTime, dsEmployeeData.Tables(0).Rows(0)(1))
                            bIsMainStart = True
                            Exit For
                        Else

                            dclBreakCost = dclBreakCost + (fnCalcCost2(dtMainStart, _
                                                    CDate(dsPenaltyPeriodData.Tables(0).Rows(i)(0)), _
                                                    dsEmployeeData.Tables(0).Rows(0)(1)))
                            dclBreakCost = dclBreakCost + (fnCalcCost2(dsPenaltyPeriodData.Tables(0).Rows(i)(0), _
                                                    dtFinishTime, _
                                                    dsPenaltyPeriodData.Tables(0).Rows(i)(2) _
                                                    * dsEmployeeData.Tables(0).Rows(0)(1)))

                            bIsMainStart = True
                        End If

                    End If

                Next
            End If

            ' Break time after the last period is normal time, as for the shift.
            If bIsMainStart = False Then
                dclBreakCost = dclBreakCost + fnCalcCost2(dtMainStart, dtFinishTime, dsEmployeeData.Tables(0).Rows(0)(1))
            End If

            ' The result is the shift cost less the break cost. For example, a 09:00 to 17:30
            ' shift at 20.00 on a day without penalty periods, with a 14:00 to 14:30 break, gives
            ' 170.00 − 10.00 = 160.00.
            fnCalcCost = dclTotalCost - dclBreakCost


        Catch ex As Exception
            MsgBox("Roster - calc cost : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    ' ************************************************************************************************************
    '   This function splits the shift (less the break) over the
    '   penalty periods and adds the minutes worked at each penalty
    '   rate to the employee's penalty totals.
    ' ************************************************************************************************************

    Public Function fnCalcPPCost(ByVal dsPenaltyPeriod As DataSet, _
                                ByVal dsShiftHours As DataSet, _
                                ByVal intRosterTypeID As Integer, _
                                ByVal intEmployeeID As Integer, _
                                ByVal dtStartTime As DateTime, _
                                ByVal dtFinishTime As DateTime, _
                                ByVal dtRosterDate As DateTime, _
                                ByVal dclPublicHolidayPenaltyRate As Decimal, _
                                ByVal oledbConn As OleDbConnection) As Decimal

        ' Results go only to tblEmployeePenaltyTotals through subTotalPenaltyRate, and the Decimal
        ' result is not set past 0. Each call adds the shift's minutes again, so running it twice
        ' for one shift counts the shift twice. dsPenaltyPeriod must hold the day's periods in
        ' Tables(0) with columns start, end and rate in that order, sorted by start, as the cursor
        ' loop relies on. dsShiftHours must carry BreakHoursThreshold and BreakSize columns.
        Dim bWeekHasPP As Boolean
        Dim dsEmployeeData As New DataSet
        Dim strSQL As String
        Dim oledbCMD As New OleDbCommand
        Dim oledbDA As New OleDbDataAdapter
        Dim bIsPublicHoliday As Boolean
        Dim bEligibleforBreak As Boolean
        Dim bIsMainStart As Boolean
        Dim dclBreakHoursThreshold As Decimal
        Dim dclBreakSize As Decimal
        Dim dtMainStart As Date
        Dim i As Integer


        Try

            If TimeValue(CStr(dtStartTime)) = CDate("00:00") And TimeValue(CStr(dtFinishTime)) = CDate("00:00") Then
                ' Employee is not working, do not calculate
                fnCalcPPCost = 0
                Exit Function
            End If

            ' Holiday status is looked up here, but the holiday rate used as the totals key comes
            ' from the caller.
            bIsPublicHoliday = fnIsPublic(dtRosterDate, oledbConn)
            ' Start by getting some default data about the employee
            strSQL = "SELECT [tblEmployee].[EligibleforBreak], " & _
                            "[tblEmployee].[HourlyRate], " & _
                            "[tblEmployee].[ShiftHours], " & _
                            "[tblEmployee].[EmploymentCategoryID], " & _
                            "[tblEmploymentGroup].[RosterTypeID] " & _
                    "FROM [tblEmploymentGroup] INNER JOIN " & _
                            "([tblEmployeeCategory]" & _
                            "INNER JOIN [tblEmployee] " & _
                            "ON [tblEmployeeCategory].[EmploymentCategoryID] = [tblEmployee].[EmploymentCategoryID]) " & _
                            "ON [tblEmploymentGroup].[EmploymentGroupID] = [tblEmployeeCategory].[EmploymentGroupID] " & _
                    "WHERE [tblEmployee].[EmployeeID] = " & intEmployeeID

            oledbDA.SelectCommand = New OleDbCommand
            oledbDA.SelectCommand.Connection = oledbConn
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsEmployeeData)

            bEligibleforBreak = dsEmployeeData.Tables(0).Rows(0).Item("EligibleforBreak")

            ' OK, check if the employee's roster type has a penalty period

            If dsPenaltyPeriod.Tables(0).Rows.Count > 0 Then
                bWeekHasPP = True
            End If


            If dsShiftHours.Tables(0).Rows.Count > 0 Then

                dclBreakHoursThreshold = dsShiftHours.Tables(0).Rows(0).Item("BreakHoursThreshold")
                dclBreakSize = dsShiftHours.Tables(0).Rows(0).Item("BreakSize")

            End If
            '
            ' If the employee is not eligible for a break, then we can just
            ' ignore the break deduction
            If bEligibleforBreak = False Then
                dclBreakSize = 0
            End If


            ' ************************************************
            ' ***  Start adding minutes per penalty rate    ***
            ' ************************************************
            ' The cases considered are the same as in fnCalcCost, but
            ' instead of pricing each section of the shift, the minutes of
            ' each section are added to the total for its penalty rate.
            If bIsPublicHoliday = True Then
                ' Public-Holiday Rules
                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtStartTime, dtFinishTime), dclPublicHolidayPenaltyRate, oledbConn)
                ' Holiday minutes are filed under dclPublicHolidayPenaltyRate and normal-time
                ' minutes under rate 1. A PenaltyTotal row must already exist for each of these
                ' keys.
                bIsMainStart = True

            ElseIf bWeekHasPP = False Then
                ' This means that there are no penalty rates against this
                ' rostertype for this day.
                ' Normal-Time Rules
                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtStartTime, dtFinishTime), 1, oledbConn)
                bIsMainStart = True

            Else

                ' This is the same forward cursor as in fnCalcCost, but each section adds minutes
                ' to the total for its rate instead of a price.
                dtMainStart = TimeValue(CStr(dtStartTime))

                For i = 0 To dsPenaltyPeriod.Tables(0).Rows.Count - 1

                    If TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                                TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) <> CDate("00:00") Then
                        If TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then


                            ' shift finishes before the PP starts
                            ' Normal-Time Rules
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime), 1, oledbConn)
                            bIsMainStart = True

                            ' Do not let program continue.
                            Exit For
                        ElseIf TimeValue(CStr(dtMainStart)) < TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) Then
                            If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) Then

                                'start and finish fall within PP
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime), dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)
                                bIsMainStart = True
                                ' Do not let program continue.
                                Exit For
                            ElseIf TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then

                                ' shift starts inside the PP and finishes outside it
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))), dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)
                                dtMainStart = CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))


                            ElseIf TimeValue(CStr(dtMainStart)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) Then

                                'Starts outside PP and finishes within PP
                                'Determine length of section b4 PP, apply normal rate.
                                'Determine length of section after start of PP until end of shift, apply PP rate
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0))), 1, oledbConn)
                                ' Example: with a period of 07:00 to 09:00 at 1.5 and a shift of
                                ' 06:00 to 08:30, 60 minutes go to rate 1 and 90 minutes go to
                                ' rate 1.5.
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0)), dtFinishTime), dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)
                                bIsMainStart = True
                                Exit For
                            Else

                                ' starts before PP start
                                'Determine length of section b4 PP, apply normal rate, redefine main start.
                                'Determine length of section after start of PP until end of PP, apply PP rate
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0))), 1, oledbConn)
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0)), CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))), dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)
                                dtMainStart = CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))


                            End If

                        End If
                    ElseIf TimeValue(CStr(dtFinishTime)) = CDate("00:00") And _
                                TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) <> CDate("00:00") Then

                        If TimeValue(CStr(dtMainStart)) < TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) Then
                            If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then

                                'start falls within PP, rate until the end of the PP
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dsPenaltyPeriod.Tables(0).Rows(i)(1)), dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)

                                dtMainStart = CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))



                            Else

                                ' if start falls b4 PP and end falls after PP
                                'Determine length of section b4 PP, apply normal rate, redefine main start.
                                'Determine length of the PP, apply PP rate
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0))), 1, oledbConn)
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0)), CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))), dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)


                                dtMainStart = CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))
                            End If
                        End If

                    ElseIf TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) = CDate("00:00") Then

                        If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then

                            'start and finish fall within PP
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime), dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)
                            bIsMainStart = True

                        ElseIf TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then

                            ' shift finishes before the PP starts
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime), 1, oledbConn)
                            bIsMainStart = True
                            Exit For

                        Else
                            'Starts outside PP and finishes within PP
                            'Determine length of section b4 PP, apply normal rate.
                            'Determine length of section after start of PP until end of shift, apply PP rate
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0))), 1, oledbConn)
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0)), dtFinishTime), dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)


                            bIsMainStart = True

                        End If
                    End If

                Next
            End If

            ' Minutes after the last period, from the cursor to the finish, are normal time.
            If bIsMainStart = False Then

                ' unless there was a match for the last PP time earlier,
                ' the last part of the shift has not yet been added
                ' at this point, so add it at the normal rate
                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime), 1, oledbConn)

            End If


            ' Now let's deduct the break
            ' If there is no break or the shift is not longer than
            ' the break threshold we are done
            If dclBreakSize = 0 Or ((DateDiff(DateInterval.Minute, TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime))) + 1440) Mod 1440 - dclBreakHoursThreshold * 60) <= 0 Then
                Exit Function
            End If

            ' The break window is placed as in fnCalcCost: threshold hours after the start,
            ' lasting BreakSize hours.
            dtMainStart = DateAdd(DateInterval.Minute, CDbl(dclBreakHoursThreshold * 60), TimeValue(CStr(dtStartTime)))
            ' dtFinishTime now holds the break end.
            dtFinishTime = DateAdd(DateInterval.Minute, CDbl(dclBreakSize * 60), dtMainStart)


            ' The following code is similar to the above cases but
            ' subtracts the minutes of the break
            bIsMainStart = False
            If bIsPublicHoliday = True Then

                ' Break minutes are subtracted by passing a negative count. For example, a
                ' 30-minute break takes 30 off the matching rate total.
                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime) * -1, dclPublicHolidayPenaltyRate, oledbConn)
                bIsMainStart = True

            ElseIf bWeekHasPP = False Then
                ' This means that there are no penalty rates against this
                ' rostertype for this day.
                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime) * -1, 1, oledbConn)
                bIsMainStart = True

            Else

                For i = 0 To dsPenaltyPeriod.Tables(0).Rows.Count - 1

                    If TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                                TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) <> CDate("00:00") Then
                        If TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then


                            ' break finishes before the PP starts

                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime) * -1, 1, oledbConn)

                            ' Do not let program continue.
                            bIsMainStart = True
                            Exit For
                        ElseIf TimeValue(CStr(dtMainStart)) < TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) Then
                            If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) Then


                                'start and finish fall within PP

                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime) * -1, dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)

                                ' Do not let program continue.
                                bIsMainStart = True
                                Exit For
                            ElseIf TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then


                                'starts within PP and finishes after it

                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))) * -1, dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)
                                dtMainStart = CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))
                            ElseIf TimeValue(CStr(dtMainStart)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) Then

                                'Starts outside PP and finishes within PP
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0))) * -1, 1, oledbConn)
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0)), dtFinishTime) * -1, dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)

                                bIsMainStart = True
                                Exit For
                            Else

                                ' starts before PP start
                                ' Calculate from start to PP start using normal time, from PP start until PP End apply PPRate
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0))) * -1, 1, oledbConn)
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0)), CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))) * -1, dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)

                                ' reset the main start
                                dtMainStart = CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))

                            End If

                        End If
                    ElseIf TimeValue(CStr(dtFinishTime)) = CDate("00:00") And _
                                TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) <> CDate("00:00") Then

                        If TimeValue(CStr(dtMainStart)) < TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) Then
                            If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then

                                'start falls within PP, rate until the end of the PP
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))) * -1, dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)

                                dtMainStart = CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))

                            Else
                                ' if start falls b4 PP and end falls after PP
                                'Determine length of section b4 PP, apply normal rate, redefine main start.
                                'Determine length of the PP, apply PP rate
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0))) * -1, 1, oledbConn)
                                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0)), CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))) * -1, dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)

                                ' reset the main start
                                dtMainStart = CDate(dsPenaltyPeriod.Tables(0).Rows(i)(1))

                            End If
                        End If
                    ElseIf TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(1))) = CDate("00:00") Then

                        If TimeValue(CStr(dtMainStart)) >= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then

                            ' start and finish fall within PP
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime) * -1, dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)

                            bIsMainStart = True

                        ElseIf TimeValue(CStr(dtFinishTime)) <> CDate("00:00") And _
                                TimeValue(CStr(dtFinishTime)) <= TimeValue(CStr(dsPenaltyPeriod.Tables(0).Rows(i)(0))) Then

                            ' break finishes before the PP starts
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime) * -1, 1, oledbConn)
                            bIsMainStart = True
                            Exit For
                        Else
                            'Starts outside PP and finishes within PP
                            'Determine length of section b4 PP, apply normal rate.
                            'Determine length of section after start of PP until end of break, apply PP rate
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0))) * -1, 1, oledbConn)
                            subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(CDate(dsPenaltyPeriod.Tables(0).Rows(i)(0)), dtFinishTime) * -1, dsPenaltyPeriod.Tables(0).Rows(i)(2), oledbConn)

                            bIsMainStart = True
                        End If
                    End If

                Next
            End If

            ' Break minutes after the last period are normal time, as for the shift.
            If bIsMainStart = False Then
                subTotalPenaltyRate(intEmployeeID, fnTotalMinutes(dtMainStart, dtFinishTime) * -1, 1, oledbConn)
            End If

        Catch ex As Exception
            MsgBox("Roster - calc cost : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function
    ''' <summary>
    ''' Adds intMinutes to the employee's total for one penalty rate, and a negative count
    ''' subtracts. PenaltyRate must equal dclPenaltyRate exactly, with normal time filed under 1. If
    ''' no row matches, the UPDATE changes nothing and raises no error. The connection must already
    ''' be open for ExecuteNonQuery.
    ''' </summary>
    Public Sub subTotalPenaltyRate(ByVal intEmployeeID As Integer, _
                                    ByVal intMinutes As Integer, _
                                    ByVal dclPenaltyRate As Decimal, _
                                    ByVal oledbCon As OleDbConnection)

        ' Add the minutes to the minutes relating to the current penalty rate percentage
        Dim strSQL As String = "UPDATE [tblEmployeePenaltyTotals] " & _
            "SET [PenaltyTotal] = [PenaltyTotal] + " & intMinutes & " " & _
            "WHERE [EmployeeID] = " & intEmployeeID & _
            " AND [PenaltyRate] = " & dclPenaltyRate & " "

        ' This uses the module-level command, which is replaced on every call.
        oledbCMD = oledbCon.CreateCommand
        oledbCMD.CommandText = strSQL
        oledbCMD.CommandType = CommandType.Text
        ' There is no Try here, so a failure passes up into the caller's Catch.
        oledbCMD.ExecuteNonQuery()

    End Sub

    ' ************************************************************************************************************
    '   This function returns the total minutes between the start
    '   and finish times. A finish time of 00:00 means the end of the day.
    ' ************************************************************************************************************
    Public Function fnTotalMinutes(ByVal dtStartTime As DateTime, ByVal dtFinishTime As DateTime) As Integer

        Try

            fnTotalMinutes = 0

            ' added to avoid leaping to other section
            If TimeValue(CStr(dtStartTime)) = CDate("00:00") And TimeValue(CStr(dtFinishTime)) = CDate("00:00") Then
                ' Both times at 00:00 is a day off, so the result is 0 rather than a full day.
                fnTotalMinutes = 0
                Exit Function
            End If

            ' Better use to avoid else end if conditions for same section
            If TimeValue(CStr(dtFinishTime)) = CDate("00:00") Then

                ' As in fnCalcCost2, midnight becomes 23:59 and one minute is added back. For
                ' example, 22:30 to 00:00 gives 89 + 1 = 90 minutes.
                dtFinishTime = TimeValue(CStr(DateAdd(DateInterval.Hour, 23, TimeValue(CStr(dtFinishTime)))))
                dtFinishTime = TimeValue(CStr(DateAdd(DateInterval.Minute, 59, TimeValue(CStr(dtFinishTime)))))

                ' added to avoid leaping to other section
                fnTotalMinutes = DateDiff("n", TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime))) + 1

            Else

                ' A start after a non-midnight finish gives a negative count.
                fnTotalMinutes = DateDiff("n", TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime)))

            End If

        Catch ex As Exception
            ' After an error the result stays 0.
            MsgBox("fnTotalMinutes : " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    ' ************************************************************************************************************
    '   This function takes into account break and total minutes
    '   and then returns the paid minutes that shift.
    ' ************************************************************************************************************
    Public Function fnCalcTime(ByVal intEmployeeID As Integer, _
                                ByVal dtStartTime As DateTime, _
                                ByVal dtFinishTime As DateTime, _
                                ByVal oledbCon As OleDbConnection) As Integer

        Dim dsEmployeeData As New DataSet
        Dim intMainTime As Integer
        Dim strSQL As String
        Dim oledbCMD As New OleDbCommand
        Dim oledbDA As New OleDbDataAdapter

        Try
            ' Start by getting some default data about the employee
            strSQL = "SELECT [tblEmployee].[EligibleforBreak], " & _
                            "[tblEmployee].[ShiftHours], " & _
                            "[tblShiftHours].[BreakHoursThreshold], " & _
                            "[tblShiftHours].[BreakSize], " & _
                            "[tblEmployee].[EmploymentCategoryID] " & _
                    "FROM [tblEmployee] INNER JOIN [tblShiftHours] ON tblEmployee.ShiftHours = tblShiftHours.ShiftHours " & _
                    "WHERE [tblEmployee].[EmployeeID] = " & intEmployeeID

            ' The inner join drops employees without a tblShiftHours row. Rows(0) then throws, the
            ' Catch shows a message and 0 is returned.
            oledbCMD = oledbCon.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsEmployeeData)

            ' If both start and finish times are 00:00 do nothing
            If TimeValue(CStr(dtStartTime)) = CDate("00:00") And TimeValue(CStr(dtFinishTime)) = CDate("00:00") Then
                ' Employee is not working, do not calculate
                intMainTime = 0

            ElseIf TimeValue(CStr(dtFinishTime)) = CDate("00:00") Then

                dtFinishTime = TimeValue(CStr(DateAdd(DateInterval.Hour, 23, TimeValue(CStr(dtFinishTime)))))
                dtFinishTime = TimeValue(CStr(DateAdd(DateInterval.Minute, 59, TimeValue(CStr(dtFinishTime)))))
                ' A 00:00 finish is counted to the end of the day, the same way as in
                ' fnTotalMinutes.
                intMainTime = DateDiff("n", TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime))) + 1

            Else

                intMainTime = DateDiff("n", TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime)))
            End If

            ' Break thresholds and sizes are stored in hours. Example: a threshold of 5 and a size
            ' of 0.5 turn a 360-minute shift into 330 paid minutes. A 300-minute shift stays at
            ' 300, because the shift must be strictly longer than the threshold.
            If dsEmployeeData.Tables(0).Rows(0).Item("EligibleforBreak") = False Then
                ' Employee is not eligible for breaks, just return the
                ' main time.
                fnCalcTime = intMainTime


            ElseIf intMainTime > dsEmployeeData.Tables(0).Rows(0).Item("BreakHoursThreshold") * 60 Then
                ' If the shift is longer than the threshold (valid shift)
                ' then we return the time minus the break entitlement.
                fnCalcTime = intMainTime - (dsEmployeeData.Tables(0).Rows(0).Item("BreakSize") * 60)

            Else
                ' Otherwise, there is no breaks, so return the entire time
                fnCalcTime = intMainTime

            End If


        Catch ex As Exception
            MsgBox("Roster - calc time : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    ' ************************************************************************************************************
    '   This function just takes the hours rate, and the start
    '   and end times and returns the price of that shift.
    ' ************************************************************************************************************
    Public Function fnCalcCost2(ByVal dtStartTime As DateTime, _
                                ByVal dtFinishTime As DateTime, _
                                ByVal dclHourlyRate As Decimal) As Decimal

        ' Only the time of day of each argument counts, because TimeValue drops any date part. A
        ' finish of 00:00 means the end of the day, not its start.
        If TimeValue(CStr(dtFinishTime)) = CDate("00:00") Then
            ' TimeValue keeps only the time of day, so adding 24 hours to 00:00 would land on
            ' 00:00 again. Stepping to 23:59 keeps the finish on the same day as the start.
            dtFinishTime = TimeValue(CStr(DateAdd(DateInterval.Hour, 23, TimeValue(CStr(dtFinishTime)))))
            dtFinishTime = TimeValue(CStr(DateAdd(DateInterval.Minute, 59, TimeValue(CStr(dtFinishTime)))))

            ' Midnight has been turned into 23:59, so one minute is added back to count the full
            ' run to the end of the day. The cost is whole hours at the rate plus the leftover
            ' minutes as a fraction of an hour. For example, 18:00 to 00:00 at 20.00 is 359 + 1 =
            ' 360 minutes, so 6 × 20.00 = 120.00.
            fnCalcCost2 = CDec((Int((DateDiff("n", TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime))) + 1) / 60) * CDbl(dclHourlyRate)) + (((DateDiff("n", TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime))) + 1) Mod 60) / 60 * CDbl(dclHourlyRate)))


        Else

            ' Same split for an ordinary finish. For example, 09:00 to 17:30 at 20.00 is 510
            ' minutes: 8 × 20.00 + 30/60 × 20.00 = 170.00. A start later than the finish gives a
            ' negative amount.
            fnCalcCost2 = CDec((Int(DateDiff("n", TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime))) / 60) * CDbl(dclHourlyRate)) + ((DateDiff("n", TimeValue(CStr(dtStartTime)), TimeValue(CStr(dtFinishTime))) Mod 60) / 60 * CDbl(dclHourlyRate)))


        End If

    End Function

    ''' <summary>
    ''' Returns 0 for no warning. It returns 1 when the week's cost is at or above
    ''' SuperMonthlyWagesWarning but below SuperMonthlyWagesThreshold, and 2 at or above the
    ''' threshold. Employees younger than SuperAgeThreshold are warned only when the week's hours
    ''' also exceed SuperWeeklyHoursThreshold.
    ''' </summary>
    Public Function fnGetSuperWarningLevel(ByVal intEmployeeID As Integer, _
                                            ByVal intCurrentWeekTotalTime As Integer, _
                                            ByVal dclCurrentWeekTotalCost As Decimal, _
                                            ByVal oledbConn As OleDbConnection) As Integer

        Dim dclSuperRate As Decimal
        Dim dclWorkplaceMonthlyThreshold As Decimal
        Dim dclWorkplaceMonthlyWarning As Decimal
        Dim dclWorkplaceWeeklyThreshold As Decimal
        Dim intSuperAgeThreshold As Integer
        Dim intEmployeeAge As Integer
        Dim intSuperWarningLevel As Integer

        ' Values are read by position: SuperRate, SuperAgeThreshold, weekly hours, monthly
        ' threshold and monthly warning. The trailing second SuperRate is not read.
        Dim strSQL As String = "SELECT [SuperRate], " & _
                                            "[SuperAgeThreshold], " & _
                                            "[SuperWeeklyHoursThreshold], [SuperMonthlyWagesThreshold], [SuperMonthlyWagesWarning], " & _
                                            "[SuperRate] " & _
                                    "FROM [tblWorkplace] "

        Dim oledbCMD As New OleDbCommand(strSQL, oledbConn)
        Dim oledbDR As OleDbDataReader = oledbCMD.ExecuteReader

        oledbCMD.CommandText = strSQL

        ' Each row overwrites the previous one, so with several tblWorkplace rows the last one
        ' read wins. With no rows every threshold stays 0, and any cost of 0 or more then gives
        ' level 2.
        While oledbDR.Read()
            dclSuperRate = oledbDR.Item(0)
            intSuperAgeThreshold = oledbDR.Item(1)
            dclWorkplaceWeeklyThreshold = oledbDR.Item(2)
            dclWorkplaceMonthlyThreshold = oledbDR.Item(3)
            dclWorkplaceMonthlyWarning = oledbDR.Item(4)
        End While
        oledbDR.Close()
        oledbDR = Nothing

        ' fnGetEmployeeAge returns 99 when the employee is not found, which puts them in the
        ' at-or-above branch for any threshold up to 99.
        intEmployeeAge = fnGetEmployeeAge(intEmployeeID, oledbConn)

        ' intCurrentWeekTotalTime is in minutes. For example, 1,950 minutes is 32.5 hours, which
        ' exceeds a weekly threshold of 32.
        If intEmployeeAge < intSuperAgeThreshold Then
            ' Below the super age threshold a warning is only given
            ' if the weekly hours threshold is exceeded as well
            If (intCurrentWeekTotalTime / 60) > dclWorkplaceWeeklyThreshold Then
                ' Example: with a warning of 400 and a threshold of 450, a week costing 420 gives
                ' 1, 450 or more gives 2, and under 400 gives 0.
                If dclCurrentWeekTotalCost >= dclWorkplaceMonthlyWarning And _
                        dclCurrentWeekTotalCost < dclWorkplaceMonthlyThreshold Then
                    intSuperWarningLevel = 1
                ElseIf dclCurrentWeekTotalCost >= dclWorkplaceMonthlyThreshold Then
                    intSuperWarningLevel = 2
                End If

            End If


        Else

            If dclCurrentWeekTotalCost >= dclWorkplaceMonthlyWarning And _
                    dclCurrentWeekTotalCost < dclWorkplaceMonthlyThreshold Then
                intSuperWarningLevel = 1
            ElseIf dclCurrentWeekTotalCost >= dclWorkplaceMonthlyThreshold Then
                intSuperWarningLevel = 2
            End If

        End If

        Return intSuperWarningLevel
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''
    'fnGetEmployeeAge
    'This function takes an employee ID then returns
    'their current age based on the date of birth
    Public Function fnGetEmployeeAge(ByVal intEmployeeID As Integer, ByVal oledbconn As OleDbConnection) As Integer
        ' 99 is returned when no employee row matches.
        Dim intAge As Integer = 99

        ' Age is whole days since birth divided by 365 and truncated, so leap days are not allowed
        ' for. Someone born 18 years ago, with 4 leap days in between, reaches 18 at 6,570 days.
        ' That is four days before the 18th birthday.
        Dim strSQL As String = "SELECT format(Int(DateDiff('d',[tblEmployee].[DateofBirth],Date())/365), '#0') As [Age] FROM [tblEmployee] WHERE [EmployeeID] = " & intEmployeeID
        Dim oledbCMD As New OleDbCommand(strSQL, oledbconn)
        Dim oledbDR As OleDbDataReader = oledbCMD.ExecuteReader

        oledbCMD.CommandText = strSQL

        While oledbDR.Read()
            intAge = CInt(oledbDR.Item(0))
        End While
        oledbDR.Close()
        oledbDR = Nothing

        Return intAge

    End Function

    Public Function fnWorkplaceName(ByVal oledbconn As OleDbConnection) As String
        Dim strWorkplaceName As String

        Dim strSQL As String = ("SELECT [tblWorkplace].[Name] FROM [tblWorkplace] ")

        Dim oledbCMD As New OleDbCommand(strSQL, oledbconn)
        Dim oledbDR As OleDbDataReader = oledbCMD.ExecuteReader

        oledbCMD.CommandText = strSQL

        ' The last row wins, and with no rows the result is Nothing.
        While oledbDR.Read
            strWorkplaceName = oledbDR.Item(0)
        End While
        oledbDR.Close()
        oledbDR = Nothing

        Return strWorkplaceName

    End Function

    ' ************************************************************************************************************
    '   This function, very simply, returns the current
    '   super rate - useful for cost/profit projections.
    ' ************************************************************************************************************
    Public Function fnGetSuperRate(ByVal oleDBConn As OleDbConnection) As Decimal
        Dim dclSuperRate As Decimal

        Dim strSQL As String = "SELECT [SuperRate] FROM [tblWorkplace] "
        Dim oledbCMD As New OleDbCommand(strSQL, oleDBConn)
        Dim oledbDR As OleDbDataReader = oledbCMD.ExecuteReader

        oledbCMD.CommandText = strSQL

        ' The last row wins, and with no rows the result is 0.
        While oledbDR.Read
            dclSuperRate = CDec(oledbDR.Item(0))
        End While
        oledbDR.Close()
        oledbDR = Nothing

        Return dclSuperRate

    End Function

    ' ************************************************************************************************************
    '   This function just queries the publicholiday table
    '   for the given date - it is used to decide whether
    '   the public holiday penalty rate should be added.
    ' ************************************************************************************************************
    Public Function fnIsPublic(ByVal dtWeekDate As DateTime, ByVal oleDBConn As OleDbConnection) As Boolean
        Dim bPublicHoliday As Boolean

        ' Count(*) always returns one row, so the loop runs once. Two entries for the same date
        ' still count as a single holiday.
        Dim strSQL As String = "SELECT Count(*) FROM [tblPublicHoliday] WHERE [PublicHolidayDate] = " & Utils.fnMediumDate(CStr(dtWeekDate))
        Dim oledbCMD As New OleDbCommand(strSQL, oleDBConn)
        Dim oledbDR As OleDbDataReader = oledbCMD.ExecuteReader

        oledbCMD.CommandText = strSQL

        While oledbDR.Read()
            If oledbDR.Item(0) > 0 Then
                bPublicHoliday = True
            Else
                bPublicHoliday = False
            End If
        End While
        oledbDR.Close()
        oledbDR = Nothing

        Return bPublicHoliday

    End Function

    ' ******************************************************************************************************************************
    '   This function returns the workplace's public holiday penalty rate
    ' ******************************************************************************************************************************
    Public Function fnGetPenaltyPeriodRate(ByVal oleDBConn As OleDbConnection) As Decimal
        ' The value is a multiplier that fnCalcCost applies to the hourly rate. With no
        ' tblWorkPlace row it is 0, and holiday shifts there cost 0.
        Dim dclPenaltyPeriodRate As Decimal

        Dim strSQL As String = "SELECT [PublicHolidayPenaltyRate] FROM [tblWorkPlace] "
        Dim oledbCMD As New OleDbCommand(strSQL, oleDBConn)
        Dim oledbDR As OleDbDataReader = oledbCMD.ExecuteReader

        oledbCMD.CommandText = strSQL

        While oledbDR.Read
            dclPenaltyPeriodRate = CDec(oledbDR.Item(0))
        End While
        oledbDR.Close()
        oledbDR = Nothing

        Return dclPenaltyPeriodRate

    End Function

    ' ******************************************************************************************************************************
    '   This function returns the workplace's weekly sales estimate
    ' ******************************************************************************************************************************
    Public Function fnWeeklySalesEstimate(ByVal oleDBConn As OleDbConnection) As Decimal
        Dim decWeeklySalesEstimate As Decimal

        Dim strSQL As String = "SELECT [tblWorkplace].[WeeklySalesEstimate] FROM [tblWorkplace] "
        Dim oledbCMD As New OleDbCommand(strSQL, oleDBConn)
        Dim oledbDR As OleDbDataReader
        ' State 0 is ConnectionState.Closed. This is the only function here that opens the
        ' connection, and it leaves it open afterwards. The other reader functions expect an open
        ' connection.
        If oledbCMD.Connection.State = ConnectionState.Closed Then
            oledbCMD.Connection.Open()
        End If
        oledbDR = oledbCMD.ExecuteReader

        oledbCMD.CommandText = strSQL

        ' The last row wins, and with no rows the result is 0.
        While oledbDR.Read
            decWeeklySalesEstimate = CDec(oledbDR.Item(0))
        End While
        oledbDR.Close()
        oledbDR = Nothing

        Return decWeeklySalesEstimate

    End Function

    ' ************************************************************************************************************
    '   Returns the RosterTypeID of a roster type's name, or 0 when there is none.
    ' ************************************************************************************************************
    Public Function fnGetRosterTypexID(ByVal strRosterType As String, ByVal oleDBConn As OleDbConnection) As Integer
        Dim intRosterTypeID As Integer

        Dim oledbCMD As New OleDbCommand("SELECT [RosterTypeID] FROM [tblRosterType] WHERE [RosterType] = ?", oleDBConn)
        oledbCMD.Parameters.AddWithValue("@RosterType", strRosterType & "")
        Dim oledbDR As OleDbDataReader = oledbCMD.ExecuteReader

        If oledbDR.Read Then
            intRosterTypeID = oledbDR.Item(0)
        End If
        oledbDR.Close()

        Return intRosterTypeID

    End Function

End Module
