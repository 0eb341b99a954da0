' Prints the weekly roster for the current week and roster type through a Crystal Reports viewer,
' opens an employee detail window from a double-clicked roster row, reports whether the workplace
' lacks a roster commencement date, and reloads every roster view on refresh. Printing and
' refreshing both work from the form-level intCurrentWeekNo, and printing also uses
' intCurrentRosterTypeID. All database work goes through OleDbConnection1, which is also handed to
' the employee detail form. Printing applies changes and rebuilds the rosters before it queries.
Option Strict Off
Option Explicit On 
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System
Imports System.Data.OleDb
Partial Public Class Roster
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "


#End Region

    Public Delegate Sub EnableCellEventHandler(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)

    Private Sub btnPrintRoster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintRoster.Click

        Dim dsPrintDataSource As New DataSet
        Dim oleDbCom As OleDbCommand
        oleDbCom = New OleDbCommand
        Dim oleDbAdapt As OleDbDataAdapter = New OleDbDataAdapter

        Dim strSQLString As String

        'get roster as at current week no
        Try

            ' The hourglass is switched on here, and the Finally block switches it off again even
            ' when a step fails.
            Utils.subHourglass(Me, True)
            ' Both calls run before the query so that whatever they write for intCurrentWeekNo is
            ' in place when the roster rows are read.
            subApplyChanges()
            subBuildRosters(intCurrentWeekNo, True)
            ' Joins roster rows to employee, roster type and week, keeps only current employees,
            ' and sorts by type and then by name; for week 12 and type 3 the filter reads "WeekNo
            ' = 12 AND tblRosterType.RosterTypeID = 3".
            strSQLString = "SELECT tblWeekNo.WeekStartDate, tblRosterType.RosterType, tblEmployee.Name, tblRosters.Day1StartTime, tblRosters.Day1FinishTime, tblRosters.Day2StartTime, tblRosters.Day2FinishTime, tblRosters.Day3StartTime, tblRosters.Day3FinishTime, tblRosters.Day4StartTime, tblRosters.Day4FinishTime, tblRosters.Day5StartTime, tblRosters.Day5FinishTime, tblRosters.Day6StartTime, tblRosters.Day6FinishTime, tblRosters.Day7StartTime, tblRosters.Day7FinishTime" & _
                              " FROM ((tblRosters INNER JOIN tblEmployee ON tblRosters.EmployeeID = tblEmployee.EmployeeID) INNER JOIN tblRosterType ON tblRosters.RosterTypeID = tblRosterType.RosterTypeID) INNER JOIN tblWeekNo ON tblRosters.WeekNo = tblWeekNo.WeekNo" & _
                              " WHERE [tblEmployee].[CurrentEmployee] = True AND tblWeekNo.WeekNo = " & CStr(intCurrentWeekNo) & " AND tblRosterType.RosterTypeID = " & CStr(intCurrentRosterTypeID) & " ORDER BY [tblRosterType].[RosterType], [tblEmployee].[Name] "

            oleDbCom.CommandType = CommandType.Text

            oleDbCom.CommandText = strSQLString
            oleDbCom.Connection = OleDbConnection1

            oleDbAdapt.SelectCommand = oleDbCom

            ' Fill opens and closes the connection itself if it is closed, and puts the rows into
            ' Tables(0).
            oleDbAdapt.Fill(dsPrintDataSource)

            ' With no matching rows, the user is told and the whole form closes instead of
            ' printing.
            If dsPrintDataSource.Tables(0).Rows.Count = 0 Then
                MsgBox("No data returned !")
                Me.Close()
            Else
                Dim rptWeeklyRoster1 As New rptWeeklyRoster

                rptWeeklyRoster1 = New rptWeeklyRoster
                ' The report is bound to the filled dataset and handed to the viewer, which sends
                ' it straight to the printer.
                rptWeeklyRoster1.SetDataSource(dsPrintDataSource)
                crvReport.ReportSource = rptWeeklyRoster1
                crvReport.PrintReport()
            End If
        Catch exc As Exception
            ' Any failure, including in the rebuild steps, ends here as a critical message box and
            ' the form stays open.
            MsgBox("Print Error : " & exc.Message, MsgBoxStyle.Critical)
        Finally
            Utils.subHourglass(Me, False)

        End Try

    End Sub

    Private Sub dgRosterType_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgRosterType.DoubleClick
        Dim intEmployeeID As Integer
        Try

            ' A CurrentRowIndex of -1 means no row is selected, so a double-click does nothing.
            If dgRosterType.CurrentRowIndex <> -1 Then
                ' Column 0 of the selected row is taken as the employee ID; a value that CInt
                ' cannot convert is caught below.
                intEmployeeID = CInt(dgRosterType.Item(dgRosterType.CurrentRowIndex, 0))
                subOpenEmployeeDetailsForm(intEmployeeID)
            End If
        Catch ex As Exception
            MessageBox.Show("A System Exception has occurred in routine - dgRosterType_DoubleClick: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub subOpenEmployeeDetailsForm(ByVal intEmployeeID As Integer)
        Try
            Dim EmployeeDetail1 As New EmployeeDetail
            ' The detail form gets this form's connection and the chosen ID, and it shares the
            ' same MDI parent.
            EmployeeDetail1 = New EmployeeDetail(Me.OleDbConnection1, intEmployeeID)
            EmployeeDetail1.MdiParent = Me.MdiParent
            EmployeeDetail1.Show()
            ' Centring happens after Show, using the parent's size; for width 1000 and child 601,
            ' (1000-601)/2 = 199.5, and CInt rounds this to even, giving 200.
            EmployeeDetail1.Left = CInt((Me.MdiParent.Width - EmployeeDetail1.Width) / 2)
            EmployeeDetail1.Top = CInt((Me.MdiParent.Height - EmployeeDetail1.Height) / 2)
        Catch ex As Exception
            MessageBox.Show("A System Exception has occurred in routine - subOpenEmployeeDetailsForm: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the date is null and False when no rows come back; a failure also gives
    ''' True.
    ''' </summary>
    Private Function fnNoCommencementDate() As Boolean
        Dim blnNoDate As Boolean
        Try
            Dim strSQLString As String
            strSQLString = "SELECT RosterCommencementDate FROM [tblWorkplace] "
            Dim OleDbCom As New OleDbCommand(strSQLString, Me.OleDbConnection1)
            Dim OleDbReader As OleDbDataReader
            ' Unlike Fill, ExecuteReader needs OleDbConnection1 to be open already, or it throws
            ' into the Catch.
            OleDbReader = OleDbCom.ExecuteReader
            OleDbCom.CommandText = strSQLString
            ' Each row overwrites blnNoDate, so only the last row read decides the result.
            While OleDbReader.Read()

                If IsDBNull(OleDbReader.Item(0)) Then
                    blnNoDate = True
                Else
                    blnNoDate = False
                End If
            End While
            OleDbReader.Close()
            OleDbReader = Nothing
            fnNoCommencementDate = blnNoDate
        Catch ex As Exception
            MessageBox.Show("A System Exception has occurred in routine - fnNoCommencementDate: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            fnNoCommencementDate = True
        End Try
    End Function

    Private Sub dgRosterType_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgRosterType.Navigate

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        subApplyChanges()

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        'Refresh data for current roster

        subFillRosterTypes()
        ' Refresh reloads roster types first and then the week's rosters, availability, leave and
        ' totals; headings and grid population come last so they show the reloaded data.
        subBuildRosters(intCurrentWeekNo, True)
        subFillAvailability()
        subFillEmployeeLeave()
        subFillDataset()
        subFillAccrualTotals()
        subBuildRosterTotals()
        subBuildWeeklyTotals()
        subCheckforPublicHolidays(intCurrentWeekNo)
        subSetGridHeadings()
        subPopulateGrid()

    End Sub


End Class
