' Binds the Roster form's week combo and its fourteen daily total labels to the weeks and
' roster-totals tables, then reacts when the week list's current row moves by reloading every data
' set for that week and redrawing the grid and headings. The week date, accrual month and public
' holiday lookups each run one query against tblWeekNo or tblPublicHoliday on the shared
' OleDbConnection1 and keep the value from the last row read. subSetBindings must run after
' dtWeeks and dtRosterTotals exist, because it binds to both and takes cmWeeks from the form's
' BindingContext. Every routine catches its own exceptions and shows them in a message box, so a
' failed function returns its type's default value.
Imports System.Data.OleDb
Imports System
Imports System.Windows.Forms
Imports System.Data
Imports Microsoft.VisualBasic

Partial Public Class Roster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DataSourceUpdateMode.Never means choosing a week in the combo never writes back into
    ''' dtWeeks; the combo text only follows the current row of the table.
    ''' </summary>
    Private Sub subSetBindings()
        Try
            Me.cboWeekNo.DataBindings.Add("Text", dtWeeks, "WeekNo", False, DataSourceUpdateMode.Never)

            ' Each label gets its own Binding object so that a Format handler can be hung on it;
            ' the DayN columns feed lblTotalCostN and lblTotalTimeN, with N running from 1 to 7.
            Dim bsTotalCost1 As New Binding("Text", dtRosterTotals, "Day1TotalCost")
            Dim bsTotalCost2 As New Binding("Text", dtRosterTotals, "Day2TotalCost")
            Dim bsTotalCost3 As New Binding("Text", dtRosterTotals, "Day3TotalCost")
            Dim bsTotalCost4 As New Binding("Text", dtRosterTotals, "Day4TotalCost")
            Dim bsTotalCost5 As New Binding("Text", dtRosterTotals, "Day5TotalCost")
            Dim bsTotalCost6 As New Binding("Text", dtRosterTotals, "Day6TotalCost")
            Dim bsTotalCost7 As New Binding("Text", dtRosterTotals, "Day7TotalCost")

            Dim bsTotalTime1 As New Binding("Text", dtRosterTotals, "Day1TotalTime")
            Dim bsTotalTime2 As New Binding("Text", dtRosterTotals, "Day2TotalTime")
            Dim bsTotalTime3 As New Binding("Text", dtRosterTotals, "Day3TotalTime")
            Dim bsTotalTime4 As New Binding("Text", dtRosterTotals, "Day4TotalTime")
            Dim bsTotalTime5 As New Binding("Text", dtRosterTotals, "Day5TotalTime")
            Dim bsTotalTime6 As New Binding("Text", dtRosterTotals, "Day6TotalTime")
            Dim bsTotalTime7 As New Binding("Text", dtRosterTotals, "Day7TotalTime")

            ' The Format handlers are attached before the bindings are added to the labels, so the
            ' first values pushed to the labels already pass through them; the underlying columns
            ' keep their raw values.
            AddHandler bsTotalCost1.Format, AddressOf subMoneyToString
            AddHandler bsTotalCost2.Format, AddressOf subMoneyToString
            AddHandler bsTotalCost3.Format, AddressOf subMoneyToString
            AddHandler bsTotalCost4.Format, AddressOf subMoneyToString
            AddHandler bsTotalCost5.Format, AddressOf subMoneyToString
            AddHandler bsTotalCost6.Format, AddressOf subMoneyToString
            AddHandler bsTotalCost7.Format, AddressOf subMoneyToString

            AddHandler bsTotalTime1.Format, AddressOf subMinutesToHours
            AddHandler bsTotalTime2.Format, AddressOf subMinutesToHours
            AddHandler bsTotalTime3.Format, AddressOf subMinutesToHours
            AddHandler bsTotalTime4.Format, AddressOf subMinutesToHours
            AddHandler bsTotalTime5.Format, AddressOf subMinutesToHours
            AddHandler bsTotalTime6.Format, AddressOf subMinutesToHours
            AddHandler bsTotalTime7.Format, AddressOf subMinutesToHours

            Me.lblTotalCost1.DataBindings.Add(bsTotalCost1)
            Me.lblTotalCost2.DataBindings.Add(bsTotalCost2)
            Me.lblTotalCost3.DataBindings.Add(bsTotalCost3)
            Me.lblTotalCost4.DataBindings.Add(bsTotalCost4)
            Me.lblTotalCost5.DataBindings.Add(bsTotalCost5)
            Me.lblTotalCost6.DataBindings.Add(bsTotalCost6)
            Me.lblTotalCost7.DataBindings.Add(bsTotalCost7)

            Me.lblTotalTime1.DataBindings.Add(bsTotalTime1)
            Me.lblTotalTime2.DataBindings.Add(bsTotalTime2)
            Me.lblTotalTime3.DataBindings.Add(bsTotalTime3)
            Me.lblTotalTime4.DataBindings.Add(bsTotalTime4)
            Me.lblTotalTime5.DataBindings.Add(bsTotalTime5)
            Me.lblTotalTime6.DataBindings.Add(bsTotalTime6)
            Me.lblTotalTime7.DataBindings.Add(bsTotalTime7)

            ' This is the same CurrencyManager that the combo's Text binding on dtWeeks uses, so
            ' moving between weeks raises PositionChanged here.
            cmWeeks = Me.BindingContext.Item(dtWeeks)
            AddHandler cmWeeks.PositionChanged, AddressOf WeeksCurrencyManager_PositionChanged
        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subSetBindings: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Protected Sub WeeksCurrencyManager_PositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Mono moves the week list before the combo reports its new choice: take that choice
            ' here, once the week left is saved, as cboWeekNo_SelectedIndexChanged does.
            If cmWeeks.Position >= 0 AndAlso cboWeekNo.SelectedIndex = cmWeeks.Position AndAlso intCurrentWeekNo <> cboWeekNo.SelectedValue Then
                cboWeekNo_SelectedIndexChanged(cboWeekNo, e)
            End If

            ' Every step below works from intCurrentWeekNo, so that field must hold the new week
            ' before this sequence starts; the headings are refreshed last, after the grid has
            ' been filled.
            subBuildRosters(intCurrentWeekNo, True)
            subFillDataset()
            subBuildRosterTotals()
            subFillAccrualTotals()
            subBuildWeeklyTotals()
            subFillEmployeeLeave()
            ' The public holiday flags for the seven days are refreshed before the grid's time and
            ' cost totals are calculated and the grid is populated.
            subCheckforPublicHolidays(intCurrentWeekNo)
            subCalcGridTotalTimeandCost()
            subPopulateGrid()
            subSetGridHeadings()

        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - WeeksCurrencyManager_PositionChanged: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each day label shows day/month with no zero padding, counted from the week's start date;
    ''' DateAdd carries month and year boundaries, so a week starting 29 December gives 29/12,
    ''' 30/12, 31/12, 1/1, 2/1, 3/1 and 4/1. If the week is not found, the start date is the default
    ''' Date and the labels read 1/1 to 7/1.
    ''' </summary>
    Private Sub subSetGridHeadings()
        Try
            Me.lblAccrualMonth.Text = Me.fnGetAccrualMonthDesc(intCurrentWeekNo)
            Dim datStartDate As Date
            datStartDate = Me.fnGetStartWeekDate(intCurrentWeekNo)
            Me.lblday1Date.Text = Microsoft.VisualBasic.DateAndTime.Day(datStartDate) & "/" & Month(datStartDate)
            Me.lblDay2date.Text = Microsoft.VisualBasic.DateAndTime.Day(DateAdd(DateInterval.Day, 1, datStartDate)) & "/" & Month(DateAdd(DateInterval.Day, 1, datStartDate))
            Me.lblday3Date.Text = Microsoft.VisualBasic.DateAndTime.Day(DateAdd(DateInterval.Day, 2, datStartDate)) & "/" & Month(DateAdd(DateInterval.Day, 2, datStartDate))
            Me.lblDay4Date.Text = Microsoft.VisualBasic.DateAndTime.Day(DateAdd(DateInterval.Day, 3, datStartDate)) & "/" & Month(DateAdd(DateInterval.Day, 3, datStartDate))
            Me.lblDay5Date.Text = Microsoft.VisualBasic.DateAndTime.Day(DateAdd(DateInterval.Day, 4, datStartDate)) & "/" & Month(DateAdd(DateInterval.Day, 4, datStartDate))
            Me.lblDay6Date.Text = Microsoft.VisualBasic.DateAndTime.Day(DateAdd(DateInterval.Day, 5, datStartDate)) & "/" & Month(DateAdd(DateInterval.Day, 5, datStartDate))
            Me.lblDay7Date.Text = Microsoft.VisualBasic.DateAndTime.Day(DateAdd(DateInterval.Day, 6, datStartDate)) & "/" & Month(DateAdd(DateInterval.Day, 6, datStartDate))
        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subSetGridHeadings: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter hides the form field of the same name. All seven flags are cleared first, so
    ''' if a lookup throws partway through, the remaining days read False rather than keeping the
    ''' previous week's values.
    ''' </summary>
    Private Sub subCheckforPublicHolidays(ByVal intCurrentWeekNo As Integer)
        Try
            Dim iCount As Integer
            Dim datWeekDate As Date
            For iCount = 0 To 6
                blnDayPublic(iCount) = False
            Next
            datWeekDate = Me.fnGetStartWeekDate(intCurrentWeekNo)
            ' Index 0 is the week's start date and index 6 is the sixth day after it.
            For iCount = 0 To 6
                blnDayPublic(iCount) = Me.fnIsPublic(DateAdd(DateInterval.Day, iCount, datWeekDate))
            Next
        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subCheckforPublicHolidays: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Count always returns exactly one row, so the loop reads one value; the result is True only
    ''' when tblWeekNo holds at least one week. It opens OleDbConnection1 if it is closed and leaves
    ''' it open afterwards, and returns False if an exception occurs.
    ''' </summary>
    Public Function fnCheckforAnyWeeks() As Boolean
        Try
            Dim intWeekCount As Integer
            Dim strSQL As String = "SELECT Count([WeekNo]) FROM [tblWeekNo] "
            Dim command As New OleDbCommand(strSQL, OleDbConnection1)
            If command.Connection.State = ConnectionState.Closed Then
                command.Connection.Open()
            End If

            Dim objDataReader As OleDbDataReader = command.ExecuteReader()
            command.CommandText = strSQL
            While objDataReader.Read
                intWeekCount = CType(objDataReader.Item(0), Integer)
            End While
            objDataReader.Close()
            objDataReader = Nothing
            If intWeekCount > 0 Then
                fnCheckforAnyWeeks = True
            Else
                fnCheckforAnyWeeks = False
            End If

        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnCheckforAnyWeeks: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Unlike fnCheckforAnyWeeks, this does not open OleDbConnection1, so the connection must
    ''' already be open; otherwise ExecuteReader throws and the default Date is returned.
    ''' </summary>
    Public Function fnGetStartWeekDate(ByVal intCurrentWeekNo As Integer) As Date
        Try
            Dim strSQL As String
            Dim fnWeekDate As Date
            fnGetStartWeekDate = Nothing
            ' The week number is written into the SQL as an integer literal. With no matching row,
            ' fnWeekDate keeps its default value; with several matching rows, the date from the
            ' last row read wins.
            strSQL = "SELECT [WeekStartDate] FROM [tblWeekNo] WHERE [WeekNo] = " & intCurrentWeekNo
            Dim command As New OleDbCommand(strSQL, OleDbConnection1)

            Dim objDataReader As OleDbDataReader = command.ExecuteReader()
            command.CommandText = strSQL
            While objDataReader.Read
                fnWeekDate = CType(objDataReader.Item(0), Date)
            End While
            objDataReader.Close()
            objDataReader = Nothing
            fnGetStartWeekDate = fnWeekDate
        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetStartWeekDate: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when no row matches the week number; a null AccrualMonth fails the String
    ''' conversion, which is reported in a message box and also leaves Nothing as the result.
    ''' </summary>
    Public Function fnGetAccrualMonth(ByVal intCurrentWeekNo As Integer) As String
        Try
            Dim strSQL As String
            Dim fnAccrualMonth As String
            fnGetAccrualMonth = Nothing
            strSQL = "SELECT [AccrualMonth] FROM [tblWeekNo] WHERE [WeekNo] = " & intCurrentWeekNo
            Dim command As New OleDbCommand(strSQL, OleDbConnection1)

            Dim objDataReader As OleDbDataReader = command.ExecuteReader()
            command.CommandText = strSQL
            While objDataReader.Read
                fnAccrualMonth = CType(objDataReader.Item(0), String)
            End While
            objDataReader.Close()
            objDataReader = Nothing
            fnGetAccrualMonth = fnAccrualMonth
        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetAccrualMonth: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as fnGetAccrualMonth but reads AccrualMonthDesc; subSetGridHeadings shows the
    ''' result in lblAccrualMonth.
    ''' </summary>
    Public Function fnGetAccrualMonthDesc(ByVal intCurrentWeekNo As Integer) As String
        Try
            Dim strSQL As String
            Dim fnAccrualMonth As String
            fnGetAccrualMonthDesc = Nothing
            strSQL = "SELECT [AccrualMonthDesc] FROM [tblWeekNo] WHERE [WeekNo] = " & intCurrentWeekNo
            Dim command As New OleDbCommand(strSQL, OleDbConnection1)

            Dim objDataReader As OleDbDataReader = command.ExecuteReader()
            command.CommandText = strSQL
            While objDataReader.Read
                fnAccrualMonth = CType(objDataReader.Item(0), String)
            End While
            objDataReader.Close()
            objDataReader = Nothing
            fnGetAccrualMonthDesc = fnAccrualMonth
        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetAccrualMonthDesc: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function fnIsPublic(ByVal dtWeekDate As Date) As Boolean
        Try
            Dim strSQL As String
            fnIsPublic = False
            ' fnMediumDate turns the date into the literal that is compared with
            ' PublicHolidayDate; the whole day is tested against stored holiday dates.
            strSQL = "SELECT Count(*) FROM [tblPublicHoliday] WHERE [PublicHolidayDate] = " & fnMediumDate(dtWeekDate)
            Dim command As New OleDbCommand(strSQL, OleDbConnection1)
            Dim objDataReader As OleDbDataReader = command.ExecuteReader()
            command.CommandText = strSQL
            While objDataReader.Read
                ' The count arrives as one row, so any positive value, including a date stored
                ' more than once, gives True, and zero gives False; the comparison is made on the
                ' late-bound Object value.
                If objDataReader.Item(0) > 0 Then
                    fnIsPublic = True
                Else
                    fnIsPublic = False
                End If
            End While
            objDataReader.Close()
            objDataReader = Nothing
        Catch Exp As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnIsPublic: " & Exp.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function


End Class
