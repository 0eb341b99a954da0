''' <summary>
''' A list view control that loads rows from a DataTable, formats each cell by its column's data
''' type, can total chosen columns, and sorts when a column header is clicked. FillList rebuilds the
''' headers and items with the ListViewColumnSorter detached, then reattaches it and sorts again if
''' a sort order was already set. OnColumnClick switches or sets the sorter's column and direction.
''' SetColumnType then picks the comparison kind, from the last filled table (Dtable) or from
''' ColumnDataTypes when DataSourceType is Other. A context menu copies the headers and the first
''' selected row to the clipboard as tab-separated text.
''' </summary>
Public Class PamIRListView

    ''' <summary>
    ''' Last table given to FillList; SetColumnType reads column types from it, so in DataTable mode
    ''' a sort type can only be found after FillList has run.
    ''' </summary>
    Private Dtable As DataTable

    ''' <summary>
    ''' -1 means show every column of the table; any other value shows only the first ColNum table
    ''' columns, counted from index 0.
    ''' </summary>
    Private ColNum As Integer = -1

    Private DSourceType As DataSourceTypes = DataSourceTypes.DataTable

    Enum DataSourceTypes
        DataTable
        Other
    End Enum

    Private bIsReadonly As Boolean

    ''' <summary>
    ''' Indexed by sort column position and read only when DataSourceType is Other, where no
    ''' DataTable supplies the column types.
    ''' </summary>
    Friend ColumnDataTypes() As ListViewColumnSorter.ColTypes

    Friend oRowSelected() As ListView.SelectedListViewItemCollection

    Private iColsToCopy() As Array

    Public Sub New()
        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()

        ' Installed at construction so the ListViewColumnSorter casts in OnColumnClick work even
        ' before the first FillList.
        Me.ListViewItemSorter = New ListViewColumnSorter()
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' DataTableFilter uses DataView RowFilter syntax; ColsToSum holds table column indexes, and
    ''' SumVals is passed back holding one total per entry. DecPlaces and DateFormat choose the
    ''' number and date patterns below, and FixCols resizes the columns after filling.
    ''' </summary>
    Public Sub FillList(ByVal Dt As DataTable, Optional ByVal DataTableFilter As String = "", Optional ByVal ColsToSum() As Integer = Nothing, Optional ByRef SumVals() As Double = Nothing, Optional ByVal FixCols As Boolean = False, Optional ByVal DecPlaces As Integer = 2, Optional ByVal DateFormat As Integer = 0)
        Dim NoOfCols As Integer
        Dim it As ColumnHeader
        Dim IsSum As Boolean
        Dim vals() As String
        Dim dv As DataView
        Dim ListViewItem1 As ListViewItem
        Dim i, j As Integer

        Dim ColumnSorting As ListViewColumnSorter
        Dim dr As DataRowView

        Try
            Me.FindForm.Cursor = Cursors.WaitCursor
            Me.BeginUpdate()

            dv = New DataView(Dt)
            IsSum = False
            Dtable = Dt
            If DataTableFilter <> "" Then
                dv.RowFilter = DataTableFilter
            End If
            If ColsToSum IsNot Nothing Then
                IsSum = True
                ' ReDim without Preserve makes a new zeroed array, so totals restart at zero on
                ' every call rather than adding to the caller's earlier values.
                ReDim SumVals(ColsToSum.GetLength(0) - 1)
            End If

            If ColNum = -1 Then
                NoOfCols = dv.Table.Columns.Count
            Else
                NoOfCols = ColNum
            End If
            ' Fill in the items collection.
            ' First, store the ListViewItemSorter we have been using
            ' because Clear() calls ListView.item to empty the collection

            ' Now re-attach the ListViewItemSorter object to prevent
            ' Listview.Item from de-sorting the list.


            ColumnSorting = CType(Me.ListViewItemSorter, ListViewColumnSorter)
            ' The previous sorter, with its column and order, is kept in ColumnSorting and
            ' restored after the refill, so a user's sort survives a reload.
            Me.ListViewItemSorter = Nothing

            ' Clear removes the column headers as well as the items, which is why the headers are
            ' rebuilt on every call.
            Me.Clear()


            For i = 0 To NoOfCols - 1
                it = New ColumnHeader
                it.Text = dv.Table.Columns(i).ColumnName
                ' Right alignment applies to exactly the three types that get number formatting
                ' below.
                If Dt.Columns(i).DataType.FullName = "System.Double" Or Dt.Columns(i).DataType.FullName = "System.Decimal" Or Dt.Columns(i).DataType.FullName = "System.Single" Then
                    it.TextAlign = HorizontalAlignment.Right
                End If
                Me.Columns.Add(it)
                it = Nothing
            Next

            ReDim vals(NoOfCols - 1)

            For Each dr In dv
                For i = 0 To NoOfCols - 1
                    If IsDBNull(dr(i)) Then
                        vals(i) = ""

                    ElseIf Dt.Columns(i).DataType.FullName = "System.Double" Or Dt.Columns(i).DataType.FullName = "System.Decimal" Or Dt.Columns(i).DataType.FullName = "System.Single" Then
                        ' Zero is always shown as "0" whatever DecPlaces is. For example, 1234.5
                        ' with DecPlaces 2 shows "1,234.50", and the separators follow the current
                        ' culture.
                        If dr(i) = 0 Then
                            vals(i) = CType(dr(i), Double).ToString("0")
                        Else
                            Select Case DecPlaces
                                Case 1
                                    vals(i) = CType(dr(i), Double).ToString("#,##0.0")
                                Case 2
                                    vals(i) = CType(dr(i), Double).ToString("#,##0.00")
                                Case 3
                                    vals(i) = CType(dr(i), Double).ToString("#,##0.000")
                                Case 4
                                    vals(i) = CType(dr(i), Double).ToString("#,##0.0000")
                                Case 5
                                    ' Patterns 5 and 6 show at least two decimals and at most five
                                    ' or six, so 1.5 gives "1.50" and 1.23456 gives "1.23456".
                                    vals(i) = CType(dr(i), Double).ToString("#,##0.00###")
                                Case 6
                                    vals(i) = CType(dr(i), Double).ToString("#,##0.00####")
                                ' DecPlaces 0, or any value above 6, falls back to two decimals.
                                Case Else
                                    vals(i) = CType(dr(i), Double).ToString("#,##0.00")
                            End Select
                        End If
                    ElseIf Dt.Columns(i).DataType.FullName = "System.DateTime" Then
                        ' Only codes 0, 7, 8 and 9 have their own patterns; every other code gives
                        ' dd/MM/yy.
                        If DateFormat = 0 Then
                            vals(i) = CType(dr(i), Date).ToString("dd-MMM-yyyy")
                        ElseIf DateFormat = 7 Then
                            vals(i) = CType(dr(i), Date).ToString("dd-MMM-yy")
                        ElseIf DateFormat = 8 Then
                            vals(i) = CType(dr(i), Date).ToString("dd-MMM-yyyy HH:mm:ss")
                        ElseIf DateFormat = 9 Then
                            vals(i) = CType(dr(i), Date).ToString("dd-MMM-yyyy HH:mm")
                        Else
                            vals(i) = CType(dr(i), Date).ToString("dd/MM/yy")
                        End If

                    ElseIf Dt.Columns(i).DataType.FullName = "System.Boolean" Then
                        If CType(dr(i), Boolean) Then
                            vals(i) = "Yes"
                        Else
                            vals(i) = "No"
                        End If
                    Else
                        vals(i) = dr(i).ToString
                    End If
                Next i

                If IsSum Then
                    For j = 0 To ColsToSum.GetLength(0) - 1
                        ' Totals use the raw row values, not the formatted text, and may name
                        ' columns outside the displayed ones. Nulls and non-numeric values are
                        ' skipped, so 2.5, DBNull and 4 add up to 6.5. Rows excluded by the filter
                        ' are never visited.
                        If Not TypeOf dr(ColsToSum(j)) Is DBNull Then
                            If IsNumeric(dr(ColsToSum(j))) Then
                                SumVals(j) += dr(ColsToSum(j))
                            End If
                        End If
                    Next
                End If

                ListViewItem1 = New ListViewItem(vals)
                Me.Items.Add(ListViewItem1)
            Next

            ' A fresh sorter has no sort order, so the list is then left in insertion order.
            If ColumnSorting Is Nothing Then
                ColumnSorting = New ListViewColumnSorter
            End If
            Me.ListViewItemSorter = ColumnSorting
            ' The list is re-sorted only when a sort order was set before. SetColumnType runs
            ' first so the comparer uses the sort column's type.
            If ColumnSorting.Order <> SortOrder.None Then
                SetColumnType()
                Me.Sort()
            End If

            If FixCols Then
                ' Widths are measured after all the rows are added, since the content width
                ' depends on them.
                FixColWidths()
            End If
        Finally
            ' These run even when formatting or summing throws, so the list never stays frozen
            ' with a wait cursor.
            Me.EndUpdate()
            Me.FindForm.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub SetColumnType()
        Dim ex As IndexOutOfRangeException
        If DSourceType = DataSourceTypes.DataTable Then

            Dim dc As DataColumn
            ' Relies on the list columns matching the table columns position for position, which
            ' FillList ensures by adding them in table order from index 0.
            dc = Dtable.Columns(DirectCast(Me.ListViewItemSorter, ListViewColumnSorter).SortColumn)

            If dc.DataType Is Type.GetType("System.String") Or dc.DataType Is Type.GetType("System.Char") Then
                DirectCast(Me.ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeText
            ElseIf dc.DataType Is Type.GetType("System.DateTime") Then
                DirectCast(Me.ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeDate
            ElseIf dc.DataType Is Type.GetType("System.Boolean") Then
                DirectCast(Me.ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeBoolean
            Else
                ' Numeric types and every other type not matched above are compared as numbers.
                DirectCast(Me.ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeNum
            End If
            dc = Nothing

        ElseIf DSourceType = DataSourceTypes.Other Then
            Try
                ' Only an out-of-range index is caught here; in that case the sorter keeps
                ' whatever Type it had before.
                DirectCast(Me.ListViewItemSorter, ListViewColumnSorter).Type = ColumnDataTypes(DirectCast(Me.ListViewItemSorter, ListViewColumnSorter).SortColumn)
            Catch ex
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The base call comes first, so ColumnClick event handlers run before the list is re-sorted.
    ''' </summary>
    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        MyBase.OnColumnClick(e)

        ' Determine whether the column is the same as the last column clicked.
        If e.Column = CType(Me.ListViewItemSorter, ListViewColumnSorter).SortColumn Then
            ' Reverse the current sort direction for this column.
            If CType(Me.ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending Then
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Descending
            Else
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CType(Me.ListViewItemSorter, ListViewColumnSorter).SortColumn = e.Column
            CType(Me.ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.

        SetColumnType()
        Me.Sort()
    End Sub

    ''' <summary>
    ''' A new value only takes effect on the next FillList call.
    ''' </summary>
    Public Property NoOfColumns() As Integer
        Get
            Return (ColNum)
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
    ''' Width -2 sizes a column to its header and -1 sizes it to its contents, and the larger result
    ''' is kept. A header needing 80 pixels with contents needing 50 leaves the column at 80.
    ''' </summary>
    Sub FixColWidths()
        Dim i, wid As Integer

        For i = 0 To Me.Columns.Count - 1
            Me.Columns(i).Width = -2
            wid = Me.Columns(i).Width
            Me.Columns(i).Width = -1
            If wid > Me.Columns(i).Width Then
                Me.Columns(i).Width = wid
            End If
        Next
    End Sub

    ''' <summary>
    ''' The default lets the designer skip writing the property when it is left at DataTable.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(DataSourceTypes), "DataTable")> _
    Public Property DataSourceType() As DataSourceTypes
        Get
            Return (DSourceType)
        End Get
        Set(ByVal Value As DataSourceTypes)
            DSourceType = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects the first row when the control gains focus with no selection, so keyboard navigation
    ''' starts from a row.
    ''' </summary>
    Private Sub PamIRListView_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        If Me.Items.Count > 0 Then
            If Me.SelectedItems.Count = 0 Then
                Me.Items(0).Selected = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' The menu is cleared and rebuilt each time it opens, so only one "Copy Row" item and one
    ''' Click handler exist at a time.
    ''' </summary>
    Private Sub lstContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstContextMenu.Popup
        Dim item As New System.Windows.Forms.MenuItem()

        Try
            lstContextMenu.MenuItems.Clear()

            item.Text = "&Copy Row"
            lstContextMenu.MenuItems.Add(item)

            AddHandler item.Click, AddressOf CopyToClipboard

        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Copies one header line and the first selected row only, skipping columns titled "timestamp"
    ''' or "TimeStamp", with a trailing tab after each field. For columns Id, TimeStamp and Name,
    ''' the result is "Id&lt;tab&gt;Name&lt;tab&gt;", a line break, then
    ''' "5&lt;tab&gt;Bob&lt;tab&gt;". Nothing reaches the clipboard when no row is selected.
    ''' </summary>
    Public Sub CopyToClipboard(ByVal sender As Object, ByVal e As EventArgs)

        Dim i As Integer
        Dim s As String


        Try
            If Me.SelectedItems.Count > 0 Then
                For i = 0 To Columns.Count - 1
                    If Not (Columns(i).Text = "timestamp") And Not (Columns(i).Text = "TimeStamp") Then
                        s += Columns(i).Text & vbTab
                    End If
                Next
            End If
            s += vbCrLf

            If Me.SelectedItems.Count > 0 Then
                Dim sLVit As ListViewItem = Me.SelectedItems.Item(0)

                For i = 0 To sLVit.SubItems.Count - 1
                    If Not (Columns(i).Text = "timestamp") And Not (Columns(i).Text = "TimeStamp") Then
                        s += sLVit.SubItems(i).Text & vbTab
                    End If
                Next
                Clipboard.SetDataObject(s)

            End If


        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical)
        End Try

    End Sub


End Class
