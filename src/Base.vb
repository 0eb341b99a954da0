''' <summary>
''' A Windows Forms form whose load handler runs no code.
''' </summary>
Public Class Base
    Inherits System.Windows.Forms.Form

    Private Sub Base_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
