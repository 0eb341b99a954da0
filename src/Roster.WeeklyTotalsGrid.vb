Partial Public Class Roster
    Inherits System.Windows.Forms.Form

    '#### DATA ACCESS ROUTINES SECTION

    '#### roster variables
    'main data access

    '#### grid constants
    'weekly totals based on Single value list structure (weekly only right now but may expand?)

    '##### current roster type
    'display settings
    'table settings

    '##### labour colour settings

    Private Sub subPopulateWeeklyTotalsGrid()
        'routine sets the WEEKLY TOTALS DataGrid
        'pass: nil   return: nil

        'variables
        Dim tsRosterTotals As New DataGridTableStyle
        Dim colRoster As New DataGridTextBoxColumn
        Dim colTotalTime As New DataGridTextBoxColumn
        Dim colTotalCost As New DataGridTextBoxColumn

        Try
            With dgWeeklyTotals 'define the dataGrid
                .Width = 291   'doesn't work with manual XP (5.1) style properties

                .DataSource = dvWeeklyTotals
                .BackgroundColor = Color.BlanchedAlmond
                .BackColor = Color.White
                .CaptionBackColor = constRERed
                .CaptionForeColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                ' Adding a second style with the same MappingName throws. Clearing first lets this
                ' routine run again, for example after the seeker.
                .TableStyles.Clear() 'this forces the column data binding to re-bind if called from the seeker
            End With

            With tsRosterTotals                 'define form labels for the dataGrid
                ' The style only applies when MappingName equals the bound table's name, so
                ' dvWeeklyTotals must be set before this runs. If it is Nothing, the error is
                ' caught and shown in the message box below.
                .MappingName = dvWeeklyTotals.Table.TableName
                .BackColor = Color.White
                .GridLineColor = constREOrange
                .HeaderBackColor = constREOrange
                .HeaderForeColor = Color.Black
                .AlternatingBackColor = Color.Bisque

                .RowHeaderWidth = 15
            End With

            ' Each column's MappingName must match a column in the weekly totals table, or that
            ' column is not shown.
            With colRoster                      'define columns
                .MappingName = "RosterType"
                .HeaderText = "Roster"
                .Width = 150
                .ReadOnly = True
            End With

            With colTotalTime                      'define columns
                .MappingName = "WeeklyTotalTime"
                .HeaderText = "Time"
                .Width = 60
                .ReadOnly = True
                .Alignment = HorizontalAlignment.Center
            End With

            With colTotalCost                      'define columns
                .MappingName = "WeeklyTotalCost"
                .HeaderText = "Cost"
                .Width = 60
                .ReadOnly = True
                ' "c" formats the cost as currency in the current culture.
                .Format = "c"
                .Alignment = HorizontalAlignment.Center
            End With

            'add the columns to the grid
            tsRosterTotals.GridColumnStyles.AddRange(New DataGridColumnStyle() {colRoster, colTotalTime, colTotalCost})
            dgWeeklyTotals.TableStyles.Add(tsRosterTotals)
        Catch objException As Exception
            System.Windows.Forms.MessageBox.Show("A System Exception has occurred in routine - subPopulateWeeklyTotalsGrid: " & objException.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Pending changes are applied while the form still exists, before Close tears it down.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        'apply any uncommitted changes when the user logs off to avoid lost work
        subApplyChanges()

        'exit app
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the time part of dtTime reaches the query, as 24-hour invariant text wrapped in the
    ''' # delimiters Access uses for date/time literals.
    ''' </summary>
    Public Shared Function fnFormatTime(ByVal dtTime As Date) As String
        'routine returns the given time formatted for an Access statement, within pound signs
        'pass: roster time   return: formatted time

        'variable
        Dim strFormattedTime As String  'roster time formatted for query with pound signs

        'get the roster's time and place within pound signs for query
        strFormattedTime = "#" & dtTime.ToString("HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"

        Return strFormattedTime

    End Function

    Public Function fnGetRosterTypeID(ByVal strRosterType As String) As Integer
        'routine returns the matching RosterTypeID from the tblRosterType given strRosterType string
        'pass: roster type string   return: roster type ID or 0 on failure

        'variable
        Dim ds As New DataSet
        Dim strSQL As String

        Try
            ' OLE DB matches "?" placeholders by position, not by the parameter name.
            strSQL = "SELECT RosterTypeID FROM tblRosterType WHERE RosterType = ?"
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand
            oledbCMD.CommandText = strSQL
            oledbCMD.CommandType = CommandType.Text
            ' A Nothing argument becomes an empty string, so the parameter always has a value.
            If strRosterType Is Nothing Then strRosterType = ""
            oledbCMD.Parameters.Add("@RosterType", OleDb.OleDbType.VarWChar).Value = strRosterType
            ' This replaces the shared adapter's SelectCommand, so any later Fill on oledbDA runs
            ' this lookup until the command is set again.
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(ds)

            'test for valid return
            If ds.Tables(0).Rows.Count = 0 Then
                ' No match leaves the default return value, 0. A caught exception also returns 0,
                ' after the message box.
                Exit Function
            Else
                ' The first column of the first matching row is converted to Integer on return.
                Return ds.Tables(0).Rows(0).Item(0)
            End If

        Catch objException As Exception
            System.Windows.Forms.MessageBox.Show("A System Exception has occurred in routine - fnGetRosterTypeID: " & objException.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    Private Sub tvRosterTypes_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvRosterTypes.AfterSelect
        'routine shows the selected roster type's roster information
        'pass: e.Node.Text (roster type)   return: nil

        Try
            'show data access starting
            Utils.subHourglass(Me, True)

            ' The root node is the only one skipped, so every other node's text is taken as a
            ' roster type.
            If e.Node.Text <> "Roster Types" Then 'skip if Roster Types button is selected

                'decision: this works though I wish I was doing this off of a rostertypeID value
                'as opposed to the description which may change later
                'but will go with this for now...as the other is over-engineering...

                'retrieve the actual data access string for the selected roster type
                'change the current roster
                'decision: could use a separate variable but simply overwrite for now

                'set the current roster type and ID
                strCurrentRosterType = e.Node.Text
                ' Set before the grid and totals are rebuilt. It is 0 when the text has no row in
                ' tblRosterType.
                intCurrentRosterTypeID = fnGetRosterTypeID(e.Node.Text)

                'set the grid heading
                subSetGridHeadings()

                'populate the grid itself
                subPopulateGrid()

                'reset and then rebuild the totalling objects
                subResetTotals()

                'build and position the weekly totals
                subBuildWeeklyTotals()
                subPositionTotals()
            End If

            'hide data access starting
            Utils.subHourglass(Me, False)
        Catch objException As Exception
            Utils.subHourglass(Me, False)
            System.Windows.Forms.MessageBox.Show("A System Exception has occurred in routine - tvRosterTypes_AfterSelect: " & objException.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
