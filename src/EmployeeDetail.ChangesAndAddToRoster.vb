' Tracks edits on the employee detail form and copies the employee's weekly availability into the
' roster. Nearly every control handler just sets the shared blnIsDirty flag; some also recalculate
' the hourly rate or move focus from a day's before/after combo to that day's time box.
' btnAddtoRoster_Click saves the employee and runs its guard queries. It then reads the workplace
' week start day and the latest week number and start date, and inserts seven tblRoster rows, one
' per day in week order. The helper queries share oledbCMD, oledbDA and OleDbConnection1;
' fnNoRosters opens the connection that the two MAX lookups read through, and the click handler
' closes it at the end.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb
Partial Public Class EmployeeDetail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' chkSaturday_CheckedChanged hides this label when no day checkbox is ticked and shows it when
    ''' at least one is.
    ''' </summary>
    Friend WithEvents lblBA As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label

    ''' <summary>
    ''' Shows or hides Saturday's before/after combo and time box to match the checkbox, then sets
    ''' the shared header labels from the state of all seven day checkboxes.
    ''' </summary>
    Private Sub chkSaturday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaturday.CheckedChanged
        ' With this constant, Case Not cCheck matches an unticked box and Case cCheck a ticked
        ' one.
        Const cCheck As Boolean = True

        Try

            blnIsDirty = True

            Select Case chkSaturday.Checked
                Case Not cCheck
                    cboSaturday.Visible = False
                    txtSaturday.Visible = False
                    ' Unticking leaves Saturday with an empty before/after choice and a zero time.
                    ' Setting these texts also raises cboSaturday_TextChanged and
                    ' txtSaturday_TextChanged.
                    cboSaturday.Text = ""
                    txtSaturday.Text = "0:00"

                Case cCheck
                    cboSaturday.Visible = True
                    txtSaturday.Visible = True
                    ' A newly ticked day starts as "After" with "0:00", and focus goes to the
                    ' combo so the choice can be changed straight away.
                    cboSaturday.Text = "After"
                    txtSaturday.Text = "0:00"
                    cboSaturday.Focus()
            End Select

            ' Checks all seven boxes, not only Saturday. For example, if Saturday was the only
            ' ticked day and is now unticked, every test is true and both labels are hidden.
            If Not chkSunday.Checked And Not chkMonday.Checked And Not chkTuesday.Checked And Not chkWednesday.Checked _
            And Not chkThursday.Checked And Not chkFriday.Checked And Not chkSaturday.Checked Then
                lblBA.Visible = False
                lblTime.Visible = False
            Else
                lblBA.Visible = True
                lblTime.Visible = True
            End If

        Catch exc As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - chkSaturday_CheckedChanged: " & exc.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' A category change can alter the pay rate, so subCalcHourlyRate runs after the flag is set.
    ''' </summary>
    Private Sub cboEmploymentCategory_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEmploymentCategory.SelectedIndexChanged

        blnIsDirty = True
        subCalcHourlyRate()

    End Sub

    Private Sub cboShiftHours_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboShiftHours.SelectedIndexChanged

        blnIsDirty = True

    End Sub

    ''' <summary>
    ''' Like the other plain TextChanged and SelectedIndexChanged handlers here, this one only
    ''' records through blnIsDirty that the form has unsaved changes.
    ''' </summary>
    Private Sub txtSunday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSunday.TextChanged

        blnIsDirty = True

    End Sub

    Private Sub txtMonday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMonday.TextChanged

        blnIsDirty = True

    End Sub

    Private Sub txtTuesday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTuesday.TextChanged

        blnIsDirty = True

    End Sub

    Private Sub txtWednesday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWednesday.TextChanged

        blnIsDirty = True

    End Sub

    Private Sub txtThursday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtThursday.TextChanged

        blnIsDirty = True

    End Sub

    Private Sub txtFriday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFriday.TextChanged

        blnIsDirty = True

    End Sub

    Private Sub txtSaturday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSaturday.TextChanged

        blnIsDirty = True

    End Sub

    ''' <summary>
    ''' Choosing before or after moves focus to that day's time box, so the time is entered next.
    ''' The other six day combos below do the same for their own day.
    ''' </summary>
    Private Sub cboFriday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFriday.SelectedIndexChanged
        blnIsDirty = True
        txtFriday.Focus()
    End Sub

    Private Sub cboMonday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonday.SelectedIndexChanged
        blnIsDirty = True
        txtMonday.Focus()
    End Sub

    Private Sub cboSaturday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSaturday.SelectedIndexChanged
        blnIsDirty = True
        txtSaturday.Focus()
    End Sub

    Private Sub cboSunday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSunday.SelectedIndexChanged
        blnIsDirty = True
        txtSunday.Focus()
    End Sub

    Private Sub cboThursday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboThursday.SelectedIndexChanged
        blnIsDirty = True
        txtThursday.Focus()
    End Sub

    Private Sub cboTuesday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTuesday.SelectedIndexChanged
        blnIsDirty = True
        txtTuesday.Focus()
    End Sub

    Private Sub cboWednesday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWednesday.SelectedIndexChanged
        blnIsDirty = True
        txtWednesday.Focus()
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged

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

    Private Sub txtPhone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPhone.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtFax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFax.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtMobile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMobile.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        blnIsDirty = True
    End Sub

    Private Sub cboEmploymentCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        blnIsDirty = True
        subCalcHourlyRate()

    End Sub

    Private Sub txtDateofBirth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDateofBirth.TextChanged

        blnIsDirty = True

        ' Every change to the date of birth overwrites whatever anniversary date was entered
        ' earlier. The copy also raises txtAnniversaryDate_TextChanged.
        txtAnniversaryDate.Text = txtDateofBirth.Text

    End Sub

    Private Sub txtHourlyRate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHourlyRate.TextChanged

        blnIsDirty = True

    End Sub


    Private Sub txtAnniversaryDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnniversaryDate.TextChanged

        blnIsDirty = True

    End Sub

    Private Sub chkEligibleforBreak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEligibleforBreak.CheckedChanged

        blnIsDirty = True

    End Sub

    Private Sub txtUniformAllowance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUniformAllowance.TextChanged
        blnIsDirty = True

    End Sub

    Private Sub cboShiftHours_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        blnIsDirty = True

    End Sub

    ''' <summary>
    ''' Hands the combo itself to Utils.subFindComboItem on every text change, including changes
    ''' made from code.
    ''' </summary>
    Private Sub cboState_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboState.TextChanged
        Utils.subFindComboItem(CType(sender, ComboBox))
    End Sub

    ''' <summary>
    ''' If radUnloaded and radLoaded share a group, one click raises CheckedChanged on both, so
    ''' subCalcHourlyRate runs twice per switch.
    ''' </summary>
    Private Sub radUnloaded_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radUnloaded.CheckedChanged

        blnIsDirty = True
        subCalcHourlyRate()

    End Sub

    Private Sub radLoaded_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radLoaded.CheckedChanged

        blnIsDirty = True
        subCalcHourlyRate()

    End Sub

    Private Sub cboSunday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSunday.TextChanged
        Utils.subFindComboItem(CType(sender, ComboBox))
    End Sub

    Private Sub cboMonday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonday.TextChanged
        Utils.subFindComboItem(CType(sender, ComboBox))
    End Sub

    Private Sub cboFriday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFriday.TextChanged
        Utils.subFindComboItem(CType(sender, ComboBox))
    End Sub

    ''' <summary>
    ''' Setting cboSaturday.Text in chkSaturday_CheckedChanged also reaches this call.
    ''' </summary>
    Private Sub cboSaturday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSaturday.TextChanged
        Utils.subFindComboItem(CType(sender, ComboBox))
    End Sub

    Private Sub cboThursday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboThursday.TextChanged
        Utils.subFindComboItem(CType(sender, ComboBox))
    End Sub

    Private Sub cboTuesday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTuesday.TextChanged
        Utils.subFindComboItem(CType(sender, ComboBox))
    End Sub

    Private Sub cboWednesday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWednesday.TextChanged
        Utils.subFindComboItem(CType(sender, ComboBox))

    End Sub

    Private Sub cboEmploymentCategory_Validatedata(ByVal sender As Object, ByVal e As TalneVel.SREventArgs) Handles cboEmploymentCategory.Validatedata

    End Sub

    'Handles code when Add to Roster Button is clicked
    Private Sub btnAddtoRoster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddtoRoster.Click

        ' Holds the single SELECT result: column 0 is EmployeeID, columns 1 to 21 are seven
        ' Available/BeforeAfter/Time triples in week order, and column 22 is HourlyRate.
        Dim dsTemp As New DataSet
        ' First day of the latest week; the roster date for day offset n is this date plus n days.
        Dim dtePassDate As Date
        Dim intRecord As Integer
        ' Column offset into the current row, advanced by 3 for each day so it reaches the next
        ' day's triple.
        Dim intCount As Integer
        Dim intWeekNo As Integer
        ' Day offset 0 to 6 from the week start; adding one gives WeekDaySequence 1 to 7.
        Dim lngDayAdd As Integer
        Dim intWeekStartDay As Integer
        ' Receives the 22 bracketed column names, ordered to start at the workplace's week start
        ' day.
        Dim strFiledNames As String
        Dim strSQLStatement As String

        Try
            'Before You Allow an Update, Check to see if there is no Error coming from the Detail
            If BeforeUpdateChecks() = False Then Exit Sub

            'Update the Employee before the Addedit loop 
            subUpdateEmployeeDetails()

            ' Runs after subUpdateEmployeeDetails, so the edited details are already saved even
            ' when this check or the two below refuse the add.
            If Not chkCurrentEmployee.Checked Then
                MessageBox.Show("This employee is not 'Current' and therefore cannot be included in the Roster", "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Check to See if there are Roster Periods
            If fnNoRosters() = True Then
                ' fnNoRosters is true only when tblRoster holds no rows with an EmployeeID in any
                ' week. It also opens OleDbConnection1, which fnGetMaxWeekNo and
                ' fnGetMaxWeekStartDate later read through without opening it themselves.
                MessageBox.Show("There are no Rosters. Employee cannot be added to Roster", "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Check to See if Employee is already in the Roster
            If fnEmployeeinRoster() = True Then
                ' Only the latest week is checked for this employee. fnEmployeeinRoster returns
                ' False when it fails, so an error there lets the click continue.
                MessageBox.Show("This employee is already included in the current Roster. Employee cannot be added to Roster", "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Get the Week Starting Day from Table
            intWeekStartDay = fnGetWeekStartDay()

            'Determine Field Order according to Week Starting Day
            Select Case intWeekStartDay
                ' Each list starts at the week start day and wraps round, so triple k always
                ' belongs to WeekDaySequence k+1. For example, with start day 3, Wednesday is in
                ' columns 1 to 3, Saturday in 10 to 12 as sequence 4, and Tuesday last in 19 to
                ' 21. fnGetWeekStartDay yields Nothing on an empty table or an error, which
                ' becomes 0 here, so Sunday order is used. A value outside 0 to 6 leaves the list
                ' empty, the SELECT below is malformed, and the Catch shows the error.
                Case 0  'Sunday
                    strFiledNames = "[SundayAvailable], [SundayBeforeAfter], [SundayTime], [MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable], " & _
                                    " [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                                    "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], " & _
                                    "[SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [HourlyRate] "

                Case 1  'Monday
                    strFiledNames = "[MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable], " & _
                                    " [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                                    "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], " & _
                                    "[SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], [HourlyRate] "

                Case 2  'Tuesday
                    strFiledNames = "[TuesdayAvailable], " & _
                                    " [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                                    "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], " & _
                                    "[SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                                    "[MondayAvailable], [MondayBeforeAfter], [MondayTime], [HourlyRate] "

                Case 3  'Wednesday
                    strFiledNames = "[WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                                    "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], " & _
                                    "[SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                                    "[MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable], " & _
                                    " [TuesdayBeforeAfter], [TuesdayTime], [HourlyRate] "

                Case 4  'Thursday
                    strFiledNames = "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], " & _
                                    "[FridayAvailable], [FridayBeforeAfter], [FridayTime], " & _
                                    "[SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                                    "[MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable], " & _
                                    " [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], [HourlyRate] "

                Case 5  'Friday
                    strFiledNames = "[FridayAvailable], [FridayBeforeAfter], [FridayTime], " & _
                                    "[SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                                    "[MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable], " & _
                                    " [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                                    "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [HourlyRate] "

                Case 6  'Saturday
                    strFiledNames = "[SaturdayAvailable], [SaturdayBeforeAfter], [SaturdayTime], [SundayAvailable], [SundayBeforeAfter], [SundayTime], " & _
                                    "[MondayAvailable], [MondayBeforeAfter], [MondayTime], [TuesdayAvailable], " & _
                                    " [TuesdayBeforeAfter], [TuesdayTime], [WednesdayAvailable], [WednesdayBeforeAfter], [WednesdayTime], " & _
                                    "[ThursdayAvailable], [ThursdayBeforeAfter], [ThursdayTime], [FridayAvailable], [FridayBeforeAfter], [FridayTime], " & _
                                    "[HourlyRate] "


            End Select

            'Get the Current WeekNo From the Table
            intWeekNo = fnGetMaxWeekNo()

            'Get the Current WeekStartDate From the Table
            dtePassDate = fnGetMaxWeekStartDate()

            'Retrieve Employee Record from tblEmployee
            strSQLStatement = "SELECT [EmployeeID], " & strFiledNames & " FROM [tblEmployee] WHERE [tblEmployee].[EmployeeID] = ?" & _
                              " AND [tblEmployee].[CurrentEmployee] = True ORDER BY [EmployeeID] "
            ' Replaces the adapter's SelectCommand, so any later Fill on oledbDA runs this query
            ' until another command replaces it. CInt throws on an empty or non-numeric ID, and
            ' the Catch reports that.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQLStatement
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.AddWithValue("@EmployeeID", CInt(txtEmployeeID.Text))
            oledbDA.SelectCommand = oledbCMD

            'Load the Employee Record into the Recordset
            oledbDA.Fill(dsTemp)

            'Check Record Count
            If dsTemp.Tables(0).Rows.Count = 0 Then
                ' An empty result means tblEmployee has no current employee with this ID; the
                ' click then ends with no message and no inserts.
                Exit Sub
            End If

            'Insert one Roster row per Day for each Employee Record
            For intRecord = 0 To dsTemp.Tables(0).Rows.Count - 1

                ' Restarts the column offset for each returned row.
                intCount = 0
                For lngDayAdd = 0 To 6

                    'Insert the data into the Roster Table
                    strSQLStatement = "INSERT INTO [tblRoster] (EmployeeID, WeekNo, WeekDaySequence, RosterDate, Available, AvailableBeforeAfter, AvailableTime, HourlyRate) VALUES (" & _
                    dsTemp.Tables(0).Rows(intRecord).Item(0) & ", " & intWeekNo & ", " & lngDayAdd + 1 & ", " & _
                    Utils.fnMediumDate(CType(DateAdd(DateInterval.Day, lngDayAdd, dtePassDate), String)) & ", " & _
                    dsTemp.Tables(0).Rows(intRecord).Item(1 + intCount) & ", ?, ?, ?)"

                    ' EmployeeID, WeekNo, sequence, formatted date and Available are written into
                    ' the SQL text, while the other three values go through parameters. Trace with
                    ' start day 1 and lngDayAdd 2: intCount is 6, so Available, before/after and
                    ' time come from columns 7, 8 and 9 (Wednesday), WeekDaySequence is 3, and
                    ' RosterDate is the week start date plus two days.
                    oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                    oledbCMD.CommandText = strSQLStatement
                    oledbCMD.CommandType = CommandType.Text
                    ' OLE DB binds ? by position, not by parameter name, so the parameters follow
                    ' the order of the placeholders. Appending "" turns a DBNull value into an
                    ' empty string.
                    oledbCMD.Parameters.AddWithValue("@AvailableBeforeAfter", CStr(dsTemp.Tables(0).Rows(intRecord).Item(2 + intCount) & ""))
                    oledbCMD.Parameters.AddWithValue("@AvailableTime", dsTemp.Tables(0).Rows(intRecord).Item(3 + intCount))
                    ' Column 22 is the same for every day, so all seven rows get one hourly rate.
                    oledbCMD.Parameters.AddWithValue("@HourlyRate", dsTemp.Tables(0).Rows(intRecord).Item(22))
                    ' Each insert runs on its own. A failure partway through leaves the earlier
                    ' days' rows in tblRoster, and fnEmployeeinRoster counts those rows on a later
                    ' click.
                    oledbCMD.ExecuteNonQuery()

                    ' Takes the values 0, 3 and so on up to 18, so the last day reads columns 19
                    ' to 21.
                    intCount = intCount + 3

                Next lngDayAdd

            Next intRecord

        Catch exc As System.Exception
            ' Also reached when fnGetMaxWeekNo or fnGetMaxWeekStartDate rethrows after showing its
            ' own message, so those failures produce two message boxes.
            MessageBox.Show("A System Exception has occurred in routine - btnAddtoRoster_Click: " & exc.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on every exit from the Try, the early Exit Sub paths included, so the
            ' connection opened by fnNoRosters or fnEmployeeinRoster is closed. The state test
            ' covers exits that happen before it was opened.
            If OleDbConnection1.State = ConnectionState.Open Then OleDbConnection1.Close()
        End Try


    End Sub

    'Get the Week Starting Day from Table
    Private Function fnGetWeekStartDay()

        ' The function has no As clause, so it returns Object. An empty tblWorkPlace or a caught
        ' error returns Nothing, which the caller's Integer receives as 0.
        Dim dsTemp As New DataSet
        Dim strSQLStatement As String

        Try
            strSQLStatement = "SELECT [tblWorkplace].[WeekStartDay] FROM [tblWorkPlace] "
            dsTemp = New DataSet
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQLStatement
            oledbCMD.CommandType = CommandType.Text
            ' Like the click handler, this leaves oledbDA's SelectCommand set to the query just
            ' run.
            oledbDA.SelectCommand = oledbCMD
            'Load data into recordset
            oledbDA.Fill(dsTemp)

            If dsTemp.Tables(0).Rows.Count = 0 Then
                Exit Function
            Else
                ' Only the first workplace row is used when the table has several.
                Return dsTemp.Tables(0).Rows(0).Item(0)
            End If

        Catch exc As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetWeekStartDay: " & exc.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function


    'Get the Current Week No From Table
    Public Function fnGetMaxWeekNo() As Integer

        ' Uses OleDbConnection1 without opening it, so the connection must already be open, as
        ' fnNoRosters leaves it in the click path. On a closed connection ExecuteReader throws and
        ' the error is shown and rethrown.
        Dim objSQLCommand As OleDbCommand
        Dim objReader As OleDbDataReader
        Dim strSQLStatement As String
        Dim intWeekNo As Integer

        Try

            'Check and Get the Max WeekNo
            strSQLStatement = "SELECT MAX([WeekNo]) FROM [tblWeekNo] "

            objSQLCommand = New OleDbCommand(strSQLStatement, OleDbConnection1)
            objReader = objSQLCommand.ExecuteReader
            objSQLCommand.CommandText = strSQLStatement
            ' MAX returns a single row, so the loop reads one value. On an empty tblWeekNo that
            ' value is DBNull, the assignment throws, the error is shown and passed on to the
            ' caller, so no rows are inserted under week 0.
            Do While objReader.Read()
                intWeekNo = objReader.Item(0)
            Loop
            objReader.Close()
            objReader = Nothing

            Return intWeekNo

        Catch exc As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetMaxWeekNo: " & exc.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' A bare Throw passes the original exception on to the caller unchanged.
            Throw
        End Try

    End Function

    'Get the Current Week Start Date From Table
    Public Function fnGetMaxWeekStartDate() As Date

        ' The maximum is taken separately from fnGetMaxWeekNo, so the two values describe one week
        ' only while the highest WeekNo also has the latest WeekStartDate. This function also
        ' needs OleDbConnection1 already open.
        Dim objSQLCommand As OleDbCommand
        Dim objReader As OleDbDataReader
        Dim strSQLStatement As String
        Dim dteStartDate As Date

        Try

            'Check and Get the Max Startdate
            strSQLStatement = "SELECT MAX([WeekStartDate]) FROM [tblWeekNo] "

            objSQLCommand = New OleDbCommand(strSQLStatement, OleDbConnection1)
            objReader = objSQLCommand.ExecuteReader
            objSQLCommand.CommandText = strSQLStatement
            ' MAX returns one row. On an empty tblWeekNo the DBNull assignment throws, and the
            ' error is shown and passed on to the caller.
            Do While objReader.Read()
                dteStartDate = objReader.Item(0)
            Loop
            objReader.Close()
            objReader = Nothing

            Return dteStartDate

        Catch exc As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetMaxWeekStartDate: " & exc.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw
        End Try

    End Function


    'Checks if there is no Roster Periods
    Public Function fnNoRosters() As Boolean

        ' COUNT skips null EmployeeID values and covers every week in tblRoster. The connection is
        ' opened if closed and left open for the caller to close.
        Dim objSQLCommand As OleDbCommand
        Dim objReader As OleDbDataReader
        Dim strSQLStatement As String
        Dim intRecordCount As Integer

        Try

            'Check and Get the Roster Record Count
            strSQLStatement = "SELECT COUNT([EmployeeID]) FROM [tblRoster] "

            objSQLCommand = New OleDbCommand(strSQLStatement, OleDbConnection1)
            If objSQLCommand.Connection.State = ConnectionState.Closed Then
                objSQLCommand.Connection.Open()
            End If
            objReader = objSQLCommand.ExecuteReader
            objSQLCommand.CommandText = strSQLStatement
            Do While objReader.Read()
                intRecordCount = objReader.Item(0)
            Loop
            objReader.Close()
            objReader = Nothing

            ' Any count above zero means at least one roster row exists, for example a count of 14
            ' returns False.
            If intRecordCount > 0 Then
                fnNoRosters = False
                Exit Function
            End If

            fnNoRosters = True

        Catch exc As System.Exception
            ' A failure returns the default False, so the caller treats rosters as present and
            ' carries on.
            MessageBox.Show("A System Exception has occurred in routine - fnNoRosters: " & exc.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    'Checks if the Employee is already in Roster
    Public Function fnEmployeeinRoster() As Boolean

        ' Counts this employee's rows in tblRoster for the highest WeekNo in tblWeekNo only; rows
        ' in earlier weeks do not count.
        Dim objSQLCommand As OleDbCommand
        Dim objReader As OleDbDataReader
        Dim strSQLStatement As String
        Dim intRecordCount As Integer

        Try

            'Check and Get the Roster Record Count
            strSQLStatement = "SELECT COUNT([EmployeeID]) FROM [tblRoster] WHERE [EmployeeID] = ?" & _
                            " AND [WeekNo] = (SELECT MAX(WeekNo) from tblWeekNo)"

            objSQLCommand = New OleDbCommand(strSQLStatement, OleDbConnection1)
            ' An empty or non-numeric ID makes CInt throw before any query runs, which lands in
            ' the Catch below.
            objSQLCommand.Parameters.AddWithValue("@EmployeeID", CInt(txtEmployeeID.Text))
            If objSQLCommand.Connection.State = ConnectionState.Closed Then
                objSQLCommand.Connection.Open()
            End If
            objReader = objSQLCommand.ExecuteReader
            objSQLCommand.CommandText = strSQLStatement
            Do While objReader.Read()
                intRecordCount = objReader.Item(0)
            Loop
            objReader.Close()
            objReader = Nothing

            ' A count of 7 after a full add, or any partial count, returns True.
            If intRecordCount > 0 Then
                fnEmployeeinRoster = True
                Exit Function
            End If

            fnEmployeeinRoster = False

        Catch exc As System.Exception
            ' A failure returns the default False, which the click handler treats as not yet
            ' rostered.
            MessageBox.Show("A System Exception has occurred in routine - fnEmployeeinRoster: " & exc.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

End Class
