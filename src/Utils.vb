Public Class Utils

    ''' <summary>
    ''' Milliseconds since the system started, as a 32-bit Integer; Pause uses it as its clock by
    ''' comparing two readings.
    ''' </summary>
    Public Declare Function GetTickCount Lib "kernel32" Alias "GetTickCount" () As Integer

    ''' <summary>
    ''' Handle of the window currently in the foreground; SwitchWindow compares it with the target
    ''' so it does no work when the target is already in front.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" ( _
    ) As IntPtr

    ''' <summary>
    ''' Asks the system to bring hWnd to the front; SwitchWindow calls it only while the two
    ''' threads' input is attached.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" ( _
        ByVal hWnd As IntPtr) As Boolean

    ''' <summary>
    ''' Returns the ID of the thread that created hWnd; passing IntPtr.Zero as the second argument
    ''' means the process ID is not written anywhere.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32" Alias "GetWindowThreadProcessId" ( _
        ByVal hWnd As IntPtr, _
        ByVal lpdwProcessId As IntPtr) As Integer

    ''' <summary>
    ''' Joins or separates the input processing of two threads; fAttach True joins them, False
    ''' separates them again, so calls must come in pairs.
    ''' </summary>
    Private Declare Function AttachThreadInput Lib "user32" Alias "AttachThreadInput" ( _
        ByVal idAttach As Integer, _
        ByVal idAttachTo As Integer, _
        ByVal fAttach As Boolean) As Boolean

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" ( _
        ByVal lpClassName As String, _
        ByVal lpWindowName As String) As IntPtr

    ''' <summary>
    ''' ID of the calling thread, used as the second side of AttachThreadInput in SwitchWindow.
    ''' </summary>
    Private Declare Function GetCurrentThreadId Lib "kernel32" Alias "GetCurrentThreadId" ( _
    ) As Integer

    ''' <summary>
    ''' Brings the main window of a running process to the front by name: GetHandle finds the
    ''' window, then the target window's thread ID is read, our thread's input is attached to it,
    ''' SetForegroundWindow is called and the threads are detached again, as the comments inside
    ''' describe. Nothing happens when no matching process is found or the window is already in
    ''' front. Being a Function with no return type and no assignment, it returns Nothing.
    ''' </summary>
    Public Shared Function SwitchWindow(ByVal sWindowName As String)
        ' The same string serves both as the process name and as text that must appear in the
        ' window title; see GetHandle.
        Dim hWnd As IntPtr = GetHandle(sWindowName)

        ' IntPtr.Zero means GetHandle found no match; both conditions must hold before the attach,
        ' set-foreground and detach sequence runs, so the attach is never left without its
        ' matching detach.
        If (hWnd.Equals(IntPtr.Zero) = False) AndAlso _
        (hWnd.Equals(GetForegroundWindow) = False) Then
            'Get ProcessID for this Window's thread
            Dim lngThreadID As Integer = _
                    GetWindowThreadProcessId( _
                    hWnd, System.IntPtr.Zero)
            'Somehow connect our thread to target thread
            'This destroys our ability to use the Keyboard
            AttachThreadInput(lngThreadID, GetCurrentThreadId(), True)

            'Bring window to top
            SetForegroundWindow(hWnd)

            'Disconnect our thread
            'Restoring Keyboard
            AttachThreadInput(lngThreadID, GetCurrentThreadId(), False)
        End If
    End Function

    ''' <summary>
    ''' Returns the main window handle of the first process whose executable name equals sWindowName
    ''' and which is responding and whose main window title contains sWindowName, or IntPtr.Zero
    ''' when none qualifies. InStr here uses its default binary comparison, so the title match is
    ''' case-sensitive: for a process named "notepad" whose title reads "Untitled - Notepad" the
    ''' lower-case name is not found and the result stays zero.
    ''' </summary>
    Public Shared Function GetHandle(ByVal sWindowName As String) As IntPtr
        ' IntPtr is a structure, so hWnd starts as IntPtr.Zero and that is what comes back when
        ' the loop finds nothing.
        Dim hWnd As IntPtr
        Dim proc As Process
        Dim ProcessArr() As Process

        'Iterate through all the processes with the specified name
        ProcessArr = Process.GetProcessesByName(sWindowName)
        ' Processes without a window report an empty MainWindowTitle, so InStr returns 0 for them
        ' and they are skipped even if their name matches.
        For Each proc In ProcessArr
            'Grab a process that's responding, and that has a window.
            'When I modified my program to handle more then one of the program,there was processes
            'buried deep in the system without a window handle or title. 
            If proc.Responding AndAlso _
            (InStr(1, proc.MainWindowTitle, sWindowName) > 0) Then
                'Save handle of main window
                hWnd = proc.MainWindowHandle
                ' The first qualifying process wins; when several instances run, which one is
                ' returned depends on the order GetProcessesByName gives.
                Exit For
            End If
        Next proc

        'Return Handle to the specified running process
        GetHandle = hWnd

    End Function

    ''' <summary>
    ''' Shows a file-open dialog starting in sInitDir and returns the chosen full path. Cancelling
    ''' the dialog, or any exception after the message box, leaves the return value unassigned, so
    ''' the caller gets Nothing and must check for it.
    ''' </summary>
    Public Shared Function OpenCommonDialog(ByVal sInitDir As String) As String
        Dim OpenFileDialog1 As New OpenFileDialog()
        Try
            OpenFileDialog1.InitialDirectory = sInitDir
            ' The filter is pairs of label and pattern separated by bars, giving two entries: one
            ' for *.aba files and one for all files.
            OpenFileDialog1.Filter = "txt files (*.aba)|*.aba|All files (*.*)|*.*"
            ' FilterIndex counts from 1, so 2 preselects the second entry, "All files (*.*)".
            OpenFileDialog1.FilterIndex = 2
            ' RestoreDirectory puts the process's current directory back after the dialog closes,
            ' so picking a file elsewhere does not change relative paths used by the rest of the
            ' program.
            OpenFileDialog1.RestoreDirectory = True
            OpenFileDialog1.Title = "Open File Name"
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Return OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            ' The error is shown but not rethrown; execution falls to the end and the function
            ' returns Nothing.
            MsgBox("An Error has occured : " & Environment.NewLine & Environment.NewLine & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Turns a value into a quoted SQL string literal: apostrophes are doubled, every "[" becomes
    ''' "_", and the result is wrapped in apostrophes, with % on both sides when Wild is True for
    ''' use after LIKE. Example: SQLString("O'Brien [x]", True) returns '%O''Brien _x]%'. Under LIKE
    ''' the substituted underscore matches any single character, and a % or _ already in the value
    ''' is not escaped, so it also acts as a wildcard.
    ''' </summary>
    Public Shared Function SQLString(ByVal SQL As String, Optional ByVal Wild As Boolean = False) As String
        ' Doubling comes first so the apostrophes added around the result afterwards are not
        ' doubled themselves.
        Dim rSQL As String = Replace(SQL, "'", "''")

        'Add in extra code to stop '[' getting into the database
        'since this breaks the holidays Macro
        rSQL = Replace(rSQL, "[", "_")

        ' Wild only changes the wrapping; the escaping above is the same in both cases.
        If Wild Then
            Return "'%" & rSQL & "%'"
        Else
            Return "'" & rSQL & "'"
        End If
    End Function

    ''' <summary>
    ''' Parses SQL with DateTime.Parse under the current culture and returns it as a quoted
    ''' dd-MMM-yyyy literal, with a two-digit day, the culture's abbreviated month name and a
    ''' four-digit year. Text that cannot be parsed throws FormatException to the caller;
    ''' FormatUpdateStmt and FormatInsertStmt catch that and return an empty string.
    ''' </summary>
    Public Shared Function SQLDate(ByVal SQL As String) As String
        Return "'" & (DateTime.Parse(SQL)).ToString("dd-MMM-yyyy") & "'"
    End Function
    ''' <summary>
    ''' Same parsing and format as SQLDate, but the value is wrapped in # characters, the delimiter
    ''' VB-style SQL dialects use for date literals, instead of apostrophes.
    ''' </summary>
    Public Shared Function fnMediumDate(ByVal SQL As String) As String
        Return "#" & (DateTime.Parse(SQL)).ToString("dd-MMM-yyyy") & "#"
    End Function
    
    ''' <summary>
    ''' True only when a directory exists at the path; DirectoryInfo.Exists returns False for a path
    ''' that names a file or cannot be accessed, while the constructor throws for Nothing or an
    ''' empty path.
    ''' </summary>
    Public Shared Function DirectoryExists(ByVal FileFullPath As String) As Boolean

        Dim di As System.IO.DirectoryInfo

        di = New System.IO.DirectoryInfo(FileFullPath)

        ' Assigning to the function name sets the return value.
        DirectoryExists = di.Exists
    End Function

    ''' <summary>
    ''' True only when a file exists at the path; FileInfo.Exists returns False when the path names
    ''' a directory, so this and DirectoryExists never both return True for the same path.
    ''' </summary>
    Public Shared Function FileExists(ByVal FileFullPath As String) As Boolean

        Dim fi As System.IO.FileInfo

        fi = New System.IO.FileInfo(FileFullPath)

        FileExists = fi.Exists
    End Function

    ''' <summary>
    ''' Same test as DirectoryExists through DirectoryInfo.Exists, under a different name.
    ''' </summary>
    Public Shared Function FolderExists(ByVal FolderPath As String) As Boolean

        Dim d As System.IO.DirectoryInfo

        d = New System.IO.DirectoryInfo(FolderPath)

        FolderExists = d.Exists
    End Function

    ''' <summary>
    ''' Returns True as soon as any row of drTable has a change that has not been accepted: an added
    ''' or deleted row counts immediately, and any other row counts when a column's Original and
    ''' Current versions differ. When no row qualifies, the function falls off the end and returns
    ''' False, the default for Boolean. Rows that AddBlankRow inserted are already accepted and do
    ''' not count.
    ''' </summary>
    Public Shared Function AnyDiff(ByVal drTable As DataTable) As Boolean

        Dim drRow As DataRow
        Dim dcColumn As DataColumn

        ' Rows are checked in collection order and the first difference ends the scan, so later
        ' rows are never read.
        For Each drRow In drTable.Rows

            ' Added rows have no Original version and deleted rows have no Current version, so
            ' reading either one throws; those states must be handled here before the column loop
            ' runs.
            Select Case drRow.RowState
                ' Both states are a difference by definition, with no column comparison needed.
                Case DataRowState.Added, DataRowState.Deleted
                    Return True
                Case Else
                    For Each dcColumn In drTable.Columns
                        ' Equals compares the boxed values, so DBNull matches DBNull and a
                        ' Modified row whose edits were all set back to their original values
                        ' counts as unchanged. Example: Original 5 and Current 5 give no
                        ' difference, while Original 5 and Current 6 return True.
                        If Not drRow(dcColumn.ColumnName, DataRowVersion.Original).Equals(drRow(dcColumn.ColumnName, DataRowVersion.Current)) Then Return True
                    Next dcColumn
            End Select

        Next drRow

    End Function


    ''' <summary>
    ''' Inserts an empty row at position iPos (default 0, the top) with column 0 set to DBNull and
    ''' column 1 set to "" when the table has a second column, then accepts changes. AcceptChanges
    ''' acts on the whole table, so any edits already pending become Unchanged as well and drop out
    ''' of AnyDiff. Returns Nothing.
    ''' </summary>
    Public Shared Function AddBlankRow(ByVal DT As DataTable, Optional ByVal iPos As Integer = 0)
        'Doesn't change RowState but does perform a Table AcceptChanges

        Dim MyDR As DataRow

        ' NewRow gives a detached row holding each column's default value; it only joins the table
        ' at InsertAt.
        MyDR = DT.NewRow     'Create New Row object

        ' If column 0 does not allow DBNull, InsertAt rejects the row with NoNullAllowedException.
        MyDR.Item(0) = DBNull.Value     ' Keys must be DBNull on new Rows

        ' Column 1 receives an empty string only when it exists; a one-column table gets just the
        ' DBNull key.
        If DT.Columns.Count > 1 Then MyDR.Item(1) = ""

        ' DataRowCollection.InsertAt adds the row at the end when iPos is greater than the row
        ' count.
        DT.Rows.InsertAt(MyDR, iPos)
        ' Without this call the inserted row would be in the Added state and AnyDiff would report
        ' it as a change.
        DT.AcceptChanges()
    End Function
    ''' <summary>
    ''' Reads every key value from the parent table and, for each one, counts matching child rows
    ''' through DBUtils.SCountSQLConn with a filter built from the foreign key column name and that
    ''' value. strKeyType "Text" wraps the value in apostrophes; any other value leaves it bare.
    ''' Errors show a critical message box and end the routine.
    ''' </summary>
    Public Shared Sub subDBHouseKeeping(ByVal frm As Form, ByVal cnn As SqlClient.SqlConnection, _
                                    ByVal strParentTable As String, ByVal strParentTableKeyName As String, _
                                    ByVal strChildTable As String, ByVal strChildTableForeignKeyName As String, _
                                    ByVal strKeyType As String)

        ' Get all the parent values and then check their occurrence in the child table

        Dim strSQL As String
        Dim i As Integer
        Dim DS As New DataSet
        Dim cmd As New SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter
        Try

            ' Table and key names are wrapped in square brackets, so names with spaces work as
            ' long as they contain no "]".
            strSQL = "SELECT [" & strParentTableKeyName & "] FROM [" & strParentTable & "] "

            DS = New DataSet

            cmd = cnn.CreateCommand
            cmd.CommandText = strSQL
            cmd.CommandType = CommandType.Text
            da.SelectCommand = cmd

            ' Fill puts the result into a table at index 0 of DS and opens and closes the
            ' connection itself when it is closed.
            Call da.Fill(DS)

            ' Zero parent rows means the loop body never runs.
            For i = 0 To DS.Tables(0).Rows.Count - 1

                ' Example: with strKeyType "Text", foreign key "CustID" and parent value ABC the
                ' filter is CustID = 'ABC'; with any other key type and value 42 it is CustID =
                ' 42. IIf evaluates both branches, which is harmless here because both are plain
                ' strings.
                If DBUtils.SCountSQLConn(cnn, strChildTable, _
                                    CStr(IIf(strKeyType = "Text", strChildTableForeignKeyName & " = '", strChildTableForeignKeyName & " = ") & _
                                    DS.Tables(0).Rows(i).Item(0) & _
                                    IIf(strKeyType = "Text", "'", "")), "") = 0 Then

                End If

            Next i

        Catch ex As Exception
            ' Any failure in the query, the fill or a count lands here and the remaining parent
            ' rows are not checked.
            MsgBox("Admin - Fill List Box : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Binds each SR text box, combo box and check box under ContainerControl with a non-empty
    ''' FieldName to a column of ds, going into nested containers. The binding path is a table name
    ''' plus the field, where the table name follows the names DataAdapter.Fill gives: "Table" for
    ''' the first table, then "Table1", "Table2" and so on. Bindings are rebuilt on every call, so
    ''' it can run again after data is fetched anew.
    ''' </summary>
    Public Shared Sub BindControls(ByVal ContainerControl As Control, ByVal ds As DataSet, Optional ByVal TableNumber As Integer = 0)

        ' This sub binds text box - combo box data to the dataset

        Dim cntrl As Control
        ' TableNumber 0 keeps the plain "Table", the first table Fill creates.
        Dim strTableSearch As String = "Table"

        ' Example: TableNumber 2 gives "Table2", which is the third table Fill produced, since
        ' numbering starts at the second one.
        If TableNumber > 0 Then strTableSearch = strTableSearch & TableNumber.ToString
        ' The dot separates table and column, so a FieldName of "Name" with TableNumber 0 binds to
        ' "Table.Name".
        strTableSearch = strTableSearch & "."

        ' Only direct children are listed here; deeper levels are reached by the recursive call
        ' below.
        For Each cntrl In ContainerControl.Controls

            ' note ti allow nested groupboxes and panels...
            If (cntrl.Controls.Count > 0) AndAlso _
               Not TypeOf cntrl Is SRTextBox Then
                ' Any control with children that is not an SRTextBox is treated as a container and
                ' walked; SRTextBox is excluded so its own child controls are not walked as part
                ' of the form.
                Call BindControls(cntrl, ds, TableNumber)
            End If

            ' The recursion above does not stop this test, so a control can be both walked into
            ' and bound.
            If TypeOf cntrl Is SRTextBox Then
                'Check for prescence of fieldname
                If CType(cntrl, SRTextBox).FieldName <> "" Then
                    ' Control.DataBindings refuses a second binding to a property that is already
                    ' bound, so clearing first lets this routine run again on the same form.
                    cntrl.DataBindings.Clear()
                    ' The SRTextBox's "Data" property is the bound property, not Text.
                    cntrl.DataBindings.Add(New Binding("Data", ds, _
                                            strTableSearch & _
                                            CType(cntrl, SRTextBox).FieldName))
                    ' Parse converts what the control holds into the value stored in the data
                    ' source, and Format converts the stored value for display; both conversions
                    ' are the SRTextBox's own methods. The handlers hang on the new Binding
                    ' object, so clearing the bindings on a later call discards them with the old
                    ' binding.
                    AddHandler cntrl.DataBindings("Data").Parse, AddressOf CType(cntrl, SRTextBox).Parser
                    AddHandler cntrl.DataBindings("Data").Format, AddressOf CType(cntrl, SRTextBox).Displayer
                End If
            ElseIf TypeOf cntrl Is SRComboBox Then
                'Check for prescence of fieldname
                If CType(cntrl, SRComboBox).FieldName <> "" Then
                    ' Cleared for the same reason as the text box binding.
                    cntrl.DataBindings.Clear()
                    ' The combo is bound through SelectedValue, so the stored value is the item's
                    ' ValueMember value, not its displayed text.
                    cntrl.DataBindings.Add(New Binding("SelectedValue", ds, _
                                            strTableSearch & _
                                            CType(cntrl, SRComboBox).FieldName))
                End If
            ElseIf TypeOf cntrl Is SRCheckbox Then
                'Check for prescence of fieldname
                If CType(cntrl, SRCheckbox).FieldName <> "" Then
                    ' Cleared for the same reason as the text box binding.
                    cntrl.DataBindings.Clear()
                    ' The check box state is bound straight to the column through Checked, with no
                    ' conversion handlers.
                    cntrl.DataBindings.Add(New Binding("Checked", ds, _
                                            strTableSearch & _
                                            CType(cntrl, SRCheckbox).FieldName))
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies values from the SR controls under ContainerControl into NewRow, column by FieldName,
    ''' going into nested containers the same way BindControls does; it serves forms whose controls
    ''' are not bound. A FieldName that names no column in NewRow makes Item throw ArgumentException
    ''' to the caller.
    ''' </summary>
    Public Shared Sub InsertRow(ByVal ContainerControl As Control, ByVal NewRow As DataRow)

        ' This sub inserts text box - combo box data into the dataset new row

        Dim cntrl As Control

        ' Direct children only; deeper levels come from the recursive call.
        For Each cntrl In ContainerControl.Controls

            ' note ti allow nested groupboxes and panels...
            If (cntrl.Controls.Count > 0) AndAlso _
               Not TypeOf cntrl Is SRTextBox Then
                ' Same container rule as BindControls: anything with children except an SRTextBox
                ' is walked.
                Call InsertRow(cntrl, NewRow)
            End If

            If TypeOf cntrl Is SRTextBox Then
                'Check for prescence of fieldname
                If CType(cntrl, SRTextBox).FieldName <> "" Then

                    ' An empty Data value is stored as DBNull rather than as an empty string. VB
                    ' string comparison treats Nothing as equal to "", so a Data of Nothing also
                    ' becomes DBNull.
                    NewRow.Item(CType(cntrl, SRTextBox).FieldName) = _
                        IIf(CType(cntrl, SRTextBox).Data = "", DBNull.Value, CType(cntrl, SRTextBox).Data)

                End If
            ElseIf TypeOf cntrl Is SRComboBox Then
                'Check for prescence of fieldname
                If (CType(cntrl, SRComboBox).FieldName <> "") AndAlso _
                    ((CType(cntrl, SRComboBox).Dirty AndAlso _
                    CType(cntrl, SRComboBox).DefaultIsNull) OrElse _
                    (Not CType(cntrl, SRComboBox).DefaultIsNull)) Then
                    ' Reached when DefaultIsNull is False, or when it is True and the combo is
                    ' Dirty; an untouched combo whose default is null leaves the row's column as
                    ' it was. A SelectedValue of Nothing is stored as DBNull.
                    NewRow.Item(CType(cntrl, SRComboBox).FieldName) = _
                        IIf(CType(cntrl, SRComboBox).SelectedValue Is Nothing, DBNull.Value, CType(cntrl, SRComboBox).SelectedValue)
                End If
            ElseIf TypeOf cntrl Is SRCheckbox Then
                'Check for prescence of fieldname
                If CType(cntrl, SRCheckbox).FieldName <> "" Then
                    ' Check boxes have no null case; the Boolean Checked value is always written.
                    NewRow.Item(CType(cntrl, SRCheckbox).FieldName) = CType(cntrl, SRCheckbox).Checked
                End If
            End If

        Next

    End Sub


    ''' <summary>
    ''' Returns one line per failing SR control under ContainerControl, in the form "FieldName:
    ''' Message" followed by a line break, going into nested containers; an empty result means every
    ''' control reported IsOk. Example: two failing text boxes give "Qty: message" and "Price:
    ''' message" on separate lines, in control order.
    ''' </summary>
    Public Shared Function CheckFields(ByVal ContainerControl As Control) As String

        ' This sub checks the validity of all the text box - combo box control in a table

        Dim cntrl As Control
        ' Starts empty so a container with no failing controls adds nothing to its parent's
        ' result.
        Dim retstr As String = ""

        For Each cntrl In ContainerControl.Controls

            ' note to allow nested groupboxes and panels...
            If (cntrl.Controls.Count > 0) AndAlso _
                Not TypeOf cntrl Is SRTextBox Then
                ' A nested container's failures are added at the point the walk reaches that
                ' container, so messages follow the order of the controls.
                retstr = retstr & CheckFields(cntrl)
            End If

            If TypeOf cntrl Is SRTextBox Then
                ' IsOk comes from the control itself; this routine only collects the results.
                If Not CType(cntrl, SRTextBox).IsOk Then
                    ' A failing text box with an empty Message is left out of the result, so a
                    ' result can be empty while a text box is still not OK.
                    If CType(cntrl, SRTextBox).Message <> "" Then
                        retstr = retstr & CType(cntrl, SRTextBox).FieldName & ": " & _
                            CType(cntrl, SRTextBox).Message & vbCrLf
                    End If
                End If
            ElseIf TypeOf cntrl Is SRComboBox Then
                ' Combo boxes are reported even when their Message is empty, producing "FieldName:
                ' " on its own line.
                If Not CType(cntrl, SRComboBox).IsOk Then
                    retstr = retstr & CType(cntrl, SRComboBox).FieldName & ": " & _
                        CType(cntrl, SRComboBox).Message & vbCrLf
                End If
            ElseIf TypeOf cntrl Is SRCheckbox Then
                ' Check boxes follow the combo box rule: every failure is listed, whatever the
                ' message.
                If Not CType(cntrl, SRCheckbox).IsOk Then
                    retstr = retstr & CType(cntrl, SRCheckbox).FieldName & ": " & _
                        CType(cntrl, SRCheckbox).Message & vbCrLf
                End If
            End If
        Next
        ' Callers can test for an empty result to decide whether saving may go ahead.
        Return retstr
    End Function


    ''' <summary>
    ''' Returns the text after the last backslash in svFullPath, for example "x.aba" from
    ''' "data\in\x.aba". A path with no backslash comes back whole, and one ending in a backslash
    ''' gives "". A DBNull argument skips the split and returns Nothing. The parameter is an untyped
    ''' Object, so DataRow values fit; a String argument binds to the String overload further down
    ''' instead.
    ''' </summary>
    Public Shared Function ReturnFileNameOnly(ByVal svFullPath) As Object

        Dim sFile() As String
        'Get the Filename from the path (ie last string from paths ending with '\')
        If Not IsDBNull(svFullPath) Then
            ' Split on a backslash yields every path segment; UBound picks the last.
            sFile = Split(svFullPath, "\")
            ReturnFileNameOnly = sFile(UBound(sFile))
        End If

    End Function

    ''' <summary>
    ''' Shows the wait cursor when blnOn is True and the default pointer otherwise. Cursor.Current
    ''' holds only while the calling code keeps the UI thread busy; once the message loop handles
    ''' input again the control's own cursor comes back, so call with True just before long
    ''' synchronous work.
    ''' </summary>
    Public Shared Sub subHourglass(ByVal frm As Form, ByVal blnOn As Boolean)
        ' set to true to show hourglass, false show default pointer


        If blnOn = True Then
            ' WaitCursor is the standard busy pointer.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Else
            ' Default gives back the standard arrow pointer.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Returns the last day of the month before the date in sDate, as dd-MMM-yyyy. The day must
    ''' take exactly the first two characters, as in dd-MMM-yyyy text: those two are replaced by
    ''' "01" to get the first of the same month, then one day is subtracted. A January input rolls
    ''' back into December of the previous year through DateAdd.
    ''' </summary>
    Public Shared Function LastEndofMonth(ByVal sDate As String) As String

        Dim dFirstOfMonth As Date

        ' Mid from position 3 keeps everything after the two day digits, including the separator.
        ' The string is converted to Date implicitly under the current culture, and text that is
        ' not a date throws InvalidCastException.
        dFirstOfMonth = "01" & Mid(sDate, 3, 99)
        ' DateAdd with "d" and -1 steps back one day, which from the first of a month is always
        ' the last day of the previous month.
        LastEndofMonth = Format(DateAdd("d", -1, dFirstOfMonth), "dd-MMM-yyyy")

    End Function


    ''' <summary>
    ''' Turns a "yyyyMM" string into a dd-MMM-yyyy date: "S" gives the first day of that month and
    ''' "E" the last. Any other code skips both cases and formats Date's default value,
    ''' Date.MinValue.
    ''' </summary>
    Public Shared Function fnYearMonthToDate(ByVal strYearMonth As String, ByVal strStartOrEnd As String) As String
        Dim dt As Date

        ' The codes are compared exactly, so only upper-case "S" and "E" are recognised.
        Select Case strStartOrEnd
            Case "S"
                ' The first four characters are the year and characters 5 and 6 the month; both
                ' strings are converted implicitly to the Integer arguments of DateSerial.
                dt = DateSerial(Left(strYearMonth, 4), Mid(strYearMonth, 5, 2), 1)
            Case "E"
                ' Same start point as "S"; the end of the month is reached from it below.
                dt = DateSerial(Left(strYearMonth, 4), Mid(strYearMonth, 5, 2), 1)
                dt = DateAdd("m", 1, dt)
                ' Adding one month and then subtracting one day lands on the month's last day,
                ' whatever its length: month 02 gives day 29 in a leap year and 28 otherwise, and
                ' month 12 moves into January of the next year and back to the 31st.
                dt = DateAdd("d", -1, dt)
        End Select
        ' dt is the same Date value whichever case ran; only the formatting happens here.
        fnYearMonthToDate = Format(dt, "dd-MMM-yyyy")

    End Function

#Region "VBUTILS Functions"

    ''' <summary>
    ''' String overload of ReturnFileNameOnly with the same splitting: the text after the last
    ''' backslash, or the whole string when there is none. The return variable starts as Nothing,
    ''' and += with a string on Nothing yields that string, so the result is just the last segment.
    ''' </summary>
    Public Shared Function ReturnFileNameOnly(ByVal sFullPath As String) As String

        Dim sFile() As String

        'Get the Filename from the path (ie last string from paths ending with '\')
        If Not IsDBNull(sFullPath) Then
            ' Each backslash ends a segment; the last segment is the file name.
            sFile = Split(sFullPath, "\")
            ReturnFileNameOnly += sFile(UBound(sFile))
        End If
    End Function

    ''' <summary>
    ''' Returns everything up to and including the last backslash, for example "data\in\" from
    ''' "data\in\x.aba". NZ turns Nothing and DBNull into "", so those inputs and an empty string
    ''' skip the work and return Nothing, the unassigned Object default. A path with no backslash
    ''' also returns Nothing, because the loop then runs from 0 to -1 and never executes.
    ''' </summary>
    Public Shared Function ReturnDirectoryOnly(ByVal svFullPath) As Object

        Dim sFile() As String

        ' NZ is applied first so DBNull never reaches the string comparison.
        If NZ(svFullPath, "") <> "" Then
            sFile = Split(svFullPath, "\")
            ' Stopping at UBound - 1 leaves out the last segment, which is the file name.
            For i As Integer = 0 To UBound(sFile) - 1
                ' The first pass joins Nothing with a string, which gives just that string, so no
                ' leading text appears; each segment gets its backslash back.
                ReturnDirectoryOnly = ReturnDirectoryOnly & sFile(i) & "\"
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing in every case, since no value is ever assigned to the function.
    ''' </summary>
    Public Shared Function KillFiles(ByVal vsFileName As String)
        ' This function deletes the files or directories specified in sFileName. 
        ' This function will delete readonly/system files. This function can be used to 
        ' delete multiple file eg "*.txt" will delete all text file in application.path 
        ' In case of error it is possible that some of the files in sfilename have already been deleted 
        On Error Resume Next

        ' A name with no "." returns without deleting anything, so "temp" is ignored while "*.txt"
        ' or "a.log" reach Kill.
        If InStr(1, vsFileName, ".") = 0 Then Exit Function
        ' Kill accepts wildcards, and any error it raises is swallowed by On Error Resume Next, so
        ' the caller cannot tell whether anything was deleted.
        Kill(vsFileName)
    End Function
    ''' <summary>
    ''' Works only on row 0 of dt: when the combo's column there is not already DBNull and the
    ''' column allows DBNull, it stores DBNull and returns True; otherwise it changes nothing and
    ''' returns False, the Boolean default. An empty table makes Rows(0) throw, and a FieldName that
    ''' is not a column makes Item throw.
    ''' </summary>
    Public Shared Function PutDBNullInCombo(ByVal Combo As SRComboBox, ByVal dt As DataTable) As Boolean
        ' If it's an allowable Null and we have to store DBNull
        If Not dt.Rows(0).Item(Combo.FieldName) Is DBNull.Value AndAlso _
                dt.Columns.Item(Combo.FieldName).AllowDBNull Then
            ' The write is a normal edit, so row 0 becomes Modified and AnyDiff will report it.
            dt.Rows(0).Item(Combo.FieldName) = DBNull.Value
            PutDBNullInCombo = True
        End If

    End Function

    ''' <summary>
    ''' Checks that sValue is a plausible date: an empty string passes only when bBlankOK is True,
    ''' and anything else must be non-numeric text that IsDate accepts, with a year of at least 1900
    ''' and, unless bFutureOK is True, not after the current year. Purely numeric strings are
    ''' rejected outright by the IsNumeric test.
    ''' </summary>
    Public Shared Function IsValidProdDate(ByVal sValue As String, ByVal bBlankOK As Boolean, Optional ByVal bFutureOK As Boolean = False) As Boolean
        Dim iDay, iMon, iYear As Integer
        Dim bRtnVal As Boolean = False

        ' Blank check
        If sValue = "" Then
            ' A blank value never goes further; the result is just bBlankOK.
            If bBlankOK Then bRtnVal = True
        Else
            ' Nonsense check
            If Not IsNumeric(sValue) AndAlso IsDate(sValue) Then

                ' Day, month and year are read back as formatted text and converted to Integer, so
                ' each is an ordinary number for the range tests below.
                iDay = CInt(Format(CDate(sValue), "dd"))
                iMon = CInt(Format(CDate(sValue), "MM"))
                iYear = CInt(Format(CDate(sValue), "yyyy"))
                ' With bFutureOK the year is raised by 100 before the 1900 test, so a year as low
                ' as 1800 passes: 1850 becomes 1950 and passes, while without bFutureOK 1850
                ' fails.
                If bFutureOK Then iYear = iYear + 100
                ' Check it's within reasonable limits
                If Not (iDay < 1 Or iDay > 31) AndAlso _
                    Not (iMon < 1 Or iMon > 12) AndAlso _
                    iYear >= 1900 AndAlso _
                    (bFutureOK Or Not iYear > CInt(Format(Now, "yyyy"))) Then
                    ' bRtnVal stays False unless every test passed, and both blank and non-blank
                    ' paths end at the single Return.
                    bRtnVal = True
                End If
            End If
        End If

        Return bRtnVal
    End Function

    ''' <summary>
    ''' Maps the words True, Yes and On to "1" and False, No and Off to "0"; anything else,
    ''' including Nothing, gives "". Matching follows the file's Option Compare setting, so under
    ''' the default binary comparison "yes" in lower case gives "".
    ''' </summary>
    Public Shared Function TrueFalseValue(ByVal sValue As String) As String
        Select Case sValue
            Case "True", "Yes", "On"
                TrueFalseValue = "1"
            Case "False", "No", "Off"
                TrueFalseValue = "0"
            Case Else
                TrueFalseValue = ""
        End Select
    End Function

    ''' <summary>
    ''' The checks run in this order so that Nothing is handled before .ToString could be called on
    ''' it. Only empty values are replaced; zero is kept because its text is not empty. Examples:
    ''' NZ(0, "x") returns 0, NZ("", "x") returns "x", NZ(DBNull.Value) returns "", and NZ(" ")
    ''' returns " " because a space has length 1.
    ''' </summary>
    Public Shared Function NZ(ByVal Value As Object, Optional ByVal ValueIfNull As Object = "") As Object
        'NZ returns the value of, Value, if Value is not Null or zero length, or it returns ValueIfNull if Value is Null or zero length.
        
        If Value Is Nothing Then Return ValueIfNull
        ' DBNull.Value is a single shared instance, so a reference test finds it.
        If Value Is DBNull.Value Then Return ValueIfNull
        ' Measured on ToString, so any object whose text is empty is treated as null too.
        If Len(Value.ToString) = 0 Then Return ValueIfNull
        Return Value

    End Function
    
    ''' <summary>
    ''' Returns the TMP environment variable with a backslash appended, falling back to TEMP when
    ''' TMP is empty or missing. When neither is set the result is just "\". IIf evaluates both
    ''' branches, so both variables are always read.
    ''' </summary>
    Public Shared Function TemporaryDirectory() As String
        'Lookup the location of the temp directory for the PC.
        '----------------------------------------------------
        TemporaryDirectory = IIf(Environ("tmp") <> "", Environ("tmp"), Environ("temp")) & "\"
    End Function

    ''' <summary>
    ''' Removes every double-quote character from sValue; for example, say "hi" becomes say hi. The
    ''' result is returned as Object.
    ''' </summary>
    Public Shared Function PissOffAllQuotes(ByVal sValue As String)
        PissOffAllQuotes = Replace(sValue, ControlChars.Quote, "")
    End Function


    ''' <summary>
    ''' Drops apostrophes instead of doubling them as SQLString does, so O'Brien becomes OBrien; the
    ''' stored text then differs from what was typed.
    ''' </summary>
    Public Shared Function fnReplaceSingleQuotes(ByVal strValue As String)
        fnReplaceSingleQuotes = Replace(strValue, "'", "")
    End Function

    ''' <summary>
    ''' Waits SecToDelay seconds by polling GetTickCount and calling DoEvents in between, so the
    ''' window keeps repainting and the user can still act. Example: Pause(1.25) loops until the
    ''' tick count reaches the starting value plus 1250 milliseconds. Other event handlers,
    ''' including ones that call back into the same code, can run during the wait.
    ''' </summary>
    Public Shared Function Pause(ByRef SecToDelay As Single)

        ' SecToDelay: number to seconds to pause.
        ' Because Visual Basic returns Single items in seconds, you can use
        ' numbers like 0.5 seconds and 1.25 seconds for SecToDelay.  For
        ' example, Call Pause(1.25) pauses for 1.25 seconds.

        Dim intBegin As Single

        ' The start is read once; the end time is worked out again on every pass of the loop.
        intBegin = GetTickCount()
        ' Seconds are turned into milliseconds because GetTickCount counts milliseconds.
        Do While GetTickCount() < intBegin + SecToDelay * 1000
            ' DoEvents processes pending window messages; without it the form would stop
            ' responding for the whole wait.
            Call System.Windows.Forms.Application.DoEvents()
        Loop

    End Function

    ''' <summary>
    ''' Returns part iOccurence, counting from zero, of a semicolon-separated string; for the tag
    ''' "Amount;Total Amount;money", part 0 is "Amount", part 1 "Total Amount" and part 2 "money".
    ''' The Limit of -1 keeps every part, and an index past the last part throws
    ''' IndexOutOfRangeException. Parts are not trimmed: callers trim part 0 but only lower-case
    ''' part 2, so a tag written as "Amount; Total; money" has type " money", which matches no type
    ''' branch.
    ''' </summary>
    Public Shared Function DissembleTag(ByVal sString As String, ByVal iOccurence As Integer) As String
        Dim aTag() As String

        'Split a semi-colon delimited string into its different parts.
        '------------------------------------------------------------
        aTag = Split(sString, ";", -1, CompareMethod.Binary)
        ' Control Tag values are Object and are converted to the String parameter implicitly when
        ' passed in.
        DissembleTag = aTag(iOccurence)

    End Function
    ''' <summary>
    ''' Builds "UPDATE sTable SET [col] = value, ..." from the enabled, tagged controls of frm and
    ''' returns it with no WHERE clause; the caller adds one. It looks at three layouts: controls on
    ''' the pages of a tab control, and one group box level inside those pages; group boxes placed
    ''' straight on the form; and controls placed straight on the form. Panels and deeper nesting
    ''' are not visited. Any exception, such as text that cannot convert to its declared type, shows
    ''' a message and returns "".
    ''' </summary>
    Public Shared Function FormatUpdateStmt(ByVal sTable As String, ByVal frm As Form) As String

        Dim tab As Control
        Dim pnl As Control
        Dim iIsOk As Control
        Dim grp As Control

        Dim strFieldType As String

        ' This function loops through the input screen and builds an update statement

        Try

            'Include code to put a comma on the end so that we can handle the first and subsequent loop
            'through our controls 
            FormatUpdateStmt = "UPDATE " & sTable & " SET "

            ' Only the direct children of frm are walked, in collection order, which sets the
            ' column order in the statement.
            With frm
                For Each tab In .Controls
                    If TypeOf tab Is TabControl Then
                        For Each pnl In tab.Controls
                            If TypeOf pnl Is TabPage Then
                                For Each grp In pnl.Controls

                                    ' On tab pages, TextBox, ComboBox and DateTimePicker qualify;
                                    ' the non-short-circuit And means the tag test runs even for
                                    ' disabled controls, which NZ copes with.
                                    If (TypeOf grp Is TextBox Or TypeOf grp Is ComboBox Or TypeOf grp Is DateTimePicker) _
                                        And grp.Enabled And NZ(grp.Tag, "") <> "" Then
                                        'Obviously we want to ignore controls if they don't have a tag 
                                        'Disabled controls are treated as primary keys for update statements

                                        strFieldType = LCase(DissembleTag(grp.Tag, 2))
                                        ' Part 2 of the tag picks how the text becomes a SQL
                                        ' value; a type not listed here adds nothing for that
                                        ' control.
                                        If strFieldType = "date" Then
                                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                Trim(DissembleTag(grp.Tag, 0)) & "] = " & _
                                                                SQLDate(grp.Text) & ", "
                                        ElseIf strFieldType = "money" Then
                                            ' CDec converts under the current culture, and the
                                            ' Decimal is turned back into text with CStr.
                                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                Trim(DissembleTag(grp.Tag, 0)) & "] = " & _
                                                                CStr(CDec(grp.Text)) & ", "
                                        ElseIf strFieldType = "text" Then
                                            ' Text values get apostrophes doubled and are quoted
                                            ' directly here, without SQLString's "[" replacement.
                                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                Trim(DissembleTag(grp.Tag, 0)) & "] = '" & _
                                                                Replace(grp.Text, "'", "''") & "', "
                                        ElseIf strFieldType = "integer" Then
                                            ' CInt rounds fractional text to the nearest whole
                                            ' number, with halves going to the even number, so
                                            ' "2.5" becomes 2.
                                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                Trim(DissembleTag(grp.Tag, 0)) & "] = " & _
                                                                CInt(grp.Text) & ", "
                                        ElseIf strFieldType = "decimal" Then
                                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                Trim(DissembleTag(grp.Tag, 0)) & "] = " & _
                                                                CStr(CDec(grp.Text)) & ", "
                                        ElseIf strFieldType = "valuemember" Then
                                            ' The combo's SelectedValue is added without quotes.
                                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                Trim(DissembleTag(grp.Tag, 0)) & "] = " & CType(grp, ComboBox).SelectedValue & ", "
                                        End If
                                    ElseIf TypeOf grp Is GroupBox Then

                                        ' Group boxes inside a tab page handle TextBox and
                                        ' ComboBox only, with no valuemember or check box cases.
                                        For Each iIsOk In grp.Controls
                                            If (TypeOf iIsOk Is TextBox Or TypeOf iIsOk Is ComboBox) And iIsOk.Enabled And NZ(iIsOk.Tag, "") <> "" Then

                                                'Obviously we want to ignore controls if they don't have a tag
                                                strFieldType = LCase(DissembleTag(iIsOk.Tag, 2))
                                                If strFieldType = "date" Then
                                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & _
                                                                        SQLDate(iIsOk.Text) & ", "
                                                ElseIf strFieldType = "money" Then
                                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & _
                                                                        CStr(CDec(iIsOk.Text)) & ", "
                                                ElseIf strFieldType = "text" Then
                                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = '" & _
                                                                        Replace(iIsOk.Text, "'", "''") & "', "
                                                ElseIf strFieldType = "integer" Then
                                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & _
                                                                        CInt(iIsOk.Text) & ", "
                                                ElseIf strFieldType = "decimal" Then
                                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & _
                                                                        CStr(CDec(iIsOk.Text)) & ", "
                                                End If
                                            End If
                                        Next iIsOk

                                    End If

                                Next grp
                            End If

                        Next pnl

                    ElseIf TypeOf tab Is GroupBox Then

                        ' Group boxes placed straight on the form also handle valuemember combos
                        ' and check boxes.
                        For Each iIsOk In tab.Controls
                            If (TypeOf iIsOk Is TextBox Or TypeOf iIsOk Is ComboBox) And iIsOk.Enabled And NZ(iIsOk.Tag, "") <> "" Then

                                'Obviously we want to ignore controls if they don't have a tag
                                strFieldType = LCase(DissembleTag(iIsOk.Tag, 2))
                                If strFieldType = "date" Then
                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & _
                                                        SQLDate(iIsOk.Text) & ", "
                                ElseIf strFieldType = "money" Then
                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & _
                                                        CStr(CDec(iIsOk.Text)) & ", "
                                ElseIf strFieldType = "text" Then
                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = '" & _
                                                        Replace(iIsOk.Text, "'", "''") & "', "
                                ElseIf strFieldType = "integer" Then
                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & _
                                                        CInt(iIsOk.Text) & ", "
                                ElseIf strFieldType = "decimal" Then
                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & _
                                                        CStr(CDec(iIsOk.Text)) & ", "
                                ElseIf strFieldType = "valuemember" Then
                                    FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & CType(iIsOk, ComboBox).SelectedValue & ", "
                                End If
                            ElseIf (TypeOf iIsOk Is CheckBox) And iIsOk.Enabled And NZ(iIsOk.Tag, "") <> "" Then

                                ' A check box writes CStr of a Boolean, which is the text True or
                                ' False, after an extra space.
                                FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "] = " & " " & _
                                                        CStr(CType(iIsOk, CheckBox).Checked) & ", "
                            End If
                        Next iIsOk

                    ElseIf (TypeOf tab Is TextBox Or TypeOf tab Is ComboBox) And tab.Enabled And NZ(tab.Tag, "") <> "" Then
                        'Obviously we want to ignore controls if they don't have a tag
                        strFieldType = LCase(DissembleTag(tab.Tag, 2))
                        If strFieldType = "date" Then
                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                Trim(DissembleTag(tab.Tag, 0)) & "] = " & _
                                                SQLDate(tab.Text) & ", "
                        ElseIf strFieldType = "money" Then
                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                Trim(DissembleTag(tab.Tag, 0)) & "] = " & _
                                                CStr(CDec(tab.Text)) & ", "
                        ElseIf strFieldType = "text" Then
                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                Trim(DissembleTag(tab.Tag, 0)) & "] = '" & _
                                                Replace(tab.Text, "'", "''") & "', "
                        ElseIf strFieldType = "integer" Then
                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                Trim(DissembleTag(tab.Tag, 0)) & "] = " & _
                                                CInt(tab.Text) & ", "
                        ElseIf strFieldType = "decimal" Then
                            FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                Trim(DissembleTag(tab.Tag, 0)) & "] = " & _
                                                CStr(CDec(tab.Text)) & ", "
                        End If
                    ElseIf (TypeOf tab Is CheckBox) And tab.Enabled And NZ(tab.Tag, "") <> "" Then

                        ' Controls placed straight on the form have a check box case but no
                        ' valuemember case.
                        FormatUpdateStmt = FormatUpdateStmt & "[" & _
                                                Trim(DissembleTag(tab.Tag, 0)) & "] = " & " " & _
                                                CStr(CType(tab, CheckBox).Checked) & ", "
                    End If

                Next tab

            End With
            ' Trim drops the trailing space, so the last character is the final comma, which Left
            ' removes before one space is added back. Example: "UPDATE T SET [A] = 1, [B] = 'x', "
            ' becomes "UPDATE T SET [A] = 1, [B] = 'x' ".
            FormatUpdateStmt = Left(Trim(FormatUpdateStmt), Len(Trim(FormatUpdateStmt)) - 1) & " "


        Catch ex As Exception
            MsgBox("Format Update Stmt Error : " & ex.Message, MsgBoxStyle.Critical)
            ' An empty string tells the caller the statement could not be built, after the message
            ' has already been shown.
            FormatUpdateStmt = ""
        End Try

    End Function


    ''' <summary>
    ''' Builds "INSERT INTO sTable([a],[b]) SELECT v1, v2" in two passes over the same control
    ''' layout: the first collects column names, the second the values. Columns and values pair up
    ''' only by position, so both passes must pick the same controls in the same order, and any
    ''' change to one pass's filters or type branches needs the same change in the other. Errors
    ''' show a message and return "".
    ''' </summary>
    Public Shared Function FormatInsertStmt(ByVal sTable As String, ByVal frm As Form) As String

        Dim tab As Control
        Dim pnl As Control
        Dim iIsOk As Control
        Dim grp As Control

        Dim strFieldType As String

        ' This function loops through the input screen and builds an insert period statement

        Try

            ' There is no space between the table name and "(", and none is needed.
            FormatInsertStmt = "INSERT INTO " & sTable & "("
            With frm
                For Each tab In .Controls
                    If TypeOf tab Is TabControl Then
                        For Each pnl In tab.Controls
                            If TypeOf pnl Is TabPage Then
                                For Each grp In pnl.Controls
                                    ' In tab pages and their group boxes only TextBox controls
                                    ' contribute columns; combos and check boxes there are skipped
                                    ' in both passes.
                                    If (TypeOf grp Is TextBox) And (grp.Enabled) And (NZ(grp.Tag, "") <> "") Then
                                        'Obviously we want to ignore controls if they don't have a tag
                                        FormatInsertStmt = FormatInsertStmt & "[" & _
                                                            Trim(DissembleTag(grp.Tag, 0)) & "],"
                                    ElseIf TypeOf grp Is GroupBox Then
                                        For Each iIsOk In grp.Controls
                                            If (TypeOf iIsOk Is TextBox) And (iIsOk.Enabled) And (NZ(iIsOk.Tag, "") <> "") Then
                                                FormatInsertStmt = FormatInsertStmt & "[" & _
                                                                    Trim(DissembleTag(iIsOk.Tag, 0)) & "],"
                                            End If
                                        Next iIsOk
                                    End If
                                Next grp
                            End If
                        Next pnl
                    ElseIf TypeOf tab Is GroupBox Then
                        ' Group boxes straight on the form contribute TextBox, ComboBox and
                        ' CheckBox columns, and the second pass has a value branch for each of
                        ' them.
                        For Each iIsOk In tab.Controls
                            If (TypeOf iIsOk Is TextBox Or TypeOf iIsOk Is ComboBox Or TypeOf iIsOk Is CheckBox) _
                            And iIsOk.Enabled And NZ(iIsOk.Tag, "") <> "" Then
                                FormatInsertStmt = FormatInsertStmt & "[" & _
                                                        Trim(DissembleTag(iIsOk.Tag, 0)) & "],"
                            End If
                        Next iIsOk

                    ElseIf (TypeOf tab Is TextBox Or TypeOf tab Is ComboBox Or TypeOf tab Is CheckBox) And (tab.Enabled) And (NZ(tab.Tag, "") <> "") Then
                        'Obviously we want to ignore controls if they don't have a tag
                        FormatInsertStmt = FormatInsertStmt & "[" & _
                                                Trim(DissembleTag(tab.Tag, 0)) & "],"
                    End If
                Next tab
            End With
            ' The trailing comma is cut after trimming, and the column list is closed. Example:
            ' "INSERT INTO T([A],[B]," becomes "INSERT INTO T([A],[B]) SELECT ".
            FormatInsertStmt = Left(Trim(FormatInsertStmt), Len(Trim(FormatInsertStmt)) - 1) & ") SELECT "

            With frm
                For Each tab In .Controls
                    If TypeOf tab Is TabControl Then
                        For Each pnl In tab.Controls
                            If TypeOf pnl Is TabPage Then
                                For Each grp In pnl.Controls
                                    If (TypeOf grp Is TextBox) And (grp.Enabled) And (NZ(grp.Tag, "") <> "") Then
                                        ' Same type dispatch as FormatUpdateStmt, except that
                                        ' money gets two fixed decimals and time is quoted like
                                        ' text.
                                        strFieldType = LCase(DissembleTag(grp.Tag, 2))
                                        If strFieldType = "date" Then
                                            FormatInsertStmt = FormatInsertStmt & _
                                                                SQLDate(grp.Text) & ", "
                                        ElseIf strFieldType = "money" Then
                                            ' Format with "0.00" always shows two decimals; for
                                            ' example, 12.3 becomes "12.30".
                                            FormatInsertStmt = FormatInsertStmt & _
                                                                Format(CDec(grp.Text), "0.00") & ", "
                                        ElseIf strFieldType = "text" OrElse strFieldType = "time" Then
                                            FormatInsertStmt = FormatInsertStmt & "'" & _
                                                                Replace(grp.Text, "'", "''") & "', "
                                        ElseIf strFieldType = "integer" Then
                                            FormatInsertStmt = FormatInsertStmt & _
                                                                CInt(grp.Text) & ", "
                                        ElseIf strFieldType = "decimal" Then
                                            FormatInsertStmt = FormatInsertStmt & _
                                                                CStr(CDec(grp.Text)) & ", "
                                        End If
                                    ElseIf TypeOf grp Is GroupBox Then
                                        For Each iIsOk In grp.Controls
                                            If (TypeOf iIsOk Is TextBox) And (iIsOk.Enabled) And (NZ(iIsOk.Tag, "") <> "") Then
                                                strFieldType = LCase(DissembleTag(iIsOk.Tag, 2))
                                                If strFieldType = "date" Then
                                                    FormatInsertStmt = FormatInsertStmt & _
                                                                        SQLDate(iIsOk.Text) & ", "
                                                ElseIf strFieldType = "money" Then
                                                    FormatInsertStmt = FormatInsertStmt & _
                                                                        Format(CDec(iIsOk.Text), "0.00") & ", "
                                                ElseIf strFieldType = "text" OrElse strFieldType = "time" Then
                                                    FormatInsertStmt = FormatInsertStmt & "'" & _
                                                                        Replace(iIsOk.Text, "'", "''") & "', "
                                                ElseIf strFieldType = "integer" Then
                                                    FormatInsertStmt = FormatInsertStmt & _
                                                                        CInt(iIsOk.Text) & ", "
                                                ElseIf strFieldType = "decimal" Then
                                                    FormatInsertStmt = FormatInsertStmt & _
                                                                        CStr(CDec(iIsOk.Text)) & ", "
                                                End If
                                            End If
                                        Next iIsOk
                                    End If
                                Next grp
                            End If
                        Next pnl
                    ElseIf TypeOf tab Is GroupBox Then
                        For Each iIsOk In tab.Controls
                            If (TypeOf iIsOk Is TextBox) And (iIsOk.Enabled) And (NZ(iIsOk.Tag, "") <> "") Then
                                strFieldType = LCase(DissembleTag(iIsOk.Tag, 2))
                                If strFieldType = "date" Then
                                    FormatInsertStmt = FormatInsertStmt & _
                                                        SQLDate(iIsOk.Text) & ", "
                                ElseIf strFieldType = "money" Then
                                    FormatInsertStmt = FormatInsertStmt & _
                                                        Format(CDec(iIsOk.Text), "0.00") & ", "
                                ElseIf strFieldType = "text" OrElse strFieldType = "time" Then
                                    FormatInsertStmt = FormatInsertStmt & "'" & _
                                                        Replace(iIsOk.Text, "'", "''") & "', "
                                ElseIf strFieldType = "integer" Then
                                    FormatInsertStmt = FormatInsertStmt & _
                                                        CInt(iIsOk.Text) & ", "
                                ElseIf strFieldType = "decimal" Then
                                    FormatInsertStmt = FormatInsertStmt & _
                                                        CStr(CDec(iIsOk.Text)) & ", "
                                ElseIf strFieldType = "valuemember" Then
                                    FormatInsertStmt = FormatInsertStmt & _
                                                        CType(iIsOk, ComboBox).SelectedValue & ", "
                                End If
                            ElseIf (TypeOf iIsOk Is ComboBox) And (iIsOk.Enabled) And (NZ(iIsOk.Tag, "") <> "") Then
                                ' A combo in a group box straight on the form gives a value only
                                ' for the text and valuemember types; text uses what is displayed,
                                ' valuemember the unquoted SelectedValue.
                                strFieldType = LCase(DissembleTag(iIsOk.Tag, 2))
                                If strFieldType = "text" Then
                                    FormatInsertStmt = FormatInsertStmt & "'" & _
                                                        Replace(iIsOk.Text, "'", "''") & "', "
                                ElseIf strFieldType = "valuemember" Then
                                    FormatInsertStmt = FormatInsertStmt & _
                                                        CType(iIsOk, ComboBox).SelectedValue & ", "
                                End If
                            ElseIf (TypeOf iIsOk Is CheckBox) And (iIsOk.Enabled) And (NZ(iIsOk.Tag, "") <> "") Then
                                ' Check boxes give True or False as text, the same form
                                ' FormatUpdateStmt uses.
                                FormatInsertStmt = FormatInsertStmt & " " & _
                                                    CStr(CType(iIsOk, CheckBox).Checked) & ", "
                            End If
                        Next iIsOk

                    ElseIf (TypeOf tab Is TextBox Or TypeOf tab Is ComboBox) And (tab.Enabled) And (NZ(tab.Tag, "") <> "") Then

                        'Obviously we want to ignore controls if they don't have a tag
                        strFieldType = LCase(DissembleTag(tab.Tag, 2))
                        If strFieldType = "date" Then
                            ' Controls placed straight on the form are TextBox or ComboBox here,
                            ' and they use the same conversions as the tab page branch.
                            FormatInsertStmt = FormatInsertStmt & _
                                                SQLDate(tab.Text) & ", "
                        ElseIf strFieldType = "money" Then
                            FormatInsertStmt = FormatInsertStmt & _
                                                Format(CDec(tab.Text), "0.00") & ", "
                        ElseIf strFieldType = "text" OrElse strFieldType = "time" Then
                            FormatInsertStmt = FormatInsertStmt & "'" & _
                                                Replace(tab.Text, "'", "''") & "', "
                        ElseIf strFieldType = "integer" Then
                            FormatInsertStmt = FormatInsertStmt & _
                                                CInt(tab.Text) & ", "
                        ElseIf strFieldType = "decimal" Then
                            FormatInsertStmt = FormatInsertStmt & _
                                                CStr(CDec(tab.Text)) & ", "
                        ElseIf strFieldType = "valuemember" Then
                            FormatInsertStmt = FormatInsertStmt & _
                                                CType(tab, ComboBox).SelectedValue & ", "
                        End If
                    ElseIf (TypeOf tab Is CheckBox) And (tab.Enabled) And (NZ(tab.Tag, "") <> "") Then

                        FormatInsertStmt = FormatInsertStmt & " " & _
                                            CStr(CType(tab, CheckBox).Checked) & ", "
                    End If
                Next tab
            End With
            ' Trim and Left drop the final comma. Example: "... SELECT 'x', 5, " becomes "...
            ' SELECT 'x', 5 ". No parenthesis is added because the values form a SELECT list.
            FormatInsertStmt = Left(Trim(FormatInsertStmt), Len(Trim(FormatInsertStmt)) - 1) & " "


        Catch ex As Exception
            MsgBox("Format Insert Stmt Error : " & ex.Message, MsgBoxStyle.Critical)
            ' An empty string tells the caller the statement could not be built, after the message
            ' has already been shown.
            FormatInsertStmt = ""
        End Try

    End Function
   
    ''' <summary>
    ''' Fills frm's controls from row 0 of the first table in dDS: for each column, in column order,
    ''' the whole control layout is walked and every TextBox, ComboBox, DateTimePicker or CheckBox
    ''' whose tag part 0 equals the column name gets that column's value, formatted by tag part 2.
    ''' Unlike the statement builders it does not skip disabled controls, so key fields are filled
    ''' too. A table with no rows, or a matching tag with fewer than three parts, throws; the catch
    ''' shows a message, and controls not reached by then keep their old values. Returns Nothing.
    ''' </summary>
    Public Shared Function AttributeData(ByVal frm As Form, ByVal dDS As DataSet)

        Dim iCounter As Integer
        Dim idx As Control
        Dim tab As Control
        Dim pnl As Control
        Dim iIsOk As Control
        Dim grp As Control

        Dim strFieldType As String

        ' This function loops through the dataset fields and readys them for database
        ' Controls have no bindingsource must throught dataset and place on the controls
        ' Alternatively bind the controls NOTE the contols have be bound after every (re)retrieval of data

        Try

            ' The outer loop runs over columns, so the control tree is walked once per column.
            For iCounter = 0 To dDS.Tables(0).Columns.Count - 1
                For Each tab In frm.Controls
                    If TypeOf tab Is TabControl Then
                        For Each pnl In tab.Controls
                            If TypeOf pnl Is TabPage Then
                                For Each grp In pnl.Controls
                                    If TypeOf grp Is TextBox Or _
                                        TypeOf grp Is ComboBox Or _
                                        TypeOf grp Is DateTimePicker Then
                                        ' Column names are compared as exact strings, so the tag
                                        ' must match the column name's case and must not have
                                        ' extra spaces, since part 0 is not trimmed here.
                                        If DissembleTag(grp.Tag, 0) = dDS.Tables(0).Columns(iCounter).ColumnName Then
                                            strFieldType = LCase(DissembleTag(grp.Tag, 2))
                                            If strFieldType = "date" Then
                                                ' A null date on a tab page leaves the control as it
                                                ' is; this branch is the only one that checks for
                                                ' DBNull before converting.
                                                If IsDBNull(dDS.Tables(0).Rows(0).Item(iCounter)) Then
                                                    ' no date saved: the control keeps its own
                                                ElseIf TypeOf grp Is DateTimePicker Then
                                                    ' A DateTimePicker gets a Date value; other controls
                                                    ' get text.
                                                    CType(grp, DateTimePicker).Value = CDate(dDS.Tables(0).Rows(0).Item(iCounter))
                                                Else
                                                    ' The value goes through ToString and CDate before
                                                    ' formatting, so a Date column and a date stored as
                                                    ' text both display as dd-MMM-yyyy.
                                                    grp.Text = Format(CDate(dDS.Tables(0).Rows(0).Item(iCounter).ToString), "dd-MMM-yyyy")
                                                End If
                                            ElseIf strFieldType = "money" Then
                                                ' Money is shown with a dollar sign, thousands
                                                ' separators and two decimals; for example, 1234.5
                                                ' becomes $1,234.50.
                                                grp.Text = Format(dDS.Tables(0).Rows(0).Item(iCounter), "$#,0.00")
                                            ElseIf strFieldType = "number" Then
                                                grp.Text = dDS.Tables(0).Rows(0).Item(iCounter).ToString
                                            ElseIf strFieldType = "valuemember" Then
                                                ' Setting SelectedValue picks the combo item whose
                                                ' ValueMember value equals the column value.
                                                CType(grp, ComboBox).SelectedValue = dDS.Tables(0).Rows(0).Item(iCounter)
                                            Else
                                                grp.Text = dDS.Tables(0).Rows(0).Item(iCounter).ToString
                                            End If
                                        End If
                                    ElseIf TypeOf grp Is GroupBox Then
                                        ' Group boxes nested in tab pages handle TextBox and
                                        ' ComboBox only, with no valuemember case, so a combo
                                        ' there gets its Text set instead of SelectedValue.
                                        For Each iIsOk In grp.Controls
                                            If TypeOf iIsOk Is TextBox Or TypeOf iIsOk Is ComboBox Then
                                                If DissembleTag(iIsOk.Tag, 0) = dDS.Tables(0).Columns(iCounter).ColumnName Then
                                                    strFieldType = LCase(DissembleTag(iIsOk.Tag, 2))
                                                    If strFieldType = "date" Then
                                                        iIsOk.Text = Format(CDate(dDS.Tables(0).Rows(0).Item(iCounter).ToString), "dd-MMM-yyyy")
                                                    ElseIf strFieldType = "money" Then
                                                        iIsOk.Text = Format(dDS.Tables(0).Rows(0).Item(iCounter), "$#,0.00")
                                                    ElseIf strFieldType = "number" Then
                                                        iIsOk.Text = dDS.Tables(0).Rows(0).Item(iCounter).ToString
                                                    Else
                                                        iIsOk.Text = dDS.Tables(0).Rows(0).Item(iCounter).ToString
                                                    End If
                                                End If
                                            End If
                                        Next iIsOk
                                    End If
                                Next grp
                            End If
                        Next pnl
                    ElseIf TypeOf tab Is GroupBox Then
                        ' Group boxes straight on the form handle the widest set: valuemember
                        ' combos and check boxes as well as text.
                        For Each iIsOk In tab.Controls
                            If TypeOf iIsOk Is TextBox Or TypeOf iIsOk Is ComboBox Then
                                If DissembleTag(iIsOk.Tag, 0) = dDS.Tables(0).Columns(iCounter).ColumnName Then
                                    strFieldType = LCase(DissembleTag(iIsOk.Tag, 2))
                                    If strFieldType = "date" Then
                                        iIsOk.Text = Format(CDate(dDS.Tables(0).Rows(0).Item(iCounter).ToString), "dd-MMM-yyyy")
                                    ElseIf strFieldType = "money" Then
                                        iIsOk.Text = Format(dDS.Tables(0).Rows(0).Item(iCounter), "$#,0.00")
                                    ElseIf strFieldType = "number" Then
                                        iIsOk.Text = dDS.Tables(0).Rows(0).Item(iCounter).ToString
                                    ElseIf strFieldType = "valuemember" Then
                                        CType(iIsOk, ComboBox).SelectedValue = dDS.Tables(0).Rows(0).Item(iCounter)
                                    Else
                                        iIsOk.Text = dDS.Tables(0).Rows(0).Item(iCounter).ToString
                                    End If
                                End If
                            ElseIf TypeOf iIsOk Is CheckBox Then
                                If DissembleTag(iIsOk.Tag, 0) = dDS.Tables(0).Columns(iCounter).ColumnName Then
                                    ' CBool turns the column value into the check state; a
                                    ' non-zero number is True.
                                    CType(iIsOk, CheckBox).Checked = CBool(dDS.Tables(0).Rows(0).Item(iCounter))
                                End If
                            ElseIf TypeOf iIsOk Is GroupBox Then
                                For Each idx In iIsOk.Controls

                                Next idx
                            End If
                        Next iIsOk
                    ElseIf TypeOf tab Is TextBox Or TypeOf tab Is ComboBox Then
                        ' Controls straight on the form get text only; a valuemember combo here
                        ' has its Text set to the raw value.
                        If DissembleTag(tab.Tag, 0) = dDS.Tables(0).Columns(iCounter).ColumnName Then
                            strFieldType = LCase(DissembleTag(tab.Tag, 2))
                            If strFieldType = "date" Then
                                tab.Text = Format(CDate(dDS.Tables(0).Rows(0).Item(iCounter).ToString), "dd-MMM-yyyy")
                            ElseIf strFieldType = "money" Then
                                tab.Text = Format(dDS.Tables(0).Rows(0).Item(iCounter), "$#,0.00")
                            ElseIf strFieldType = "number" Then
                                tab.Text = dDS.Tables(0).Rows(0).Item(iCounter).ToString
                            Else
                                tab.Text = dDS.Tables(0).Rows(0).Item(iCounter).ToString
                            End If
                        End If
                    End If
                Next tab

            Next iCounter

        Catch ex As Exception
            ' One failure stops the whole fill, for every remaining column.
            MsgBox("Attribute Data Error : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function


    ''' <summary>
    ''' Checks the tagged, enabled text boxes under frm by their tag type and returns True only when
    ''' all pass. At the first failure it shows a message naming the tag's part 1 label, moves focus
    ''' to the control and returns False, the Boolean default left by Exit Function. Example: a tag
    ''' "Amount;Total Amount;money" holding "abc" shows Incorrect Value in 'Total Amount'.
    ''' </summary>
    Public Shared Function ValidateData(ByVal frm As Control) As Boolean

        Dim idx As Control
        Dim iIsOk As Control

        Dim strFieldType As String

        ' This function loops through the input controls and validates them. (Ie.) prior to database update.

        Try

            ' Three cases: tab controls are walked through their pages, panels and group boxes are
            ' checked one level deep, and anything else is checked as a single control.
            For Each iIsOk In frm.Controls
                If TypeOf iIsOk Is TabControl Then
                    For Each idx In iIsOk.Controls
                        ' Each tab page goes back through this same function, so its direct text
                        ' boxes are checked by the final branch; a False from any page stops at
                        ' once and returns False.
                        If Not ValidateData(idx) Then Exit Function
                    Next idx
                ElseIf TypeOf iIsOk Is Panel Or TypeOf iIsOk Is GroupBox Then
                    ' Only the direct children of a panel or group box are checked; a group box
                    ' inside a panel is not entered.
                    For Each idx In iIsOk.Controls
                        If (TypeOf idx Is TextBox) And (idx.Enabled) And (NZ(idx.Tag, "") <> "") Then
                            'Obviously we want to ignore controls if they don't have a tag
                            strFieldType = LCase(DissembleTag(idx.Tag, 2))
                            If strFieldType = "date" Then
                                ' IsDate follows the current culture, the same one SQLDate later
                                ' parses with.
                                If Not IsDate(idx.Text) Then
                                    MsgBox("Incorrect Date in '" & DissembleTag(idx.Tag, 1) & "'")
                                    idx.Focus()
                                    Exit Function
                                End If
                            ElseIf strFieldType = "time" Then
                                ' Time text is validated with IsDate, which accepts a time on its
                                ' own.
                                If Not IsDate(idx.Text) Then
                                    MsgBox("Incorrect Time in '" & DissembleTag(idx.Tag, 1) & "'")
                                    idx.Focus()
                                    Exit Function
                                End If
                            ElseIf strFieldType = "money" OrElse _
                            strFieldType = "integer" OrElse _
                            strFieldType = "double" Then
                                ' Inside a panel or group box a blank numeric field is changed to
                                ' "0" and passes. A blank text box placed straight on the form is
                                ' not changed and fails, because IsNumeric of "" is False.
                                If NZ(idx.Text, "") = "" Then idx.Text = CStr(0)
                                ' IsNumeric accepts decimals as well, so a value like "2.5" passes
                                ' even for the integer type.
                                If Not IsNumeric(idx.Text) Then
                                    MsgBox("Incorrect Value in '" & DissembleTag(idx.Tag, 1) & "'")
                                    idx.Focus()
                                    Exit Function
                                End If
                            ElseIf strFieldType = "text" Then
                            End If
                        End If
                    Next idx
                Else
                    If (TypeOf iIsOk Is TextBox) And (iIsOk.Enabled) And (NZ(iIsOk.Tag, "") <> "") Then
                        'Obviously we want to ignore controls if they don't have a tag
                        strFieldType = LCase(DissembleTag(iIsOk.Tag, 2))
                        If strFieldType = "date" Then
                            If Not IsDate(iIsOk.Text) Then
                                MsgBox("Incorrect Date in '" & DissembleTag(iIsOk.Tag, 1) & "'")
                                iIsOk.Focus()
                                Exit Function
                            End If
                        ElseIf strFieldType = "time" Then
                            If Not IsDate(iIsOk.Text) Then
                                MsgBox("Incorrect Time in '" & DissembleTag(iIsOk.Tag, 1) & "'")
                                iIsOk.Focus()
                                Exit Function
                            End If
                        ElseIf strFieldType = "money" OrElse _
                        strFieldType = "integer" OrElse _
                        strFieldType = "double" Then
                            If Not IsNumeric(iIsOk.Text) Then
                                MsgBox("Incorrect Value in '" & DissembleTag(iIsOk.Tag, 1) & "'")
                                iIsOk.Focus()
                                Exit Function
                            End If
                        ElseIf strFieldType = "text" Then
                        End If
                    End If
                End If
            Next iIsOk
            ' Reached only when every control passed, since each failure leaves through Exit
            ' Function.
            ValidateData = True

        Catch ex As Exception
            MsgBox("Attribute Data Error : " & ex.Message, MsgBoxStyle.Critical)
            ' An unexpected error counts as a failed validation.
            ValidateData = False
        End Try

    End Function
    


    ''' <summary>
    ''' Fills cbo with eight fixed state and territory codes in this order, replacing any existing
    ''' items. Items.Clear throws when the combo has a DataSource, so this only works on a combo
    ''' that is not data-bound.
    ''' </summary>
    Public Shared Sub subFillStateCombo(ByVal cbo As ComboBox)
        cbo.Items.Clear()
        cbo.Items.Add("NSW")
        cbo.Items.Add("ACT")
        cbo.Items.Add("VIC")
        cbo.Items.Add("QLD")
        cbo.Items.Add("SA")
        cbo.Items.Add("WA")
        cbo.Items.Add("TAS")
        cbo.Items.Add("NT")

    End Sub

    ''' <summary>
    ''' Type-ahead for a combo: the caret position from SelectionStart is taken as the length of the
    ''' typed prefix, and the first item whose start matches it, ignoring case, replaces the text
    ''' with the caret left after the typed part. When no item matches, the character just before
    ''' the caret is removed. Example: with items NSW and ACT, typing "n" gives "NSW" with the caret
    ''' at 1, while "nx" with the caret at 2 matches nothing and becomes "n" with the caret at 1.
    ''' </summary>
    Public Shared Sub subFindComboItem(ByVal cboCombo As ComboBox)
        'This routine finds all items in the list that match all the characters 
        'entered and have the highlighted insertion point length.
        Dim found As Boolean, i As Integer
        Dim strText As String, iSelLength As Integer
        strText = cboCombo.Text
        ' SelectionStart is the caret position, which equals the number of characters before it.
        iSelLength = cboCombo.SelectionStart
        'if selection starts at 0-position, return empty string.
        If iSelLength Then
            'Assume no matches before searching
            found = False
            ' Items are tried in list order, so when several share the prefix the earliest one is
            ' chosen.
            For i = 0 To cboCombo.Items.Count - 1
                'Test for matches. Case insensitive.
                If UCase(Mid(cboCombo.Items(i), 1, iSelLength)) = UCase(Mid(strText, 1, iSelLength)) Then
                    ' Items(i) is an Object and becomes the combo text through an implicit
                    ' conversion to String.
                    cboCombo.Text = cboCombo.Items(i)
                    'Deselect selected text.
                    cboCombo.SelectionStart = iSelLength
                    found = True
                    Exit For    'stop searching
                End If
            Next i
            If Not found Then
                'Erase the last character.
                cboCombo.Text = Mid(strText, 1, iSelLength - 1) & Mid(strText, iSelLength + 1)
                ' The caret moves back one place to where the removed character was.
                cboCombo.SelectionStart = iSelLength - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads week start days through DBUtils.ReturnADatasetOLE and binds the combo to the first
    ''' result table, storing the WeekStartDay number and showing its name, in WeekStartDay order.
    ''' On failure a message is shown and the combo keeps whatever state it had reached.
    ''' </summary>
    Public Shared Sub subFillWeekdayCombo(ByVal cbo As ComboBox, ByVal oledbcnn As System.Data.OleDb.OleDbConnection)

        Dim ds As New DataSet

        Try
            Dim strSQL As String = _
                "SELECT [WeekStartDay], [WeekStartDayName] FROM [tblWeekStartDay] ORDER BY [WeekStartDay] "
            ' The query runs before the combo is touched, so a failed query leaves the old list in
            ' place.
            ds = DBUtils.ReturnADatasetOLE(oledbcnn, strSQL)
            ' Items.Clear throws while a DataSource is set, so the binding is removed first.
            cbo.DataSource = Nothing
            cbo.Items.Clear()

            ' Data Combo
            cbo.DataSource = ds.Tables(0)
            ' ValueMember decides what SelectedValue returns and what a SelectedValue binding
            ' stores.
            cbo.ValueMember = "WeekStartDay"
            cbo.DisplayMember = "WeekStartDayName"
        Catch ex As Exception
            MsgBox("Utils - Fill Week Start Day Combo : " & ex.Message, MsgBoxStyle.Critical)
        End Try
      
    End Sub

    ''' <summary>
    ''' Same pattern as subFillWeekdayCombo for employees: binds the first result table, listed by
    ''' Name, with EmployeeID as the value and Name as the text shown.
    ''' </summary>
    Public Shared Sub subFillEmployeeCombo(ByVal cbo As ComboBox, ByVal oledbcnn As System.Data.OleDb.OleDbConnection)
        ' When using the active directory we add users in staffadd

        Dim ds As New DataSet

        Try
            Dim strSQL As String = _
                "SELECT [EmployeeID], [Name] FROM [tblEmployee] ORDER BY [Name] "
            ds = DBUtils.ReturnADatasetOLE(oledbcnn, strSQL)
            ' Cleared first because Items.Clear throws while a DataSource is set.
            cbo.DataSource = Nothing
            cbo.Items.Clear()

            ' Data Combo
            cbo.DataSource = ds.Tables(0)
            ' EmployeeID becomes the SelectedValue that bindings and the valuemember tag type
            ' read.
            cbo.ValueMember = "EmployeeID"
            cbo.DisplayMember = "Name"
        Catch ex As Exception
            MsgBox("Utils - Fill Employees Combo : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Public Shared Function fnValidateTime(ByVal strTime As String) As Boolean

    End Function
#End Region

End Class
