' Fills a details list from a DataTable through a filtered DataView, turning each cell into text
' by column type, and can also sum chosen columns into the caller's array and fit column widths.
' Sorting is done by a ListViewColumnSorter kept as ListViewItemSorter. Column clicks set its
' column and order, and SetColumnType tells it how to compare, using the types of the last filled
' table or ColumnDataTypes when DataSourceType is Other. The right-click menu copies the headers
' and the first selected row as tab-separated text. SREventArgs is the CancelEventArgs with a
' Message that validation handlers fill in.
Option Explicit On 

Public Class SRListView

    Dim DTable As DataTable
    ''' <summary>
    ''' -1 shows every table column; a positive value shows only that many leading columns.
    ''' </summary>
    Dim ColNum As Integer = -1
    Dim DSourceType As DataSourceTypes = DataSourceTypes.DataTable
    Dim bIsReadonly As Boolean
    ''' <summary>
    ''' Sort type for each list column, used only when DataSourceType is Other; it is indexed by the
    ''' sort column.
    ''' </summary>
    Friend ColumnDataTypes() As ListViewColumnSorter.ColTypes
    Friend oRowSelected() As ListView.SelectedListViewItemCollection
    Dim iColsToCopy() As Array
    Public Enum DataSourceTypes
        DataTable
        Other
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.ListViewItemSorter = New ListViewColumnSorter()

    End Sub

    ''' <summary>
    ''' ColsToSum holds table column indexes, and SumVals is reallocated with one total per entry.
    ''' DateFormat 0, 7, 8 and 9 pick named formats, and any other value gives dd/MM/yy; DecPlaces
    ''' outside 1 to 6 falls back to two decimals.
    ''' </summary>
    Sub FillList(ByVal Dt As DataTable, Optional ByVal DataTableFilter As String = "", Optional ByVal ColsToSum() As Integer = Nothing, Optional ByRef SumVals() As Double = Nothing, Optional ByVal FixCols As Boolean = False, Optional ByVal DecPlaces As Integer = 2, Optional ByVal DateFormat As Integer = 0)
        Dim ColnumTemp As Integer

        Try
            ' The control must sit on a form, because FindForm's result is used directly here and
            ' in the Finally block.
            Me.FindForm.Cursor = Cursors.WaitCursor
            Me.BeginUpdate()
            Dim dv As New DataView(Dt)
            Dim SumRequired As Boolean = False
            ' Kept for SetColumnType, which reads column types from the most recently filled
            ' table.
            DTable = Dt

            If DataTableFilter <> "" Then
                dv.RowFilter = DataTableFilter
            End If
            If Not ColsToSum Is Nothing Then
                SumRequired = True
                ' ReDim without Preserve gives a fresh array of zeros, so totals never carry over
                ' from an earlier call.
                ReDim SumVals(ColsToSum.GetLength(0) - 1)
            End If

            If ColNum = -1 Then
                ColnumTemp = dv.Table.Columns.Count
            Else
                ColnumTemp = ColNum
            End If
            Dim OldSorter As ListViewColumnSorter = Me.ListViewItemSorter
            ' The sorter is detached while rows are added, so each Add does not re-sort; it is put
            ' back after the loop.
            Me.ListViewItemSorter = Nothing

            ' Clear removes both the items and the column headers, so the columns are rebuilt from
            ' the table on every fill.
            Me.Clear()

            Dim iCtr, iCol, Row As Integer
            For iCtr = 0 To ColnumTemp - 1
                Dim colHeader As New ColumnHeader
                colHeader.Text = dv.Table.Columns(iCtr).ColumnName
                ' Only Double, Decimal and Single columns are right-aligned; integer columns keep
                ' the default alignment.
                If Dt.Columns(iCtr).DataType.FullName = "System.Double" Or Dt.Columns(iCtr).DataType.FullName = "System.Decimal" Or Dt.Columns(iCtr).DataType.FullName = "System.Single" Then
                    colHeader.TextAlign = HorizontalAlignment.Right
                End If
                Me.Columns.Add(colHeader)
                colHeader = Nothing
            Next
            Dim NewRowArray(ColnumTemp - 1) As String


            For Each r As System.Data.DataRowView In dv
                For iCol = 0 To ColnumTemp - 1
                    If IsDBNull(r(iCol)) Then
                        NewRowArray(iCol) = ""
                    ElseIf Dt.Columns(iCol).DataType.FullName = "System.Double" Or Dt.Columns(iCol).DataType.FullName = "System.Decimal" Or Dt.Columns(iCol).DataType.FullName = "System.Single" Then
                        ' Zero always shows as "0", whatever DecPlaces is. Example: 1234.5 with
                        ' DecPlaces 2 gives "1,234.50"; with DecPlaces 5 the pattern keeps two to
                        ' five decimals, so 1.5 gives "1.50".
                        If r(iCol) = 0 Then
                            NewRowArray(iCol) = CDbl(r(iCol)).ToString("0")
                        Else
                            Select Case DecPlaces
                                Case 1
                                    NewRowArray(iCol) = CDbl(r(iCol)).ToString("#,##0.0")
                                Case 2
                                    NewRowArray(iCol) = CDbl(r(iCol)).ToString("#,##0.00")
                                Case 3
                                    NewRowArray(iCol) = CDbl(r(iCol)).ToString("#,##0.000")
                                Case 4
                                    NewRowArray(iCol) = CDbl(r(iCol)).ToString("#,##0.0000")
                                Case 5
                                    NewRowArray(iCol) = CDbl(r(iCol)).ToString("#,##0.00###")
                                Case 6
                                    NewRowArray(iCol) = CDbl(r(iCol)).ToString("#,##0.00####")
                                Case Else
                                    NewRowArray(iCol) = CDbl(r(iCol)).ToString("#,##0.00")
                            End Select
                        End If
                    ElseIf Dt.Columns(iCol).DataType.FullName = "System.DateTime" Then
                        If DateFormat = 0 Then
                            NewRowArray(iCol) = CDate(r(iCol)).ToString("dd-MMM-yyyy")
                        ElseIf DateFormat = 7 Then
                            NewRowArray(iCol) = CDate(r(iCol)).ToString("dd-MMM-yy")
                        ElseIf DateFormat = 8 Then
                            NewRowArray(iCol) = CDate(r(iCol)).ToString("dd-MMM-yyyy HH:mm:ss")
                        ElseIf DateFormat = 9 Then
                            NewRowArray(iCol) = CDate(r(iCol)).ToString("dd-MMM-yyyy HH:mm")
                        Else
                            NewRowArray(iCol) = CDate(r(iCol)).ToString("dd/MM/yy")
                        End If
                    ElseIf Dt.Columns(iCol).DataType.FullName = "System.Boolean" Then
                        If CBool(r(iCol)) Then
                            NewRowArray(iCol) = "Yes"
                        Else
                            NewRowArray(iCol) = "No"
                        End If
                    Else

                        ' Other types, such as integers and strings, use their default text, with
                        ' no digit grouping.
                        NewRowArray(iCol) = r(iCol).ToString
                    End If
                Next

                If SumRequired Then
                    For Row = 0 To ColsToSum.GetLength(0) - 1
                        ' Totals cover only rows that pass the filter, skip nulls and non-numeric
                        ' values, and add the raw value rather than the rounded display text.
                        If Not TypeOf r(ColsToSum(Row)) Is DBNull Then
                            If IsNumeric(r(ColsToSum(Row))) Then
                                SumVals(Row) += r(ColsToSum(Row))
                            End If
                        End If
                    Next
                End If

                Dim lvItem As New System.Windows.Forms.ListViewItem(NewRowArray)
                Me.Items.Add(lvItem)
                lvItem = Nothing
            Next

            If OldSorter Is Nothing Then
                OldSorter = New ListViewColumnSorter
            End If

            ' Restoring the same sorter keeps the user's last sort column and order across
            ' refills.
            Me.ListViewItemSorter = OldSorter

            ' A re-sort happens only if the user has sorted before, and
            ' the column type is worked out again because the table may have changed.
            If OldSorter.Order <> SortOrder.None Then
                Call SetColumnType()
                Me.Sort()
            End If

            If FixCols Then
                Call FixColWidths()
            End If
        Finally
            ' With no Catch, errors reach the caller, but drawing is always resumed and the cursor
            ' reset.
            Me.EndUpdate()
            Me.FindForm.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Maps the sort column's table type to a comparison mode: String and Char compare as text,
    ''' DateTime as dates, Boolean as booleans, and every other type as numbers. List column indexes
    ''' equal table column indexes because FillList adds headers in table order from 0.
    ''' </summary>
    Private Sub SetColumnType()
        If DSourceType = DataSourceTypes.DataTable Then
            Dim dc As DataColumn = DTable.Columns(CType(Me.ListViewItemSorter, ListViewColumnSorter).SortColumn)

            If dc.DataType Is System.Type.GetType("System.String") Or dc.DataType Is System.Type.GetType("System.Char") Then
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeText
            ElseIf dc.DataType Is System.Type.GetType("System.DateTime") Then
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeDate
            ElseIf dc.DataType Is System.Type.GetType("System.Boolean") Then
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeBoolean
            Else
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Type = ListViewColumnSorter.ColTypes.ColTypeNum
            End If
            dc = Nothing
        ElseIf DSourceType = DataSourceTypes.Other Then
            Try
                ' An index with no entry in ColumnDataTypes leaves the sorter's previous type in
                ' place.
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Type = Me.ColumnDataTypes(CType(Me.ListViewItemSorter, ListViewColumnSorter).SortColumn)
            Catch ex As IndexOutOfRangeException
            End Try
        End If
    End Sub

    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        MyBase.OnColumnClick(e)
        ' Clicking the current sort column flips Ascending to Descending and any other order to
        ' Ascending; clicking a new column always starts Ascending.
        If e.Column = CType(Me.ListViewItemSorter, ListViewColumnSorter).SortColumn Then
            If CType(Me.ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending Then
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Descending
            Else
                CType(Me.ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending
            End If
        Else
            ' Set number as the column to sort by.
            CType(Me.ListViewItemSorter, ListViewColumnSorter).SortColumn = e.Column
            CType(Me.ListViewItemSorter, ListViewColumnSorter).Order = SortOrder.Ascending
        End If

        ' The type is worked out on every click because the sort column may have changed.
        SetColumnType()
        Me.Sort()
    End Sub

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

    Sub FixColWidths()
        Dim iWidthAfterAutoWidth, iCtr As Integer

        With Me
            For iCtr = 0 To .Columns.Count - 1

                .Columns(iCtr).Width = -2 'first pass expands column width to widest entry
                iWidthAfterAutoWidth = .Columns(iCtr).Width

                .Columns(iCtr).Width = -1 'now expand the column width to the column header length if longer
                ' Keeps the larger of the two automatic widths, so each column fits whichever is
                ' wider, its header or its widest entry.
                If iWidthAfterAutoWidth > .Columns(iCtr).Width Then
                    .Columns(iCtr).Width = iWidthAfterAutoWidth
                End If
            Next
        End With
    End Sub

    <System.ComponentModel.DefaultValue(GetType(DataSourceTypes), "DataTable")> _
    Public Property DataSourceType() As DataSourceTypes
        Get
            Return DSourceType
        End Get
        Set(ByVal Value As DataSourceTypes)
            DSourceType = Value
        End Set
    End Property

    Private Sub SRListView_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ' On entry, the first row is selected when nothing is, so keyboard movement and Copy Row
        ' have a row to act on at once.
        If Me.Items.Count > 0 Then
            If Me.SelectedItems.Count = 0 Then
                Me.Items(0).Selected = True
            End If
        End If
    End Sub

    Private Sub lstContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstContextMenu.Popup
        Dim newMenuItem As New MenuItem

        Try
            With lstContextMenu
                ' The menu is rebuilt on each popup, so Copy Row entries do not pile up.
                .MenuItems.Clear()
                newMenuItem.Text = "&Copy Row"
                .MenuItems.Add(newMenuItem)
                AddHandler newMenuItem.Click, AddressOf CopyToClipboard
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a header line and a line for the first selected row, with a tab after each cell.
    ''' Columns titled exactly "timestamp" or "TimeStamp" are left out of both lines. Example:
    ''' columns Name, timestamp and Qty give "Name&lt;Tab&gt;Qty&lt;Tab&gt;" then
    ''' "Widget&lt;Tab&gt;5&lt;Tab&gt;". Nothing is copied when no row is selected.
    ''' </summary>
    Sub CopyToClipboard(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim v_str As String
        Dim c_item As ListViewItem
        Dim i As Integer

        Try
            If Me.SelectedItems.Count > 0 Then
                For i = 0 To Me.Columns.Count - 1
                    If Me.Columns(i).Text <> "timestamp" And Me.Columns(i).Text <> "TimeStamp" Then
                        ' v_str starts as Nothing, which & treats as an empty string.
                        v_str = v_str & Me.Columns(i).Text & vbTab
                    End If
                Next
            End If
            v_str = v_str & vbNewLine
            If Me.SelectedItems.Count > 0 Then
                c_item = Me.SelectedItems.Item(0)
                For i = 0 To c_item.SubItems.Count - 1
                    If Me.Columns(i).Text <> "timestamp" And Me.Columns(i).Text <> "TimeStamp" Then
                        v_str = v_str & c_item.SubItems.Item(i).Text & vbTab
                    End If
                Next
                Clipboard.SetDataObject(v_str)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub DateTextBox1_Validatedata(ByVal sender As Object, ByVal e As SREventArgs) Handles DateTextBox1.Validatedata

    End Sub
End Class

''' <summary>
''' Cancel keeps focus in the control; SRComboBox treats any non-empty Message as a failed
''' validation.
''' </summary>
Public Class SREventArgs
    Inherits System.ComponentModel.CancelEventArgs
    ''' <summary>
    ''' Starts empty, so a handler that sets nothing reports success.
    ''' </summary>
    Public Message As String = ""
End Class
