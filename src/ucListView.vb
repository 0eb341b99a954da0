' A ListView control that fills itself from a DataTable, formats each value by the column's data
' type, and can total chosen columns while filling. Clicking a column header sorts by that column
' through a ListViewColumnSorter. The sorter survives each refill because FillList detaches it and
' then reattaches it. The sort type for a column comes either from the last filled table's column
' types or from the ColumnDataTypes array, depending on DataSourceType. A context menu, rebuilt on
' each popup, copies the first selected row and the column headers to the clipboard.
Imports System.Drawing.Printing


Public Class ucListView

    ''' <summary>
    ''' DataTable takes the sort type from the column types of the table last passed to FillList;
    ''' Other takes it from ColumnDataTypes, indexed by column number.
    ''' </summary>
    Public Enum DataSourceTypes
        DataTable
        Other
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set on every FillList call, and read by SetColumnType in DataTable mode, so a table must be
    ''' filled before any sort in that mode.
    ''' </summary>
    Private DTable As DataTable
    ''' <summary>
    ''' -1 shows every column of the table; any other value shows only the first ColNum columns, so
    ''' it must not exceed the table's column count.
    ''' </summary>
    Private ColNum As Integer = -1
    Private DSourceType As DataSourceTypes = DataSourceTypes.DataTable
    Private bIsReadonly As Boolean
    Friend ColumnDataTypes As ListViewColumnSorter.ColTypes()
    Friend oRowSelected As System.Windows.Forms.ListView.SelectedListViewItemCollection()
    Private iColsToCopy As System.Array()


    ''' <summary>
    ''' Rebuilds all columns and rows. When ColsToSum is given, SumVals is reallocated to the same
    ''' length and SumVals(i) collects the total of column ColsToSum(i) over the filtered rows,
    ''' returned ByRef. DecPlaces chooses the number format for Double, Decimal and Single values,
    ''' and DateFormat chooses the date format.
    ''' </summary>
    Public Sub FillList(ByVal Dt As DataTable, Optional ByVal DataTableFilter As String = "", Optional ByVal ColsToSum() As Integer = Nothing, Optional ByRef SumVals() As Double = Nothing, Optional ByVal FixCols As Boolean = False, Optional ByVal DecPlaces As Integer = 2, Optional ByVal DateFormat As Integer = 0)
        Dim lvs As ListViewColumnSorter
        Dim drv As DataRowView
        Dim dv As DataView
        Dim blnSumVals As Boolean = False
        Dim idx, ColIdx As Integer
        Dim SRow As String()
        Dim ColHead As ColumnHeader
        Dim iColCount As Integer
        Try
            ' FindForm must return a form, so the control has to be sited on one; the Finally
            ' block restores the cursor.
            Me.FindForm.Cursor = Cursors.WaitCursor
            Me.BeginUpdate()
            ' Filtering through a DataView leaves the caller's table unfiltered.
            dv = New DataView(Dt)

            blnSumVals = False
            DTable = Dt

            If DataTableFilter <> "" Then
                dv.RowFilter = DataTableFilter
            End If

            If ColsToSum Is Nothing = False Then
                blnSumVals = True
                ' ReDim without Preserve zeroes every total, so sums restart on each call; for
                ' example, ColsToSum {2,4} gives a SumVals of length 2.
                ReDim SumVals(ColsToSum.GetLength(0) - 1)
            End If

            If ColNum = -1 Then
                iColCount = dv.Table.Columns.Count
            Else
                iColCount = ColNum
            End If
            ' The sorter is detached before Clear and the row adds so rows are not re-sorted one
            ' by one; its column and order are kept in lvs and reattached afterwards.
            lvs = DirectCast(ListViewItemSorter, ListViewColumnSorter)
            ListViewItemSorter = Nothing
            Clear()

            For ColIdx = 0 To iColCount - 1
                ColHead = New ColumnHeader
                ColHead.Text = dv.Table.Columns(ColIdx).ColumnName
                ' Only Double, Decimal and Single columns are right-aligned; integer columns keep
                ' the default alignment.
                If Dt.Columns(ColIdx).DataType.FullName = "System.Double" Or Dt.Columns(ColIdx).DataType.FullName = "System.Decimal" Or Dt.Columns(ColIdx).DataType.FullName = "System.Single" Then
                    ColHead.TextAlign = HorizontalAlignment.Right
                End If
                Me.Columns.Add(ColHead)
                ColHead = Nothing
            Next

            ReDim SRow(iColCount - 1)
            For Each drv In dv
                For ColIdx = 0 To iColCount - 1

                    If IsDBNull(drv(ColIdx)) Then
                        SRow(ColIdx) = ""
                    ElseIf Dt.Columns(ColIdx).DataType.FullName = "System.Double" Or Dt.Columns(ColIdx).DataType.FullName = "System.Decimal" Or Dt.Columns(ColIdx).DataType.FullName = "System.Single" Then
                        ' A zero always shows as "0", whatever DecPlaces is.
                        If drv(ColIdx) = 0 Then
                            SRow(ColIdx) = (CDbl(drv(ColIdx))).ToString("0")
                        Else
                            ' For example, 1234.5 with DecPlaces 2 gives "1,234.50". Cases 5 and 6
                            ' allow from 2 up to 5 or 6 decimals, so 1.5 gives "1.50". Any other
                            ' value, including 0, falls back to 2 places.
                            Select Case DecPlaces
                                Case 1
                                    SRow(ColIdx) = (CDbl(drv(ColIdx))).ToString("#,##0.0")
                                Case 2
                                    SRow(ColIdx) = (CDbl(drv(ColIdx))).ToString("#,##0.00")
                                Case 3
                                    SRow(ColIdx) = (CDbl(drv(ColIdx))).ToString("#,##0.000")
                                Case 4
                                    SRow(ColIdx) = (CDbl(drv(ColIdx))).ToString("#,##0.0000")
                                Case 5
                                    SRow(ColIdx) = (CDbl(drv(ColIdx))).ToString("#,##0.00###")
                                Case 6
                                    SRow(ColIdx) = (CDbl(drv(ColIdx))).ToString("#,##0.00####")
                                Case Else
                                    SRow(ColIdx) = (CDbl(drv(ColIdx))).ToString("#,##0.00")
                            End Select
                        End If
                    ElseIf Dt.Columns(ColIdx).DataType.FullName = "System.DateTime" Then

                        ' 0 gives "dd-MMM-yyyy", 7 drops the century, and 8 and 9 add the time;
                        ' every other value gives "dd/MM/yy". Month names follow the current
                        ' culture.
                        If DateFormat = 0 Then
                            SRow(ColIdx) = (CDate(drv(ColIdx))).ToString("dd-MMM-yyyy")
                        ElseIf DateFormat = 7 Then
                            SRow(ColIdx) = (CDate(drv(ColIdx))).ToString("dd-MMM-yy")
                        ElseIf DateFormat = 8 Then
                            SRow(ColIdx) = (CDate(drv(ColIdx))).ToString("dd-MMM-yyyy HH:mm:ss")
                        ElseIf DateFormat = 9 Then
                            SRow(ColIdx) = (CDate(drv(ColIdx))).ToString("dd-MMM-yyyy HH:mm")
                        Else
                            SRow(ColIdx) = (CDate(drv(ColIdx))).ToString("dd/MM/yy")
                        End If
                    ElseIf Dt.Columns(ColIdx).DataType.FullName = "System.Boolean" Then

                        If CType(drv(ColIdx), Boolean) Then
                            SRow(ColIdx) = "Yes"
                        Else
                            SRow(ColIdx) = "No"
                        End If

                    Else
                        ' Every remaining type, integers included, is shown with plain ToString
                        ' and no grouping.
                        SRow(ColIdx) = drv(ColIdx).ToString
                    End If
                Next

                If blnSumVals = True Then
                    For idx = 0 To (ColsToSum.GetLength(0) - 1)
                        ' DBNull and non-numeric values are skipped. ColsToSum indexes the
                        ' DataView's columns, so it may name a column that is not displayed.
                        If Not TypeOf drv(ColsToSum(idx)) Is System.DBNull Then
                            If IsNumeric(drv(ColsToSum(idx))) Then
                                SumVals(idx) = SumVals(idx) + drv(ColsToSum(idx))
                            End If
                        End If
                    Next
                End If
                Me.Items.Add(New ListViewItem(SRow))

            Next

            ' The first fill creates a sorter with its default order. A later refill re-sorts only
            ' when the kept sorter's Order is not None.
            If lvs Is Nothing Then
                lvs = New ListViewColumnSorter
            End If

            ListViewItemSorter = lvs
            If lvs.Order <> System.Windows.Forms.SortOrder.None Then
                SetColumnType()
                Sort()
            End If

            If FixCols = True Then
                FixColWidths()
            End If
        Finally
            ' There is no Catch, so exceptions reach the caller, but drawing resumes and the
            ' cursor resets in any case.
            EndUpdate()
            Me.FindForm.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Maps the sorter's current SortColumn to a comparison type. String and Char map to text,
    ''' DateTime to date and Boolean to boolean; every other type compares as a number.
    ''' </summary>
    Private Sub SetColumnType()
        If DSourceType = DataSourceTypes.DataTable Then
            Dim Col As DataColumn = DTable.Columns(CType(ListViewItemSorter, ListViewColumnSorter).SortColumn)
            If Col.DataType Is System.Type.GetType("System.String") Or Col.DataType Is System.Type.GetType("System.Char") Then
                CType(ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeText
            ElseIf Col.DataType Is System.Type.GetType("System.DateTime") Then
                CType(ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeDate
            ElseIf Col.DataType Is System.Type.GetType("System.Boolean") Then
                CType(ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeBoolean
            Else
                CType(ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeNum
            End If
            Col = Nothing
        ElseIf DSourceType = DataSourceTypes.Other Then
            Try
                CType(ListViewItemSorter, ListViewColumnSorter).Type = ColumnDataTypes(CType(ListViewItemSorter, ListViewColumnSorter).SortColumn)
            Catch e As IndexOutOfRangeException
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Clicking the current sort column toggles Ascending and Descending, where None counts as
    ''' Descending and so becomes Ascending. Clicking another column sorts it ascending. This relies
    ''' on ListViewItemSorter holding a ListViewColumnSorter, which FillList sets.
    ''' </summary>
    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        MyBase.OnColumnClick(e)
        If e.Column = CType(ListViewItemSorter, ListViewColumnSorter).SortColumn Then
            If CType(ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending Then
                CType(ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Descending
            Else
                CType(ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending
            End If
        Else
            CType(ListViewItemSorter, ListViewColumnSorter).SortColumn = e.Column
            CType(ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending
        End If
        SetColumnType()
        Sort()

    End Sub

    ''' <summary>
    ''' Read by the next FillList call, not applied to the columns already shown.
    ''' </summary>
    Public Property NoOfColumns() As Integer
        Get
            Return ColNum
        End Get
        Set(ByVal Value As Integer)
            ColNum = Value
        End Set
    End Property

    Public Property IsReadonly() As Boolean
        Get
            Return bIsReadonly
        End Get
        Set(ByVal Value As Boolean)
            bIsReadonly = Value
        End Set
    End Property

    ''' <summary>
    ''' A width of -2 sizes a column to its header and -1 to its longest item. Reading Width after
    ''' -2 gives the header width in pixels, and the wider of the two is kept; for example, a header
    ''' of 80 and content of 50 gives 80.
    ''' </summary>
    Public Sub FixColWidths()
        Dim columnWidth, i As Integer
        With Me
            For i = 0 To .Columns.Count - 1
                .Columns(i).Width = -2
                columnWidth = .Columns(i).Width
                .Columns(i).Width = -1
                If columnWidth > .Columns(i).Width Then
                    .Columns(i).Width = columnWidth
                End If
            Next

        End With
    End Sub
    ''' <summary>
    ''' The DefaultValue lets the designer skip serializing the property while it is DataTable.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(DataSourceTypes), "DataTable")> Public Property DataSourceType() As ucListView.DataSourceTypes
        Get
            Return (DSourceType)
        End Get
        Set(ByVal Value As ucListView.DataSourceTypes)
            DSourceType = Value
        End Set
    End Property

    ''' <summary>
    ''' When focus enters with rows present but none selected, the first row is selected.
    ''' </summary>
    Private Sub ucListView_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        If Me.Items.Count > 0 Then
            If Me.SelectedItems.Count = 0 Then
                Me.Items(0).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The menu is cleared and rebuilt on every popup, so items and Click handlers do not pile up
    ''' on a reused MenuItem.
    ''' </summary>
    Private Sub lstContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstContextMenu.Popup
        Dim mnuTopItem As New MenuItem
        Try

            Me.lstContextMenu.MenuItems.Clear()
            mnuTopItem.Text = "&Copy Row"
            Me.lstContextMenu.MenuItems.Add(mnuTopItem)
            AddHandler mnuTopItem.Click, AddressOf CopyToClipboard

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one tab-separated header line and one line of values from the first selected row
    ''' only. Columns titled exactly "timestamp" or "TimeStamp" are skipped. Each field ends in a
    ''' tab; for example, Name, Qty and timestamp with Bob, 3, x give "Name\tQty\t" + CRLF +
    ''' "Bob\t3\t". With nothing selected, the clipboard is left unchanged.
    ''' </summary>
    Public Sub CopyToClipboard(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim strData As String
        Dim li As ListViewItem
        Try
            If Me.SelectedItems.Count > 0 Then

                For i = 0 To Me.Columns.Count - 1
                    If Me.Columns(i).Text <> "timestamp" And Me.Columns(i).Text <> "TimeStamp" Then
                        strData = strData & Me.Columns(i).Text & vbTab
                    End If
                Next
            End If

            strData = strData & vbCrLf

            If Me.SelectedItems.Count > 0 Then
                li = Me.SelectedItems(0)

                ' Subitem i is matched to column i, which holds for rows added by FillList because
                ' each row has one subitem per column.
                For i = 0 To li.SubItems.Count - 1
                    If Me.Columns(i).Text <> "timestamp" And Me.Columns(i).Text <> "TimeStamp" Then
                        strData = strData & li.SubItems(i).Text & vbTab
                    End If
                Next
                Clipboard.SetDataObject(strData)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub DateTextBox1_Validatedata(ByVal sender As Object, ByVal e As TalneVel.SREventArgs) Handles DateTextBox1.ValidateData

    End Sub

End Class
