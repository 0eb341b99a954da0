Partial Class SRTextBox

#Region " Windows Form Designer generated code "
    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer
    Protected WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents lblStar As System.Windows.Forms.Label

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtData = New System.Windows.Forms.TextBox
        Me.lblStar = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtData
        '
        Me.txtData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtData.BackColor = System.Drawing.Color.White
        Me.txtData.Location = New System.Drawing.Point(0, 0)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(224, 20)
        Me.txtData.TabIndex = 0
        Me.txtData.Text = ""
        '
        'lblStar
        '
        Me.lblStar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStar.ForeColor = System.Drawing.Color.Red
        Me.lblStar.Location = New System.Drawing.Point(224, 0)
        Me.lblStar.Name = "lblStar"
        Me.lblStar.Size = New System.Drawing.Size(8, 12)
        Me.lblStar.TabIndex = 1
        Me.lblStar.Text = "*"
        Me.lblStar.Visible = False
        '
        'SRTextBox
        '
        Me.Controls.Add(Me.lblStar)
        Me.Controls.Add(Me.txtData)
        Me.Name = "SRTextBox"
        Me.Size = New System.Drawing.Size(240, 20)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
