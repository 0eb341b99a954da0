''' <summary>
''' A column whose cells are coloured and locked by handlers of CheckCellEnabled. Handlers decide
''' per row and per column.
''' </summary>
Public Class DataGridEnableTextBoxColumn
    Inherits DataGridTextBoxColumn

    ' This is for enabling cell in the roster screen, and also for locking out 
    ' leave weeks.
    Private constUnavailableBackColor As Color = Color.LightGray
    ''' <summary>
    ''' This index is handed to handlers through the event arguments so they know which column is
    ''' asking.
    ''' </summary>
    Private _col As Integer  ' to stop error about column number

    Public Delegate Sub EnableCellEventHandler(ByVal sender As Object, _
        ByVal e As DataGridEnableEventArgs)

    ''' <summary>
    ''' Handlers set flags on the arguments. Paint and Edit read those flags only after raising the
    ''' event.
    ''' </summary>
    Public Event CheckCellEnabled As EnableCellEventHandler

    Public Sub New(ByVal column As Integer)
        _col = column
    End Sub
    Protected Overrides Sub Paint(ByVal g As Graphics, _
       ByVal bounds As Rectangle, _
       ByVal source As CurrencyManager, ByVal rowNum As Integer, _
        ByVal backBrush As Brush, ByVal foreBrush As Brush, _
        ByVal alignToRight As Boolean)

        Dim publicHoliday As Boolean
        Dim employeeLeave As Boolean
        Dim warning As Boolean
        Dim totalColumn As Boolean

        Try
            Dim e As DataGridEnableEventArgs = New _
                DataGridEnableEventArgs(rowNum, _col, _
                publicHoliday, 0, warning, employeeLeave, totalColumn)
            'check if this is the 'day' column, this bit was enough to remove
            'the wierd errors and counting stuff that I'd don trying to get 
            'rid of
            If _col = 1 Then

            End If

            ' Check whether the cells Enabled. Just as we've been enabling the
            ' cell for input, we can disable it here.
            RaiseEvent CheckCellEnabled(Me, e)

            ' Later checks overwrite the brush, so the order sets priority: a total column beats a
            ' disabled cell, a disabled cell beats leave, and leave beats a public holiday.
            With e
                Select Case .PublicHoliday
                    Case False

                    Case True
                        backBrush = Brushes.Chartreuse
                End Select
                Select Case .EmployeeLeave
                    Case False

                    Case True
                        backBrush = Brushes.Orchid
                End Select
                Select Case .EnableValue
                    Case True
                        Select Case .EmployeeLeave
                            Case False
                            Case True
                                backBrush = Brushes.Orchid
                        End Select
                    Case False
                        backBrush = Brushes.Gray
                End Select
                Select Case .TotalColumn
                    Case False
                    Case True
                        backBrush = Brushes.PapayaWhip

                End Select
            End With

            MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, _
                         alignToRight)

        Catch ex As Exception
            MsgBox("falied : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Protected Overrides Sub Edit(ByVal source As CurrencyManager, _
      ByVal rowNum As Integer, ByVal bounds As Rectangle, _
      ByVal [readOnly] As Boolean, ByVal instantText As String, _
      ByVal cellIsVisible As Boolean)

        Dim employeeLeave As Boolean
        Dim warning As Boolean
        Dim totalColumn As Boolean


        Try
            Dim e As DataGridEnableEventArgs = _
                New DataGridEnableEventArgs(rowNum, _col, _
                True, 0, warning, employeeLeave, totalColumn)
            RaiseEvent CheckCellEnabled(Me, e)
            ' Editing starts only when the cell is enabled and not on leave. Otherwise the base
            ' Edit is never called and the cell cannot be typed into.
            If e.EnableValue And Not e.EmployeeLeave Then
                MyBase.Edit(source, rowNum, bounds, [readOnly], _
                       instantText, cellIsVisible)
            End If
        Catch ex As Exception
            MsgBox("falied : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
