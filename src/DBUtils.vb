Imports System.Data.SqlClient
Imports System.Data.OleDb
''' <summary>
''' Shared helpers for running queries over SqlClient or OleDb connections that the caller supplies.
''' The lookup and count methods return the first cell of the result. The Run methods return 0 on
''' success and 9 after a caught error. Most methods report a caught error only through a message
''' box, except where they rethrow.
''' </summary>
Public Class DBUtils

    ''' <summary>
    ''' Queries the GetServerDate object and returns the first cell of the first row as text, or ""
    ''' when it yields no rows. Fill opens a closed connection and closes it again, so the
    ''' connection's state is left as it was found. After a caught error no value is assigned, so
    ''' the String result stays Nothing.
    ''' </summary>
    Public Shared Function GetServerDate(ByVal cCon As SqlConnection) As String
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            cCom = cCon.CreateCommand
            ' Prepare SQL and command
            cCom.CommandText = "SELECT ServerDate FROM GetServerDate"
            cCom.CommandType = CommandType.Text

            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            If dsDS.Tables(0).Rows.Count = 0 Then
                GetServerDate = ""
            Else
                GetServerDate = dsDS.Tables(0).Rows(0).Item(0).ToString
            End If
        Catch ex As Exception
            MsgBox("Get Parameter Error : " + ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Counts rows with SQL built by concatenation. For example, sTable "Orders", sCriteria "Qty
    ''' &gt; 5" and sFieldName "" give "SELECT Count(*) FROM Orders WHERE Qty &gt; 5". Setting
    ''' sFieldName to "CustId" gives Count(CustId), which counts only non-null values of that
    ''' column. sCriteria is inserted verbatim after WHERE, so it must be valid SQL for the target
    ''' server.
    ''' </summary>
    Public Shared Function SCountSQLConn(ByVal cCon As SqlConnection, ByVal sTable As String, Optional ByVal sCriteria As String = "", Optional ByVal sFieldName As String = "") As Integer
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            Dim sSQL As String = "SELECT " & IIf(sFieldName <> "", "Count(" + sFieldName + ")", "Count(*)") & " FROM " & sTable & IIf(sCriteria <> "", " WHERE " + sCriteria, "")
            ' This first command only carries cCon so that CreateCommand can be called through it.
            ' The adapter's SelectCommand is replaced by cCom before Fill runs.
            cAdp.SelectCommand = New SqlCommand
            cAdp.SelectCommand.Connection = cCon
            cCom = cAdp.SelectCommand.Connection.CreateCommand
            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text
            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            ' An aggregate COUNT with no GROUP BY returns exactly one row, so the row taken in the
            ' Else branch is the normal path.
            If dsDS.Tables(0).Rows.Count = 0 Then
                SCountSQLConn = CInt("")
            Else
                ' The count travels as text and is converted back. For example, a cell holding 42
                ' becomes "42" and then the Integer 42.
                SCountSQLConn = CInt(dsDS.Tables(0).Rows(0).Item(0).ToString)
            End If
        Catch ex As Exception
            MsgBox("SCount Error : " + ex.Message)
        Finally
            ' The connection is closed whether or not the caller opened it, so a caller holding it
            ' open finds it closed afterwards.
            cCom.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' OleDb counterpart of SCountSQLConn. It builds the same SQL text, which the OleDb provider's
    ''' SQL dialect must accept, and it also closes the connection when done.
    ''' </summary>
    Public Shared Function SCountOleConn(ByVal cCon As OleDbConnection, ByVal sTable As String, Optional ByVal sCriteria As String = "", Optional ByVal sFieldName As String = "") As Integer
        Dim dsDS As New DataSet
        Dim cCom As New OleDbCommand
        Dim cAdp As New OleDbDataAdapter
        Try
            Dim sSQL As String = "SELECT " & IIf(sFieldName <> "", "Count(" + sFieldName + ")", "Count(*)") & " FROM " & sTable & IIf(sCriteria <> "", " WHERE " + sCriteria, "")
            cAdp.SelectCommand = New OleDbCommand
            cAdp.SelectCommand.Connection = cCon
            cCom = cAdp.SelectCommand.Connection.CreateCommand
            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text
            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            If dsDS.Tables(0).Rows.Count = 0 Then
                SCountOleConn = CInt("")
            Else
                SCountOleConn = CInt(dsDS.Tables(0).Rows(0).Item(0).ToString)
            End If
        Catch ex As Exception
            MsgBox("SCount Error : " + ex.Message)
        Finally
            cCom.Connection.Close()
        End Try
    End Function
    Public Shared Function SMax(ByVal cCon As SqlConnection, ByVal sFieldName As String, ByVal sTable As String, Optional ByVal sCriteria As String = "") As String
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            Dim sSQL As String = "SELECT MAX(" + sFieldName + ") FROM " + sTable & IIf(sCriteria <> "", " WHERE " + sCriteria, "")
            cCom = cCon.CreateCommand
            ' Prepare SQL and command
            cCom.CommandText = "SLookup"
            cCom.CommandType = CommandType.StoredProcedure
            cCom.Parameters.Add(New SqlParameter("@SQL", sSQL))


            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            If dsDS.Tables(0).Rows.Count = 0 Then
                SMax = ""
            Else
                SMax = dsDS.Tables(0).Rows(0).Item(0).ToString
            End If
        Catch ex As Exception
            MsgBox("SMax Error : " + ex.Message)
        Finally
            cCom.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns only the first column of the first row; any further rows are ignored. No rows gives
    ''' "". A NULL cell also gives "", because DBNull.ToString returns an empty string. The
    ''' connection is closed afterwards.
    ''' </summary>
    Public Shared Function SLookupSQLConn(ByVal cCon As SqlConnection, ByVal sFieldName As String, ByVal sTable As String, Optional ByVal sCriteria As String = "") As String
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            Dim sSQL As String = "SELECT " + sFieldName + " FROM " + sTable & IIf(sCriteria <> "", " WHERE " + sCriteria, "")
            cAdp.SelectCommand = New SqlCommand
            cAdp.SelectCommand.Connection = cCon
            cCom = cAdp.SelectCommand.Connection.CreateCommand


            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text

            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            If dsDS.Tables(0).Rows.Count = 0 Then
                SLookupSQLConn = ""
            Else
                SLookupSQLConn = dsDS.Tables(0).Rows(0).Item(0).ToString
            End If
        Catch ex As Exception
            MsgBox("SLookup Error : " + ex.Message)
        Finally
            cCom.Connection.Close()
        End Try
    End Function


    ''' <summary>
    ''' Lookup for use inside a caller's transaction. Besides the transaction, it differs from
    ''' SLookupSQLConn in rethrowing errors and in how it treats the connection afterwards.
    ''' </summary>
    Public Shared Function SLookupSQLConnwithTran(ByVal cCon As SqlConnection, ByVal cTran As SqlTransaction, ByVal sFieldName As String, ByVal sTable As String, Optional ByVal sCriteria As String = "") As String
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            Dim sSQL As String = "SELECT " + sFieldName + " FROM " + sTable & IIf(sCriteria <> "", " WHERE " + sCriteria, "")
            cAdp.SelectCommand = New SqlCommand
            cAdp.SelectCommand.Connection = cCon
            cCom = cAdp.SelectCommand.Connection.CreateCommand
            ' SqlClient refuses to run a command on a connection that has a pending local
            ' transaction unless the command is enlisted in it.
            cCom.Transaction = cTran


            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text

            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            If dsDS.Tables(0).Rows.Count = 0 Then
                SLookupSQLConnwithTran = ""
            Else
                SLookupSQLConnwithTran = dsDS.Tables(0).Rows(0).Item(0).ToString
            End If
        Catch ex As Exception
            ' After the message box, the exception is rethrown, so the caller still sees the
            ' failure and can decide whether to roll back.
            MsgBox("SLookup Error : " + ex.Message)
            Throw
        Finally
            ' Closing a connection rolls back its pending transaction, so the connection is closed
            ' only when no transaction was passed.
            If cTran Is Nothing Then cCom.Connection.Close()
        End Try
    End Function
    ''' <summary>
    ''' OleDb counterpart of SLookupSQLConn, with the same first-cell and empty-result rules. The
    ''' connection is closed when done.
    ''' </summary>
    Public Shared Function SLookupOleConn(ByVal cCon As OleDbConnection, ByVal sFieldName As String, ByVal sTable As String, Optional ByVal sCriteria As String = "") As String
        Dim dsDS As New DataSet
        Dim cCom As New OleDbCommand
        Dim cAdp As New OleDbDataAdapter
        Try
            Dim sSQL As String = "SELECT " + sFieldName + " FROM " + sTable & IIf(sCriteria <> "", " WHERE " + sCriteria, "")
            cAdp.SelectCommand = New OleDbCommand
            cAdp.SelectCommand.Connection = cCon
            cCom = cAdp.SelectCommand.Connection.CreateCommand

            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text

            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            If dsDS.Tables(0).Rows.Count = 0 Then
                SLookupOleConn = ""
            Else
                SLookupOleConn = dsDS.Tables(0).Rows(0).Item(0).ToString
            End If
        Catch ex As Exception
            MsgBox("SLookup Error : " + ex.Message)
        Finally
            cCom.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Opens the connection if needed and calls the TestServerAgentJobRunning procedure with the
    ''' job name. It returns the procedure's first cell as an Integer. Any failure, including an
    ''' empty result where Rows(0) does not exist, is caught and returns 9.
    ''' </summary>
    Public Shared Function TestServerAgentJobRunning(ByVal cCon As SqlConnection, ByVal sJobName As String) As Integer
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            cCom = cCon.CreateCommand
            If cCom.Connection.State = ConnectionState.Closed Then cCom.Connection.Open()
            ' CommandTimeout is in seconds, so 1200 allows 20 minutes.
            cCom.CommandTimeout = 1200
            ' Prepare SQL and command
            cCom.CommandText = "TestServerAgentJobRunning"
            cCom.CommandType = CommandType.StoredProcedure
            cCom.Parameters.Add(New SqlParameter("@JobName", sJobName))

            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            TestServerAgentJobRunning = CInt(dsDS.Tables(0).Rows(0).Item(0).ToString)
        Catch ex As Exception
            MsgBox("RunEnterPriseJob Error : " + ex.Message)
            TestServerAgentJobRunning = 9
        Finally
            cCom.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Calls the RunServerAgentJob procedure with the job name. With no As clause the result is an
    ''' Object: 0 once ExecuteNonQuery returns without error, and 9 after a caught error. The
    ''' connection is closed in every case.
    ''' </summary>
    Public Shared Function RunEnterPriseJob(ByVal cCon As SqlConnection, ByVal sJobName As String)
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            cCom = cCon.CreateCommand
            If cCom.Connection.State = ConnectionState.Closed Then cCom.Connection.Open()
            cCom.CommandTimeout = 1200
            ' Prepare SQL and command
            cCom.CommandText = "RunServerAgentJob"
            cCom.CommandType = CommandType.StoredProcedure
            cCom.Parameters.Add(New SqlParameter("@JobName", sJobName))

            ' Run SQL
            cCom.ExecuteNonQuery()
            RunEnterPriseJob = 0
        Catch ex As Exception
            MsgBox("RunEnterPriseJob Error : " + ex.Message)
            RunEnterPriseJob = 9
        Finally
            cCom.Connection.Close()
        End Try
    End Function
    Public Shared Function RunAPackage(ByVal cCon As SqlConnection, ByVal sPackage As String) As Integer
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            cCom = cCon.CreateCommand
            If cCom.Connection.State = ConnectionState.Closed Then cCom.Connection.Open()
            cCom.CommandTimeout = 1200
            ' Prepare SQL and command
            cCom.CommandText = "RunDTSPackage"
            cCom.CommandType = CommandType.StoredProcedure
            cCom.Parameters.Add(New SqlParameter("@JobName", sPackage))

            ' Run SQL
            cCom.ExecuteNonQuery()
            RunAPackage = 0
        Catch ex As Exception
            MsgBox("RunAPackage Error : " + ex.Message)
            RunAPackage = 9
        Finally
            cCom.Connection.Close()
        End Try
    End Function


    ''' <summary>
    ''' Runs arbitrary SQL text and returns the filled DataSet, which holds one table per result
    ''' set. The connection is opened if closed, and nothing here closes it, so it stays open for
    ''' the caller. After a caught error the result stays Nothing.
    ''' </summary>
    Public Shared Function ReturnADataset(ByVal cCon As SqlConnection, ByVal sSQL As String) As DataSet
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            ' Make sure connection open
            cCom = cCon.CreateCommand
            If cCom.Connection.State = ConnectionState.Closed Then cCom.Connection.Open()
            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text

            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            ReturnADataset = dsDS
        Catch ex As Exception
            MsgBox("Return A Dataset Error : " + ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' OleDb counterpart of ReturnADataset that closes the connection in Finally. The returned
    ''' DataSet is disconnected, so it stays readable after the close.
    ''' </summary>
    Public Shared Function ReturnADatasetOLE(ByVal cCon As OleDbConnection, ByVal sSQL As String) As DataSet
        Dim dsDS As New DataSet
        Dim cCom As New OleDbCommand
        Dim cAdp As New OleDbDataAdapter
        Try
            ' Make sure connection open
            cCom = cCon.CreateCommand
            If cCom.Connection.State = ConnectionState.Closed Then cCom.Connection.Open()
            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text

            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            ReturnADatasetOLE = dsDS
        Catch ex As Exception
            MsgBox("Return A Dataset Error : " + ex.Message)
        Finally
            cCom.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Executes a statement that returns no rows; the affected-row count from ExecuteNonQuery is
    ''' discarded. The result is an Object: 0 on success, 9 after a caught error. The connection is
    ''' always closed afterwards.
    ''' </summary>
    Public Shared Function RunSQL(ByVal cCon As SqlConnection, ByVal sSQL As String)
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            ' Make sure connection open
            cCom = cCon.CreateCommand
            If cCom.Connection.State = ConnectionState.Closed Then cCom.Connection.Open()
            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text

            ' Run SQL
            cCom.ExecuteNonQuery()
            RunSQL = 0
        Catch ex As Exception
            MsgBox("Run SQL Error : " + ex.Message)
            RunSQL = 9
        Finally
            cCom.Connection.Close()
        End Try
    End Function
    ''' <summary>
    ''' OleDb counterpart of RunSQL, with the same 0/9 results and the same closing of the
    ''' connection.
    ''' </summary>
    Public Shared Function RunOLESQL(ByVal cCon As OleDbConnection, ByVal sSQL As String)
        Dim cCom As New OleDbCommand
        Dim cAdp As New OleDbDataAdapter
        Try
            ' Make sure connection open
            cCom = cCon.CreateCommand
            If cCom.Connection.State = ConnectionState.Closed Then cCom.Connection.Open()
            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text

            ' Run SQL
            cCom.ExecuteNonQuery()
            RunOLESQL = 0
        Catch ex As Exception
            MsgBox("Run SQL Error : " + ex.Message)
            RunOLESQL = 9
        Finally
            cCom.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Turns a SqlException into user-facing text. Error number 2627 gets the duplicate-row
    ''' message; every other number passes the server's own message through unchanged.
    ''' </summary>
    Public Shared Function TranslateErrorMessage(ByVal eError As SqlException) As String
        Select Case eError.Number
            Case 2627
                Return "You are trying to insert a duplicate row"
            Case Else
                Return eError.Message
        End Select
    End Function

    ''' <summary>
    ''' Executes a statement inside the caller's transaction. There is no Try block, so any
    ''' exception reaches the caller. The connection is never closed here, which keeps the
    ''' transaction alive for later statements. No return value is assigned.
    ''' </summary>
    Public Shared Function RunSQLTransaction(ByVal cCon As SqlConnection, ByVal sSQL As String, ByVal myTransaction As SqlTransaction)
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter

        ' Make sure connection open
        cCom = cCon.CreateCommand
        ' With a pending transaction the connection is already open, so the open only takes effect
        ' when no transaction is in use.
        If cCom.Connection.State = ConnectionState.Closed Then cCom.Connection.Open()
        ' Prepare SQL and command
        cCom.CommandText = sSQL
        cCom.CommandType = CommandType.Text
        cCom.Transaction = myTransaction
        ' Run SQL
        cCom.ExecuteNonQuery()
    End Function

    ''' <summary>
    ''' Transaction-aware lookup with no error handling. Exceptions propagate to the caller, and the
    ''' connection is left open because Fill does not close a connection it did not open. The result
    ''' follows the same first-cell rules as SLookupSQLConn: "" for no rows or a NULL cell.
    ''' </summary>
    Public Shared Function SLookupSQLConnTransaction(ByVal cCon As SqlConnection, ByVal sFieldName As String, ByVal sTable As String, ByVal myTransaction As SqlTransaction, Optional ByVal sCriteria As String = "") As String
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Dim sSQL As String = "SELECT " + sFieldName + " FROM " + sTable & IIf(sCriteria <> "", " WHERE " + sCriteria, "")
        cAdp.SelectCommand = New SqlCommand
        cAdp.SelectCommand.Connection = cCon
        cCom = cAdp.SelectCommand.Connection.CreateCommand
        ' Prepare SQL and command
        cCom.CommandText = sSQL
        cCom.CommandType = CommandType.Text
        ' Enlisting in myTransaction is required for the command to run on a connection that holds
        ' a pending transaction.
        cCom.Transaction = myTransaction
        ' Run SQL and load into dataset
        cAdp.SelectCommand = cCom
        cAdp.Fill(dsDS)
        If dsDS.Tables(0).Rows.Count = 0 Then
            SLookupSQLConnTransaction = ""
        Else
            SLookupSQLConnTransaction = dsDS.Tables(0).Rows(0).Item(0).ToString
        End If
    End Function

    ''' <summary>
    ''' Transaction-aware count. It shows the error, then rethrows so the caller can roll back. Its
    ''' empty Finally leaves the connection open so the transaction survives.
    ''' </summary>
    Public Shared Function SCountSQLConnTransaction(ByVal cCon As SqlConnection, ByVal sTable As String, ByVal myTransaction As SqlTransaction, Optional ByVal sCriteria As String = "", Optional ByVal sFieldName As String = "") As Integer
        Dim dsDS As New DataSet
        Dim cCom As New SqlCommand
        Dim cAdp As New SqlDataAdapter
        Try
            Dim sSQL As String = "SELECT " & IIf(sFieldName <> "", "Count(" + sFieldName + ")", "Count(*)") & " FROM " & sTable & IIf(sCriteria <> "", " WHERE " + sCriteria, "")
            cAdp.SelectCommand = New SqlCommand
            cAdp.SelectCommand.Connection = cCon
            cCom = cAdp.SelectCommand.Connection.CreateCommand
            ' Prepare SQL and command
            cCom.CommandText = sSQL
            cCom.CommandType = CommandType.Text
            ' Without this enlistment SqlClient rejects the command while the transaction is
            ' pending.
            cCom.Transaction = myTransaction
            ' Run SQL and load into dataset
            cAdp.SelectCommand = cCom
            cAdp.Fill(dsDS)
            If dsDS.Tables(0).Rows.Count = 0 Then
                SCountSQLConnTransaction = CInt("")
            Else
                ' Same text-to-Integer conversion as SCountSQLConn: a count of 7 comes back as "7"
                ' and then 7.
                SCountSQLConnTransaction = CInt(dsDS.Tables(0).Rows(0).Item(0).ToString)
            End If
        Catch ex As Exception
            MsgBox("SCount Error : " + ex.Message)
            Throw
        Finally
        End Try
    End Function

End Class
