' A Windows form that lists employees and lets the user narrow the list by name, roster type,
' employment group or category, open an employee's details, add one, or print the list. Each
' refresh goes through FilterForm: Filt, built with this form, supplies a condition, FilterForm
' wraps it in a fixed four-table join, fills a fresh DataSet through the shared adapter over
' OleDbConnection1, and hands the first table to UclvEmployees. Search_Load must give the adapter
' its command and connection before the first refresh. The radio buttons only swap which input
' control is visible and clear the others. Printing reruns the same query into its own DataSet for
' the report.
Imports System.Data.OleDb

''' <summary>
''' IBrowser is met by FilterForm, the refresh routine that Search_Load, cmdFilter and cmdClear all
''' call.
''' </summary>
Public Class Search
    Inherits System.Windows.Forms.Form
    Implements IBrowser

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Module Variables"
    ''' <summary>
    ''' FilterForm replaces this with a new DataSet on every run and sets it to Nothing after a
    ''' non-empty list fill, so it holds no rows between refreshes.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Filt is constructed with this form, and its GetFilter result is used by both FilterForm and
    ''' btnPrint_Click; the word WHERE is added by those callers, so the text it returns must be a
    ''' bare condition.
    ''' </summary>
    Dim Filt As New Filter(Me)
    ''' <summary>
    ''' Set to False once Search_Load's first FilterForm call returns, even if that call failed and
    ''' reported an error.
    ''' </summary>
    Private blnIsFirstTime As Boolean = True
    Dim oledbCMD As New OleDbCommand

    ''' <summary>
    ''' Shared by every FilterForm call; Search_Load creates its SelectCommand once, and each
    ''' refresh changes only the CommandText.
    ''' </summary>
    Dim oledbDA As New OleDbDataAdapter
#End Region


#Region "Implmentation Of IBrowser"

    Public Sub FilterForm(Optional ByVal bStartup As Boolean = True) Implements IBrowser.FilterForm
        cmdFilter.Focus()
        Dim bNullFilter As Boolean
        ' An empty string here means there are no criteria, so the query below returns every
        ' employee the joins keep.
        Dim strFilter As String = Filt.GetFilter(bNullFilter)
        Try
            If strFilter = "" Then
                ' The inner joins keep only employees whose category has a group and whose group
                ' has a roster type; anyone missing a link in that chain never appears. Age is
                ' whole years, the yyyymmdd of today less that of the birth date over 10000,
                ' truncated, so it goes up on the birthday itself. Status 1
                ' shows Unloaded, and every other value shows Loaded. Break is blank for 0 and Y
                ' for anything else.
                strFilter = "SELECT " & _
                                "[tblEmployee].[EmployeeID] As [ID], " & _
                                   "[tblEmployee].[Name] As [Name], " & _
                                   "[tblRosterType].[RosterType] As [Roster Type], " & _
                                   "[tblEmploymentGroup].[EmploymentGroup] As [Employment Group], " & _
                                   "[tblEmployeeCategory].[EmploymentCategory] as [Employment Category], " & _
                                   "iif([tblEmployee].[EmploymentStatusID] = 1, 'Unloaded', 'Loaded') As [Status], " & _
                                   "[tblEmployee].[DateofBirth] As [DOB], " & _
                                   "format(Int((Format(Date(), 'yyyymmdd') - Format([tblEmployee].[DateofBirth], 'yyyymmdd'))/10000), '#0') As [Age], " & _
                                   "[tblEmployee].[HourlyRate] As [Hourly Rate], " & _
                                   "IIf([tblEmployee].[EligibleforBreak] = 0, ' ', 'Y') As [Break] " & _
                               "FROM  ((tblRosterType " & _
                               "INNER JOIN tblEmploymentGroup ON tblRosterType.RosterTypeID = tblEmploymentGroup.RosterTypeID) " & _
                               "INNER JOIN tblEmployeeCategory ON tblEmploymentGroup.EmploymentGroupID = tblEmployeeCategory.EmploymentGroupID) " & _
                               "INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID "
            Else
                ' The filter text is placed after WHERE verbatim, so it has to refer to the
                ' bracketed table columns in this FROM clause; aliases such as [Roster Type] from
                ' the SELECT list are not visible in a WHERE clause.
                strFilter = "SELECT " & _
                            "[tblEmployee].[EmployeeID] As [ID], " & _
                               "[tblEmployee].[Name] As [Name], " & _
                               "[tblRosterType].[RosterType] As [Roster Type], " & _
                               "[tblEmploymentGroup].[EmploymentGroup] As [Employment Group], " & _
                               "[tblEmployeeCategory].[EmploymentCategory] as [Employment Category], " & _
                             "iif([tblEmployee].[EmploymentStatusID] = 1, 'Unloaded', 'Loaded') As [Status], " & _
                               "[tblEmployee].[DateofBirth] As [DOB], " & _
                               "format(Int((Format(Date(), 'yyyymmdd') - Format([tblEmployee].[DateofBirth], 'yyyymmdd'))/10000), '#0') As [Age], " & _
                               "[tblEmployee].[HourlyRate] As [Hourly Rate], " & _
                               "IIf([tblEmployee].[EligibleforBreak] = 0, ' ', 'Y') As [Break] " & _
                           "FROM  ((tblRosterType " & _
                               "INNER JOIN tblEmploymentGroup ON tblRosterType.RosterTypeID = tblEmploymentGroup.RosterTypeID) " & _
                            "INNER JOIN tblEmployeeCategory ON tblEmploymentGroup.EmploymentGroupID = tblEmployeeCategory.EmploymentGroupID) " & _
                         "INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID " & _
                         "WHERE " & strFilter
            End If

            'add the ORDER BY to the filter
            strFilter &= " ORDER BY [tblEmployee].[Name] "

            ' reset the data source and filter with the ds
            ds = Nothing
            ' A new DataSet is needed on each run because Fill into the old one would add the new
            ' rows to the previous table 0 instead of replacing them.
            ds = New DataSet

            If strFilter = "" Then Exit Sub

            ' open the connection
            If OleDbConnection1.State = ConnectionState.Closed Then
                ' Open is called only when the connection is closed, since opening one that is
                ' already open raises an exception; it is closed again straight after Fill,
                ' whoever opened it.
                OleDbConnection1.Open()
            End If

            ' Pass the Original SQL to the adapter command
            oledbDA.SelectCommand.CommandText = strFilter

            ' fill the da with the SQL
            oledbDA.Fill(ds)

            ' close the connection
            OleDbConnection1.Close()

            'fill the list with the filtered ds
            If ds.Tables(0).Rows.Count = 0 Then
                ' An empty result clears the list here rather than going through FillList, so the
                ' previous rows do not stay on screen.
                UclvEmployees.Items.Clear()
                Exit Sub
            End If
            ' OpenEmployeeDetailsForm parses SubItems(0) of the selected row as the employee ID,
            ' which matches ID being the first column of the SELECT above.
            UclvEmployees.FillList(ds.Tables(0), "", Nothing, Nothing, True, 2, 0)
            ds = Nothing

        Catch ex As System.Exception
            ' Any failure while building, opening or filling shows this message and leaves the
            ' list as it was, unless FillList itself failed partway.
            MsgBox("A System Exception has occurred in routine - FilterForm: " & ex.Message, MsgBoxStyle.Critical, "Error Detected")
        End Try
    End Sub

    ''' <summary>
    ''' Opens EmployeeDetail on the shared connection, with ID 0 for a new employee or the ID of the
    ''' first selected row, as an MDI child centred in the parent. Both callers that pass no
    ''' argument check for a selected or clicked row first.
    ''' </summary>
    Private Function OpenEmployeeDetailsForm(Optional ByVal AddNew As Boolean = False)

        Try
            Dim intemployeeId As Integer
            Dim EmployeeDetailsForm As New EmployeeDetail
            If AddNew = True Then
                EmployeeDetailsForm = New EmployeeDetail(Me.OleDbConnection1, 0)
            Else
                If UclvEmployees.SelectedItems.Count > 0 Then
                    ' Integer.Parse throws a FormatException on text that is not a whole number;
                    ' the Catch below turns that into a message.
                    intemployeeId = Integer.Parse(UclvEmployees.SelectedItems(0).SubItems(0).Text)
                    EmployeeDetailsForm = New EmployeeDetail(Me.OleDbConnection1, intemployeeId)
                End If
            End If
            EmployeeDetailsForm.MdiParent = Me.MdiParent
            EmployeeDetailsForm.Show()
            ' Left and Top are set after Show, centring the form in the parent; for a parent 1000
            ' wide and a form 600 wide, Left is (1000 - 600) / 2 = 200.
            EmployeeDetailsForm.Left = CInt((Me.MdiParent.Width - EmployeeDetailsForm.Width) / 2)
            EmployeeDetailsForm.Top = CInt((Me.MdiParent.Height - EmployeeDetailsForm.Height) / 2)

        Catch ex As System.Exception
            MsgBox("A System Exception has occurred in routine - OpenEmployeeDetailsForm: " & ex.Message, MsgBoxStyle.Critical, "Error Detected")
        End Try

    End Function

    ''' <summary>
    ''' Builds a name-only query that returns fewer columns than FilterForm and aliases the category
    ''' as [Employee Category]. It returns the SQL text and does not run it.
    ''' </summary>
    Private Function fnCreateCriteria()

        Try

            Dim strSQL As String
            Dim strCriteria As String

            ' Here the roster type is joined through tblEmployeeCategory.RosterTypeID, not through
            ' tblEmploymentGroup as in FilterForm, so the two queries can give a different Roster
            ' Type for the same employee.
            strSQL = "SELECT " & _
                          "[tblEmployee].[EmployeeID] As [ID], " & _
                             "[tblEmployee].[Name] As [Name], " & _
                             "[tblRosterType].[RosterType] As [Roster Type], " & _
                             "[tblEmploymentGroup].[EmploymentGroup] As [Employment Group], " & _
                             "[tblEmployeeCategory].[EmploymentCategory] as [Employee Category] " & _
                     "FROM [tblRosterType] " & _
                     "INNER JOIN ([tblEmploymentGroup] " & _
                     "INNER JOIN ([tblEmployeeCategory] " & _
                     "INNER JOIN [tblEmployee] ON [tblEmployeeCategory].[EmploymentCategoryID] = [tblEmployee].[EmploymentCategoryID]) " & _
                     "ON [tblEmploymentGroup].[EmploymentGroupID] = [tblEmployeeCategory].[EmploymentGroupID]) " & _
                     "ON [tblRosterType].[RosterTypeID] = [tblEmployeeCategory].[RosterTypeID] "

            ' With an empty name strCriteria stays Nothing, which concatenates as an empty string,
            ' so the SQL has no WHERE and only the ORDER BY is appended.
            If txtName.Data <> "" Then
                ' Single quotes are doubled so the name stays inside the SQL literal, for example
                ' a'b becomes a''b; the % on both sides matches the text anywhere in the name.
                strCriteria = " WHERE [tblEmployee].[Name] LIKE '%" & Replace(txtName.Data, "'", "''") & "%' "
            End If
            strSQL &= strCriteria & " ORDER BY [tblEmployee].[Name] "

            Return strSQL
        Catch ex As System.Exception
            MsgBox("A System Exception has occurred in routine - fnCreateCriteria: " & ex.Message, MsgBoxStyle.Critical, "Error Detected")
        End Try
    End Function

    ''' <summary>
    ''' Binds the three lookup combos to their tables, each sorted by its display text, with the
    ''' table's ID as the value and its name as the text shown.
    ''' </summary>
    Private Sub subFillCombos()
        Try
            Dim strSQL As String
            Dim tmpDS As DataSet

            strSQL = "SELECT RosterTypeID, RosterType FROM tblRosterType ORDER BY RosterType"
            tmpDS = New DataSet
            tmpDS = DBUtils.ReturnADatasetOLE(Me.OleDbConnection1, strSQL)

            ' Items are cleared before DataSource is set, since the Items collection cannot be
            ' changed while a DataSource is bound.
            cboRosterType.Items.Clear()
            cboRosterType.DataSource = tmpDS.Tables(0)
            cboRosterType.ValueMember = "RosterTypeID"
            cboRosterType.DisplayMember = "RosterType"

            strSQL = "SELECT EmploymentGroupID, EmploymentGroup FROM tblEmploymentGroup ORDER BY EmploymentGroup "
            tmpDS = New DataSet
            tmpDS = DBUtils.ReturnADatasetOLE(Me.OleDbConnection1, strSQL)

            cboEmploymentGroup.Items.Clear()
            cboEmploymentGroup.DataSource = tmpDS.Tables(0)
            cboEmploymentGroup.ValueMember = "EmploymentGroupID"
            cboEmploymentGroup.DisplayMember = "EmploymentGroup"

            strSQL = "SELECT EmploymentCategoryID, EmploymentCategory FROM tblEmployeeCategory ORDER BY EmploymentCategory "
            tmpDS = New DataSet
            tmpDS = DBUtils.ReturnADatasetOLE(Me.OleDbConnection1, strSQL)

            cboEmploymentCategory.Items.Clear()
            cboEmploymentCategory.DataSource = tmpDS.Tables(0)
            cboEmploymentCategory.ValueMember = "EmploymentCategoryID"
            cboEmploymentCategory.DisplayMember = "EmploymentCategory"
        Catch ex As System.Exception
            MsgBox("A System Exception has occurred in routine - subFillCombos: " & ex.Message, MsgBoxStyle.Critical, "Error Detected")
        End Try

    End Sub
#End Region

#Region "Form/Control Events"

    Private Sub Search_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This has to come before FilterForm, which writes CommandText on
            ' oledbDA.SelectCommand; without it that property is Nothing and the first refresh
            ' fails into FilterForm's Catch.
            oledbDA.SelectCommand = New OleDbCommand
            oledbDA.SelectCommand.Connection = OleDbConnection1

            FilterForm()
            blnIsFirstTime = False

            ' Setting Checked raises radName_CheckedChanged only if the value changes, so the
            ' visibility lines below also cover the case where radName was already checked.
            radName.Checked = True
            txtName.Visible = True
            cboRosterType.Visible = False
            cboEmploymentGroup.Visible = False
            cboEmploymentCategory.Visible = False

            ' FilterForm and subFillCombos each catch their own exceptions, so a failure in the
            ' list query does not stop the combos from loading, and the reverse.
            subFillCombos()
            txtName.Focus()


        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - Search_Load: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cmdFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilter.Click
        Try

            ' In name mode any highlighted text left in the hidden combos is cleared before the
            ' refresh, so FilterForm works from whatever Filt reads off the form.
            If radName.Checked Then
                cboRosterType.SelectedText = ""
                cboEmploymentGroup.SelectedText = ""
                cboEmploymentCategory.SelectedText = ""
            End If
            FilterForm()

        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - cmdFilter_Click: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to name mode with an empty name and refreshes the list. Setting
    ''' radName.Checked also raises radName_CheckedChanged if the value changes, which clears the
    ''' combo texts.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Try

            txtName.Data = ""
            radName.Checked = True
            radRosterType.Checked = False
            radEmploymentGroup.Checked = False
            radEmploymentCategory.Checked = False

            cboRosterType.Visible = False
            cboEmploymentGroup.Visible = False
            cboEmploymentCategory.Visible = False

            FilterForm()

        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - cmdClear_Click: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires when the button is unchecked as well as checked, so the work is done
    ''' only when it becomes checked. The other radio handlers below use the same guard.
    ''' </summary>
    Private Sub radName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radName.CheckedChanged
        Try
            If radName.Checked Then
                cboRosterType.Text = ""
                cboEmploymentGroup.Text = ""
                cboEmploymentCategory.Text = ""

                txtName.Visible = True
                cboRosterType.Visible = False
                cboEmploymentGroup.Visible = False
                cboEmploymentCategory.Visible = False

                txtName.Focus()
                txtName.Data = ""
            End If
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - radName_CheckedChanged: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to roster type mode: the name text and the group combo text are cleared, only
    ''' cboRosterType is shown, and its text is cleared after it takes focus.
    ''' </summary>
    Private Sub radRosterType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRosterType.CheckedChanged
        Try

            If radRosterType.Checked Then
                txtName.Data = ""
                cboEmploymentGroup.Text = ""

                txtName.Visible = False
                cboRosterType.Visible = True
                cboEmploymentGroup.Visible = False
                cboEmploymentCategory.Visible = False

                cboRosterType.Focus()
                cboRosterType.Text = ""
            End If

        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - radRosterType_CheckedChanged: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to employment group mode, clearing the name and the roster type text and showing
    ''' only cboEmploymentGroup.
    ''' </summary>
    Private Sub radEmploymentGroup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radEmploymentGroup.CheckedChanged
        Try
            If radEmploymentGroup.Checked Then
                txtName.Data = ""
                cboRosterType.Text = ""

                txtName.Visible = False
                cboRosterType.Visible = False
                cboEmploymentCategory.Visible = False
                cboEmploymentGroup.Visible = True

                cboEmploymentGroup.Focus()
                cboEmploymentGroup.Text = ""
            End If
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - radEmploymentGroup_CheckedChanged: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to employment category mode, clearing the name and the roster type text and showing
    ''' only cboEmploymentCategory.
    ''' </summary>
    Private Sub radEmploymentCategory_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radEmploymentCategory.CheckedChanged
        Try
            If radEmploymentCategory.Checked Then
                txtName.Data = ""
                cboRosterType.Text = ""

                txtName.Visible = False
                cboRosterType.Visible = False
                cboEmploymentGroup.Visible = False
                cboEmploymentCategory.Visible = True

                cboEmploymentCategory.Focus()
                cboEmploymentCategory.Text = ""
            End If
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - radEmploymentCategory_CheckedChanged: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnEmployeeDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmployeeDetails.Click
        Try
            ' OpenEmployeeDetailsForm reads the ID from the first selected row, so it is called
            ' only when at least one row is selected.
            If UclvEmployees.SelectedItems.Count > 0 Then
                OpenEmployeeDetailsForm()

            Else
                MsgBox("Please select an Employee from the list", MsgBoxStyle.Exclamation, "No Employee Selected")
            End If
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - btnEmployeeDetails_Click: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - btnClose_Click: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub UclvEmployees_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UclvEmployees.MouseDown
        Try
            ' A Clicks value of 2 marks the second press of a double-click. lvItem only decides
            ' whether that press landed on a row; OpenEmployeeDetailsForm still reads the ID from
            ' SelectedItems.
            If e.Clicks = 2 Then
                Dim lvItem As ListViewItem = UclvEmployees.GetItemAt(e.X, e.Y)
                If (Not lvItem Is Nothing) Then
                    OpenEmployeeDetailsForm()
                Else
                    Exit Sub
                End If
            End If
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - UclvEmployees_MouseDown: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Try
            ' True makes OpenEmployeeDetailsForm pass ID 0 to EmployeeDetail without looking at
            ' the list selection.
            OpenEmployeeDetailsForm(True)
        Catch ex As System.Exception
            MessageBox.Show("A System Exception has occurred in routine - btnNew_Click: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim oCmd As New OleDb.OleDbCommand
        ' This local ds hides the form-level field, so printing does not disturb the DataSet that
        ' FilterForm manages.
        Dim ds As New DataSet
        Dim dsAddress As New DataSet
        Dim da As New OleDb.OleDbDataAdapter
        Dim rptList As rptEmployeeList
        Try
            Utils.subHourglass(Me, True)

            Dim strSQL As String

            ' The same query as FilterForm is built from Filt's condition, so the printed list has
            ' the same columns, rows and order as the list on screen.
            strSQL = Filt.GetFilter(True)
            If strSQL = "" Then
                strSQL = "SELECT " & _
                             "[tblEmployee].[EmployeeID] As [ID], " & _
                                "[tblEmployee].[Name] As [Name], " & _
                                "[tblRosterType].[RosterType] As [Roster Type], " & _
                                "[tblEmploymentGroup].[EmploymentGroup] As [Employment Group], " & _
                                "[tblEmployeeCategory].[EmploymentCategory] as [Employment Category], " & _
                                "iif([tblEmployee].[EmploymentStatusID] = 1, 'Unloaded', 'Loaded') As [Status], " & _
                                "[tblEmployee].[DateofBirth] As [DOB], " & _
                                "format(Int((Format(Date(), 'yyyymmdd') - Format([tblEmployee].[DateofBirth], 'yyyymmdd'))/10000), '#0') As [Age], " & _
                                "[tblEmployee].[HourlyRate] As [Hourly Rate], " & _
                                "IIf([tblEmployee].[EligibleforBreak] = 0, ' ', 'Y') As [Break] " & _
                            "FROM  ((tblRosterType " & _
                            "INNER JOIN tblEmploymentGroup ON tblRosterType.RosterTypeID = tblEmploymentGroup.RosterTypeID) " & _
                        "INNER JOIN tblEmployeeCategory ON tblEmploymentGroup.EmploymentGroupID = tblEmployeeCategory.EmploymentGroupID) " & _
                        "INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID "
            Else
                strSQL = "SELECT " & _
                         "[tblEmployee].[EmployeeID] As [ID], " & _
                            "[tblEmployee].[Name] As [Name], " & _
                            "[tblRosterType].[RosterType] As [Roster Type], " & _
                            "[tblEmploymentGroup].[EmploymentGroup] As [Employment Group], " & _
                            "[tblEmployeeCategory].[EmploymentCategory] as [Employment Category], " & _
                        "iif([tblEmployee].[EmploymentStatusID] = 1, 'Unloaded', 'Loaded') As [Status], " & _
                            "[tblEmployee].[DateofBirth] As [DOB], " & _
                            "format(Int((Format(Date(), 'yyyymmdd') - Format([tblEmployee].[DateofBirth], 'yyyymmdd'))/10000), '#0') As [Age], " & _
                            "[tblEmployee].[HourlyRate] As [Hourly Rate], " & _
                            "IIf([tblEmployee].[EligibleforBreak] = 0, ' ', 'Y') As [Break] " & _
                        "FROM  ((tblRosterType " & _
                            "INNER JOIN tblEmploymentGroup ON tblRosterType.RosterTypeID = tblEmploymentGroup.RosterTypeID) " & _
                         "INNER JOIN tblEmployeeCategory ON tblEmploymentGroup.EmploymentGroupID = tblEmployeeCategory.EmploymentGroupID) " & _
                      "INNER JOIN tblEmployee ON tblEmployeeCategory.EmploymentCategoryID = tblEmployee.EmploymentCategoryID " & _
                      "WHERE " & strSQL

            End If
            'add the ORDER BY to the filter
            strSQL &= " ORDER BY [tblEmployee].[Name] "

            oCmd.CommandType = CommandType.Text
            oCmd.CommandText = strSQL

            oCmd.Connection = Me.OleDbConnection1
            da.SelectCommand = oCmd
            ' Fill opens a closed connection itself and closes it again afterwards; the check in
            ' Finally covers a connection that was already open.
            da.Fill(ds)

            ' When no rows come back, the message is shown and the whole Search form is closed,
            ' not just the print action.
            If ds.Tables(0).Rows.Count = 0 Then
                MsgBox("No data returned !")
                Me.Close()
                Exit Sub
            End If

            rptList = New rptEmployeeList
            rptList = New rptEmployeeList
            ' The report is bound to the freshly filled DataSet, attached to crvReport and sent to
            ' print from that viewer.
            rptList.SetDataSource(ds)
            Me.crvReport.ReportSource = rptList
            Me.crvReport.PrintReport()

        Catch ex As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnPrint_Click: " & ex.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Finally runs on every exit path, including the Exit Sub above, so the subHourglass
            ' state set at the start is always switched back off.
            Utils.subHourglass(Me, False)
            If oCmd.Connection.State = ConnectionState.Open Then oCmd.Connection.Close()
        End Try
    End Sub
#End Region

End Class
