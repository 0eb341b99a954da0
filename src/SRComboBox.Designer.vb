Partial Class SRComboBox
    Inherits System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmbContextMenu As System.Windows.Forms.ContextMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmbContextMenu = New System.Windows.Forms.ContextMenu
        '
        'SRComboBox1
        '
        Me.ContextMenu = Me.cmbContextMenu
        Me.Size = New System.Drawing.Size(168, 21)

    End Sub

End Class
