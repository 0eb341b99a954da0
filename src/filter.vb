' Holds two helpers for a search screen. The first orders ListView rows by one column's text, read
' as text, a date or a number. The second turns what the user typed into a form's controls into a
' SQL WHERE fragment. The sorter is set up through SortColumn, Order and Type, and Compare then
' reads the chosen subitem of both rows and flips the sign for descending order. Filter walks the
' form's controls in order and gives each recognised control one slot in a criteria array. It
' converts each filled entry with FilterType into a bracketed predicate, joins them with AND, and
' keeps the last array in CurrentFilter and the one before in PreviousFilter so RejectFilter can
' step back one call.
Option Explicit On

''' <summary>
''' Compares two ListViewItems by the subitem at SortColumn, reading its text according to Type and
''' signing the result according to Order.
''' </summary>
Class ListViewColumnSorter : Implements IComparer
    ' Specifies the column to be sorted
    Private ColumnToSort As Integer
    ' Specifies the order in which to sort (i.e. 'Ascending').
    Private OrderOfSort As SortOrder
    ' Case insensitive comparer object
    Private ObjectCompare As CaseInsensitiveComparer
    ''' <summary>
    ''' The constructor does not set this, so it starts at ColTypeText, the enum's first (zero)
    ''' member, and text comparison applies until Type is assigned.
    ''' </summary>
    Private ColType As ColTypes
    Public Sub New()
        ' Initialize the column to '0'
        ColumnToSort = 0
        ' Initialize the sort order to 'none'
        OrderOfSort = SortOrder.None
        ' Initialize the CaseInsensitiveComparer object
        ObjectCompare = New CaseInsensitiveComparer()
    End Sub
    ''' <summary>
    ''' Chooses how Compare reads the cell text; ColTypeBoolean gets the same case-insensitive text
    ''' comparison as ColTypeText.
    ''' </summary>
    Public Enum ColTypes
        ColTypeText
        ColTypeNum
        ColTypeDate
        ColTypeBoolean
    End Enum
    ''' <summary>
    ''' Throws if either argument is not a ListViewItem or has no subitem at SortColumn; otherwise
    ''' returns a negative, zero or positive value whose sign Order may flip or discard.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim compareResult As Integer
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem
        Dim txt1 As String
        Dim txt2 As String

        ' Cast the objects to be compared to ListViewItem objects
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        txt1 = listviewX.SubItems(ColumnToSort).Text
        txt2 = listviewY.SubItems(ColumnToSort).Text
        Select Case ColType
            Case ColTypes.ColTypeText, ColTypes.ColTypeBoolean
                ' Compare the two items
                compareResult = ObjectCompare.Compare(txt1, txt2)
            Case ColTypes.ColTypeDate
                Try
                    ' Both texts are parsed with the current culture; if either fails, the pair
                    ' falls back to case-insensitive text order, so any pair that includes a
                    ' non-date is ordered as text.
                    compareResult = Date.Compare(Date.Parse(txt1), Date.Parse(txt2))
                Catch
                    compareResult = ObjectCompare.Compare(txt1, txt2)
                End Try
            Case ColTypes.ColTypeNum
                ' Compare the two items
                compareResult = ObjectCompare.Compare(txt1, txt2)
                ' The numeric checks run only when the texts differ case-insensitively, so equal
                ' texts keep 0. In ascending order an empty cell comes before any filled one, e.g.
                ' "" against "7" gives -1.
                If compareResult <> 0 Then
                    ' if there is an issue with strcmp then maybe this will work better
                    If txt1 = "" And txt2 <> "" Then
                        compareResult = -1
                    ElseIf txt1 <> "" And txt2 = "" Then
                        compareResult = 1
                    ElseIf IsNumeric(txt1) And IsNumeric(txt2) Then
                        ' This is reached only when the texts differ. For "10" and "9", text order
                        ' puts "10" first, but the delta of 1 puts it after "9". "5" and "5.0"
                        ' compare as 0. A text that is not a number keeps the text order.
                        Dim delta As Double = CDbl(listviewX.SubItems(ColumnToSort).Text) - CDbl(listviewY.SubItems(ColumnToSort).Text)
                        Select Case delta
                            Case Is < 0
                                compareResult = -1
                            Case Is > 0
                                compareResult = 1
                            Case Is = 0
                                compareResult = 0
                        End Select
                    End If
                End If
        End Select



        ' Calculate correct return value based on object comparison
        Select Case OrderOfSort
            Case SortOrder.Ascending
                ' Ascending sort is selected, return normal result of compare operation
                Return compareResult
            Case SortOrder.Descending
                ' Descending sort is selected, return negative result of compare operation
                Return (-compareResult)
            ' With SortOrder.None every pair compares equal, so the result computed above is
            ' thrown away.
            Case Else
                ' Return '0' to indicate they are equal
                Return 0
        End Select

    End Function
    ''' <summary>
    ''' Index into SubItems, where 0 is the item's own text; there is no range check here, so a
    ''' column beyond an item's subitems surfaces as an exception in Compare.
    ''' </summary>
    Public Property SortColumn() As Integer
        Get
            Return ColumnToSort
        End Get
        Set(ByVal Value As Integer)
            ColumnToSort = Value
        End Set
    End Property
    Public Property Order() As SortOrder
        Get
            Return OrderOfSort
        End Get
        Set(ByVal Value As SortOrder)
            OrderOfSort = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set to match the column's contents before sorting, since Compare reads it on every
    ''' call.
    ''' </summary>
    Public Property Type() As ColTypes
        Get
            Return ColType
        End Get
        Set(ByVal Value As ColTypes)
            ColType = Value
        End Set
    End Property

End Class

''' <summary>
''' Builds a WHERE fragment from the search form and remembers the per-control criteria between
''' calls, so a caller can tell whether the filter changed.
''' </summary>
Public Class Filter
    ''' <summary>
    ''' One criteria string per recognised control, in control order, from the last call that stored
    ''' it; an empty entry is a control left blank.
    ''' </summary>
    Private CurrentFilter() As String
    ''' <summary>
    ''' Copy of CurrentFilter taken at the start of a repeat GetFilter call; RejectFilter restores
    ''' it.
    ''' </summary>
    Private PreviousFilter() As String
    Private frm As Form
    Public Sub New(ByVal SearchForm As Form)
        frm = SearchForm
    End Sub
    ''' <summary>
    ''' Returns the filled predicates joined with AND, or an empty string when no control qualifies;
    ''' NeedsDBCall is passed by reference and is raised when the criteria differ from the stored
    ''' ones.
    ''' </summary>
    Public Function GetFilter(ByRef NeedsDBCall As Boolean) As String
        Dim Critlist() As String
        Dim FreshCall As Boolean = False
        Dim ControlCount As Integer = 0
        Dim SelectString As String = ""
        ' go through the screen and pick up all the 
        ' controls that have an output
        Dim oControl As Control
        ' On the first call the array grows by one per recognised control; on later calls it is
        ' sized from CurrentFilter, which assumes the form still has the same recognised controls
        ' in the same order, because ControlCount indexes both arrays by position.
        If CurrentFilter Is Nothing Then
            FreshCall = True
        Else
            ReDim Critlist(CurrentFilter.GetUpperBound(0))
        End If
        ' The TypeOf checks run in order, so a control that matches SRTextBox never reaches the
        ' combo-box branches, and SRComboBox is tested before the plain ComboBox branch. Controls
        ' of any other type get no slot.
        For Each oControl In frm.Controls
            If TypeOf oControl Is SRTextBox Then
                If FreshCall Then
                    If Critlist Is Nothing Then
                        ReDim Critlist(0)
                    Else
                        ReDim Preserve Critlist(Critlist.GetUpperBound(0) + 1)
                    End If

                End If
                ' A slot is filled only when the box reports IsOk and has both a field name and
                ' data; otherwise it stays empty, but ControlCount still advances so the slots
                ' stay aligned with the controls.
                If CType(oControl, SRTextBox).IsOk Then
                    If CType(oControl, SRTextBox).FieldName <> "" Then
                        If CType(oControl, SRTextBox).Data <> "" Then
                            ' DateTextBox and NumberTextBox are tested before the general
                            ' SRTextBox case so that the more specific criteria type is chosen.
                            If TypeOf (oControl) Is DateTextBox Then
                                Critlist(ControlCount) = CStr(FilterType(CType(oControl, DateTextBox).Data, CType(oControl, DateTextBox).FieldName, "Date"))
                            ElseIf TypeOf (oControl) Is NumberTextBox Then
                                Critlist(ControlCount) = CStr(FilterType(CType(oControl, NumberTextBox).Data, CType(oControl, NumberTextBox).FieldName, "Numeric"))
                            ElseIf TypeOf (oControl) Is SRTextBox Then
                                Critlist(ControlCount) = CStr(FilterType(CType(oControl, SRTextBox).Data, CType(oControl, SRTextBox).FieldName, "Text"))
                            End If
                        End If
                    End If
                End If
                ControlCount = ControlCount + 1
            ElseIf TypeOf oControl Is SRComboBox Then
                If FreshCall Then
                    If Critlist Is Nothing Then
                        ReDim Critlist(0)
                    Else
                        ReDim Preserve Critlist(Critlist.GetUpperBound(0) + 1)
                    End If
                End If
                ' The combo's DataType picks how FilterType reads SelectedValue; a DataType
                ' outside the three listed leaves the slot empty.
                If Not CType(oControl, SRComboBox).Text Is Nothing And CType(oControl, SRComboBox).Text <> "" Then
                    Select Case CType(oControl, SRComboBox).DataType
                        Case SRComboBox.DataTypes.Text
                            Critlist(ControlCount) = FilterType(CType(oControl, ComboBox).SelectedValue, CType(oControl, SRComboBox).FieldName, "Text")
                        Case SRComboBox.DataTypes.Numeric
                            Critlist(ControlCount) = FilterType(CType(oControl, ComboBox).SelectedValue, CType(oControl, SRComboBox).FieldName, "Numeric")
                        Case SRComboBox.DataTypes.DateData
                            Critlist(ControlCount) = FilterType(CType(oControl, ComboBox).SelectedValue, CType(oControl, SRComboBox).FieldName, "Date")
                    End Select
                End If
                ControlCount = ControlCount + 1
            ElseIf TypeOf oControl Is ComboBox Then
                If FreshCall Then
                    If Critlist Is Nothing Then
                        ReDim Critlist(0)
                    Else
                        ReDim Preserve Critlist(Critlist.GetUpperBound(0) + 1)
                    End If
                End If
                If Not CType(oControl, ComboBox).SelectedItem Is Nothing And CStr(CType(oControl, ComboBox).SelectedValue) <> "" And oControl.Visible Then
                    ' The field is ValueMember and the table name comes from the tag. Plain combo
                    ' boxes are filtered as numbers, at the top level as inside a GroupBox.
                    Critlist(ControlCount) = FilterType(CType(oControl, ComboBox).SelectedValue, CType(oControl, ComboBox).ValueMember, "Numeric", True, DissembleTag(oControl.Tag, 0))
                End If
                ControlCount = ControlCount + 1
            ElseIf TypeOf oControl Is GroupBox Then
                ' go through each of the controls and we check whether
                ' data has been entered in the control.
                Dim OcontrolChild As Control
                ' Only SRTextBox and ComboBox children of a GroupBox get slots, and GroupBoxes
                ' nested inside it are not entered.
                For Each OcontrolChild In oControl.Controls
                    If TypeOf OcontrolChild Is SRTextBox Then
                        If FreshCall Then
                            If Critlist Is Nothing Then
                                ReDim Critlist(0)
                            Else
                                ReDim Preserve Critlist(Critlist.GetUpperBound(0) + 1)
                            End If
                        End If
                        If CType(OcontrolChild, SRTextBox).IsOk Then
                            If CType(OcontrolChild, SRTextBox).FieldName <> "" Then
                                If CType(OcontrolChild, SRTextBox).Data <> "" Then
                                    If TypeOf (OcontrolChild) Is DateTextBox Then
                                        Critlist(ControlCount) = CStr(FilterType(CType(OcontrolChild, DateTextBox).Data, CType(OcontrolChild, DateTextBox).FieldName, "Date"))
                                    ElseIf TypeOf (OcontrolChild) Is NumberTextBox Then
                                        Critlist(ControlCount) = CStr(FilterType(CType(OcontrolChild, NumberTextBox).Data, CType(OcontrolChild, NumberTextBox).FieldName, "Numeric"))
                                    ElseIf TypeOf (OcontrolChild) Is SRTextBox Then
                                        Critlist(ControlCount) = CStr(FilterType(CType(OcontrolChild, SRTextBox).Data, CType(OcontrolChild, SRTextBox).FieldName, "Text"))
                                    End If
                                End If
                            End If
                        End If
                        ControlCount = ControlCount + 1
                    ElseIf TypeOf OcontrolChild Is ComboBox Then
                        If FreshCall Then
                            If Critlist Is Nothing Then
                                ReDim Critlist(0)
                            Else
                                ReDim Preserve Critlist(Critlist.GetUpperBound(0) + 1)
                            End If
                        End If
                        If Not CType(OcontrolChild, ComboBox).SelectedItem Is Nothing And CStr(CType(OcontrolChild, ComboBox).SelectedValue) <> "" And OcontrolChild.Visible Then
                            Critlist(ControlCount) = FilterType(CType(OcontrolChild, ComboBox).SelectedValue, CType(OcontrolChild, ComboBox).ValueMember, "Numeric", True, DissembleTag(OcontrolChild.Tag, 0))
                        End If
                        ControlCount = ControlCount + 1
                    End If
                Next
            End If
        Next oControl
        ' Critlist stays Nothing only when the first call finds no recognised control at all.
        If Critlist Is Nothing = False Then
            ' we know by the fact we've got some output
            ' then we need to do a select
            If CurrentFilter Is Nothing = False Then
                PreviousFilter = CType(CurrentFilter.Clone, String())
            Else
                CurrentFilter = CType(Critlist.Clone, String())
                NeedsDBCall = True
            End If
            ' Joins the filled slots and raises NeedsDBCall when a slot that held a criterion now
            ' holds something different; a slot that was empty and is now filled does not raise
            ' the flag by itself.
            For ControlCount = 0 To Critlist.GetUpperBound(0)
                If Critlist(ControlCount) <> "" Then
                    SelectString = SelectString & " AND " & Critlist(ControlCount)
                End If
                If CurrentFilter(ControlCount) <> "" Then
                    If CurrentFilter(ControlCount) <> Critlist(ControlCount) Then
                        NeedsDBCall = True
                    End If
                End If
            Next

            ' The new criteria replace the stored ones only when the flag is set, including when
            ' the caller passed it in as True, so with no change CurrentFilter and PreviousFilter
            ' hold equal copies.
            If NeedsDBCall Then
                CurrentFilter = Nothing
                CurrentFilter = CType(Critlist.Clone, String())
            End If
            If SelectString <> "" Then
                ' Drops the first four characters, the leading " AND", which leaves one space
                ' before the first predicate: " AND [a] = 1" becomes " [a] = 1".
                SelectString = Right(SelectString, Len(SelectString) - 4)
            End If
        Else
            SelectString = ""
        End If
        NeedsDBCall = True
        Return SelectString
    End Function
    ''' <summary>
    ''' Builds one predicate for FieldName from the user's text, with leading operators or keywords
    ''' choosing its form. Only the plain numeric equality uses strTableName. GetFilter in this file
    ''' passes only Text, Numeric and Date, and a DType outside the four listed returns Nothing.
    ''' </summary>
    Private Function FilterType(ByVal Criteria As String, ByVal FieldName As String, Optional ByVal DType As String = "Text", Optional ByVal Wild As Boolean = True, Optional ByVal strTableName As String = "") As Object
        If strTableName <> "" Then
            strTableName = "[" & strTableName & "]."
        End If
        FieldName = "[" & FieldName & "]"
        Dim ReturnString
        If DType = "Text" Then
            Criteria = Trim(Criteria)
            ' A leading "=" means LIKE against the rest, which goes through SQLString with the
            ' Wild flag. When the rest is two quote characters, NULL values are matched as well.
            If Left(Criteria, 1) = "=" Then
                ReturnString = FieldName & " LIKE " & SQLString(Trim(Right(Criteria, Len(Criteria) - 1)), Wild)
                If Trim(Right(Criteria, Len(Criteria) - 1)) = "''" Then
                    ReturnString = "(" & ReturnString & " OR " & FieldName & " IS NULL)"
                End If
            ElseIf Left(Criteria, 2) = "<>" Then
                ReturnString = FieldName & " NOT LIKE " & SQLString(Trim(Right(Criteria, Len(Criteria) - 2)), Wild)
                If Trim(Right(Criteria, Len(Criteria) - 2)) = "''" Then
                    ReturnString = "(" & ReturnString & " OR " & FieldName & " <> NULL)"
                End If
            ElseIf InStr(1, Criteria, ";") > 0 Then
                Dim temp() As String
                temp = Split(Criteria, ";")
                Dim beat As Integer
                For beat = 0 To temp.GetLength(0) - 1
                    If temp(beat) <> "" Then
                        ReturnString = ReturnString & ", " & SQLString(temp(beat), False)
                    End If
                Next
                ReturnString = FieldName & " IN (" & Right(CStr(ReturnString), Len(ReturnString) - 2) & ")"
            Else
                ReturnString = FieldName & " LIKE " & SQLString(Criteria, Wild)
            End If
        ElseIf DType = "Numeric" Then
            ' The two-character operators are tried first so ">=" is not read as ">". The operator
            ' must lead the trimmed text, or Op stays empty and the whole text reaches
            ' NumericValue. Example: " >= 10" trims to ">= 10", Op is ">=", Mid from 3 gives "
            ' 10", and the result is "[F] >= 10".
            If InStr(1, Criteria, "<") <> 0 Or InStr(1, Criteria, ">") <> 0 Then
                Criteria = Trim(Criteria)
                Dim Op As String = Left(Criteria, 2)
                If Op <> ">=" AndAlso Op <> "<=" AndAlso Op <> "<>" Then
                    Op = Left(Criteria, 1)
                    If Op <> "<" AndAlso Op <> ">" Then
                        Op = ""
                    End If
                End If
                ReturnString = FieldName & " " & Op & " " & NumericValue(Mid(Criteria, Len(Op) + 1))
            ElseIf InStr(1, Criteria, "between", vbTextCompare) Then
                ReturnString = MakeBetween(FieldName, Criteria, DType)
            ElseIf Left(Criteria, 1) = "=" Then
                ReturnString = FieldName & " = " & NumericValue(Mid(Criteria, 2))
            ElseIf InStr(1, Criteria, ";") > 0 Then
                Dim temp() As String
                temp = Split(Criteria, ";")
                Dim beat As Integer
                For beat = 0 To temp.GetLength(0) - 1
                    If temp(beat) <> "" Then
                        ReturnString = ReturnString & ", " & NumericValue(temp(beat))
                    End If
                Next
                ReturnString = FieldName & " IN (" & Right(CStr(ReturnString), Len(ReturnString) - 2) & ")"
            Else
                ' Only this plain-equality form carries the table prefix, e.g. table Tbl, field ID
                ' and text "3" give [Tbl].[ID] = 3.
                ReturnString = strTableName & FieldName & " = " & NumericValue(Criteria)
            End If
        ElseIf DType = "Date" Then
            ' Operators are found by containment, tested in the order ">=", "<=", "<>", ">", "<",
            ' and are removed by cutting two or one characters from the start, so they are
            ' expected to lead the text.
            If InStr(1, Criteria, "<") <> 0 Or InStr(1, Criteria, ">") <> 0 Then
                If InStr(1, Criteria, ">=") <> 0 Then
                    ReturnString = FieldName & " >= " & SQLDate(Trim(Right(Criteria, Len(Criteria) - 2)))
                ElseIf InStr(1, Criteria, "<=") <> 0 Then
                    ReturnString = FieldName & " <= " & SQLDate(Trim(Right(Criteria, Len(Criteria) - 2)))
                ElseIf InStr(1, Criteria, "<>") <> 0 Then
                    ReturnString = FieldName & " <> " & SQLDate(Trim(Right(Criteria, Len(Criteria) - 2)))
                ElseIf InStr(1, Criteria, ">") <> 0 Then
                    ReturnString = FieldName & " > " & SQLDate(Trim(Right(Criteria, Len(Criteria) - 1)))
                Else
                    ReturnString = FieldName & " < " & SQLDate(Trim(Right(Criteria, Len(Criteria) - 1)))
                End If
            ElseIf InStr(1, Criteria, "between", vbTextCompare) Then
                ReturnString = MakeBetween(FieldName, Criteria, DType)
            ElseIf Left(Criteria, 1) = "=" Then
                ReturnString = FieldName & " = " & SQLDate(Right(Criteria, Len(Criteria) - 1))
            Else
                ReturnString = FieldName & " = " & SQLDate(Criteria)
            End If
        ElseIf DType = "Boolean" Then
            ' The text after the first "=" is trimmed and mapped: N, 0, False and No give = 0. The
            ' second test holds for any other text, because a string that is neither below nor
            ' above "0" must equal "0", which the first test already took; so Y, 1, an empty value
            ' or anything else gives = 1.
            If InStr(1, Criteria, "=") <> 0 Then
                ReturnString = Mid(Criteria, InStr(1, Criteria, "=") + 1, Len(Criteria) - InStr(1, Criteria, "="))
                Dim temps As String = Trim(CStr(ReturnString))
                If temps = "N" OrElse temps = "0" OrElse temps = "False" OrElse temps = "No" Then
                    ReturnString = FieldName & " = 0"
                ElseIf temps = "Y" OrElse temps < "0" OrElse temps > "0" OrElse temps = "True" OrElse temps = "Yes" Then
                    ReturnString = FieldName & " = 1"
                End If
            ElseIf InStr(1, Criteria, "<>") <> 0 Then
                ReturnString = Mid(Criteria, InStr(1, Criteria, "<>") + 1, Len(Criteria) - InStr(1, Criteria, "<>"))
                Dim temps As String = Trim(CStr(ReturnString))
                If temps = "N" OrElse temps = "0" OrElse temps = "False" OrElse temps = "No" Then
                    ReturnString = FieldName & " = 1"
                ElseIf temps = "Y" OrElse temps < "0" OrElse temps > "0" OrElse temps = "True" OrElse temps = "Yes" Then
                    ReturnString = FieldName & " = 0"
                End If
            Else
                ' Without an operator the whole text is mapped the same way as in the "=" branch.
                ReturnString = Criteria
                Dim t As String = Trim(CStr(ReturnString))
                If t = "N" OrElse t = "0" OrElse t = "False" OrElse t = "No" Then
                    ReturnString = FieldName & " = 0"
                ElseIf t = "Y" OrElse t < "0" OrElse t > "0" OrElse t = "True" OrElse t = "Yes" Then
                    ReturnString = FieldName & " = 1"
                End If
            End If
        End If
        Return ReturnString
    End Function

    ''' <summary>
    ''' Splits "between X and Y": X, held in Higher, becomes the &gt;= bound, and Y, held in Lower,
    ''' becomes the &lt;= bound. Both keyword searches ignore case. Example "between 1 and 5":
    ''' StartPosition 1, EndPos 11, Higher is Mid from 9 for 2, trimmed to "1", and Lower is the
    ''' last 15 - 14 = 1 character, "5", giving [F] &gt;= 1 AND [F] &lt;= 5.
    ''' </summary>
    Private Shared Function MakeBetween(ByVal FieldName As String, ByVal Criteria As String, ByVal DType As String) As String
        Dim StartPosition As Integer = InStr(1, Criteria, "between", vbTextCompare)
        Dim EndPos As Integer = InStr(1, Criteria, "and", vbTextCompare)
        Dim Higher As String = Trim(Mid(Criteria, StartPosition + 8, EndPos - (StartPosition + 8)))
        Dim Lower As String = Trim(Right(Criteria, Len(Criteria) - (EndPos + 3)))
        If DType = "Date" Then
            ' Dates are parsed with the current culture and written as dd-MMM-yyyy inside quotes;
            ' text that does not parse makes Date.Parse throw.
            Return FieldName & " >= '" & Date.Parse(Higher).ToString("dd-MMM-yyyy") & "' AND " & FieldName & " <= '" & Date.Parse(Lower).ToString("dd-MMM-yyyy") & "'"
        Else
            Return FieldName & " >= " & NumericValue(Higher) & " AND " & FieldName & " <= " & NumericValue(Lower)
        End If

    End Function

    ''' <summary>
    ''' Parses with the current culture but writes in round-trip form with the invariant culture, so
    ''' the SQL always uses "." as the decimal separator, e.g. "2.50" becomes "2.5". Empty or
    ''' non-numeric text makes Double.Parse throw.
    ''' </summary>
    Private Shared Function NumericValue(ByVal Value As String) As String
        Return Double.Parse(Trim(Value)).ToString("R", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Undoes the last repeat GetFilter call by restoring the array saved then; with nothing saved,
    ''' the next GetFilter call starts fresh. The restored array is the same object PreviousFilter
    ''' holds, not a copy.
    ''' </summary>
    Public Sub RejectFilter()
        CurrentFilter = Nothing
        If PreviousFilter Is Nothing = False Then
            CurrentFilter = PreviousFilter
        End If
    End Sub
    ''' <summary>
    ''' Surrounds the text with % so that a LIKE matches it anywhere, e.g. "ab" becomes "%ab%"; with
    ''' Wild False the text comes back unchanged.
    ''' </summary>
    Private Function WildString(ByVal Criteria As String, ByVal Wild As Boolean) As String
        If Wild = True Then
            Return "%" & Criteria & "%"
        Else
            Return Criteria
        End If
    End Function
End Class
