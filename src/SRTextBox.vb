Option Explicit On 
Option Strict On
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic

''' <summary>
''' Text box with a red star that shows when the text fails RegularExpression; the tooltip on the
''' star carries the message. Validatedata lets the host form change the message or cancel the exit.
''' </summary>
<DefaultEvent("Validatedata")> Public Class SRTextBox
    Inherits System.Windows.Forms.UserControl
    Public Event KeyDown As System.Windows.Forms.KeyEventHandler
    Public Event Validatedata As ValidateDataEventHandler
    Public Event DataChanged As EventHandler
    Protected WithEvents DBnds As System.Windows.Forms.BindingsCollection
    Friend OK As Boolean = False
    Friend RegExpr As String = ""
    Friend FName As String = ""
    Friend TT As New ToolTip
    Private IsFilt As Boolean = False
    Private OriginalText As String
    Private Dty As Boolean = False
    Protected Msg As String = ""

    Public Sub New()
        MyBase.New()

        DBnds = DataBindings

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        components = New System.ComponentModel.Container
        components.Add(TT)
    End Sub

    'Default Methods & Properties
    Public ReadOnly Property IsOk() As Boolean
        Get
            Return OK
        End Get
    End Property

    Public Property MaxLength() As Integer
        Get
            Return txtData.MaxLength
        End Get
        Set(ByVal Value As Integer)
            txtData.MaxLength = Value
        End Set
    End Property
    Public Property IsReadonly() As Boolean
        Get
            Return txtData.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' Making the box read-only also enables the control, so it is marked only by the
            ' Control back colour.
            If Value = False Then
                txtData.BackColor = Color.White
            Else
                Me.Enabled = True
                txtData.BackColor = Color.FromName("Control")
            End If
            txtData.ReadOnly = Value
        End Set
    End Property
    <Bindable(True)> Public Property Data() As String
        Get
            Return txtData.Text
        End Get
        Set(ByVal Value As String)

            ' Setting Data validates at once and updates the star and IsOk, but raises no
            ' Validatedata and leaves Dirty alone.
            txtData.Text = Value
            CheckData()
        End Set
    End Property
    Public Property MultiLine() As Boolean
        Get
            Return txtData.Multiline
        End Get
        Set(ByVal Value As Boolean)
            txtData.Multiline = Value
        End Set
    End Property
    Public Property RegularExpression() As String
        Get
            Return RegExpr
        End Get
        Set(ByVal Value As String)
            RegExpr = Value
        End Set
    End Property
    Public Property FieldName() As String
        Get
            Return FName
        End Get
        Set(ByVal Value As String)
            FName = Value
        End Set
    End Property
    Public Property IsFilter() As Boolean
        Get
            Return IsFilt
        End Get
        Set(ByVal Value As Boolean)
            IsFilt = Value
        End Set
    End Property
    Public ReadOnly Property Message() As String
        Get
            Return Msg
        End Get
    End Property
    Public Property Dirty() As Boolean
        Get
            Return Dty
        End Get
        Set(ByVal Value As Boolean)
            Dty = Value

        End Set
    End Property
    Public ReadOnly Property TextBox() As System.Windows.Forms.TextBox
        Get
            Return txtData
        End Get
    End Property

    'Methods & Property Used By Other Objects
    Protected Sub OnValidateData(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtData.Validating
        Dim ocea As SREventArgs
        ' Leaving without changing the text since Enter skips all validation, so Validatedata is
        ' not raised and Dirty is not set.
        If txtData.Text.CompareTo(OriginalText) = 0 Then Exit Sub

        Msg = ""
        'Instantiate the custom VALIDATEDATA event arguments
        ocea = New SREventArgs
        'Call local validation before calling the user's event handler
        CheckData()
        ' The empty string is swapped for DBNull only when the column allows it; otherwise the
        ' empty string stays in the row.
        If txtData.Text = "" Then
            'Test whether the data validation caught a data change
            'to the string "" (empty string) and correct it if
            'underlying data is to be a Null reference.
            PutDBNullinDataset()
        End If
        'Indicate the passed arguments by value back to their variables
        ocea.Cancel = e.Cancel
        ocea.Message = Msg

        'Determine if user's event handler request message with focus returned to control
        'by checking of the CANCEL property has been set to True by the user.
        RaiseEvent Validatedata(sender, ocea)
        'makes a copy to be sure that the call below doesn't change ocea.message
        Msg = ocea.Message
        ' On Cancel, focus stays in the control and Dirty is unchanged; the star keeps the state
        ' CheckData gave it.
        If Not ocea.Cancel Then
            SetSettings()
            Dty = True
        Else
            e.Cancel = True
        End If
    End Sub

    Public Overridable Sub CheckData()
        Dim j As Integer
        Dim re As Regex
        Dim str() As String

        If Data <> "" Then
            If RegExpr <> "" Then
                'i want to separate the string only for filter because
                'during data entry the separator is used in searchs
                If IsFilt = True AndAlso InStr(txtData.Text, ";") <> 0 Then
                    str = Split(txtData.Text, ";")
                End If
                If str Is Nothing Then
                    ReDim str(0)
                    str(0) = txtData.Text


                End If
                Msg = ""
                For j = 0 To str.GetLength(0) - 1

                    re = New Regex(RegExpr)

                    Dim a As String
                    a = str(j)
                    'IsMatch Is true if the regular expression match
                    'the string a.  With this way i must validate every occurence
                    'of str(), and this allows me to have a regular expression 
                    'for every occurence and not for the entire expression
                    If Not re.IsMatch(a) Then

                        lblStar.Visible = True
                        ' OK is never set True in this loop; SetSettings at the end decides it
                        ' from Msg.
                        OK = False
                        Msg = "Text doesn't match the mask for this textbox"
                    End If
                Next
            End If
        Else
            Msg = ""
        End If
        SetSettings()

    End Sub

    Protected Friend Overridable Sub Parser(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs)


    End Sub
    Protected Friend Overridable Sub Displayer(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs)

    End Sub
    Protected Sub SetSettings()
        If Msg <> "" Then
            lblStar.Visible = True
            OK = False
            TT.RemoveAll()
            TT.SetToolTip(Me.lblStar, Msg)
        Else
            ' Empty text is neither an error nor OK: the star is hidden but IsOk stays False.
            If Data = "" Then
                lblStar.Visible = False
                OK = False
                TT.RemoveAll()
            Else
                lblStar.Visible = False
                OK = True
                TT.RemoveAll()
            End If
        End If
    End Sub
    Private Sub PutDBNullinDataset()
        Dim ncol As DataColumnCollection
        ' Only a binding of the "Data" property to a DataSet qualifies; the checks short-circuit
        ' so no cast runs on a missing binding.
        If Me.DataBindings.Count > 0 AndAlso Not Me.DataBindings("Data") Is Nothing AndAlso TypeOf Me.DataBindings("Data").DataSource Is DataSet Then
            ncol = CType(Me.DataBindings("Data").DataSource, DataSet).Tables(Me.DataBindings("Data").BindingMemberInfo.BindingPath).Columns
            Dim nfield As String = Me.DataBindings("Data").BindingMemberInfo.BindingField
            If ncol.Item(nfield).AllowDBNull AndAlso Me.DataBindings("Data").BindingManagerBase.Count > 0 Then
                ' This writes to the row the binding stands on.
                CType(Me.DataBindings("Data").BindingManagerBase.Current, DataRowView).Item(Me.DataBindings("Data").BindingMemberInfo.BindingField) = System.DBNull.Value
            End If
        End If

    End Sub
    Private Sub txtData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtData.TextChanged
        RaiseEvent DataChanged(sender, e)
    End Sub

    Private Sub DBnds_CollectionChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs) _
            Handles DBnds.CollectionChanged

    End Sub

    Private Sub txtData_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtData.Enter
        ' Snapshot compared in OnValidateData to detect an edit.
        OriginalText = txtData.Text
    End Sub

    Private Sub SRTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' This keeps the control exactly as tall as the text box, so a taller control shrinks back
        ' to the box's height.
        If Me.Height > txtData.Height Then
            Me.Height = txtData.Height
        Else
            txtData.Height = Me.Height
        End If
    End Sub

    Private Sub txtData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtData.KeyDown
        ' The sender is the inner text box, not this control.
        RaiseEvent KeyDown(sender, e)
    End Sub

    Private Sub SRTextBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
