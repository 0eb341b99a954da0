Imports System.Data.OleDb

''' <summary>
''' An employee's annual leave periods (tblEmployeeAnnualLeave), opened from EmployeeDetail. The
''' roster locks every day from LeaveStartDate to LeaveEndDate for that employee.
''' </summary>
Public Class EmployeeLeave
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by the two-argument constructor; with the parameterless one it stays 0, so every
    ''' query here filters on EmployeeID 0.
    ''' </summary>
    Private intEmployeeID As Integer
    ''' <summary>
    ''' Replaced with a new DataSet on each refill; btnDelete_Click reads its first table to find
    ''' the selected leave row.
    ''' </summary>
    Private dsLeave As New DataSet

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal cConnect As OleDb.OleDbConnection, ByVal intIdentifier As Integer)
        ' Me.New runs InitializeComponent first, so the controls and OleDbConnection1 exist before
        ' the employee ID is stored.
        Me.New()
        intEmployeeID = intIdentifier
    End Sub

    Private Sub EmployeeLeave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim oledbCMD As New OleDbCommand("SELECT [Name] FROM [tblEmployee] WHERE [EmployeeID] = ?", OleDbConnection1)
            oledbCMD.Parameters.AddWithValue("@EmployeeID", intEmployeeID)
            OleDbConnection1.Open()
            ' If no employee matches, ExecuteScalar returns Nothing, which & joins as an empty
            ' string, so the title ends at "Employee Leave - ".
            Me.Text = "Employee Leave - " & oledbCMD.ExecuteScalar()
            OleDbConnection1.Close()
            ' Runs after Close because the adapter's Fill opens a closed connection itself and
            ' closes it again afterwards.
            subFillLeave()
        Catch excError As Exception
            ' Closes only an open connection, so a failure during the query does not leave the
            ' shared connection open for the next Open call.
            If OleDbConnection1.State = ConnectionState.Open Then OleDbConnection1.Close()
            MessageBox.Show("A System Exception has occurred in routine - EmployeeLeave_Load: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Refills the grid with the employee's leave periods, earliest first.</summary>
    Private Sub subFillLeave()
        Try
            Dim oledbDA As New OleDbDataAdapter("SELECT [AnnualLeaveID], [LeaveStartDate], [LeaveEndDate] FROM [tblEmployeeAnnualLeave] " & _
                "WHERE [EmployeeID] = ? ORDER BY [LeaveStartDate]", OleDbConnection1)
            oledbDA.SelectCommand.Parameters.AddWithValue("@EmployeeID", intEmployeeID)
            dsLeave = New DataSet
            ' Fill with no table name creates one default table, so Tables(0) is always the leave
            ' table after this line.
            oledbDA.Fill(dsLeave)
            ' Stops the grid from showing a blank new-row line. Rows are added only through
            ' btnAdd_Click.
            dsLeave.Tables(0).DefaultView.AllowNew = False
            dgLeave.DataSource = dsLeave.Tables(0).DefaultView
            ' Clearing first means each refill adds its style to an empty collection instead of
            ' stacking a new style on every add or delete.
            dgLeave.TableStyles.Clear()
            Dim tsLeave As New DataGridTableStyle
            ' The style applies only when its MappingName equals the bound table's name.
            ' AnnualLeaveID has no column style, so it is hidden from the grid but still read by
            ' delete.
            tsLeave.MappingName = dsLeave.Tables(0).TableName
            tsLeave.AlternatingBackColor = Color.Bisque
            tsLeave.RowHeaderWidth = 10
            Dim colStart As New DataGridTextBoxColumn
            colStart.MappingName = "LeaveStartDate"
            colStart.HeaderText = "Leave Start"
            colStart.Format = "dd MMM yyyy"
            colStart.Width = 110
            colStart.ReadOnly = True
            Dim colEnd As New DataGridTextBoxColumn
            colEnd.MappingName = "LeaveEndDate"
            colEnd.HeaderText = "Leave End"
            colEnd.Format = "dd MMM yyyy"
            colEnd.Width = 110
            colEnd.ReadOnly = True
            tsLeave.GridColumnStyles.AddRange(New DataGridColumnStyle() {colStart, colEnd})
            dgLeave.TableStyles.Add(tsLeave)
        Catch excError As Exception
            MessageBox.Show("A System Exception has occurred in routine - subFillLeave: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Only the date parts are compared, so a start and end on the same day passes as one
            ' day of leave. An end one day before the start is rejected.
            If dtpLeaveEnd.Value.Date < dtpLeaveStart.Value.Date Then
                MsgBox("The Leave End date must not be before the Leave Start date.", MsgBoxStyle.Information, "Employee Leave")
                dtpLeaveEnd.Focus()
                Exit Sub
            End If
            ' OleDb binds the ? placeholders by position, so the three AddWithValue calls below
            ' must stay in column-list order.
            Dim oledbCMD As New OleDbCommand("INSERT INTO [tblEmployeeAnnualLeave] ([EmployeeID], [LeaveStartDate], [LeaveEndDate]) VALUES (?, ?, ?)", OleDbConnection1)
            oledbCMD.Parameters.AddWithValue("@EmployeeID", intEmployeeID)
            ' .Date drops the picker's time of day, so the stored start and end values fall at
            ' midnight.
            oledbCMD.Parameters.AddWithValue("@LeaveStartDate", dtpLeaveStart.Value.Date)
            oledbCMD.Parameters.AddWithValue("@LeaveEndDate", dtpLeaveEnd.Value.Date)
            OleDbConnection1.Open()
            oledbCMD.ExecuteNonQuery()
            OleDbConnection1.Close()
            subFillLeave()
        Catch excError As Exception
            If OleDbConnection1.State = ConnectionState.Open Then OleDbConnection1.Close()
            MessageBox.Show("A System Exception has occurred in routine - btnAdd_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' With no leave rows, CurrentRowIndex would have no row to point at, so the method
            ' returns here.
            If dsLeave.Tables(0).Rows.Count = 0 Then Exit Sub
            ' The grid is bound to this same DefaultView, so the grid's current row index selects
            ' the matching view row, even after a header-click sort.
            Dim drvLeave As DataRowView = dsLeave.Tables(0).DefaultView(dgLeave.CurrentRowIndex)
            If MsgBox("Delete the leave from " & Format(drvLeave("LeaveStartDate"), "dd MMM yyyy") & " to " & Format(drvLeave("LeaveEndDate"), "dd MMM yyyy") & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Employee Leave") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
            Dim oledbCMD As New OleDbCommand("DELETE FROM [tblEmployeeAnnualLeave] WHERE [AnnualLeaveID] = ?", OleDbConnection1)
            ' The delete uses the row's key rather than its position, so it removes exactly the
            ' period that the confirmation message described.
            oledbCMD.Parameters.AddWithValue("@AnnualLeaveID", drvLeave("AnnualLeaveID"))
            OleDbConnection1.Open()
            oledbCMD.ExecuteNonQuery()
            OleDbConnection1.Close()
            subFillLeave()
        Catch excError As Exception
            If OleDbConnection1.State = ConnectionState.Open Then OleDbConnection1.Close()
            MessageBox.Show("A System Exception has occurred in routine - btnDelete_Click: " & excError.Message, "Error Detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Friend WithEvents dgLeave As System.Windows.Forms.DataGrid
    Friend WithEvents lblLeaveStart As System.Windows.Forms.Label
    Friend WithEvents lblLeaveEnd As System.Windows.Forms.Label
    Friend WithEvents dtpLeaveStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpLeaveEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    ''' <summary>
    ''' Its connection string is read from the application settings key
    ''' "OleDbConnection1.ConnectionString" in InitializeComponent.
    ''' </summary>
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.dgLeave = New System.Windows.Forms.DataGrid
        Me.lblLeaveStart = New System.Windows.Forms.Label
        Me.lblLeaveEnd = New System.Windows.Forms.Label
        Me.dtpLeaveStart = New System.Windows.Forms.DateTimePicker
        Me.dtpLeaveEnd = New System.Windows.Forms.DateTimePicker
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection
        CType(Me.dgLeave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLeave
        '
        Me.dgLeave.BackgroundColor = System.Drawing.Color.BlanchedAlmond
        Me.dgLeave.CaptionBackColor = System.Drawing.Color.FromArgb(245, 42, 85)
        Me.dgLeave.CaptionForeColor = System.Drawing.Color.White
        Me.dgLeave.CaptionText = "Leave Periods"
        Me.dgLeave.DataMember = ""
        Me.dgLeave.HeaderBackColor = System.Drawing.Color.FromArgb(245, 136, 39)
        Me.dgLeave.Location = New System.Drawing.Point(12, 12)
        Me.dgLeave.Name = "dgLeave"
        Me.dgLeave.ReadOnly = True
        Me.dgLeave.Size = New System.Drawing.Size(270, 200)
        Me.dgLeave.TabIndex = 0
        '
        'lblLeaveStart
        '
        Me.lblLeaveStart.Location = New System.Drawing.Point(12, 226)
        Me.lblLeaveStart.Name = "lblLeaveStart"
        Me.lblLeaveStart.Size = New System.Drawing.Size(80, 20)
        Me.lblLeaveStart.Text = "Leave Start"
        '
        'dtpLeaveStart
        '
        Me.dtpLeaveStart.CustomFormat = "dd MMM yyyy"
        Me.dtpLeaveStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLeaveStart.Location = New System.Drawing.Point(96, 224)
        Me.dtpLeaveStart.Name = "dtpLeaveStart"
        Me.dtpLeaveStart.Size = New System.Drawing.Size(110, 20)
        Me.dtpLeaveStart.TabIndex = 1
        '
        'lblLeaveEnd
        '
        Me.lblLeaveEnd.Location = New System.Drawing.Point(12, 254)
        Me.lblLeaveEnd.Name = "lblLeaveEnd"
        Me.lblLeaveEnd.Size = New System.Drawing.Size(80, 20)
        Me.lblLeaveEnd.Text = "Leave End"
        '
        'dtpLeaveEnd
        '
        Me.dtpLeaveEnd.CustomFormat = "dd MMM yyyy"
        Me.dtpLeaveEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLeaveEnd.Location = New System.Drawing.Point(96, 252)
        Me.dtpLeaveEnd.Name = "dtpLeaveEnd"
        Me.dtpLeaveEnd.Size = New System.Drawing.Size(110, 20)
        Me.dtpLeaveEnd.TabIndex = 2
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(212, 238)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(70, 24)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "&Add"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(12, 290)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(70, 24)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "&Delete"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(212, 290)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(70, 24)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "&Close"
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(appSettings.GetValue("OleDbConnection1.ConnectionString", GetType(System.String)), String)
        '
        'EmployeeLeave
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(294, 326)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.dgLeave, Me.lblLeaveStart, Me.dtpLeaveStart, Me.lblLeaveEnd, Me.dtpLeaveEnd, Me.btnAdd, Me.btnDelete, Me.btnClose})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "EmployeeLeave"
        Me.Text = "Employee Leave"
        CType(Me.dgLeave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
