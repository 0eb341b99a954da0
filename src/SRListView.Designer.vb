Partial Class SRListView
    Inherits System.Windows.Forms.ListView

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
    Friend WithEvents lstContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents DateTextBox1 As DateTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstContextMenu = New System.Windows.Forms.ContextMenu
        Me.DateTextBox1 = New DateTextBox
        '
        'DateTextBox1
        '
        Me.DateTextBox1.Data = ""
        Me.DateTextBox1.Dirty = False
        Me.DateTextBox1.FieldName = ""
        Me.DateTextBox1.IsFilter = False
        Me.DateTextBox1.IsReadonly = False
        Me.DateTextBox1.Location = New System.Drawing.Point(145, 17)
        Me.DateTextBox1.MaxLength = 32767
        Me.DateTextBox1.MultiLine = False
        Me.DateTextBox1.Name = "DateTextBox1"
        Me.DateTextBox1.RegularExpression = ""
        Me.DateTextBox1.Size = New System.Drawing.Size(240, 20)
        Me.DateTextBox1.TabIndex = 0
        '
        'SRListView1
        '
        Me.ContextMenu = Me.lstContextMenu
        Me.Name = "SRListView1"
        Me.Size = New System.Drawing.Size(432, 336)

    End Sub

End Class
