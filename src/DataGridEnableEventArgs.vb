''' <summary>
''' Arguments of CheckCellEnabled: the row and column being painted or edited, and the flags that
''' the roster's handlers set for that cell.
''' </summary>
Public Class DataGridEnableEventArgs
    Inherits EventArgs

    Public Row As Integer
    Public Column As Integer
    Public EnableValue As Boolean
    Public SuperWarningLevel As Integer
    Public PublicHoliday As Boolean
    Public EmployeeLeave As Boolean
    Public TotalColumn As Boolean

    Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal enableValue As Boolean, _
        ByVal superWarningLevel As Integer, ByVal publicHoliday As Boolean, _
        ByVal employeeLeave As Boolean, ByVal totalColumn As Boolean)
        Me.Row = row
        Me.Column = col
        Me.EnableValue = enableValue
        Me.SuperWarningLevel = superWarningLevel
        Me.PublicHoliday = publicHoliday
        Me.EmployeeLeave = employeeLeave
        Me.TotalColumn = totalColumn
    End Sub
End Class
