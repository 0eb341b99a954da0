''' <summary>
''' Builds the weekly cost analysis, monthly cost analysis and employee penalty cost reports from
''' roster data in an OLE DB database and shows them in the crvReport viewer. On load, the form
''' fills the week and accrual-month combo boxes and a tree of report descriptions. Selecting a node
''' maps its description to a report file name, held in strReportName, and shows the matching
''' inputs; the print and preview buttons then dispatch on that name. The cost reports first empty
''' tblRosters and refill it with one row per employee per week, reload it into the shared dsRoster
''' field, and sum it into tblRosterTotals per week and roster type; the penalty report rebuilds
''' tblEmployeePenaltyTotals instead. Most commands are created from
''' oledbDA.SelectCommand.Connection and stored in the shared oledbCMD, so Reports_Load must give
''' the adapter a connected SelectCommand before anything else runs.
''' </summary>
Public Class Reports

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shared command reference that most methods overwrite with a fresh command from
    ''' CreateCommand; later methods read its Connection to decide whether to open it, so they
    ''' depend on whatever command ran last.
    ''' </summary>
    Dim oledbCMD As New OleDb.OleDbCommand
    ''' <summary>
    ''' Shared adapter for almost every query; its SelectCommand's connection is the source for each
    ''' CreateCommand call, so SelectCommand must never be left Nothing.
    ''' </summary>
    Dim oledbDA As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Separate adapter used only by subFillDataset to load tblRosters into the dsRoster field,
    ''' kept apart from oledbDA so the generic queries don't replace its command.
    ''' </summary>
    Dim dbRoster As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Each name declared with As New gets its own empty DataSet. dsWeeks and dsAccrualMonths back
    ''' the two combo boxes, and dsRoster is the hand-off between subFillDataset and
    ''' subBuildRosterTotals.
    ''' </summary>
    Dim ds, dsWeeks, dsRoster, dsAccrualMonths, dsRosterTotals, dsWeeklyTotals, dsAccrualTotals, dsAvailability As New DataSet
    ''' <summary>
    ''' These stay Nothing until subFillWeeks finds at least one week.
    ''' </summary>
    Dim dtWeeks, dtRoster, dtRosterTotals As DataTable
    Dim dtWeeklyTotals, dtAccrualTotals As New DataTable
    Dim dvWeeks, dvRoster, dvRosterTotals As DataView
    Dim dvWeeklyTotals, dvAccrualTotals As New DataView
    ''' <summary>
    ''' File name of the report chosen in the tree, set by tvReports_AfterSelect and read by
    ''' subPrintReport; it stays Nothing until a report node is selected, and clicking the root
    ''' leaves the previous value in place.
    ''' </summary>
    Dim strReportName As String

    ''' <summary>
    ''' Loads the form's lookup data in a fixed order: each combo box is bound only after its
    ''' DataSet has been filled, and the tree comes last.
    ''' </summary>
    Private Sub Reports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Create new instance of a Crystal Report
        Dim rptCrystal As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Try

            ' Gives the adapter a command bound to OleDbConnection1; every later CreateCommand
            ' call goes through oledbDA.SelectCommand.Connection and would fail on Nothing.
            oledbDA.SelectCommand = New OleDb.OleDbCommand
            oledbDA.SelectCommand.Connection = Me.OleDbConnection1

            ' Fill then bind: subSetWeeksCombo reads dsWeeks.Tables(0), which only exists after
            ' this Fill.
            subFillWeeks()
            subSetWeeksCombo()
            subFillAccrualPeriods()
            subSetAccrualMonthsCombo()

            Call subFillReportstv()

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - Reports_Load: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' By this point oledbCMD is the last command created in subFillReportstv on
            ' OleDbConnection1, so this closes the form's connection if any step left it open.
            If oledbCMD.Connection.State = ConnectionState.Open Then oledbCMD.Connection.Close()
        End Try


    End Sub
    ''' <summary>
    ''' Reloads the week list, newest first, into dsWeeks for cboWeekNo. If no weeks exist, it
    ''' returns before dtWeeks and dvWeeks are set, so they stay Nothing.
    ''' </summary>
    Private Sub subFillWeeks()

        Try

            ' Clearing first keeps a repeated call from appending duplicate weeks to the bound
            ' table.
            dsWeeks.Clear()
            ' The displayed value is WeekStartDate plus six days, i.e. the last day of the week,
            ' reformatted as text but still aliased WeekStartDate; the combo box shows this
            ' end-of-week date, not the start date.
            Dim strSQL As String = "SELECT [tblWeekNo].[WeekNo], format(DateAdd('d',6,[tblWeekNo].[WeekStartDate]), 'ddd, dd mmm yyyy') AS [WeekStartDate] FROM [tblWeekNo] ORDER BY [tblWeekNo].[WeekNo] DESC"

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsWeeks)
            If dsWeeks.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            dtWeeks = dsWeeks.Tables(0)
            dvWeeks = dtWeeks.DefaultView

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillWeeks: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Loads one row per distinct accrual month and description pair, newest month first, into
    ''' dsAccrualMonths for cboAccrualMonths.
    ''' </summary>
    Private Sub subFillAccrualPeriods()

        Try

            dsAccrualMonths.Clear()
            ' GROUP BY collapses the many weeks in each accrual month into a single row; for
            ' example, four weeks sharing month 7 produce one row for month 7.
            Dim strSQL As String = "SELECT [tblWeekNo].[AccrualMonth], [tblWeekNo].[AccrualMonthDesc] FROM [tblWeekNo] GROUP BY [tblWeekNo].[AccrualMonth], [tblWeekNo].[AccrualMonthDesc] ORDER BY [tblWeekNo].[AccrualMonth] DESC"

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsAccrualMonths)

            If dsWeeks.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillAccrualPeriods: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Binds cboWeekNo to the weeks table so that SelectedValue yields a WeekNo; that value is
    ''' spliced straight into the SQL text of the weekly and penalty reports.
    ''' </summary>
    Private Sub subSetWeeksCombo()

        Try
            cboWeekNo.Items.Clear()

            cboWeekNo.DataSource = dsWeeks.Tables(0)
            ' ValueMember must name a column of the bound table, which is why the week query keeps
            ' WeekNo under that exact name.
            cboWeekNo.ValueMember = "WeekNo"
            cboWeekNo.DisplayMember = "WeekStartDate"

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subSetWeeksCombo: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Binds cboAccrualMonths so that SelectedValue yields AccrualMonth, which
    ''' subGenMonthlyCostAnalysis passes as a text parameter.
    ''' </summary>
    Private Sub subSetAccrualMonthsCombo()

        Try

            cboAccrualMonths.Items.Clear()

            cboAccrualMonths.DataSource = dsAccrualMonths.Tables(0)
            cboAccrualMonths.ValueMember = "AccrualMonth"
            cboAccrualMonths.DisplayMember = "AccrualMonthDesc"

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subSetAccrualMonthsCombo: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds tvReports as a single "Reports" root with one child per row of tblReports, in
    ''' ReportID order, each labelled with its ReportDesc. The file name is not stored on the node;
    ''' it is looked up again from the description when the node is selected.
    ''' </summary>
    Private Sub subFillReportstv()

        Dim iCount As Integer
        Dim strSQL As String
        Dim dsReport As New DataSet
        Dim oRoot As Object

        Try

            ' ** Display Hourglass
            Utils.subHourglass(Me, True)
            strSQL = "SELECT [tblReports].[ReportDesc], [tblReports].[ReportName] FROM [tblReports] ORDER BY [tblReports].[ReportID] "

            ' Resets the adapter's SelectCommand onto OleDbConnection1, so the CreateCommand on
            ' the next line is made from a known connection.
            oledbDA.SelectCommand = New OleDb.OleDbCommand
            oledbDA.SelectCommand.Connection = Me.OleDbConnection1

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand

            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsReport)

            ' An empty report table exits before Nodes.Clear, so any existing tree is left
            ' untouched.
            If dsReport.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' ** Clear the Report TreeView
            tvReports.Nodes.Clear()

            ' ** Create a New Root Node
            oRoot = New TreeNode("Reports")
            ' ** Attach the Root Node to the Treeview's Node Collection
            tvReports.Nodes.Add(oRoot)

            ' ** Create a Second-Level Node for each Report
            For iCount = 0 To dsReport.Tables(0).Rows.Count - 1
                ' Only the description goes onto the node. fnGetReportName later matches on this
                ' text, so two reports with the same description would both resolve to the first
                ' matching row.
                tvReports.Nodes(0).Nodes.Add(New TreeNode(dsReport.Tables(0).Rows(iCount).Item(0)))
                tvReports.Text = dsReport.Tables(0).Rows(iCount).Item(1)
            Next

            ' ** Expand the Treeview to show all Nodes
            tvReports.ExpandAll()

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillReportstv: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub
    ''' <summary>
    ''' Switches the visible input controls to suit the chosen report: the week combo box for the
    ''' weekly and penalty reports, the accrual-month combo box for the monthly one, and the sales
    ''' estimate box only for weekly cost analysis.
    ''' </summary>
    Private Sub tvReports_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvReports.AfterSelect

        Try

            Call Utils.subHourglass(Me, True)

            ' The root node has no report row; skipping the lookup keeps the previously chosen
            ' report name.
            If Not e.Node.Text = "Reports" Then
                strReportName = fnGetReportName(e.Node.Text)
            End If


            ' Matches exact file names from tblReports. An unmatched or Nothing name changes no
            ' controls, and subPrintReport later rejects it.
            Select Case strReportName
                Case "rptWeeklyCostAnalysis.rpt"

                    cboAccrualMonths.Visible = False
                    cboWeekNo.Visible = True
                    lblWeeklySalesEstimate.Visible = True
                    txtWeeklySalesEstimate.Visible = True

                    cboWeekNo.Focus()

                    ' Preloads the estimate as currency text; for example, 12345.6 shows as
                    ' $12,345.60. subGenWeeklyCostAnalysis later converts this text back with CDec
                    ' and writes it to tblWorkplace.
                    txtWeeklySalesEstimate.Text = Format(REUtils.fnWeeklySalesEstimate(Me.OleDbConnection1), "$#,#0.00")

                Case "rptMonthlyCostAnalysis.rpt"

                    cboAccrualMonths.Visible = True
                    cboWeekNo.Visible = False
                    lblWeeklySalesEstimate.Visible = False
                    txtWeeklySalesEstimate.Visible = False

                    cboAccrualMonths.Focus()

                Case "rptEmployeePenaltyCost.rpt"

                    cboAccrualMonths.Visible = False
                    cboWeekNo.Visible = True
                    lblWeeklySalesEstimate.Visible = False
                    txtWeeklySalesEstimate.Visible = False

                    cboWeekNo.Focus()

            End Select

            Utils.subHourglass(Me, False)

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - tvReports_AfterSelect: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Maps a report description to its file name using a positional OleDb parameter. It returns
    ''' Nothing when no row matches or the query fails, because the function value is never assigned
    ''' on those paths.
    ''' </summary>
    Public Function fnGetReportName(ByVal strReportDesc As String) As String

        Dim strSQL As String
        Dim dsReport As New DataSet

        Try

            strSQL = "SELECT ReportName FROM tblReports WHERE reportDesc = ?"

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            ' Appending "" turns a Nothing description into an empty string, so the parameter
            ' always has a value.
            oledbCMD.Parameters.Add("@ReportDesc", OleDb.OleDbType.VarWChar).Value = strReportDesc & ""

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsReport)

            If dsReport.Tables(0).Rows.Count = 0 Then
                Exit Function
            Else
                ' Only the first matching row is used when descriptions repeat.
                fnGetReportName = dsReport.Tables(0).Rows(0).Item(0)
            End If

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetReportName: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
    ''' <summary>
    ''' Produces the weekly cost analysis for the week in cboWeekNo. It first recomputes the working
    ''' tables, then reads tblRosterTotals with week, roster type and workplace details into the
    ''' rptWeeklyCostAnalysis report. When no rows come back, the whole form closes.
    ''' </summary>
    Private Sub subGenWeeklyReport(ByVal strReportName As String, ByVal blnPrinttoPrinter As Boolean)

        Dim strSQL As String
        Dim rptWeeklyCostAnalysis As rptWeeklyCostAnalysis
        Dim dsRosters As New DataSet
        Try

            ' Must run first: it empties and refills tblRosters and tblRosterTotals for the
            ' selected week, and the query below reads only what it leaves behind.
            subGenWeeklyCostAnalysis()

            ' tblWorkplace is listed with a comma, so it is cross-joined: each totals row is
            ' repeated once per workplace row, and the workplace name and WeekStartDay are carried
            ' onto every line.
            strSQL = "SELECT tblRosterTotals.WeekNo, tblWeekNo.WeekStartDate, tblRosterType.RosterType, " & _
                    "tblRosterTotals.Day1TotalTime, tblRosterTotals.Day1TotalCost,tblRosterTotals.Day2TotalTime, " & _
                    "tblRosterTotals.Day2TotalCost, tblRosterTotals.Day3TotalTime, tblRosterTotals.Day3TotalCost, " & _
                    "tblRosterTotals.Day4TotalTime, tblRosterTotals.Day4TotalCost,tblRosterTotals.Day5TotalTime, " & _
                    "tblRosterTotals.Day5TotalCost, tblRosterTotals.Day6TotalTime, tblRosterTotals.Day6TotalCost, " & _
                    "tblRosterTotals.Day7TotalTime, tblRosterTotals.Day7TotalCost, tblRosterTotals.TotalTime AS TotalTime, " & _
                    "tblRosterTotals.TotalCost AS TotalCost, tblWorkplace.Name AS Workplace, tblWorkplace.WeekStartDay " & _
                    "FROM tblWorkplace, (tblRosterTotals INNER JOIN tblWeekNo ON tblRosterTotals.WeekNo = tblWeekNo.WeekNo) " & _
                    "INNER JOIN tblRosterType ON tblRosterTotals.RosterTypeID = tblRosterType.RosterTypeID " & _
                    "WHERE tblWeekNo.WEEKNO = " & cboWeekNo.SelectedValue

            ' Reuses whatever command the previous step left in oledbCMD. Clearing parameters and
            ' setting the connection again stops leftover parameters or another connection from
            ' carrying into this query.
            oledbCMD.Parameters.Clear()
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.CommandText = strSQL
            oledbCMD.Connection = Me.OleDbConnection1

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsRosters)

            ' Closing the form on empty data ends the whole Reports session rather than just this
            ' report.
            If dsRosters.Tables(0).Rows.Count = 0 Then
                MsgBox("No data returned !")
                Me.Close()
                Exit Sub
            End If

            rptWeeklyCostAnalysis = New rptWeeklyCostAnalysis
            rptWeeklyCostAnalysis = New rptWeeklyCostAnalysis

            rptWeeklyCostAnalysis.SetDataSource(dsRosters)
            crvReport.ReportSource = rptWeeklyCostAnalysis

            ' Printing goes through the viewer, whereas the penalty report calls PrintToPrinter on
            ' the report object.
            If blnPrinttoPrinter Then
                crvReport.PrintReport()
            End If

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subGenWeeklyReport: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Produces the employee penalty cost report for the week in cboWeekNo. It looks up the week,
    ''' rebuilds tblEmployeePenaltyTotals through subGenWeeklyPPCosting, then reads every employee
    ''' and rate with a positive penalty total, adding the workplace name and the week-ending date
    ''' as constant columns.
    ''' </summary>
    Private Sub subGenWeeklyPPReport(ByVal strReportName As String, ByVal blnPrinttoPrinter As Boolean)

        Dim strSQL As String
        Dim rptEmployeePenaltyCost As rptEmployeePenaltyCost
        Dim dsRosters, dsWeeks As New DataSet

        Try
            ' SelectedValue is Nothing when the weeks table is empty or nothing is selected;
            ' without this check, the SQL below would be built with no week number.
            If cboWeekNo.SelectedValue Is Nothing Then
                MessageBox.Show("No Data Found", "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' ExecuteNonQuery in the rebuild steps needs an open connection, whereas Fill opens
            ' and closes a closed connection itself.
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If

            strSQL = "SELECT [tblWeekNo].[WeekNo], [tblWeekNo].[WeekStartDate] " & _
                     "FROM [tblWeekNo] " & _
                     "WHERE tblWeekNo.WeekNo = " & cboWeekNo.SelectedValue & " ORDER BY [tblWeekNo].[WeekNo] "

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsWeeks)
            If dsWeeks.Tables(0).Rows.Count = 0 Then Exit Sub

            ' Week start plus six days gives the last day of the week; for example, a week
            ' starting on day 1 ends on day 7. This is the same offset the week combo box
            ' displays.
            Dim dtWeekStart As DateTime = DateAdd(DateInterval.Day, 6, dsWeeks.Tables(0).Rows(0)("WeekStartDate"))
            Dim strWorkplace As String = REUtils.fnWorkplaceName(Me.OleDbConnection1)

            ' Rebuilds tblEmployeePenaltyTotals for this week before the SELECT below reads it.
            Call subGenWeeklyPPCosting(dsWeeks.Tables(0).Rows(0)("WeekNo"))

            ' PenaltyTotal is divided by 60 for display, and Total multiplies rate, total and
            ' hourly rate before dividing by 60; for example, rate 1.5, PenaltyTotal 120 and
            ' HourlyRate 20 give 2 and 60. The week-ending text from Utils.fnMediumDate is spliced
            ' into the SQL as it stands, and rows with zero totals, such as the seeded
            ' placeholders, are excluded.
            strSQL = "SELECT tblEmployee.Name, tblEmployeePenaltyTotals.PenaltyRate, tblEmployeePenaltyTotals.PenaltyTotal / 60 AS [PenaltyTotal], tblEmployee.HourlyRate, " & _
                     "([penaltyrate]*[penaltytotal]*[hourlyrate])/60 AS Total, ? AS [WorkplaceName], " & Utils.fnMediumDate(dtWeekStart) & " AS [WeekEndingDate] " & _
                     "FROM tblEmployee INNER JOIN tblEmployeePenaltyTotals ON tblEmployee.EmployeeID = tblEmployeePenaltyTotals.EmployeeID " & _
                     "WHERE tblEmployeePenaltyTotals.PenaltyTotal > 0 " & _
                     "ORDER BY tblEmployee.Name, tblEmployeePenaltyTotals.PenaltyRate "

            oledbCMD.Parameters.Clear()
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.CommandText = strSQL
            oledbCMD.Connection = Me.OleDbConnection1
            ' This is the only parameter, filling the single ? that supplies the WorkplaceName
            ' column.
            oledbCMD.Parameters.Add("@WorkplaceName", OleDb.OleDbType.VarWChar).Value = strWorkplace & ""

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsRosters)

            If dsRosters.Tables(0).Rows.Count = 0 Then
                MsgBox("No data returned !")
                Me.Close()
                Exit Sub
            End If

            rptEmployeePenaltyCost = New rptEmployeePenaltyCost
            rptEmployeePenaltyCost = New rptEmployeePenaltyCost

            rptEmployeePenaltyCost.SetDataSource(dsRosters)

            crvReport.ReportSource = rptEmployeePenaltyCost

            If blnPrinttoPrinter Then
                ' Prints one copy, not collated, with both page bounds given as 0.
                rptEmployeePenaltyCost.PrintToPrinter(1, False, 0, 0)
            End If

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subGenWeeklyPPReport: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Produces the monthly cost analysis for the accrual month in cboAccrualMonths, by rebuilding
    ''' the working tables and then reading every row of tblRosterTotals with its week, roster type
    ''' and workplace.
    ''' </summary>
    Private Sub subGenMonthlyReport(ByVal strReportName As String, ByVal blnPrinttoPrinter As Boolean)

        Dim strSQL As String
        Dim rptMonthlyCostAnalysis As rptMonthlyCostAnalysis
        Dim dsRosters As New DataSet

        Try

            ' The SELECT below has no WHERE clause, so it depends on this call having emptied
            ' tblRosterTotals and refilled it only with the chosen month's weeks.
            subGenMonthlyCostAnalysis()

            ' Reads the tblRosterTotals rows just rebuilt, one per roster type per week of the month.
            strSQL = "SELECT tblRosterTotals.*, tblWeekNo.WeekStartDate, tblWeekNo.AccrualMonthDesc, tblRosterType.RosterType, tblWorkplace.Name AS Workplace " & _
                     "FROM tblWorkplace, (tblRosterTotals INNER JOIN tblWeekNo ON tblRosterTotals.WeekNo = tblWeekNo.WeekNo) INNER JOIN tblRosterType ON tblRosterTotals.RosterTypeID = tblRosterType.RosterTypeID " & _
                     "ORDER BY tblRosterTotals.WeekNo, tblRosterType.RosterType "

            ' Clears any parameter left on the shared command, because this query has no
            ' placeholders.
            oledbCMD.Parameters.Clear()
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.CommandText = strSQL
            oledbCMD.Connection = Me.OleDbConnection1

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsRosters)

            ' As in the weekly report, empty data closes the whole form.
            If dsRosters.Tables(0).Rows.Count = 0 Then
                MsgBox("No data returned !")
                Me.Close()
                Exit Sub
            End If

            rptMonthlyCostAnalysis = New rptMonthlyCostAnalysis
            rptMonthlyCostAnalysis = New rptMonthlyCostAnalysis

            rptMonthlyCostAnalysis.SetDataSource(dsRosters)
            crvReport.ReportSource = rptMonthlyCostAnalysis

            If blnPrinttoPrinter Then
                crvReport.PrintReport()
            End If

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subGenMonthlyReport: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub btnPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintReport.Click

        Call subPrintReport(True)

    End Sub
    ''' <summary>
    ''' Rebuilds tblRosters and tblRosterTotals for the week in cboWeekNo, after saving the
    ''' on-screen sales estimate to tblWorkplace. The order matters: subBuildRosters writes
    ''' tblRosters, subFillDataset loads it into dsRoster, and subBuildRosterTotals reads dsRoster.
    ''' </summary>
    Private Sub subGenWeeklyCostAnalysis()

        Dim iCount As Integer
        Dim strSQL As String
        Dim dsRosters As New DataSet

        Try

            If cboWeekNo.SelectedValue Is Nothing Then
                MessageBox.Show("No Data Found", "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The UPDATE and DELETE statements below use ExecuteNonQuery, which requires an open
            ' connection.
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If

            ' ** Update Weekly Sales Estimate from form
            strSQL = "UPDATE [tblWorkplace] SET [WeeklySalesEstimate] = " & CDec(txtWeeklySalesEstimate.Text)
            ' CDec runs while the SQL is being built, before any statement executes; text that
            ' can't be converted throws into the catch, and the roster tables are then left
            ' untouched.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()

            ' *** Delete existing rosters
            strSQL = "DELETE FROM tblRosters "
            ' Both deletes clear the whole tables, not just this week, so the tables only ever
            ' hold the most recent build.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()

            strSQL = "DELETE FROM tblRosterTotals "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()

            ' ** Get details of selected Week
            strSQL = "SELECT [tblWeekNo].[WeekNo] " & _
                     "FROM [tblWeekNo] " & _
                     "WHERE tblWeekNo.WEEKNO = " & cboWeekNo.SelectedValue & " ORDER BY [tblWeekNo].[WeekNo] "
            ' The WHERE clause on a single WeekNo yields at most one row; an unknown week exits
            ' after the tables have already been emptied.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text

            oledbDA.SelectCommand = oledbCMD

            oledbDA.Fill(dsRosters)
            If dsRosters.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' subBuildRosters is told not to clear tblRosters because it was just emptied above.
            For iCount = 0 To dsRosters.Tables(0).Rows.Count - 1

                ' ** Build the weekly roster
                Call subBuildRosters(dsRosters.Tables(0).Rows(iCount).Item(0), False)

                ' ** Fill Roster Dataset
                Call subFillDataset()

                ' ** Build the Roster Totals table
                Call subBuildRosterTotals()

            Next iCount

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subGenWeeklyCostAnalysis: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Chains the week's roster query into the penalty totals build; subBuildPPTotals receives the
    ''' DataSet that fnWeeklyRoster returns.
    ''' </summary>
    Private Sub subGenWeeklyPPCosting(ByVal intWeekNo As Integer)

        Try

            Call subBuildPPTotals(fnWeeklyRoster(intWeekNo))

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subGenWeeklyPPCosting: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the working tables for every week of the selected accrual month. Rosters for all
    ''' weeks are inserted first, then a single dataset fill and a single totals pass produce one
    ''' tblRosterTotals row per week and roster type.
    ''' </summary>
    Private Sub subGenMonthlyCostAnalysis()

        Dim iCount As Integer
        Dim strSQL As String
        Dim dsRosters As New DataSet

        Try

            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If

            ' *** Delete existing rosters
            strSQL = "DELETE FROM tblRosters "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()

            strSQL = "DELETE FROM tblRosterTotals "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()

            ' ** Get details of selected weeks
            strSQL = "SELECT [tblWeekNo].[WeekNo] " & _
                     "FROM [tblWeekNo] " & _
                     "WHERE [tblWeekNo].[AccrualMonth] = ? ORDER BY [tblWeekNo].[WeekNo] "
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            ' The accrual month is sent as text through the single ? placeholder; a Nothing
            ' selection becomes an empty string and matches no weeks.
            oledbCMD.Parameters.Add("@AccrualMonth", OleDb.OleDbType.VarWChar).Value = Convert.ToString(cboAccrualMonths.SelectedValue)

            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsRosters)

            If dsRosters.Tables(0).Rows.Count = 0 Then Exit Sub

            ' Each call appends that week's employee rows to tblRosters; the totals are built
            ' once, after the loop, over all weeks together.
            For iCount = 0 To dsRosters.Tables(0).Rows.Count - 1

                ' ** Build the weekly roster
                Call subBuildRosters(dsRosters.Tables(0).Rows(iCount).Item(0), False)

            Next iCount

            ' ** Fill Roster Dataset
            Call subFillDataset()

            ' ** Build the Roster Totals table
            Call subBuildRosterTotals()

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subGenMonthlyCostAnalysis: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Computes, for one week, a row per employee in tblRosters holding seven start and finish
    ''' times, total time, cost, uniform allowance, super and holiday provision. Rows are read
    ''' ordered by roster type, employee and weekday sequence, and are consumed seven at a time, one
    ''' block per employee. Each employee's figures are inserted when the next employee's block
    ''' begins, and the last employee is inserted after the loop.
    ''' </summary>
    Public Sub subBuildRosters(ByVal intWeekNo As Integer, ByVal blnClearExisting As Boolean)

        Dim strSQL As String
        Dim dsRoster As New DataSet
        ' Row 0 holds start times and row 1 finish times; columns 0 to 6 are days 1 to 7 of the
        ' block.
        Dim dtRosterDatesTimes(2, 7) As Date
        Dim intEmployeeID, intSuperWarn, intColIndex, iCount, intRosterTypeID, dayTotalMins As Integer
        Dim strEmployeeName, strRosterTotalTime, strRosterDate As String
        Dim dlSuperCost, dlUniformAllowance, dlHourlyRate, dlTotalWeeklyCost, dlHoliday As Decimal

        Try

            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If


            If blnClearExisting Then
                ' ** Delete existing rosters
                strSQL = "DELETE FROM tblRosters "
                oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                oledbCMD.CommandText = strSQL
                oledbCMD.CommandType = CommandType.Text
                oledbCMD.ExecuteNonQuery()
            End If

            ' ** Get the rosters for the week
            strSQL = "SELECT tblRoster.WeekNo, tblEmploymentGroup.RosterTypeID, tblEmployee.EmployeeID, " & _
                     "tblRoster.WeekDaySequence, tblRoster.StartTime, tblRoster.FinishTime, " & _
                     "tblRoster.RosterDate, tblEmployee.Name, tblEmployee.UniformAllowance, tblRoster.HourlyRate " & _
                     "FROM ((tblEmployeeCategory INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID) " & _
                     "INNER JOIN tblRoster ON tblEmployee.EmployeeID = tblRoster.EmployeeID) " & _
                     "INNER JOIN tblEmploymentGroup ON tblEmployeeCategory.EmploymentGroupID = tblEmploymentGroup.EmploymentGroupID " & _
                     "WHERE tblRoster.WeekNo = " & intWeekNo & _
                     " ORDER BY tblRoster.WeekNo, tblEmploymentGroup.RosterTypeID, tblEmployee.EmployeeID, tblRoster.WeekDaySequence "

            ' Fields are read below by position (0 WeekNo, 1 RosterTypeID, 2 EmployeeID, 4
            ' StartTime, 5 FinishTime, 6 RosterDate, 7 Name, 8 UniformAllowance, 9 HourlyRate), so
            ' the column order of this SELECT must not change.
            dsRoster = New DataSet
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsRoster)

            ' A week with no roster rows inserts nothing.
            If dsRoster.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' Seeds the held employee from the first row, so the first block causes no insert. The
            ' outer loop then steps 7 rows at a time; for example, 21 rows for three employees
            ' give blocks at 0, 7 and 14, with inserts at 7 and 14 and the third employee inserted
            ' after the loop. A row count that isn't a multiple of 7 makes the inner loop read
            ' past the end and throw into the catch.
            intWeekNo = dsRoster.Tables(0).Rows(0).Item(0)
            intRosterTypeID = dsRoster.Tables(0).Rows(0).Item(1)
            intEmployeeID = dsRoster.Tables(0).Rows(0).Item(2)
            strEmployeeName = dsRoster.Tables(0).Rows(0).Item(7)
            strRosterDate = Utils.fnMediumDate(dsRoster.Tables(0).Rows(0).Item(6))
            dlUniformAllowance = dsRoster.Tables(0).Rows(0).Item(8)
            dlHourlyRate = dsRoster.Tables(0).Rows(0).Item(9)

            ' ** Build the roster
            For iCount = 0 To dsRoster.Tables(0).Rows.Count - 1 Step 7

                ' ** Check here for employee change 
                If Not dsRoster.Tables(0).Rows(iCount).Item(2) = intEmployeeID Then

                    ' ** Employee has changed, insert employee roster in table and reset totals
                    strRosterTotalTime = Roster.fnMinutesToHours(dayTotalMins)

                    ' The warning level is worked out from the employee's total minutes and cost;
                    ' only a positive level adds super.
                    intSuperWarn = REUtils.fnGetSuperWarningLevel(intEmployeeID, dayTotalMins, dlTotalWeeklyCost, Me.OleDbConnection1)
                    If intSuperWarn > 0 Then
                        ' ** Calculate Super
                        dlSuperCost = ((dlTotalWeeklyCost + dlUniformAllowance) * REUtils.fnGetSuperRate(Me.OleDbConnection1)) / 100
                    Else
                        dlSuperCost = 0
                    End If
                    ' Whole hours and leftover minutes are costed separately and add up to hourly
                    ' rate * minutes / 60 * 0.0769; for example, 450 minutes at 20 give
                    ' 20*7*0.0769 + 30/60*20*0.0769 = 10.766 + 0.769 = 11.535.
                    dlHoliday = dlHourlyRate * (dayTotalMins \ 60) * 0.0769 + (dayTotalMins Mod 60) / 60 * dlHourlyRate * 0.0769

                    ' TotalCost is stored as cost plus uniform allowance plus super; for example,
                    ' 500 + 20 + 46.8 = 566.8. The seven time pairs and strRosterDate go into the
                    ' SQL text through Roster.fnFormatTime and Utils.fnMediumDate, while the
                    ' employee name is the only bound parameter.
                    strSQL = "INSERT INTO tblRosters (WeekNo, RosterTypeID, EmployeeID, EmployeeName, Day1StartTime, " & _
                             "Day1FinishTime , Day2StartTime, Day2FinishTime , Day3StartTime, Day3FinishTime , " & _
                             "Day4StartTime, Day4FinishTime , Day5StartTime, Day5FinishTime , Day6StartTime, Day6FinishTime , " & _
                             "Day7StartTime, Day7FinishTime, TotalTime, TotalCost, WeekStartDate, UniformAllowance, SuperCost, " & _
                             "SuperWarningLevel, HolidayProvisionCost ) VALUES (" & intWeekNo & ", " & intRosterTypeID & ", " & _
                             intEmployeeID & ", ?, " & Roster.fnFormatTime(dtRosterDatesTimes(0, 0)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 0)) & ", " & _
                             Roster.fnFormatTime(dtRosterDatesTimes(0, 1)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 1)) & ", " & _
                             Roster.fnFormatTime(dtRosterDatesTimes(0, 2)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 2)) & ", " & _
                             Roster.fnFormatTime(dtRosterDatesTimes(0, 3)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 3)) & ", " & _
                             Roster.fnFormatTime(dtRosterDatesTimes(0, 4)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 4)) & ", " & _
                             Roster.fnFormatTime(dtRosterDatesTimes(0, 5)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 5)) & ", " & _
                             Roster.fnFormatTime(dtRosterDatesTimes(0, 6)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 6)) & ", " & _
                             "'" & strRosterTotalTime & "', " & dlTotalWeeklyCost + dlUniformAllowance + dlSuperCost & ", " & _
                             strRosterDate & ", " & dlUniformAllowance & ", " & dlSuperCost & ", " & _
                             intSuperWarn & ", " & dlHoliday & ")"

                    oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                    oledbCMD.CommandText = strSQL
                    oledbCMD.CommandType = CommandType.Text
                    ' Appending "" turns a Nothing name into an empty string; the name fills the
                    ' single ? in the VALUES list.
                    oledbCMD.Parameters.Add("@EmployeeName", OleDb.OleDbType.VarWChar).Value = strEmployeeName & ""
                    oledbCMD.ExecuteNonQuery()

                    ' Takes the new employee's identity and rates from the first row of their
                    ' block.
                    intWeekNo = dsRoster.Tables(0).Rows(iCount).Item(0)
                    intRosterTypeID = dsRoster.Tables(0).Rows(iCount).Item(1)
                    intEmployeeID = dsRoster.Tables(0).Rows(iCount).Item(2)
                    strEmployeeName = dsRoster.Tables(0).Rows(iCount).Item(7)
                    dlUniformAllowance = dsRoster.Tables(0).Rows(iCount).Item(8)
                    dlHourlyRate = dsRoster.Tables(0).Rows(iCount).Item(9)
                    ' WeekStartDate for every employee comes from row 0 of the whole result, i.e.
                    ' the first roster date of the week, not the current employee's row.
                    strRosterDate = Utils.fnMediumDate(dsRoster.Tables(0).Rows(0).Item(6))

                    ' The time array isn't reset because the next seven rows overwrite all seven
                    ' columns.
                    dayTotalMins = 0
                    dlTotalWeeklyCost = 0
                    dlHoliday = 0

                End If

                ' Sums cost and minutes over the block's seven day rows, using the employee's held
                ' hourly rate, and records each day's times in order.
                intColIndex = 0
                For iCount2 As Integer = iCount To iCount + 6
                    ' Each day's cost is computed by REUtils.fnCalcCost from roster type,
                    ' employee, times and date; the result is accumulated across all seven days.
                    dlTotalWeeklyCost = dlTotalWeeklyCost + REUtils.fnCalcCost(dsRoster.Tables(0).Rows(iCount2).Item(1), _
                                dsRoster.Tables(0).Rows(iCount2).Item(2), _
                                dsRoster.Tables(0).Rows(iCount2).Item(4), dsRoster.Tables(0).Rows(iCount2).Item(5), _
                                dsRoster.Tables(0).Rows(iCount2).Item(6), dlHourlyRate, Me.OleDbConnection1)
                    dayTotalMins += REUtils.fnCalcTime(dsRoster.Tables(0).Rows(iCount2).Item(2), _
                               dsRoster.Tables(0).Rows(iCount2).Item(4), dsRoster.Tables(0).Rows(iCount2).Item(5), Me.OleDbConnection1)
                    dtRosterDatesTimes(0, intColIndex) = dsRoster.Tables(0).Rows(iCount2).Item(4)
                    dtRosterDatesTimes(1, intColIndex) = dsRoster.Tables(0).Rows(iCount2).Item(5)
                    intColIndex += 1
                Next

            Next iCount

            ' ** Insert remaining Employee Roster
            strRosterTotalTime = Roster.fnMinutesToHours(dayTotalMins)

            ' Writes the last employee, whose block has no following employee to trigger the
            ' insert; the super and holiday calculations are the same as above.
            intSuperWarn = REUtils.fnGetSuperWarningLevel(intEmployeeID, dayTotalMins, dlTotalWeeklyCost, Me.OleDbConnection1)
            If intSuperWarn > 0 Then
                ' ** Calculate Super
                dlSuperCost = ((dlTotalWeeklyCost + dlUniformAllowance) * REUtils.fnGetSuperRate(Me.OleDbConnection1)) / 100
            Else
                dlSuperCost = 0
            End If
            dlHoliday = dlHourlyRate * (dayTotalMins \ 60) * 0.0769 + (dayTotalMins Mod 60) / 60 * dlHourlyRate * 0.0769

            strSQL = "INSERT INTO tblRosters (WeekNo, RosterTypeID, EmployeeID, EmployeeName, Day1StartTime, " & _
                     "Day1FinishTime , Day2StartTime, Day2FinishTime , Day3StartTime, Day3FinishTime , " & _
                     "Day4StartTime, Day4FinishTime , Day5StartTime, Day5FinishTime , Day6StartTime, Day6FinishTime , " & _
                     "Day7StartTime, Day7FinishTime, TotalTime, TotalCost, WeekStartDate, UniformAllowance, SuperCost, " & _
                     "SuperWarningLevel, HolidayProvisionCost ) VALUES (" & intWeekNo & ", " & intRosterTypeID & ", " & _
                     intEmployeeID & ", ?, " & Roster.fnFormatTime(dtRosterDatesTimes(0, 0)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 0)) & ", " & _
                     Roster.fnFormatTime(dtRosterDatesTimes(0, 1)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 1)) & ", " & _
                     Roster.fnFormatTime(dtRosterDatesTimes(0, 2)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 2)) & ", " & _
                     Roster.fnFormatTime(dtRosterDatesTimes(0, 3)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 3)) & ", " & _
                     Roster.fnFormatTime(dtRosterDatesTimes(0, 4)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 4)) & ", " & _
                     Roster.fnFormatTime(dtRosterDatesTimes(0, 5)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 5)) & ", " & _
                     Roster.fnFormatTime(dtRosterDatesTimes(0, 6)) & ", " & Roster.fnFormatTime(dtRosterDatesTimes(1, 6)) & ", " & _
                     "'" & strRosterTotalTime & "', " & dlTotalWeeklyCost + dlUniformAllowance + dlSuperCost & ", " & _
                     strRosterDate & ", " & dlUniformAllowance & ", " & dlSuperCost & ", " & _
                     intSuperWarn & ", " & dlHoliday & ")"

            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.Parameters.Add("@EmployeeName", OleDb.OleDbType.VarWChar).Value = strEmployeeName & ""
            oledbCMD.ExecuteNonQuery()


        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subBuildRosters: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads all of tblRosters into the shared dsRoster field under the table name tblRosters,
    ''' ordered by roster type, week and employee so that subBuildRosterTotals sees each group's
    ''' rows next to each other.
    ''' </summary>
    Private Sub subFillDataset()

        Dim strSQL As String

        Try

            ' Clearing keeps a second call, as in the weekly loop, from appending to rows already
            ' loaded.
            dsRoster.Clear()

            strSQL = "SELECT ID, WeekNo, RosterTypeID, EmployeeID, EmployeeName, Day1StartTime, Day1FinishTime, Day2StartTime, Day2FinishTime, " & _
                    "Day3StartTime, Day3FinishTime, Day4StartTime, Day4FinishTime, Day5StartTime, Day5FinishTime, " & _
                    "Day6StartTime, Day6FinishTime, Day7StartTime, Day7FinishTime, " & _
                    "TotalTime, TotalCost, WeekStartDate, UniformAllowance, SuperCost, " & _
                    "SuperWarningLevel, HolidayProvisionCost FROM tblRosters " & _
                    "ORDER BY [RosterTypeID], [WeekNo], [EmployeeID] "

            ' subBuildRosterTotals reads by position: 1 WeekNo, 2 RosterTypeID, 3 EmployeeID, 5 to
            ' 18 the seven start and finish pairs, 20 TotalCost, 21 WeekStartDate, 22
            ' UniformAllowance, 23 SuperCost and 25 HolidayProvisionCost, so the column list must
            ' keep this order.
            dbRoster.SelectCommand = New OleDb.OleDbCommand(strSQL, Me.OleDbConnection1)
            dbRoster.SelectCommand.CommandType = CommandType.Text

            ' The builder derives insert, update and delete commands for dbRoster from this
            ' SELECT; nothing in this class calls Update.
            Dim cb As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(dbRoster)

            dbRoster.Fill(dsRoster, "tblRosters")

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillDataset: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Sums dsRoster into one tblRosterTotals row per consecutive week and roster type group. For
    ''' each group it records per-day minutes and cost, total minutes, and the sums of the stored
    ''' total cost, super, holiday provision and uniform allowance. A row is written whenever the
    ''' roster type or week changes, and once more after the loop.
    ''' </summary>
    Private Sub subBuildRosterTotals()

        Dim strSQL As String
        Dim dlTotalCost, dlUniformAllowance, hourlyRate, dlTotalSuperCost, dlHoliday As Decimal
        Dim decCalcDayTime(2, 7) As Decimal
        Dim iCount, intCol, intRosterHldr, intWeekNoHldr, intDayTotalMins As Integer

        Try

            ' An empty tblRosters writes no totals rows.
            If dsRoster.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' The held roster type and week come from the first row, so the first row never
            ' triggers an insert.
            intRosterHldr = dsRoster.Tables(0).Rows(0).Item(2)
            intWeekNoHldr = dsRoster.Tables(0).Rows(0).Item(1)

            For iCount = 0 To dsRoster.Tables(0).Rows.Count - 1

                ' ** Next roster Type If
                If Not dsRoster.Tables(0).Rows(iCount).Item(2) = intRosterHldr Or _
                   Not dsRoster.Tables(0).Rows(iCount).Item(1) = intWeekNoHldr Then

                    ' The group just finished is written before the holders move on. For example,
                    ' rows (type 1, week 5), (type 1, week 5), (type 2, week 5) write type 1 at
                    ' the third row and type 2 after the loop.
                    strSQL = "INSERT INTO tblRosterTotals (WeekNo, RosterTypeID, Day1TotalTime, Day1TotalCost, " & _
                            "Day2TotalTime, Day2TotalCost, Day3TotalTime, Day3TotalCost, Day4TotalTime, Day4TotalCost, " & _
                            "Day5TotalTime, Day5TotalCost, Day6TotalTime, Day6TotalCost, Day7TotalTime, Day7TotalCost, " & _
                            "TotalTime, TotalCost, SuperCost, HolidayProvisionCost, UniformAllowance) VALUES (" & _
                            intWeekNoHldr & ", " & intRosterHldr & ", " & _
                            decCalcDayTime(0, 0) & ", " & decCalcDayTime(1, 0) & ", " & _
                            decCalcDayTime(0, 1) & ", " & decCalcDayTime(1, 1) & ", " & _
                            decCalcDayTime(0, 2) & ", " & decCalcDayTime(1, 2) & ", " & _
                            decCalcDayTime(0, 3) & ", " & decCalcDayTime(1, 3) & ", " & _
                            decCalcDayTime(0, 4) & ", " & decCalcDayTime(1, 4) & ", " & _
                            decCalcDayTime(0, 5) & ", " & decCalcDayTime(1, 5) & ", " & _
                            decCalcDayTime(0, 6) & ", " & decCalcDayTime(1, 6) & " ," & _
                            intDayTotalMins & ", " & dlTotalCost & ", " & dlTotalSuperCost & _
                            ", " & dlHoliday & ", " & dlUniformAllowance & " )"

                    oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                    oledbCMD.CommandText = strSQL
                    oledbCMD.CommandType = CommandType.Text
                    oledbCMD.ExecuteNonQuery()

                    ' Starts the new group from the current row, which is then added into the
                    ' freshly zeroed sums below.
                    intRosterHldr = dsRoster.Tables(0).Rows(iCount).Item(2)
                    intWeekNoHldr = dsRoster.Tables(0).Rows(iCount).Item(1)

                    ' Zeroes all day slots; the scalar totals are reset on every pass, which gives
                    ' the same result as resetting them once.
                    For intCol = 0 To 7
                        decCalcDayTime(0, intCol) = 0
                        decCalcDayTime(1, intCol) = 0
                        intDayTotalMins = 0
                        dlTotalCost = 0
                        dlTotalSuperCost = 0
                        dlHoliday = 0
                        dlUniformAllowance = 0
                    Next

                End If

                ' ** Retrieve the hourly rate from the table
                hourlyRate = fnGetRosterHourlyRate(dsRoster.Tables(0).Rows(iCount).Item(3), intWeekNoHldr)

                ' Each pair of lines adds one day: minutes from the start and finish columns, and
                ' cost from the same times on WeekStartDate plus the day offset, 0 to 6.
                decCalcDayTime(0, 0) += REUtils.fnCalcTime(dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(5), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(6), Me.OleDbConnection1)
                ' Day 1 uses WeekStartDate unchanged; days 2 to 7 add 1 to 6 days to it, so the
                ' cost function sees each shift's actual date.
                decCalcDayTime(1, 0) += REUtils.fnCalcCost(dsRoster.Tables(0).Rows(iCount).Item(2), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(5), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(6), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(21), hourlyRate, Me.OleDbConnection1)

                decCalcDayTime(0, 1) += REUtils.fnCalcTime(dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(7), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(8), Me.OleDbConnection1)
                decCalcDayTime(1, 1) += REUtils.fnCalcCost(dsRoster.Tables(0).Rows(iCount).Item(2), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(7), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(8), _
                                                DateAdd(DateInterval.Day, 1, dsRoster.Tables(0).Rows(iCount).Item(21)), hourlyRate, Me.OleDbConnection1)

                decCalcDayTime(0, 2) += REUtils.fnCalcTime(dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(9), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(10), Me.OleDbConnection1)
                decCalcDayTime(1, 2) += REUtils.fnCalcCost(dsRoster.Tables(0).Rows(iCount).Item(2), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(9), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(10), _
                                                DateAdd(DateInterval.Day, 2, dsRoster.Tables(0).Rows(iCount).Item(21)), hourlyRate, Me.OleDbConnection1)

                decCalcDayTime(0, 3) += REUtils.fnCalcTime(dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(11), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(12), Me.OleDbConnection1)
                decCalcDayTime(1, 3) += REUtils.fnCalcCost(dsRoster.Tables(0).Rows(iCount).Item(2), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(11), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(12), _
                                                DateAdd(DateInterval.Day, 3, dsRoster.Tables(0).Rows(iCount).Item(21)), hourlyRate, Me.OleDbConnection1)

                decCalcDayTime(0, 4) += REUtils.fnCalcTime(dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(13), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(14), Me.OleDbConnection1)
                decCalcDayTime(1, 4) += REUtils.fnCalcCost(dsRoster.Tables(0).Rows(iCount).Item(2), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(13), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(14), _
                                                DateAdd(DateInterval.Day, 4, dsRoster.Tables(0).Rows(iCount).Item(21)), hourlyRate, Me.OleDbConnection1)

                decCalcDayTime(0, 5) += REUtils.fnCalcTime(dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(15), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(16), Me.OleDbConnection1)
                decCalcDayTime(1, 5) += REUtils.fnCalcCost(dsRoster.Tables(0).Rows(iCount).Item(2), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(15), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(16), _
                                                DateAdd(DateInterval.Day, 5, dsRoster.Tables(0).Rows(iCount).Item(21)), hourlyRate, Me.OleDbConnection1)

                decCalcDayTime(0, 6) += REUtils.fnCalcTime(dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(17), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(18), Me.OleDbConnection1)
                decCalcDayTime(1, 6) += REUtils.fnCalcCost(dsRoster.Tables(0).Rows(iCount).Item(2), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(3), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(17), _
                                                   dsRoster.Tables(0).Rows(iCount).Item(18), _
                                                DateAdd(DateInterval.Day, 6, dsRoster.Tables(0).Rows(iCount).Item(21)), hourlyRate, Me.OleDbConnection1)

                ' Reassigned, not accumulated, because the day slots already hold the group's
                ' running sums; for example, day totals of 450, 0, 480, 0, 0, 300 and 0 give 1230.
                intDayTotalMins = decCalcDayTime(0, 0) + decCalcDayTime(0, 1) + decCalcDayTime(0, 2) + decCalcDayTime(0, 3) + _
                                  decCalcDayTime(0, 4) + decCalcDayTime(0, 5) + decCalcDayTime(0, 6)

                ' These use the figures already stored per employee by subBuildRosters rather than
                ' the day costs recomputed above, so TotalCost includes uniform allowance and
                ' super.
                dlTotalCost += dsRoster.Tables(0).Rows(iCount).Item(20)
                dlTotalSuperCost += dsRoster.Tables(0).Rows(iCount).Item(23)
                dlHoliday += dsRoster.Tables(0).Rows(iCount).Item(25)
                dlUniformAllowance += dsRoster.Tables(0).Rows(iCount).Item(22)

            Next iCount

            ' *** Insert last record
            strSQL = "INSERT INTO tblRosterTotals (WeekNo, RosterTypeID, Day1TotalTime, Day1TotalCost, " & _
                    "Day2TotalTime, Day2TotalCost, Day3TotalTime, Day3TotalCost, Day4TotalTime, Day4TotalCost, " & _
                    "Day5TotalTime, Day5TotalCost, Day6TotalTime, Day6TotalCost, Day7TotalTime, Day7TotalCost, " & _
                    "TotalTime, TotalCost, SuperCost, HolidayProvisionCost, UniformAllowance) VALUES (" & _
                    intWeekNoHldr & ", " & intRosterHldr & ", " & _
                    decCalcDayTime(0, 0) & ", " & decCalcDayTime(1, 0) & ", " & _
                    decCalcDayTime(0, 1) & ", " & decCalcDayTime(1, 1) & ", " & _
                    decCalcDayTime(0, 2) & ", " & decCalcDayTime(1, 2) & ", " & _
                    decCalcDayTime(0, 3) & ", " & decCalcDayTime(1, 3) & ", " & _
                    decCalcDayTime(0, 4) & ", " & decCalcDayTime(1, 4) & ", " & _
                    decCalcDayTime(0, 5) & ", " & decCalcDayTime(1, 5) & ", " & _
                    decCalcDayTime(0, 6) & ", " & decCalcDayTime(1, 6) & ", " & _
                    intDayTotalMins & ", " & dlTotalCost & ", " & dlTotalSuperCost & _
                    ", " & dlHoliday & ", " & dlUniformAllowance & " )"

            ' Writes the final group, which no later row triggers.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subBuildRosterTotals: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the given week's roster rows, the same join and order as subBuildRosters plus the
    ''' employee's ShiftHours, for the penalty calculation. On failure it shows a message and
    ''' returns Nothing.
    ''' </summary>
    Public Function fnWeeklyRoster(ByVal intWeekNo As Integer) As DataSet

        Dim strSQL As String
        Dim dsRoster As New DataSet

        Try

            ' Opens the connection for the ExecuteNonQuery calls that follow in subBuildPPTotals.
            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If

            ' ** Get the rosters for the week
            strSQL = "SELECT tblRoster.WeekNo, tblEmploymentGroup.RosterTypeID, tblEmployee.EmployeeID, tblRoster.WeekDaySequence, tblRoster.StartTime, " & _
                    "tblRoster.FinishTime, tblRoster.RosterDate, tblEmployee.Name, tblEmployee.UniformAllowance, tblRoster.HourlyRate, tblEmployee.ShiftHours " & _
                    "FROM ((tblEmployeeCategory INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID) " & _
                    "INNER JOIN tblRoster ON tblEmployee.EmployeeID = tblRoster.EmployeeID) " & _
                    "INNER JOIN tblEmploymentGroup ON tblEmployeeCategory.EmploymentGroupID = tblEmploymentGroup.EmploymentGroupID " & _
                    "WHERE tblRoster.WeekNo = " & intWeekNo & _
                    " ORDER BY tblRoster.WeekNo, tblEmploymentGroup.RosterTypeID, tblEmployee.EmployeeID, tblRoster.WeekDaySequence "

            dsRoster = New DataSet
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsRoster)
            Return dsRoster

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subBuildRosters: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
    ''' <summary>
    ''' Seeds tblEmployeePenaltyTotals, then for each shift looks up that roster type's penalty
    ''' periods for the day and the break rule for the employee's shift hours, and passes them to
    ''' fnCalcPPCost. An empty week empties the table, then returns.
    ''' </summary>
    Private Sub subBuildPPTotals(ByVal dsRoster As DataSet)

        Dim iCount As Integer
        Dim strSQL As String
        Dim dtPPResults, dtBreakHours As New DataSet
        Dim penaltyPeriodRate As Decimal

        Try

            ' The distinct penalty rates, in ascending order, decide which placeholder rows
            ' subInsertEmployeePenaltyTotals seeds for each employee.
            strSQL = "SELECT Distinct [tblPenaltyPeriod].[PenaltyPeriodRate] FROM tblPenaltyPeriod " & _
                        "ORDER BY [tblPenaltyPeriod].[PenaltyPeriodRate] "

            ds = New DataSet
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(ds)

            ' The same rate is passed to the seeding step as the public holiday rate and to every
            ' REUtils.fnCalcPPCost call.
            penaltyPeriodRate = REUtils.fnGetPenaltyPeriodRate(Me.OleDbConnection1)
            Call subInsertEmployeePenaltyTotals(ds, dsRoster, penaltyPeriodRate)
            If dsRoster.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If

            ' Each roster row gets its own penalty periods. DayofWeek is the weekday of the
            ' previous day, taken Mod 7: a Monday shift looks up Sunday, weekday 1, giving 1; a
            ' Saturday gives 6; a Sunday looks up Saturday, 7 Mod 7, giving 0.
            For iCount = 0 To dsRoster.Tables(0).Rows.Count - 1

                'Build the penalty period call
                strSQL = "SELECT [tblPenaltyPeriod].[PenaltyPeriodStart], [tblPenaltyPeriod].[PenaltyPeriodEnd], [tblPenaltyPeriod].[PenaltyPeriodRate] FROM [tblPenaltyPeriod] " & _
                        "WHERE [tblPenaltyPeriod].[RosterTypeID] = " & dsRoster.Tables(0).Rows(iCount)("RosterTypeID") & _
                        " AND [tblPenaltyPeriod].[DayofWeek] = " & DatePart(DateInterval.Weekday, DateAdd(DateInterval.Day, -1, dsRoster.Tables(0).Rows(iCount)("RosterDate"))) Mod 7 & _
                        " ORDER BY [tblPenaltyPeriod].[PenaltyPeriodStart] ASC "
                'Subtracting 1 day from current date to handle different weekday numbering convention for overnight shift calculations

                dtPPResults.Clear()
                ' Both DataSets are cleared each pass because Fill appends, and the previous
                ' shift's periods or break rule would otherwise be passed along as well.
                dtBreakHours.Clear()
                oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                oledbCMD.CommandText = strSQL
                oledbCMD.CommandType = CommandType.Text
                oledbDA.SelectCommand = oledbCMD
                oledbDA.Fill(dtPPResults)

                'Build the break call
                strSQL = "SELECT [tblShiftHours].[BreakHoursThreshold], [tblShiftHours].[BreakSize] FROM [tblShiftHours] " & _
                         "WHERE [tblShiftHours].[ShiftHours] = " & dsRoster.Tables(0).Rows(iCount)("ShiftHours")

                oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                oledbCMD.CommandText = strSQL
                oledbCMD.CommandType = CommandType.Text
                oledbDA.SelectCommand = oledbCMD
                ' The break rule row is the one whose ShiftHours equals the employee's ShiftHours
                ' value.
                oledbDA.Fill(dtBreakHours)

                'Call the cost sub
                Call REUtils.fnCalcPPCost(dtPPResults, dtBreakHours, dsRoster.Tables(0).Rows(iCount)("RosterTypeID"), _
                        dsRoster.Tables(0).Rows(iCount)("EmployeeID"), _
                        dsRoster.Tables(0).Rows(iCount)("StartTime"), dsRoster.Tables(0).Rows(iCount)("FinishTime"), _
                        dsRoster.Tables(0).Rows(iCount)("RosterDate"), penaltyPeriodRate, Me.OleDbConnection1)

            Next iCount

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - subBuildPPTotals: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Empties tblEmployeePenaltyTotals and seeds zero totals for each employee in the roster: one
    ''' row at rate 1, one at the holiday rate if it isn't 1, and one for each other distinct rate.
    ''' Having no Try block, any failure here propagates to the catch in subBuildPPTotals.
    ''' </summary>
    Private Sub subInsertEmployeePenaltyTotals(ByVal dsPenaltyRates As DataSet, ByVal dsRoster As DataSet, ByVal dclPublicHolidayRate As Decimal)

        'subroutine to insert a row into tblEmployeePenaltyTotals for each employeeID per penalty period

        Dim intCount, intEmployeeID As Integer
        Dim strSQL

        'Clear the table
        strSQL = "DELETE FROM tblEmployeePenaltyTotals"
        ' Runs outside a Try, so a closed connection or failed delete surfaces in the caller's
        ' handler.
        oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
        oledbCMD.CommandText = strSQL
        oledbCMD.CommandType = CommandType.Text
        oledbCMD.ExecuteNonQuery()

        ' Rows arrive grouped by employee, so comparing with the previous EmployeeID seeds each
        ' employee once. The held ID starts at 0, so an employee whose ID is 0 on the first row is
        ' not seeded.
        For intCount = 0 To dsRoster.Tables(0).Rows.Count - 1

            'skip this iteration if the employeeID is the same as the employeeID on the previous pass
            If dsRoster.Tables(0).Rows(intCount)("EmployeeID") <> intEmployeeID Then

                intEmployeeID = dsRoster.Tables(0).Rows(intCount)("EmployeeID")

                'Insert a record for the non-penalty employee hours
                strSQL = "INSERT INTO tblEmployeePenaltyTotals (EmployeeID, PenaltyRate, PenaltyTotal ) VALUES (" & _
                         dsRoster.Tables(0).Rows(intCount)("EmployeeID") & ", " & _
                         1 & ", " & 0 & " )"
                oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                oledbCMD.CommandText = strSQL
                oledbCMD.CommandType = CommandType.Text
                oledbCMD.ExecuteNonQuery()

                'Insert a record for the public holiday penalty
                If dclPublicHolidayRate <> 1 Then
                    ' For example, with holiday rate 2.5, every employee gets a 2.5 row here.
                    strSQL = "INSERT INTO tblEmployeePenaltyTotals (EmployeeID, PenaltyRate, PenaltyTotal ) VALUES (" & _
                         dsRoster.Tables(0).Rows(intCount)("EmployeeID") & ", " & _
                         dclPublicHolidayRate & ", " & 0 & " )"
                    oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                    oledbCMD.CommandText = strSQL
                    oledbCMD.CommandType = CommandType.Text
                    oledbCMD.ExecuteNonQuery()
                End If

                'Insert a record for every penalty rate not equal to 1 or in dclPublicHoliDayRate (if this is not 1)
                For intCount2 As Integer = 0 To dsPenaltyRates.Tables(0).Rows.Count - 1

                    ' Skips 1 and the holiday rate, which are already seeded; for example, rates
                    ' 1, 1.25, 1.5 and 2.5 with holiday rate 2.5 give each employee rows for 1,
                    ' 2.5, 1.25 and 1.5, one per rate.
                    If dsPenaltyRates.Tables(0).Rows(intCount2)("PenaltyPeriodRate") <> 1 And dsPenaltyRates.Tables(0).Rows(intCount2)("PenaltyPeriodRate") <> dclPublicHolidayRate Then
                        strSQL = "INSERT INTO tblEmployeePenaltyTotals (EmployeeID, PenaltyRate, PenaltyTotal ) VALUES (" & _
                             dsRoster.Tables(0).Rows(intCount)("EmployeeID") & ", " & _
                             dsPenaltyRates.Tables(0).Rows(intCount2)("PenaltyPeriodRate") & ", " & _
                             0 & " )"
                        oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
                        oledbCMD.CommandText = strSQL
                        oledbCMD.CommandType = CommandType.Text
                        oledbCMD.ExecuteNonQuery()
                    End If

                Next intCount2
            End If

        Next intCount

    End Sub
    ''' <summary>
    ''' Preview is the same path as printing, with printing turned off, so the report is only shown
    ''' in the viewer.
    ''' </summary>
    Private Sub btnPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintPreview.Click

        Try

            Call subPrintReport(False)

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - btnPrintPreview_Click: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Runs the generator for the report chosen in the tree, either showing it or also printing it.
    ''' </summary>
    Public Sub subPrintReport(ByVal blnPrinttoPrinter As Boolean)

        Try

            ' This week check applies to every report, including the monthly one, which takes its
            ' input from the accrual-month combo box instead.
            If cboWeekNo.SelectedValue Is Nothing Then
                MessageBox.Show("No Data Found", "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Call Utils.subHourglass(Me, True)

            ' Dispatches on the exact file names from tblReports; any other value, including
            ' Nothing, asks the user to pick a report.
            Select Case strReportName
                Case "rptWeeklyCostAnalysis.rpt"
                    Call subGenWeeklyReport(strReportName, blnPrinttoPrinter)

                Case "rptEmployeePenaltyCost.rpt"
                    Call subGenWeeklyPPReport(strReportName, blnPrinttoPrinter)

                Case "rptMonthlyCostAnalysis.rpt"
                    Call subGenMonthlyReport(strReportName, blnPrinttoPrinter)

                Case Else
                    MsgBox("Please select a report from the list", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "No Report Selected")
                    Exit Sub
            End Select

            Call Utils.subHourglass(Me, False)

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - btnPrintPreview_Click: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the hourly rate on the employee's WeekDaySequence 1 roster row for the week. If
    ''' several rows match, the last one read wins; no match, or an error, returns 0.
    ''' </summary>
    Public Function fnGetRosterHourlyRate(ByVal intEmployeeID As Integer, ByVal intWeekNo As Integer) As Decimal

        Dim strSQL As String
        Dim decValue As Decimal

        Try
            strSQL = "SELECT [HourlyRate] FROM [tblRoster] WHERE [EmployeeID] = " & intEmployeeID & _
                        " AND [WeekNo] = " & intWeekNo & _
                        " AND [WeekDaySequence] = 1 "

            ' A local command, so the shared oledbCMD is not replaced. ExecuteReader needs the
            ' connection already open, which the roster build steps have done by the time this is
            ' called.
            Dim oledbCMD As OleDb.OleDbCommand = New OleDb.OleDbCommand(strSQL, Me.OleDbConnection1)
            Dim oledbDR As OleDb.OleDbDataReader = oledbCMD.ExecuteReader
            oledbCMD.CommandText = strSQL
            ' The loop keeps overwriting decValue, so only the final row read survives.
            While oledbDR.Read
                decValue = oledbDR.Item(0)
            End While

            oledbDR.Close()
            oledbDR = Nothing

            Return decValue

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetRosterHourlyRate: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
    ''' <summary>
    ''' Groups tblPenaltyPeriod by rate and returns the row count of whichever group the reader
    ''' yields last; with rates 1, 1 and 1.5 that is 2 or 1, depending on group order. An empty
    ''' table returns 0.
    ''' </summary>
    Public Function fnGetPenaltyRateCount() As Integer

        Dim strSQL As String
        Dim intValue As Integer

        Try

            ' ** Get each distinct Penalty Rate from the database
            strSQL = "SELECT COUNT([PenaltyPeriodRate]) FROM [tblPenaltyPeriod] GROUP BY [PenaltyPeriodRate] "

            Dim oledbCMD As OleDb.OleDbCommand = New OleDb.OleDbCommand(strSQL, Me.OleDbConnection1)
            Dim oledbDR As OleDb.OleDbDataReader = oledbCMD.ExecuteReader
            oledbCMD.CommandText = strSQL
            While oledbDR.Read
                ' Each read overwrites the previous group's count.
                intValue = oledbDR.Item(0)
            End While

            oledbDR.Close()
            oledbDR = Nothing

            Return intValue

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetPenaltyRateCount: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
    ''' <summary>
    ''' Returns the row count of the last employee group read for the week from tblRosters, or 0
    ''' when the week has no rows; with one row per employee per week, as subBuildRosters writes,
    ''' that is 1.
    ''' </summary>
    Public Function fnGetEmployeeCount(ByVal intWeekNo) As Integer

        Dim strSQL As String
        Dim intValue As Integer

        Try

            ' ** Count the roster rows per employee for the week
            strSQL = "SELECT COUNT([EmployeeID]) FROM [tblRosters] WHERE [tblRosters].[WeekNo] = " & intWeekNo & " GROUP BY [tblRosters].[EmployeeID] "

            Dim oledbCMD As OleDb.OleDbCommand = New OleDb.OleDbCommand(strSQL, Me.OleDbConnection1)
            Dim oledbDR As OleDb.OleDbDataReader = oledbCMD.ExecuteReader
            oledbCMD.CommandText = strSQL
            ' Only the final group's count is kept.
            While oledbDR.Read
                intValue = oledbDR.Item(0)
            End While

            oledbDR.Close()
            oledbDR = Nothing

            Return intValue

        Catch myerror As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - fnGetEmployeeCount: " & myerror.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
End Class
