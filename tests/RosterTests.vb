Imports System.IO

''' <summary>
''' The Roster form as the main menu opens it: weeks, times, costs, super warnings, coverage and
''' print. Ann (20/h) and Bob (30/h) are current Retail employees, free every day but Saturday, with
''' a half-hour break after five hours; the roster commences on Monday 2 March 2026.
''' </summary>
Public Class RosterTests
    Inherits FormTest

    ''' <summary>
    ''' Every test starts from this fixture: a Monday commencement with WeekStartDay 1, so the first
    ''' week runs from Monday 2 to Sunday 8 March 2026. Public holidays pay 2.5 times the rate.
    ''' Super is judged against an age of 18, 30 weekly hours, and monthly wages of 400 for the
    ''' warning and 450 for the threshold, at 10%.
    ''' </summary>
    Public Sub New()
        Query("UPDATE tblWorkplace SET RosterCommencementDate = '2026-03-02 00:00:00', WeekStartDay = 1, PublicHolidayPenaltyRate = 2.5, " &
              "SuperAgeThreshold = 18, SuperWeeklyHoursThreshold = 30, SuperMonthlyWagesWarning = 400, SuperMonthlyWagesThreshold = 450, SuperRate = 10")
        ' Sales maps to Retail and Stores to Warehouse, and categories 1 and 2 sit under those
        ' groups, so an employee's category decides which roster type and tree node shows them.
        ' The single shift-hours row gives the 5-hour break threshold and half-hour break behind
        ' every deduction below.
        Query("INSERT INTO tblRosterType VALUES (1, 'Retail'); INSERT INTO tblRosterType VALUES (2, 'Warehouse');" &
              "INSERT INTO tblEmploymentGroup VALUES (1, 'Sales', 1); INSERT INTO tblEmploymentGroup VALUES (2, 'Stores', 2);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategoryID, EmploymentGroupID) VALUES (1, 1); INSERT INTO tblEmployeeCategory (EmploymentCategoryID, EmploymentGroupID) VALUES (2, 2);" &
              "INSERT INTO tblShiftHours VALUES (8, 5, 0.5)")
        ' Each string supplies EmployeeID, Name, HourlyRate, EmploymentCategoryID and
        ' CurrentEmployee, in that order. Cat (category 2) is the only Warehouse employee and Dan
        ' is not current, so a new week holds 3 employees times 7 days: 21 roster rows.
        For Each employee As String In {"1, 'Ann', 20, 1, 1", "2, 'Bob', 30, 1, 1", "3, 'Cat', 25, 2, 1", "4, 'Dan', 25, 1, 0"}
            ' Sunday to Friday are each marked available. Saturday gets only its BeforeAfter value
            ' and no SaturdayAvailable column, which is why a Saturday cell is refused later.
            ' Breaks are enabled and shift hours set to the 8 held in tblShiftHours.
            Query("INSERT INTO tblEmployee (EmployeeID, Name, HourlyRate, EmploymentCategoryID, CurrentEmployee, DateofBirth, AnniversaryDate, EligibleforBreak, ShiftHours, " &
                  "SundayAvailable, SundayBeforeAfter, MondayAvailable, MondayBeforeAfter, TuesdayAvailable, TuesdayBeforeAfter, WednesdayAvailable, WednesdayBeforeAfter, " &
                  "ThursdayAvailable, ThursdayBeforeAfter, FridayAvailable, FridayBeforeAfter, SaturdayBeforeAfter) VALUES (" & employee &
                  ", '1990-01-01 00:00:00', '2020-01-01 00:00:00', 1, 8, 1, 'Before', 1, 'Before', 1, 'Before', 1, 'Before', 1, 'Before', 1, 'Before', 'Before')")
        Next
    End Sub

    ''' <summary>Rows through the program's own connection: Query can't open the file while a form holds it.</summary>
    Private Shared Function Read(ByVal sql As String) As DataTable
        ' The connection comes back as Object, so the command and reader are reached late-bound.
        ' Tests also pass UPDATE statements here while a form is open; the reader then yields no
        ' rows and the empty table is thrown away.
        Dim connection As Object = OpenConnection()
        Dim command As Object = connection.CreateCommand()
        command.CommandText = sql
        Dim table As New DataTable
        ' DataTable.Load reads the reader to its end before the connection is closed, so the
        ' returned table no longer depends on it.
        table.Load(command.ExecuteReader())
        connection.Close()
        Return table
    End Function

    Private Function OpenRoster() As Roster
        ' Opens the Roster as a user would, through the main menu's button, and returns the child
        ' form that click created.
        Raise(Open(New frmMainMenu), "btnRoster_Click")
        Return Child(Of Roster)()
    End Function

    ''' <summary>Types a time into a cell as the grid commits it.</summary>
    Private Shared Sub Enter(ByVal form As Roster, ByVal row As Integer, ByVal column As Integer, ByVal time As Date)
        ' The current cell is moved first so that the assignment goes through the grid's editing
        ' of that cell, letting the form's checks accept or refuse the time as they would for a
        ' typed one.
        form.dgRosterType.CurrentCell = New DataGridCell(row, column)
        form.dgRosterType(row, column) = time
    End Sub

    Private Shared Function Shown(ByVal form As Roster) As DataView
        ' The DataSource is converted to DataView implicitly, so callers expect the grid to be
        ' bound to a view whose rows line up with the grid's rows by index.
        Return form.dgRosterType.DataSource
    End Function

    <Fact>
    Public Sub OpeningWithoutACommencementDateRefuses()
        ' With no commencement date the form must stop before any week is made, which the last
        ' assert checks through an empty tblWeekNo.
        Query("UPDATE tblWorkplace SET RosterCommencementDate = NULL")
        Raise(Open(New frmMainMenu), "btnRoster_Click")
        ' Pumps the message loop a few times so that anything posted by the click is processed
        ' before the checks run.
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
        Assert.True(Seen("The Commencement date has not been set. Cannot open Roster"))
        ' No Roster may remain among the main window's children.
        Assert.Empty(MainWindow.MdiChildren.OfType(Of Roster))
        Assert.Equal(0, Read("SELECT * FROM tblWeekNo").Rows.Count)
    End Sub

    <Fact>
    Public Sub OpeningMakesTheFirstWeekAndShowsIt()
        ' Opening with no weeks creates week 1 for the three current employees: 3 × 7 = 21 rows.
        Dim form As Roster = OpenRoster()
        Assert.Equal(21, Read("SELECT * FROM tblRoster WHERE WeekNo = 1").Rows.Count)
        ' The grid starts on Retail, so Cat (Warehouse) and Dan (not current) are absent.
        Assert.Equal({"Ann", "Bob"}, Shown(form).Cast(Of DataRowView).Select(Function(r) CStr(r("EmployeeName"))))
        ' Columns 2 to 15 hold the seven days' start and finish pairs, columns 2n and 2n+1 for day
        ' n; column 17 is headed Cost.
        Assert.Equal("Cost", form.dgRosterType.TableStyles(0).GridColumnStyles(17).HeaderText)
        ' The day labels follow WeekStartDay 1: day 1 is Monday 2/3 and day 7 is Sunday 8/3, in
        ' d/M form. With no times entered, the totals read 0hr 00m and $0.00.
        Assert.Equal({"Monday", "2/3", "Sunday", "8/3", "March 2026", "0hr 00m", "$0.00"}, {form.lblDay1.Text, form.lblday1Date.Text, form.lblDay7.Text, form.lblDay7Date.Text, form.lblAccrualMonth.Text, form.lblTotalTime1.Text, form.lblTotalCost7.Text})
        ' The first row of the weekly totals is Retail, the roster type with ID 1.
        Assert.Equal("Retail", CType(form.dgWeeklyTotals.DataSource, DataView)(0)("RosterType"))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub TheWeekButtonsComboAndTreeChooseWhatTheGridShows()
        Dim form As Roster = OpenRoster()
        ' New Roster adds week 2 and moves the screen to it: day 1 becomes Monday 9/3 and the
        ' combo shows that week's start.
        Raise(form, "btnNewRoster_Click")
        Assert.Equal({"9/3", "Mon, 09 Mar 2026"}, {form.lblday1Date.Text, form.cboWeekNo.Text})
        ' Each pair is a button and the day-1 date it must show. With two weeks, one step left and
        ' leftmost both reach 2/3, and one step right and rightmost both reach 9/3. The grid's
        ' WeekStartDate is checked too, so the labels and rows must move together.
        For Each move As String() In {({"btnLeftOne_Click", "2/3"}), ({"btnRightOne_Click", "9/3"}), ({"btnLeftMost_Click", "2/3"}), ({"btnRightMost_Click", "9/3"})}
            Raise(form, move(0))
            Assert.Equal(move(1), form.lblday1Date.Text)
            Assert.Equal(move(1), CDate(Shown(form)(0)("WeekStartDate")).ToString("d/M"))
        Next
        ' The rightmost button left week 2 on screen, so this 9:00 Monday start belongs to Ann in
        ' week 2.
        Enter(form, 0, 2, #9:00:00 AM#)
        ' Index 1 is week 1, so the combo lists the later week first. Choosing it must also save
        ' the pending week-2 entry, which the read of tblRoster below confirms.
        form.cboWeekNo.SelectedIndex = 1
        Assert.Equal({"2/3", "2/3", "Mon, 02 Mar 2026"}, {form.lblday1Date.Text, CDate(Shown(form)(0)("WeekStartDate")).ToString("d/M"), form.cboWeekNo.Text})
        Assert.Equal(#9:00:00 AM#, TimeValue(Read("SELECT StartTime FROM tblRoster WHERE WeekNo = 2 AND EmployeeID = 1 AND WeekDaySequence = 1").Rows(0)(0)))
        ' The second child of the first root node is Warehouse, whose only current employee is
        ' Cat.
        form.tvRosterTypes.SelectedNode = form.tvRosterTypes.Nodes(0).Nodes(1)
        Assert.Equal("Cat", Shown(form).Cast(Of DataRowView).Single()("EmployeeName"))
    End Sub

    <Fact>
    Public Sub TheWeeklyTotalsShowFromTheFirstRosterTypeClick()
        Dim form As Roster = OpenRoster()
        ' Selecting a roster type for the first time must fill the totals grid with one row per
        ' roster type, two here.
        form.tvRosterTypes.SelectedNode = form.tvRosterTypes.Nodes(0).Nodes(0)
        Assert.Equal(2, form.dgWeeklyTotals.VisibleRowCount)
    End Sub

    <Fact>
    Public Sub TheWeeklyTotalsShowEachRosterTypesCostToTheCent()
        Dim form As Roster = OpenRoster()
        ' Warehouse is chosen, so row 0 of the grid is Cat at 25.00 an hour.
        form.tvRosterTypes.SelectedNode = form.tvRosterTypes.Nodes(0).Nodes(1)
        ' Cat works 9:00 to 9:30 on Monday. Half an hour is under the break threshold, so it costs
        ' 0.5 × 25 = 12.50.
        Enter(form, 0, 2, #9:00:00 AM#)
        Enter(form, 0, 3, #9:30:00 AM#)
        ' Retail's sum of 0 comes first; Cat works half an hour for Warehouse at 25.00.
        form.tvRosterTypes.SelectedNode = form.tvRosterTypes.Nodes(0).Nodes(0)
        ' Column 0 of the totals grid is the roster type and column 2 its cost. The Warehouse
        ' figure must keep its half dollar.
        Assert.Equal({"Retail 0", "Warehouse 12.5"}, Enumerable.Range(0, 2).Select(Function(r) form.dgWeeklyTotals(r, 0) & " " & form.dgWeeklyTotals(r, 2)))
    End Sub

    <Fact>
    Public Sub TimesAreTypedAsHoursAndMinutesAndBadOnesRefused()
        Dim form As Roster = OpenRoster()
        ' The key and text handlers are driven directly on the Day1 start column's text box, with
        ' the current cell set first so they act on Ann's Monday start.
        form.dgRosterType.CurrentCell = New DataGridCell(0, 2)
        Dim box As DataGridTextBox = CType(form.dgRosterType.TableStyles(0).GridColumnStyles(2), DataGridTextBoxColumn).TextBox
        Dim typed As New KeyPressEventArgs("4"c)
        ' A leading 4 is swallowed (Handled is True), so it never reaches the box.
        [Call](form, "TimeKeyPress", box, typed)
        Assert.True(typed.Handled)
        ' With the caret after two digits, the text-changed handler appends the colon, turning 09
        ' into 09:.
        box.Text = "09"
        box.SelectionStart = 2
        [Call](form, "TimeTextChanged", box, EventArgs.Empty)
        Assert.Equal("09:", box.Text)
        ' A 13:00 finish with no start yet is taken without a message. The next three entries each
        ' add one message, in the order asserted: 9:15 is neither on the hour nor the half hour,
        ' 14:00 starts after the 13:00 finish, and column 12 is Ann's Saturday start, a day she is
        ' not available.
        Enter(form, 0, 3, #1:00:00 PM#)
        Enter(form, 0, 2, #9:15:00 AM#)
        Enter(form, 0, 2, #2:00:00 PM#)
        Enter(form, 0, 12, #10:00:00 AM#)
        Assert.Equal({"The Time must be entered as the hour or half hour", "The Start Time must be before the Finish Time", "Ann is not available "}, Messages)
        ' Refused times leave both the Monday and Saturday starts at midnight, hour 0.
        Assert.Equal({0, 0}, {CDate(Shown(form)(0)("Day1StartTime")).Hour, CDate(Shown(form)(0)("Day6StartTime")).Hour})
    End Sub

    <Fact>
    Public Sub AcceptedTimesCostTheRowTotalsAndSuperLevelAtEachEmployeesRate()
        Dim form As Roster = OpenRoster()
        ' Fills columns 2, 4, 6 and 8 (Monday to Thursday) for Ann and Bob with 9:00 to 14:00.
        ' Exactly five hours does not pass the break threshold, so each shift counts a full 300
        ' minutes and the week comes to 20 hours.
        For column As Integer = 2 To 8 Step 2
            For row As Integer = 0 To 1
                Enter(form, row, column, #9:00:00 AM#)
                Enter(form, row, column + 1, #2:00:00 PM#)
            Next
        Next
        ' Twenty hours: Ann's $400 reaches the super warning, Bob's $600 the threshold and 10% super.
        Assert.Equal({"20hr 00m", "400", "20hr 00m", "660"}, {Shown(form)(0)("TotalTime"), CStr(Shown(form)(0)("TotalCost")), Shown(form)(1)("TotalTime"), CStr(Shown(form)(1)("TotalCost"))})
        ' Monday alone holds two five-hour shifts: 10 hours, costing 5 × 20 + 5 × 30 = $250.00.
        Assert.Equal({"10hr 00m", "$250.00"}, {form.lblTotalTime1.Text, form.lblTotalCost1.Text})
        ' Retail's weekly total adds Ann's 400 to Bob's 660, which includes his 10% super: 1060.
        Assert.Equal(1060D, CType(form.dgWeeklyTotals.DataSource, DataView)(0)("WeeklyTotalCost"))
        ' The arguments name row 0 (Ann) and row 1 (Bob). The handler writes each level back into
        ' its argument object, which the assert then reads.
        Dim ann As New DataGridEnableEventArgs(0, 0, True, 0, False, False, False), bob As New DataGridEnableEventArgs(1, 0, True, 0, False, False, False)
        form.SetSuperValues(Nothing, ann)
        form.SetSuperValues(Nothing, bob)
        ' Ann's 400 equals the warning amount (level 1), and Bob's 600 passes the 450 threshold
        ' (level 2).
        Assert.Equal({1, 2}, {ann.SuperWarningLevel, bob.SuperWarningLevel})
    End Sub

    <Fact>
    Public Sub UnavailableLeaveAndHolidayCellsAreMarked()
        ' Bob is on leave for Tuesday 3 March only, and Wednesday 4 March is a public holiday.
        Query("INSERT INTO tblEmployeeAnnualLeave (EmployeeID, LeaveStartDate, LeaveEndDate) VALUES (2, '2026-03-03 00:00:00', '2026-03-03 00:00:00');" &
              "INSERT INTO tblPublicHoliday VALUES ('2026-03-04 00:00:00', 'Holiday')")
        Dim form As Roster = OpenRoster()
        ' Each argument names a row and a column, with row 0 Ann and row 1 Bob. The three cells
        ' are a Saturday Ann cannot work, Bob's Tuesday leave day and the Wednesday holiday.
        Dim saturday As New DataGridEnableEventArgs(0, 11, True, 0, False, False, False)
        Dim leave As New DataGridEnableEventArgs(1, 3, True, 0, False, False, False)
        Dim holiday As New DataGridEnableEventArgs(1, 5, True, 0, False, False, False)
        ' Both handlers run on every cell, each setting its own flags in the shared argument
        ' object.
        For Each cell As DataGridEnableEventArgs In {saturday, leave, holiday}
            form.SetEnableValues(Nothing, cell)
            form.PublicHoliday(Nothing, cell)
        Next
        ' An unavailable day is disabled and carries neither flag.
        Assert.Equal({False, False, False}, {saturday.EnableValue, saturday.EmployeeLeave, saturday.PublicHoliday})
        ' Leave and holidays leave the cell enabled, and only the matching flag is raised.
        Assert.Equal({True, True, False}, {leave.EnableValue, leave.EmployeeLeave, leave.PublicHoliday})
        Assert.Equal({True, False, True}, {holiday.EnableValue, holiday.EmployeeLeave, holiday.PublicHoliday})
    End Sub

    <Fact>
    Public Sub CloseSavesCancelAsksAndDiscardsRefreshReloads()
        Dim form As Roster = OpenRoster()
        Enter(form, 0, 2, #9:00:00 AM#)
        ' Two answers are queued for two prompts. The first Cancel is answered No and keeps the
        ' form; the second is answered Yes and discards the entry.
        Answer("No", "Yes")
        Raise(form, "btnCancel_Click")
        Assert.False(form.IsDisposed)
        Raise(form, "btnCancel_Click")
        Assert.True(form.IsDisposed)
        ' Discarding leaves every stored start at midnight on the 1899-12-30 base date that
        ' time-only values are stored on, so no row has another time.
        Assert.Equal(0, Read("SELECT * FROM tblRoster WHERE StartTime <> '1899-12-30 00:00:00'").Rows.Count)
        form = OpenRoster()
        Enter(form, 0, 2, #9:00:00 AM#)
        ' Close saves the 9:00 start without any queued answer.
        Raise(form, "btnClose_Click")
        Assert.True(form.IsDisposed)
        Assert.Equal(#9:00:00 AM#, TimeValue(Read("SELECT StartTime FROM tblRoster WHERE EmployeeID = 1 AND WeekDaySequence = 1").Rows(0)(0)))
        form = OpenRoster()
        ' The row is changed underneath the open form, and Refresh must reload it and show 10:00.
        Read("UPDATE tblRoster SET StartTime = '1899-12-30 10:00:00' WHERE EmployeeID = 1 AND WeekDaySequence = 1")
        Raise(form, "btnRefresh_Click")
        Assert.Equal(10, CDate(Shown(form)(0)("Day1StartTime")).Hour)
    End Sub

    <Fact>
    Public Sub NewRosterAndFromLatestWeekAddTheNextWeek()
        Dim form As Roster = OpenRoster()
        ' Each read of this query returns a week's row count, earliest date and latest start time,
        ' compared as strings.
        Dim week As String = "SELECT Count(*), Min(RosterDate), Max(StartTime) FROM tblRoster WHERE WeekNo = "
        Enter(form, 0, 2, #8:00:00 AM#)
        ' Week 2 starts on 9 March with 21 blank rows, so Ann's 8:00 in week 1 is not carried
        ' over.
        Raise(form, "btnNewRoster_Click")
        Assert.Equal({"21", "2026-03-09 00:00:00", "1899-12-30 00:00:00"}, Read(week & "2").Rows(0).ItemArray.Select(Function(v) CStr(v)))
        Enter(form, 0, 2, #9:00:00 AM#)
        ' Moves back to week 1 after typing 9:00 into week 2.
        Raise(form, "btnLeftOne_Click")
        ' From Latest copies the latest week (week 2) rather than the one on screen. Week 3
        ' therefore starts on 16 March with a 9:00 start, and the screen jumps to it.
        Raise(form, "btnRosterFromLastWeek_Click")
        Assert.Equal({"21", "2026-03-16 00:00:00", "1899-12-30 09:00:00"}, Read(week & "3").Rows(0).ItemArray.Select(Function(v) CStr(v)))
        Assert.Equal({"16/3", "9"}, {form.lblday1Date.Text, CStr(CDate(Shown(form)(0)("Day1StartTime")).Hour)})
        ' Bob's 10:00 start is typed into week 3 on screen before the next copy.
        Enter(form, 1, 2, #10:00:00 AM#)
        Raise(form, "btnRosterFromLastWeek_Click")
        ' The times typed on screen are saved to their week before the weeks are refilled, and From Latest copies them.
        Assert.Equal({"1899-12-30 08:00:00", "1899-12-30 10:00:00", "1899-12-30 10:00:00"}, {"1", "3", "4"}.Select(Function(n) CStr(Read(week & n).Rows(0)(2))))
    End Sub

    <Fact>
    Public Sub FromLatestAddsNoWeekWhenTheLatestWeekHasNoRoster()
        ' With no current employees, week 1 gets no roster rows.
        Query("UPDATE tblEmployee SET CurrentEmployee = 0")
        Dim form As Roster = OpenRoster()
        ' With nothing to copy, neither press adds a week, and the current week number stays 1.
        Raise(form, "btnRosterFromLastWeek_Click")
        Raise(form, "btnRosterFromLastWeek_Click")
        Assert.Equal(1, Read("SELECT * FROM tblWeekNo").Rows.Count)
        Assert.Equal(1, Roster.intCurrentWeekNo)
    End Sub

    <Fact>
    Public Sub NewRosterAndFromLatestKeepAFractionalRateUnderADecimalComma()
        ' Ann's rate becomes 20.5, the lowest of the three current rates, so Min(HourlyRate) picks
        ' it out in each week.
        Query("UPDATE tblEmployee SET HourlyRate = 20.5 WHERE EmployeeID = 1")
        Dim form As Roster = OpenRoster()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' German formatting writes 20.5 as 20,5, yet both new weeks must still store 20.5.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Raise(form, "btnNewRoster_Click")
            Raise(form, "btnRosterFromLastWeek_Click")
        Finally
            ' The thread culture is restored even when a click throws, so later tests do not run
            ' under a decimal comma.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal({"21 20.5", "21 20.5"}, {"2", "3"}.Select(Function(n) String.Join(" ", Read("SELECT Count(*), Min(HourlyRate) FROM tblRoster WHERE WeekNo = " & n).Rows(0).ItemArray.Select(Function(v) CStr(v)))))
    End Sub

    <Fact>
    Public Sub ANewWeeksAccrualMonthIsListedUnderItsOwnName()
        ' 18 May 2026 is a Monday, so the first week begins there and the new week begins on 25
        ' May.
        Query("UPDATE tblWorkplace SET RosterCommencementDate = '2026-05-18 00:00:00'")
        Raise(OpenRoster(), "btnNewRoster_Click")
        ' The week from 25 May accrues to June, the month of 1 June.
        Raise(Open(New frmMainMenu), "btnReports_Click")
        ' The Reports combo lists the later accrual month first: June for the new week, then May
        ' for the first week.
        Assert.Equal({"June 2026", "May 2026"}, Child(Of Reports)().cboAccrualMonths.Items.Cast(Of DataRowView).Select(Function(r) r("AccrualMonthDesc")))
    End Sub

    <Fact>
    Public Sub TheGridTakesClicksAndTypingAfterNewRoster()
        Dim form As Roster = OpenRoster()
        Raise(form, "btnNewRoster_Click")
        ' The text box is filled after clicking Bob's Monday start (row 1, column 2). Clicking
        ' Ann's row then commits it, and the value must land on Bob's row, not Ann's.
        ClickGrid(form.dgRosterType, 1, 2)
        CType(form.dgRosterType.TableStyles(0).GridColumnStyles(2), DataGridTextBoxColumn).TextBox.Text = "09:00"
        ClickGrid(form.dgRosterType, 0, 2)
        Assert.Equal({0, 9}, {CDate(Shown(form)(0)("Day1StartTime")).Hour, CDate(Shown(form)(1)("Day1StartTime")).Hour})
        ' Column -1 clicks the row header, selecting Bob's row for the double-click.
        ClickGrid(form.dgRosterType, 1, -1)
        Raise(form, "dgRosterType_DoubleClick")
        Assert.Equal("Bob", Child(Of EmployeeDetail)().txtName.Text)
    End Sub

    <Fact>
    Public Sub PrintAndRefreshTakeTheWeekOnScreen()
        ' The print file is removed first so the assert sees only this test's output.
        File.Delete(Printer)
        Dim form As Roster = OpenRoster()
        Raise(form, "btnNewRoster_Click")
        ' Back on week 1, so the print must carry 2 March rather than the newer week.
        Raise(form, "btnLeftOne_Click")
        Raise(form, "btnPrintRoster_Click")
        Assert.Contains("3/2/2026 12:00:00 AM" & vbTab & "Retail" & vbTab & "Ann", File.ReadAllText(Printer))
        Raise(form, "btnRefresh_Click")
        ' Refresh keeps the week on screen rather than moving to the latest one.
        Assert.Equal({"2/3", "2/3"}, {form.lblday1Date.Text, CDate(Shown(form)(0)("WeekStartDate")).ToString("d/M")})
    End Sub

    <Fact>
    Public Sub ClickingADayNameShowsThatDaysCoverage()
        ' WeekStartDay is set to 0 while the commencement stays on a Monday, so the expected
        ' caption reads the day label rather than naming the day.
        Query("UPDATE tblWorkplace SET WeekStartDay = 0")
        Dim form As Roster = OpenRoster()
        ' Ann works 9:00 to 13:00 on the first day.
        Enter(form, 0, 2, #9:00:00 AM#)
        Enter(form, 0, 3, #1:00:00 PM#)
        Raise(form, "lblDay1_Click")
        Dim coverage As RosterCoverage = Application.OpenForms.OfType(Of RosterCoverage).Single()
        Assert.Equal("Roster Coverage for " & form.lblDay1.Text & " 02 Mar 2026", coverage.Text)
        Dim slots As DataView = coverage.dgRosterCoverage.DataSource
        Assert.Equal({"Ann", "Bob"}, slots.Cast(Of DataRowView).Select(Function(r) CStr(r("Name"))))
        ' Slots inside Ann's shift hold "-" and those outside it a space. Bob has no shift, so his
        ' slot is blank.
        Assert.Equal({" ", "-", "-", " "}, {slots(0)("83"), slots(0)("90"), slots(0)("123"), slots(0)("130")})
        Assert.Equal(" ", slots(1)("90"))
        ' The coverage form is separate from the Roster and is closed here.
        coverage.Close()
    End Sub

    <Fact>
    Public Sub ACoverageGridPaintsAnEmptyCell()
        ' The table name matches the style's MappingName below, so the colored column is the one
        ' that paints.
        Dim table As New DataTable("Table")
        table.Columns.Add("00")
        table.Rows.Add("-")
        ' The DBNull row is the empty cell the column must paint without throwing. The test passes
        ' when DrawToBitmap returns.
        table.Rows.Add(DBNull.Value)
        Dim grid As New DataGrid With {.Width = 200, .Height = 100, .DataSource = table.DefaultView}
        ' The grid is placed on an opened form so it has a handle to draw from.
        Open(New Form).Controls.Add(grid)
        Dim style As New DataGridTableStyle With {.MappingName = "Table"}
        style.GridColumnStyles.Add(New ColoredTextBoxColumn With {.MappingName = "00"})
        grid.TableStyles.Add(style)
        Using picture As New Bitmap(200, 100)
            grid.DrawToBitmap(picture, New Rectangle(0, 0, 200, 100))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickingARowOpensThatEmployee()
        Dim form As Roster = OpenRoster()
        ' Row 1 is Bob, so the double-click must open his details.
        form.dgRosterType.CurrentRowIndex = 1
        Raise(form, "dgRosterType_DoubleClick")
        Assert.Equal("Bob", Child(Of EmployeeDetail)().txtName.Text)
    End Sub

    <Fact>
    Public Sub PrintSendsTheWeekToTheViewerAndPrinter()
        File.Delete(Printer)
        Dim form As Roster = OpenRoster()
        ' Bob's 9:00 Monday start gives the print a time that is not blank.
        Enter(form, 1, 2, #9:00:00 AM#)
        Raise(form, "btnPrintRoster_Click")
        ' The report is bound to the form's viewer, and the Printer file also names it.
        Assert.IsType(Of rptWeeklyRoster)(form.crvReport.ReportSource)
        Dim printed As String = File.ReadAllText(Printer)
        Assert.Contains("rptWeeklyRoster", printed)
        ' Times print on the 1899-12-30 base date in month/day/year form.
        Assert.Contains("Retail" & vbTab & "Bob" & vbTab & "12/30/1899 9:00:00 AM", printed)
    End Sub

    <Fact>
    Public Sub BreaksAreDeductedFromShiftsOverTheThreshold()
        Dim form As Roster = OpenRoster()
        ' 9:00 to 15:00 is 360 minutes, over the 5-hour threshold, so the half-hour break leaves
        ' 330; 9:00 to 14:00 is exactly 300 and keeps all of it. At 20 an hour these cost 330/60 ×
        ' 20 = 110 and 100.
        Assert.Equal({330, 300}, {form.fnCalcTime(1, #9:00:00 AM#, #3:00:00 PM#), form.fnCalcTime(1, #9:00:00 AM#, #2:00:00 PM#)})
        Assert.Equal({110D, 100D}, {form.fnCalcCost(1, 1, #9:00:00 AM#, #3:00:00 PM#, #3/2/2026#, 20), form.fnCalcCost(1, 1, #9:00:00 AM#, #2:00:00 PM#, #3/2/2026#, 20)})
        ' The update goes through Read because the form holds the file. With breaks off, the same
        ' six hours count 360 minutes and cost 120.
        Read("UPDATE tblEmployee SET EligibleforBreak = 0")
        Assert.Equal({360D, 120D}, {CDec(form.fnCalcTime(1, #9:00:00 AM#, #3:00:00 PM#)), form.fnCalcCost(1, 1, #9:00:00 AM#, #3:00:00 PM#, #3/2/2026#, 20)})
    End Sub

    <Fact>
    Public Sub ShiftsArePaidAtPenaltyAndHolidayRates()
        ' DayofWeek is the weekday of the day before the shift: 1 for Monday 2 March 2026, 2 for Tuesday and so on.
        Query("INSERT INTO tblPenaltyPeriod (RosterTypeID, DayofWeek, PenaltyPeriodStart, PenaltyPeriodEnd, PenaltyPeriodRate) VALUES " &
              "(1, 1, '1899-12-30 20:00:00', '1899-12-30 22:00:00', 2), (1, 2, '1899-12-30 22:00:00', '1899-12-30 00:00:00', 2), " &
              "(1, 3, '1899-12-30 18:00:00', '1899-12-30 20:00:00', 1.5), (1, 4, '1899-12-30 00:00:00', '1899-12-30 23:00:00', 3);" &
              "INSERT INTO tblPublicHoliday VALUES ('2026-03-05 00:00:00', 'Holiday')")
        ' The asserts below work out at 20 an hour, with each break five hours after the start.
        ' Monday: 60 + 80 + 40 = 180, less 10, gives 170. Tuesday has no break: 40 + 40 = 80.
        ' Wednesday: 80 + 60 + 40 = 180, less 15 at 30 an hour, gives 165. Thursday: 4 × 20 × 2.5
        ' = 200.
        Dim form As Roster = OpenRoster()
        ' Monday to midnight: 17-20 base, 20-22 double, 22-24 base, less the break 22:00-22:30 at base.
        Assert.Equal(170D, form.fnCalcCost(1, 1, #5:00:00 PM#, #12:00:00 AM#, #3/2/2026#, 20))
        ' Tuesday's period runs to midnight: 20-22 base, 22-23 double.
        Assert.Equal(80D, form.fnCalcCost(1, 1, #8:00:00 PM#, #11:00:00 PM#, #3/3/2026#, 20))
        ' Wednesday 14-22: 4h base, 2h at 1.5, 2h base, less the break at 19:00-19:30 at 1.5.
        Assert.Equal(165D, form.fnCalcCost(1, 1, #2:00:00 PM#, #10:00:00 PM#, #3/4/2026#, 20))
        ' Thursday is a public holiday: 2.5 times the rate, whatever its penalty periods.
        Assert.Equal(200D, form.fnCalcCost(1, 1, #9:00:00 AM#, #1:00:00 PM#, #3/5/2026#, 20))
    End Sub

    <Fact>
    Public Sub ABreakEndingAtMidnightDeductsEveryPeriodItSpans()
        Query("INSERT INTO tblPenaltyPeriod (RosterTypeID, DayofWeek, PenaltyPeriodStart, PenaltyPeriodEnd, PenaltyPeriodRate) VALUES " &
              "(1, 5, '1899-12-30 23:00:00', '1899-12-30 23:40:00', 2), (1, 5, '1899-12-30 23:40:00', '1899-12-30 23:50:00', 3)")
        ' The periods give 90 + 26.67 + 5 = 121.67, and the break removes 6.67 + 10 + 3.33 = 20,
        ' leaving 101.67. Rounding to cents makes the thirds comparable.
        Dim form As Roster = OpenRoster()
        ' 18:30-23:00 base 90, 23:00-23:40 double 26.67, 23:40-23:45 triple 5; less the break 23:30-24:00: 6.67 double, 10 triple and 3.33 base.
        Assert.Equal(101.67D, Math.Round(form.fnCalcCost(1, 1, #6:30:00 PM#, #11:45:00 PM#, #3/6/2026#, 20), 2))
    End Sub

    ''' <summary>Adds a Retail penalty period: day (Sunday 0 to Saturday 6), start, end and rate.</summary>
    Private Shared Sub Period(ByVal day As Integer, ByVal start As String, ByVal finish As String, ByVal rate As Decimal)
        ' Times are written after the 1899-12-30 base date with seconds added, so "09:00" becomes
        ' 1899-12-30 09:00:00. The roster type is always 1, Retail.
        Query(String.Format("INSERT INTO tblPenaltyPeriod (RosterTypeID, DayofWeek, PenaltyPeriodStart, PenaltyPeriodEnd, PenaltyPeriodRate) VALUES (1, {0}, '1899-12-30 {1}:00', '1899-12-30 {2}:00', {3})", day, start, finish, rate))
    End Sub

    <Fact>
    Public Sub SundayPenaltyPeriodsApply()
        ' Eight hours at 60 is 480, and the half hour at 60 is 30, giving 450.
        Period(0, "09:00", "17:00", 2)
        ' Sunday 8 March at 30.00 doubled: 480, less the break 14:00-14:30 at the same rate.
        Assert.Equal(450D, OpenRoster().fnCalcCost(1, 2, #9:00:00 AM#, #5:00:00 PM#, #3/8/2026#, 30))
    End Sub

    <Fact>
    Public Sub AShiftEndingBeforeAPeriodToMidnightIsPaidAtBase()
        ' Monday's period starts at 18:00, after the 17:00 finish. Eight hours at 20 is 160, less
        ' 10 for the break, giving 150.
        Period(1, "18:00", "00:00", 1.25)
        Assert.Equal(150D, OpenRoster().fnCalcCost(1, 1, #9:00:00 AM#, #5:00:00 PM#, #3/2/2026#, 20))
    End Sub

    <Fact>
    Public Sub AShiftToMidnightStartingInTheLastPeriodIsPaidAtBaseAfterIt()
        ' 21:00 to midnight is 3 hours, under the break threshold, so nothing is deducted. 28.13 ×
        ' 1.25 = 35.1625 and 2 × 28.13 = 56.26 sum to 91.4225, which rounds to 91.42.
        Period(6, "20:00", "22:00", 1.25)
        ' Saturday 21:00-22:00 at 1.25 is 35.16, then 22:00-24:00 at base 56.26.
        Assert.Equal(91.42D, Math.Round(OpenRoster().fnCalcCost(1, 1, #9:00:00 PM#, #12:00:00 AM#, #3/7/2026#, 28.13D), 2))
    End Sub

    <Fact>
    Public Sub AShiftToMidnightInsideAPeriodToMidnightIsPaidAtItsRate()
        ' Eight hours at 20 × 1.5 = 30 is 240. The break at 21:00, five hours in, takes 15,
        ' leaving 225.
        Period(6, "12:00", "00:00", 1.5)
        ' Saturday 16:00-24:00 at 30.00 is 240, less the break 21:00-21:30 at 30.00.
        Assert.Equal(225D, OpenRoster().fnCalcCost(1, 1, #4:00:00 PM#, #12:00:00 AM#, #3/7/2026#, 20))
    End Sub

    <Fact>
    Public Sub AShiftToMidnightIsNotChargedForAPeriodEndedBeforeIt()
        ' The morning period ends long before 20:00 and must add nothing. Four hours need no
        ' break, so the cost is 4 × 18.75 × 1.5 = 112.5.
        Period(6, "06:00", "08:00", 1.25)
        Period(6, "12:00", "00:00", 1.5)
        ' Saturday 20:00-24:00 at 18.75 x1.5.
        Assert.Equal(112.5D, OpenRoster().fnCalcCost(1, 1, #8:00:00 PM#, #12:00:00 AM#, #3/7/2026#, 18.75D))
    End Sub

    <Fact>
    Public Sub AShiftToMidnightPaysASecondPeriodEndingBeforeMidnight()
        Period(2, "14:00", "16:00", 1.25)
        Period(2, "19:00", "22:00", 1.5)
        ' A threshold of 4 and a quarter-hour break put the break at 19:00, inside the x1.5
        ' period. 30 + 72 + 108 + 48 = 258, less 0.25 × 36 = 9, gives 249.
        Query("UPDATE tblShiftHours SET BreakHoursThreshold = 4, BreakSize = 0.25")
        ' Tuesday 15:00-24:00 at 24.00: 30 at x1.25, 120 base, 108 at x1.5, less the break 19:00-19:15 at x1.5.
        Assert.Equal(249D, OpenRoster().fnCalcCost(1, 1, #3:00:00 PM#, #12:00:00 AM#, #3/3/2026#, 24))
    End Sub

    <Fact>
    Public Sub TheBreakComesOffAShiftEndingAtMidnight()
        Dim form As Roster = OpenRoster()
        ' 17:00 to midnight is 420 minutes; less the half-hour break that leaves 390, which costs
        ' 130 at 20 an hour.
        Assert.Equal({130D, 390D}, {form.fnCalcCost(1, 1, #5:00:00 PM#, #12:00:00 AM#, #3/6/2026#, 20), CDec(form.fnCalcTime(1, #5:00:00 PM#, #12:00:00 AM#))})
    End Sub

    <Fact>
    Public Sub SuperWarningLevelFollowsAgeHoursAndWages()
        ' Cat, born in 2012, is under the age threshold of 18 in 2026.
        Query("UPDATE tblEmployee SET DateofBirth = '2012-01-01 00:00:00' WHERE EmployeeID = 3")
        Dim form As Roster = OpenRoster()
        ' For Ann, 399 gives level 0, 400 (the warning) gives 1 and 450 (the threshold) gives 2.
        ' The 600 minutes stay under the 30-hour weekly threshold.
        Assert.Equal({0, 1, 2}, {399D, 400D, 450D}.Select(Function(cost) CInt([Call](form, "fnGetSuperWarningLevel", 1, 600, cost))))
        ' For under-age Cat, wages of 500 alone do not count. 1800 minutes (exactly 30 hours) give
        ' level 0, while 1830 give level 2.
        Assert.Equal({0, 2}, {1800, 1830}.Select(Function(minutes) CInt([Call](form, "fnGetSuperWarningLevel", 3, minutes, 500D))))
    End Sub

    <Fact>
    Public Sub RostersCarryHolidayProvisionAndSuperCost()
        Dim form As Roster = OpenRoster()
        ' Ann works 9:00 to 11:30 once: 2.5 hours, or 50 at 20, under every super amount.
        Enter(form, 0, 2, #9:00:00 AM#)
        Enter(form, 0, 3, #11:30:00 AM#)
        For column As Integer = 2 To 8 Step 2
            Enter(form, 1, column, #9:00:00 AM#)
            Enter(form, 1, column + 1, #2:00:00 PM#)
        Next
        ' Pending grid entries are written before week 1's rosters are built into tblRosters.
        [Call](form, "subApplyChanges")
        form.subBuildRosters(1, True)
        ' EmployeeID below 3 keeps Ann and Bob and leaves out Cat.
        Dim rosters As DataTable = Read("SELECT EmployeeName, TotalTime, TotalCost, SuperWarningLevel, SuperCost, HolidayProvisionCost FROM tblRosters WHERE EmployeeID < 3 ORDER BY EmployeeName")
        ' Holiday provision is 7.69% of wages before super in both rows: 50 gives 3.845 and 600
        ' gives 46.14. Bob's super is 10% of 600, which is 60, included in his 660.
        Assert.Equal({"Ann 2hr 30m 50 0 0 3.845", "Bob 20hr 00m 660 2 60 46.14"},
            rosters.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) CStr(v)))))
    End Sub
End Class
