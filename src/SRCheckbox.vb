Option Strict On
Option Explicit On 

''' <summary>
''' DefaultEvent makes Validatedata the event the forms designer wires up when the control is
''' double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("Validatedata")> Public Class SRCheckbox
    Inherits System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Raised from Validating only when the check state differs from its state on Enter. A handler
    ''' rejects the change by setting a non-empty Message on the SREventArgs, and may also set
    ''' Cancel.
    ''' </summary>
    Public Event Validatedata As ValidateDataEventHandler
    Private FName As String = ""
    Private CheckedValue As Boolean
    Private AllowNulls As Boolean = True
    Private TT As New ToolTip()
    Private OK As Boolean = True
    Private Msg As String = ""
    Private Dty As Boolean = False
    ''' <summary>
    ''' Baseline captured on each Enter. Validating compares against it, so a box left unchanged
    ''' raises no event and keeps its previous IsOK, Message and colour.
    ''' </summary>
    Private OrigValue As CheckState = CheckState.Unchecked

    Public Property IsReadonly() As Boolean
        Get
            Return Not Me.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.Enabled = Not Value
        End Set
    End Property

    Property FieldName() As String
        Get
            Return FName
        End Get
        Set(ByVal Value As String)
            FName = Value
        End Set
    End Property


    Public Property AllowDBNulls() As Boolean
        Get
            Return AllowNulls
        End Get
        Set(ByVal Value As Boolean)
            AllowNulls = Value
        End Set
    End Property

    Public ReadOnly Property IsOK() As Boolean
        Get
            Return OK
        End Get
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

    Private Sub OnValidateData(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating

        If OrigValue.Equals(Me.CheckState) = False Then
            Dim EventArgs As New SREventArgs()
            ' The incoming cancel flag is handed to the handler and copied back afterwards, so the
            ' handler can keep or override it.
            EventArgs.Cancel = e.Cancel

            RaiseEvent Validatedata(sender, EventArgs)
            e.Cancel = EventArgs.Cancel
            Msg = EventArgs.Message
            ' A non-empty message marks the box as failed: red background, IsOK false, and the
            ' message as its tooltip. Dirty is left as it was.
            If Msg <> "" Then

                Me.BackColor = Color.Red
                OK = False
                TT.SetToolTip(Me, Msg)
            Else
                ' On success, the background returns to the container's colour and the tooltip is
                ' cleared. Dirty becomes true, and nothing in this class sets it back, so callers
                ' reset it through the Dirty property.
                Me.BackColor = CType(GetContainerControl(), Control).BackColor
                OK = True
                TT.RemoveAll()
                Dty = True
            End If
        End If
    End Sub

    Private Sub SRCheckbox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ' Enter fires before Validating, so every focus visit gets a fresh baseline.
        OrigValue = Me.CheckState

    End Sub
End Class
