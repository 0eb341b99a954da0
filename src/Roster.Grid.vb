Imports System.Data.OleDb
Imports RustemSoft.DataGridColumns
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class Roster
    Inherits System.Windows.Forms.Form

#Region " Class Level Variable Declarations "

    'Class level color declarations

#End Region


#Region " Grid Methods "

    Private Sub subPopulateGrid()
        'PURPOSE:   Used to populate the datagrid with data from RosterType table and create
        '           the necessary Style and Columns and apply them to the grid.

        'INPUTS:    Nothing
        'RETURNS:   Nothing

        Try
            'create new instance of DataGridTableStyles
            Dim objDataGridTableStyle As New DataGridTableStyle

            'Add clauses to DataView object to select only the current week number and 
            'current rostertype(date)
            Dim intWeekNo As Integer = intCurrentWeekNo
            ' Both values are integers, so no quoting is needed in the filter. Each call replaces
            ' the previous filter rather than adding to it.
            ' The grid lets go of its rows while the filter changes them, as in subFillDataset.
            dgRosterType.DataSource = Nothing
            dvRoster.RowFilter = "WeekNo = " & intWeekNo & " AND RosterTypeID = " & intCurrentRosterTypeID

            'Set the grid properties - datasource, colorings
            With dgRosterType
                .DataSource = dvRoster
                .BackgroundColor = Color.Linen
                .BackColor = Color.White
                .CaptionBackColor = constRERed
                .CaptionForeColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .CaptionText = strCurrentRosterType
                ' Old styles are cleared before the new one is added. On a repeat call, a second
                ' style with the same MappingName would be rejected by the styles collection.
                .TableStyles.Clear()
            End With

            'Set the table style properties
            With objDataGridTableStyle
                ' The style only applies when MappingName equals the name of the table behind the
                ' view. With any other name the grid falls back to its default columns and drops
                ' the custom handlers.
                .MappingName = dvRoster.Table.TableName
                .BackColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .RowHeaderWidth = 20
            End With

            'Create the grid columns
            Dim objEmployeeID As New DataGridTextBoxColumn
            With objEmployeeID
                .MappingName = "EmployeeID"
                .HeaderText = "ID"
                .Width = 30
                .ReadOnly = True
            End With
            Dim objEmployeeName As New DataGridSuperTextBoxColumn
            With objEmployeeName
                .MappingName = "EmployeeName"
                .HeaderText = "Name"
                .Width = 105
                .ReadOnly = True
            End With
            AddHandler objEmployeeName.CheckCellEnabled, AddressOf SetSuperValues   'Calls a sub to check the warning levels(5/6 hours or 8/9 hours)
            ' The number passed runs 1 to 14 in Start/Finish pairs for each day. PublicHoliday
            ' relies on this numbering in e.Column, so keep each day's pair together if columns
            ' are added or moved.
            Dim objDay1Start As New DataGridEnableTextBoxColumn(1)
            With objDay1Start
                .MappingName = "Day1StartTime"
                .HeaderText = "Start"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                ' "HH" is the 24-hour clock, so 13:30 shows as 13:30 rather than 01:30.
                .Format = "HH:mm"
            End With
            ' Both handlers run on the same event. SetEnableValues sets the enable and leave
            ' values, and PublicHoliday sets only the holiday flag, so neither overwrites the
            ' other.
            AddHandler objDay1Start.CheckCellEnabled, AddressOf SetEnableValues     'Calls a sub to check the whether the cell should be enabled based on availability
            AddHandler objDay1Start.CheckCellEnabled, AddressOf PublicHoliday       'Calls a sub to check the whether the cell should be highlighted
            ' The same KeyPress and TextChanged handlers serve all fourteen time columns. Each
            ' handler works only from the sending text box and the grid's current cell.
            AddHandler objDay1Start.TextBox.KeyPress, AddressOf TimeKeyPress        'Calls a sub to make sure only numeric data is entered and shortformat
            AddHandler objDay1Start.TextBox.TextChanged, AddressOf TimeTextChanged  'Does some processing to format the text

            Dim objDay1Finish As New DataGridEnableTextBoxColumn(2)
            With objDay1Finish
                .MappingName = "Day1FinishTime"
                .HeaderText = "Finish"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay1Finish.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay1Finish.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay1Finish.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay1Finish.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay2Start As New DataGridEnableTextBoxColumn(3)
            With objDay2Start
                .MappingName = "Day2StartTime"
                .HeaderText = "Start"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay2Start.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay2Start.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay2Start.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay2Start.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay2Finish As New DataGridEnableTextBoxColumn(4)
            With objDay2Finish
                .MappingName = "Day2FinishTime"
                .HeaderText = "Finish"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay2Finish.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay2Finish.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay2Finish.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay2Finish.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay3Start As New DataGridEnableTextBoxColumn(5)
            With objDay3Start
                .MappingName = "Day3StartTime"
                .HeaderText = "Start"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay3Start.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay3Start.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay3Start.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay3Start.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay3Finish As New DataGridEnableTextBoxColumn(6)
            With objDay3Finish
                .MappingName = "Day3FinishTime"
                .HeaderText = "Finish"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay3Finish.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay3Finish.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay3Finish.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay3Finish.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay4Start As New DataGridEnableTextBoxColumn(7)
            With objDay4Start
                .MappingName = "Day4StartTime"
                .HeaderText = "Start"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay4Start.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay4Start.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay4Start.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay4Start.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay4Finish As New DataGridEnableTextBoxColumn(8)
            With objDay4Finish
                .MappingName = "Day4FinishTime"
                .HeaderText = "Finish"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay4Finish.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay4Finish.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay4Finish.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay4Finish.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay5Start As New DataGridEnableTextBoxColumn(9)
            With objDay5Start
                .MappingName = "Day5StartTime"
                .HeaderText = "Start"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay5Start.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay5Start.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay5Start.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay5Start.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay5Finish As New DataGridEnableTextBoxColumn(10)
            With objDay5Finish
                .MappingName = "Day5FinishTime"
                .HeaderText = "Finish"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay5Finish.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay5Finish.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay5Finish.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay5Finish.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay6Start As New DataGridEnableTextBoxColumn(11)
            With objDay6Start
                .MappingName = "Day6StartTime"
                .HeaderText = "Start"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay6Start.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay6Start.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay6Start.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay6Start.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay6Finish As New DataGridEnableTextBoxColumn(12)
            With objDay6Finish
                .MappingName = "Day6FinishTime"
                .HeaderText = "Finish"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay6Finish.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay6Finish.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay6Finish.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay6Finish.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay7Start As New DataGridEnableTextBoxColumn(13)
            With objDay7Start
                .MappingName = "Day7StartTime"
                .HeaderText = "Start"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay7Start.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay7Start.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay7Start.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay7Start.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objDay7Finish As New DataGridEnableTextBoxColumn(14)
            With objDay7Finish
                .MappingName = "Day7FinishTime"
                .HeaderText = "Finish"
                .Alignment = HorizontalAlignment.Center
                .Width = 40
                .Format = "HH:mm"
            End With
            AddHandler objDay7Finish.CheckCellEnabled, AddressOf SetEnableValues
            AddHandler objDay7Finish.CheckCellEnabled, AddressOf PublicHoliday
            AddHandler objDay7Finish.TextBox.KeyPress, AddressOf TimeKeyPress
            AddHandler objDay7Finish.TextBox.TextChanged, AddressOf TimeTextChanged

            Dim objTotalTime As New DataGridTextBoxColumn
            With objTotalTime
                .MappingName = "TotalTime"
                .HeaderText = "Time"
                .Width = 60
                .ReadOnly = True
                .Alignment = HorizontalAlignment.Right
            End With

            Dim objTotalCost As New DataGridTextBoxColumn
            With objTotalCost
                .MappingName = "TotalCost"
                .HeaderText = "Cost"
                .Width = 60
                .ReadOnly = True
                ' "c" formats as currency using the current culture's symbol and decimal places.
                .Format = "c"
                .Alignment = HorizontalAlignment.Right
            End With

            'Add the columns to the grid
            With objDataGridTableStyle.GridColumnStyles
                ' The order here sets each column's index in the grid. ID is 0 and Name is 1,
                ' which TimeKeyPress and SetEnableValues depend on.
                .AddRange(New DataGridColumnStyle() {objEmployeeID, objEmployeeName, objDay1Start, objDay1Finish, objDay2Start, objDay2Finish, _
                            objDay3Start, objDay3Finish, objDay4Start, objDay4Finish, objDay5Start, objDay5Finish, objDay6Start, _
                            objDay6Finish, objDay7Start, objDay7Finish, objTotalTime, objTotalCost})
            End With

            'Add the style to the grid, then update totals
            dgRosterType.TableStyles.Add(objDataGridTableStyle)
            subPositionTotals()     'Set up the totals section

        Catch exp As Exception
            ' The error is shown and not rethrown. The grid can be left with the filter and
            ' colours set but without the new table style.
            MessageBox.Show("A System Exception has occurred in routine - subPopulateGrid: " & exp.Message, "Error Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Keys are judged by caret position in an HH:mm value. At position 0 only 0, 1 or 2 pass, so
    ''' the hour never starts above 2. At position 1 any digit passes. At position 2 only ':' or 0
    ''' passes. At position 5 the box is full and only Backspace passes.
    ''' </summary>
    Private Sub TimeKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'PURPOSE:   Used to ensure that only numeric data is allowed to be entered, makes sure their is no 
        '           punctuation entered (':' will mess up the calculations)

        'INPUTS:    sender (what called this routine) and KeyPressEventArgs (which key was pressed)
        'RETURNS:   Nothing

        Try
            'If the cell is in the ID (first column) or names (second column) or the columns after the days don't do anything
            If dgRosterType.CurrentCell.ColumnNumber = 0 Or dgRosterType.CurrentCell.ColumnNumber = 1 Or _
                dgRosterType.CurrentCell.ColumnNumber = 17 Or dgRosterType.CurrentCell.ColumnNumber = 18 _
            Then
                e.Handled = False
                Exit Try
            End If

            ' Zero is used below as the reject marker. A character whose code is already 0 is
            ' rejected as well.
            Dim intKeyPressed As Integer = Asc(e.KeyChar)
            'Only time values are allowed, so test for them here
            'If the cursor is not on the last character of the text box i.e. 00:00 for number keys then disable the key
            If CType(sender, DataGridTextBox).SelectionStart = 5 And Not intKeyPressed = 8 Then
                intKeyPressed = 0
            Else
                Select Case intKeyPressed
                    Case 8      'Backspace
                    Case 9      'Tab
                    Case 48     '0 - Zero
                    Case 49     '1 - One
                        If Not CType(sender, DataGridTextBox).SelectionStart = 0 And Not CType(sender, DataGridTextBox).SelectionStart = 1 Then
                            intKeyPressed = 0
                        End If
                    Case 50     '2 - Two
                        If Not CType(sender, DataGridTextBox).SelectionStart = 0 And Not CType(sender, DataGridTextBox).SelectionStart = 1 Then
                            intKeyPressed = 0
                        End If
                    Case 51     '3 - Three
                        If Not CType(sender, DataGridTextBox).SelectionStart = 1 And Not CType(sender, DataGridTextBox).SelectionStart = 3 Then
                            intKeyPressed = 0
                        End If
                    ' The digits 4 to 9 are accepted only as the second hour digit. For example,
                    ' "09" is allowed, but a first digit of 4 is refused.
                    Case 52, 53, 54, 55, 56, 57     '4 to 9
                        If CType(sender, DataGridTextBox).SelectionStart = 1 Then
                        Else
                            intKeyPressed = 0
                        End If
                    ' The separator is accepted only in its own slot at position 2.
                    ' TimeTextChanged adds it when it is not typed.
                    Case 58     ':
                        If CType(sender, DataGridTextBox).SelectionStart = 2 Then
                        Else
                            intKeyPressed = 0
                        End If
                    Case Else   'Otherwise disallow it
                        intKeyPressed = 0
                End Select
            End If

            ' Setting Handled to True stops the character from reaching the text box. Setting it
            ' to False lets the typed character be inserted as is.
            If intKeyPressed = 0 Then
                'since no proper key is pressed, don't accept
                e.Handled = True
            Else
                'Otherwise, go ahead and write it to the box (.handled will write the same char)
                e.Handled = False
            End If
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - TimeKeyPress: " & exp.Message, "Error Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' After two hour digits are typed this adds the separator. For example, typing "09" becomes
    ''' "09:" with the caret at 3, so the minutes follow straight on.
    ''' </summary>
    Private Sub TimeTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'PURPOSE:   Used to format the time in Short format

        'INPUTS:    sender (what called this routine) and EventArgs which is just as it sounds
        'RETURNS:   Nothing

        Try
            'If there is no separator yet, then add the correct character
            If CType(sender, DataGridTextBox).SelectionStart = 2 And InStr(CType(sender, DataGridTextBox).Text, ":") = 0 Then
                ' Setting Text raises TextChanged again. The ':' is now present, so that second
                ' call does nothing and the handler does not loop.
                CType(sender, DataGridTextBox).Text = CType(sender, DataGridTextBox).Text & ":"
                CType(sender, DataGridTextBox).SelectionStart = 3
            End If

        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - TimeTextChanged: " & exp.Message, "Error Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub SetSuperValues(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
        'PURPOSE:   Automatically called by gridstructure to set the warning values - 5 yellow/ 6 orange
        '           8 yellow /9 orange

        'INPUTS:    sender and DataGridEnableEventArgs
        'RETURNS:   Nothing

        Try
            ' The warning level is worked out per row, and the Name column shows it for that
            ' employee.
            e.SuperWarningLevel = fnCheckThreshold(e.Row)
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - SetSuperValues: " & exp.Message, "Error Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub SetEnableValues(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
        'PURPOSE:   Used to check if the cell is enabled or not based upon employee availability

        'INPUTS:    sender and DataGridEnableEventArgs
        'RETURNS:   Nothing

        Try
            ' Column 0 of the grid holds EmployeeID, which is used as the key for the leave and
            ' availability lookups. Moving the ID column breaks both checks.
            e.EmployeeLeave = fnEmployeeHasLeave(dgRosterType.Item(e.Row, 0), e.Column)     'Check for Leave
            If e.EmployeeLeave Then e.EnableValue = False
            ' The availability result is written to EnableValue after the leave check.
            e.EnableValue = fnCheckAvailableonDay(dgRosterType.Item(e.Row, 0), e.Column)    'Check for Availability
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - SetEnableValues: " & exp.Message, "Error Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub PublicHoliday(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
        'PURPOSE:   Used to determine if the cell should be highlighted or not based upon the public
        '           holiday information 

        'INPUTS:    sender and DataGridEnableEventArgs
        'RETURNS:   Nothing

        Try
            Dim intDay As Integer
            ' Each day has a Start and a Finish column, so the numbers 1 to 14 pair up into day
            ' indexes 0 to 6. For example, column 7 or 8 gives intDay 3, the fourth day. Any other
            ' number leaves intDay at 0 and reads the first day's flag.
            Select Case e.Column    'Which column are in- fiadentifies the column in the sql db
                Case 1, 2 : intDay = 0
                Case 3, 4 : intDay = 1
                Case 5, 6 : intDay = 2
                Case 7, 8 : intDay = 3
                Case 9, 10 : intDay = 4
                Case 11, 12 : intDay = 5
                Case 13, 14 : intDay = 6
            End Select

            ' blnDayPublic must be filled with at least seven entries before the grid draws.
            ' Otherwise this line throws, and the error box appears for every cell painted.
            e.PublicHoliday = blnDayPublic(intDay)
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - PublicHoliday: " & exp.Message, "Error Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub TotalColumn(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
        'PURPOSE:   A subroutine triggered by the grid to mark the column as a total column

        'INPUTS:    sender and DataGridEnableEventArgs
        'RETURNS:   Nothing

        Try
            ' Marks the cell being drawn as a total cell. This handler has no conditions.
            e.TotalColumn = True
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - TotalColumn: " & exp.Message, "Error Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub EmployeeLeave(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
        'PURPOSE:   Sets the Employee leave value for all training gereneated days

        'INPUTS:    sender and DataGridEnableEventArgs
        'RETURNS:   Nothing

        Try
            If dgRosterType.CurrentRowIndex = 0 Then
                ' This only ever sets the leave flag to True. Otherwise it leaves whatever value
                ' the event arguments already hold.
                e.EmployeeLeave = True  'Set the training day automatically to leave
            End If
        Catch exp As Exception
            MessageBox.Show("A System Exception has occurred in routine - EmployeeLeave: " & exp.Message, "Error Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
