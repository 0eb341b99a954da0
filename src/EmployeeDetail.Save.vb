' Saves the employee shown on the form to tblEmployee over OLE DB by building one literal INSERT
' or UPDATE statement from the form's controls. subUpdateEmployeeDetails fills blank day times,
' validates, maps the radio buttons to a status code, runs the SQL, and after an insert reads the
' new key back so that later saves become updates. After a save it refreshes the parent's browse
' list and clears blnIsDirty. The helpers escape values placed in literals, accept only times on
' the hour or half hour, and limit keystrokes in the time boxes to an HH:MM shape, while
' subCalcHourlyRate fills the rate from the chosen category.
Imports Microsoft.Win32
Imports System.Data
Imports System.Data.OleDb

Partial Public Class EmployeeDetail
    Inherits System.Windows.Forms.Form
    'dim the data objects used in this form
    '********Form Variables for display*******
    ''' <summary>
    ''' True means the next save inserts a new row; False means it updates intID.
    ''' </summary>
    Private blnAddNew As Boolean
    ''' <summary>
    ''' Name of the key column, concatenated as-is into the UPDATE's WHERE clause together with
    ''' intID.
    ''' </summary>
    Private strIDName As String
    Private strTableName As String
    ''' <summary>
    ''' Set back to False only after a save runs without an exception, so a failed save leaves it as
    ''' it was.
    ''' </summary>
    Private blnIsDirty As Boolean
    ''' <summary>
    ''' While True, subCalcHourlyRate leaves txtHourlyRate untouched.
    ''' </summary>
    Private blnIsLoading As Boolean
    '********End of Form Variables for display*******
    Friend WithEvents btnAdd As System.Windows.Forms.Button

    Private Sub subUpdateEmployeeDetails()
        ' on all objects passed, either add or update to/in the database
        Try
            Dim strSQL As String
            Dim intEmployeeDetailID As Integer
            Dim intEmploymentStatus As Object
            Call subHourGlass(Me, True)
            ' The command shares the data adapter's select connection, so the Finally block closes
            ' that same connection if the save opened it.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            'validate time entries
            If NZ(txtSunday.Text, "") = "" Then txtSunday.Text = "0:00"
            If NZ(txtMonday.Text, "") = "" Then txtMonday.Text = "0:00"
            If NZ(txtTuesday.Text, "") = "" Then txtTuesday.Text = "0:00"
            If NZ(txtWednesday.Text, "") = "" Then txtWednesday.Text = "0:00"
            If NZ(txtThursday.Text, "") = "" Then txtThursday.Text = "0:00"
            If NZ(txtFriday.Text, "") = "" Then txtFriday.Text = "0:00"
            If NZ(txtSaturday.Text, "") = "" Then txtSaturday.Text = "0:00"
            ' Exit Sub inside the Try still runs Finally, so the hourglass is cleared on every
            ' early return below.
            If Not ValidateData(Me) Then
                Exit Sub
            End If
            ' check times fields are correct
            If chkSunday.Checked And Not fnTimeOK(txtSunday.Text) Then
                txtSunday.Focus()
                Exit Sub
            End If
            If chkMonday.Checked And Not fnTimeOK(txtMonday.Text) Then
                txtMonday.Focus()
                Exit Sub
            End If
            If chkTuesday.Checked And Not fnTimeOK(txtTuesday.Text) Then
                txtTuesday.Focus()
                Exit Sub
            End If
            If chkWednesday.Checked And Not fnTimeOK(txtWednesday.Text) Then
                txtWednesday.Focus()
                Exit Sub
            End If
            If chkThursday.Checked And Not fnTimeOK(txtThursday.Text) Then
                txtThursday.Focus()
                Exit Sub
            End If
            If chkFriday.Checked And Not fnTimeOK(txtFriday.Text) Then
                txtFriday.Focus()
                Exit Sub
            End If
            If chkSaturday.Checked And Not fnTimeOK(txtSaturday.Text) Then
                txtSaturday.Focus()
                Exit Sub
            End If
            ' calculate loaded value
            If RadUnloaded.Checked Then
                intEmploymentStatus = 1
            Else
                If radLoaded.Checked Then
                    intEmploymentStatus = 2
                Else
                    intEmploymentStatus = 0
                End If
            End If
            'have to handle adding new records seperatley (can't use parameter, theres some seriously weird goings on with the table)
            If blnAddNew Then
                strSQL = "INSERT INTO tblEmployee (Name, DateofBirth, Address, Suburb, State, Postcode, Phone, Fax, Mobile," & _
                    "Email, EligibleforBreak, EmploymentCategoryID, AnniversaryDate, HourlyRate, ShiftHours, UniformAllowance, " & _
                    "EmploymentStatusID, SundayAvailable, SundayBeforeAfter, SundayTime, MondayAvailable, MondayBeforeAfter, " & _
                    "MondayTime, TuesdayAvailable, TuesdayBeforeAfter, TuesdayTime, WednesdayAvailable, WednesdayBeforeAfter, " & _
                    "WednesdayTime, ThursdayAvailable, ThursdayBeforeAfter, ThursdayTime, FridayAvailable, FridayBeforeAfter, " & _
                    "FridayTime, SaturdayAvailable, SaturdayBeforeAfter, SaturdayTime, CurrentEmployee ) " & _
                    "SELECT '" & fnSQLText(txtName.Text) & "', " & SQLDate(txtDateofBirth.Text) & ", '" & fnSQLText(txtAddress.Text) & "', " & _
                    "'" & fnSQLText(txtSuburb.Text) & "', '" & fnSQLText(cboState.Text) & "', '" & fnSQLText(txtPostcode.Text) & "', '" & _
                    fnSQLText(txtPhone.Text) & "', '" & fnSQLText(txtFax.Text) & "', '" & fnSQLText(txtMobile.Text) & "', '" & fnSQLText(txtEmail.Text) & "', " & _
                    chkEligibleforBreak.Checked & ", " & cboEmploymentCategory.SelectedValue & ", " & _
                    SQLDate(txtAnniversaryDate.Text) & ", " & CType(txtHourlyRate.Text, Decimal) & ", " & _
                    cboShiftHours.SelectedValue & ", " & CType(txtUniformAllowance.Text, Decimal) & ", " & _
                    intEmploymentStatus & ", " & chkSunday.Checked & ", '" & fnSQLText(cboSunday.Text) & "', #" & _
                    fnSQLTime(txtSunday.Text) & "#, " & chkMonday.Checked & ", '" & fnSQLText(cboMonday.Text) & "', #" & fnSQLTime(txtMonday.Text) & "#, " & _
                    chkTuesday.Checked & ", '" & fnSQLText(cboTuesday.Text) & "', #" & fnSQLTime(txtTuesday.Text) & "#, " & chkWednesday.Checked & _
                    ", '" & fnSQLText(cboWednesday.Text) & "', #" & fnSQLTime(txtWednesday.Text) & "#, " & chkThursday.Checked & ", '" & _
                    fnSQLText(cboThursday.Text) & "', #" & fnSQLTime(txtThursday.Text) & "#, " & chkFriday.Checked & ", '" & fnSQLText(cboFriday.Text) & _
                    "', #" & fnSQLTime(txtFriday.Text) & "#, " & chkSaturday.Checked & ", '" & fnSQLText(cboSaturday.Text) & "', #" & _
                    fnSQLTime(txtSaturday.Text) & "#, " & chkCurrentEmployee.Checked & " "
            Else
                ' Writes the same columns as the insert branch, but only to the row whose
                ' strIDName column equals intID.
                strSQL = "UPDATE [tblEmployee] SET [tblEmployee].[Name] = '" & fnSQLText(txtName.Text) & "', " & _
                    "[tblEmployee].[DateofBirth] = " & SQLDate(txtDateofBirth.Text) & _
                    ", [tblEmployee].[Address] = '" & fnSQLText(txtAddress.Text) & "', tblEmployee.Suburb = '" & fnSQLText(txtSuburb.Text) & _
                    "', tblEmployee.State = '" & fnSQLText(cboState.Text) & "', tblEmployee.Postcode = '" & fnSQLText(txtPostcode.Text) & _
                    "', tblEmployee.Phone = '" & fnSQLText(txtPhone.Text) & "', tblEmployee.Fax = '" & fnSQLText(txtFax.Text) & _
                    "', tblEmployee.Mobile = '" & fnSQLText(txtMobile.Text) & "', tblEmployee.Email = '" & fnSQLText(txtEmail.Text) & _
                    "', tblEmployee.EligibleforBreak = " & chkEligibleforBreak.Checked & _
                    ", tblEmployee.EmploymentCategoryID = " & cboEmploymentCategory.SelectedValue & _
                    ", tblEmployee.AnniversaryDate = " & SQLDate(txtAnniversaryDate.Text) & _
                    ", tblEmployee.HourlyRate = " & CType(txtHourlyRate.Text, Decimal) & ", tblEmployee.ShiftHours = " & _
                    cboShiftHours.SelectedValue & ", tblEmployee.UniformAllowance = " & _
                    CType(txtUniformAllowance.Text, Decimal) & ", tblEmployee.EmploymentStatusID = " & _
                    intEmploymentStatus & ", tblEmployee.SundayAvailable = " & chkSunday.Checked & _
                    ", tblEmployee.SundayBeforeAfter = '" & fnSQLText(cboSunday.Text) & "', tblEmployee.SundayTime = #" & _
                    fnSQLTime(txtSunday.Text) & "#, tblEmployee.MondayAvailable = " & chkMonday.Checked & _
                    ", tblEmployee.MondayBeforeAfter = '" & fnSQLText(cboMonday.Text) & "', tblEmployee.MondayTime = #" & _
                    fnSQLTime(txtMonday.Text) & "#, tblEmployee.TuesdayAvailable = " & chkTuesday.Checked & _
                    ", tblEmployee.TuesdayBeforeAfter = '" & fnSQLText(cboTuesday.Text) & "', tblEmployee.TuesdayTime = #" & _
                    fnSQLTime(txtTuesday.Text) & "#, tblEmployee.WednesdayAvailable = " & chkWednesday.Checked & _
                    ", tblEmployee.WednesdayBeforeAfter = '" & fnSQLText(cboWednesday.Text) & "', tblEmployee.WednesdayTime = #" & _
                    fnSQLTime(txtWednesday.Text) & "#, tblEmployee.ThursdayAvailable = " & chkThursday.Checked & _
                    ", tblEmployee.ThursdayBeforeAfter = '" & fnSQLText(cboThursday.Text) & "', tblEmployee.ThursdayTime = #" & _
                    fnSQLTime(txtThursday.Text) & "#, tblEmployee.FridayAvailable = " & chkFriday.Checked & _
                    ", tblEmployee.FridayBeforeAfter = '" & fnSQLText(cboFriday.Text) & "', tblEmployee.FridayTime = #" & _
                    fnSQLTime(txtFriday.Text) & "#, tblEmployee.SaturdayAvailable = " & chkSaturday.Checked & _
                    ", tblEmployee.SaturdayBeforeAfter = '" & fnSQLText(cboSaturday.Text) & "', tblEmployee.SaturdayTime = #" & _
                    fnSQLTime(txtSaturday.Text) & "#, tblEmployee.CurrentEmployee = " & chkCurrentEmployee.Checked & " " & _
                    "WHERE " & strIDName & " = " & intID
            End If
            If strSQL = "" Then
                Exit Sub
            End If
            ' now execute the sql as an oledb command
            oledbCMD.Connection.Open()
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()
            If blnAddNew Then
                ' @@IDENTITY is read on the same open connection straight after the insert, which
                ' is how it returns the key just generated. Example: if the new row gets key 57,
                ' then intID and txtEmployeeID become 57 and the next save takes the UPDATE
                ' branch.
                oledbCMD.CommandText = "SELECT @@IDENTITY"
                intEmployeeDetailID = oledbCMD.ExecuteScalar()
                blnAddNew = False
                intID = intEmployeeDetailID
                txtEmployeeID.Text = intEmployeeDetailID
                btnAdd.Text = "&Update"
            End If
            ' Runs only when the SQL succeeded; an exception skips both this refresh and the
            ' clearing of blnIsDirty.
            RefreshBrowse()
            blnIsDirty = False
        Catch exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subUpdateEmployeeDetails: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' tidy up database objects
            If oledbCMD.Connection.State = ConnectionState.Open Then
                oledbCMD.Connection.Close()
            End If
            Call subHourGlass(Me, False)
        End Try
    End Sub
    ''' <summary>
    ''' Example: O'Brien becomes O''Brien, which Jet reads back as O'Brien inside the quoted
    ''' literal.
    ''' </summary>
    Private Function fnSQLText(ByVal strValue As String) As String
        ' double up single quotes so the value stays inside its SQL string literal
        Return Replace(strValue, "'", "''")
    End Function
    ''' <summary>
    ''' Example: "9:#30" becomes "9:30", so the text cannot end the #...# literal early.
    ''' </summary>
    Private Function fnSQLTime(ByVal strValue As String) As String
        ' remove date delimiters so the value stays inside its SQL date literal
        Return Replace(strValue, "#", "")
    End Function
    ''' <summary>
    ''' Compares the text after the first colon with "00" and "30". Example: "9:30" gives "30" and
    ''' passes, while "9:15" fails and shows the message. With no colon InStr returns 0, so the
    ''' whole string is compared and "0930" fails.
    ''' </summary>
    Public Function fnTimeOK(ByVal strTime As String) As Boolean
        If Mid(strTime, InStr(strTime, ":") + 1) <> "00" And Mid(strTime, InStr(strTime, ":") + 1) <> "30" Then
            MsgBox("Time must be specified as either on the hour or half hour in the format 'HH:MM'", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Incorrect Time Specified")
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Once the caret reaches position 2 with no colon typed, a colon is appended and the caret
    ''' moves past it. Example: typing "09" leaves "09:" with the caret at 3.
    ''' </summary>
    Private Sub TimeTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If CType(sender, TextBox).SelectionStart = 2 And InStr(CType(sender, TextBox).Text, ":") = 0 Then
            CType(sender, TextBox).Text = CType(sender, TextBox).Text & ":"
            CType(sender, TextBox).SelectionStart = 3
        End If
    End Sub
    ''' <summary>
    ''' A rejected key is marked by setting iKeyAscii to 0, which becomes e.Handled = True below. At
    ''' caret position 5 only backspace (8) is accepted, so the text stops at five characters, as in
    ''' HH:MM.
    ''' </summary>
    Private Sub TimeKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iKeyAscii As Integer = Asc(e.KeyChar)
        If CType(sender, TextBox).SelectionStart = 5 And iKeyAscii <> 8 Then
            iKeyAscii = 0
        Else
            Select Case iKeyAscii
                ' Backspace, tab and 0 are accepted at any position.
                Case 8
                Case 9
                Case Asc("0")
                Case Asc("1")
                    ' The digits 1 and 2 are allowed only in the two hour positions (0 and 1).
                    If CType(sender, TextBox).SelectionStart <> 0 And CType(sender, TextBox).SelectionStart <> 1 Then iKeyAscii = 0
                Case Asc("2")
                    If CType(sender, TextBox).SelectionStart <> 0 And CType(sender, TextBox).SelectionStart <> 1 Then iKeyAscii = 0
                Case Asc("3")
                    ' 3 is allowed as a second hour digit or as the first minute digit. Together
                    ' with 0 this lets the minutes be typed only as 00 or 30.
                    If CType(sender, TextBox).SelectionStart <> 1 And CType(sender, TextBox).SelectionStart <> 3 Then iKeyAscii = 0
                Case Asc("4"), Asc("5"), Asc("6"), Asc("7"), Asc("8"), Asc("9")
                    ' 4 to 9 are allowed only as the second hour digit. Example: "19:30" can be
                    ' typed, but "9" typed at position 0 is refused.
                    If CType(sender, TextBox).SelectionStart <> 1 Then iKeyAscii = 0
                Case Asc(":")
                    ' A colon is accepted only at position 2, where TimeTextChanged would
                    ' otherwise insert it.
                    If CType(sender, TextBox).SelectionStart <> 2 Then iKeyAscii = 0
                Case Else
                    iKeyAscii = 0
            End Select
        End If
        If iKeyAscii = 0 Then
            ' Marking the key as handled stops the TextBox from adding the character.
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub
    Public Sub RefreshBrowse()
        Try
            ' Casts the MDI parent to Parent and asks it to refresh its "Search" browse. If there
            ' is no such parent, the resulting exception is shown in a message box rather than
            ' passed back to the save.
            CType(Me.MdiParent, Parent).RefreshBrowse("Search")
        Catch exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - RefreshBrowse: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub subCalcHourlyRate()
        Try
            If Not blnIsLoading Then
                If cboEmploymentCategory.SelectedIndex <> -1 Then
                    ' Loads the rates for the selected category. Column 0 of the first row is used
                    ' for unloaded and column 1 for loaded. If neither radio button is checked,
                    ' the rate stays as it is.
                    subFillEmploymentCategoryRatesds(cboEmploymentCategory.SelectedValue)
                    If RadUnloaded.Checked Then
                        ' "#0.00" always gives two decimals. Example: 25.5 becomes "25.50". If the
                        ' category has no rate row, Rows(0) throws and the Catch shows the error.
                        txtHourlyRate.Text = Format(dsEmploymentCategoryRates.Tables(0).Rows(0).Item(0), "#0.00")
                    ElseIf RadLoaded.Checked Then
                        txtHourlyRate.Text = Format(dsEmploymentCategoryRates.Tables(0).Rows(0).Item(1), "#0.00")
                    End If
                End If
            End If
        Catch exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subCalcHourlyRate: " & exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
