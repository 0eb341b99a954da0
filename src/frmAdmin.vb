Option Explicit On 

Partial Public Class Admin
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

    '****************************************************************************************
    '
    '   Purpose:    To provide routines for the maintenance of the various tables that hold  
    '               different types of data associated with the workplace.
    '
    '   Called by:  Various forms.
    '
    '   Data Access:
    '               (R) Read only
    '               (U) Insert/Delete/Update
    '   
    '****************************************************************************************

    '****************************************************************************************
    ' DEFINITION OF PRIVATE VARIABLES
    '****************************************************************************************

    ''' <summary>
    ''' This runs before a group row is removed, and blnKeepDeletedRow is how a refusal is signalled:
    ''' subKeepDeletedRow puts the row back. It has no Handles clause, so it acts only once it is
    ''' attached with AddHandler.
    ''' </summary>
    Private Sub dgEmploymentGroups_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        '****************************************************************************************
        '
        '   Called by:  This Form
        '   
        '   Purpose:    This routine checks that Employment Categories do not exist for the
        '               Employment Group that has been requested to be deleted.
        '   
        '   Inputs  :   None.
        '
        '   Returns :   None.
        '
        '   Access  (R) Read only
        '           (U) Insert/Delete/Update
        '
        '   Table(s): None
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Try

            '**************************************************************************************************
            'Get User Confirmation for the Delete
            '**************************************************************************************************
            If MessageBox.Show("Do you wish to delete this row?", "Delete Employment Group Type", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                blnKeepDeletedRow = True
                Exit Sub
            End If
            '**************************************************************************************************
            'Check that records do not exist that reference this record
            '**************************************************************************************************
            If fnEmploymentCategoryExists(CInt(e.Row(0))) Then
                MessageBox.Show("Employment Categories exist for this Employment Group. Cannot Delete.", "Delete Employment Group", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnKeepDeletedRow = True
                Exit Sub
            End If
            ' This marks that a confirmed delete is pending.
            blnIsDirty = True
        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - dgEmploymentGroups_RowDeleted: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This follows the same rules as the group delete: confirmation first, then a reference check,
    ''' with blnKeepDeletedRow as the refusal.
    ''' </summary>
    Private Sub dgEmploymentCategories_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        '****************************************************************************************
        '
        '   Called by:  This Form
        '   
        '   Purpose:    This routine checks that a Roster does not exist for the Category
        '               that has been requested to be deleted.
        '   
        '   Inputs  :   None.
        '
        '   Returns :   None.
        '
        '   Access  (R) Read only
        '           (U) Insert/Delete/Update
        '
        '   Table(s): None
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Try
            '**************************************************************************************************
            'Get User Confirmation for the Delete
            '**************************************************************************************************
            If MessageBox.Show("Do you wish to delete this row?", "Delete Employment Category", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                blnKeepDeletedRow = True
                ' RejectChanges also restores the row's original values, which undoes any edits
                ' made before the delete was attempted.
                e.Row.RejectChanges()
                Exit Sub
            End If
            '**************************************************************************************************
            'Check that records do not exist that reference this record
            '**************************************************************************************************
            If fnRosterExistsForCategory(CInt(e.Row(0))) Then
                MessageBox.Show("Roster exists for this Employment Category. Cannot Delete.", "Delete Employment Category", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnKeepDeletedRow = True
                Exit Sub
            End If
            blnIsDirty = True
        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - dgEmploymentCategories_RowDeleting: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This returns True when tblRoster holds any row with a non-null EmployeeID. On an exception
    ''' the message is shown and the function returns False.
    ''' </summary>
    Private Function fnRosterExists() As Boolean
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   None
        '
        '   Purpose:    This routine returns True if a Roster Exists.
        '   
        '   Inputs  :   None
        '
        '   Returns :   Boolean
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Try
            Dim sCMD As String
            Dim oCMD As System.Data.OleDb.OleDbCommand
            Dim oRDR As System.Data.OleDb.OleDbDataReader
            Dim blnExists As Boolean

            sCMD = "SELECT Count([EmployeeID]) FROM [tblRoster] "
            oCMD = New System.Data.OleDb.OleDbCommand(sCMD, OleDbConnection1)
            If oCMD.Connection.State = ConnectionState.Closed Then
                oCMD.Connection.Open()
            End If
            oRDR = oCMD.ExecuteReader()
            oCMD.CommandText = sCMD

            While oRDR.Read()
                If oRDR(0) > 0 Then
                    blnExists = True
                End If
            End While

            oRDR.Close()
            oRDR = Nothing
            Return blnExists
        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - fnRosterExists: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' This counts roster rows whose employee belongs to the given category. The inner join ignores
    ''' roster rows that have no matching employee. It returns False on an exception.
    ''' </summary>
    Private Function fnRosterExistsForCategory(ByVal intEmploymentCategoryID As Integer) As Boolean
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   None
        '
        '   Purpose:    This routine returns True if a Roster Exists for the Employee 
        '               Category.
        '   
        '   Inputs  :   None
        '
        '   Returns :   Boolean
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Try
            Dim sCMD As String
            Dim oCMD As System.Data.OleDb.OleDbCommand
            Dim oRDR As System.Data.OleDb.OleDbDataReader
            Dim blnExists As Boolean

            sCMD = "SELECT Count([tblEmployee].[EmployeeID]) FROM tblEmployee INNER JOIN tblRoster ON tblEmployee.EmployeeID = tblRoster.EmployeeID WHERE tblEmployee.EmploymentCategoryID = " & intEmploymentCategoryID
            oCMD = New System.Data.OleDb.OleDbCommand(sCMD, OleDbConnection1)
            If oCMD.Connection.State = ConnectionState.Closed Then
                oCMD.Connection.Open()
            End If
            oRDR = oCMD.ExecuteReader()
            oCMD.CommandText = sCMD

            While oRDR.Read()
                If oRDR(0) > 0 Then
                    blnExists = True
                End If
            End While

            oRDR.Close()
            oRDR = Nothing
            Return blnExists
        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - fnRosterExistsForCategory: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' This returns True when any tblEmploymentGroup row carries the given RosterTypeID, and False
    ''' on an exception.
    ''' </summary>
    Private Function fnEmploymentGroupExists(ByVal intRosterTypeID As Integer) As Boolean
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   None
        '
        '   Purpose:    This routine returns True if an Employment Group exists for the 
        '               Roster Type.
        '   
        '   Inputs  :   None
        '
        '   Returns :   Boolean
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Try
            Dim sCMD As String
            Dim oCMD As System.Data.OleDb.OleDbCommand
            Dim oRDR As System.Data.OleDb.OleDbDataReader
            Dim blnExists As Boolean

            sCMD = "SELECT Count([EmploymentGroupID]) FROM [tblEmploymentGroup] WHERE [tblEmploymentGroup].[RosterTypeID] = " & intRosterTypeID
            oCMD = New System.Data.OleDb.OleDbCommand(sCMD, OleDbConnection1)
            If oCMD.Connection.State = ConnectionState.Closed Then
                oCMD.Connection.Open()
            End If
            oRDR = oCMD.ExecuteReader()
            oCMD.CommandText = sCMD

            While oRDR.Read()
                If oRDR(0) > 0 Then
                    blnExists = True
                End If
            End While

            oRDR.Close()
            oRDR = Nothing
            Return blnExists
        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - fnEmpoymentGroupExists: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' This returns True when any tblEmployeeCategory row carries the given EmploymentGroupID.
    ''' dgEmploymentGroups_RowDeleting uses it to block deleting a group that still has categories.
    ''' On an exception it returns False, and that delete then goes ahead.
    ''' </summary>
    Private Function fnEmploymentCategoryExists(ByVal intEmploymentGroupID As Integer) As Boolean
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   None
        '
        '   Purpose:    This routine returns True if an Employment Category exists  
        '               Employment Group.
        '   
        '   Inputs  :   None
        '
        '   Returns :   Boolean
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Try
            Dim sCMD As String
            Dim oCMD As System.Data.OleDb.OleDbCommand
            Dim oRDR As System.Data.OleDb.OleDbDataReader
            Dim blnExists As Boolean

            sCMD = "SELECT Count([EmploymentCategoryID]) FROM [tblEmployeeCategory] WHERE [tblEmployeeCategory].[EmploymentGroupID] = " & intEmploymentGroupID
            oCMD = New System.Data.OleDb.OleDbCommand(sCMD, OleDbConnection1)
            If oCMD.Connection.State = ConnectionState.Closed Then
                oCMD.Connection.Open()
            End If
            oRDR = oCMD.ExecuteReader()
            oCMD.CommandText = sCMD

            While oRDR.Read()
                If oRDR(0) > 0 Then
                    blnExists = True
                End If
            End While

            oRDR.Close()
            oRDR = Nothing
            Return blnExists
        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - fnEmpoymentCategoryExists: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Sub btnInitialiseDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInitialiseDB.Click
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   none
        '
        '   Purpose:    This routine is intended to allow the user to initialise the database 
        '               prior to commencing use of the system for a workplace.
        '   
        '   Inputs  :   None
        '
        '   Returns :   Nothing
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Dim sCMD As String
        Dim oCMD As New System.Data.OleDb.OleDbCommand
        Dim trnInitialise As System.Data.OleDb.OleDbTransaction
        Try

            '
            'Get User Confirmation for the Initialise DB process.
            '**************************************************************************************************
            If MsgBox("You have requsted that the databse be initialised. This will delete all data from the database. Click 'OK' to confirm or 'Cancel' to ignore", _
               MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "Initialise Database") <> MsgBoxResult.Ok Then
                Exit Sub
            End If

            oCMD = OleDbConnection1.CreateCommand
            If oCMD.Connection.State = ConnectionState.Closed Then
                oCMD.Connection.Open()
            End If

            ' All the deletes and the flag reset share one transaction, so either every table is
            ' emptied or none is.
            trnInitialise = OleDbConnection1.BeginTransaction()
            oCMD.Transaction = trnInitialise
            oCMD.CommandType = CommandType.Text

            ' Tables are emptied children first. tblRoster and tblEmployeeAnnualLeave go before
            ' tblEmployee, tblEmployee before tblEmployeeCategory, categories before
            ' tblEmploymentGroup, and groups before tblRosterType. tblRoster joins on EmployeeID,
            ' tblEmployee carries EmploymentCategoryID, categories carry EmploymentGroupID and
            ' groups carry RosterTypeID. This order never leaves a row pointing at a deleted
            ' parent partway through, so any new table belongs at its place in the chain.
            sCMD = "DELETE * FROM tblRoster "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            sCMD = "DELETE * FROM tblEmployeeAnnualLeave "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            sCMD = "DELETE * FROM tblEmployee "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            sCMD = "DELETE * FROM tblEmployeeCategory "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            sCMD = "DELETE * FROM tblEmploymentGroup "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            sCMD = "DELETE * FROM tblRosterType "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            sCMD = "DELETE * FROM tblShiftHours "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            sCMD = "DELETE * FROM tblPenaltyPeriod "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            sCMD = "DELETE * FROM tblWeekNo "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            ' Clearing both flags lets Load Defaults run again. fnCheckDefaultsLoaded reads these
            ' columns and a second load is refused while they are True.
            sCMD = "UPDATE [tblWorkplace] SET [RetailDefaultsLoaded] = False, [BOHDefaultsLoaded] = False "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            oCMD = Nothing
            ' The commit comes before the datasets are refilled so that the refills read the
            ' emptied tables.
            trnInitialise.Commit()
            trnInitialise = Nothing


            subFillRosterTypeds()
            subFillEmploymentGroupsds()
            subFillEmploymentCategoriesds()
            subFillShiftHoursds()
            subFillPenaltyPeriodsds()
            subFillPublicHolidaysds()
            ' With no roster types, groups or categories left, the group and category grids and
            ' their entry controls are hidden.
            dgEmploymentGroups.Visible = False
            txtNewEmploymentGroup.Visible = False
            btnAddEmploymentGroup.Visible = False
            grpNewEmploymentGroup.Visible = False
            dgEmploymentCategories.Visible = False
            txtNewEmploymentCategory.Visible = False
            txtNewUnloadedRate.Visible = False
            txtNewLoadedRate.Visible = False
            txtNewOrder.Visible = False
            btnAddEmploymentCategory.Visible = False
            grpNewEmploymentCategory.Visible = False

            MessageBox.Show("The Database has been successfully initialised.", _
                            "Initialise Database", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch eAny As Exception
            ' Before the commit, this returns every table to its state before the button was pressed.
            If Not trnInitialise Is Nothing Then trnInitialise.Rollback()
            MessageBox.Show("A System Exception has occurred in routine - btnInitialiseDB_Click: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This clears only tblRoster and tblWeekNo. Employees, categories, groups, roster types and
    ''' the defaults flags are kept.
    ''' </summary>
    Private Sub btnDeleteRosters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRosters.Click
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   none
        '
        '   Purpose:    This routine is intended to allow the user to delete all of the existing 
        '               rosters. 
        '   
        '   Inputs  :   None
        '
        '   Returns :   Nothing
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Dim sCMD As String
        Dim oCMD As New System.Data.OleDb.OleDbCommand
        Dim trnDeleteRosters As System.Data.OleDb.OleDbTransaction
        Try

            '
            'Get User Confirmation for the Delete Rosters process.
            '**************************************************************************************************
            If MsgBox("You have requsted that all Rosters be deleted. Click 'OK' to confirm or 'Cancel' to ignore", _
               MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "Delete Rosters") <> MsgBoxResult.Ok Then
                Exit Sub
            End If

            oCMD = OleDbConnection1.CreateCommand
            If oCMD.Connection.State = ConnectionState.Closed Then
                oCMD.Connection.Open()
            End If

            trnDeleteRosters = OleDbConnection1.BeginTransaction()
            oCMD.Transaction = trnDeleteRosters
            oCMD.CommandType = CommandType.Text

            sCMD = "DELETE * FROM tblRoster "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            oCMD.ExecuteNonQuery()

            ' Week numbers are removed together with the rosters in the same transaction, so
            ' neither is left without the other.
            sCMD = "DELETE * FROM tblWeekNo "
            oCMD.CommandText = sCMD
            oCMD.ExecuteNonQuery()

            oCMD = Nothing
            trnDeleteRosters.Commit()

            MessageBox.Show("The Rosters have been successfully deleted.", _
                            "Delete Rosters", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch eAny As Exception
            trnDeleteRosters.Rollback()
            MessageBox.Show("A System Exception has occurred in routine - btnDeleteRosters_Click: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dtpRosterCommencement_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpRosterCommencement.ValueChanged
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Purpose:    This routine determines the day of the week for the date selected 
        '               and displays it as a text value in the Week Start Day Name textbox.
        '               The numeric equivalent of the day of the week is then written to
        '               the Week Start Day text box.
        '   
        '   Inputs  :   None
        '
        '   Returns :   Nothing
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Dim lngDayValueFromWeekday As Integer
        Try
            ' Weekday counts Sunday as 1 through Saturday as 7. This branch turns that into a
            ' Monday-based index, Monday = 1 through Sunday = 7, for the name lookup. For a
            ' Wednesday, Weekday gives 4 and the index is 3; for a Sunday it gives 1 and the index
            ' is 7.
            If Weekday(CDate(dtpRosterCommencement.Text)) = FirstDayOfWeek.Sunday Then
                lngDayValueFromWeekday = 7
            Else
                lngDayValueFromWeekday = Weekday(CDate(dtpRosterCommencement.Text)) - 1
            End If
            ' WeekdayName reads the index relative to FirstDayOfWeek.Monday, as the index above is
            ' Monday-based.
            txtWeekStartDayName.Text = WeekdayName(lngDayValueFromWeekday, False, FirstDayOfWeek.Monday)
            ' The stored value is a different index from the one used for the name. It is Weekday
            ' - 1, so Sunday = 0 and Monday = 1 through Saturday = 6. A Sunday start uses index 7
            ' for the name above but stores 0 here.
            txtWeekStartDay.Text = CStr(Weekday(CDate(dtpRosterCommencement.Text)) - 1)
        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - dtpRosterCommencement_ValueChanged: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnLoadDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadDefaults.Click
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   none
        '
        '   Purpose:    This routine is intended to allow the user to load the required 
        '               defaults to the database for the Retail and Back of House rosters.
        '   
        '   Inputs  :   None
        '
        '   Returns :   Nothing
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Try
            ' Retail is handled before Back of House. If Retail is already loaded the routine
            ' exits here, so a ticked Back of House box is not processed on that click.
            If chkLoadRetail.Checked Then
                If fnCheckDefaultsLoaded("Retail") Then
                    MessageBox.Show("The Retail Defaults have already been loaded.", "Load Retail Defaults", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    ' 1 and 2 are the RosterTypeID keys of the Retail and Back of House rows in
                    ' tblDefaultRosterType. Each call commits its own transaction, so Retail stays
                    ' loaded if the Back of House load then fails.
                    subLoadDefaults(1, "Retail")
                End If
            End If

            If chkLoadBackofHouse.Checked Then
                If fnCheckDefaultsLoaded("BOH") Then
                    MessageBox.Show("The Back of House Defaults have already been loaded.", "Load Back of House Defaults", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    subLoadDefaults(2, "BOH")
                End If
            End If

            ' The datasets are refilled only when at least one box is ticked. With neither ticked,
            ' the click does nothing.
            If chkLoadRetail.Checked Or chkLoadBackofHouse.Checked Then
                subFillRosterTypeds()
                subFillEmploymentGroupsds()
                subFillEmploymentCategoriesds()
                MessageBox.Show("The Defaults have been successfully loaded.", _
                                "Load Defaults", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - btnLoadDefaults_Click: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This returns the loaded flag for "Retail" or "BOH" from tblWorkplace, opening the connection
    ''' when it is closed. With several rows the last one read wins; with no rows, or on an
    ''' exception, it returns False.
    ''' </summary>
    Private Function fnCheckDefaultsLoaded(ByVal strDefaultType As String) As Boolean
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   none
        '
        '   Purpose:    This function is intended to determine whether or not defaults of a 
        '               specific type have already been loaded to the database.
        '   
        '   Inputs  :   strDefaultType, String
        '               Indicates the defaults that we're checking.
        '
        '   Returns :   Boolean
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Dim sCMD As String
        Dim oCMD As System.Data.OleDb.OleDbCommand
        Dim oRDR As System.Data.OleDb.OleDbDataReader
        Dim blnLoadedStat As Boolean

        Try
            Select Case strDefaultType
                Case "Retail"
                    sCMD = "SELECT [RetailDefaultsLoaded] FROM [tblWorkplace] "
                Case "BOH"
                    sCMD = "SELECT [BOHDefaultsLoaded] FROM [tblWorkplace] "
            End Select

            oCMD = New System.Data.OleDb.OleDbCommand(sCMD, OleDbConnection1)
            If oCMD.Connection.State = ConnectionState.Closed Then
                oCMD.Connection.Open()
            End If
            oRDR = oCMD.ExecuteReader()
            oCMD.CommandText = sCMD

            While oRDR.Read()
                blnLoadedStat = CBool(oRDR(0))
            End While

            oRDR.Close()
            oRDR = Nothing

            Return blnLoadedStat

        Catch eAny As Exception
            MessageBox.Show("A System Exception has occurred in routine - fnCheckDefaultsLoaded: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Sub subLoadDefaults(ByVal intRosterTypeID As Integer, ByVal strDefaultType As String)
        '****************************************************************************************
        '
        '   Called by:  This form
        '
        '   Calls to:   none
        '
        '   Purpose:    This routine is intended to load defaults from the default tables into the
        '               master tables for the workplace.
        '   
        '   Inputs  :   intRosterTypeID, Integer
        '               Indicates the Roster Type ID for which the defaults are to be loaded.
        '   
        '               strDefaultType, String
        '               Indicates the defaults which are to be loaded to the database 
        '               being loadded.
        '
        '   Returns :   Nothing
        '
        '   Modification History:
        '
        '   Date By     Reason
        '   
        '****************************************************************************************
        Dim dsGroups As New DataSet
        Dim intGroupID As Integer
        Dim x As Integer
        Dim sCMD As String
        Dim intNewRosterTypeID As Integer
        Dim intNewGroupID As Integer
        Dim trnDefaults As System.Data.OleDb.OleDbTransaction
        Try
            ' The command takes its connection from oledbDA's select command, but the transaction
            ' is begun on OleDbConnection1. Both must be the same connection, because OLE DB
            ' commands reject a transaction that belongs to another connection.
            oledbCMD = oledbDA.SelectCommand.Connection.CreateCommand

            If oledbCMD.Connection.State = ConnectionState.Closed Then
                oledbCMD.Connection.Open()
            End If

            trnDefaults = OleDbConnection1.BeginTransaction()
            oledbCMD.Transaction = trnDefaults


            'Populate the Roster Types Table
            '*******************************
            sCMD = "INSERT INTO [tblRosterType] ([RosterType]) SELECT [tblDefaultRosterType].[RosterType] FROM [tblDefaultRosterType] WHERE [tblDefaultRosterType].[RosterTypeID] = " & intRosterTypeID

            oledbCMD.CommandText = sCMD
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()

            ' @@IDENTITY returns the last AutoNumber created on this connection. It must run
            ' straight after the INSERT above and before any other insert. Inside the transaction
            ' it yields the new RosterTypeID even though nothing has been committed yet.
            oledbCMD.CommandText = "SELECT @@IDENTITY"
            intNewRosterTypeID = CInt(oledbCMD.ExecuteScalar)

            'Populate the Employment Groups table with the default Employment Groups Information
            '***********************************************************************************
            sCMD = "SELECT [tblDefaultEmploymentGroup].[EmploymentGroupID], [tblDefaultEmploymentGroup].[EmploymentGroup] FROM [tblDefaultEmploymentGroup] WHERE [tblDefaultEmploymentGroup].[RosterTypeID] = " & intRosterTypeID

            dsGroups = New DataSet
            oledbCMD.CommandText = sCMD
            oledbCMD.CommandType = CommandType.Text
            ' This replaces the adapter's SelectCommand with the transactional command. From here
            ' on, oledbDA fills through oledbCMD and whatever text that command last held.
            oledbDA.SelectCommand = oledbCMD
            oledbDA.Fill(dsGroups)

            ' With no default groups, the roster type inserted above is rolled back and the loaded
            ' flag stays False. The load can then be run again once the defaults exist.
            If dsGroups.Tables(0).Rows.Count = 0 Then
                trnDefaults.Rollback()
                MessageBox.Show("No Default Employment Groups Found - Terminating Process ", _
                                "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            For x = 0 To (dsGroups.Tables(0).Rows.Count - 1)
                intGroupID = CInt(dsGroups.Tables(0).Rows(x)(0))
                sCMD = "INSERT INTO [tblEmploymentGroup] ([EmploymentGroup], [RosterTypeID] ) VALUES (?, " & intNewRosterTypeID & ") "
                oledbCMD.CommandText = sCMD
                oledbCMD.CommandType = CommandType.Text
                ' OLE DB parameters are positional and are matched to each ? in order, so the name
                ' given is ignored. Clearing before and after keeps the shared command from
                ' carrying a parameter into the @@IDENTITY query or the category INSERT.
                oledbCMD.Parameters.Clear()
                oledbCMD.Parameters.AddWithValue("@EmploymentGroup", dsGroups.Tables(0).Rows(x)(1))
                oledbCMD.ExecuteNonQuery()
                oledbCMD.Parameters.Clear()

                ' The same rule as for the roster type applies here. The new EmploymentGroupID
                ' must be read before the category INSERT below creates further AutoNumbers.
                oledbCMD.CommandText = "SELECT @@IDENTITY"
                intNewGroupID = CInt(oledbCMD.ExecuteScalar)

                'Populate the employee categories table with the default categories information
                '******************************************************************************
                sCMD = "INSERT INTO [tblEmployeeCategory] ([EmploymentCategory], [UnloadedHourlyRate], [LoadedHourlyRate], [EmploymentGroupID], [Order]) SELECT [tblDefaultEmployeeCategory].[EmploymentCategory], [tblDefaultEmployeeCategory].[UnloadedHourlyRate],[tblDefaultEmployeeCategory].[LoadedHourlyRate], " & intNewGroupID & ", [tblDefaultEmployeeCategory].[Order] FROM [tblDefaultEmployeeCategory] WHERE [tblDefaultEmployeeCategory].[EmploymentGroupID] = " & intGroupID
                If oledbCMD.Connection.State = ConnectionState.Closed Then
                    oledbCMD.Connection.Open()
                End If
                oledbCMD.CommandText = sCMD
                oledbCMD.CommandType = CommandType.Text
                oledbCMD.ExecuteNonQuery()
            Next

            ' The loaded flag is set inside the same transaction as the copied rows, so the flag
            ' and the data commit or roll back together.
            Select Case strDefaultType
                Case "Retail"
                    sCMD = "UPDATE [tblWorkplace] SET [RetailDefaultsLoaded] = True "
                Case "BOH"
                    sCMD = "UPDATE [tblWorkplace] SET [BOHDefaultsLoaded] = True "
            End Select
            oledbCMD.CommandText = sCMD
            oledbCMD.CommandType = CommandType.Text
            oledbCMD.ExecuteNonQuery()

            trnDefaults.Commit()

        Catch eAny As Exception
            ' This undoes the roster type, groups, categories and flag written so far in this
            ' call.
            trnDefaults.Rollback()
            MessageBox.Show("A System Exception has occurred in routine - subLoadRetailDefaults: " & eAny.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgEmploymentCategories_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgEmploymentCategories.Navigate

    End Sub

    Private Sub dgEmploymentCategories_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgEmploymentCategories.CurrentCellChanged

    End Sub
End Class

#Region " Miscellaneous "
Public Interface IBrowser
    Sub FilterForm(Optional ByVal bStartup As Boolean = True)
End Interface

Public Delegate Sub ValidateDataEventHandler(ByVal sender As Object, ByVal e As SREventArgs)
#End Region
