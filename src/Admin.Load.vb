Imports System.Data.OleDb
Partial Public Class Admin
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each fill routine catches and reports its own exceptions. A failed step therefore shows a
    ''' message and Load carries on with the next step rather than stopping.
    ''' </summary>
    Private Sub Admin_Load( _
    ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load

        Try
            ' Extract Tag property values as required
            strTableName = DissembleTag(Me.Tag, 0)
            strIDName = DissembleTag(Me.Tag, 1)

            ' place the connection object into the broker dataadapter
            oledbDA.SelectCommand = New OleDbCommand
            oledbDA.SelectCommand.Connection = Me.OleDbConnection1

            'Creates dataset and populates from the database
            subFillDayofWeekds()
            subFillRosterTypeds()
            subFillCombos()
            subGetMainData()
            subFillEmploymentGroupsds()
            subFillEmploymentCategoriesds()
            subFillShiftHoursds()
            subFillPenaltyPeriodsds()
            subFillPublicHolidaysds()
            ' Set the position of the datagrids
            dgRosterTypes.Top = 16
            dgEmploymentGroups.Top = 16
            dgEmploymentCategories.Top = 16
            dgPenaltyPeriods.Left = 16
            dgPenaltyPeriods.Top = 16
            dgPublicHolidays.Left = 16
            dgPublicHolidays.Top = 16
            dgShiftHours.Left = 16
            dgShiftHours.Top = 16

            ' Set the custom format on the Public Holiday Add date picker
            Me.dtpAddPublicHoliday.Format = DateTimePickerFormat.Custom
            Me.dtpAddPublicHoliday.CustomFormat = "dd MMM yyyy"
            ' Check to see if a roster exists and if it does disable the commencement date control
            If fnRosterExists() Then
                Me.dtpRosterCommencement.Enabled = False
            End If


            ' Initialise blnIsDirty - no changes to data as yet
            Me.blnIsDirty = False

            ' trap column changed and deleted events to determine whether record is dirty
            AddHandler Me.dsRosterType.Tables(0).ColumnChanging, AddressOf Me.dgRosterTypes_ColumnChanging
            AddHandler Me.dsRosterType.Tables(0).RowDeleting, AddressOf Me.dgRosterTypes_RowDeleting
            AddHandler Me.dsRosterType.Tables(0).RowDeleted, AddressOf Me.dgRosterTypes_RowDeleted

            ' trap column changed and deleted events to determine whether record is dirty
            AddHandler Me.dsEmploymentGroups.Tables(0).ColumnChanging, AddressOf Me.dgEmploymentGroups_ColumnChanging
            AddHandler Me.dsEmploymentGroups.Tables(0).RowDeleting, AddressOf Me.dgEmploymentGroups_RowDeleting
            AddHandler Me.dsEmploymentGroups.Tables(0).RowDeleted, AddressOf Me.dgEmploymentGroups_RowDeleted

            ' trap deleting events
            AddHandler Me.dsEmploymentCategories.Tables(0).RowDeleting, AddressOf Me.dgEmploymentCategories_RowDeleting
            ' put back a row whose delete was declined or refused
            AddHandler Me.dsRosterType.Tables(0).RowDeleted, AddressOf Me.subKeepDeletedRow
            AddHandler Me.dsEmploymentGroups.Tables(0).RowDeleted, AddressOf Me.subKeepDeletedRow
            AddHandler Me.dsEmploymentCategories.Tables(0).RowDeleted, AddressOf Me.subKeepDeletedRow
            ' move each grid off a deleted row
            AddHandler Me.dsRosterType.Tables(0).RowDeleted, Sub() subRebindAfterDelete(dgRosterTypes)
            AddHandler Me.dsEmploymentGroups.Tables(0).RowDeleted, Sub() subRebindAfterDelete(dgEmploymentGroups)
            AddHandler Me.dsEmploymentCategories.Tables(0).RowDeleted, Sub() subRebindAfterDelete(dgEmploymentCategories)
            AddHandler Me.dsPublicHolidays.Tables(0).RowDeleted, Sub() subRebindAfterDelete(dgPublicHolidays)
            ' handle all key presses
            AddHandler txtNewStartTime.KeyPress, AddressOf TimeKeyPress
            AddHandler txtNewStartTime.TextChanged, AddressOf TimeTextChanged

            AddHandler txtNewFinishTime.KeyPress, AddressOf TimeKeyPress
            AddHandler txtNewFinishTime.TextChanged, AddressOf TimeTextChanged

            ' Set the focus
            Me.txtWorkplaceName.Focus()


        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - Admin_Load" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try

    End Sub


    ''Adds ":" after the hour of the time
    Private Sub TimeTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            'Checks if cursor is in position on 2 and ":" is not inputted
            If CType(sender, TextBox).SelectionStart = 2 And InStr(CType(sender, TextBox).Text, ":") = 0 Then

                'Append text with ":"
                CType(sender, TextBox).Text = CType(sender, TextBox).Text & ":"

                'Move cursor after the ":"
                CType(sender, TextBox).SelectionStart = 3

            End If


        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - TimeTextChanged" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Filters keys by caret position so the box builds an "hh:mm" time of five characters. Setting
    ''' e.Handled to True drops the character, and intKeyPressed = 0 marks a key for rejection.
    ''' </summary>
    Private Sub TimeKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim intKeyPressed As Integer
        Try
            intKeyPressed = Asc(e.KeyChar)

            'If Cell is filled and backspace is not pressed reject the key
            If CType(sender, TextBox).SelectionStart = 5 And Not intKeyPressed = 8 Then

                intKeyPressed = 0

            Else


                ' Codes 48 to 57 are the digits "0" to "9" and 58 is ":". Any other printable key
                ' falls to Case Else and is dropped.
                Select Case intKeyPressed
                    ' Allow backspace
                    Case 8
                        Exit Select

                        ' Allow zero and tab
                    Case 9, 48
                        ' Tab (9) and "0" (48) are accepted at every caret position below 5.
                        Exit Select

                    ' "1" is accepted only as the first or second hour digit (caret 0 or 1).
                    Case 49
                        If Not (CType(sender, TextBox).SelectionStart = 0 Or CType(sender, TextBox).SelectionStart = 1) Then intKeyPressed = 0
                        Exit Select

                    ' "2" follows the same rule as "1": hour positions 0 and 1 only.
                    Case 50
                        If Not (CType(sender, TextBox).SelectionStart = 0 Or CType(sender, TextBox).SelectionStart = 1) Then intKeyPressed = 0
                        Exit Select

                    ' "3" is accepted as the second hour digit (caret 1) or the first minute digit
                    ' (caret 3).
                    Case 51
                        If Not (CType(sender, TextBox).SelectionStart = 1 Or CType(sender, TextBox).SelectionStart = 3) Then intKeyPressed = 0
                        Exit Select

                    ' "4" to "9" are accepted only as the second hour digit. Together with the
                    ' cases above, caret 3 takes only "0" or "3" and caret 4 takes only "0". For
                    ' example, "07:30" can be typed but "07:45" cannot.
                    Case 52, 53, 54, 55, 56, 57
                        If Not (CType(sender, TextBox).SelectionStart = 1) Then intKeyPressed = 0
                        Exit Select

                    ' A typed colon is accepted only straight after the two hour digits.
                    Case 58 ' colon
                        If Not (CType(sender, TextBox).SelectionStart = 2) Then intKeyPressed = 0
                        Exit Select
                    Case Else

                        intKeyPressed = 0

                End Select

            End If


            ' Any key that reached here with a non-zero code passed its position rule and goes
            ' through to the box.
            If intKeyPressed = 0 Then
                e.Handled = True
            Else
                e.Handled = False
            End If

        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - TimeKeyPress" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the single workplace record into the form controls. Only row 0 is used, and with no
    ''' rows the radio buttons and state combos are left untouched.
    ''' </summary>
    Private Sub subGetMainData()
        Dim strMainSQL As String
        Try
            strMainSQL _
        = "SELECT [tblWorkplace].[Name], [tblWorkplace].[Address], [tblWorkplace].[Suburb]," & _
        " [tblWorkplace].[State], [tblWorkplace].[Postcode], [tblWorkplace].[PostalAddress]," & _
        " [tblWorkplace].[PostalSuburb], [tblWorkplace].[PostalState]," & _
        " [tblWorkplace].[PostalPostcode], [tblWorkplace].[Contact], [tblWorkplace].[Phone]," & _
        " [tblWorkplace].[Fax], [tblWorkplace].[Mobile], [tblWorkplace].[Email]," & _
        " [tblWorkplace].[Website], [tblWorkplace].[ABN], [tblWorkplace].[WeekStartDay]," & _
        " [tblWorkplace].[SuperRate], [tblWorkplace].[SuperAgeThreshold], " & _
        "[tblWorkplace].[SuperWeeklyHoursThreshold], [tblWorkplace].[SuperMonthlyWagesThreshold], " & _
        "[tblWorkplace].[SuperMonthlyWagesWarning], [tblWorkplace].[WorkCoverPremium], " & _
        "[tblWorkplace].[PrintingType], " & _
        "[tblWorkplace].[PublicHolidayPenaltyRate], [tblWorkplace].[RosterCommencementDate], [tblWorkplace].[WeeklySalesEstimate] FROM [tblWorkPlace] "
            ' Clear out existing dataset
            dsWorkplace = New DataSet

            '   Set data adapter commandtext to load resultset rows
            '   with workplace data
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strMainSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD

            '   Load resultset
            oledbDA.Fill(dsWorkplace)


            '   dataadapter (via the connection object) populates
            '   the dataset object - if no work place then exit
            If dsWorkplace.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' Attribute the work place table data
            AttributeData(Me, dsWorkplace)

            ' Set the correct printing type
            Select Case dsWorkplace.Tables(0).Rows(0).Item("PrintingType")
                Case 1
                    Me.radColour.Checked = True
                Case 2
                    Me.radMono.Checked = True
                Case Else
                    Me.radColour.Checked = True
                    Me.radMono.Checked = True
            End Select


            ' Refill the state combo boxes
            subFillStateCombo(Me.cboState)
            subFillStateCombo(Me.cboPostalState)

        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subGetMainData" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' dsDayofWeek must already exist, because Clear on Nothing throws. Clear keeps the table, so
    ''' any binding to Tables(0) survives a refill.
    ''' </summary>
    Private Sub subFillDayofWeekds()
        Try
            ' Clear out existing dataset
            dsDayofWeek.Clear()

            Dim strCMDtext As String
            strCMDtext = "SELECT [tblWeekStartDay].[WeekStartDay], [tblWeekStartDay].[WeekStartDayName]  " & _
            " FROM [tblWeekStartDay] ORDER BY [tblWeekStartDay].[WeekStartDay] "

            '   Set data adapter command text
            '   to load resultset rows
            With Me.dbDayofWeek
                .SelectCommand = New OleDbCommand(strCMDtext, _
                Me.OleDbConnection1)
                .SelectCommand.CommandType = CommandType.Text

                '   Create a command builder (during runtime)
                '   to generate SQL statements for ADO.NET reconciliation
                Dim cmdbldr As OleDbCommandBuilder = New OleDbCommandBuilder(dbDayofWeek)


                '   dataadapter(via the connection object) populates
                '   the dataset object
                .Fill(Me.dsDayofWeek, "tblWeekStartDay")

            End With

        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillDayofWeekds" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rows are ordered by roster type name, so the "current" roster type taken below is the first
    ''' one alphabetically, not the lowest ID.
    ''' </summary>
    Private Sub subFillRosterTypeds()
        Try
            ' The grid lets go of its rows while they are refilled: Mono's DataGrid stops following
            ' clicks when its first row arrives while it is bound to an emptied table.
            dgRosterTypes.DataSource = Nothing
            ' Clear out existing dataset
            dsRosterType.Clear()

            Dim strCMDtext As String
            strCMDtext = "SELECT [tblRosterType].[RosterTypeID], [tblRosterType].[RosterType]  " & _
            " FROM [tblRosterType] ORDER BY [tblRosterType].[RosterType] "

            '   Set data adapter command text
            '   to load resultset rows
            With Me.dbRosterTypeAdaptr
                .SelectCommand = New OleDbCommand(strCMDtext, _
                Me.OleDbConnection1)
                .SelectCommand.CommandType = CommandType.Text

                '   Create a command builder (during runtime)
                '   to generate SQL statements for ADO.NET reconciliation
                Dim cmdbldr As OleDbCommandBuilder = New OleDbCommandBuilder(dbRosterTypeAdaptr)


                '   dataadapter(via the connection object) populates
                '   the dataset object
                .Fill(Me.dsRosterType, "tblRosterType")

            End With

            ' Exit sub if no data
            ' Find whether data
            If dsRosterType.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' Retrieve schema and establish base dataview
            dtRosterType = dsRosterType.Tables(0)
            dvRosterType = dtRosterType.DefaultView

            ' Add new data is not allowed
            dvRosterType.AllowNew = False

            ' Store the current roster type, unless one is chosen already
            If intCurrentRosterTypeID = 0 Then
                intCurrentRosterTypeID = CInt(dsRosterType.Tables(0).Rows(0).Item(0))
                strCurrentRosterType = CStr(dsRosterType.Tables(0).Rows(0).Item(1))
            End If

            ' Fill the Roster Types Datagrid
            subFillRosterTypedg()


        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillRosterTypeds" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Ordered by roster type, then name. The current group taken below is the first group of the
    ''' first roster type in that order.
    ''' </summary>
    Private Sub subFillEmploymentGroupsds()
        Try
            ' Clear out existing dataset
            dgEmploymentGroups.DataSource = Nothing
            dsEmploymentGroups.Clear()

            Dim strCMDtext As String

            '   Set data adapter command text
            '   to load resultset rows
            With Me.dbEmploymentGroupsAdaptr


                strCMDtext = "SELECT [tblEmploymentGroup].[EmploymentGroupID], " & _
                "[tblEmploymentGroup].[EmploymentGroup], " & _
                " [tblEmploymentGroup].[RosterTypeID]  " & _
                " FROM [tblEmploymentGroup] ORDER BY [tblEmploymentGroup].[RosterTypeID], " & _
                " [tblEmploymentGroup].[EmploymentGroup] "

                .SelectCommand = New OleDbCommand(strCMDtext, _
                Me.OleDbConnection1)
                .SelectCommand.CommandType = CommandType.Text

                '   Create a command builder (during runtime)
                '   to generate SQL statements for ADO.NET reconciliation
                Dim cmdbldr As OleDbCommandBuilder = New OleDbCommandBuilder(dbEmploymentGroupsAdaptr)


                '   dataadapter(via the connection object) populates
                '   the dataset object
                .Fill(Me.dsEmploymentGroups, "tblEmploymentGroup")

            End With

            ' Find whether data
            If dsEmploymentGroups.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' Retrieve schema and establish base dataview
            dtEmploymentGroups = dsEmploymentGroups.Tables(0)
            dvEmploymentGroups = dtEmploymentGroups.DefaultView

            ' Add new data is not allowed
            dvEmploymentGroups.AllowNew = False

            ' populate Employment Group datagrid with data, keeping a group chosen already
            If intCurrentEmploymentGroupID = 0 Then
                intCurrentEmploymentGroupID = CInt(dsEmploymentGroups.Tables(0).Rows(0).Item(0))
                strCurrentEmploymentGroup = CStr(dsEmploymentGroups.Tables(0).Rows(0).Item(1))
            End If
            subFillEmploymentGroupsdg()

        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillEmploymentGroupsds" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub subFillEmploymentCategoriesds()
        Try
            ' Clear out existing dataset
            dgEmploymentCategories.DataSource = Nothing
            dsEmploymentCategories.Clear()

            Dim strCMDtext As String

            '   Set data adapter command text
            '   to load resultset rows
            With Me.dbEmploymentCategoriesAdaptr


                ' Ordered by group, then by the Order column. Within a group, the grid shows
                ' categories in that stored order.
                strCMDtext = "SELECT [tblEmployeeCategory].[EmploymentCategoryID], [tblEmployeeCategory].[EmploymentCategory], " & _
                "[tblEmployeeCategory].[UnloadedHourlyRate], [tblEmployeeCategory].[LoadedHourlyRate], " & _
                "[tblEmployeeCategory].[EmploymentGroupID], [tblEmployeeCategory].[Order]  " & _
                "FROM [tblEmployeeCategory] ORDER BY [tblEmployeeCategory].[EmploymentGroupID], " & _
                "[tblEmployeeCategory].[Order] "

                .SelectCommand = New OleDbCommand(strCMDtext, _
                Me.OleDbConnection1)
                .SelectCommand.CommandType = CommandType.Text

                '   Create a command builder (during runtime)
                '   to generate SQL statements for ADO.NET reconciliation
                Dim cmdbldr As OleDbCommandBuilder = New OleDbCommandBuilder(dbEmploymentCategoriesAdaptr)


                '   dataadapter(via the connection object) populates
                '   the dataset object
                .Fill(Me.dsEmploymentCategories, "tblEmployeeCategory")

            End With

            ' Find whether data
            If dsEmploymentCategories.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' Retrieve schema and establish base dataview
            dtEmploymentCategories = dsEmploymentCategories.Tables(0)
            dvEmploymentCategories = dtEmploymentCategories.DefaultView

            ' Add new data is not allowed
            dvEmploymentCategories.AllowNew = False

            ' populate Employment Categories datagrid with data
            subFillEmploymentCategoriesdg()


        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillEmploymentCategoriesds" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike roster types and groups, there is no empty check here, so the view and grid are set
    ''' up even when the table has no rows.
    ''' </summary>
    Private Sub subFillShiftHoursds()
        Try
            ' Clear out existing dataset
            dgShiftHours.DataSource = Nothing
            dsShiftHours.Clear()

            Dim strCMDtext As String
            strCMDtext = "SELECT [tblShiftHours].[shifthours], [tblShiftHours].[BreakHoursThreshold], " & _
            " [tblShiftHours].[BreakSize]  " & _
            " FROM [tblShiftHours] ORDER BY [tblShiftHours].[ShiftHours] "

            '   Set data adapter command text
            '   to load resultset rows
            With Me.dbShiftHoursAdaptr
                .SelectCommand = New OleDbCommand(strCMDtext, _
                Me.OleDbConnection1)
                .SelectCommand.CommandType = CommandType.Text

                '   Create a command builder (during runtime)
                '   to generate SQL statements for ADO.NET reconciliation
                Dim cmdbldr As OleDbCommandBuilder = New OleDbCommandBuilder(dbShiftHoursAdaptr)


                '   dataadapter(via the connection object) populates
                '   the dataset object
                .Fill(Me.dsShiftHours, "tblshifthours")

            End With

            dtShiftHours = dsShiftHours.Tables(0)
            dvShiftHours = dtShiftHours.DefaultView

            ' Add new data is not allowed
            dvShiftHours.AllowNew = False

            subFillShiftHoursdg()
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillShiftHoursds" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Holidays are ordered by date. No empty check is made, so an empty table still gets a view
    ''' and a grid.
    ''' </summary>
    Private Sub subFillPublicHolidaysds()


        Try
            ' Clear out existing dataset
            dgPublicHolidays.DataSource = Nothing
            dsPublicHolidays.Clear()

            Dim strCMDtext As String

            '   Set data adapter command text
            '   to load resultset rows
            With Me.dbPublicHolidaysAdaptr


                strCMDtext = "SELECT [tblPublicHoliday].[PublicHolidayDate], [tblPublicHoliday].[PublicHolidayName] " & _
                " FROM [tblPublicHoliday] ORDER BY [tblPublicHoliday].[PublicHolidayDate] "

                .SelectCommand = New OleDbCommand(strCMDtext, _
                Me.OleDbConnection1)
                .SelectCommand.CommandType = CommandType.Text

                '   Create a command builder (during runtime)
                '   to generate SQL statements for ADO.NET reconciliation
                Dim cmdbldr As OleDbCommandBuilder = New OleDbCommandBuilder(dbPublicHolidaysAdaptr)


                '   dataadapter(via the connection object) populates
                '   the dataset object
                .Fill(Me.dsPublicHolidays, "tblPublicHoliday")

            End With


            dtPublicHolidays = dsPublicHolidays.Tables(0)
            dvPublicHolidays = dtPublicHolidays.DefaultView

            ' Add new data is not allowed
            dvPublicHolidays.AllowNew = False

            subFillPublicHolidaysdg()

        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillPublicHolidaysds" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try


    End Sub


    Private Sub subFillPenaltyPeriodsds()
        Try
            ' Clear out existing dataset
            dgPenaltyPeriods.DataSource = Nothing
            dsPenaltyPeriods.Clear()

            Dim strCMDtext As String

            '   Set data adapter command text
            '   to load resultset rows
            With Me.dbPenaltyPeriodAdaptr


                ' There is no ORDER BY, so penalty periods arrive in whatever order the database
                ' returns them.
                strCMDtext = "SELECT [tblPenaltyPeriod].[PenaltyPeriodID], [tblPenaltyPeriod].[PenaltyPeriodName], " & _
                "[tblPenaltyPeriod].[PenaltyPeriodStart], [tblPenaltyPeriod].[PenaltyPeriodEnd], [tblPenaltyPeriod].[PenaltyPeriodRate], " & _
                "[tblPenaltyPeriod].[RosterTypeID], " & _
                "[tblPenaltyPeriod].[DayofWeek], [tblPenaltyPeriod].[PublicHoliday] FROM [tblPenaltyPeriod] "

                .SelectCommand = New OleDbCommand(strCMDtext, _
                Me.OleDbConnection1)
                .SelectCommand.CommandType = CommandType.Text

                '   Create a command builder (during runtime)
                '   to generate SQL statements for ADO.NET reconciliation
                Dim cmdbldr As OleDbCommandBuilder = New OleDbCommandBuilder(dbPenaltyPeriodAdaptr)


                '   dataadapter(via the connection object) populates
                '   the dataset object
                .Fill(Me.dsPenaltyPeriods, "tblPenaltyPeriod")

            End With


            dtPenaltyPeriods = dsPenaltyPeriods.Tables(0)
            dvPenaltyPeriods = dtPenaltyPeriods.DefaultView

            ' Add new data is not allowed
            dvPenaltyPeriods.AllowNew = False

            subFillPenaltyPeriodsdg()

        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillPenaltyPeriodsds" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Binds to Tables(0), so a failed day of week or roster type fill makes this throw. The
    ''' exception is reported here and Load continues.
    ''' </summary>
    Private Sub subFillCombos()
        Try
            ' Fill the weekstartday combo
            Me.cboNewDayofWeek.DataSource = Me.dsDayofWeek.Tables(0)
            Me.cboNewDayofWeek.ValueMember = "WeekStartDay"
            Me.cboNewDayofWeek.DisplayMember = "WeekStartDayName"

            ' Load the combo with values from the dataset
            Me.cboNewRosterType.DataSource = Me.dsRosterType.Tables(0)
            Me.cboNewRosterType.ValueMember = "RosterTypeID"
            Me.cboNewRosterType.DisplayMember = "RosterType"
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillCombos" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Shows only the RosterType column. Once a table style lists column styles, the grid hides
    ''' every other column, including RosterTypeID.
    ''' </summary>
    Private Sub subFillRosterTypedg()
        ' Declare data grid variables
        Dim tsStyle As New DataGridTableStyle
        Dim colRosterType As New DataGridTextBoxColumn

        Try

            ' Set up the Roster Types datagrid
            With dgRosterTypes
                ' 220 fits the 180 name column plus the 10 row header, leaving 30 pixels for
                ' borders and the scroll bar.
                .Width = 220
                .DataSource = dvRosterType

                .BackgroundColor = Color.BlanchedAlmond
                .BackColor = Color.White
                .CaptionBackColor = constRERed
                .CaptionForeColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .CaptionText = "Roster Types"

                ' Clear the table style collection
                .TableStyles.Clear()
            End With

            ' Create the tablestyle and column object type
            With tsStyle
                ' Must equal the table name given to Fill ("tblRosterType"), or the style is
                ' ignored and all columns show.
                .MappingName = dvRosterType.Table.TableName
                .BackColor = Color.White
                .GridLineColor = Color.Orange
                .HeaderBackColor = Color.DarkOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque
                .RowHeaderWidth = 10
            End With

            ' Add the column objects
            With colRosterType
                .MappingName = "RosterType"
                .HeaderText = "Name"
                .Width = 180
            End With

            ' Add the new table style to the datagrid
            tsStyle.GridColumnStyles.AddRange( _
            New DataGridColumnStyle() {colRosterType})

            dgRosterTypes.TableStyles.Add(tsStyle)

        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred " _
            & "in routine - subFillRosterTypedg" & ": " & excError.Message, _
            "Error Detected", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub


End Class
