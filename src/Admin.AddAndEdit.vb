' Adds rows to the Admin form's lookup tables: roster types, employment groups under a chosen
' roster type, employment categories under a chosen group, penalty periods, public holidays and
' shift hours. Each add handler validates its input boxes, runs one INSERT through a command made
' on the data adapter's select connection, calls the matching fill routines (dataset first, then
' grid) and clears its inputs. The roster type and employment group grid double-clicks set
' intCurrentRosterTypeID and intCurrentEmploymentGroupID, which the group and category inserts
' write into their SQL, so each level must be picked before the next one is added. The change
' handlers set blnIsDirty to mark unsaved edits. On row deletes, the deleting handler sets
' blnKeepDeletedRow and subKeepDeletedRow reads and clears it to put the row back.
Imports System.Data.OleDb
Imports RustemSoft.DataGridColumns


Partial Public Class Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any node but the root "Roster Types" becomes the current roster type: its text is kept, its
    ''' ID is looked up by that text on OleDbConnection1, and the group grid is refilled for it. The
    ''' Select Case has only Case Else, so every non-root node takes the same path, and clicking the
    ''' root changes nothing.
    ''' </summary>
    Private Sub tvRosterTypes_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Try
            ' The hourglass goes on before any work, and the Finally turns it off again whether
            ' the body succeeds, throws or leaves early.
            Call subHourglass(Me, True)
            If e.Node.Text <> "Roster Types" Then
                Select Case e.Node.Text
                    Case Else
                        strCurrentRosterType = e.Node.Text
                        ' The ID comes from a lookup by the node's display text, so two roster
                        ' types with the same text would resolve through the same lookup.
                        intCurrentRosterTypeID = fnGetRosterTypexID(e.Node.Text, OleDbConnection1)

                        ' The refill runs after both current values are set, because the group
                        ' grid is filled for the roster type chosen here.
                        Call subFillEmploymentGroupsdg()

                End Select
            End If
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - tvRosterTypes_AfterSelect: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call subHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnAddRosterType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRosterType.Click
        Try
            Call subHourglass(Me, True)
            If NZ(txtNewRosterType.Text, "") = "" Then
                MsgBox("Please enter the name of the new Roster Type.", MsgBoxStyle.Information)
                txtNewRosterType.Focus()
                ' Exit Sub inside the Try still runs the Finally, so the hourglass is reset after
                ' a failed validation as well.
                Exit Sub
            End If
            ' The name goes in as a positional ? placeholder. OleDb binds parameters by their
            ' order, not their names, so "@RosterType" below is only a label.
            Dim strNew As String = "INSERT INTO [tblRosterType]([RosterType]) VALUES (?) "
            ' The command is built on the adapter's SelectCommand connection, so the insert uses
            ' the same connection the fill routines read from. The connection is opened only when
            ' it is closed, and this handler does not close it afterwards.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand()
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If
            oledbCMD.CommandText = strNew
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.AddWithValue("@RosterType", txtNewRosterType.Text)
            oledbCMD.ExecuteNonQuery()
            ' The dataset is reloaded before the grid is rebound, so the grid shows the row just
            ' inserted.
            Call subFillRosterTypeds()
            Call subFillRosterTypedg()

            ' The message reads the text box before the next line clears it.
            MsgBox("Roster Type " & txtNewRosterType.Text & " added", MsgBoxStyle.Information, "New Roster Type")
            txtNewRosterType.Text = ""

        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnAddRosterType_Click: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call subHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnAddEmploymentGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddEmploymentGroup.Click
        Try
            Call subHourglass(Me, True)
            If NZ(txtNewEmploymentGroup.Text, "") = "" Then
                MsgBox("Please enter the name of the new Employment Group.", MsgBoxStyle.Information)
                txtNewEmploymentGroup.Focus()
                Exit Sub
            End If
            ' Only the group name is a parameter. The roster type ID is written straight into the
            ' SQL text from the value last set by the tree selection or the roster type grid
            ' double-click.
            Dim strNew As String = "INSERT INTO [tblEmploymentGroup]([EmploymentGroup], [RosterTypeID]) VALUES (?, " & intCurrentRosterTypeID & ") "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand()
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If
            oledbCMD.CommandText = strNew
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.AddWithValue("@EmploymentGroup", txtNewEmploymentGroup.Text)
            oledbCMD.ExecuteNonQuery()
            ' The reload and rebind order is the same as for roster types: the dataset first, then
            ' the grid.
            Call subFillEmploymentGroupsds()
            Call subFillEmploymentGroupsdg()

            MsgBox("Employment Group " & txtNewEmploymentGroup.Text & " added", MsgBoxStyle.Information, "New Employment Group")
            txtNewEmploymentGroup.Text = ""

        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnAddEmploymentGroup_Click: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call subHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnAddEmploymentCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddEmploymentCategory.Click
        Try
            Call subHourglass(Me, True)
            If NZ(txtNewEmploymentCategory.Text, "") = "" Then
                MsgBox("Please enter the name of the new Employment Category.", MsgBoxStyle.Information)
                txtNewEmploymentCategory.Focus()
                Exit Sub
            End If
            ' These IsNumeric checks exist because the CDbl conversions further down would throw
            ' on text that is not a number.
            If Not IsNumeric(txtNewUnloadedRate.Text) Then
                MsgBox("Please enter the value of the Unloaded Rate.", MsgBoxStyle.Information)
                txtNewUnloadedRate.Focus()
                Exit Sub
            End If
            If Not IsNumeric(txtNewLoadedRate.Text) Then
                MsgBox("Please enter the value of the Loaded Rate.", MsgBoxStyle.Information)
                txtNewLoadedRate.Focus()
                Exit Sub
            End If
            ' OrElse matters here. Comparing the text with 0 converts it to a number, which throws
            ' for text like "abc", so IsNumeric must fail first and stop the test. For example,
            ' "0" is rejected, "3" passes, and a negative value such as "-1" also passes.
            If Not IsNumeric(txtNewOrder.Text) OrElse txtNewOrder.Text = 0 Then
                MsgBox("Please enter the order to place this entry.", MsgBoxStyle.Information)
                txtNewOrder.Focus()
                Exit Sub
            End If
            ' The four placeholders are the category, unloaded rate, loaded rate and order, in
            ' that order. The group ID between them is plain text in the SQL and takes no
            ' placeholder, so the parameters added below must follow exactly this sequence.
            Dim strNew As String = "INSERT INTO [tblEmployeeCategory] ([EmploymentCategory], [UnloadedHourlyRate], [LoadedHourlyRate], [EmploymentGroupID], [Order]) VALUES (?, ?, ?, " & intCurrentEmploymentGroupID & ", ?) "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand()
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If
            oledbCMD.CommandText = strNew
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.AddWithValue("@EmploymentCategory", txtNewEmploymentCategory.Text)
            ' The rates go in as Double. For example, "25.50" becomes 25.5.
            oledbCMD.Parameters.AddWithValue("@UnloadedHourlyRate", CDbl(txtNewUnloadedRate.Text))
            oledbCMD.Parameters.AddWithValue("@LoadedHourlyRate", CDbl(txtNewLoadedRate.Text))
            ' The order is also sent as a Double, so "3" goes in as 3.0.
            oledbCMD.Parameters.AddWithValue("@Order", CDbl(txtNewOrder.Text))
            oledbCMD.ExecuteNonQuery()
            Call subFillEmploymentCategoriesds()
            ' The category grid is reloaded for intCurrentEmploymentGroupID, the same group the
            ' insert used.
            Call subFillEmploymentCategoriesdg()

            MsgBox("Employment Category " & txtNewEmploymentCategory.Text & " added", MsgBoxStyle.Information, "New Employment Category")
            txtNewEmploymentCategory.Text = ""
            txtNewUnloadedRate.Text = ""
            txtNewLoadedRate.Text = ""
            txtNewOrder.Text = ""

        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnAddEmploymentCategory_Click: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call subHourglass(Me, False)
        End Try
    End Sub

    ''' <summary>
    ''' The grid's CurrentRowIndex is used as a position in dvRosterType to read that row's ID and
    ''' name. These become the roster type that later group inserts attach to.
    ''' </summary>
    Private Sub dgRosterTypes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgRosterTypes.DoubleClick
        Try
            'set name of selected Roster Type
            intCurrentRosterTypeID = dvRosterType.Item(dgRosterTypes.CurrentRowIndex).Item("RosterTypeID")
            ' The groups are refilled only when dsEmploymentGroups already holds rows. Otherwise
            ' the grid keeps what it last showed.
            strCurrentRosterType = dvRosterType.Item(dgRosterTypes.CurrentRowIndex).Item("RosterType")
            'fill Employment Groups if connection to any Roster Type
            If dsEmploymentGroups.Tables(0).Rows.Count <> 0 Then Call subFillEmploymentGroupsdg()

            ' The group controls are shown and every category control is hidden. A category can
            ' only be added after a group under this roster type has been double-clicked, which
            ' brings them back.
            dgEmploymentGroups.Visible = True
            txtNewEmploymentGroup.Visible = True
            btnAddEmploymentGroup.Visible = True
            grpNewEmploymentGroup.Visible = True
            dgEmploymentCategories.Visible = False
            txtNewEmploymentCategory.Visible = False
            txtNewUnloadedRate.Visible = False
            txtNewLoadedRate.Visible = False
            txtNewOrder.Visible = False
            btnAddEmploymentCategory.Visible = False
            grpNewEmploymentCategory.Visible = False
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - dgRosterTypes_DoubleClick: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The employment group row is read the same way, and its ID becomes the group that later
    ''' category inserts write into their SQL.
    ''' </summary>
    Private Sub dgEmploymentGroups_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgEmploymentGroups.DoubleClick
        Try
            'set name of selected Employment Group
            intCurrentEmploymentGroupID = dvEmploymentGroups.Item(dgEmploymentGroups.CurrentRowIndex).Item("EmploymentGroupID")
            strCurrentEmploymentGroup = dvEmploymentGroups.Item(dgEmploymentGroups.CurrentRowIndex).Item("EmploymentGroup")
            'fill Employment Categories if connection to any Employment Group
            If dsEmploymentCategories.Tables(0).Rows.Count <> 0 Then Call subFillEmploymentCategoriesdg()

            ' Only the category controls are made visible. The group controls keep the state the
            ' roster type double-click gave them.
            dgEmploymentCategories.Visible = True
            txtNewEmploymentCategory.Visible = True
            txtNewUnloadedRate.Visible = True
            txtNewLoadedRate.Visible = True
            txtNewOrder.Visible = True
            btnAddEmploymentCategory.Visible = True
            grpNewEmploymentCategory.Visible = True
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - dgEmploymentGroups_DoubleClick: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Every field is checked before any SQL runs: name, day, start, finish, rate and roster type.
    ''' The first failure moves focus to its control and leaves.
    ''' </summary>
    Private Sub btnAddPenaltyPeriod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPenaltyPeriod.Click
        Try
            Call subHourglass(Me, True)
            If NZ(txtNewPenaltyPeriod.Text, "") = "" Then
                MsgBox("Please enter the name of the new Penalty Period.", MsgBoxStyle.Information)
                txtNewPenaltyPeriod.Focus()
                Exit Sub
            End If
            ' For combos, the check is that something is selected. The value that goes into the
            ' SQL is SelectedValue.
            If cboNewDayofWeek.SelectedItem Is Nothing Then
                MsgBox("Please select the Day of the Week.", MsgBoxStyle.Information)
                cboNewDayofWeek.Focus()
                Exit Sub
            End If
            ' Or evaluates both sides, which does no harm here. IsDate accepts a time on its own,
            ' so an entry like "17:30" passes and CDate later turns it into a Date holding that
            ' time of day.
            If NZ(txtNewStartTime.Text, "") = "" Or Not IsDate(txtNewStartTime.Text) Then
                MsgBox("Please enter the Start Time of the Penalty Period.", MsgBoxStyle.Information)
                txtNewStartTime.Focus()
                Exit Sub
            End If
            If NZ(txtNewFinishTime.Text, "") = "" Or Not IsDate(txtNewFinishTime.Text) Then
                MsgBox("Please enter the Finish Time of the Penalty Period.", MsgBoxStyle.Information)
                txtNewFinishTime.Focus()
                Exit Sub
            End If
            ' The rate must be numeric because it is passed through CDbl.
            If Not IsNumeric(txtNewRate.Text) Then
                MsgBox("Please enter the Rate of the Penalty Period.", MsgBoxStyle.Information)
                txtNewRate.Focus()
                Exit Sub
            End If
            If cboNewRosterType.SelectedItem Is Nothing Then
                MsgBox("Please select the Roster Type.", MsgBoxStyle.Information)
                cboNewRosterType.Focus()
                Exit Sub
            End If
            ' The roster type and day of week are SelectedValue values written straight into the
            ' SQL. The four placeholders are the name, start, end and rate, in the order the
            ' parameters are added below.
            Dim strNew As String = "INSERT INTO [tblPenaltyPeriod] ([PenaltyPeriodName], [PenaltyPeriodStart], [PenaltyPeriodEnd], [PenaltyPeriodRate], [RosterTypeID], [DayofWeek]) VALUES (?, ?, ?, ?, " & cboNewRosterType.SelectedValue & ", " & cboNewDayofWeek.SelectedValue & ") "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand()
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If
            oledbCMD.CommandText = strNew
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.AddWithValue("@PenaltyPeriodName", txtNewPenaltyPeriod.Text)
            ' CDate relies on the IsDate checks above to succeed.
            oledbCMD.Parameters.AddWithValue("@PenaltyPeriodStart", CDate(txtNewStartTime.Text))
            oledbCMD.Parameters.AddWithValue("@PenaltyPeriodEnd", CDate(txtNewFinishTime.Text))
            oledbCMD.Parameters.AddWithValue("@PenaltyPeriodRate", CDbl(txtNewRate.Text))
            oledbCMD.ExecuteNonQuery()
            ' The grid is refilled before the inputs are cleared, so a failed refill lands in the
            ' Catch with the entries still on screen.
            Call subFillPenaltyPeriodsds()
            Call subFillPenaltyPeriodsdg()

            txtNewPenaltyPeriod.Text = ""
            ' Clearing a bound combo under Mono first moves its list to the first row, which it
            ' selects again; the second clear holds.
            cboNewDayofWeek.SelectedIndex = -1
            cboNewDayofWeek.SelectedIndex = -1
            txtNewStartTime.Text = ""
            txtNewFinishTime.Text = ""
            txtNewRate.Text = ""
            cboNewRosterType.SelectedIndex = -1
            cboNewRosterType.SelectedIndex = -1

        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnAddPenaltyPeriod_Click: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call subHourglass(Me, False)
        End Try
    End Sub

    ''' <summary>
    ''' Only the holiday name is checked. The date always comes from the date picker.
    ''' </summary>
    Private Sub btnAddPublicHoliday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPublicHoliday.Click
        Try
            Call subHourglass(Me, True)
            If NZ(txtAddPublicHoliday.Text, "") = "" Then
                MsgBox("Please enter the Public Holiday Name.", MsgBoxStyle.Information)
                txtAddPublicHoliday.Focus()
                Exit Sub
            End If

            ' The date is the picker's text passed through fnMediumDate and written into the SQL.
            ' Only the name goes in as a parameter.
            Dim strNew As String = "INSERT INTO [tblPublicHoliday] ([PublicHolidayName], [PublicHolidayDate]) VALUES (?, " & fnMediumDate(dtpAddPublicHoliday.Text) & ") "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand()
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If
            oledbCMD.CommandText = strNew
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.AddWithValue("@PublicHolidayName", txtAddPublicHoliday.Text)
            oledbCMD.ExecuteNonQuery()
            Call subFillPublicHolidaysds()
            Call subFillPublicHolidaysdg()

            txtAddPublicHoliday.Text = ""
            dtpAddPublicHoliday.Text = ""

        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnAddPublicHoliday_Click: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call subHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnAddShiftHours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddShiftHours.Click
        Try
            Call subHourglass(Me, True)
            ' The three values are all checked with IsNumeric. The threshold and break size are
            ' then converted with CDbl.
            If Not IsNumeric(txtAddShiftHours.Text) Then
                MsgBox("Please enter the Shift Hours.", MsgBoxStyle.Information)
                txtAddShiftHours.Focus()
                Exit Sub
            End If
            If Not IsNumeric(txtAddThreshold.Text) Then
                MsgBox("Please enter the Threshold.", MsgBoxStyle.Information)
                txtAddThreshold.Focus()
                Exit Sub
            End If
            If Not IsNumeric(txtAddBreakSize.Text) Then
                MsgBox("Please enter the Break Size.", MsgBoxStyle.Information)
                txtAddBreakSize.Focus()
                Exit Sub
            End If

            Dim strNew As String = "INSERT INTO [tblShiftHours] ([ShiftHours], [BreakHoursThreshold], [BreakSize]) VALUES (?, ?, ?) "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand()
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If
            oledbCMD.CommandText = strNew
            oledbCMD.CommandType = CommandType.Text
            ' The shift hours go in as the raw text, while the threshold and break size below are
            ' sent as Double.
            oledbCMD.Parameters.AddWithValue("@ShiftHours", txtAddShiftHours.Text)
            oledbCMD.Parameters.AddWithValue("@BreakHoursThreshold", CDbl(txtAddThreshold.Text))
            oledbCMD.Parameters.AddWithValue("@BreakSize", CDbl(txtAddBreakSize.Text))
            oledbCMD.ExecuteNonQuery()
            Call subFillShiftHoursds()
            Call subFillShiftHoursdg()

            txtAddShiftHours.Text = ""
            txtAddThreshold.Text = ""
            txtAddBreakSize.Text = ""

        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnAddShiftHours_Click: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call subHourglass(Me, False)
        End Try
    End Sub
    ''' <summary>
    ''' No is the default button, so pressing Enter keeps the form open. Only Yes closes it, and
    ''' this handler writes nothing to the database.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        Try
            If MsgBox("Cancel all changes? Please confirm", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "Cancel Changes") = MsgBoxResult.Yes Then
                Me.Close()
            End If
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnCancel_Click: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This and the change handlers that follow do nothing but set blnIsDirty, marking the
    ''' workplace details as edited. None of them clears the flag.
    ''' </summary>
    Private Sub txtWorkplaceName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWorkplaceName.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddress.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtSuburb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuburb.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub cboState_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboState.SelectedIndexChanged
        blnIsDirty = True
    End Sub

    Private Sub txtPostcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPostcode.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtPostalAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPostalAddress.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtPostalSuburb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPostalSuburb.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtPostalPostcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPostalPostcode.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtContact_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContact.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtPhone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPhone.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtFax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFax.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtABN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtABN.TextChanged
        blnIsDirty = True
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only where AddHandler attaches it.
    ''' </summary>
    Private Sub cboWeekStartDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        blnIsDirty = True
    End Sub

    Private Sub txtWorkCoverPremium_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWorkCoverPremium.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtSuperRate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuperRate.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtSuperAgeThreshold_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuperAgeThreshold.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtSuperWeeklyHoursThreshold_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuperWeeklyHoursThreshold.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtSuperMonthlyWagesTheshold_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuperMonthlyWagesTheshold.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtSuperMonthlyWagesWarning_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuperMonthlyWagesWarning.TextChanged
        blnIsDirty = True
    End Sub

    ''' <summary>
    ''' Choosing one radio button raises CheckedChanged on both the one turned on and the one turned
    ''' off, so a single click runs both handlers. Either one sets the flag.
    ''' </summary>
    Private Sub radColour_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radColour.CheckedChanged
        blnIsDirty = True
    End Sub

    Private Sub radMono_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMono.CheckedChanged
        blnIsDirty = True
    End Sub

    ''' <summary>
    ''' A proposed RosterType of exactly "x" is stored as "bad data", and the row and column get
    ''' error text. The column error holds the typed value after a space, for example " x". Any
    ''' other change only marks the form as dirty.
    ''' </summary>
    Private Sub dgRosterTypes_ColumnChanging(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        Try
            If e.Column.ColumnName.Equals("RosterType") Then
                ' A DBNull proposed value fails the cast to String and goes to the Catch, so
                ' blnIsDirty is not set for that change.
                If CType(e.ProposedValue, String) = "x" Then
                    Dim tempCS As Object = e.ProposedValue
                    e.ProposedValue = "bad data"
                    e.Row.RowError = "The Roster Type cannot be spaces"
                    e.Row.SetColumnError(e.Column, " " & CType(tempCS, String))
                End If
            End If
            blnIsDirty = True
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - dgRosterTypes_ColumnChanging: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This follows the same rule as the roster type handler, applied to the EmploymentGroup
    ''' column.
    ''' </summary>
    Private Sub dgEmploymentGroups_ColumnChanging(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        Try
            If e.Column.ColumnName.Equals("EmploymentGroup") Then
                If CType(e.ProposedValue, String) = "x" Then
                    Dim tempCS As Object = e.ProposedValue
                    e.ProposedValue = "bad data"
                    e.Row.RowError = "The Employment Group cannot be spaces"
                    e.Row.SetColumnError(e.Column, " " & CType(tempCS, String))
                End If
            End If
            blnIsDirty = True
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - dgEmploymentGroups_ColumnChanging: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A completed roster type delete marks the form as edited.
    ''' </summary>
    Private Sub dgRosterTypes_RowDeleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        blnIsDirty = True
    End Sub

    ''' <summary>
    ''' No is the default answer. Choosing No, or choosing Yes when fnEmploymentGroupExists reports
    ''' groups for the row, sets blnKeepDeletedRow so subKeepDeletedRow puts the row back. Only a
    ''' delete that is allowed to go ahead sets blnIsDirty.
    ''' </summary>
    Private Sub dgRosterTypes_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        Try
            If MessageBox.Show("Do you wish to delete this row?", "Delete Roster Type", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                blnKeepDeletedRow = True
            Else
                ' The check takes the deleted row's first column as the Roster Type ID.
                If fnEmploymentGroupExists(CInt(e.Row.Item(0))) = True Then
                    blnKeepDeletedRow = True
                    MessageBox.Show("Employment Group(s) exists for this Roster Type. Cannot Delete.", "Delete Roster Type", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    blnIsDirty = True
                End If
            End If
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - dgRosterTypes_RowDeleting: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' A completed employment group delete marks the form as edited.
    ''' </summary>
    Private Sub dgEmploymentGroups_RowDeleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        blnIsDirty = True
    End Sub

    ''' <summary>
    ''' A RowDeleting handler cannot stop the delete, so a row whose delete it declined or refused
    ''' is put back here, and Update leaves it in the database.
    ''' </summary>
    Private Sub subKeepDeletedRow(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If blnKeepDeletedRow Then
            ' The flag is cleared before the row is restored, so it covers only this one delete.
            ' The next delete starts from False unless RowDeleting sets it again.
            blnKeepDeletedRow = False
            e.Row.RejectChanges()
        End If
    End Sub

    ''' <summary>
    ''' Mono's DataGrid keeps a deleted last row as its current row, and its next click then throws.
    ''' Bound again, it stands on a row that is there, as .NET's grid moves off the removed row.
    ''' Mono's grid then stands on the first row while its binding keeps its own: the binding is
    ''' put on the first row too, or an edit made there would end on another row and not be saved.
    ''' </summary>
    Private Sub subRebindAfterDelete(ByVal grid As DataGrid)
        Dim objSource As Object = grid.DataSource
        ' The grid is unbound first so that assigning the same source again below is a fresh
        ' binding, not an assignment of the value it already holds.
        grid.DataSource = Nothing
        ' The grid's BindingContext hands back the currency manager for this source, which any
        ' control bound through the same context shares. Setting Position 0 puts that binding on
        ' the first row.
        grid.BindingContext(objSource).Position = 0
        grid.DataSource = objSource
    End Sub
End Class
