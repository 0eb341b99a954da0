''' <summary>
''' The roster's read-only Name column. Handlers of CheckCellEnabled set the row's super warning
''' level, and the cell is painted by it: 1 yellow (warning), 2 red (super payable).
''' </summary>
Public Class DataGridSuperTextBoxColumn
    Inherits DataGridTextBoxColumn

    Public Event CheckCellEnabled As DataGridEnableTextBoxColumn.EnableCellEventHandler

    Public Sub New()
        Me.ReadOnly = True
    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, _
       ByVal bounds As Rectangle, _
       ByVal source As CurrencyManager, ByVal rowNum As Integer, _
        ByVal backBrush As Brush, ByVal foreBrush As Brush, _
        ByVal alignToRight As Boolean)

        Dim e As New DataGridEnableEventArgs(rowNum, 0, False, 0, False, False, False)
        RaiseEvent CheckCellEnabled(Me, e)
        Select Case e.SuperWarningLevel
            Case 1
                backBrush = Brushes.Yellow
            Case 2
                backBrush = Brushes.Red
        End Select
        MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
    End Sub

End Class
