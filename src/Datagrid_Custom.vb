Public Class Datagrid_Custom
    Inherits System.Windows.Forms.DataGrid

    'this deals with the deleting of rows. 
    '
    ' it's only temporary until we come up with a better way of doing it.
    '
    'it needs the paint section to display it's result better.
    ' for the first row - there is a nice little arrow
    ' but the subsequent row if this row is deleted is not up to
    ' the new standard, we should be able to fix it with a paint routine

    Const WM_KEYDOWN As Integer = &H100
    ''' <summary>
    ''' A Delete key press asks for confirmation first. Answering No returns True, which marks the
    ''' key handled, so the grid never deletes the row. Yes passes the key on to the base grid.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
        ' The KeyCode mask drops Shift, Ctrl and Alt bits, so Ctrl+Delete also counts as Delete.
        Dim keyCode As Keys = (msg.WParam.ToInt32() And Keys.KeyCode)

        If (msg.Msg = WM_KEYDOWN) And (keyCode = Keys.Delete) Then

            Dim result As Integer = MessageBox.Show("Would you like to Delete This Row? Please Confirm", "Confirm Delete", MessageBoxButtons.YesNo)
            If result = DialogResult.No Then
                Return True

            End If
        End If
        Return MyBase.PreProcessMessage(msg)
    End Function
End Class
