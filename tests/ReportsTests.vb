Imports System.IO

''' <summary>
''' The Reports form from the main menu, on rosters entered as the Roster form writes them: Ann
''' (20.00 an hour, uniform 10.00, a half-hour break after 5 hours) works Tuesday 18:00-22:00
''' inside the 18:00-23:00 penalty period at 1.5, Wednesday 09:00-13:00 on a public holiday at 2.5
''' and Thursday 14:00-22:00 across that period with her break at 19:00; Bob (30.00, uniform 5.00,
''' a break only after 7 hours) works Friday 09:00-15:00. Week 0 starts Monday 2 March 2026, week 1
''' (Ann Monday 09:00-13:00) a week later, both in the accrual month March 2026; week 2, in April,
''' has no rosters.
''' </summary>
Public Class ReportsTests
    Inherits FormTest

    Private Shared Sub EnterRosters()
        Query("UPDATE tblWorkplace SET PublicHolidayPenaltyRate = 2.5; INSERT INTO tblRosterType VALUES (1, 'Retail');" &
              "INSERT INTO tblEmploymentGroup VALUES (1, 'Sales Floor', 1); INSERT INTO tblEmployeeCategory (EmploymentCategoryID, EmploymentGroupID) VALUES (1, 1);" &
              "INSERT INTO tblShiftHours VALUES (8, 5, 0.5), (10, 7, 1); INSERT INTO tblPublicHoliday VALUES ('2026-03-04 00:00:00', 'Holiday');" &
              "INSERT INTO tblEmployee (EmployeeID, Name, DateofBirth, AnniversaryDate, EligibleforBreak, EmploymentCategoryID, HourlyRate, ShiftHours, UniformAllowance, CurrentEmployee) VALUES " &
              "(1, 'Ann', '1990-01-01 00:00:00', '2020-01-01 00:00:00', 1, 1, 20, 8, 10, 1), (2, 'Bob', '1990-01-01 00:00:00', '2020-01-01 00:00:00', 1, 1, 30, 10, 5, 1);" &
              "INSERT INTO tblPenaltyPeriod (PenaltyPeriodStart, PenaltyPeriodEnd, PenaltyPeriodRate, RosterTypeID, DayofWeek) VALUES " &
              "('1899-12-30 18:00:00', '1899-12-30 23:00:00', 1.5, 1, 2), ('1899-12-30 18:00:00', '1899-12-30 23:00:00', 1.5, 1, 4);" &
              "INSERT INTO tblWeekNo VALUES (0, '2026-03-02 00:00:00', '202603', 'March 2026'), (1, '2026-03-09 00:00:00', '202603', 'March 2026'), (2, '2026-03-30 00:00:00', '202604', 'April 2026')")
        Week(1, 0, 20, "", "18:00-22:00", "09:00-13:00", "14:00-22:00", "", "", "")
        Week(2, 0, 30, "", "", "", "", "09:00-15:00", "", "")
        Week(1, 1, 20, "09:00-13:00", "", "", "", "", "", "")
        Week(2, 1, 30, "", "", "", "", "", "", "")
    End Sub

    ''' <summary>Seven tblRoster rows of an employee's week, a shift "hh:mm-hh:mm" or "" a day.</summary>
    Private Shared Sub Week(ByVal employee As Integer, ByVal weekNo As Integer, ByVal rate As Integer, ByVal ParamArray shifts() As String)
        For day As Integer = 0 To 6
            Dim times() As String = (shifts(day) & "00:00-00:00").Substring(0, 11).Split("-"c)
            Query(String.Format("INSERT INTO tblRoster (EmployeeID, WeekNo, WeekDaySequence, RosterDate, StartTime, FinishTime, HourlyRate) VALUES ({0}, {1}, {2}, '{3:yyyy-MM-dd} 00:00:00', '1899-12-30 {4}:00', '1899-12-30 {5}:00', {6})",
                                employee, weekNo, day + 1, #3/2/2026#.AddDays(7 * weekNo + day), times(0), times(1), rate))
        Next
    End Sub

    Private Function OpenReports() As Reports
        EnterRosters()
        File.Delete(Printer)
        Raise(Open(New frmMainMenu), "btnReports_Click")
        Return Child(Of Reports)()
    End Function

    ''' <summary>Picks a report in the tree and a week, previews and prints; returns the rows shown, checking each was printed.</summary>
    Private Function Run(Of T As CrystalDecisions.CrystalReports.Engine.ReportDocument)(ByVal form As Reports, ByVal report As Integer, Optional ByVal weekNo As Long = 0) As DataRow()
        form.tvReports.SelectedNode = form.tvReports.Nodes(0).Nodes(report)
        form.cboWeekNo.SelectedValue = weekNo
        Raise(form, "btnPrintPreview_Click")
        Raise(form, "btnPrintReport_Click")
        Dim shown() As DataRow = Assert.IsType(Of T)(form.crvReport.ReportSource).StandInData.Tables(0).Select()
        Assert.All(shown, Sub(r) Assert.Contains(String.Join(vbTab, r.ItemArray), File.ReadAllText(Printer)))
        Return shown
    End Function

    <Fact>
    Public Sub OpeningListsTheReportsWeekEndingsAndMonths()
        Dim form As Reports = OpenReports()
        Assert.Equal({"Weekly Cost Analysis", "Monthly Cost Analysis", "Employee Penalty Cost"}, form.tvReports.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal({"Sun, 05 Apr 2026", "Sun, 15 Mar 2026", "Sun, 08 Mar 2026"}, form.cboWeekNo.Items.Cast(Of DataRowView).Select(Function(r) r("WeekStartDate")))
        Assert.Equal({"April 2026", "March 2026"}, form.cboAccrualMonths.Items.Cast(Of DataRowView).Select(Function(r) r("AccrualMonthDesc")))
    End Sub

    <Fact>
    Public Sub WeeklyCostAnalysisSavesTheEstimateAndTotalsEachDay()
        Dim form As Reports = OpenReports()
        form.tvReports.SelectedNode = form.tvReports.Nodes(0).Nodes(0)
        form.txtWeeklySalesEstimate.Text = "$1,234.50"
        Dim row As DataRow = Run(Of rptWeeklyCostAnalysis)(form, 0).Single()
        Assert.Equal(1234.5D, REUtils.fnWeeklySalesEstimate(OpenConnection()))
        Assert.Equal("Retail", row("RosterType"))
        Assert.Equal({0D, 120D, 200D, 185D, 180D, 0D, 0D}, Enumerable.Range(1, 7).Select(Function(d) CDec(row("Day" & d & "TotalCost"))))
        Assert.Equal({0L, 240L, 240L, 450L, 360L, 0L, 0L}, Enumerable.Range(1, 7).Select(Function(d) CLng(row("Day" & d & "TotalTime"))))
        Assert.Equal(700D, row("TotalCost"))
    End Sub

    <Fact>
    Public Sub EmployeePenaltyCostGivesMinutesAndCostAtEachRate()
        Dim shown() As DataRow = Run(Of rptEmployeePenaltyCost)(OpenReports(), 2)
        Assert.Equal({"Ann 1 4 80", "Ann 1.5 7.5 225", "Ann 2.5 4 200", "Bob 1 6 180"}, shown.Select(Function(r) String.Format("{0} {1:0.##} {2:0.##} {3:0.##}", r("Name"), r("PenaltyRate"), r("PenaltyTotal"), r("Total"))))
    End Sub

    <Fact>
    Public Sub MonthlyCostAnalysisTotalsTheWeeksOfTheMonth()
        Dim form As Reports = OpenReports()
        form.cboAccrualMonths.SelectedValue = "202603"
        Dim shown() As DataRow = Run(Of rptMonthlyCostAnalysis)(form, 1)
        Assert.Equal({"0 700 37.681", "1 95 6.152"}, shown.Select(Function(r) r("WeekNo") & " " & CDec(r("TotalCost")) & " " & Math.Round(CDec(r("HolidayProvisionCost")), 3)))
    End Sub

    <Fact>
    Public Sub NoReportOrAWeekWithoutRostersIsRefused()
        Dim form As Reports = OpenReports()
        Raise(form, "btnPrintPreview_Click")
        Assert.True(Seen("Please select a report"))
        Run(Of rptEmployeePenaltyCost)(form, 2)
        For Each report As Integer In {0, 2}
            form.tvReports.SelectedNode = form.tvReports.Nodes(0).Nodes(report)
            form.cboWeekNo.SelectedValue = 2L
            Raise(form, "btnPrintPreview_Click")
            Raise(Open(New frmMainMenu), "btnReports_Click")
            form = Child(Of Reports)()
        Next
        form.tvReports.SelectedNode = form.tvReports.Nodes(0).Nodes(1)
        form.cboAccrualMonths.SelectedValue = "202604"
        Raise(form, "btnPrintPreview_Click")
        Assert.Equal({"Please select a report from the list", "No data returned !", "No data returned !", "No data returned !"}, Messages)
    End Sub

    ''' <summary>
    ''' Ann's shift on one day of week 2 (from Monday 16 March 2026) with Retail penalty periods for
    ''' that day given as "start end rate"; returns the day's cost in the weekly analysis, then Ann's
    ''' rows in the Employee Penalty Cost report as "rate hours total".
    ''' </summary>
    Private Function CostOfOneShift(ByVal day As Integer, ByVal shift As String, ByVal ParamArray periods() As String) As String()
        EnterRosters()
        For Each period As String In periods
            Dim times() As String = period.Split(" "c)
            Query(String.Format("INSERT INTO tblPenaltyPeriod (PenaltyPeriodStart, PenaltyPeriodEnd, PenaltyPeriodRate, RosterTypeID, DayofWeek) VALUES ('1899-12-30 {0}:00', '1899-12-30 {1}:00', {2}, 1, {3})", times(0), times(1), times(2), (day + 1) Mod 7))
        Next
        Dim shifts() As String = {"", "", "", "", "", "", ""}
        shifts(day) = shift
        Week(1, 2, 20, shifts)
        File.Delete(Printer)
        Raise(Open(New frmMainMenu), "btnReports_Click")
        Dim form As Reports = Child(Of Reports)()
        Dim cost As Decimal = Run(Of rptWeeklyCostAnalysis)(form, 0, 2).Single()("Day" & day + 1 & "TotalCost")
        Return {Math.Round(cost, 2).ToString()}.Concat(Run(Of rptEmployeePenaltyCost)(form, 2, 2).Select(Function(r) String.Format("{0:0.##} {1:0.##} {2:0.##}", r("PenaltyRate"), r("PenaltyTotal"), r("Total")))).ToArray()
    End Function

    <Fact>
    Public Sub ReportsApplySundayPenaltyPeriods()
        ' Sunday 09:00-17:00 doubled, less the break 14:00-14:30 at the same rate.
        Assert.Equal({"300", "2 7.5 300"}, CostOfOneShift(6, "09:00-17:00", "09:00 17:00 2"))
    End Sub

    <Fact>
    Public Sub ReportsPayAShiftEndingBeforeAPeriodToMidnightAtBase()
        Assert.Equal({"150", "1 7.5 150"}, CostOfOneShift(0, "09:00-17:00", "18:00 00:00 1.25"))
    End Sub

    <Fact>
    Public Sub ReportsPayAShiftToMidnightAtBaseAfterTheLastPeriod()
        Assert.Equal({"65", "1 2 40", "1.25 1 25"}, CostOfOneShift(5, "21:00-00:00", "20:00 22:00 1.25"))
    End Sub

    <Fact>
    Public Sub ReportsPayAShiftToMidnightInsideAPeriodToMidnightAtItsRate()
        Assert.Equal({"225", "1.5 7.5 225"}, CostOfOneShift(5, "16:00-00:00", "12:00 00:00 1.5"))
    End Sub

    <Fact>
    Public Sub ReportsTakeTheBreakOffAShiftEndingAtMidnight()
        Assert.Equal({"130", "1 6.5 130"}, CostOfOneShift(4, "17:00-00:00"))
    End Sub

    <Fact>
    Public Sub ReportsTakeOffABreakAfterTheLastPeriod()
        ' Monday 06:00-07:00 base, 07:00-09:00 at 1.25, 09:00-14:00 base, less the break 11:00-11:30 at base.
        Assert.Equal({"160", "1 5.5 110", "1.25 2 50"}, CostOfOneShift(0, "06:00-14:00", "07:00 09:00 1.25"))
    End Sub

    <Fact>
    Public Sub ReportsCountAShiftEndingBeforeALaterPeriodOnce()
        ' As on Monday, with Tuesday's 18:00-23:00 period after the shift.
        Assert.Equal({"160", "1 5.5 110", "1.25 2 50"}, CostOfOneShift(1, "06:00-14:00", "07:00 09:00 1.25"))
    End Sub

    <Fact>
    Public Sub ReportsDoNotChargeAShiftToMidnightForAPeriodEndedBeforeIt()
        ' Saturday 20:00-24:00 x1.5 at 20.00.
        Assert.Equal({"120", "1.5 4 120"}, CostOfOneShift(5, "20:00-00:00", "06:00 08:00 1.25", "12:00 00:00 1.5"))
    End Sub

    <Fact>
    Public Sub ReportsPayAShiftToMidnightForASecondPeriodEndingBeforeMidnight()
        ' Wednesday 15:00-16:00 x1.25, 16:00-19:00 and 22:00-24:00 base, 19:00-22:00 x1.5 less the break 20:00-20:30.
        Assert.Equal({"200", "1 5 100", "1.25 1 25", "1.5 2.5 75"}, CostOfOneShift(2, "15:00-00:00", "14:00 16:00 1.25", "19:00 22:00 1.5"))
    End Sub

    <Fact>
    Public Sub TheFirstPeriodCostingPaysThePeriodRateTimesTheHourlyRateOnTheRosterDay()
        EnterRosters()
        ' Ann's Tuesday 18:00-22:00 inside the 18:00-23:00 period: 4 hours x 1.5 x 20.00.
        Assert.Equal(120D, Math.Round(REUtils.savefnCalcCost(1, 1, #12/30/1899 6:00:00 PM#, #12/30/1899 10:00:00 PM#, #3/3/2026#, OpenConnection()), 2))
    End Sub

    <Fact>
    Public Sub ShiftsAndBreaksRunningToMidnightAddEveryPenaltyPeriod()
        EnterRosters()
        Query("INSERT INTO tblPenaltyPeriod (PenaltyPeriodStart, PenaltyPeriodEnd, PenaltyPeriodRate, RosterTypeID, DayofWeek) VALUES " &
              "('1899-12-30 23:00:00', '1899-12-30 23:40:00', 1.5, 1, 6), ('1899-12-30 23:40:00', '1899-12-30 23:50:00', 2, 1, 6)")
        ' 06:00-23:00 base 340, 23:00-23:40 at 1.5 20, 23:40-23:50 double 6.67, 23:50-24:00 base 3.33; less the break 11:00-11:30 at base.
        Assert.Equal(360D, Math.Round(REUtils.fnCalcCost(1, 1, #6:00:00 AM#, #12:00:00 AM#, #3/7/2026#, 20, OpenConnection()), 2))
        ' 113.33 less the break 23:30-24:00: 5 at 1.5, 6.67 double and 3.33 base.
        Assert.Equal(98.33D, Math.Round(REUtils.fnCalcCost(1, 1, #6:30:00 PM#, #11:45:00 PM#, #3/7/2026#, 20, OpenConnection()), 2))
    End Sub
End Class
