Imports System.IO

''' <summary>The Employees jobs, from the main menu's Employees button in the program's main window.</summary>
Public Class EmployeeTests
    Inherits FormTest
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own MDI parent. Every form the tests open is its child and is
    ''' found again through MdiChildren.
    ''' </summary>
    Private ReadOnly mMain As New Parent
    ''' <summary>
    ''' The Search form that OpenSearch opened last, read by Names and Filtered.
    ''' </summary>
    Private mSearch As Search

    ''' <summary>Two employees: Ann Lee (Kitchen, Cooks, Chef, loaded) and Bob Smith (Retail, Sales, Junior, unloaded).</summary>
    Private Function OpenSearch() As Search
        ' Bob is inserted first and so gets EmployeeID 1, with Ann getting 2, as the later queries
        ' rely on. Retail is roster type 1 and Kitchen is 2.
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Retail'), ('Kitchen');" &
              "INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Sales', 1), ('Cooks', 2);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, UnloadedHourlyRate, LoadedHourlyRate, EmploymentGroupID) VALUES ('Junior', 10.5, 12.25, 1), ('Chef', 20, 25, 2);" &
              "INSERT INTO tblShiftHours (ShiftHours) VALUES (8);" &
              "INSERT INTO tblEmployee (Name, DateofBirth, AnniversaryDate, EmploymentCategoryID, HourlyRate, ShiftHours, EmploymentStatusID, EligibleforBreak, CurrentEmployee, Address, Suburb, State, Postcode, MondayAvailable, MondayBeforeAfter, MondayTime) VALUES " &
              "('Bob Smith', '1990-03-05 00:00:00', '1990-03-05 00:00:00', 1, 10.5, 8, 1, 1, 1, '1 High St', 'Ryde', 'NSW', '2112', 1, 'Before', '1899-12-30 14:30:00')," &
              "('Ann Lee', '2000-01-01 00:00:00', '2000-01-01 00:00:00', 2, 25, 8, 2, 0, 1, '2 Low St', 'Kew', 'VIC', '3101', 0, '', '1899-12-30 00:00:00')")
        mMain.Show()
        Dim menu As New frmMainMenu With {.MdiParent = mMain}
        menu.Show()
        Raise(menu, "btnEmployees_Click")
        ' Clearing here means each test counts only the messages its own steps raise.
        Messages.Clear()
        ' Single fails unless the Employees button opened exactly one Search window.
        mSearch = mMain.MdiChildren.OfType(Of Search).Single()
        Return mSearch
    End Function

    Private Function OpenBob() As EmployeeDetail
        ' The list is ordered by name, so item 1 is Bob.
        OpenSearch().UclvEmployees.Items(1).Selected = True
        Raise(mSearch, "btnEmployeeDetails_Click")
        ' Last is used because an earlier detail window may still be open when one test reopens
        ' Bob.
        Return mMain.MdiChildren.OfType(Of EmployeeDetail).Last()
    End Function

    ''' <summary>New, with every field filled as Insert takes it.</summary>
    Private Function NewEmployee() As EmployeeDetail
        Raise(OpenSearch(), "btnNew_Click")
        Dim d As EmployeeDetail = mMain.MdiChildren.OfType(Of EmployeeDetail).Single()
        d.txtName.Text = "Cy Tan" : d.txtAddress.Text = "3 Mid St" : d.txtSuburb.Text = "Ryde" : d.cboState.Text = "QLD" : d.txtPostcode.Text = "4000"
        ' In the detail form's category combo, index 1 is Junior, whose loaded rate is 12.25.
        ' Index 0 is Chef.
        d.cboEmploymentCategory.SelectedIndex = 1 : d.cboShiftHours.SelectedIndex = 0 : d.radLoaded.Checked = True : d.txtDateofBirth.Text = "05-Mar-2001"
        Return d
    End Function

    Private Function Names() As String()
        ' Sub-item 1 of each row holds the employee's name.
        Return mSearch.UclvEmployees.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function

    Private Function Filtered(ByVal filter As RadioButton, ByVal combo As ComboBox, ByVal index As Integer) As String()
        filter.Checked = True
        combo.SelectedIndex = index
        Raise(mSearch, "cmdFilter_Click")
        Return Names()
    End Function

    Private Shared Function Value(ByVal sql As String) As Object
        ' The query's first column of its first row.
        Return Query(sql).Rows(0)(0)
    End Function

    <Fact>
    Public Sub TheListShowsEveryEmployeeAndItsHeadersSortIt()
        Dim list As ucListView = OpenSearch().UclvEmployees
        ' Bob's age counts years since 5 March 1990, less one until his birthday has passed this
        ' year.
        Dim age As String = (Today.Year - 1990 - If(Today < New Date(Today.Year, 3, 5), 1, 0)).ToString()
        ' Bob's status ID 1 is shown as "Unloaded", his rate with two places, and current as "Y".
        Assert.Equal({"1", "Bob Smith", "Retail", "Sales", "Junior", "Unloaded", "05-Mar-1990", age, "10.50", "Y"}, list.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(i) i.Text))
        Assert.Equal({"Ann Lee", "Bob Smith"}, Names())
        ' Column 8 is the hourly rate. The first click sorts it ascending, putting Bob (10.50)
        ' before Ann (25), and the second click reverses the order.
        [Call](list, "OnColumnClick", New ColumnClickEventArgs(8))
        Assert.Equal({"Bob Smith", "Ann Lee"}, Names())
        [Call](list, "OnColumnClick", New ColumnClickEventArgs(8))
        Assert.Equal({"Ann Lee", "Bob Smith"}, Names())
    End Sub

    <Fact>
    Public Sub FiltersByNameRosterTypeGroupOrCategoryAndClearShowsEveryone()
        Dim s As Search = OpenSearch()
        ' Semicolon-separated names match each of them. "smi" then finds Smith despite the
        ' lower-case s, so the match ignores case and needs only part of the name.
        s.txtName.Data = "Ann Lee;Bob Smith"
        Raise(s, "cmdFilter_Click")
        Assert.Equal({"Ann Lee", "Bob Smith"}, Names())
        s.txtName.Data = "smi"
        Raise(s, "cmdFilter_Click")
        Assert.Equal({"Bob Smith"}, Names())
        ' The hidden name no longer narrows the next filter.
        Assert.Equal({"Ann Lee"}, Filtered(s.radRosterType, s.cboRosterType, 0))
        ' Index 0 of roster types picks Kitchen, index 1 of groups picks Sales and index 0 of
        ' categories picks Chef, so these combos list their items alphabetically.
        Assert.Equal({"Bob Smith"}, Filtered(s.radEmploymentGroup, s.cboEmploymentGroup, 1))
        Assert.Equal({"Ann Lee"}, Filtered(s.radEmploymentCategory, s.cboEmploymentCategory, 0))
        Raise(s, "cmdClear_Click")
        Assert.Equal({"Ann Lee", "Bob Smith"}, Names())
    End Sub

    <Fact>
    Public Sub NewChecksEachFieldThenInsertsTheEmployeeIntoTheList()
        Dim d As EmployeeDetail = NewEmployee()
        d.txtName.Text = ""
        ' Each Add stops at one fault: a blank name, a blank state, 31 February, then a Monday
        ' time of 09:15.
        Raise(d, "btnAdd_Click")
        d.txtName.Text = "Cy Tan" : d.cboState.Text = ""
        Raise(d, "btnAdd_Click")
        d.cboState.Text = "QLD" : d.txtDateofBirth.Text = "31-Feb-2001"
        Raise(d, "btnAdd_Click")
        d.txtDateofBirth.Text = "05-Mar-2001" : d.chkMonday.Checked = True : d.txtMonday.Text = "09:15"
        Raise(d, "btnAdd_Click")
        Assert.Equal(4, Messages.Count)
        Assert.True(Seen("not entered a Name") And Seen("not selected a State") And Seen("Incorrect Date in '") And Seen("on the hour or half hour"))
        d.txtMonday.Text = "09:30"
        ' With 09:30 every check passes and the insert goes ahead.
        Raise(d, "btnAdd_Click")
        Assert.Equal({"Ann Lee", "Bob Smith", "Cy Tan"}, Names())
        ' The new row is ID 3. The date is stored as yyyy-MM-dd text, the rate is Junior's loaded
        ' 12.25, and the Monday time is kept on 30 Dec 1899.
        Assert.Equal("3 2001-03-05 00:00:00 12.25 1899-12-30 09:30:00", Value("SELECT EmployeeID || ' ' || DateofBirth || ' ' || HourlyRate || ' ' || MondayTime FROM tblEmployee WHERE Name = 'Cy Tan'"))
    End Sub

    <Fact>
    Public Sub DetailsLoadsEveryFieldAndUpdateSavesTheChange()
        Dim d As EmployeeDetail = OpenBob()
        ' The uniform allowance shows $0.00, since Bob's row never set it. The Monday time comes
        ' from the time part of the stored 1899-12-30 value.
        Assert.Equal({"1", "Bob Smith", "05-Mar-1990", "05-Mar-1990", "1 High St", "Ryde", "NSW", "2112", "Retail - Sales - Junior", "8", "$10.50", "$0.00", "Before", "14:30"},
                     {d.txtEmployeeID.Text, d.txtName.Text, d.txtDateofBirth.Text, d.txtAnniversaryDate.Text, d.txtAddress.Text, d.txtSuburb.Text, d.cboState.Text, d.txtPostcode.Text, d.cboEmploymentCategory.Text, d.cboShiftHours.Text, d.txtHourlyRate.Text, d.txtUniformAllowance.Text, d.cboMonday.Text, d.txtMonday.Text})
        Assert.True(d.radUnloaded.Checked And d.chkEligibleforBreak.Checked And d.chkCurrentEmployee.Checked And d.chkMonday.Checked And Not d.chkSunday.Checked)
        d.txtName.Text = "Bob Smyth"
        d.txtSuburb.Text = "Epping"
        ' For an employee loaded from the list, Add updates the existing row rather than
        ' inserting, and the list refreshes with the new name.
        Raise(d, "btnAdd_Click")
        Assert.Equal("Bob Smyth Epping", Value("SELECT Name || ' ' || Suburb FROM tblEmployee WHERE EmployeeID = 1"))
        Assert.Equal({"Ann Lee", "Bob Smyth"}, Names())
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub CategoryOrStatusFillsTheHourlyRate()
        Dim d As EmployeeDetail = OpenBob()
        ' Bob is Junior, so Loaded gives 12.25. Switching to Chef keeps Loaded (25.00), and then
        ' Unloaded gives Chef's 20.00.
        d.radLoaded.Checked = True
        Assert.Equal("12.25", d.txtHourlyRate.Text)
        d.cboEmploymentCategory.SelectedIndex = 0
        Assert.Equal("25.00", d.txtHourlyRate.Text)
        d.radUnloaded.Checked = True
        Assert.Equal("20.00", d.txtHourlyRate.Text)
    End Sub

    <Fact>
    Public Sub TickingADayShowsItsTimeWhichMustBeOnTheHourOrHalfHour()
        Dim d As EmployeeDetail = OpenBob()
        ' Ticking a day shows its combo and time, set to After 0:00. Unticking hides both again.
        d.chkSunday.Checked = True
        Assert.True(d.cboSunday.Visible And d.txtSunday.Visible)
        Assert.Equal("After 0:00", d.cboSunday.Text & " " & d.txtSunday.Text)
        d.chkSunday.Checked = False
        Assert.False(d.cboSunday.Visible Or d.txtSunday.Visible)
        Assert.True(d.fnTimeOK("17:30"))
        ' A rejected time also raises the message that gives the required format.
        Assert.False(d.fnTimeOK("09:15"))
        Assert.True(Seen("on the hour or half hour in the format 'HH:MM'"))
    End Sub

    <Fact>
    Public Sub AddToRosterWritesTheLatestWeekOrSaysWhyNot()
        Dim d As EmployeeDetail = OpenBob()
        ' With no tblWeekNo rows the add is refused.
        Raise(d, "btnAddtoRoster_Click")
        Assert.Equal({"There are no Rosters. Employee cannot be added to Roster"}, Messages)
        ' Week 2 starts Sunday 6 December 2026, and Ann is already rostered in it.
        Query("INSERT INTO tblWeekNo (WeekStartDate) VALUES ('2026-11-29 00:00:00'), ('2026-12-06 00:00:00');" &
              "INSERT INTO tblRoster (EmployeeID, WeekNo, WeekDaySequence, RosterDate) VALUES (2, 2, 1, '2026-12-06 00:00:00')")
        Raise(d, "btnAddtoRoster_Click")
        Dim rows As DataTable = Query("SELECT WeekNo || ' ' || WeekDaySequence || ' ' || RosterDate || ' ' || Available || ' ' || AvailableBeforeAfter || ' ' || AvailableTime || ' ' || HourlyRate FROM tblRoster WHERE EmployeeID = 1 ORDER BY WeekDaySequence")
        Assert.Equal(7, rows.Rows.Count)
        ' Bob gets seven rows in week 2, one per day from 6 to 12 December. Row 1 is Monday the
        ' 7th and carries his Monday availability (Before 14:30) and his rate of 10.5.
        Assert.Equal("2 2 2026-12-07 00:00:00 1 Before 1899-12-30 14:30:00 10.5", rows.Rows(1)(0))
        ' Saturday the 12th is not one of Bob's available days.
        Assert.StartsWith("2 7 2026-12-12 00:00:00 0", rows.Rows(6)(0))
        ' Adding again is refused as already rostered, and then refused again because Bob is no
        ' longer current.
        Raise(d, "btnAddtoRoster_Click")
        d.chkCurrentEmployee.Checked = False
        Raise(d, "btnAddtoRoster_Click")
        Assert.True(Seen("already included in the current Roster") And Seen("not 'Current'"))
        ' Three messages in all: the first refusal plus these two. Eight roster rows: Ann's one
        ' and Bob's seven.
        Assert.Equal(3, Messages.Count)
        Assert.Equal(8L, Value("SELECT COUNT(*) FROM tblRoster"))
    End Sub

    <Fact>
    Public Sub AddToRosterKeepsAFractionalRateUnderADecimalComma()
        Dim d As EmployeeDetail = OpenBob()
        Query("INSERT INTO tblWeekNo (WeekStartDate) VALUES ('2026-12-06 00:00:00'); INSERT INTO tblRoster (EmployeeID, WeekNo, WeekDaySequence, RosterDate) VALUES (2, 1, 1, '2026-12-06 00:00:00')")
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE writes decimals with a comma. The rate must still be stored as 10.5, and the
        ' Finally block restores the culture even if the add throws.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Raise(d, "btnAddtoRoster_Click")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' Monday's 14:30 is the latest availability time stored.
        Assert.Equal("7 10.5 14:30:00", String.Join(" ", Query("SELECT Count(*), Min(HourlyRate), Max(time(AvailableTime)) FROM tblRoster WHERE EmployeeID = 1").Rows(0).ItemArray))
    End Sub

    <Fact>
    Public Sub EmployeeLeaveAddsAndDeletesPeriodsThatLockRosterDays()
        Dim d As EmployeeDetail = OpenBob()
        Raise(d, "btnEmployeeLeave_Click")
        Dim leave As EmployeeLeave = mMain.MdiChildren.OfType(Of EmployeeLeave).Single()
        Assert.Equal("Employee Leave - Bob Smith", leave.Text)
        ' The leave runs from 8 to 10 December 2026.
        leave.dtpLeaveStart.Value = #12/8/2026#
        leave.dtpLeaveEnd.Value = #12/10/2026#
        Raise(leave, "btnAdd_Click")
        Assert.Equal(1, CType(leave.dgLeave.DataSource, DataView).Count)
        Dim roster As New Roster
        ' fnLeaveExists is true on both end days and false on the days just outside them, so the
        ' period includes its ends.
        Assert.Equal({False, True, True, False}, {#12/7/2026#, #12/8/2026#, #12/10/2026#, #12/11/2026#}.Select(Function(day) CBool([Call](roster, "fnLeaveExists", 1, day))))
        roster.OleDbConnection1.Close()
        ' Queues the answer to the confirmation shown before the delete.
        Answer("Yes")
        Raise(leave, "btnDelete_Click")
        Assert.Equal(0L, Value("SELECT COUNT(*) FROM tblEmployeeAnnualLeave"))
        Assert.Equal(0, CType(leave.dgLeave.DataSource, DataView).Count)
    End Sub

    <Fact>
    Public Sub CancelAndCloseAskThenDiscardOrSave()
        Dim d As EmployeeDetail = OpenBob()
        d.txtName.Text = "Zed"
        ' The first Cancel is answered No and keeps the form open. The second is answered Yes and
        ' closes it, discarding the change.
        Answer("No", "Yes")
        Raise(d, "btnCancel_Click")
        Assert.False(d.IsDisposed)
        Raise(d, "btnCancel_Click")
        Assert.True(d.IsDisposed)
        For Each button As String In {"Cancel", "OK"}
            mSearch.UclvEmployees.Items(1).Selected = True
            Raise(mSearch, "btnEmployeeDetails_Click")
            d = mMain.MdiChildren.OfType(Of EmployeeDetail).Last()
            d.txtName.Text = "Zed"
            ' On Close, Cancel closes without saving and OK saves before closing. Either way the
            ' form is disposed.
            Answer(button)
            Raise(d, "btnClose_Click")
            Assert.True(d.IsDisposed)
            Assert.Equal(If(button = "OK", "Zed", "Bob Smith"), Value("SELECT Name FROM tblEmployee WHERE EmployeeID = 1"))
        Next
        Assert.Equal({"Ann Lee", "Zed"}, Names())
        ' Four questions were asked: two by Cancel and two by Close.
        Assert.Equal(4, Messages.Count)
    End Sub

    <Fact>
    Public Sub PrintShowsTheListInTheReportViewerAndPrintsIt()
        ' The file is deleted first, so anything read from it afterwards comes only from this
        ' print.
        File.Delete(Printer)
        Dim s As Search = OpenSearch()
        Raise(s, "btnPrint_Click")
        Assert.IsType(Of rptEmployeeList)(s.crvReport.ReportSource)
        ' The rows shown in the viewer's grid are checked against the list order.
        Dim shown As DataTable = s.crvReport.Controls.OfType(Of DataGridView).Single().DataSource
        Assert.Equal({"Ann Lee", "Bob Smith"}, shown.Rows.Cast(Of DataRow).Select(Function(r) r("Name")))
        Dim printed As String = File.ReadAllText(Printer)
        Assert.Contains("Report: rptEmployeeList.rpt", printed)
        Assert.Contains("1" & vbTab & "Bob Smith" & vbTab & "Retail" & vbTab & "Sales" & vbTab & "Junior" & vbTab & "Unloaded", printed)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub AnUpdateAfterInsertSavesToTheNewEmployee()
        Dim d As EmployeeDetail = NewEmployee()
        ' The first Add inserts employee 3, and the second saves the new name to that same row
        ' instead of inserting another.
        Raise(d, "btnAdd_Click")
        d.txtName.Text = "Cy Tan-Lee"
        Raise(d, "btnAdd_Click")
        Assert.Equal("Cy Tan-Lee", Value("SELECT Name FROM tblEmployee WHERE EmployeeID = 3"))
        Assert.Equal({"Ann Lee", "Bob Smith", "Cy Tan-Lee"}, Names())
    End Sub

    <Fact>
    Public Sub ASaveAfterARefusedAddToRosterIsNotLost()
        Dim d As EmployeeDetail = OpenBob()
        ' A refused roster add does not stop a later save. Its message stays the only one.
        Raise(d, "btnAddtoRoster_Click")
        d.txtName.Text = "Bobby"
        Raise(d, "btnAdd_Click")
        Assert.Equal("Bobby", Value("SELECT Name FROM tblEmployee WHERE EmployeeID = 1"))
        Assert.Equal({"There are no Rosters. Employee cannot be added to Roster"}, Messages)
    End Sub

    <Fact>
    Public Sub TheListsShowAnAfternoonTimeOnTheTwentyFourHourClock()
        Dim table As New DataTable
        table.Columns.Add("Start", GetType(Date))
        table.Rows.Add(#3/2/2026 2:30:15 PM#)
        Dim host As Form = Open(New Form)
        For Each list As Object In New Object() {New ucListView, New SRListView, New PamIRListView}
            host.Controls.Add(list)
            ' The last argument sets the shown time: 8 includes seconds and 9 drops them. Both use
            ' the 24-hour clock, so 2:30 PM shows as 14:30.
            list.FillList(table, "", Nothing, Nothing, False, 2, 8)
            Assert.Equal("02-Mar-2026 14:30:15", list.Items(0).Text)
            list.FillList(table, "", Nothing, Nothing, False, 2, 9)
            Assert.Equal("02-Mar-2026 14:30", list.Items(0).Text)
        Next
    End Sub

    <Fact>
    Public Sub SortingANumberColumnPutsATextCellInTextOrder()
        Dim list As New ucListView With {.DataSourceType = ucListView.DataSourceTypes.Other, .ColumnDataTypes = {ListViewColumnSorter.ColTypes.ColTypeNum}}
        Open(New Form).Controls.Add(list)
        Dim table As New DataTable
        table.Columns.Add("Hours")
        For Each hours As String In {"10", "n/a", "9"}
            table.Rows.Add(hours)
        Next
        list.FillList(table)
        [Call](list, "OnColumnClick", New ColumnClickEventArgs(0))
        ' In a number column, 9 sorts before 10 by value, and the non-numeric "n/a" sorts after
        ' the numbers.
        Assert.Equal({"9", "10", "n/a"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub ADateFilterTakesBetweenAndInCapitals()
        Dim box As New DateTextBox With {.IsFilter = True}
        ' A filter written with BETWEEN and AND in capitals is accepted.
        box.Data = "BETWEEN 01-Jan-2005 AND 02-Jan-2005"
        Assert.True(box.IsOk)
    End Sub

    <Fact>
    Public Sub ABetweenFilterWithoutAndIsMarkedWrong()
        Dim dates As New DateTextBox With {.IsFilter = True, .Data = "01-Jan-2005"}
        Dim numbers As New NumberTextBox With {.IsFilter = True, .Data = "5"}
        ' Each box first holds a valid value. A BETWEEN with only one bound then fails, and each
        ' box gives a message.
        dates.Data = "between 01-Jan-2005"
        numbers.Data = "between 5"
        Assert.False(dates.IsOk Or numbers.IsOk)
        Assert.NotEqual("", dates.Message)
        Assert.NotEqual("", numbers.Message)
    End Sub

    <Fact>
    Public Sub ACheckBoxChangeThatItsHandlerRefusesKeepsTheFocus()
        Dim box As New SRCheckbox
        AddHandler box.Validatedata, Sub(sender As Object, e As SREventArgs)
                                         e.Message = "Not allowed"
                                         e.Cancel = True
                                     End Sub
        box.Checked = True
        Dim leaving As New ComponentModel.CancelEventArgs
        ' The handler cancels the change, so validation sets Cancel and focus stays in the box.
        [Call](box, "OnValidating", leaving)
        Assert.True(leaving.Cancel)
    End Sub

    <Fact>
    Public Sub ClearingABoundBoxEmptiesOnlyTheRowItShows()
        Dim ds As New DataSet
        Dim table As DataTable = ds.Tables.Add("Table")
        table.Columns.Add("Name")
        table.Rows.Add("Ann")
        table.Rows.Add("Bob")
        Dim host As Form = Open(New Form)
        Dim box As New SRTextBox With {.FieldName = "Name"}
        host.Controls.Add(box)
        Utils.BindControls(host, ds)
        ' Position 1 shows Bob's row. Entering, blanking and validating the box then sets only
        ' that row to DBNull.
        host.BindingContext(ds, "Table").Position = 1
        [Call](box, "txtData_Enter", box.TextBox, EventArgs.Empty)
        box.TextBox.Text = ""
        [Call](box, "OnValidateData", box.TextBox, New ComponentModel.CancelEventArgs)
        Assert.Equal(Of Object)("Ann", table.Rows(0)("Name"))
        Assert.True(IsDBNull(table.Rows(1)("Name")))
    End Sub

    <Fact>
    Public Sub AComboOnTheSearchFormItselfFiltersByItsKey()
        Dim types As New DataTable
        types.Columns.Add("RosterTypeID", GetType(Integer))
        types.Columns.Add("RosterType")
        types.Rows.Add(1, "Retail")
        types.Rows.Add(2, "Kitchen")
        Dim host As Form = Open(New Form)
        Dim combo As New ComboBox With {.Tag = "tblRosterType"}
        host.Controls.Add(combo)
        combo.DataSource = types
        combo.ValueMember = "RosterTypeID"
        combo.DisplayMember = "RosterType"
        combo.SelectedIndex = 1
        ' The combo's Tag names the table and ValueMember names the column. Index 1 is Kitchen,
        ' whose key is 2.
        Assert.Equal("[tblRosterType].[RosterTypeID] = 2", New Filter(host).GetFilter(False).Trim())
    End Sub

    <Fact>
    Public Sub CloseWithOkKeepsTheFormWhenTheChangesCannotBeSaved()
        Dim d As EmployeeDetail = OpenBob()
        d.txtName.Text = ""
        Answer("OK")
        ' OK tries to save first. A blank name, then an invalid date, each refuse the save, so the
        ' form stays open and the database keeps Bob Smith.
        Raise(d, "btnClose_Click")
        d.txtName.Text = "Zed" : d.txtDateofBirth.Text = "31-Feb-1990"
        Answer("OK")
        Raise(d, "btnClose_Click")
        Assert.False(d.IsDisposed)
        Assert.True(Seen("not entered a Name") And Seen("Incorrect Date in '"))
        Assert.Equal("Bob Smith", Value("SELECT Name FROM tblEmployee WHERE EmployeeID = 1"))
    End Sub

    <Fact>
    Public Sub AFilteredPrintNamesItsColumnsAsTheUnfilteredOne()
        File.Delete(Printer)
        Dim s As Search = OpenSearch()
        ' Index 1 of roster types is Retail, so only Bob remains. The printed headings still match
        ' those of the full list.
        Filtered(s.radRosterType, s.cboRosterType, 1)
        Raise(s, "btnPrint_Click")
        Assert.Contains("Roster Type" & vbTab & "Employment Group" & vbTab & "Employment Category" & vbTab & "Status", File.ReadAllText(Printer))
        Assert.Contains(vbTab & "Bob Smith" & vbTab, File.ReadAllText(Printer))
    End Sub

    <Fact>
    Public Sub AddToRosterWithoutAWeekInsertsNothing()
        Dim d As EmployeeDetail = OpenBob()
        ' The roster row names week 0, and tblWeekNo has no rows, so the add writes nothing and
        ' the count stays at 1.
        Query("INSERT INTO tblRoster (EmployeeID, WeekNo, WeekDaySequence, RosterDate) VALUES (2, 0, 1, '2026-12-06 00:00:00')")
        Raise(d, "btnAddtoRoster_Click")
        Assert.Equal(1L, Value("SELECT COUNT(*) FROM tblRoster"))
    End Sub

    Public Sub Close() Implements IDisposable.Dispose
        ' The main window is disposed with its child forms before the base class cleans up.
        mMain.Dispose()
        MyBase.Dispose()
    End Sub
End Class
