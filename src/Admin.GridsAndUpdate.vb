' Sets up the Admin form's lookup grids and saves its data. Each grid method binds a DataGrid to
' one of the form's DataViews and replaces its table style with one whose column mappings name
' that table's columns. The groups and categories grids first filter their views by
' intCurrentRosterTypeID and intCurrentEmploymentGroupID, so those fields and their caption
' strings must be set before the call. Saving runs the DataAdapter Update calls for six DataSet
' tables, then subUpdateWorkplace, which builds and runs a SQL UPDATE for the workplace row and
' clears blnIsDirty. btnUpdate_Click runs BeforeUpdateChecks first and saves nothing if it fails,
' while btnClose_Click saves only when blnIsDirty is set and the user clicks OK. Every routine
' catches its own exceptions and shows them in a message box rather than passing them to its
' caller.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Drawing.SystemIcons
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports TalneVel.MainModule
Imports TalneVel.MainModule.RosterEnums
Imports TalneVel.Utils
Imports TalneVel.TalneVelMessageBox
Imports RustemSoft.DataGridColumns

Partial Public Class Admin
    Inherits System.Windows.Forms.Form

#Region " Private Subroutines "

    ''' <summary>
    ''' Builds the categories grid for the employment group in intCurrentEmploymentGroupID,
    ''' captioned with strCurrentEmploymentGroup, with name, unloaded and loaded hourly rates and
    ''' order. It can be called again whenever the current group changes, because it clears the old
    ''' table style before adding the new one.
    ''' </summary>
    Private Sub subFillEmploymentCategoriesdg()

        Dim tsStyle As DataGridTableStyle = New DataGridTableStyle
        Dim tcbEmploymentCategory As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbUnloadedRate As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbLoadedRate As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbOrder As DataGridTextBoxColumn = New DataGridTextBoxColumn

        Try
            ' For example, with group 3 the filter becomes "EmploymentGroupID = 3". Only that
            ' group's categories are shown, but the whole table is still sent on save.
            ' The grid lets go of its rows while the filter changes them, as in subFillRosterTypeds.
            dgEmploymentCategories.DataSource = Nothing
            ' Bound again, Mono's grid stands on the first row; its binding is put there too, so the
            ' edit of a row is ended when the user leaves it (see subRebindAfterDelete).
            dgEmploymentCategories.BindingContext(dvEmploymentCategories).Position = 0
            ' The ID is joined in as a bare number, so the column is compared numerically; an ID
            ' with no matching rows leaves the grid empty rather than raising an error.
            dvEmploymentCategories.RowFilter = "EmploymentGroupID = " & CStr(intCurrentEmploymentGroupID)
            With dgEmploymentCategories
                .Width = 370
                .DataSource = dvEmploymentCategories
                .BackgroundColor = Color.BlanchedAlmond
                .BackColor = Color.White
                .CaptionBackColor = constRERed
                .CaptionForeColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .CaptionText = strCurrentEmploymentGroup
                ' Clearing matters because a grid will not accept two table styles with the same
                ' MappingName, so without it a second call would throw into the Catch and leave
                ' the old style in place.
                .TableStyles.Clear()
            End With
            With tsStyle
                ' The style applies only when its MappingName equals the bound list's table name,
                ' so it is read from the view rather than typed; each column's MappingName must
                ' likewise equal a column name of that table.
                .MappingName = dvEmploymentCategories.Table.TableName
                .BackColor = Color.White
                .ForeColor = Color.Black
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .RowHeaderWidth = 10
            End With
            With tcbEmploymentCategory
                .MappingName = "EmploymentCategory"
                .HeaderText = "Employment Category"
                .Width = 200
                .Alignment = HorizontalAlignment.Left
            End With
            With tcbUnloadedRate
                .MappingName = "UnloadedHourlyRate"
                .HeaderText = "Unloaded"
                .Width = 65
                .Alignment = HorizontalAlignment.Right
                ' "c" formats with the current culture's currency, so a rate of 25.5 shows with
                ' the culture's currency symbol and two decimals, for example $25.50 under en-AU.
                .Format = "c"
            End With
            With tcbLoadedRate
                .MappingName = "LoadedHourlyRate"
                .HeaderText = "Loaded"
                .Width = 65
                .Alignment = HorizontalAlignment.Right
                .Format = "c"
            End With
            With tcbOrder
                .MappingName = "Order"
                .HeaderText = "Order"
                .Width = 15
                .Alignment = HorizontalAlignment.Center
            End With
            ' AddRange fixes the display order: columns appear in this array's order, not in the
            ' table's column order.
            tsStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {tcbEmploymentCategory, tcbUnloadedRate, tcbLoadedRate, tcbOrder})

            dgEmploymentCategories.TableStyles.Add(tsStyle)

        Catch excError As Exception
            ' The exception is shown, not rethrown, so the caller carries on with whatever part of
            ' the styling was applied before the failure.
            MessageBox.Show("A System Exception has occurred in routine - subFillEmploymentCategoriesdg: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the groups grid for the roster type held in intCurrentRosterTypeID, captioned with
    ''' its name.
    ''' </summary>
    Private Sub subFillEmploymentGroupsdg()

        Dim tsStyle As DataGridTableStyle = New DataGridTableStyle
        Dim tcbEmploymentGroup As DataGridTextBoxColumn = New DataGridTextBoxColumn

        Try
            ' The grid lets go of its rows while the filter changes them, as in subFillRosterTypeds.
            dgEmploymentGroups.DataSource = Nothing
            ' The binding position is reset here for the same reason given in
            ' subFillEmploymentCategoriesdg.
            dgEmploymentGroups.BindingContext(dvEmploymentGroups).Position = 0
            ' For roster type 2 the filter is "RosterTypeID = 2"; rows of other roster types stay
            ' in the table and are still written by btnEmploymentGroupUpdate_Click and both save
            ' paths.
            dvEmploymentGroups.RowFilter = "RosterTypeID = " & CStr(intCurrentRosterTypeID)
            With dgEmploymentGroups
                .DataSource = dvEmploymentGroups
                .BackgroundColor = Color.BlanchedAlmond
                .BackColor = Color.White
                .CaptionBackColor = constRERed
                .CaptionForeColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .CaptionText = strCurrentRosterType
                .TableStyles.Clear()
            End With
            With tsStyle
                .MappingName = dvEmploymentGroups.Table.TableName
                .BackColor = Color.White
                .ForeColor = Color.Black
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .RowHeaderWidth = 10
            End With
            With tcbEmploymentGroup
                .MappingName = "EmploymentGroup"
                .HeaderText = "Employment Group"
                .Width = 180
                .Alignment = HorizontalAlignment.Left
            End With
            tsStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {tcbEmploymentGroup})

            dgEmploymentGroups.TableStyles.Add(tsStyle)

        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillEmploymentGroupsdg: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the penalty periods grid: name, day, start and end times, rate and roster type.
    ''' </summary>
    Private Sub subFillPenaltyPeriodsdg()

        Dim tsStyle As DataGridTableStyle = New DataGridTableStyle
        Dim tcbName As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbDay As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbStart As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbEnd As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbRate As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbRosterType As DataGridTextBoxColumn = New DataGridTextBoxColumn

        Try
            With dgPenaltyPeriods
                ' No RowFilter is set here and the grid is not unbound first, so it shows whatever
                ' rows dvPenaltyPeriods already exposes.
                .DataSource = dvPenaltyPeriods
                .BackgroundColor = Color.BlanchedAlmond
                .BackColor = Color.White
                .CaptionBackColor = constRERed
                .CaptionForeColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .CaptionText = "Penalty Periods"
                .TableStyles.Clear()
            End With
            With tsStyle
                .MappingName = dvPenaltyPeriods.Table.TableName
                .BackColor = Color.White
                .ForeColor = Color.Black
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .RowHeaderWidth = 10
            End With
            With tcbName
                .MappingName = "PenaltyPeriodName"
                .HeaderText = "Penalty Period"
                .Width = 120
                .Alignment = HorizontalAlignment.Left
            End With
            With tcbDay
                .MappingName = "DayofWeek"
                .HeaderText = "Day"
                .Width = 40
                .Alignment = HorizontalAlignment.Center
            End With
            With tcbStart
                .MappingName = "PenaltyPeriodStart"
                .HeaderText = "Start"
                .Width = 50
                .Alignment = HorizontalAlignment.Center
                ' "HH:mm" is a 24-hour clock, so a start of 6:30 pm shows as 18:30 and any date
                ' part of the value is hidden.
                .Format = "HH:mm"
            End With
            With tcbEnd
                .MappingName = "PenaltyPeriodEnd"
                .HeaderText = "End"
                .Width = 50
                .Alignment = HorizontalAlignment.Center
                .Format = "HH:mm"
            End With
            With tcbRate
                .MappingName = "PenaltyPeriodRate"
                .HeaderText = "Rate"
                .Width = 50
                .Alignment = HorizontalAlignment.Right
            End With
            With tcbRosterType
                ' This plain text column is bound to the ID column, so it shows the raw
                ' RosterTypeID number rather than the roster type's name.
                .MappingName = "RosterTypeID"
                .HeaderText = "Roster Type"
                .Width = 70
                .Alignment = HorizontalAlignment.Center
            End With
            tsStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {tcbName, tcbDay, tcbStart, tcbEnd, tcbRate, tcbRosterType})

            dgPenaltyPeriods.TableStyles.Add(tsStyle)
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillPenaltyPeriodsdg: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the shift hours grid with shift length, break threshold and break size, all centred
    ''' and unformatted; like the penalty grid, it neither filters nor unbinds, so it shows whatever
    ''' rows dvShiftHours exposes.
    ''' </summary>
    Private Sub subFillShiftHoursdg()

        Dim tsStyle As DataGridTableStyle = New DataGridTableStyle
        Dim tcbShiftHours As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbBreakHoursThreshold As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbBreakSize As DataGridTextBoxColumn = New DataGridTextBoxColumn

        Try
            With dgShiftHours
                .Width = 280
                .DataSource = dvShiftHours
                .BackgroundColor = Color.BlanchedAlmond
                .BackColor = Color.White
                .CaptionBackColor = constRERed
                .CaptionForeColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .CaptionText = "Shift Hours"
                .TableStyles.Clear()
            End With
            With tsStyle
                .MappingName = dvShiftHours.Table.TableName
                .BackColor = Color.White
                .ForeColor = Color.Black
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                ' Alternating row colour is set only on the style, not on the grid; the style's
                ' setting is the one used once the style applies.
                .AlternatingBackColor = Color.Bisque
                .RowHeaderWidth = 10
            End With
            With tcbShiftHours
                .MappingName = "ShiftHours"
                .HeaderText = "Shift Hours"
                .Width = 70
                .Alignment = HorizontalAlignment.Center
            End With
            With tcbBreakHoursThreshold
                .MappingName = "BreakHoursThreshold"
                .HeaderText = "Break Threshold"
                .Width = 90
                .Alignment = HorizontalAlignment.Center
            End With
            With tcbBreakSize
                .MappingName = "BreakSize"
                .HeaderText = "Break Size"
                .Width = 80
                .Alignment = HorizontalAlignment.Center
            End With
            tsStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {tcbShiftHours, tcbBreakHoursThreshold, tcbBreakSize})

            dgShiftHours.TableStyles.Add(tsStyle)
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillShiftHoursdg: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the public holidays grid: a text column for the holiday name and a
    ''' DataGridDateTimePicker column for its date.
    ''' </summary>
    Private Sub subFillPublicHolidaysdg()

        Dim tsStyle As DataGridTableStyle = New DataGridTableStyle
        Dim tcbHoliday As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim tcbDate As DataGridDateTimePicker = New DataGridDateTimePicker()

        Try
            With dgPublicHolidays
                .Width = 240
                .DataSource = dvPublicHolidays
                .BackgroundColor = Color.BlanchedAlmond
                .BackColor = Color.White
                .CaptionBackColor = constRERed
                .CaptionForeColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .CaptionText = "Public Holidays"
                .TableStyles.Clear()
            End With
            With tsStyle
                .MappingName = dvPublicHolidays.Table.TableName
                .BackColor = Color.White
                .ForeColor = Color.Black
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .RowHeaderWidth = 10
            End With
            With tcbHoliday
                .MappingName = "PublicHolidayName"
                .HeaderText = "Public Holiday"
                .Width = 100
                .Alignment = HorizontalAlignment.Left
            End With
            With tcbDate
                .MappingName = "PublicHolidayDate"
                .HeaderText = "Date"
                .Width = 100
                .Alignment = HorizontalAlignment.Center
                ' The custom format "dd MMM yyyy" shows a two-digit day, the culture's abbreviated
                ' month name and a four-digit year.
                .picker.Format = DateTimePickerFormat.Custom
                .picker.CustomFormat = "dd MMM yyyy"
            End With
            tsStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {tcbHoliday, tcbDate})

            dgPublicHolidays.TableStyles.Add(tsStyle)
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillPublicHolidaysdg: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Writes back every added, changed and deleted row of the "tblRosterType" table of
    ''' dsRosterType through the adapter's commands; the name passed must equal that DataSet table's
    ''' name.
    ''' </summary>
    Private Sub btnUpdateRosterTypes_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Update works on row states, not on what a grid shows, so rows hidden by a filter are
            ' saved too; rows written before an exception are not rolled back by anything here.
            dbRosterTypeAdaptr.Update(dsRosterType, "tblRosterType")
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnUpdateRosterTypes_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern for the shift hours table; like every single-table handler here, it leaves
    ''' blnIsDirty unchanged, so btnClose_Click still prompts afterwards.
    ''' </summary>
    Private Sub btnUpdateShiftHours_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            dbShiftHoursAdaptr.Update(dsShiftHours, "tblShiftHours")
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnUpdateShiftHours_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnUpdatePublicHolidays_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            dbPublicHolidaysAdaptr.Update(dsPublicHolidays, "tblPublicHoliday")
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnUpdatePublicHolidays_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnUpdatePenaltyPeriods_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            dbPenaltyPeriodAdaptr.Update(dsPenaltyPeriods, "tblPenaltyPeriod")
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnUpdatePenaltyPeriods_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnEmploymentGroupUpdate_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            dbEmploymentGroupsAdaptr.Update(dsEmploymentGroups, "tblEmploymentGroup")
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnEmploymentGroupUpdate_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnUpdateEmploymentCategory_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ' The table name passed is "tblEmployeeCategory", which must equal the name of the
            ' table inside dsEmploymentCategories.
            dbEmploymentCategoriesAdaptr.Update(dsEmploymentCategories, "tblEmployeeCategory")
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnUpdateEmploymentCategory_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' On close with unsaved changes, OK saves the same six tables and the workplace row as
    ''' btnUpdate_Click, but without running BeforeUpdateChecks first; Cancel closes without writing
    ''' anything.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click

        Dim intReply As Integer

        Try
            If blnIsDirty Then
                intReply = MessageBox.Show("You have made changes. Click 'OK' to keep or 'Cancel' to discard", "Aministration Details Changed", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                ' Only OK leads into the saves; Cancel, or dismissing the prompt, which the
                ' OKCancel box reports as Cancel, goes straight to closing.
                If intReply = DialogResult.OK Then
                    ' If any Update throws, the Catch shows the error and Me.Close is skipped, so
                    ' the form stays open with later tables unsaved and earlier ones already
                    ' written.
                    dbRosterTypeAdaptr.Update(dsRosterType, "tblRosterType")
                    dbEmploymentCategoriesAdaptr.Update(dsEmploymentCategories, "tblEmployeeCategory")
                    dbEmploymentGroupsAdaptr.Update(dsEmploymentGroups, "tblEmploymentGroup")
                    dbPenaltyPeriodAdaptr.Update(dsPenaltyPeriods, "tblPenaltyPeriod")
                    dbPublicHolidaysAdaptr.Update(dsPublicHolidays, "tblPublicHoliday")
                    dbShiftHoursAdaptr.Update(dsShiftHours, "tblShiftHours")
                    ' subUpdateWorkplace catches its own errors and returns normally, so a failed
                    ' or skipped workplace save does not stop the form from closing.
                    Call subUpdateWorkplace()
                End If
            End If
            ' Reached both after saving and when nothing was dirty.
            Me.Close()
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnClose_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Both state combo boxes hand their own sender to subFindComboItem, so one routine serves
    ''' either box.
    ''' </summary>
    Private Sub cboPostalState_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPostalState.TextChanged

        Try
            Call subFindComboItem(sender)
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - cboPostalState_TextChanged: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cboState_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboState.TextChanged

        Try
            Call subFindComboItem(sender)
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - cboState_TextChanged: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Manual save: the checks run first, then the six tables in a fixed order, then the workplace
    ''' row.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        Try

            ' BeforeUpdateChecks also returns False when it catches an exception, since a VB
            ' function that reaches End Function without a Return yields its default, False, so a
            ' failed or broken check never saves anything.
            If Not BeforeUpdateChecks() Then Return

            ' The tables are written one after another with no shared transaction; an exception
            ' from one skips all later ones, including subUpdateWorkplace, while earlier writes
            ' remain.
            dbRosterTypeAdaptr.Update(dsRosterType, "tblRosterType")
            dbEmploymentCategoriesAdaptr.Update(dsEmploymentCategories, "tblEmployeeCategory")
            dbEmploymentGroupsAdaptr.Update(dsEmploymentGroups, "tblEmploymentGroup")
            dbPenaltyPeriodAdaptr.Update(dsPenaltyPeriods, "tblPenaltyPeriod")
            dbPublicHolidaysAdaptr.Update(dsPublicHolidays, "tblPublicHoliday")
            dbShiftHoursAdaptr.Update(dsShiftHours, "tblShiftHours")
            ' Only this step clears blnIsDirty, and only when it finishes without error.
            Call subUpdateWorkplace()
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnUpdate_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the workplace fields in a fixed order and stops at the first failure, showing one
    ''' message and focusing the control to correct, so the user sees one problem at a time.
    ''' </summary>
    Private Function BeforeUpdateChecks() As Boolean

        Try

            ' The five address fields need only be non-empty here; their content is not otherwise
            ' checked.
            If NZ(txtWorkplaceName.Text, "") = "" Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Name.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtWorkplaceName.Focus()
                Return False
            End If

            If NZ(txtAddress.Text, "") = "" Then
                MsgBox("The Workplace Details cannot be saved because you have not entered an Address.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtAddress.Focus()
                Return False
            End If

            If NZ(txtSuburb.Text, "") = "" Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Suburb.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtSuburb.Focus()
                Return False
            End If

            If NZ(cboState.Text, "") = "" Then
                MsgBox("The Workplace Details cannot be saved because you have not selected a State.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboState.Focus()
                Return False
            End If

            If NZ(txtPostcode.Text, "") = "" Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Postcode.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtPostcode.Focus()
                Return False
            End If

            ' IsNumeric accepts text such as "12.5", "1,000" or "-5" and rejects blank or "abc",
            ' so an empty premium also fails with this message; no range is checked, so 0 or a
            ' negative value passes.
            If Not IsNumeric(txtWorkCoverPremium.Text) Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Workcover Premium.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtWorkCoverPremium.Focus()
                Return False
            End If

            If Not IsNumeric(txtSuperRate.Text) Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Superannuation Rate.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtSuperRate.Focus()
                Return False
            End If

            If Not IsNumeric(txtSuperAgeThreshold.Text) Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Superannuation Age Threshold.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtSuperAgeThreshold.Focus()
                Return False
            End If

            If Not IsNumeric(txtSuperWeeklyHoursThreshold.Text) Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Superannuation Weekly Hours Threshold.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtSuperWeeklyHoursThreshold.Focus()
                Return False
            End If

            If Not IsNumeric(txtSuperMonthlyWagesTheshold.Text) Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Superannuation Monthly Wages Threshold.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtSuperMonthlyWagesTheshold.Focus()
                Return False
            End If

            If Not IsNumeric(txtSuperMonthlyWagesWarning.Text) Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Superannuation Monthly Wages Warning.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtSuperMonthlyWagesWarning.Focus()
                Return False
            End If

            ' Passes if either radio button is checked; the choice becomes a number later in
            ' subUpdateWorkplace.
            If Not radColour.Checked And Not radMono.Checked Then
                MsgBox("The Workplace Details cannot be saved because you have not selected a Printing Mode.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Input Required")
                radColour.Focus()
                Return False
            End If

            If Not IsNumeric(txtPublicHolidayPenaltyRate.Text) Then
                MsgBox("The Workplace Details cannot be saved because you have not entered a Public Holiday Penalty Rate.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtPublicHolidayPenaltyRate.Focus()
                Return False
            End If

            ' Reached only when every check above has passed.
            Return True

        Catch excError As Exception
            ' After showing the error the function falls through to End Function and returns
            ' False.
            MessageBox.Show("A System Exception has occurred in routine - BeforeUpdateChecks: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Writes the workplace row: builds an UPDATE from the form through FormatUpdateStmt, appends
    ''' the printing type and a WHERE on ID 1, and runs it on the connection of oledbDA's select
    ''' command.
    ''' </summary>
    Private Sub subUpdateWorkplace()

        Dim intPrintingType As Integer
        Dim strSQLStatement As String
        Dim lngid As Integer

        Try

            ' Paired with the call in Finally, which runs on every exit path here, including each
            ' Exit Sub and the Return.
            subHourglass(Me, True)

            'Create a command object associated with the existing connection
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand()

            ' Leaving through Exit Sub still runs Finally, but blnIsDirty stays set, so
            ' btnClose_Click will ask again.
            If Not ValidateData(Me) Then Exit Sub

            ' With neither button checked the value is 0; BeforeUpdateChecks rules that out on the
            ' btnUpdate_Click path but not on the close path.
            If radColour.Checked = True Then
                intPrintingType = 1 'Colour
            ElseIf radMono.Checked = True Then
                intPrintingType = 2 'Monochrome
            Else
                intPrintingType = 0 'Unknown/Not Set
            End If


            ' Because " , [PrintingType] = ..." is appended next, the returned statement must end
            ' with its SET assignments and carry no WHERE clause of its own.
            strSQLStatement = FormatUpdateStmt(strTableName, Me)

            'No data on form so exit the routine
            If strSQLStatement = "" Then Exit Sub

            ' For monochrome this appends " , [PrintingType] = 2 WHERE ", then strIDName and " =
            ' 1", so only the row whose ID is 1 is changed, whatever txtWorkplaceID shows.
            strSQLStatement = strSQLStatement & " , [PrintingType] = " & intPrintingType & " WHERE " & strIDName & " = 1"

            'Open the connection if it's not open already
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                ' Opened only when closed; the Finally block closes it whenever it is open, even
                ' if it was already open before this call.
                oledbCMD.Connection.Open()
            End If

            oledbCMD.CommandText = strSQLStatement
            oledbCMD.CommandType = CommandType.Text
            ' The affected-row count is not checked, so an UPDATE that matches no row still counts
            ' as success and clears blnIsDirty.
            oledbCMD.ExecuteNonQuery()

            If blnAddNew Then 'Has a record just been entered?

                ' @@IDENTITY is read on the same still-open connection, because it returns the
                ' last identity value generated on that connection.
                oledbCMD.CommandText = "SELECT @@IDENTITY"
                ' ExecuteScalar returns an Object, converted implicitly to Integer here and to
                ' text when put into txtWorkplaceID.
                lngid = oledbCMD.ExecuteScalar()
                blnAddNew = False
                'Update form with Primary Key 
                txtWorkplaceID.Text = lngid

            End If

            blnIsDirty = False
            Return

        Catch excError As Exception
            ' Exit Sub here still runs Finally before leaving, and blnIsDirty stays set.
            MessageBox.Show("A System Exception has occurred in routine - subUpdateWorkplace: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            If oledbCMD.Connection.State = ConnectionState.Open Then oledbCMD.Connection.Close()
            subHourglass(Me, False)
        End Try

    End Sub

#End Region

End Class
