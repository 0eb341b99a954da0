' Loads the Roster form and checks the times typed into its roster grid against each employee's
' availability. On load it creates week 0 from the commencement date when no weeks exist, or
' closes the form if that date is missing. It then runs the fill, build and layout routines in a
' fixed order, names the seven day labels from the week start day, and only then hooks the
' dataset's column-change events. Those events send each edited start or finish cell through a
' half-hour check, fnCheckAvailability and a start-before-finish check, and put the old value back
' on any failure. The availability and leave lookups scan dsAvailability and vtEmployeeLeaveArray
' by employee ID, and subFillWeeks reloads the week list, newest first, through the shared oledbDA
' adapter.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.DataTable
Partial Public Class Roster
    Inherits System.Windows.Forms.Form
    Private Sub Roster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Check whether weeks exists on database for roster
            oledbDA.SelectCommand = New System.Data.OleDb.OleDbCommand()
            oledbDA.SelectCommand.Connection = OleDbConnection1
            If fnCheckforAnyWeeks() = False Then
                'Query table WEEKNO for weeks
                If fnNoCommencementDate() = True Then
                    Me.Enabled = False
                    MessageBox.Show("The Commencement date has not been set. Cannot open Roster", "Open Roster", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Dispose is queued with BeginInvoke so it runs after this Load handler
                    ' returns, rather than while the form is still loading; the form stays
                    ' disabled until then.
                    Me.BeginInvoke(New MethodInvoker(AddressOf Me.Dispose))
                    Exit Sub
                Else 'commencement date = true
                    ' With no weeks on file, both the week 0 row and its roster rows are written
                    ' here, before any of the fill routines below read the tables.
                    Dim dtRosterCommencementDate As Date = fnGetRosterCommencementDate()
                    'First week row to be weeknumber 0 in table WEEKNO
                    subInsertNewWeekNo(dtRosterCommencementDate, 0)
                    'Build new roster row entries for the first week (week (week 0) on database table
                    'ROSTER. 
                    subInsertNewRoster(dtRosterCommencementDate, 0)
                End If
            End If
            ' The lookup data, the latest week's rosters, the main dataset and the bindings are
            ' loaded before the totals, holiday marks, headings and grid are built from them. An
            ' exception in any step jumps to the Catch and skips every later step, including the
            ' event hooks at the end.
            subFillWeeks()
            subSetWeeksCombo()
            subFillRosterTypes()
            subBuildRosters(fnGetMaxWeekNo, True)
            subFillAvailability()
            subFillEmployeeLeave()
            subFillDataset()
            subFillAccrualTotals()
            subSetBindings()
            subBuildRosterTotals()
            subBuildWeeklyTotals()
            subCheckforPublicHolidays(intCurrentWeekNo)
            subSetGridHeadings()
            subPopulateGrid()
            'assume fixed font isn't set so center stuff manually
            '**Align the day labels
            lblDay1.Left = dgRosterType.Left + 158
            ' The first three gaps are 81 pixels and the last three are 80, so day 1 sits 158
            ' pixels from the grid's left edge and day 7 sits at 158 + 243 + 240 = 641.
            lblDay2.Left = lblDay1.Left + 81
            lblDay3.Left = lblDay2.Left + 81
            lblDay4.Left = lblDay3.Left + 81
            lblDay5.Left = lblDay4.Left + 80
            lblDay6.Left = lblDay5.Left + 80
            lblDay7.Left = lblDay6.Left + 80
            '***Align the dates for the current week commencing
            lblday1Date.Left = dgRosterType.Left + 158
            ' The date labels use exactly the same offsets as the day-name labels, so each date
            ' lines up under its day name.
            lblDay2date.Left = lblday1Date.Left + 81
            lblday3Date.Left = lblDay2date.Left + 81
            lblDay4Date.Left = lblday3Date.Left + 81
            lblDay5Date.Left = lblDay4Date.Left + 80
            lblDay6Date.Left = lblDay5Date.Left + 80
            lblDay7Date.Left = lblDay6Date.Left + 80
            '**Align the month label
            lblAccrualMonth.Left = dgRosterType.Left + 158
            subPositionTotals()
            ' Day label n (n = 0 to 6) gets weekday number (intX + n) Mod 7, with 0 turned into 7;
            ' with FirstDayOfWeek.Monday, 1 is Monday and 7 is Sunday. For example, intX = 3 gives
            ' Wednesday, Thursday, Friday, Saturday, Sunday (7 Mod 7 = 0, so 7), Monday, Tuesday.
            ' Each label's Tag stores the same 1–7 number.
            Dim intX As Integer = fnGetWekStartDay()
            If (intX Mod 7) = 0 Then
                lblDay1.Text = WeekdayName(7, False, FirstDayOfWeek.Monday)
                lblDay1.Tag = 7
            Else
                lblDay1.Text = WeekdayName(intX Mod 7, False, FirstDayOfWeek.Monday)
                lblDay1.Tag = intX Mod 7
            End If
            If ((intX + 1) Mod 7) = 0 Then
                lblDay2.Text = WeekdayName(7, False, FirstDayOfWeek.Monday)
                lblDay2.Tag = 7
            Else
                lblDay2.Text = WeekdayName((intX + 1) Mod 7, False, FirstDayOfWeek.Monday)
                lblDay2.Tag = (intX + 1) Mod 7
            End If
            If ((intX + 2) Mod 7) = 0 Then
                lblDay3.Text = WeekdayName(7, False, FirstDayOfWeek.Monday)
                lblDay3.Tag = 7
            Else
                lblDay3.Text = WeekdayName((intX + 2) Mod 7, False, FirstDayOfWeek.Monday)
                lblDay3.Tag = (intX + 2) Mod 7
            End If
            If ((intX + 3) Mod 7) = 0 Then
                lblDay4.Text = WeekdayName(7, False, FirstDayOfWeek.Monday)
                lblDay4.Tag = 7
            Else
                lblDay4.Text = WeekdayName((intX + 3) Mod 7, False, FirstDayOfWeek.Monday)
                lblDay4.Tag = (intX + 3) Mod 7
            End If
            If ((intX + 4) Mod 7) = 0 Then
                lblDay5.Text = WeekdayName(7, False, FirstDayOfWeek.Monday)
                lblDay5.Tag = 7
            Else
                lblDay5.Text = WeekdayName((intX + 4) Mod 7, False, FirstDayOfWeek.Monday)
                lblDay5.Tag = (intX + 4) Mod 7
            End If
            If ((intX + 5) Mod 7) = 0 Then
                lblDay6.Text = WeekdayName(7, False, FirstDayOfWeek.Monday)
                lblDay6.Tag = 7
            Else
                lblDay6.Text = WeekdayName((intX + 5) Mod 7, False, FirstDayOfWeek.Monday)
                lblDay6.Tag = (intX + 5) Mod 7
            End If
            If ((intX + 6) Mod 7) = 0 Then
                lblDay7.Text = WeekdayName(7, False, FirstDayOfWeek.Monday)
                lblDay7.Tag = 7
            Else
                lblDay7.Text = WeekdayName((intX + 6) Mod 7, False, FirstDayOfWeek.Monday)
                lblDay7.Tag = (intX + 6) Mod 7
            End If
            '**fix width on last col to cover dgRoster.Width
            dgRosterType.Width = 840
            '**catch autoEditBegins
            AddHandler dsRoster.Tables(0).ColumnChanging, AddressOf dgRoster_ColumnChanging
            AddHandler dsRoster.Tables(0).ColumnChanged, AddressOf dsRoster_ColumnChanged
            blnFormLoaded = True
            blnIsDirty = True
        Catch ex As Exception 'General System Error Handler for the routine "Roster_Load"
            MessageBox.Show("A System Exception has occurred in routine - Roster_Load: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Runs before a roster time in the dataset changes. On any failed check it writes the cell's
    ''' pre-edit grid value back into e.ProposedValue, so the table keeps the old time. Only grid
    ''' columns 2–15 and table ordinals 5–18 are checked: fourteen columns each, seven start/finish
    ''' pairs.
    ''' </summary>
    Private Sub dgRoster_ColumnChanging(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        Try
            Dim dtCurrentValue As Date
            ' Cleared on every call and left True when any check refuses the value.
            blnCellError = False
            If dgRosterType.CurrentCell.ColumnNumber < 2 Or dgRosterType.CurrentCell.ColumnNumber > 15 Then
                Exit Sub
            End If
            If e.Column.Ordinal < 5 Or e.Column.Ordinal > 18 Then
                Exit Sub
            End If
            ' The value shown in the grid before the edit is the fallback for every refusal below.
            dtCurrentValue = TimeValue(dgRosterType.Item(dgRosterType.CurrentRowIndex, dgRosterType.CurrentCell.ColumnNumber))
            ' A time of 00:00 counts as an empty cell and skips the half-hour rule. Otherwise the
            ' two characters after the first colon must be 00 or 30, so 9:30 passes and 9:15 is
            ' refused.
            If TimeValue(e.ProposedValue) <> "00:00" Then
                If Mid(e.ProposedValue, InStr(e.ProposedValue, ":") + 1, 2) <> "00" And Mid(e.ProposedValue, InStr(e.ProposedValue, ":") + 1, 2) <> "30" Then
                    MsgBox("The Time must be entered as the hour or half hour", MsgBoxStyle.Exclamation, "Invalid Time in Start Time")
                    blnCellError = True
                    ' Processing continues after this revert, so the availability and order checks
                    ' below test the restored time, not the refused one.
                    e.ProposedValue = dtCurrentValue
                End If
            End If
            '**Check employee available for entered time
            If Not fnCheckAvailability(CInt(dgRosterType.Item(dgRosterType.CurrentRowIndex, 0)), CType(e.ProposedValue, Date), e.Column.Ordinal) Then
                dgRosterType.CurrentCell = New DataGridCell(dgRosterType.CurrentRowIndex, 5)
                blnCellError = True
                e.ProposedValue = dtCurrentValue
                Exit Sub
            End If
            '**Verify start time before finish time
            If dgRosterType.CurrentCell.ColumnNumber Mod 2 = 0 Then
                ' Both times must be set. A DateDiff in minutes from start to finish below zero
                ' means the start is later: start 14:00 against finish 12:00 gives -120 and is
                ' refused, while equal times give 0 and pass.
                If TimeValue(e.ProposedValue) <> "00:00" And TimeValue(dgRosterType.Item(dgRosterType.CurrentRowIndex, dgRosterType.CurrentCell.ColumnNumber + 1)) <> "00:00" Then
                    If DateDiff("n", TimeValue(e.ProposedValue), TimeValue(dgRosterType.Item(dgRosterType.CurrentRowIndex, dgRosterType.CurrentCell.ColumnNumber + 1))) < 0 Then
                        MsgBox("The Start Time must be before the Finish Time", MsgBoxStyle.Exclamation, "Invalid Time in Start Time")
                        blnCellError = True
                        e.ProposedValue = dtCurrentValue
                        Exit Sub
                    End If
                End If
            Else
                If TimeValue(e.ProposedValue) <> "00:00" Then
                    ' A positive difference from finish to start means the finish is earlier:
                    ' finish 11:00 against start 13:00 gives 120 and is refused. An empty start of
                    ' 00:00 gives a negative difference, so any finish passes.
                    If DateDiff("n", TimeValue(e.ProposedValue), TimeValue(dgRosterType.Item(dgRosterType.CurrentRowIndex, dgRosterType.CurrentCell.ColumnNumber - 1))) > 0 Then
                        MsgBox("The Finish Time must be after the Start Time", MsgBoxStyle.Exclamation, "Invalid Time in Finish Time")
                        blnCellError = True
                        e.ProposedValue = dtCurrentValue
                    End If
                End If
            End If
            If blnCellError Then
                e.ProposedValue = dtCurrentValue
            End If
            ' Also reached by values that were reverted at the half-hour or finish checks, since
            ' those paths do not exit.
            blnIsDirty = True
        Catch ex As Exception 'General System Error Handler for the routine "dgRoster_ColumnChanging"
            MessageBox.Show("A System Exception has occurred in routine - dgRoster_ColumnChanging: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Checks one entered time against the employee's row in dsAvailability. Column 0 holds the ID,
    ''' and each day has three columns: an available flag, a Before/After mode and a limit time.
    ''' Ordinals 5–18 map to day blocks starting at columns 1, 4, …, 19, so ordinal 9, a start,
    ''' reads the flag at 7, the mode at 8 and the limit at 9.
    ''' </summary>
    Public Function fnCheckAvailability(ByVal intEmployeeID As Integer, ByVal dtTimeEntered As Date, ByVal intColumn As Integer) As Boolean
        Try
            Dim blnOK As Boolean
            Dim intAvailCol As Integer
            Dim intCnt As Integer
            Dim strStartFinish As String
            Select Case intColumn
                Case 5, 6
                    intAvailCol = 1
                Case 7, 8
                    intAvailCol = 4
                Case 9, 10
                    intAvailCol = 7
                Case 11, 12
                    intAvailCol = 10
                Case 13, 14
                    intAvailCol = 13
                Case 15, 16
                    intAvailCol = 16
                Case 17, 18
                    intAvailCol = 19
            End Select
            ' Odd ordinals are starts and even ones are finishes, matching 5 as start and 6 as
            ' finish for the first day.
            strStartFinish = IIf(intColumn Mod 2 = 0, "Finish", "Start")
            ' Every matching row is checked and the last one decides. With no matching row, blnOK
            ' keeps its default of False, and a mode other than Before or After leaves blnOK as it
            ' was.
            For intCnt = 0 To dsAvailability.Tables(0).Rows.Count - 1
                If dsAvailability.Tables(0).Rows(intCnt)(0) = intEmployeeID Then
                    If dsAvailability.Tables(0).Rows(intCnt)(intAvailCol) = True Then
                        Select Case dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 1)
                            ' Before: a blank start always passes, and a blank finish passes only
                            ' when the limit is also 00:00. A set time passes when the limit is
                            ' 00:00 or not earlier than the time, so a 17:00 limit refuses 18:00
                            ' but allows 16:30.
                            Case "Before"
                                If TimeValue(dtTimeEntered) = "00:00" Then
                                    If strStartFinish = "Start" Then
                                        blnOK = True
                                    Else
                                        If TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)) = "00:00" Then
                                            blnOK = True
                                        Else
                                            MsgBox(dgRosterType.Item(dgRosterType.CurrentRowIndex, 1) & " is not available until before " & TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)), MsgBoxStyle.Exclamation, "Employee Not Available At This Time")
                                            blnOK = False
                                        End If
                                    End If
                                Else 'time entered specific
                                    If TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)) = "00:00" Then
                                        blnOK = True
                                    Else
                                        If TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)) >= TimeValue(dtTimeEntered) Then
                                            blnOK = True
                                        Else
                                            MsgBox(dgRosterType.Item(dgRosterType.CurrentRowIndex, 1) & " is not available until before " & TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)), MsgBoxStyle.Exclamation, "Employee Not Available At This Time")
                                            blnOK = False
                                        End If
                                    End If
                                End If
                            ' After mirrors Before: a blank finish always passes, and a blank
                            ' start passes only with a 00:00 limit. A set time passes when it is
                            ' at or after the limit, so a 10:00 limit refuses 09:00.
                            Case "After"
                                If TimeValue(dtTimeEntered) = "00:00" Then
                                    If strStartFinish = "Finish" Then
                                        blnOK = True
                                    Else
                                        If TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)) = "00:00" Then
                                            blnOK = True
                                        Else
                                            MsgBox(dgRosterType.Item(dgRosterType.CurrentRowIndex, 1) & " is not available until after " & TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)), MsgBoxStyle.Exclamation, "Employee Not Available At This Time")
                                            blnOK = False
                                        End If
                                    End If
                                Else
                                    If TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)) <= TimeValue(dtTimeEntered) Then
                                        blnOK = True
                                    Else
                                        MsgBox(dgRosterType.Item(dgRosterType.CurrentRowIndex, 1) & " is not available until after " & TimeValue(dsAvailability.Tables(0).Rows(intCnt)(intAvailCol + 2)), MsgBoxStyle.Exclamation, "Employee Not Available At This Time")
                                        blnOK = False
                                    End If
                                End If
                        End Select
                    Else
                        ' The day's available flag is off, so every time, including 00:00, is
                        ' refused.
                        MsgBox(dgRosterType.Item(dgRosterType.CurrentRowIndex, 1) & " is not available ", MsgBoxStyle.Exclamation, "Employee Not Available On This Day")
                        blnOK = False
                    End If
                End If
            Next
            Return blnOK
        Catch ex As Exception 'General System Error Handler for the routine "fnCheckAvailability"
            ' After the message the function falls out without a Return, so the caller receives
            ' False.
            MessageBox.Show("A System Exception has occurred in routine - fnCheckAvailability: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Reports the employee's available flag for a day given as columns 1–14, where each pair is
    ''' one day mapped to the same flag columns 1, 4, …, 19 that fnCheckAvailability uses. For
    ''' example, columns 7 and 8, the fourth day, read flag column 10. The last matching row
    ''' decides, and no matching row gives False.
    ''' </summary>
    Public Function fnCheckAvailableonDay(ByVal intEmployeeID As Integer, ByVal intColumnNo As Integer) As Boolean
        Try
            Dim blnAvailabile As Boolean
            Dim intDayNo As Integer
            Dim intX As Integer
            Select Case intColumnNo
                Case 1, 2
                    intDayNo = 1
                Case 3, 4
                    intDayNo = 4
                Case 5, 6
                    intDayNo = 7
                Case 7, 8
                    intDayNo = 10
                Case 9, 10
                    intDayNo = 13
                Case 11, 12
                    intDayNo = 16
                Case 13, 14
                    intDayNo = 19
            End Select
            For intX = 0 To dsAvailability.Tables(0).Rows.Count - 1
                If dsAvailability.Tables(0).Rows(intX)(0) = intEmployeeID Then
                    If dsAvailability.Tables(0).Rows(intX)(intDayNo) = True Then
                        blnAvailabile = True
                    Else
                        blnAvailabile = False
                    End If
                End If
            Next
            Return blnAvailabile
        Catch ex As Exception 'General System Error Handler for the routine "fnCheckAvailableonDay"
            MessageBox.Show("A System Exception has occurred in routine - fnCheckAvailableonDay: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Looks the employee up in vtEmployeeLeaveArray, whose first dimension holds the ID at index 0
    ''' and one value per day at indexes 1–7; a non-zero value means leave. Column pairs 1–14 map to
    ''' days 1–7, so columns 9 and 10 read index 5. The last matching entry decides, and no match
    ''' gives False.
    ''' </summary>
    Public Function fnEmployeeHasLeave(ByVal intEmployeeID As Integer, ByVal intColumnNo As Integer) As Boolean
        Try
            Dim blnHasLeave As Boolean
            Dim intDayColumnNo As Integer
            Dim intCounter As Integer
            Select Case intColumnNo
                Case 1, 2
                    intDayColumnNo = 1
                Case 3, 4
                    intDayColumnNo = 2
                Case 5, 6
                    intDayColumnNo = 3
                Case 7, 8
                    intDayColumnNo = 4
                Case 9, 10
                    intDayColumnNo = 5
                Case 11, 12
                    intDayColumnNo = 6
                Case 13, 14
                    intDayColumnNo = 7
            End Select
            For intCounter = 0 To UBound(vtEmployeeLeaveArray, 2) - 1
                If vtEmployeeLeaveArray(0, intCounter) = intEmployeeID Then
                    If vtEmployeeLeaveArray(intDayColumnNo, intCounter) <> 0 Then
                        blnHasLeave = True
                    Else
                        blnHasLeave = False
                    End If
                End If
            Next
            Return blnHasLeave
        Catch ex As Exception 'General System Error Handler for the routine "fnEmployeeHasLeave"
            MessageBox.Show("A System Exception has occurred in routine - fnEmployeeHasLeave: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    Public Function fnCheckEmployeeLeave(ByVal intEmployeeID As Integer, ByVal intColumnNo As Integer) As Boolean
        Dim intDayNo As Integer
        Select Case intColumnNo
            Case 1, 2
                intDayNo = 1
            Case 3, 4
                intDayNo = 4
            Case 5, 6
                intDayNo = 7
            Case 7, 8
                intDayNo = 10
            Case 9, 10
                intDayNo = 13
            Case 11, 12
                intDayNo = 16
            Case 13, 14
                intDayNo = 19
        End Select
    End Function
    Private Sub subFillWeeks()
        'This routine fills the data view with all the weeks, latest week first.
        Try
            Dim strSelect As String = ""

            ' Cleared first so a refill does not append a second copy of the week rows to dsWeeks.
            dsWeeks.Clear()
            ' Jet's format returns WeekStartDate as display text (short day name, day, short month
            ' name, four-digit year), while WeekNo stays numeric and drives the descending order.
            strSelect = "SELECT [tblWeekNo].[WeekNo], format([tblWeekNo].[WeekStartDate], 'ddd, dd mmm yyyy') AS [WeekStartDate] FROM [tblWeekNo] ORDER BY [tblWeekNo].[WeekNo] DESC"
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSelect
            oledbCMD.CommandType = CommandType.Text
            ' This replaces the adapter's shared SelectCommand, so after this call oledbDA holds
            ' the weeks query on the same connection.
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsWeeks)
            ' With no weeks the routine stops here, leaving dtWeeks, dvWeeks and the combo's
            ' selection as they were.
            If dsWeeks.Tables(0).Rows.Count = 0 Then Exit Sub
            dtWeeks = dsWeeks.Tables(0)
            dvWeeks = dtWeeks.DefaultView
            ' Mono's combo drops its choice when its list is refilled: it takes the list's position
            ' again, as .NET's keeps it.
            If Not cmWeeks Is Nothing Then cboWeekNo.SelectedIndex = cmWeeks.Position
        Catch ex As Exception 'General System Error Handler for the routine "subFillWeeks"
            MessageBox.Show("A System Exception has occurred in routine - subFillWeeks: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


End Class
