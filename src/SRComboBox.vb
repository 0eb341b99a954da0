''' <summary>
''' Wraps a combo box so that, when focus leaves, it raises Validatedata only if the selected item
''' differs from the one held on Enter, and then shows the handler's result. A non-empty Message
''' turns the box red, shows the message as a tooltip and clears IsOK; an empty one restores white,
''' clears the tooltip and sets Dirty. Typing drives autocomplete: OnKeyDown decides whether a key
''' may complete, OnTextChanged selects the first prefix match and highlights the completed tail,
''' and Validating later snaps the selection to an exact match of the final text. Read-only mode
''' switches to the Simple style and swallows editing keys and key presses, and the context menu
''' copies the current text.
''' </summary>
<System.ComponentModel.DefaultEvent("Validatedata")> Public Class SRComboBox

    Dim FName As String = ""
    Dim DType As DataTypes
    ''' <summary>
    ''' Result of the last validation, read through IsOK; it starts True so an unvalidated box
    ''' counts as valid.
    ''' </summary>
    Dim OK As Boolean = True
    Dim TT As New ToolTip
    Dim Msg As String
    ''' <summary>
    ''' Set on each KeyDown and read by the next OnTextChanged; it is cleared after a match so the
    ''' text change caused by setting SelectedIndex does not trigger completion again.
    ''' </summary>
    Dim AutoComplete As Boolean = False
    Dim Dty As Boolean = False
    ''' <summary>
    ''' Selected item held when focus enters, used by Validating to tell whether the selection
    ''' changed during this visit.
    ''' </summary>
    Dim OrigItem As Object
    Dim NullDefault As Boolean = False
    ''' <summary>
    ''' True once OnTextChanged has filled in text from a prefix match; it tells Validating that the
    ''' text may no longer match the item the user wants.
    ''' </summary>
    Dim AutoCompleted As Boolean = False
    Dim DropOnType As Boolean = False
    Dim bReadonly As Boolean

    Public Enum DataTypes
        Text
        Numeric
        DateData
    End Enum

    Public Event Validatedata As ValidateDataEventHandler

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call


    End Sub

    Public Property FieldName() As String
        Get
            Return FName
        End Get
        Set(ByVal Value As String)
            FName = Value
        End Set
    End Property

    Public Property DataType() As DataTypes
        Get
            Return DType
        End Get
        Set(ByVal Value As DataTypes)
            DType = Value
        End Set
    End Property

    Public Property Data() As String
        Get

        End Get
        Set(ByVal Value As String)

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

    Public Property DefaultIsNull() As Boolean
        Get
            Return NullDefault
        End Get
        Set(ByVal Value As Boolean)
            NullDefault = Value
        End Set

    End Property

    Public Property IsReadonly() As Boolean
        Get
            Return bReadonly
        End Get
        Set(ByVal Value As Boolean)
            ' Simple style removes the drop-down button, and the Control colour makes the box look
            ' disabled; leaving read-only restores the DropDown style with a white background.
            bReadonly = Value
            If Value Then
                Me.DropDownStyle = ComboBoxStyle.Simple
                Me.BackColor = System.Drawing.Color.FromName("Control")
            Else
                Me.DropDownStyle = ComboBoxStyle.DropDown
                Me.BackColor = System.Drawing.Color.White
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)> Public Property DropDownOnType() As Boolean
        Get
            Return DropOnType
        End Get
        Set(ByVal Value As Boolean)
            DropOnType = Value
        End Set
    End Property

    Private Sub OnValidateData(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        Dim evnt As New SREventArgs
        Try

            ' A read-only box skips validation entirely, so IsOK, Message and Dirty keep their
            ' previous values.
            If Me.IsReadonly Then
                Exit Sub
            End If

            If AutoCompleted Then
                ' FindStringExact returns -1 when nothing matches, which clears the selection.
                ' Example: items Apple and Apricot, the user types "Ap" (completed to Apple) and
                ' then backspaces to "Ap"; no item equals "Ap", so SelectedIndex becomes -1.
                Me.SelectedIndex = Me.FindStringExact(Me.Text)
            End If

            ' No selection before or after counts as no change, so no event is raised.
            If OrigItem Is Nothing And Me.SelectedItem Is Nothing Then
                Exit Sub
            End If

            ' When only one side is Nothing the selection has changed and control falls through to
            ' raise the event; Equals is reached only when both are set.
            If (OrigItem Is Nothing) Xor (Me.SelectedItem Is Nothing) Then
            ElseIf OrigItem.Equals(Me.SelectedItem) Then
                Exit Sub
            End If

            RaiseEvent Validatedata(sender, evnt)
            ' The handler's Cancel keeps focus in the box, and its Message decides the colour,
            ' tooltip and IsOK below.
            e.Cancel = evnt.Cancel
            Msg = evnt.Message
            If Msg <> "" Then
                Me.BackColor = System.Drawing.Color.Red
                OK = False
                TT.SetToolTip(Me, Msg)
            Else
                Me.BackColor = System.Drawing.Color.White
                OK = True
                TT.RemoveAll()
                ' Dirty is set only after a successful validation, and this code never clears it,
                ' so the owner must reset it.
                Me.Dirty = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ' Any exception, including one thrown by a Validatedata handler, is shown and keeps
            ' focus in the box.
            e.Cancel = True
        End Try
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' In read-only mode these keys are marked handled and the base handler is not called,
            ' so the selection cannot be moved or the text changed from the keyboard.
            If bReadonly And (e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Or e.KeyCode = Keys.PageDown) Then
                e.Handled = True
            ElseIf Not e.Handled Then
                ' Backspace, Tab and Delete turn autocomplete off, so deleted text is not filled
                ' straight back in.
                AutoComplete = e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Tab And e.KeyCode <> Keys.Delete
                If AutoComplete Then
                    If DropOnType Then
                        Me.DroppedDown = True
                    End If
                End If

                MyBase.OnKeyDown(e)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ComboTextChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            If bReadonly Then
                ' Blocks typed characters while read-only, because KeyDown does not stop ordinary
                ' character input.
                e.Handled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub CheckMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try
            If bReadonly And e.Button = MouseButtons.Right Then
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        Try
            If AutoComplete Then
                Dim ValueSoFar As String
                ValueSoFar = Text
                Dim FoundIndex As Integer
                ' FindString returns the first item that starts with the text, or -1 when none
                ' does.
                FoundIndex = Me.FindString(ValueSoFar)
                If FoundIndex >= 0 Then
                    ' Cleared before setting SelectedIndex, because that changes Text and
                    ' re-enters this method.
                    AutoComplete = False
                    Me.SelectedIndex = FoundIndex
                    AutoCompleted = True
                    ' Selects the added tail, so the next typed character replaces it. Example:
                    ' typed "ap" completes to "Apple", and the selection starts at index 2,
                    ' covering "ple".
                    Me.Select(ValueSoFar.Length, Me.Text.Length)
                Else
                    AutoCompleted = False
                End If
            End If
            MyBase.OnTextChanged(e)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub SRComboBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        OrigItem = Me.SelectedItem
    End Sub

    Protected Overrides Sub OnBindingContextChanged(ByVal e As System.EventArgs)
        MyBase.OnBindingContextChanged(e)
        ' With no data binding, DefaultIsNull starts the box with nothing selected instead of the
        ' first item.
        If Me.DataBindings.Count = 0 And NullDefault Then
            Me.SelectedIndex = -1
        End If
    End Sub

    Private Sub cmbContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbContextMenu.Popup
        Dim newMenuItem As New MenuItem

        Try
            With cmbContextMenu
                ' The menu is rebuilt on each popup, so clearing it stops Copy entries from piling
                ' up.
                .MenuItems.Clear()
                newMenuItem.Text = "&Copy"
                .MenuItems.Add(newMenuItem)
                AddHandler newMenuItem.Click, AddressOf CopyToClipboard
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub

    Sub CopyToClipboard(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Copies the visible text, which may be partly typed, not the selected item.
            Clipboard.SetDataObject(Me.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
