' Validates and saves the employee detail form and drives its day-availability controls. Load
' fills the combo boxes and treats an intID of zero as a new record. It then reads the table and
' ID column names from the form's Tag, loads an existing record, and attaches the shared
' time-entry handlers to the seven day time boxes. The Insert/Update, Employee Leave and Close
' buttons run BeforeUpdateChecks first and call subUpdateEmployeeDetails only when it returns
' True. The day checkboxes show or hide their combo and time box, set defaults and mark the form
' dirty; blnIsDirty, cleared at the end of Load, decides whether Close asks to save.
Imports System.Data.OleDb
Imports System.Math
Imports System.Object
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports TalneVel.Utils

Partial Public Class EmployeeDetail
    Inherits System.Windows.Forms.Form

#Region " Private Methods "

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure: it shows one message, moves
    ''' focus to the offending control and returns False. With several blank fields, the user fixes
    ''' them one per save attempt. If an exception is caught, the function ends without a Return and
    ''' so yields False, the default Boolean, which every caller here treats as a failed check and
    ''' does not save.
    ''' </summary>
    Private Function BeforeUpdateChecks() As Boolean
        Try
            '******************************************************************
            ' PURPOSE: Perform Field Entry checks before records are updated
            '******************************************************************
            '**********************************
            ' CHECK: Has user filled in NAME
            '**********************************
            If NZ(txtName.Text, "") = "" Then
                ' Text fields are only tested for being non-empty after NZ; no format is checked
                ' in this routine, so a name, postcode or date of any content passes.
                MsgBox( _
                 "This Employee cannot be saved because you have not entered a Name.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtName.Focus()
                Return False
            End If

            '**********************************
            ' CHECK: Has user filled in ADDRESS
            '**********************************
            If NZ(txtAddress.Text, "") = "" Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered an Address.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtAddress.Focus()
                Return False
            End If

            '**********************************
            ' CHECK: Has user filled in SUBURB
            '**********************************
            If NZ(txtSuburb.Text, "") = "" Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered a Suburb.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtSuburb.Focus()
                Return False
            End If

            '**********************************
            ' CHECK: Has user filled in STATE
            '**********************************
            If NZ(cboState.Text, "") = "" Then
                MsgBox( _
                 "This Employee cannot be saved because you have not selected a State.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboState.Focus()
                Return False
            End If

            '**********************************
            ' CHECK: Has user filled in POSTCODE
            '**********************************
            If NZ(txtPostcode.Text, "") = "" Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered a Postcode.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtPostcode.Focus()
                Return False
            End If

            '*******************************************
            ' CHECK: Has user filled in EMPLOYMENT CATEGORY
            '*******************************************
            If cboEmploymentCategory.SelectedItem Is Nothing Then
                ' Unlike State, which is checked by its Text, Employment Category must have a
                ' SelectedItem, so text typed into the combo that does not select a list entry
                ' still fails this check.
                MsgBox( _
                 "This Employee cannot be saved because you have not selected an Employment Category.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboEmploymentCategory.Focus()
                Return False
            End If

            '*******************************************
            ' CHECK: Has user filled in SHIFT HOURS
            '*******************************************
            If cboShiftHours.SelectedValue Is Nothing Then
                ' Shift Hours is tested through SelectedValue, which is Nothing while no item is
                ' selected.
                MsgBox( _
                 "This Employee cannot be saved because you have not selected Shift Hours.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboShiftHours.Focus()
                Return False
            End If

            '*************************************************
            ' CHECK: Has user filled in EMPLOYMENT STATUS
            '*************************************************
            If radLoaded.Checked = False And radUnloaded.Checked = False Then
                ' The check fails when neither radio button is checked; focus is sent to radLoaded
                ' whichever status the user means to choose.
                MsgBox( _
                 "This Employee cannot be saved because you have not selected an Employment Status.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                radLoaded.Focus()
                Return False
            End If

            '**********************************
            ' CHECK: Has user filled in HOURLY RATE
            '**********************************
            If NZ(txtHourlyRate.Text, "") = "" Then
                ' Hourly rate is only required to be non-blank; a non-numeric value is not
                ' rejected by this routine.
                MsgBox( _
                 "This Employee cannot be saved because you have not entered an Hourly Rate.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtHourlyRate.Focus()
                Return False
            End If

            '**********************************
            ' CHECK: Has user filled in DATE OF BIRTH
            '**********************************
            If NZ(txtDateofBirth.Text, "") = "" Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered a Date of Birth.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtDateofBirth.Focus()
                Return False
            End If

            '**********************************
            ' CHECK: Has user filled in ANNIVERSARY DATE
            '**********************************
            If NZ(txtAnniversaryDate.Text, "") = "" Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered an Anniversary Date.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                txtAnniversaryDate.Focus()
                Return False
            End If

            '*************************************
            ' CHECK: SUNDAY Availability
            '*************************************
            If chkSunday.Checked And _
              (NZ(cboSunday.Text, "") = "" Or NZ(txtSunday.Text, "") = "") Then
                ' A ticked day needs both its combo text and its time. Ticking a day fills these
                ' with After and 0:00, so the check fails only when the user has cleared one of
                ' them; for example, Monday ticked with its time box emptied stops the save.
                ' Sunday sends focus to its checkbox, the other days to their combo.
                MsgBox( _
                 "This Employee cannot be saved because you have not entered availability for Sunday.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                chkSunday.Focus()
                Return False
            End If

            '*************************************
            ' CHECK: MONDAY Availability
            '*************************************
            If chkMonday.Checked And _
               (NZ(cboMonday.Text, "") = "" Or NZ(txtMonday.Text, "") = "") Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered availability for Monday.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboMonday.Focus()
                Return False
            End If

            '*************************************
            ' CHECK: TUESDAY Availability
            '*************************************
            If chkTuesday.Checked And _
               (NZ(cboTuesday.Text, "") = "" Or NZ(txtTuesday.Text, "") = "") Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered availability for Tuesday.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboTuesday.Focus()
                Return False
            End If

            '*************************************
            ' CHECK: WEDNESDAY Availability
            '*************************************
            If chkWednesday.Checked And _
               (NZ(cboWednesday.Text, "") = "" Or NZ(txtWednesday.Text, "") = "") Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered availability for Wednesday.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboWednesday.Focus()
                Return False
            End If

            '*************************************
            ' CHECK: THURSDAY Availability
            '*************************************
            If chkThursday.Checked And _
               (NZ(cboThursday.Text, "") = "" Or NZ(txtThursday.Text, "") = "") Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered availability for Thursday.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboThursday.Focus()
                Return False
            End If

            '*************************************
            ' CHECK: FRIDAY Availability
            '*************************************
            If chkFriday.Checked And _
               (NZ(cboFriday.Text, "") = "" Or NZ(txtFriday.Text, "") = "") Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered availability for Friday.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboFriday.Focus()
                Return False
            End If

            '*************************************
            ' CHECK: SATURDAY Availability
            '*************************************
            If chkSaturday.Checked And _
               (NZ(cboSaturday.Text, "") = "" Or NZ(txtSaturday.Text, "") = "") Then
                MsgBox( _
                 "This Employee cannot be saved because you have not entered availability for Saturday.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Input Required")
                cboSaturday.Focus()
                Return False
            End If

            'IF YOU REACH THIS POINT ALL IS ACCEPTABLE
            Return True

        Catch excpError As Exception
            ' Reports the exception; control then falls to End Function, which returns False, so
            ' the caller skips the save.
            MessageBox.Show( _
                    "A System Exception has occurred in routine - BeforeUpdateChecks: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
#End Region

#Region " Private Control Procedures "

    ''' <summary>
    ''' Load raises blnIsLoading for its whole run and clears blnIsDirty at the end, because the day
    ''' CheckedChanged handlers set blnIsDirty unconditionally and any box changed while loading
    ''' would otherwise leave the form marked as changed. An exception anywhere in Load skips both
    ''' resets at the bottom, leaving blnIsLoading True.
    ''' </summary>
    Private Sub EmployeeDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Fill Combo Boxes and Datagrids
            blnIsLoading = True
            ' Combos are filled before the existing record is fetched by subGetMainData further
            ' down.
            subFillCombos()

            'Perform intialisation
            blnAddNew = IIf(intID = 0, True, False)

            'CATERS FOR THE CASE WHERE A TABLE IS EMPTY
            If blnAddNew = True Then
                'EMPLOYMENT CATEGORY
                cboEmploymentCategory.DefaultIsNull = True
                'SHIFT HOURS
                cboShiftHours.DefaultIsNull = True
            Else
                'EMPLOYMENT CATEGORY
                cboEmploymentCategory.DefaultIsNull = False
                'SHIFT HOURS
                cboShiftHours.DefaultIsNull = False
            End If      'ADD NEW?

            ' Get table and ID names from the form tag
            strTableName = DissembleTag(Me.Tag, 0)
            ' The form's Tag carries at least two parts: DissembleTag index 0 is taken as the
            ' table name and index 1 as the ID column name.
            strIDName = DissembleTag(Me.Tag, 1)

            'Add command text and connection to dataset
            oledbDA.SelectCommand = New OleDbCommand
            ' Only the connection is attached to the new select command here; no command text is
            ' set in this routine.
            oledbDA.SelectCommand.Connection = OleDbConnection1

            ' CHECK: Are we adding new data or modifying existing
            If blnAddNew = False Then
                'GET DATA
                subGetMainData()

                ' The ampersand makes the next letter the button's access key, so Alt+U triggers
                ' Update and Alt+I Insert; the same btnAdd_Click runs in both cases.
                btnAdd.Text = "&Update"
            Else
                btnAdd.Text = "&Insert"
            End If

            '************************************************
            'THIS IS TO HANDLE INPUT IN TIME FIELDS
            AddHandler txtSunday.KeyPress, AddressOf TimeKeyPress
            ' These handlers are attached after subGetMainData has run, so text written into the
            ' time boxes during loading does not reach TimeTextChanged. Later writes do, such as
            ' the 0:00 set by the day checkbox handlers. All seven time boxes share the same two
            ' handlers.
            AddHandler txtSunday.TextChanged, AddressOf TimeTextChanged
            AddHandler txtMonday.KeyPress, AddressOf TimeKeyPress
            AddHandler txtMonday.TextChanged, AddressOf TimeTextChanged
            AddHandler txtTuesday.KeyPress, AddressOf TimeKeyPress
            AddHandler txtTuesday.TextChanged, AddressOf TimeTextChanged
            AddHandler txtWednesday.KeyPress, AddressOf TimeKeyPress
            AddHandler txtWednesday.TextChanged, AddressOf TimeTextChanged
            AddHandler txtThursday.KeyPress, AddressOf TimeKeyPress
            AddHandler txtThursday.TextChanged, AddressOf TimeTextChanged
            AddHandler txtFriday.KeyPress, AddressOf TimeKeyPress
            AddHandler txtFriday.TextChanged, AddressOf TimeTextChanged
            AddHandler txtSaturday.KeyPress, AddressOf TimeKeyPress
            AddHandler txtSaturday.TextChanged, AddressOf TimeTextChanged

            ' Reset last, after every load-time change, so the form starts clean and btnClose
            ' prompts only for edits the user makes afterwards.
            blnIsDirty = False
            blnIsLoading = False

        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - EmployeeDetail_Load: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the record before opening leave entry, so the employee row is written first. The leave
    ''' form gets the shared connection and the ID parsed from txtEmployeeID; if that box is empty,
    ''' CInt throws, the catch shows the message, and the save above has already run.
    ''' </summary>
    Private Sub btnEmployeeLeave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmployeeLeave.Click
        Try
            If BeforeUpdateChecks() = False Then
                Exit Sub
            End If

            subUpdateEmployeeDetails()

            Dim pFormCopy As New EmployeeLeave

            ' Show Form MDI Style {need it to appear in center of MDI)
            pFormCopy = New EmployeeLeave(OleDbConnection1, CInt(txtEmployeeID.Text))
            ' Made an MDI child of this form's own parent; if this form has no MdiParent, reading
            ' its Width below throws and the catch reports it.
            pFormCopy.MdiParent = Me.MdiParent
            pFormCopy.Show()
            ' Centres the child in the parent's outer size: a parent 1000 wide and a child 600
            ' wide give Left 200. The division yields a Double that is rounded on assignment, so
            ' 1001 and 600 give 200.5, stored as 200 under banker's rounding. Position is set
            ' after Show, so the form first appears at its default location.
            pFormCopy.Left = (Me.MdiParent.Width - pFormCopy.Width) / 2
            pFormCopy.Top = (Me.MdiParent.Height - pFormCopy.Height) / 2

        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - btnEmployeeLeave_Click: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Asks with No as the default button; vbYes has the same value as DialogResult.Yes. Yes closes
    ''' without saving and, unlike btnClose, without calling RefreshBrowse; No leaves the form open
    ''' with its edits.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            '*******************************************************************************
            ' IF: User wants to close, close the form
            '*******************************************************************************
            If MessageBox.Show( _
                "Cancel all changes? Please confirm", _
                "Cancel Changes", _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question, _
                MessageBoxDefaultButton.Button2) = vbYes Then
                Me.Close()
                Exit Sub
            End If

        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - btnCancel_Click: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves without closing, so the user can keep editing; a failed check writes nothing.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            'Perform data entry checks
            If BeforeUpdateChecks() = False Then
                Exit Sub
            End If

            'UPDATE RECORD
            subUpdateEmployeeDetails()

        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - btnAdd_Click: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' When there are changes, OK checks and saves them (a failed check keeps the form open) and
    ''' Cancel discards them. The DialogResult is compared
    ''' with vbOK, which has the same value as DialogResult.OK.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            If blnIsDirty = True Then
                If MessageBox.Show( _
                "You have made changes. Click 'OK' to keep or 'Cancel' to discard", _
                    "Employee Details Changed", MessageBoxButtons.OKCancel, _
                MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = vbOK Then
                    ' A failed check exits before saving and keeps the form open, with focus on
                    ' the field at fault.
                    If BeforeUpdateChecks() = False Then Exit Sub
                    subUpdateEmployeeDetails()
                    ' The form closes only if subUpdateEmployeeDetails leaves blnIsDirty False, so
                    ' that routine has to clear the flag on a successful save for Close to
                    ' proceed.
                    If blnIsDirty = True Then Exit Sub
                End If
            End If

            ' REFRESH MAIN DATAGRID
            RefreshBrowse()
            ' Reached when nothing changed, when the user chose Cancel, or after a save that
            ' cleared blnIsDirty; the browse grid has been refreshed in each case.
            Me.Close()

        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - btnClose_Click: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each day handler toggles its own combo and time box and then recomputes the shared labels.
    ''' The form is marked dirty on every change, including changes made while loading, which is why
    ''' Load clears blnIsDirty at its end.
    ''' </summary>
    Private Sub chkSunday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSunday.CheckedChanged
        Dim blnChecked As Boolean = True
        Try
            blnIsDirty = True
            ' Case blnChecked is the same as Case True, because the local is always True.
            Select Case chkSunday.Checked
                Case False
                    cboSunday.Visible = False
                    txtSunday.Visible = False
                    ' Unticking clears the combo and resets the time to 0:00 rather than blank, so
                    ' the hidden controls hold no earlier entry when the record is saved.
                    cboSunday.Text = ""
                    txtSunday.Text = "0:00"
                Case blnChecked
                    cboSunday.Visible = True
                    txtSunday.Visible = True
                    'FIRST ENTRY WILL BE AN AFTER
                    cboSunday.Text = "After"
                    txtSunday.Text = "0:00"
                    ' Focus moves to the combo so the user can change the default After straight
                    ' away.
                    cboSunday.Focus()
            End Select

            ' The header labels depend on all seven boxes, not just this one; they show while any
            ' day is ticked, so unticking Sunday with Friday still ticked keeps them visible.
            If chkSunday.Checked = False And _
               chkMonday.Checked = False And _
               chkTuesday.Checked = False And _
               chkWednesday.Checked = False And _
               chkThursday.Checked = False And _
               chkFriday.Checked = False And _
               chkSaturday.Checked = False Then
                lblBA.Visible = False
                lblTime.Visible = False
            Else
                lblBA.Visible = True
                lblTime.Visible = True
            End If

        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - chkSunday_CheckedChanged: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Monday version of the Sunday handler; each day handler repeats the same steps against its
    ''' own day's combo and time box.
    ''' </summary>
    Private Sub chkMonday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMonday.CheckedChanged
        Dim blnChecked As Boolean = True
        Try
            blnIsDirty = True
            Select Case chkMonday.Checked
                Case False
                    cboMonday.Visible = False
                    txtMonday.Visible = False
                    cboMonday.Text = ""
                    txtMonday.Text = "0:00"
                Case blnChecked
                    cboMonday.Visible = True
                    txtMonday.Visible = True
                    'FIRST ENTRY WILL BE AN AFTER
                    cboMonday.Text = "After"
                    txtMonday.Text = "0:00"
                    cboMonday.Focus()
            End Select

            ' This is the same seven-box test as in every day handler, so the labels come out the
            ' same whichever box changed last.
            If chkSunday.Checked = False And _
               chkMonday.Checked = False And _
               chkTuesday.Checked = False And _
               chkWednesday.Checked = False And _
               chkThursday.Checked = False And _
               chkFriday.Checked = False And _
               chkSaturday.Checked = False Then
                lblBA.Visible = False
                lblTime.Visible = False
            Else
                lblBA.Visible = True
                lblTime.Visible = True
            End If

        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - chkMonday_CheckedChanged: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Tuesday version; after Load has attached the time handlers, the 0:00 written here on a user
    ''' tick also runs TimeTextChanged.
    ''' </summary>
    Private Sub chkTuesday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTuesday.CheckedChanged
        Dim blnChecked As Boolean = True
        Try
            blnIsDirty = True
            Select Case chkTuesday.Checked
                Case False
                    cboTuesday.Visible = False
                    txtTuesday.Visible = False
                    cboTuesday.Text = ""
                    txtTuesday.Text = "0:00"
                Case blnChecked
                    cboTuesday.Visible = True
                    txtTuesday.Visible = True
                    'FIRST ENTRY WILL BE AN AFTER
                    cboTuesday.Text = "After"
                    txtTuesday.Text = "0:00"
                    cboTuesday.Focus()
            End Select

            If chkSunday.Checked = False And _
               chkMonday.Checked = False And _
               chkTuesday.Checked = False And _
               chkWednesday.Checked = False And _
               chkThursday.Checked = False And _
               chkFriday.Checked = False And _
               chkSaturday.Checked = False Then
                lblBA.Visible = False
                lblTime.Visible = False
            Else
                lblBA.Visible = True
                lblTime.Visible = True
            End If
        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - chkTuesday_CheckedChanged: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Wednesday version; a tick always overwrites the combo and time with After and 0:00, so
    ''' unticking and reticking loses any time entered before.
    ''' </summary>
    Private Sub chkWednesday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWednesday.CheckedChanged
        Dim blnChecked As Boolean = True
        Try
            blnIsDirty = True
            Select Case chkWednesday.Checked
                Case False
                    cboWednesday.Visible = False
                    txtWednesday.Visible = False
                    cboWednesday.Text = ""
                    txtWednesday.Text = "0:00"
                Case blnChecked
                    cboWednesday.Visible = True
                    txtWednesday.Visible = True
                    'FIRST ENTRY WILL BE AN AFTER
                    cboWednesday.Text = "After"
                    txtWednesday.Text = "0:00"
                    cboWednesday.Focus()
            End Select

            If chkSunday.Checked = False And _
               chkMonday.Checked = False And _
               chkTuesday.Checked = False And _
               chkWednesday.Checked = False And _
               chkThursday.Checked = False And _
               chkFriday.Checked = False And _
               chkSaturday.Checked = False Then
                lblBA.Visible = False
                lblTime.Visible = False
            Else
                lblBA.Visible = True
                lblTime.Visible = True
            End If
        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - chkWednesday_CheckedChanged: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Thursday version; the dirty flag is set even when the box is ticked and then unticked back
    ''' to its loaded state.
    ''' </summary>
    Private Sub chkThursday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkThursday.CheckedChanged
        Dim blnChecked As Boolean = True
        Try
            blnIsDirty = True
            Select Case chkThursday.Checked
                Case False
                    cboThursday.Visible = False
                    txtThursday.Visible = False
                    cboThursday.Text = ""
                    txtThursday.Text = "0:00"
                Case blnChecked
                    cboThursday.Visible = True
                    txtThursday.Visible = True
                    'FIRST ENTRY WILL BE AN AFTER
                    cboThursday.Text = "After"
                    txtThursday.Text = "0:00"
                    cboThursday.Focus()
            End Select

            If chkSunday.Checked = False And _
               chkMonday.Checked = False And _
               chkTuesday.Checked = False And _
               chkWednesday.Checked = False And _
               chkThursday.Checked = False And _
               chkFriday.Checked = False And _
               chkSaturday.Checked = False Then
                lblBA.Visible = False
                lblTime.Visible = False
            Else
                lblBA.Visible = True
                lblTime.Visible = True
            End If
        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - chkThursday_CheckedChanged: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Friday version; on a tick, focus goes to cboFriday, the same control BeforeUpdateChecks
    ''' focuses when Friday's entries are incomplete.
    ''' </summary>
    Private Sub chkFriday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFriday.CheckedChanged
        Dim blnChecked As Boolean = True
        Try
            blnIsDirty = True
            Select Case chkFriday.Checked
                Case False
                    cboFriday.Visible = False
                    txtFriday.Visible = False
                    cboFriday.Text = ""
                    txtFriday.Text = "0:00"
                Case blnChecked
                    cboFriday.Visible = True
                    txtFriday.Visible = True
                    'FIRST ENTRY WILL BE AN AFTER
                    cboFriday.Text = "After"
                    txtFriday.Text = "0:00"
                    cboFriday.Focus()
            End Select

            ' Recomputed after the Select so the labels reflect Friday's new state together with
            ' the other six boxes.
            If chkSunday.Checked = False And _
               chkMonday.Checked = False And _
               chkTuesday.Checked = False And _
               chkWednesday.Checked = False And _
               chkThursday.Checked = False And _
               chkFriday.Checked = False And _
               chkSaturday.Checked = False Then
                lblBA.Visible = False
                lblTime.Visible = False
            Else
                lblBA.Visible = True
                lblTime.Visible = True
            End If
        Catch excpError As Exception
            MessageBox.Show( _
                    "A System Exception has occurred in routine - chkFriday_CheckedChanged: " & excpError.Message, "Error Detected", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
