''' <summary>
''' Setup (class Admin) as the main menu's Setup button opens it on a fresh database: one test a
''' job, then the refused deletes, the defaults flag and the slips mended in place.
''' </summary>
Public Class SetupTests
    Inherits FormTest

    ''' <summary>A roster of a week, which locks the commencement date.</summary>
    Private Const Roster As String = "INSERT INTO tblWeekNo (WeekStartDate) VALUES (0); INSERT INTO tblRoster (EmployeeID, WeekNo, WeekDaySequence, RosterDate) VALUES (1, 1, 1, 0)"

    ''' <summary>
    ''' Opens Setup through the main menu's Setup button and returns its Admin child.
    ''' </summary>
    Private Function OpenSetup() As Admin
        Raise(Open(New frmMainMenu), "btnSetup_Click")
        Return Child(Of Admin)()
    End Function

    ''' <summary>Rows as "a b,c d".</summary>
    Private Shared Function Read(ByVal setup As Admin, ByVal sql As String) As String
        ' Flattens Query's rows, joining fields with spaces and rows with commas. Two rows (1,
        ' Retail) and (2, Back of House) read "1 Retail,2 Back of House". Values take their
        ' default string form, so dates follow the current culture and NULL reads as empty. The
        ' setup argument is not used.
        Return String.Join(",", Query(sql).Select().Select(Function(r) String.Join(" ", r.ItemArray)))
    End Function

    ''' <summary>The rows a grid shows: none while it holds no view.</summary>
    Private Shared Function Shown(ByVal grid As DataGrid) As Integer
        ' Counts the rows of the grid's view, so a filtered groups or categories grid counts only
        ' its parent's rows.
        Return If(grid.DataSource Is Nothing, 0, CType(grid.DataSource, DataView).Count)
    End Function

    ''' <summary>
    ''' Fills the four address fields that Update refuses to save without; a fresh database already
    ''' has a workplace name.
    ''' </summary>
    Private Shared Sub FillWorkplace(ByVal setup As Admin)
        setup.txtAddress.Text = "1 Main St"
        setup.txtSuburb.Text = "Carlton"
        setup.cboState.Text = "VIC"
        setup.txtPostcode.Text = "3053"
    End Sub

    Private Shared Sub ShowTab(ByVal page As TabPage)
        ' Selecting the page and pumping messages lets the grid on it lay itself out before it is
        ' clicked or edited.
        CType(page.Parent, TabControl).SelectedTab = page
        Application.DoEvents()
    End Sub

    Private Shared Sub DoubleClick(ByVal setup As Admin, ByVal grid As DataGrid, ByVal row As Integer)
        ' The grid's parent is converted to a TabPage, so the grid must sit directly on one. The
        ' handler name is built from the grid's name.
        ShowTab(grid.Parent)
        grid.CurrentRowIndex = row
        ' The double-click acts on the row made current just before.
        Raise(setup, grid.Name & "_DoubleClick")
    End Sub

    ''' <summary>Deletes a grid row as its Delete key does.</summary>
    Private Shared Sub DeleteRow(ByVal grid As DataGrid, ByVal row As Integer)
        ShowTab(grid.Parent)
        grid.CurrentRowIndex = row
        ' The row is made both current and selected before Delete, as a row-header click leaves
        ' it. Any confirmation the delete asks for must be queued with Answer beforehand.
        grid.Select(row)
        [Call](grid, "ProcessDialogKey", Keys.Delete)
    End Sub

    ''' <summary>
    ''' Types a value into a grid cell and ends the row's edit, as leaving the grid for a button does
    ''' on Windows (Mono's grid keeps the row in edit).
    ''' </summary>
    Private Shared Sub Edit(ByVal grid As DataGrid, ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
        ShowTab(grid.Parent)
        ' The binding manager for the grid's own source and member is the one whose current row
        ' the edit belongs to.
        Dim rows As BindingManagerBase = grid.BindingContext(grid.DataSource, grid.DataMember)
        rows.Position = row
        ' The value is set only after the position has moved, so it goes into that row's edit.
        grid(row, column) = value
        ' Ending the edit pushes the value into the row before any button is pressed.
        rows.EndCurrentEdit()
    End Sub

    <Fact>
    Public Sub OpenLoadsTheWorkplaceTheListsAndEveryGrid()
        ' Each table gets one row, so every grid shows one. Appending Roster adds a roster week,
        ' which must disable the commencement picker.
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Retail'); INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Floor', 1);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, EmploymentGroupID) VALUES ('Junior', 1); INSERT INTO tblShiftHours VALUES (8, 5, 0.5);" &
              "INSERT INTO tblPublicHoliday VALUES ('2026-12-25 00:00:00', 'Christmas'); INSERT INTO tblPenaltyPeriod (PenaltyPeriodName, RosterTypeID) VALUES ('Night', 1);" & Roster)
        Dim setup As Admin = OpenSetup()
        Assert.Empty(Messages)
        Assert.Equal("My Workplace", setup.txtWorkplaceName.Text)
        ' Each state list holds eight entries, the day list seven and the roster type list one.
        Assert.Equal({8, 8, 7, 1}, {setup.cboState.Items.Count, setup.cboPostalState.Items.Count, setup.cboNewDayofWeek.Items.Count, setup.cboNewRosterType.Items.Count})
        For Each grid As DataGrid In {setup.dgRosterTypes, setup.dgEmploymentGroups, setup.dgEmploymentCategories, setup.dgPublicHolidays, setup.dgPenaltyPeriods, setup.dgShiftHours}
            Assert.Equal(1, Shown(grid))
        Next
        ' The groups grid is captioned with the first roster type.
        Assert.Equal("Retail", setup.dgEmploymentGroups.CaptionText)
        ' A saved roster week makes the commencement date read-only.
        Assert.False(setup.dtpRosterCommencement.Enabled)
    End Sub

    <Fact>
    Public Sub UpdateSavesTheWorkplace()
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        setup.txtWorkplaceName.Text = "Corner Store"
        setup.txtPostalAddress.Text = "PO Box 7"
        setup.txtContact.Text = "Sam"
        setup.txtABN.Text = "51 824 753 556"
        setup.txtWorkCoverPremium.Text = "1200"
        setup.txtSuperRate.Text = "9.5"
        setup.txtWeeklySalesEstimate.Text = "25000"
        ' One Update saves every field typed, with no messages.
        Raise(setup, "btnUpdate_Click")
        Assert.Empty(Messages)
        ' The fields come back in the order of the SELECT, separated by spaces.
        Assert.Equal("Corner Store 1 Main St Carlton VIC 3053 PO Box 7 Sam 51 824 753 556 1200 9.5 25000",
                     Read(setup, "SELECT Name, Address, Suburb, State, Postcode, PostalAddress, Contact, ABN, WorkCoverPremium, SuperRate, WeeklySalesEstimate FROM tblWorkplace"))
    End Sub

    <Fact>
    Public Sub EachWorkplaceCheckShowsItsMessage()
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' fields and wanted pair up by index. Each field is broken in turn, and Update must end
        ' its message with the matching text.
        Dim fields() As Control = {setup.txtWorkplaceName, setup.txtAddress, setup.txtSuburb, setup.cboState, setup.txtPostcode, setup.txtWorkCoverPremium, setup.txtSuperRate,
            setup.txtSuperAgeThreshold, setup.txtSuperWeeklyHoursThreshold, setup.txtSuperMonthlyWagesTheshold, setup.txtSuperMonthlyWagesWarning, setup.txtPublicHolidayPenaltyRate}
        Dim wanted() As String = {"a Name.", "an Address.", "a Suburb.", "a State.", "a Postcode.", "a Workcover Premium.", "a Superannuation Rate.",
            "Age Threshold.", "Weekly Hours Threshold.", "Monthly Wages Threshold.", "Monthly Wages Warning.", "Public Holiday Penalty Rate."}
        For i As Integer = 0 To fields.Length - 1
            Dim good As String = fields(i).Text
            ' The first five fields are required text and are blanked. The rest expect numbers and
            ' are given "x".
            fields(i).Text = If(i < 5, "", "x")
            Raise(setup, "btnUpdate_Click")
            Assert.EndsWith(wanted(i), Messages.Last())
            ' Each field is restored before the next one is broken, so only one check fails per
            ' click.
            fields(i).Text = good
        Next
        ' Unchecking the colour option leaves no printing mode chosen.
        setup.radColour.Checked = False
        Raise(setup, "btnUpdate_Click")
        Assert.EndsWith("a Printing Mode.", Messages.Last())
        ' Twelve field messages plus the printing mode make 13, one per click.
        Assert.Equal(13, Messages.Count)
        ' No click got past its checks, so the address typed by FillWorkplace was never saved.
        Assert.Equal("", Read(setup, "SELECT Address FROM tblWorkplace"))
    End Sub

    <Fact>
    Public Sub CancelAsksAndDiscardsCloseAsksAndSaves()
        Dim setup As Admin = OpenSetup()
        setup.txtWorkplaceName.Text = "Discarded"
        ' The first Cancel is answered No and leaves the form open.
        Answer("No")
        Raise(setup, "btnCancel_Click")
        Assert.False(setup.IsDisposed)
        Answer("Yes")
        ' The second Cancel is answered Yes, closing the form without saving the new name.
        Raise(setup, "btnCancel_Click")
        Assert.True(setup.IsDisposed)
        Assert.Equal("My Workplace", Read(setup, "SELECT Name FROM tblWorkplace"))

        setup = OpenSetup()
        setup.txtWorkplaceName.Text = "Kept"
        ' Close saves the new name without a queued answer.
        Raise(setup, "btnClose_Click")
        Assert.True(setup.IsDisposed)
        Assert.Equal("Kept", Read(setup, "SELECT Name FROM tblWorkplace"))
        ' After saving, Close reports that changes were made.
        Assert.StartsWith("You have made changes.", Messages.Last())
    End Sub

    <Fact>
    Public Sub CommencementDateSetsTheWeekStartDay()
        Dim setup As Admin = OpenSetup()
        ' 1 January 2025 is a Wednesday, day 3 counting Sunday as 0.
        setup.dtpRosterCommencement.Value = New Date(2025, 1, 1)
        Assert.Equal({"3", "Wednesday"}, {setup.txtWeekStartDay.Text, setup.txtWeekStartDayName.Text})
        ' 5 January 2025 is a Sunday, day 0.
        setup.dtpRosterCommencement.Value = New Date(2025, 1, 5)
        Assert.Equal({"0", "Sunday"}, {setup.txtWeekStartDay.Text, setup.txtWeekStartDayName.Text})
    End Sub

    <Fact>
    Public Sub RosterTypesAreAddedRenamedAndShowTheirGroups()
        ' The group refers to roster type 2 before any roster type exists. Kitchen, the second one
        ' added, takes that ID and so owns Chefs.
        Query("INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Chefs', 2)")
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' The first press has an empty name and only asks for one.
        Raise(setup, "btnAddRosterType_Click")
        For Each name As String In {"Retail", "Kitchen"}
            setup.txtNewRosterType.Text = name
            Raise(setup, "btnAddRosterType_Click")
        Next
        ' Roster types are listed by name, so row 1 is Retail, renamed here to Shop.
        Edit(setup.dgRosterTypes, 1, 0, "Shop")
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("Kitchen,Shop", Read(setup, "SELECT RosterType FROM tblRosterType ORDER BY 1"))

        ' Row 0 is Kitchen. Double-clicking it filters the groups grid to its one group and shows
        ' the add-group box.
        DoubleClick(setup, setup.dgRosterTypes, 0)
        Assert.Equal("Kitchen", setup.dgEmploymentGroups.CaptionText)
        Assert.Equal(1, Shown(setup.dgEmploymentGroups))
        Assert.True(setup.grpNewEmploymentGroup.Visible)
        ' The prompt and the two confirmations appear in the order the presses made them.
        Assert.Equal({"Please enter the name of the new Roster Type.", "Roster Type Retail added", "Roster Type Kitchen added"}, Messages)
    End Sub

    <Fact>
    Public Sub GroupsAreAddedUnderTheChosenRosterTypeAndShowTheirCategories()
        ' Kitchen is ID 1 and Retail ID 2. Junior refers to group 1 before it exists, so the first
        ' group added owns it.
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Kitchen'), ('Retail');" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, EmploymentGroupID) VALUES ('Junior', 1)")
        Dim setup As Admin = OpenSetup()
        ' Row 1 is Retail, so the group added next gets RosterTypeID 2.
        DoubleClick(setup, setup.dgRosterTypes, 1)
        setup.txtNewEmploymentGroup.Text = "Floor"
        Raise(setup, "btnAddEmploymentGroup_Click")
        ' Floor is stored as group 1 with roster type 2.
        Assert.Equal("1 Floor 2", Read(setup, "SELECT * FROM tblEmploymentGroup"))
        ' Floor is group 1, so its categories grid shows Junior.
        DoubleClick(setup, setup.dgEmploymentGroups, 0)
        Assert.Equal("Floor", setup.dgEmploymentCategories.CaptionText)
        Assert.Equal(1, Shown(setup.dgEmploymentCategories))
        Assert.True(setup.grpNewEmploymentCategory.Visible)
    End Sub

    <Fact>
    Public Sub CategoriesAreAddedWithRatesAndOrder()
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Retail'); INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Floor', 1)")
        Dim setup As Admin = OpenSetup()
        DoubleClick(setup, setup.dgRosterTypes, 0)
        DoubleClick(setup, setup.dgEmploymentGroups, 0)
        ' Each line is name|unloaded rate|loaded rate|order. The first four lines each lack one
        ' value in turn, an order of 0 counts as missing, and the last line is complete.
        For Each line As String In {"|||", "Junior|x||", "Junior|20|x|", "Junior|20|25.5|0", "Junior|20|25.5|2"}
            Dim entry() As String = line.Split("|"c)
            setup.txtNewEmploymentCategory.Text = entry(0)
            setup.txtNewUnloadedRate.Text = entry(1)
            setup.txtNewLoadedRate.Text = entry(2)
            setup.txtNewOrder.Text = entry(3)
            Raise(setup, "btnAddEmploymentCategory_Click")
        Next
        Assert.Equal({"Please enter the name of the new Employment Category.", "Please enter the value of the Unloaded Rate.", "Please enter the value of the Loaded Rate.",
                      "Please enter the order to place this entry.", "Employment Category Junior added"}, Messages)
        ' The single saved row holds ID 1, the name, both rates, group 1 and the entered order 2.
        Assert.Equal("1 Junior 20 25.5 1 2", Read(setup, "SELECT * FROM tblEmployeeCategory"))
        Assert.Equal(1, Shown(setup.dgEmploymentCategories))
    End Sub

    <Fact>
    Public Sub PublicHolidaysAreEditedInTheGridSavedAndAdded()
        Query("INSERT INTO tblPublicHoliday VALUES ('2026-12-25 00:00:00', 'Christmas')")
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ShowTab(setup.tabPublicHolidays)
        Dim grid As DataGrid = setup.dgPublicHolidays
        ' A left press inside cell (0, 1) starts editing the date column, whose picker must show
        ' Christmas.
        Dim cell As Rectangle = grid.GetCellBounds(0, 1)
        [Call](grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, cell.X + 4, cell.Y + 4, 0))
        Dim picker As DateTimePicker = CType(grid.TableStyles(0).GridColumnStyles(1), RustemSoft.DataGridColumns.DataGridDateTimePicker).picker
        Assert.Equal("25 Dec 2026", picker.Text)
        ' Moving to the name cell commits the new date, and Edit then renames the holiday.
        picker.Value = New Date(2026, 12, 26)
        grid.CurrentCell = New DataGridCell(0, 0)
        Edit(grid, 0, 0, "Boxing Day")
        Raise(setup, "btnUpdate_Click")
        ' Date and name are saved together by one Update.
        Assert.Equal("12/26/2026 12:00:00 AM Boxing Day", Read(setup, "SELECT * FROM tblPublicHoliday"))

        ' The first Add has no name and only asks for one. The second adds New Year on 1 January
        ' 2027 to the grid and the table.
        Raise(setup, "btnAddPublicHoliday_Click")
        setup.txtAddPublicHoliday.Text = "New Year"
        setup.dtpAddPublicHoliday.Value = New Date(2027, 1, 1)
        Raise(setup, "btnAddPublicHoliday_Click")
        Assert.Equal({"Please enter the Public Holiday Name."}, Messages)
        Assert.Equal(2, Shown(grid))
        Assert.Equal("1/1/2027 12:00:00 AM New Year", Read(setup, "SELECT * FROM tblPublicHoliday WHERE PublicHolidayName = 'New Year'"))
    End Sub

    <Fact>
    Public Sub PenaltyPeriodsAreCheckedAddedAndShown()
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Retail')")
        Dim setup As Admin = OpenSetup()
        ' Each press after the first supplies one more field, so each check fires once, in the
        ' order asserted. The last press passes them all and adds the period.
        Raise(setup, "btnAddPenaltyPeriod_Click")
        setup.txtNewPenaltyPeriod.Text = "Sunday"
        ' SelectedIndex -1 clears any day chosen.
        setup.cboNewDayofWeek.SelectedIndex = -1
        Raise(setup, "btnAddPenaltyPeriod_Click")
        setup.cboNewDayofWeek.SelectedIndex = 0
        Raise(setup, "btnAddPenaltyPeriod_Click")
        setup.txtNewStartTime.Text = "09:00"
        Raise(setup, "btnAddPenaltyPeriod_Click")
        setup.txtNewFinishTime.Text = "17:30"
        Raise(setup, "btnAddPenaltyPeriod_Click")
        setup.txtNewRate.Text = "1.5"
        setup.cboNewRosterType.SelectedIndex = -1
        Raise(setup, "btnAddPenaltyPeriod_Click")
        setup.cboNewRosterType.SelectedIndex = 0
        Raise(setup, "btnAddPenaltyPeriod_Click")
        Assert.Equal({"Please enter the name of the new Penalty Period.", "Please select the Day of the Week.", "Please enter the Start Time of the Penalty Period.",
                      "Please enter the Finish Time of the Penalty Period.", "Please enter the Rate of the Penalty Period.", "Please select the Roster Type."}, Messages)
        Assert.Equal(1, Shown(setup.dgPenaltyPeriods))
        ' Day index 0 is stored as DayofWeek 0, and the times land on the 1899-12-30 base date.
        ' Casting to text keeps them out of culture formatting.
        Assert.Equal("Sunday 1899-12-30 09:00:00 1899-12-30 17:30:00 1.5 1 0",
                     Read(setup, "SELECT PenaltyPeriodName, CAST(PenaltyPeriodStart AS TEXT), CAST(PenaltyPeriodEnd AS TEXT), PenaltyPeriodRate, RosterTypeID, DayofWeek FROM tblPenaltyPeriod"))
    End Sub

    <Fact>
    Public Sub ShiftHoursAreCheckedAddedShownAndSaved()
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' Each line is shift hours|threshold|break size, filled with one more value each time.
        For Each line As String In {"||", "8||", "8|5|", "8|5|0.5"}
            Dim entry() As String = line.Split("|"c)
            setup.txtAddShiftHours.Text = entry(0)
            setup.txtAddThreshold.Text = entry(1)
            setup.txtAddBreakSize.Text = entry(2)
            Raise(setup, "btnAddShiftHours_Click")
        Next
        Assert.Equal({"Please enter the Shift Hours.", "Please enter the Threshold.", "Please enter the Break Size."}, Messages)
        Assert.Equal(1, Shown(setup.dgShiftHours))
        ' Column 2 is the break size, changed to 0.75 and then saved by Update.
        Edit(setup.dgShiftHours, 0, 2, 0.75)
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("8 5 0.75", Read(setup, "SELECT * FROM tblShiftHours"))
    End Sub

    <Fact>
    Public Sub LoadDefaultsCopiesRetailAndBackOfHouseOnce()
        Dim setup As Admin = OpenSetup()
        setup.chkLoadRetail.Checked = True
        setup.chkLoadBackofHouse.Checked = True
        ' The first press loads both sets.
        Raise(setup, "btnLoadDefaults_Click")
        ' A second press with both boxes checked gives only the Retail message. A third, with
        ' Retail unchecked, gives the Back of House one, and nothing is copied twice.
        Raise(setup, "btnLoadDefaults_Click")
        setup.chkLoadRetail.Checked = False
        Raise(setup, "btnLoadDefaults_Click")
        Assert.Equal({"The Defaults have been successfully loaded.", "The Retail Defaults have already been loaded.", "The Back of House Defaults have already been loaded."}, Messages)
        Assert.Equal(2, Shown(setup.dgRosterTypes))
        ' The two roster types are stored once each, with IDs 1 and 2.
        Assert.Equal("1 Retail,2 Back of House", Read(setup, "SELECT * FROM tblRosterType"))
        ' Each default group points at its own roster type, two groups in all.
        Assert.Equal("1 Sales Floor 1,2 Kitchen 2", Read(setup, "SELECT * FROM tblEmploymentGroup"))
        ' The four default categories point at their groups, two per group.
        Assert.Equal("Sales Assistant 1,Senior Sales Assistant 1,Kitchen Hand 2,Cook 2", Read(setup, "SELECT EmploymentCategory, EmploymentGroupID FROM tblEmployeeCategory"))
        ' Both loaded flags are stored as true.
        Assert.Equal("True True", Read(setup, "SELECT RetailDefaultsLoaded, BOHDefaultsLoaded FROM tblWorkplace"))
    End Sub

    <Fact>
    Public Sub DeleteRostersEmptiesRostersAndWeeksOnlyWhenConfirmed()
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Retail'); " & Roster)
        Dim setup As Admin = OpenSetup()
        ' Cancel leaves the roster and week rows in place.
        Answer("Cancel")
        Raise(setup, "btnDeleteRosters_Click")
        Assert.Equal("1 1", Read(setup, "SELECT (SELECT COUNT(*) FROM tblRoster), (SELECT COUNT(*) FROM tblWeekNo)"))
        ' With no answer queued, the second press empties both tables while the roster types stay.
        Raise(setup, "btnDeleteRosters_Click")
        Assert.Equal("0 0 1", Read(setup, "SELECT (SELECT COUNT(*) FROM tblRoster), (SELECT COUNT(*) FROM tblWeekNo), (SELECT COUNT(*) FROM tblRosterType)"))
        Assert.Equal("The Rosters have been successfully deleted.", Messages.Last())
    End Sub

    <Fact>
    Public Sub InitialiseEmptiesTheTablesAndRefreshesTheGrids()
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Retail'); INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Floor', 1);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, EmploymentGroupID) VALUES ('Junior', 1); INSERT INTO tblShiftHours VALUES (8, 5, 0.5);" &
              "INSERT INTO tblEmployee (EmploymentCategoryID, DateofBirth, AnniversaryDate) VALUES (1, 0, 0); UPDATE tblWorkplace SET RetailDefaultsLoaded = 1;" &
              "INSERT INTO tblPenaltyPeriod (PenaltyPeriodName, RosterTypeID) VALUES ('Night', 1); " & Roster)
        Dim setup As Admin = OpenSetup()
        ' Initialise clears eight tables and the Retail defaults flag.
        Raise(setup, "btnInitialiseDB_Click")
        Assert.Equal("The Database has been successfully initialised.", Messages.Last())
        For Each grid As DataGrid In {setup.dgRosterTypes, setup.dgPenaltyPeriods, setup.dgShiftHours}
            Assert.Equal(0, Shown(grid))
        Next
        ' With no roster types left, the groups grid is hidden.
        Assert.False(setup.dgEmploymentGroups.Visible)
        Dim tables As String = "tblRoster tblEmployee tblEmployeeCategory tblEmploymentGroup tblRosterType tblShiftHours tblPenaltyPeriod tblWeekNo"
        ' The Replace turns the table list into one sum of counts: "(SELECT COUNT(*) FROM
        ' tblRoster) + (SELECT COUNT(*) FROM tblEmployee) + ...". A result of 0 means every table
        ' is empty.
        Assert.Equal("0 False", Read(setup, "SELECT (SELECT COUNT(*) FROM " & tables.Replace(" ", ") + (SELECT COUNT(*) FROM ") & "), RetailDefaultsLoaded FROM tblWorkplace"))
    End Sub

    <Fact>
    Public Sub ADeclinedDeleteAndARosterTypeWithGroupsAreKept()
        ' Floor belongs to Retail (ID 2), so Retail cannot be deleted while Kitchen can.
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Kitchen'), ('Retail');" &
              "INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Floor', 2)")
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' No answer is queued, so the delete of Kitchen is declined.
        DeleteRow(setup.dgRosterTypes, 0)
        Answer("Yes")
        ' Retail's delete is confirmed yet refused because of Floor, so both rows remain.
        DeleteRow(setup.dgRosterTypes, 1)
        Assert.Equal(2, Shown(setup.dgRosterTypes))
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("Kitchen,Retail", Read(setup, "SELECT RosterType FROM tblRosterType"))
        Assert.Equal("Employment Group(s) exists for this Roster Type. Cannot Delete.", Messages.Last())
        Answer("Yes")
        ' Kitchen has no groups, so this confirmed delete is kept and saved by Update.
        DeleteRow(setup.dgRosterTypes, 0)
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("Retail", Read(setup, "SELECT RosterType FROM tblRosterType"))
    End Sub

    <Fact>
    Public Sub AGroupWithCategoriesIsKeptWhenItsGridIsFiltered()
        ' Chefs (group 1) belongs to Kitchen and Floor (group 2) to Retail; Junior belongs to
        ' Floor.
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Kitchen'), ('Retail');" &
              "INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Chefs', 1), ('Floor', 2);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, EmploymentGroupID) VALUES ('Junior', 2)")
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' Choosing Retail filters the groups grid so its row 0 is Floor, not Chefs, which comes
        ' first in the table. The refusal must be judged on Floor.
        DoubleClick(setup, setup.dgRosterTypes, 1)
        Answer("Yes")
        DeleteRow(setup.dgEmploymentGroups, 0)
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("Chefs,Floor", Read(setup, "SELECT EmploymentGroup FROM tblEmploymentGroup"))
        Assert.Equal("Employment Categories exist for this Employment Group. Cannot Delete.", Messages.Last())
    End Sub

    <Fact>
    Public Sub ACategoryInARosterIsKept()
        ' Roster adds a roster row for employee 1, who is in Senior (category 2).
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Retail'); INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Floor', 1);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, EmploymentGroupID, [Order]) VALUES ('Junior', 1, 1), ('Senior', 1, 2);" &
              "INSERT INTO tblEmployee (EmploymentCategoryID, DateofBirth, AnniversaryDate) VALUES (2, 0, 0); " & Roster)
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        DoubleClick(setup, setup.dgRosterTypes, 0)
        DoubleClick(setup, setup.dgEmploymentGroups, 0)
        Answer("Yes")
        ' Row 1 is Senior, the category a roster uses.
        DeleteRow(setup.dgEmploymentCategories, 1)
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("Junior,Senior", Read(setup, "SELECT EmploymentCategory FROM tblEmployeeCategory"))
        Assert.Equal("Roster exists for this Employment Category. Cannot Delete.", Messages.Last())
    End Sub

    <Fact>
    Public Sub ACategoryEditedAndOneDeletedAreSavedWithAGroupRename()
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Retail'); INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Floor', 1);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, UnloadedHourlyRate, EmploymentGroupID, [Order]) VALUES ('Junior', 20, 1, 1), ('Senior', 24.1, 1, 2)")
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        DoubleClick(setup, setup.dgRosterTypes, 0)
        DoubleClick(setup, setup.dgEmploymentGroups, 0)
        ' Senior's rate goes from 24.1 to 24.5, Junior is deleted and the group is renamed. One
        ' Update must save all three.
        Edit(setup.dgEmploymentCategories, 1, 1, 24.5D)
        Answer("Yes")
        DeleteRow(setup.dgEmploymentCategories, 0)
        Edit(setup.dgEmploymentGroups, 0, 0, "Sales Floor")
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("Senior 24.5 Sales Floor", Read(setup, "SELECT EmploymentCategory, UnloadedHourlyRate, EmploymentGroup FROM tblEmployeeCategory INNER JOIN tblEmploymentGroup USING (EmploymentGroupID)"))
    End Sub

    <Fact>
    Public Sub EachGridTakesClicksAfterItsLastRowIsDeleted()
        ' Each grid holds two rows: Kitchen and Retail; Chefs and Cooks under Kitchen; Junior and
        ' Senior under Chefs; Christmas and Boxing Day.
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Kitchen'), ('Retail'); INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Chefs', 1), ('Cooks', 1);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, EmploymentGroupID) VALUES ('Junior', 1), ('Senior', 1);" &
              "INSERT INTO tblPublicHoliday VALUES ('2026-12-25 00:00:00', 'Christmas'), ('2026-12-26 00:00:00', 'Boxing Day')")
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' Choosing Kitchen and then Chefs leaves two rows in each of the four grids.
        DoubleClick(setup, setup.dgRosterTypes, 0)
        DoubleClick(setup, setup.dgEmploymentGroups, 0)
        For Each grid As DataGrid In {setup.dgRosterTypes, setup.dgEmploymentGroups, setup.dgEmploymentCategories, setup.dgPublicHolidays}
            Answer("Yes")
            ' Row 1 of each grid is deleted and row 0 clicked; the click must still work once the
            ' grid has one row.
            DeleteRow(grid, 1)
            ClickGrid(grid, 0, 0)
        Next
        Raise(setup, "btnUpdate_Click")
        ' UNION ALL keeps the tables' order, so the four remaining rows read as one string.
        Assert.Equal("Kitchen,Chefs,Junior,Christmas", Read(setup, "SELECT RosterType FROM tblRosterType UNION ALL SELECT EmploymentGroup FROM tblEmploymentGroup UNION ALL SELECT EmploymentCategory FROM tblEmployeeCategory UNION ALL SELECT PublicHolidayName FROM tblPublicHoliday"))
    End Sub

    <Fact>
    Public Sub AGroupRenamedOnTheFirstRowIsSavedAfterAnotherRosterTypesSecondGroupWasChosen()
        ' Night Fill (ID 1) owns Dock Crew and Shelf Stackers, and Weekend (ID 2) owns Cashiers
        ' and Greeters.
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Night Fill'), ('Weekend');" &
              "INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Dock Crew', 1), ('Shelf Stackers', 1), ('Cashiers', 2), ('Greeters', 2)")
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        DoubleClick(setup, setup.dgRosterTypes, 0)
        ' Row 1 of Night Fill's groups is Shelf Stackers. Choosing Weekend next leaves that row
        ' number behind.
        DoubleClick(setup, setup.dgEmploymentGroups, 1)
        DoubleClick(setup, setup.dgRosterTypes, 1)
        ' Entering the grid, clicking Cashiers, typing and pressing Enter follows a user's edit of
        ' row 0.
        [Call](setup.dgEmploymentGroups, "OnEnter", EventArgs.Empty)
        ClickGrid(setup.dgEmploymentGroups, 0, 0)
        Dim box As TextBox = CType(setup.dgEmploymentGroups.TableStyles(0).GridColumnStyles(0), DataGridTextBoxColumn).TextBox
        [Call](box, "OnKeyPress", New KeyPressEventArgs("C"c))
        box.Text = "Checkouts"
        [Call](setup.dgEmploymentGroups, "ProcessDialogKey", Keys.Enter)
        ' Switching back to Night Fill before saving must not move the rename onto Shelf Stackers
        ' or Dock Crew.
        DoubleClick(setup, setup.dgRosterTypes, 0)
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("Dock Crew,Shelf Stackers,Checkouts,Greeters", Read(setup, "SELECT EmploymentGroup FROM tblEmploymentGroup"))
    End Sub

    <Fact>
    Public Sub DefaultsLoadedBeforeAnUpdateAreNotLoadedAgain()
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' Retail defaults loaded and then saved by Update must still be remembered. The second
        ' load is refused, and only one Retail row exists.
        setup.chkLoadRetail.Checked = True
        Raise(setup, "btnLoadDefaults_Click")
        Raise(setup, "btnUpdate_Click")
        Raise(setup, "btnLoadDefaults_Click")
        Assert.Equal("The Retail Defaults have already been loaded.", Messages.Last())
        Assert.Equal("Retail", Read(setup, "SELECT RosterType FROM tblRosterType"))
    End Sub

    <Fact>
    Public Sub AddingARosterTypeOrGroupKeepsTheChosenParent()
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Kitchen'), ('Retail');" &
              "INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Chefs', 1)")
        Dim setup As Admin = OpenSetup()
        ' Retail (row 1, ID 2) is chosen. Adding Bar must not change that choice, so Floor gets
        ' RosterTypeID 2.
        DoubleClick(setup, setup.dgRosterTypes, 1)
        setup.txtNewRosterType.Text = "Bar"
        Raise(setup, "btnAddRosterType_Click")
        setup.txtNewEmploymentGroup.Text = "Floor"
        Raise(setup, "btnAddEmploymentGroup_Click")
        ' Choosing Floor (group 2) and then adding Tills still uses Retail. The category goes
        ' under Floor, not the new Tills.
        DoubleClick(setup, setup.dgEmploymentGroups, 0)
        setup.txtNewEmploymentGroup.Text = "Tills"
        Raise(setup, "btnAddEmploymentGroup_Click")
        setup.txtNewEmploymentCategory.Text = "Junior"
        setup.txtNewUnloadedRate.Text = "20"
        setup.txtNewLoadedRate.Text = "25"
        setup.txtNewOrder.Text = "1"
        Raise(setup, "btnAddEmploymentCategory_Click")
        Assert.Equal("Chefs 1,Floor 2,Tills 2", Read(setup, "SELECT EmploymentGroup, RosterTypeID FROM tblEmploymentGroup"))
        Assert.Equal("Junior 2", Read(setup, "SELECT EmploymentCategory, EmploymentGroupID FROM tblEmployeeCategory"))
    End Sub

    <Fact>
    Public Sub ASavedWorkplaceLoadsAgainAndSavesAgain()
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' 4 March 2026 is a Wednesday.
        setup.dtpRosterCommencement.Value = New Date(2026, 3, 4)
        setup.txtWeeklySalesEstimate.Text = "25000"
        Raise(setup, "btnUpdate_Click")
        Raise(setup, "btnClose_Click")
        setup = OpenSetup()
        ' When reloaded, the estimate is shown as currency, $25,000.00.
        Assert.Equal({"03/04/2026", "$25,000.00", "Wednesday"}, {setup.dtpRosterCommencement.Value.ToString("MM/dd/yyyy"), setup.txtWeeklySalesEstimate.Text, setup.txtWeekStartDayName.Text})
        ' Saving again must read the currency text back as 25000, with no message.
        Raise(setup, "btnUpdate_Click")
        Assert.Empty(Messages)
        Assert.Equal("2026-03-04 00:00:00 25000", Read(setup, "SELECT CAST(RosterCommencementDate AS TEXT), WeeklySalesEstimate FROM tblWorkplace"))
    End Sub

    <Fact>
    Public Sub GridsFollowClicksAfterAnAdd()
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Kitchen'), ('Retail'); INSERT INTO tblEmploymentGroup (EmploymentGroup, RosterTypeID) VALUES ('Chefs', 1), ('Floor', 2);" &
              "INSERT INTO tblEmployeeCategory (EmploymentCategory, EmploymentGroupID) VALUES ('Junior', 2); INSERT INTO tblPublicHoliday VALUES ('2026-12-25 00:00:00', 'Christmas')")
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' Shows the roster types page before adding Bar, which sorts first.
        ShowTab(setup.dgRosterTypes.Parent)
        setup.txtNewRosterType.Text = "Bar"
        Raise(setup, "btnAddRosterType_Click")
        ' Row 1 is now Kitchen, so its name captions the groups grid.
        ClickGrid(setup.dgRosterTypes, 1, -1)
        Raise(setup, "dgRosterTypes_DoubleClick")
        Assert.Equal("Kitchen", setup.dgEmploymentGroups.CaptionText)

        ' Row 2 is Retail. Bar Staff is added under it and sorts before Floor.
        ClickGrid(setup.dgRosterTypes, 2, -1)
        Raise(setup, "dgRosterTypes_DoubleClick")
        setup.txtNewEmploymentGroup.Text = "Bar Staff"
        Raise(setup, "btnAddEmploymentGroup_Click")
        ' Row 1 is Floor, whose category Junior fills row 0 of the categories grid.
        ClickGrid(setup.dgEmploymentGroups, 1, -1)
        Raise(setup, "dgEmploymentGroups_DoubleClick")
        Assert.Equal({"Floor", "Junior"}, {setup.dgEmploymentCategories.CaptionText, CStr(setup.dgEmploymentCategories(0, 0))})

        ShowTab(setup.tabPublicHolidays)
        setup.txtAddPublicHoliday.Text = "New Year"
        setup.dtpAddPublicHoliday.Value = New Date(2027, 1, 1)
        Raise(setup, "btnAddPublicHoliday_Click")
        ' New Year sorts after Christmas by date, so it is row 1. Clicking row 0 after typing
        ' commits the new name.
        ClickGrid(setup.dgPublicHolidays, 1, 0)
        CType(setup.dgPublicHolidays.TableStyles(0).GridColumnStyles(0), DataGridTextBoxColumn).TextBox.Text = "New Year's Day"
        ClickGrid(setup.dgPublicHolidays, 0, 0)
        Raise(setup, "btnUpdate_Click")
        Assert.Equal("Christmas,New Year's Day", Read(setup, "SELECT PublicHolidayName FROM tblPublicHoliday ORDER BY PublicHolidayDate"))
    End Sub

    <Fact>
    Public Sub APenaltyPeriodAddLeavesTheDayAndRosterTypeUnchosen()
        ' Kitchen is ID 1 and Retail ID 2.
        Query("INSERT INTO tblRosterType (RosterType) VALUES ('Kitchen'), ('Retail')")
        Dim setup As Admin = OpenSetup()
        For Each name As String In {"Night", "Late"}
            setup.txtNewPenaltyPeriod.Text = name
            setup.txtNewStartTime.Text = "18:00"
            setup.txtNewFinishTime.Text = "23:00"
            setup.txtNewRate.Text = "1.25"
            If name = "Night" Then
                ' Only the first pass chooses Wednesday (index 3) and Retail (index 1). After that
                ' add both are left unchosen, so Late is refused for its day.
                setup.cboNewDayofWeek.SelectedIndex = 3
                setup.cboNewRosterType.SelectedIndex = 1
            End If
            Raise(setup, "btnAddPenaltyPeriod_Click")
        Next
        Assert.Equal({"Please select the Day of the Week."}, Messages)
        ' Choosing only a day then brings the roster type message. Only Night is stored, with
        ' RosterTypeID 2 and DayofWeek 3.
        setup.cboNewDayofWeek.SelectedIndex = 2
        Raise(setup, "btnAddPenaltyPeriod_Click")
        Assert.Equal("Please select the Roster Type.", Messages.Last())
        Assert.Equal("Night 2 3", Read(setup, "SELECT PenaltyPeriodName, RosterTypeID, DayofWeek FROM tblPenaltyPeriod"))
    End Sub

    <Fact>
    Public Sub AnHourDigitRetypedInACompleteTimeGetsNoSecondColon()
        Dim setup As Admin = OpenSetup()
        setup.txtNewStartTime.Text = "09:30"
        ' Selects the second hour digit and types 8 over it.
        setup.txtNewStartTime.Select(1, 1)
        setup.txtNewStartTime.SelectedText = "8"
        Assert.Equal("08:30", setup.txtNewStartTime.Text)
    End Sub

    <Fact>
    Public Sub ABadAmountOnATabPageIsNamedBeforeTheSaveAndStillAskedForAtClose()
        Dim setup As Admin = OpenSetup()
        FillWorkplace(setup)
        ' A non-numeric estimate is named in a message and not saved, and Close still sees the
        ' changes and asks about them.
        setup.txtWeeklySalesEstimate.Text = "lots"
        Raise(setup, "btnUpdate_Click")
        Assert.Equal({"Incorrect Value in 'Weekly Sales Estimate'"}, Messages)
        Raise(setup, "btnClose_Click")
        Assert.True(Seen("You have made changes."))
    End Sub
End Class
