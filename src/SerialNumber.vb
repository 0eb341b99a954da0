Option Strict On
Option Explicit On 


Imports Scripting
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32.RegistryKey
Imports Microsoft.Win32.RegistryValueKind
Imports System.Security.Cryptography
Imports System.Text
Imports System.Math
Imports System.Configuration
Imports System.Configuration.SingleTagSectionHandler
Imports System.Configuration.AppSettingsReader


Partial Public Class SerialNumber
    Inherits System.Windows.Forms.Form
    Dim intDriveSerial As Int32

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads drive C's volume serial into txtSerial, then checks HKLM\Software\Talnevel "Version"
    ''' against the activation code expected for that serial.
    ''' </summary>
    Private Sub SerialNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim d As Drive
        Dim myCN As FileSystemObject = New FileSystemObjectClass
        Dim SubKey, otherKey As Microsoft.Win32.RegistryKey
        Dim v As String
        Dim key As System.Text.StringBuilder = New System.Text.StringBuilder

        ' Every drive is scanned, but only letter C is used. If no C drive exists, txtSerial keeps
        ' whatever text it already had.
        For Each d In myCN.Drives
            If (d.DriveLetter = "C") Then
                txtSerial.Text = CStr(d.SerialNumber)
                intDriveSerial = d.SerialNumber
            End If
        Next d


        ' The key is opened writable, and CreateSubKey opens or creates Talnevel, so the key
        ' exists after the first Load even without activation.
        SubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software", True)
        otherKey = SubKey.CreateSubKey("Talnevel")
        v = CStr(otherKey.GetValue("Version"))
        ' The expected code is the hexadecimal text of the serial plus a fixed offset, the same
        ' formula btnActivate uses. A missing value never matches. A match only shows a message;
        ' this form stays open.
        If v = Hex(CType(txtSerial.Text, Int32) + 17545487512) Then
            MsgBox("Already registered")
        End If

    End Sub

    Private Sub txtActivation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtActivation.TextChanged
        ' Any edit, including clearing the box, enables Activate.
        btnActivate.Enabled = True

    End Sub

    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Dim SubKey, otherKey As Microsoft.Win32.RegistryKey

        ' The correct code is written to the registry so later Loads recognise it. The main menu
        ' is then opened as an MDI child of the same parent, centred, and this form closes.
        If txtActivation.Text = Hex(CType(txtSerial.Text, Int32) + 17545487512) Then
            SubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software", True)
            otherKey = SubKey.CreateSubKey("Talnevel")
            otherKey.SetValue("Version", Hex(CType(txtSerial.Text, Int32) + 17545487512))

            Dim nextForm As New frmMainMenu
            nextForm.MdiParent = Me.MdiParent
            nextForm.Show()
            With nextForm
                ' Centring is computed from this form's Parent, not from the MDI parent assigned
                ' above.
                .Left = CInt((Me.Parent.Width - .Width) / 2)
                .Top = CInt((Me.Parent.Height - .Height) / 2)
                .Focus()
            End With
            Me.Close()
        Else
            MsgBox("The code you have entered is invalid.", MsgBoxStyle.OKOnly)
        End If
        
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub btnOrderNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrderNow.Click
        Dim ws As String
        Dim appReader As New AppSettingsReader

        ' The purchase address comes from the "purchasewebaddress" app setting. The serial is
        ' appended to it, and the result is opened with xdg-open.
        ws = CType(appReader.GetValue("purchasewebaddress", GetType(String)), String)
      

        Process.Start("xdg-open", ws + txtSerial.Text)

    End Sub

    
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        End
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub PictureBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick
        ' Double-clicking the picture makes the serial textbox visible.
        txtSerial.Visible = True
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
End Class
