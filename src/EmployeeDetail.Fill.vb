' Loads one employee's record from an OLE DB database into an employee detail form, and prepares
' the form's drop-down lists. The constructor records the employee identifier. subFillCombos binds
' the employment category and shift hours lists from lookup tables and adds the fixed day and
' state entries. subGetMainData then reads the employee row and copies each column into its
' control, so it must run after subFillCombos, because it picks list entries by value and those
' values exist only once the lists are bound. subFillEmploymentCategoryRatesds keeps one
' category's loaded and unloaded hourly rates in a form-level dataset, and each routine catches
' its own exceptions and reports them in a message box instead of passing them on.
#Region " Imports "

Imports System.Data.OleDb
Imports System.Windows.Forms

#End Region

Partial Public Class EmployeeDetail
    Inherits System.Windows.Forms.Form

#Region " Global Declarations "

    ''' <summary>
    ''' Rebuilt on every call to subGetMainData from the adapter's current connection, then
    ''' installed as the adapter's select command.
    ''' </summary>
    Private oledbCMD As OleDbCommand
    ''' <summary>
    ''' Created with the form. subGetMainData borrows the connection of whatever select command this
    ''' adapter already holds, so that command and its connection must be set before that routine
    ''' runs.
    ''' </summary>
    Private oledbDA As New OleDbDataAdapter
    ''' <summary>
    ''' Holds the single employee row read by subGetMainData. It is replaced on each load, so rows
    ''' from an earlier load are dropped.
    ''' </summary>
    Private ds As DataSet
    ''' <summary>
    ''' Employee key set by the second constructor and concatenated into the WHERE clause of
    ''' subGetMainData. It stays 0 when only the parameterless constructor is used.
    ''' </summary>
    Private intID As Integer
    ''' <summary>
    ''' Holds UnloadedHourlyRate and LoadedHourlyRate for one employment category. It starts as an
    ''' empty DataSet with no tables until subFillEmploymentCategoryRatesds replaces it.
    ''' </summary>
    Dim dsEmploymentCategoryRates As New DataSet

#Region " Windows Controls "

    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents cboState As System.Windows.Forms.ComboBox
    Friend WithEvents txtSuburb As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtEmployeeID As System.Windows.Forms.TextBox
    Friend WithEvents txtMobile As System.Windows.Forms.TextBox
    Friend WithEvents txtHourlyRate As System.Windows.Forms.TextBox
    Friend WithEvents txtAnniversaryDate As System.Windows.Forms.TextBox
    Friend WithEvents chkEligibleforBreak As System.Windows.Forms.CheckBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtDateofBirth As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Connection used by the lookup queries in subFillCombos and by the rate query; subGetMainData
    ''' does not use it and goes through the adapter's own connection instead.
    ''' </summary>
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents txtUniformAllowance As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Set from EmploymentStatusID in subGetMainData: a value of 1 checks radUnloaded and any other
    ''' value checks radLoaded.
    ''' </summary>
    Friend WithEvents radUnloaded As System.Windows.Forms.RadioButton
    Friend WithEvents radLoaded As System.Windows.Forms.RadioButton
    Friend WithEvents chkSunday As System.Windows.Forms.CheckBox
    Friend WithEvents chkMonday As System.Windows.Forms.CheckBox
    Friend WithEvents chkTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents chkWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents chkThursday As System.Windows.Forms.CheckBox
    Friend WithEvents chkFriday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaturday As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Each day combo is given Before and After entries by subFillCombos, and its Text is then set
    ''' from that day's BeforeAfter column.
    ''' </summary>
    Friend WithEvents cboSunday As System.Windows.Forms.ComboBox
    Friend WithEvents cboMonday As System.Windows.Forms.ComboBox
    Friend WithEvents cboTuesday As System.Windows.Forms.ComboBox
    Friend WithEvents cboWednesday As System.Windows.Forms.ComboBox
    Friend WithEvents cboThursday As System.Windows.Forms.ComboBox
    Friend WithEvents cboFriday As System.Windows.Forms.ComboBox
    Friend WithEvents cboSaturday As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Each day text box shows that day's time as zero-padded hours and minutes joined by a colon.
    ''' </summary>
    Friend WithEvents txtSunday As System.Windows.Forms.TextBox
    Friend WithEvents txtMonday As System.Windows.Forms.TextBox
    Friend WithEvents txtTuesday As System.Windows.Forms.TextBox
    Friend WithEvents txtWednesday As System.Windows.Forms.TextBox
    Friend WithEvents txtThursday As System.Windows.Forms.TextBox
    Friend WithEvents txtFriday As System.Windows.Forms.TextBox
    Friend WithEvents txtSaturday As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Bound by subFillCombos, with EmploymentCategoryID as the value and the joined roster type,
    ''' group and category text as the display.
    ''' </summary>
    Friend WithEvents cboEmploymentCategory As SRComboBox
    ''' <summary>
    ''' Bound by subFillCombos with the ShiftHours column as both value and display, so
    ''' subGetMainData selects by the stored shift hours themselves.
    ''' </summary>
    Friend WithEvents cboShiftHours As SRComboBox
    Friend WithEvents chkCurrentEmployee As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents grpEmploymentStatus As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents btnEmployeeLeave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnAddtoRoster As System.Windows.Forms.Button
#End Region

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor first so the controls exist, then keeps the
    ''' identifier for the query in subGetMainData.
    ''' </summary>
    Public Sub New(ByVal cConnect As OleDb.OleDbConnection, ByVal intIdentifier As Integer)

        Me.New()

        'save to module variables
        intID = intIdentifier
    End Sub

#End Region

#Region " Private Sub subGetMainData() "

    ''' <summary>
    ''' Reads the tblEmployee row for intID and copies it into the form's controls. Columns read by
    ''' position follow the SELECT list order, from Name at 0 to ShiftHours at 16, so adding or
    ''' moving a column in the query shifts every positional read after it. The day and flag columns
    ''' are read by name instead.
    ''' </summary>
    Private Sub subGetMainData()

        Try

            'set query to get main data
            Dim strSQL As String = "SELECT [tblEmployee].[Name], " & _
            "[tblEmployee].[DateofBirth], " & _
            "[tblEmployee].[Address], " & _
            "[tblEmployee].[Suburb], " & _
            "[tblEmployee].[State], " & _
            "[tblEmployee].[Postcode], " & _
            "[tblEmployee].[Phone], " & _
            "[tblEmployee].[Fax], " & _
            "[tblEmployee].[Mobile], " & _
            "[tblEmployee].[Email], " & _
            "[tblEmployee].[EligibleforBreak], " & _
            "[tblEmployee].[EmploymentCategoryID], " & _
            "[tblEmployee].[AnniversaryDate], " & _
            "[tblEmployee].[HourlyRate], " & _
            "[tblEmployee].[UniformAllowance], " & _
            "[tblEmployee].[EmploymentStatusID], " & _
            "[tblEmployee].[ShiftHours], " & _
            "[tblEmployee].[SundayAvailable], " & _
            "[tblEmployee].[SundayBeforeAfter], " & _
            "[tblEmployee].[SundayTime], " & _
            "[tblEmployee].[MondayAvailable], " & _
            "[tblEmployee].[MondayBeforeAfter], " & _
            "[tblEmployee].[MondayTime], " & _
            "[tblEmployee].[TuesdayAvailable], " & _
            "[tblEmployee].[TuesdayBeforeAfter], " & _
            "[tblEmployee].[TuesdayTime], " & _
            "[tblEmployee].[WednesdayAvailable], " & _
            "[tblEmployee].[WednesdayBeforeAfter], " & _
            "[tblEmployee].[WednesdayTime], " & _
            "[tblEmployee].[ThursdayAvailable], " & _
            "[tblEmployee].[ThursdayBeforeAfter], " & _
            "[tblEmployee].[ThursdayTime], " & _
            "[tblEmployee].[FridayAvailable], " & _
            "[tblEmployee].[FridayBeforeAfter], " & _
            "[tblEmployee].[FridayTime], " & _
            "[tblEmployee].[SaturdayAvailable], " & _
            "[tblEmployee].[SaturdayBeforeAfter], " & _
            "[tblEmployee].[SaturdayTime], " & _
            "[tblEmployee].[CurrentEmployee], " & _
            "[tblEmployee].[EmployeeID] FROM [tblEmployee] WHERE " & _
            "[tblEmployee].[EmployeeID] = " & intID

            ' A fresh DataSet each time makes Fill create a new table rather than adding rows to
            ' the table from an earlier load.
            ds = New DataSet

            ' The new command uses the connection of the adapter's existing select command; if the
            ' adapter has none yet, this line throws and the catch block below reports it.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text

            'set oleDBDA object's select command
            oledbDA.SelectCommand = oledbCMD

            'fill staff figures dataset
            oledbDA.Fill(ds)

            'check if we got a record
            If ds.Tables(0).Rows.Count = 0 Then

                ' No employee matches intID: return and leave every control as it was, with no
                ' message.
                Exit Sub

            End If

            ' CStr on a DBNull column throws InvalidCastException. The catch block reports it, and
            ' every control after the failing line stays unfilled.
            txtEmployeeID.Text = CStr(ds.Tables(0).Rows(0).Item("EmployeeID"))
            txtName.Text = CStr(ds.Tables(0).Rows(0).Item(0))
            ' The value goes through a string and CDate before formatting, so 5 March 1980 shows
            ' as 05-Mar-1980, with the month abbreviation taken from the current culture.
            txtDateofBirth.Text = Format(CDate(ds.Tables(0).Rows(0).Item(1).ToString), "dd-MMM-yyyy")
            txtAddress.Text = CStr(ds.Tables(0).Rows(0).Item(2))
            txtSuburb.Text = CStr(ds.Tables(0).Rows(0).Item(3))
            cboState.Text = CStr(ds.Tables(0).Rows(0).Item(4))
            txtPostcode.Text = CStr(ds.Tables(0).Rows(0).Item(5))
            txtPhone.Text = CStr(ds.Tables(0).Rows(0).Item(6))
            txtFax.Text = CStr(ds.Tables(0).Rows(0).Item(7))
            txtMobile.Text = CStr(ds.Tables(0).Rows(0).Item(8))
            txtEmail.Text = CStr(ds.Tables(0).Rows(0).Item(9))
            chkEligibleforBreak.Checked = CBool(ds.Tables(0).Rows(0).Item(10))
            ' Selects by value, which only finds an entry once subFillCombos has bound this combo
            ' to the category table.
            cboEmploymentCategory.SelectedValue = ds.Tables(0).Rows(0).Item(11)
            txtAnniversaryDate.Text = Format(CDate(ds.Tables(0).Rows(0).Item(12).ToString), "dd-MMM-yyyy")
            ' The pattern gives a literal dollar sign, a thousands separator and two decimals, so
            ' 1234.5 shows as $1,234.50.
            txtHourlyRate.Text = Format(ds.Tables(0).Rows(0).Item(13), "$#,0.00")
            txtUniformAllowance.Text = Format(ds.Tables(0).Rows(0).Item(14), "$#,0.00")

            ' The column value is compared with 1 as an Object, so only a stored 1 selects
            ' radUnloaded; any other value, including another number, selects radLoaded.
            Select Case ds.Tables(0).Rows(0).Item(15)
                Case 1
                    radUnloaded.Checked = True
                Case Else
                    radLoaded.Checked = True
            End Select

            ' Selection by value again depends on the ShiftHours binding done earlier in
            ' subFillCombos.
            cboShiftHours.SelectedValue = ds.Tables(0).Rows(0).Item(16)

            chkSunday.Checked = CBool(ds.Tables(0).Rows(0).Item("SundayAvailable"))
            cboSunday.Text = ds.Tables(0).Rows(0).Item("SundayBeforeAfter").ToString
            ' Hour and Minute are late-bound on the column's Object value, so it must hold a
            ' date/time at runtime; 7:05 becomes "07:05", and DBNull throws into the catch block.
            txtSunday.Text = Format(ds.Tables(0).Rows(0).Item("SundayTime").hour, "00") & ":" & Format(ds.Tables(0).Rows(0).Item("SundayTime").minute, "00")

            chkMonday.Checked = CBool(ds.Tables(0).Rows(0).Item("MondayAvailable"))
            cboMonday.Text = ds.Tables(0).Rows(0).Item("MondayBeforeAfter").ToString
            txtMonday.Text = Format(ds.Tables(0).Rows(0).Item("MondayTime").hour, "00") & ":" & Format(ds.Tables(0).Rows(0).Item("MondayTime").minute, "00")

            chkTuesday.Checked = CBool(ds.Tables(0).Rows(0).Item("TuesdayAvailable"))
            cboTuesday.Text = ds.Tables(0).Rows(0).Item("TuesdayBeforeAfter").ToString
            txtTuesday.Text = Format(ds.Tables(0).Rows(0).Item("TuesdayTime").hour, "00") & ":" & Format(ds.Tables(0).Rows(0).Item("TuesdayTime").minute, "00")

            chkWednesday.Checked = CBool(ds.Tables(0).Rows(0).Item("WednesdayAvailable"))
            cboWednesday.Text = ds.Tables(0).Rows(0).Item("WednesdayBeforeAfter").ToString
            txtWednesday.Text = Format(ds.Tables(0).Rows(0).Item("WednesdayTime").hour, "00") & ":" & Format(ds.Tables(0).Rows(0).Item("WednesdayTime").minute, "00")

            chkThursday.Checked = CBool(ds.Tables(0).Rows(0).Item("ThursdayAvailable"))
            cboThursday.Text = ds.Tables(0).Rows(0).Item("ThursdayBeforeAfter").ToString
            txtThursday.Text = Format(ds.Tables(0).Rows(0).Item("ThursdayTime").hour, "00") & ":" & Format(ds.Tables(0).Rows(0).Item("ThursdayTime").minute, "00")

            chkFriday.Checked = CBool(ds.Tables(0).Rows(0).Item("FridayAvailable"))
            cboFriday.Text = ds.Tables(0).Rows(0).Item("FridayBeforeAfter").ToString
            txtFriday.Text = Format(ds.Tables(0).Rows(0).Item("FridayTime").hour, "00") & ":" & Format(ds.Tables(0).Rows(0).Item("FridayTime").minute, "00")

            chkSaturday.Checked = CBool(ds.Tables(0).Rows(0).Item("SaturdayAvailable"))
            cboSaturday.Text = ds.Tables(0).Rows(0).Item("SaturdayBeforeAfter").ToString
            txtSaturday.Text = Format(ds.Tables(0).Rows(0).Item("SaturdayTime").hour, "00") & ":" & Format(ds.Tables(0).Rows(0).Item("SaturdayTime").minute, "00")

            chkCurrentEmployee.Checked = CBool(ds.Tables(0).Rows(0).Item("CurrentEmployee"))


        Catch excep As Exception

            ' The caller is not told of the failure; the form simply stays partly filled.
            MessageBox.Show("A System Exception has occurred in routine - subGetMainData: " & excep.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region

#Region " Private Sub subFillCombos() "

    ''' <summary>
    ''' Binds the employment category and shift hours combos to lookup queries, then adds the fixed
    ''' Before/After entries and the states. Items.Add appends without clearing, so a second call
    ''' lists Before and After twice in every day combo.
    ''' </summary>
    Private Sub subFillCombos()

        Dim strSQL As String
        Dim ds1 As New DataSet
        Dim ds2 As New DataSet

        Try

            'set query to fill combo
            strSQL = "SELECT tblEmployeeCategory.EmploymentCategoryID, [tblRosterType].[RosterType] & ' - ' & [tblEmploymentGroup].[EmploymentGroup] " & _
            "& ' - ' & [tblEmployeeCategory].[EmploymentCategory] AS [EmploymentCategory] FROM tblRosterType INNER JOIN (tblEmploymentGroup INNER JOIN " & _
            "tblEmployeeCategory ON tblEmploymentGroup.EmploymentGroupID = tblEmployeeCategory.EmploymentGroupID) ON tblRosterType.RosterTypeID = " & _
            "tblEmploymentGroup.RosterTypeID ORDER BY [tblRosterType].[RosterType], [tblEmploymentGroup].[EmploymentGroup], " & _
            "[tblEmployeeCategory].[EmploymentCategory] "

            ' This empty DataSet is replaced at once by the one ReturnADatasetOLE returns.
            ds1 = New DataSet
            ds1 = DBUtils.ReturnADatasetOLE(OleDbConnection1, strSQL)

            'set combos datasource to the data we just got
            cboEmploymentCategory.Items.Clear()
            ' DataSource is set before ValueMember and DisplayMember, so the member names refer to
            ' columns of this table: the category ID and the joined text column aliased
            ' EmploymentCategory.
            cboEmploymentCategory.DataSource = ds1.Tables(0)
            cboEmploymentCategory.ValueMember = "EmploymentCategoryID"
            cboEmploymentCategory.DisplayMember = "EmploymentCategory"
            ' The combo keeps its reference to the DataTable, so disposing the DataSet here does
            ' not unbind the list.
            ds1.Dispose()

            'set query to fill combo
            strSQL = "SELECT [tblShiftHours].[ShiftHours] FROM [tblShiftHours] ORDER BY [tblShiftHours].[ShiftHours] "
            ds2 = New DataSet
            ' Shift hours come back ordered by value, so the list shows them in ascending order.
            ds2 = DBUtils.ReturnADatasetOLE(OleDbConnection1, strSQL)

            'set combos datasource to the data we just got
            cboShiftHours.Items.Clear()
            cboShiftHours.DataSource = ds2.Tables(0)
            cboShiftHours.ValueMember = "ShiftHours"
            cboShiftHours.DisplayMember = "ShiftHours"
            ds2.Dispose()

            ' Each day combo gets Before at index 0 and After at index 1, matching the text that
            ' subGetMainData assigns from the BeforeAfter columns.
            cboSunday.Items.Add("Before")
            cboSunday.Items.Add("After")
            cboMonday.Items.Add("Before")
            cboMonday.Items.Add("After")
            cboTuesday.Items.Add("Before")
            cboTuesday.Items.Add("After")
            cboWednesday.Items.Add("Before")
            cboWednesday.Items.Add("After")
            cboThursday.Items.Add("Before")
            cboThursday.Items.Add("After")
            cboFriday.Items.Add("Before")
            cboFriday.Items.Add("After")
            cboSaturday.Items.Add("Before")
            cboSaturday.Items.Add("After")

            'fill state combo
            Utils.subFillStateCombo(cboState)

        Catch excep As Exception

            MessageBox.Show("A System Exception has occurred in routine - subFillCombos: " & excep.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region

#Region " Private Sub subFillEmploymentCategoryRatesds(intEmploymentCategoryID) "

    ''' <summary>
    ''' Replaces dsEmploymentCategoryRates with the two hourly rates of the given category. Column 0
    ''' of the result is the unloaded rate and column 1 the loaded rate; an ID with no category row
    ''' gives a table with no rows.
    ''' </summary>
    Private Sub subFillEmploymentCategoryRatesds(ByVal intEmploymentCategoryID As Integer)

        'this dataset is used when the employment category is changed, it holds the new
        'hourly rate for that category for working loaded and unloaded, after this ds is
        'filled in the employment cat combobox's selectedvaluechanged event, the ds 
        'is then used to set the hourly rate in the hourly rate textbox
        Dim strSQL As String

        Try

            ' Empties the previous dataset before querying. If the query then throws, the field
            ' still points at that emptied dataset, so readers find no rates rather than the
            ' previous category's.
            dsEmploymentCategoryRates.Clear()

            'this query gets the loaded and unloaded houlry rate for the selected employment category
            strSQL = "SELECT [tblEmployeeCategory].[UnloadedHourlyRate], " & _
            "[tblEmployeeCategory].[LoadedHourlyRate] FROM tblEmployeeCategory " & _
            "WHERE tblEmployeeCategory.EmploymentCategoryID = " & intEmploymentCategoryID & " "

            ' The integer ID is concatenated into the WHERE clause, and the returned DataSet takes
            ' the place of the one just cleared.
            dsEmploymentCategoryRates = DBUtils.ReturnADatasetOLE(OleDbConnection1, strSQL)

        Catch excep As Exception

            ' Errors are only shown, so the field may be left empty and the caller must check for
            ' rows before reading a rate.
            MessageBox.Show("A System Exception has occurred in routine - subFillEmploymentCategoryRatesds: " & excep.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region

End Class
