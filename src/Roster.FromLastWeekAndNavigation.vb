Imports System.Data.OleDb


Partial Public Class Roster
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

#Region " Constructor - References and Declarations "


#End Region

#Region " Subs  "

    'October 2010
    'Create Roster from previous week

    Private Sub subCreateRosterFromLastWeek()

        Dim sql As String
        Dim dsOld As Object = New DataSet

        Dim ocmdOLD As OleDbCommand
        Dim ordOLD As OleDbDataReader

        '---------------------------------------------------------------------------------
        'LOAD LATEST WEEK START DATE NUMBER - Need from Week as inserting new week
        '---------------------------------------------------------------------------------

        Dim dtLastDate As Date
        Dim intLastWeekNo As Integer

        ' Each MAX is taken independently, so the date and number belong to the same week only
        ' while both rise together.
        sql = "SELECT MAX([WeekStartDate]), MAX([WeekNo]) FROM [tblWeekNo] "

        ocmdOLD = New OleDbCommand(sql, Me.OleDbConnection1)
        ordOLD = ocmdOLD.ExecuteReader

        '----------------------------------------------------------------------
        'This sql will only return 1 record anyhow.
        '----------------------------------------------------------------------

        ocmdOLD.CommandText = sql

        Do While ordOLD.Read
            dtLastDate = ordOLD.Item(0)
            intLastWeekNo = ordOLD.Item(1)
        Loop

        ordOLD.Close()
        ordOLD = Nothing

        'WEEK START DATE  Is Now + 7 days
        'FIELDS; WeekStartDate, AccrualMonth, AccrualMonthDesc (Must be in correct sequence)

        sql = "INSERT INTO [tblWeekNo] ([WeekStartDate], [AccrualMonth], [AccrualMonthDesc] ) VALUES (" & Utils.fnMediumDate(DateAdd(DateInterval.Day, +7, dtLastDate)) & ", " _
                & "'" & Year(DateAdd(DateInterval.Day, +13, dtLastDate)) & Format(Month(DateAdd(DateInterval.Day, +13, dtLastDate)), "00") & "', " _
                & "'" & MonthName(Month(DateAdd(DateInterval.Day, +13, dtLastDate))) & " " & Year(DateAdd(DateInterval.Day, +13, dtLastDate)) & "')"
        ' The accrual month is taken from day +13, the last day of the new week (which runs from
        ' +7 to +13), so a week that crosses a month end belongs to the month it finishes in. For
        ' example, if the last week started on the 25th of a 31-day month, the new week runs from
        ' the 1st to the 7th of the next month and accrues to that next month. Format "00" pads
        ' the month, so month 3 is written after the year as "03".
        oledbCMD = Me.oledbDA.SelectCommand.Connection.CreateCommand
        oledbCMD.CommandText = sql
        oledbCMD.CommandType = CommandType.Text
        oledbCMD.ExecuteNonQuery()

        '------------------------------------------------------------------------------------------------
        'LOAD HIGHEST WEEK NUMBER
        '------------------------------------------------------------------------------------------------

        oledbCMD.CommandText = "SELECT @@IDENTITY"
        ' @@IDENTITY returns the last AutoNumber generated on this connection, so it must run on
        ' the same connection straight after the INSERT above to read the new WeekNo.
        intCurrentWeekNo = oledbCMD.ExecuteScalar()

        '---------------------------------------------------------------------------------
        'LOAD OLD WEEK ROSTER - Need to Copy from Week
        '---------------------------------------------------------------------------------

        sql = "SELECT [tblRoster].[EmployeeID], [tblRoster].[WeekdaySequence], [tblRoster].[StartTime], [tblRoster].[FinishTime], [tblEmployee].[HourlyRate] FROM [tblRoster] " & _
                "INNER JOIN [tblEmployee] ON [tblRoster].[EmployeeID] = [tblEmployee].[EmployeeID] " & _
                "WHERE [WeekNo] = " & intLastWeekNo & " ORDER BY [tblRoster].[EmployeeID], [tblRoster].[WeekDaySequence] "

        oledbCMD = Me.oledbDA.SelectCommand.Connection.CreateCommand
        oledbCMD.CommandText = sql
        oledbCMD.CommandType = CommandType.Text

        ' This replaces the adapter's SelectCommand for every later Fill. Each query routine in
        ' this form sets its own command before filling.
        Me.oledbDA.SelectCommand = oledbCMD
        ' dsOld is typed Object, so Tables and Rows below are late bound. If last week has no
        ' rows, the sub takes the new tblWeekNo row out again and exits.
        Me.oledbDA.Fill(dsOld)

        'Check for No existing Roster in Latest Week – Cannot Copy
        If dsOld.Tables(0).Rows.Count = 0 Then
            ' Nothing to copy: the week inserted above is taken out again, and the week on screen
            ' stays the current one.
            oledbCMD = Me.oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = "DELETE * FROM [tblWeekNo] WHERE [WeekNo] = ?"
            oledbCMD.Parameters.AddWithValue("?", intCurrentWeekNo)
            oledbCMD.ExecuteNonQuery()
            intCurrentWeekNo = cboWeekNo.SelectedValue
            Exit Sub
        End If

        Dim intEmployeeCurrent As Integer

        Dim intEmpRow As Integer

        'Duplicate employees - move forward 7 days each time
        Dim intDays As Integer

        '------------------------------------------------------------
        ' RUN THROUGH EACH EMPOLYEE ADDING A ROSTER
        '------------------------------------------------------------

        For intEmpRow = 0 To dsOld.Tables(0).Rows.Count - 1

            ' intDays counts the rows already copied for the current employee and restarts at 0
            ' when EmployeeID changes. The grouping holds only because the query orders rows by
            ' EmployeeID, then WeekDaySequence.
            If Not intEmployeeCurrent = dsOld.Tables(0).Rows(intEmpRow).Item(0) Then
                intEmployeeCurrent = dsOld.Tables(0).Rows(intEmpRow).Item(0)
                intDays = 0
            End If

            '------------------------------------------------------------------------------
            'INSERT OLD ROW INTO NEW ROSTER
            'Fields, EmployeeID, WeekNo, WeekDaySequence, RosterDate, StartTime, FinishTime, HourlyRate
            '------------------------------------------------------------------------------

            sql = "INSERT INTO [tblRoster] (EmployeeID, WeekNo, WeekDaySequence, RosterDate, StartTime, FinishTime, HourlyRate) VALUES (" & _
                        intEmployeeCurrent & ", " & _
                        intCurrentWeekNo & ", " & _
                        dsOld.Tables(0).Rows(intEmpRow).Item(1) & ", " & _
                        Utils.fnMediumDate(DateAdd(DateInterval.Day, (intDays + 7), dtLastDate)) & ", #" & _
                        dsOld.Tables(0).Rows(intEmpRow).Item(2) & "#, #" & _
                        dsOld.Tables(0).Rows(intEmpRow).Item(3) & "#, ?) "

            ' RosterDate is last week's start + 7 + intDays, so it follows the row's position
            ' within the employee, not WeekDaySequence. The third row (intDays 2) lands on start +
            ' 9, the third day of the new week. HourlyRate is the employee's current rate from
            ' tblEmployee, not the rate held on last week's roster row. Start and finish times are
            ' wrapped in # so Access reads them as date/time literals.
            oledbCMD = Me.oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = sql
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.AddWithValue("?", dsOld.Tables(0).Rows(intEmpRow).Item(4))
            oledbCMD.ExecuteNonQuery()

            intDays = intDays + 1

        Next

        '------------------------------------------------------------------------------------------------
        'SECTION BELOW IS COPIED FROM LOAD EVENT
        'APPENDS NEW WEEK TO CURRENT SET OF WEEKS
        'The dropdown combo has all weeks with the most recent first which here  is new week from above
        '------------------------------------------------------------------------------------------------

        '   Display weeks combo
        intKeepCurrentWeekNo = intCurrentWeekNo
        ' Rebinding the weeks combo can raise SelectedIndexChanged, which overwrites
        ' intCurrentWeekNo once the form is loaded; hence the save above and the restore below.
        Call subFillWeeks()
        ' Reset current week number
        intCurrentWeekNo = intKeepCurrentWeekNo

        cboWeekNo.Refresh()

        Call subBuildRosters(intCurrentWeekNo, True)

        Call subFillDataset()
        Call subBuildRosterTotals()
        Call subBuildWeeklyTotals()

        'Copy - from subFirstWeek() NOTE Tab page is checked in this sub
        Call subPopulateGrid()
        Call subSetGridHeadings()

    End Sub

    ''' <summary>
    ''' Untyped, so it returns Object, and Nothing when tblWorkPlace has no rows. Only the first row
    ''' is read. It replaces the form-level ds and the adapter's SelectCommand.
    ''' </summary>
    Private Function fnGetWekStartDay()

        'Purpose: Return Week start date 0 - 6; 0 = first day of month
        'Date:    17 Dec 2004

        'Locals
        Dim sql As String

        sql = "SELECT [tblWorkplace].[WeekStartDay] FROM [tblWorkPlace] "

        ds = New DataSet

        oledbCMD = Me.oledbDA.SelectCommand.Connection.CreateCommand
        oledbCMD.CommandText = sql
        oledbCMD.CommandType = CommandType.Text

        Me.oledbDA.SelectCommand = oledbCMD
        Me.oledbDA.Fill(ds)

        If ds.Tables(0).Rows.Count = 0 Then Exit Function

        Return ds.Tables(0).Rows(0).Item(0)

    End Function

    ''' <summary>
    ''' With no rows the function returns the Integer default, 0. It also replaces the form-level ds
    ''' and the adapter's SelectCommand.
    ''' </summary>
    Public Function fnGetMaxWeekNo() As Integer

        'Purpose: Return WeekNO NEED INT DUE TO SUROUNNDING CODE
        'Date:    29 Dec 2010

        'Locals
        Dim sql As String

        sql = "SELECT MAX([WeekNo]) FROM [tblWeekNo] "

        ds = New DataSet

        oledbCMD = Me.oledbDA.SelectCommand.Connection.CreateCommand
        oledbCMD.CommandText = sql
        oledbCMD.CommandType = CommandType.Text

        Me.oledbDA.SelectCommand = oledbCMD
        Me.oledbDA.Fill(ds)

        If ds.Tables(0).Rows.Count = 0 Then Exit Function

        Return ds.Tables(0).Rows(0).Item(0)

    End Function

    Private Sub btnLeftOne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftOne.Click

        'Purpose: Previous Week
        'Date:    17 Dec 2004

        Call Utils.subHourglass(Me, True)
        ' subApplyChanges runs while the current week is still shown, before the position moves;
        ' the other navigation buttons keep the same order.
        Call subApplyChanges()
        Call subPreviousWeek()
        Call Utils.subHourglass(Me, False)

    End Sub

    Private Sub btnLeftMost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftMost.Click

        'Purpose: First Week
        'Date:    17 Dec 2004

        Call Utils.subHourglass(Me, True)
        Call subApplyChanges()
        Call subFirstWeek()
        Call Utils.subHourglass(Me, False)

    End Sub

    Private Sub btnRightOne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRightOne.Click

        'Purpose: Next Week
        'Date:    17 Dec 2004

        Call Utils.subHourglass(Me, True)
        Call subApplyChanges()
        Call subNextWeek()
        Call Utils.subHourglass(Me, False)

    End Sub

    Private Sub btnRightMost_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRightMost.Click

        'Purpose: Last Week
        'Date:    17 Dec 2004

        Call Utils.subHourglass(Me, True)
        Call subApplyChanges()
        Call subLastWeek()
        Call Utils.subHourglass(Me, False)

    End Sub

    'Added March 2005
    Private Sub subFirstWeek()

        'Purpose: First week date:17 Dec 2004
        'Updated: 21 march 2005 Added new current check if first week displayed

        If cmWeeks.Position = dtWeeks.Rows.Count - 1 Then Exit Sub
        ' dtWeeks holds the most recent week first, so the last row (Count - 1) is the earliest
        ' week and position 0 the latest.
        cmWeeks.Position = dtWeeks.Rows.Count - 1

    End Sub

    'Added March 2005
    Private Sub subLastWeek()

        'Purpose: Last week date:17 Dec 2004
        'Updated: 21 march 2005 Added new current check if last week displayed

        If cmWeeks.Position = 0 Then Exit Sub
        cmWeeks.Position = 0

    End Sub

    'Added March 2005
    Private Sub subNextWeek()

        'Purpose: Next week date:17 Dec 2004
        'Updated: 21 march 2005 Added new current check if last week displayed

        If cmWeeks.Position = 0 Then Exit Sub
        ' Moving to a later week lowers the position, because newer weeks sit nearer row 0.
        cmWeeks.Position = cmWeeks.Position - 1

    End Sub

    'Added March 2005
    Private Sub subPreviousWeek()

        'Purpose: Previous week date:17 Dec 2004
        'Updated: 21 march 2005 Added new current check if first week displayed

        If cmWeeks.Position = dtWeeks.Rows.Count - 1 Then Exit Sub
        ' Moving to an earlier week raises the position, up to Count - 1.
        cmWeeks.Position = cmWeeks.Position + 1

    End Sub

    Private Sub cboWeekNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWeekNo.SelectedIndexChanged

        'Date: 17 Dec 2004

        If blnFormLoaded = False Then Exit Sub
        Call Utils.subHourglass(Me, True)
        ' subApplyChanges runs before intCurrentWeekNo takes the new selection, so it still sees
        ' the old week.
        Call subApplyChanges()

        intCurrentWeekNo = cboWeekNo.SelectedValue
        Call Utils.subHourglass(Me, False)

    End Sub

    Private Sub subSetWeeksCombo()

        'Purpose: Load combo box with week start dates
        'Written: March 31 2007

        ' Set and clear items
        cboWeekNo.Items.Clear()
        cboWeekNo.DataSource = dsWeeks.Tables(0)
        ' SelectedValue then yields WeekNo, which the change handler stores as intCurrentWeekNo.
        cboWeekNo.ValueMember = "WeekNo"
        cboWeekNo.DisplayMember = "WeekStartDate"

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        'Purpose: Close form with option to save
        'Created: 20 May 2006

        Try

            ' DefaultButton2 makes No the default, so pressing Enter keeps the form open.
            If MsgBox("Cancel all changes? Please confirm", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, _
                    "Cancel Changes") = MsgBoxResult.Yes Then

                Me.Close()

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Test bed for variuos sub
        Call subdrawline()
    End Sub

    Public Sub subdrawline()

        'Purpose: Draw a red line below the combined footer date and total total/costs
        'Created: 06 Sep 2009

        Dim myGraphics As Graphics
        Dim btLine As New Pen(Color.Black)
        Dim colBackGroundColor As Color
        Dim ptDefaultStartPoint As Point
        Dim ptDefaultEndPoint As Point

        ptDefaultStartPoint = New Point(Me.dgRosterType.Left, Me.dgRosterType.Top + Me.dgRosterType.Height + 16)
        ptDefaultEndPoint = New Point(Me.dgRosterType.Left + 560, Me.dgRosterType.Top + Me.dgRosterType.Height + 16)
        colBackGroundColor = Color.Red

        ' Drawing on a CreateGraphics surface is not kept; the line disappears the next time the
        ' form repaints.
        myGraphics = Me.CreateGraphics() 'Select "Me" for the form.

        btLine.Color = colBackGroundColor 'This changes the pen color to red.

        With myGraphics
            .DrawLine(btLine, ptDefaultStartPoint, ptDefaultEndPoint)
        End With
        btLine.Dispose()
        myGraphics.Dispose()

    End Sub

    Private Sub subPositionTotals()

        'Purpose: Relocate Totals Label to below grid
        'Created: 06 Sep 2009

        'Shift Time Total Labels

        Me.lblTotalTime1.Left = Me.dgRosterType.Left + 163
        ' Each label sits 1 px right of the previous one, so these lines must run in order from 1
        ' to 7. If lblTotalTime1 is 60 px wide, lblTotalTime2 starts at grid left + 224.
        Me.lblTotalTime2.Left = Me.lblTotalTime1.Left + Me.lblTotalTime1.Width + 1
        Me.lblTotalTime3.Left = Me.lblTotalTime2.Left + Me.lblTotalTime2.Width + 1
        Me.lblTotalTime4.Left = Me.lblTotalTime3.Left + Me.lblTotalTime3.Width + 1
        Me.lblTotalTime5.Left = Me.lblTotalTime4.Left + Me.lblTotalTime4.Width + 1
        Me.lblTotalTime6.Left = Me.lblTotalTime5.Left + Me.lblTotalTime5.Width + 1
        Me.lblTotalTime7.Left = Me.lblTotalTime6.Left + Me.lblTotalTime6.Width + 1
        ' Set after lblTotalTime1, whose Left it depends on.
        Me.lblTotalTime.Left = Me.lblTotalTime1.Left - 61

        'Shift Time Total Top

        Me.lblTotalTime1.Top = Me.dgRosterType.Top + Me.dgRosterType.Height
        Me.lblTotalTime2.Top = Me.dgRosterType.Top + Me.dgRosterType.Height
        Me.lblTotalTime3.Top = Me.dgRosterType.Top + Me.dgRosterType.Height
        Me.lblTotalTime4.Top = Me.dgRosterType.Top + Me.dgRosterType.Height
        Me.lblTotalTime5.Top = Me.dgRosterType.Top + Me.dgRosterType.Height
        Me.lblTotalTime6.Top = Me.dgRosterType.Top + Me.dgRosterType.Height
        Me.lblTotalTime7.Top = Me.dgRosterType.Top + Me.dgRosterType.Height
        Me.lblTotalTime.Top = Me.dgRosterType.Top + Me.dgRosterType.Height

        'Shift cost Total Labels

        Me.lblTotalCost1.Left = Me.dgRosterType.Left + 163
        Me.lblTotalCost2.Left = Me.lblTotalCost1.Left + Me.lblTotalCost1.Width + 1
        Me.lblTotalCost3.Left = Me.lblTotalCost2.Left + Me.lblTotalCost2.Width + 1
        Me.lblTotalCost4.Left = Me.lblTotalCost3.Left + Me.lblTotalCost3.Width + 1
        Me.lblTotalCost5.Left = Me.lblTotalCost4.Left + Me.lblTotalCost4.Width + 1
        Me.lblTotalCost6.Left = Me.lblTotalCost5.Left + Me.lblTotalCost5.Width + 1
        Me.lblTotalCost7.Left = Me.lblTotalCost6.Left + Me.lblTotalCost6.Width + 1
        Me.lblTotalCost.Left = Me.lblTotalCost1.Left - 61

        'Shift cost Total Top

        Me.lblTotalCost1.Top = Me.dgRosterType.Top + Me.dgRosterType.Height + 17
        Me.lblTotalCost2.Top = Me.dgRosterType.Top + Me.dgRosterType.Height + 17
        Me.lblTotalCost3.Top = Me.dgRosterType.Top + Me.dgRosterType.Height + 17
        Me.lblTotalCost4.Top = Me.dgRosterType.Top + Me.dgRosterType.Height + 17
        Me.lblTotalCost5.Top = Me.dgRosterType.Top + Me.dgRosterType.Height + 17
        Me.lblTotalCost6.Top = Me.dgRosterType.Top + Me.dgRosterType.Height + 17
        Me.lblTotalCost7.Top = Me.dgRosterType.Top + Me.dgRosterType.Height + 17
        Me.lblTotalCost.Top = Me.dgRosterType.Top + Me.dgRosterType.Height + 17

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub subGetRosterDate(ByVal intIncrement As Integer)

        'Called by day name click
        'Created: 13 May 2006

        dtCurrentRosterDate = DateAdd(DateInterval.Day, intIncrement, fnGetWeekStartDate(intCurrentWeekNo))

    End Sub

    ''' <summary>
    ''' With no return type this returns Object. It returns Nothing when the week is missing or when
    ''' the query fails, after showing the error. The local ds hides the form-level field.
    ''' </summary>
    Public Function fnGetWeekStartDate(ByVal intWeekNo As Integer)

        'Created: 13 May 2006

        Dim sql As String
        Dim ds As New DataSet

        Try

            sql = "SELECT WeekStartDate FROM tblWeekNo WHERE WeekNo = " & intWeekNo

            oledbCMD = Me.oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = sql
            oledbCMD.CommandType = CommandType.Text

            Me.oledbDA.SelectCommand = oledbCMD
            Me.oledbDA.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0).Item(0)
            End If

        Catch ex As Exception
            MsgBox("Roster Totals - Fill dataset : " & ex.Message, MsgBoxStyle.Critical)

        End Try

    End Function

    Private Sub subShowRosterCoverage(ByVal intDayofWeek)

        'Purpose: Show required roster coverage dialog 
        '       : FROM tblDays (Complete)
        'Date   : 29 March 2007

        Dim frmRosterCoverage As New RosterCoverage(intCurrentRosterTypeID, dtCurrentRosterDate, intDayofWeek)
        frmRosterCoverage.Show()
        ' Me.Parent must be set. The dialog is centred as (parent size - dialog size) / 2; a
        ' parent height of 600 and a dialog height of 400 give a top of 100. The dialog is shown
        ' modeless, so this sub returns at once.
        frmRosterCoverage.Top = (Me.Parent.Height - frmRosterCoverage.Height) / 2
        frmRosterCoverage.Left = (Me.Parent.Width - frmRosterCoverage.Width) / 2

    End Sub

    Private Sub lblDay1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay1.Click

        'Purpose: Show required roster coverage dialog; 
        '       : FROM tblDays 
        'Date   : 29 March 2007

        Call subApplyChanges()
        ' subGetRosterDate must run first, because the dialog takes dtCurrentRosterDate in its
        ' constructor. lblDay1 to lblDay7 use offsets 0 to 6.
        Call subGetRosterDate(0)
        Call subShowRosterCoverage(lblDay1.Tag)

    End Sub

    Private Sub lblDay2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay2.Click

        'Purpose: Show required roster coverage dialog 
        '       : FROM tblDays 
        'Date   : 29 March 2007

        Call subApplyChanges()
        Call subGetRosterDate(1)
        Call subShowRosterCoverage(lblDay2.Tag)

    End Sub

    Private Sub lblDay3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay3.Click

        'Purpose: Show required roster coverage dialog 
        '       : FROM tblDays 
        'Date   : 29 March 2007

        Call subApplyChanges()
        Call subGetRosterDate(2)
        Call subShowRosterCoverage(lblDay3.Tag)

    End Sub

    Private Sub lblDay4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay4.Click

        'Purpose: Show required roster coverage dialog 
        '       : FROM tblDays 
        'Date   : 29 March 2007

        Call subApplyChanges()
        Call subGetRosterDate(3)
        Call subShowRosterCoverage(lblDay4.Tag)

    End Sub

    Private Sub lblDay5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay5.Click

        'Purpose: Show required roster coverage dialog 
        '       : FROM tblDays 
        'Date   : 29 March 2007

        Call subApplyChanges()
        Call subGetRosterDate(4)
        Call subShowRosterCoverage(lblDay5.Tag)

    End Sub

    Private Sub lblDay6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay6.Click

        'Purpose: Show required roster coverage dialog 
        '       : FROM tblDays 
        'Date   : 29 March 2007

        Call subApplyChanges()
        Call subGetRosterDate(5)
        Call subShowRosterCoverage(lblDay6.Tag)

    End Sub

    Private Sub lblDay7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay7.Click

        'Purpose: Show required roster coverage dialog 
        '       : FROM tblDays 
        'Date   : 29 March 2007

        Call subApplyChanges()
        Call subGetRosterDate(6)
        Call subShowRosterCoverage(lblDay7.Tag)

    End Sub

#End Region

    ''' <summary>
    ''' Always copies from the highest WeekNo in tblWeekNo, whichever week is on screen.
    ''' </summary>
    Private Sub btnRosterFromLastWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRosterFromLastWeek.Click

        'Purpose: Create Default Roster from previous Week
        'Date:    12 Oct 2010

        ' The week on screen is saved first, so that the copy holds what the user sees.
        subApplyChanges()
        subCreateRosterFromLastWeek()

    End Sub

End Class
