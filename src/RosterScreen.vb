Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.DateInterval
Imports System.Data.OleDb
Imports CrystalDecisions.Shared

Partial Public Class Roster
    Inherits System.Windows.Forms.Form

    Public Function fnCalcCost(ByVal intRosterTypeID As Integer, ByVal intEmployeeID As Integer, ByVal dtStartTime As Date, ByVal dtFinishTime As Date, ByVal dtRosterDate As Date, ByVal dclHourlyRate As Decimal) As Decimal

        Dim decCostInPenaltyPeriod As Decimal
        Dim blnIsPublic As Boolean
        Dim blnEligibleForBreak As Boolean
        Dim dclBreakHoursThreshold As Decimal
        Dim decBreakSize As Decimal
        Dim dsEmployeeDetails As New DataSet
        Dim dsPenaltyPeriods As New DataSet
        Dim dsBrkDetails As New DataSet
        Dim blnPenaltyPeriodsExist As Boolean
        Dim sSQL As String
        Dim intRow As Integer
        Dim dtTempStartTime As DateTime
        Dim dblPenaltyPeriodRate As Decimal
        Dim blnLoopDone As Boolean
        Dim decTotalHourlyRate As Decimal

        Try

            ' A shift from 00:00 to 00:00 costs nothing and returns before any query runs.
            If (TimeValue(dtStartTime) = "00:00") And (TimeValue(dtFinishTime) = "00:00") Then
                Return 0
            End If

            ' This is the public-holiday multiplier, read before the date is checked so both the
            ' shift and break sections can use it.
            dblPenaltyPeriodRate = fnGetPenaltyPeriodRate()
            blnIsPublic = fnIsPublic(dtRosterDate)

            sSQL = "SELECT [tblEmployee].[EligibleforBreak], [tblEmployee].[HourlyRate], [tblEmployee].[ShiftHours], " _
                   & "[tblEmployee].[EmploymentCategoryID], [tblEmploymentGroup].[RosterTypeID] FROM [tblEmploymentGroup] " _
                   & "INNER JOIN (tblEmployeeCategory INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID) ON " _
                   & "tblEmploymentGroup.EmploymentGroupID = tblEmployeeCategory.EmploymentGroupID WHERE [tblEmployee].[EmployeeID] = " _
                   & intEmployeeID

            ' Each query swaps in a fresh command on the same connection because the adapter fills
            ' from whatever SelectCommand it holds.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = sSQL
            oledbCMD.CommandType = CommandType.Text

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsEmployeeDetails)

            ' Rows(0) throws if the employee has no row; the Catch then shows the message and the
            ' function returns 0.
            blnEligibleForBreak = dsEmployeeDetails.Tables(0).Rows(0).Item("EligibleforBreak")

            ' Item(4) is the RosterTypeID of the employee's group. DayofWeek is matched against
            ' the weekday of the day before the roster date, taken Mod 7 as Setup stores it
            ' (Sunday 0 to Saturday 6): a Monday roster looks up 1 and a Sunday roster 0.
            sSQL = "SELECT [tblPenaltyPeriod].[PenaltyPeriodStart], [tblPenaltyPeriod].[PenaltyPeriodEnd], [tblPenaltyPeriod].[PenaltyPeriodRate] " _
                   & "FROM [tblPenaltyPeriod] WHERE [tblPenaltyPeriod].[RosterTypeID] = " _
                   & dsEmployeeDetails.Tables(0).Rows(0).Item(4) _
                   & " AND [tblPenaltyPeriod].[DayofWeek] = " _
                   & DatePart(DateInterval.Weekday, DateAdd(DateInterval.Day, -1, dtRosterDate)) Mod 7 _
                   & " ORDER BY [tblPenaltyPeriod].[PenaltyPeriodStart] ASC "

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = sSQL
            oledbCMD.CommandType = CommandType.Text

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsPenaltyPeriods)

            ' The ascending sort on PenaltyPeriodStart is required. The loops below walk periods
            ' in order and move the start cursor forward past each one.
            If dsPenaltyPeriods.Tables(0).Rows.Count > 0 Then
                blnPenaltyPeriodsExist = True
            End If

            sSQL = "SELECT [tblShiftHours].[BreakHoursThreshold], [tblShiftHours].[BreakSize] FROM [tblShiftHours] " _
                   & "WHERE [tblShiftHours].[ShiftHours] = " & dsEmployeeDetails.Tables(0).Rows(0).Item(2)

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = sSQL
            oledbCMD.CommandType = CommandType.Text

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsBrkDetails)
            If dsBrkDetails.Tables(0).Rows.Count > 0 Then
                ' Break settings are keyed by the employee's ShiftHours. With no matching row,
                ' threshold and size stay 0, so no break is deducted.
                dclBreakHoursThreshold = dsBrkDetails.Tables(0).Rows(0).Item("BreakHoursThreshold")
                decBreakSize = dsBrkDetails.Tables(0).Rows(0).Item("BreakSize")
            End If

            ' A size of 0 makes the break step exit early with the full shift cost.
            If blnEligibleForBreak = False Then
                decBreakSize = 0
            End If

            ' On a public holiday the whole shift is paid at the public multiplier times the
            ' hourly rate, and the day's penalty periods are ignored.
            If blnIsPublic Then
                'case public.
                'Regardless of penalty periods. Apply Public Penalty Rate. Do not split rows

                decTotalHourlyRate = fnCalcCost2(dtStartTime, dtFinishTime, dblPenaltyPeriodRate * dclHourlyRate)
                blnLoopDone = True

            ElseIf Not blnPenaltyPeriodsExist Then
                'case normal day - no penalty periods
                'apply unpenalised rates. Do not split rows
                decTotalHourlyRate = fnCalcCost2(dtStartTime, dtFinishTime, dclHourlyRate)
                blnLoopDone = True

            Else

                'Case: Normal day - penalty periods exist. Can be just one or multiple periods under one roster.

                'Loop through Penalty Periods for the day.  There should be at least one.
                ' Loop should take care of all conditions

                dtTempStartTime = TimeValue(dtStartTime)

                ' dtTempStartTime is the cursor for hours not yet costed. A finish of 00:00 means
                ' the shift ends at midnight, and a period end of 00:00 means the period runs to
                ' midnight.
                For intRow = 0 To dsPenaltyPeriods.Tables(0).Rows.Count - 1

                    'penalty applies at end of interval. Eg if Start is 18:30 and End is 20:00,
                    ' need to include 5 & 1/2 hours just before 20:00. Penalty applies for period 18:30 to 20:59.59 (or till just before 20:00)

                    If (TimeValue(dtFinishTime) <> "00:00") And (TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) <> "00:00") Then
                        'noncross midnight roster - allow up to 14:59 only
                        If TimeValue(dtFinishTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0)) Then
                            'Roster ends before begin of penalty period - no penalty
                            decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dtFinishTime, dclHourlyRate)
                            ' Because periods are sorted, a shift ending before this period starts
                            ' cannot reach any later one, so the rest is base rate.
                            blnLoopDone = True
                            Exit For
                        ElseIf TimeValue(dtTempStartTime) < TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) Then
                            'dtStartTime < end of penalty period - at least part of roster will be penalised
                            If (TimeValue(dtTempStartTime) >= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0))) And (TimeValue(dtFinishTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1))) Then
                                'roster starts after start of penalty period, ends before end of penalty period so all rate is penalised
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dtFinishTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2)) * dclHourlyRate
                                blnLoopDone = True
                                Exit For
                            ElseIf (TimeValue(dtTempStartTime) >= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0))) Then
                                'roster starts after begin of penalty period, but end is after end of penalty period
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1), CDec(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate))
                                ' Moving the cursor to the period end lets the next period, or the
                                ' fallback below, cost the remaining hours.
                                dtTempStartTime = dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)
                            ElseIf (TimeValue(dtTempStartTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0))) And (TimeValue(dtFinishTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1))) Then
                                'roster starts before begin of penalty period but ends before end of penalty period
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dclHourlyRate)
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dtFinishTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                                blnLoopDone = True
                                Exit For
                            Else
                                'roster starts before begin of penalty period and ends after end of penalty period
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dclHourlyRate)
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                                ' The base hours before the period and the period itself are both
                                ' costed, and the cursor moves to the period end.
                                dtTempStartTime = dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)
                            End If
                        End If

                    ElseIf (TimeValue(dtFinishTime) = "00:00") And (TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) <> "00:00") Then
                        'cross midnight roster - allow up to 23:59 only
                        If TimeValue(dtTempStartTime) < TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) Then
                            'cross midnight roster but dtStartTime < end of penalty period
                            If TimeValue(dtTempStartTime) >= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0)) Then
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                                dtTempStartTime = dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)
                            Else
                                ' This shift runs to midnight and starts before this period: base
                                ' hours up to the period start, then the full period at its rate.
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dclHourlyRate)
                                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                                dtTempStartTime = dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)
                            End If
                        Else
                            'cross midnight roster but dtStartTime >= end of penalty period
                        End If

                    ElseIf TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) = "00:00" Then
                        'cross midnight penalty period
                        If TimeValue(dtTempStartTime) >= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0)) Then
                            ' This period runs to midnight, so every remaining hour from the
                            ' cursor on is in the period.
                            decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dtFinishTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                            blnLoopDone = True
                        ElseIf (TimeValue(dtFinishTime) <> "00:00") And (TimeValue(dtFinishTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0))) Then
                            'Roster ends before begin of penalty period - no penalty
                            decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dtFinishTime, dclHourlyRate)
                            blnLoopDone = True
                            Exit For
                        Else
                            decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dclHourlyRate)
                            decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dtFinishTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                            blnLoopDone = True
                        End If
                    Else
                        'this option should never happen - ignore

                    End If


                Next

            End If

            ' This also costs the tail after the last period at base rate. Example: shift
            ' 14:00-22:00 with one period 18:00-20:00 gives 4 h base and 2 h penalised in the
            ' loop, then 2 h base here.
            If blnLoopDone = False Then
                'Could happen that no loop iteration was done due to some datetime anomaly
                ' In this case, calculate cost on unpenalised rate just in case
                decTotalHourlyRate = decTotalHourlyRate + fnCalcCost2(dtTempStartTime, dtFinishTime, dclHourlyRate)
            End If

            ' The return value is set before the break step. An early exit, or an exception in the
            ' break step, returns the full shift cost with no break deducted.
            fnCalcCost = decTotalHourlyRate

            ' now do break.
            If decBreakSize = 0 Or (DateDiff(Minute, TimeValue(dtStartTime), TimeValue(dtFinishTime)) + 1440) Mod 1440 - (dclBreakHoursThreshold * 60) <= 0 Then
                ' This exits when shift minutes minus threshold minutes is 0 or less. Example:
                ' threshold 5 on 09:00-14:00 gives 300 - 300 = 0, so there is no break. A shift
                ' ending at 00:00 counts its minutes to midnight, as the time columns do.
                Exit Function
            End If

            ' The break starts threshold hours after the shift start. Example: start 09:00 with
            ' threshold 5 gives 14:00.
            dtTempStartTime = DateAdd(Minute, dclBreakHoursThreshold * 60, TimeValue(dtStartTime))
            ' dtFinishTime is overwritten with the break end so the same rate logic below costs
            ' only the break window. Example: size 0.5 from 14:00 gives 14:30.
            dtFinishTime = DateAdd(Minute, decBreakSize * 60, dtTempStartTime)

            ' The break is costed with the same public, base and penalty rules as the shift, so
            ' the deduction matches what those minutes were charged.
            blnLoopDone = False
            If blnIsPublic Then
                decCostInPenaltyPeriod = fnCalcCost2(dtTempStartTime, dtFinishTime, dblPenaltyPeriodRate * dclHourlyRate)
                blnLoopDone = True

            ElseIf Not blnPenaltyPeriodsExist Then
                decCostInPenaltyPeriod = fnCalcCost2(dtTempStartTime, dtFinishTime, dclHourlyRate)
                blnLoopDone = True

            Else

                ' This loop uses the same period walk as the shift, over the break window only.
                For intRow = 0 To dsPenaltyPeriods.Tables(0).Rows.Count - 1

                    'penalty applies at end of interval. Eg if Start is 18:30 and End is 20:00,
                    ' need to include 5 & 1/2 hours just before 20:00. Penalty applies for period 18:30 to 20:59.59 (or till just before 20:00)

                    If (TimeValue(dtFinishTime) <> "00:00") And (TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) <> "00:00") Then
                        'noncross midnight roster - allow up to 14:59 only
                        If TimeValue(dtFinishTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0)) Then
                            decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dtFinishTime, dclHourlyRate)
                            blnLoopDone = True
                            Exit For

                        ElseIf TimeValue(dtTempStartTime) < TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) Then
                            'dtStartTime < end of penalty period - at least part of roster will be penalised
                            If (TimeValue(dtTempStartTime) >= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0))) And (TimeValue(dtFinishTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1))) Then
                                'roster starts after start of penalty period, ends before end of penalty period so all rate is penalised
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dtFinishTime, CDec(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2))) * dclHourlyRate
                                blnLoopDone = True
                                Exit For

                            ElseIf (TimeValue(dtTempStartTime) >= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0))) Then
                                'roster starts after begin of penalty period, but end is after end of penalty period
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1), (dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate))
                                dtTempStartTime = dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)

                            ElseIf (TimeValue(dtTempStartTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0))) And (TimeValue(dtFinishTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1))) Then
                                'roster starts before begin of penalty period but ends before end of penalty period
                                ' carry out penalised cost calc based on start time of penalty period
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dclHourlyRate)
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dtFinishTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                                blnLoopDone = True
                                Exit For

                            Else
                                'roster starts before begin of penalty period and ends after end of penalty period
                                ' carry out penalised cost calc based on start time of penalty period
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dclHourlyRate)
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                                dtTempStartTime = dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)
                            End If
                        End If


                    ElseIf (TimeValue(dtFinishTime) = "00:00") And (TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) <> "00:00") Then
                        'cross midnight roster - allow up to 23:59 only
                        If TimeValue(dtTempStartTime) < TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) Then
                            'cross midnight roster but dtStartTime < end of penalty period
                            If TimeValue(dtTempStartTime) >= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0)) Then
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                                dtTempStartTime = dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)
                            Else
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dclHourlyRate)
                                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1), dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                                dtTempStartTime = dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)
                            End If
                        Else
                            'cross midnight roster but dtStartTime >= end of penalty period
                        End If

                    ElseIf TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(1)) = "00:00" Then
                        'cross midnight penalty period
                        If TimeValue(dtTempStartTime) >= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0)) Then
                            decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dtFinishTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                            blnLoopDone = True
                        ElseIf (TimeValue(dtFinishTime) <> "00:00") And (TimeValue(dtFinishTime) <= TimeValue(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0))) Then
                            decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dtFinishTime, dclHourlyRate)
                            blnLoopDone = True
                            Exit For
                        Else
                            decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dclHourlyRate)
                            decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dsPenaltyPeriods.Tables(0).Rows(intRow).Item(0), dtFinishTime, dsPenaltyPeriods.Tables(0).Rows(intRow).Item(2) * dclHourlyRate)
                            blnLoopDone = True
                        End If
                    Else
                        'this option should never happen - ignore

                    End If

                Next

            End If

            ' Break minutes after the last period are at base rate, as for the shift.
            If blnLoopDone = False Then
                decCostInPenaltyPeriod = decCostInPenaltyPeriod + fnCalcCost2(dtTempStartTime, dtFinishTime, dclHourlyRate)
            End If

            ' The result is the shift cost less the cost of the break window.
            fnCalcCost = decTotalHourlyRate - decCostInPenaltyPeriod

        Catch exError As Exception

            ' Errors are reported to the user rather than rethrown. The caller gets 0 if the
            ' failure came before the shift was costed, and the undeducted shift cost if it came
            ' after.
            MessageBox.Show("A System Exception has occurred in routine - fnCalcCost" & _
                                        ": " & exError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

End Class
