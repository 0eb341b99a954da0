' Parent is the MDI container window for the application and decides at load time which child to
' show first. It reads the C: drive serial number and values under a Talnevel registry key.
' Depending on those, it opens either the main menu or a serial-number form, and it also runs a
' 30-day trial count. After load, it handles keyboard shortcuts for the active child, refreshes
' named children through their IBrowser FilterForm method, and holds public refresh flags that
' other code can set.
Option Explicit On 

Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Microsoft.Win32.Registry

Imports Scripting
Imports System.Math

Public Class Parent
    Dim dsSecurity As DataSet
    ''' <summary>
    ''' Public flags set by TORefreshForm, WORefreshForm and HPRefreshForm; nothing in this class
    ''' reads them.
    ''' </summary>
    Public bWORefresh As Boolean = False
	Public bHPRefresh As Boolean = False
	Public bTORefresh As Boolean = False
	Public bClose As Boolean = False
	Public sFormName As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Long, ByVal dwExtraInfo As Long)

    Private Sub OpenForms(ByVal NodeToOpen As System.Windows.Forms.TreeNode)

    End Sub


    ''' <summary>
    ''' Friend and ByRef so that child forms can forward their own key events here and see e.Handled
    ''' set on the caller's arguments; any exception raised by a shortcut is swallowed.
    ''' </summary>
    Friend Sub HandleKeyPress(ByRef e As System.Windows.Forms.KeyEventArgs)
        Try
            'document key press

            If e.KeyCode = Keys.F1 Then
                If CheckFormLoaded("pamCRMAbout") = False Then
                End If
                'Standard Copy Function for Ctrl-C
            ElseIf e.Control = True And e.KeyCode = Keys.C Then
                ' Ctrl-C refreshes the clipboard child but leaves e.Handled unset, so normal copy
                ' processing still runs.
                UpdateClipboard()

                'F6 reserved for toggle active window maximize/restore
            ElseIf e.KeyCode = Keys.F6 AndAlso Not e.Alt Then
                If Not Me.ActiveMdiChild Is Nothing Then
                    ' Only Maximized and Normal are swapped; a minimized child keeps its state,
                    ' yet the key is still marked handled.
                    If Me.ActiveMdiChild.WindowState = FormWindowState.Maximized Then
                        Me.ActiveMdiChild.WindowState = FormWindowState.Normal
                    ElseIf Me.ActiveMdiChild.WindowState = FormWindowState.Normal Then
                        Me.ActiveMdiChild.WindowState = FormWindowState.Maximized
                    End If
                    e.Handled = True
                End If

                'F12 and Ctrl-W reserved for Close command
            ElseIf e.Control = True And e.KeyCode = Keys.W OrElse e.KeyCode = Keys.F12 Then
                If Not Me.ActiveMdiChild Is Nothing Then
                    ' F12 and Ctrl-W close only children that show a control box, whereas Escape
                    ' below closes any active child.
                    If Me.ActiveMdiChild.ControlBox Then
                        Me.ActiveMdiChild.Close()
                        e.Handled = True
                    End If
                End If
            ElseIf e.KeyCode = Keys.Enter Then
            ElseIf e.KeyCode = Keys.Escape Then
                If Not Me.ActiveMdiChild Is Nothing Then
                    Me.ActiveMdiChild.Close()
                    e.Handled = True
                End If
            End If
            If Me.ActiveMdiChild Is Nothing Then
                Exit Sub
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Linear scan of the MDI children comparing each Name with =; it returns False when there are
    ''' no children.
    ''' </summary>
    Private Function CheckFormLoaded(ByVal sForm As String) As Boolean
        Dim bCheck As Boolean = False
        For ix As Integer = 0 To MdiChildren.Length - 1
            If MdiChildren(ix).Name = sForm Then
                bCheck = True
                Exit For
            End If
        Next
        CheckFormLoaded = bCheck
    End Function

    ''' <summary>
    ''' Toggles the first child named pamCRMClipboard; when shown, it is placed at the top with Left
    ''' chosen from the primary screen width, so 1152 gives 786, 1024 gives 660 and any other width
    ''' gives 0.
    ''' </summary>
    Private Function ClipboardVisible() As Object
        For ix As Integer = 0 To MdiChildren.Length - 1
            Dim FormMDI As Form
            FormMDI = MdiChildren(ix)
            Select Case FormMDI.Name
                Case "pamCRMClipboard"
                    If FormMDI.Visible = True Then
                        FormMDI.Visible = False
                    Else
                        FormMDI.Visible = True
                        FormMDI.Top = 0
                        Dim iWidth As Integer
                        iWidth = Screen.PrimaryScreen.Bounds.Width
                        Select Case iWidth
                            Case 1152
                                FormMDI.Left = 786
                            Case 1024
                                FormMDI.Left = 660
                            Case Else
                                FormMDI.Left = 0
                        End Select
                    End If
                    Exit For
            End Select
        Next
    End Function
    ''' <summary>
    ''' Calls FilterForm(False) on every child that both implements IBrowser and is named
    ''' pamCRMClipboard; it does the same as RefreshBrowse("pamCRMClipboard") but without the
    ''' exception guard.
    ''' </summary>
    Friend Sub UpdateClipboard()
        Dim dix As Integer = 0
        'Find Browse
        For dix = 0 To MdiChildren.Length - 1
            If TypeOf MdiChildren(dix) Is TalneVel.IBrowser Then
                Select Case MdiChildren(dix).Name
                    Case "pamCRMClipboard"
                        DirectCast(MdiChildren(dix), TalneVel.IBrowser).FilterForm(False)
                End Select
            End If
        Next
    End Sub


    ''' <summary>
    ''' The parameter hides the sFormName field; every matching IBrowser child is refreshed, not
    ''' just the first, and errors are swallowed.
    ''' </summary>
    Friend Sub RefreshBrowse(ByVal sFormName As String)
        Dim dix As Integer
        Try
            For dix = 0 To MdiChildren.Length - 1
                If TypeOf MdiChildren(dix) Is TalneVel.IBrowser Then
                    Select Case MdiChildren(dix).Name
                        Case sFormName
                            DirectCast(MdiChildren(dix), TalneVel.IBrowser).FilterForm(False)
                    End Select
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Friend Sub TORefreshForm(ByVal bOnOff As Boolean)
        Try
            bTORefresh = bOnOff
        Catch ex As Exception
        End Try
    End Sub
    Friend Sub WORefreshForm(ByVal bOnOff As Boolean)
        Try
            bWORefresh = bOnOff
        Catch ex As Exception
        End Try
    End Sub
    Friend Sub HPRefreshForm(ByVal bOnOff As Boolean)
        Try
            bHPRefresh = bOnOff
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Routes the form's own KeyDown through the same shortcut logic that children reach via
    ''' HandleKeyPress.
    ''' </summary>
    Private Sub Parent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        HandleKeyPress(e)
    End Sub

	Private Sub Parent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim d As Drive
        Dim sVersion As String
        Dim fsoMain As FileSystemObject = New FileSystemObjectClass()
        Dim iCReg As Integer
        ' If no drive reports letter C, iCReg stays 0 and the Version comparison below uses 0.
        For Each d In fsoMain.Drives
            If d.DriveLetter = "C" Then
                iCReg = d.SerialNumber
            End If
        Next d

        Dim RootRegKey As Microsoft.Win32.RegistryKey
        ' Opens HKLM\Software with write access and creates the Talnevel subkey if it is absent,
        ' so both the Version lookup and the later SetValue share this one key.
        RootRegKey = LocalMachine.OpenSubKey("Software", True)
        Dim OurSetting As Microsoft.Win32.RegistryKey
        OurSetting = RootRegKey.CreateSubKey("Talnevel")
        sVersion = CType(OurSetting.GetValue("Version"), String)
        If sVersion Is Nothing = True Then
        Else
            ' The constant exceeds Integer range, so the sum is computed as Long before Hex; a
            ' match shows the centred main menu and skips the trial logic entirely.
            If sVersion = Hex(iCReg + 17545487512) Then

                Dim MainMenu As frmMainMenu
                MainMenu = New frmMainMenu
                MainMenu.MdiParent = Me
                MainMenu.Show()
                ' Centring is done after Show, using the sizes the child has once it is attached
                ' to this parent.
                MainMenu.Left = CType(((Me.Width - MainMenu.Width) / 2), Integer)
                MainMenu.Top = CType(((Me.Height - MainMenu.Height) / 2), Integer)
                MainMenu.Focus()
                Exit Sub
            End If
        End If

        Dim newSerialNumber As TalneVel.SerialNumber
        newSerialNumber = New SerialNumber
        Dim sStr20 As String

        ' Release holds the day key of the first run; when it is missing, today's key is stored
        ' and the serial-number form opens straight away.
        sStr20 = CType(OurSetting.GetValue("Release"), String)
        If IsNothing(sStr20) Then
            OurSetting.SetValue("Release", CStr(fnGetDateKey(DateValue(CStr(Now)))))

            newSerialNumber.MdiParent = Me
            newSerialNumber.Show()
            newSerialNumber.Top = CInt((Me.Height - newSerialNumber.Height) / 2)
            newSerialNumber.Left = CInt((Me.Width - newSerialNumber.Width) / 2)
            newSerialNumber.Focus()
        Else
            ' Elapsed days are today's key minus the stored key, and only 0 through 30 count as in
            ' trial. For example, a stored K and today K+12 gives "12 of your 30 day trial"; No
            ' opens the main menu, while Yes opens the serial-number form.
            If (fnGetDateKey(DateValue(CStr(Now))) - CType(sStr20, Integer) < 31) And (fnGetDateKey(DateValue(CStr(Now))) - CType(sStr20, Integer) > -1) Then

                If MessageBox.Show("You have used " & CStr((fnGetDateKey(DateValue(CStr(Now))) - CType(sStr20, Integer))) & " of your 30 day trial. To order your copy, please click 'Yes', otherwise click 'No' to continue your trial. ", "Order TalneVel?", MessageBoxButtons.YesNo, MessageBoxIcon.Information) <> DialogResult.Yes Then
                    Dim MainMenu As frmMainMenu
                    MainMenu = New frmMainMenu
                    MainMenu.MdiParent = Me
                    MainMenu.Show()
                    MainMenu.Left = CType(((Me.Width - MainMenu.Width) / 2), Integer)
                    MainMenu.Top = CType(((Me.Height - MainMenu.Height) / 2), Integer)
                    MainMenu.Focus()
                    Exit Sub
                Else

                    newSerialNumber.MdiParent = Me
                    newSerialNumber.Show()
                    newSerialNumber.Top = CInt((Me.Height - newSerialNumber.Height) / 2)
                    newSerialNumber.Left = CInt((Me.Width - newSerialNumber.Width) / 2)
                    newSerialNumber.Focus()
                End If


            Else


                ' A negative difference or one of 31 or more shows only the serial-number form.
                newSerialNumber.MdiParent = Me
                newSerialNumber.Show()
                newSerialNumber.Top = CInt((Me.Height - newSerialNumber.Height) / 2)
                newSerialNumber.Left = CInt((Me.Width - newSerialNumber.Width) / 2)
                newSerialNumber.Focus()
            End If

        End If

	End Sub

    ''' <summary>
    ''' Adds year, month and day into a single sum and offsets it by a fixed constant, so
    ''' consecutive days within a month give keys one apart; Parent_Load both stores and compares
    ''' values from this function.
    ''' </summary>
    Private Function fnGetDateKey(ByVal dtInputDate As DateTime) As Integer
        Dim iYear As Integer
        Dim iMonth As Integer
        Dim iDay As Integer
        Dim iReturnVal As Integer
        iYear = Year(dtInputDate)
        iMonth = Month(dtInputDate)
        iDay = Microsoft.VisualBasic.DateAndTime.Day(dtInputDate)
        iReturnVal = (iYear + iMonth + iDay) + 183345987
        Return (iReturnVal)
    End Function


    ''' <summary>
    ''' Close raises Parent_Closing, whose handler is empty, so the exit is never cancelled.
    ''' </summary>
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    Private Sub Parent_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    Private Sub OleDbCnn_InfoMessage(ByVal sender As Object, ByVal e As System.Data.OleDb.OleDbInfoMessageEventArgs)

    End Sub



    Private Sub OleDbConnection1_InfoMessage(ByVal sender As Object, ByVal e As System.Data.OleDb.OleDbInfoMessageEventArgs) Handles OleDbConnection1.InfoMessage

    End Sub

    'This is how we open normal forms of this sort from the Application menu.
    Private Sub MenuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        ' Each click creates a fresh About instance without checking for an open one, so repeated
        ' clicks stack several About children.
        Dim aboutForm As TalneVelAbout
        aboutForm = New TalneVelAbout
        aboutForm.MdiParent = Me
        aboutForm.Show()
    End Sub

    Private Sub MenuInstallHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInstallHelp.Click
        ' Passes the help page address to xdg-open, which opens it in the system's default
        ' handler.
        System.Diagnostics.Process.Start("xdg-open", "http://www.rosterhelp.example/copy.asp?sect=help&page=help-install-talnevel")
    End Sub

End Class
