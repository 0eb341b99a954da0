' Stand-in for the DataGridDateTimePicker column of a third-party DataGrid column library that
' can't be had here. Only what Setup's public holiday grid uses: a column style that shows a
' date in its picker's format and edits it with the picker.
Namespace Global.RustemSoft.DataGridColumns

    ''' <summary>
    ''' Shows a date cell as text in the picker's format. While a row is being edited, it lays the
    ''' single shared picker over that cell. A changed picker value is written to the row as a date
    ''' on Commit, and Abort drops the change.
    ''' </summary>
    Public Class DataGridDateTimePicker
        Inherits DataGridColumnStyle

        Public picker As New DateTimePicker
        Private mEditingRow As Integer = -1
        Private mValueChanging As Boolean

        Public Sub New()
            picker.Visible = False
            AddHandler picker.ValueChanged, AddressOf PickerValueChanged
        End Sub

        Private Function ToText(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If picker.Format = DateTimePickerFormat.Custom Then Return CDate(value).ToString(picker.CustomFormat)
            Return CDate(value).ToShortDateString()
        End Function

        Protected Overrides Sub Abort(ByVal rowNum As Integer)
            mValueChanging = False
            HidePicker()
        End Sub

        Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
            HidePicker()
            If Not mValueChanging Then Return True
            SetColumnValueAtRow(dataSource, rowNum, picker.Value.Date)
            mValueChanging = False
            Invalidate()
            Return True
        End Function

        Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
            Dim value As Object = GetColumnValueAtRow(source, rowNum)
            mEditingRow = rowNum
            picker.Value = If(IsDBNull(value) OrElse value Is Nothing, Date.Today, CDate(value))
            If cellIsVisible AndAlso Not [readOnly] Then
                picker.Bounds = New Rectangle(bounds.X + 2, bounds.Y + 2, bounds.Width - 4, bounds.Height - 4)
                picker.Visible = True
                picker.Focus()
            End If
        End Sub

        Private Sub HidePicker()
            If picker.Focused Then DataGridTableStyle.DataGrid.Focus()
            picker.Visible = False
            mEditingRow = -1
        End Sub

        Private Sub PickerValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            If mEditingRow < 0 Then Return
            mValueChanging = True
            ColumnStartedEditing(picker)
        End Sub

        Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
            MyBase.SetDataGridInColumn(value)
            If picker.Parent IsNot Nothing Then picker.Parent.Controls.Remove(picker)
            If value IsNot Nothing Then value.Controls.Add(picker)
        End Sub

        Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
            Return New Size(100, picker.PreferredHeight + 4)
        End Function

        Protected Overrides Function GetMinimumHeight() As Integer
            Return picker.PreferredHeight + 4
        End Function

        Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
            Return picker.PreferredHeight + 4
        End Function

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
            Paint(g, bounds, source, rowNum, False)
        End Sub

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
            Paint(g, bounds, source, rowNum, Brushes.White, Brushes.Black, alignToRight)
        End Sub

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            g.FillRectangle(backBrush, bounds)
            Dim format As New StringFormat
            If Alignment = HorizontalAlignment.Center Then format.Alignment = StringAlignment.Center
            If Alignment = HorizontalAlignment.Right Then format.Alignment = StringAlignment.Far
            g.DrawString(ToText(GetColumnValueAtRow(source, rowNum)), DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.op_Implicit(bounds), format)
        End Sub
    End Class

End Namespace
