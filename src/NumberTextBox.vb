''' <summary>
''' Validates and formats numeric input in a text box built on SRTextBox. CheckData reads the
''' trimmed txtData text and, in filter mode, accepts comparison operators, Between ranges or
''' semicolon lists, handing the last two to CheckBetween and CheckArray; otherwise it requires a
''' plain number and reformats it with FormatText. Problems are recorded in Msg, and SetSettings
''' runs after the checks and again from the exception handler. Displayer applies the same
''' FormatText to bound Decimal values, while Parser leaves parsed values unchanged.
''' </summary>
Public Class NumberTextBox
    Inherits SRTextBox

    ''' <summary>
    ''' An empty string turns off formatting in both CheckData and Displayer.
    ''' </summary>
    Private strFormat As String = ""
    Private RealValue As Decimal = 0.0

    Public Property FormatText() As String

        Get
            Return strFormat
        End Get
        Set(ByVal Value As String)
            strFormat = Value

        End Set
    End Property

    Public Overrides Sub CheckData()
        Dim Val As String
        Dim Val2 As String

        Val = Trim(txtData.Text)

        Try

            ' Empty Data skips every check, but SetSettings still runs afterwards.
            If Me.Data <> "" Then
                If Me.IsFilter Then

                    If Strings.Left(Val, 1) = "<" Or Strings.Left(Val, 1) = ">" Then
                        ' Two-character operators are checked first, so ">= 10" yields "10" rather
                        ' than "= 10".
                        If Strings.Left(Val, 2) = "<=" Or Strings.Left(Val, 2) = ">=" Then
                            Val2 = Trim(Strings.Right(Val, Len(Val) - 2))
                        Else
                            Val2 = Trim(Strings.Right(Val, Len(Val) - 1))
                        End If
                        If Not IsNumeric(Val2) Then
                            Msg = "Filter value is not numeric"
                        End If
                    ElseIf InStr(1, Val, "Between", vbTextCompare) Then
                        If Not CheckBetween(Val) Then
                            Msg = "'Between' criteria are incorrect"
                        End If
                    ElseIf InStr(1, Val, ";") > 0 Then
                        If Not CheckArray(Val) Then
                            Msg = "Array values are not all numeric"
                        End If
                    Else
                        If Not IsNumeric(Val) Then
                            Msg = "The value in the text box is not numeric"
                        End If
                    End If
                Else

                    If Not IsNumeric(Val) Then
                        ' Non-numeric text is only reported when nothing is bound to Data.
                        If Me.DataBindings("Data") Is Nothing Then
                            Msg = "The value in the text box is not numeric"
                        End If
                    Else
                        If strFormat <> "" Then
                            ' For example, "1234.5" with FormatText "#,##0.00" becomes "1,234.50".
                            txtData.Text = Format(CDbl(txtData.Text), strFormat)
                        End If

                    End If

                End If
            End If
            SetSettings()

        Catch exp As Exception
            ' Any exception is reported as non-numeric text, for example one raised when Mid in
            ' CheckBetween gets a negative length because "and" is absent or comes before
            ' "between".
            Msg = "The value in the text box is not numeric"
            SetSettings()
        End Try
    End Sub

    Private Function CheckArray(ByVal Criteria As String) As Boolean
        Dim vals() As String
        Dim i As Integer

        ' Empty parts are allowed, so "1;;3" and a trailing ";" pass.
        vals = Split(Criteria, ";")
        For i = 0 To vals.GetLength(0) - 1
            If Not IsNumeric(vals(i)) Then
                If vals(i) <> "" Then
                    Return (False)
                End If
            End If
        Next

        Return (True)
    End Function
    Private Function CheckBetween(ByVal Criteria As String) As Boolean
        Dim beginB, EndB As Integer
        Dim d1 As String
        Dim d2 As String


        ' InStr returns 1-based positions, or 0 when nothing is found. EndB is the first "and" in
        ' any case.
        beginB = InStr(1, Criteria, "between", CompareMethod.Text)
        EndB = InStr(1, Criteria, "and", CompareMethod.Text)


        ' For "Between 5 and 10", "between " is 8 characters, so d1 starts at position 9 and runs
        ' up to "and" at 11, giving "5". d2 is the text after "and ", giving "10".
        d1 = Trim(Mid(Criteria, beginB + 8, EndB - (beginB + 8)))
        ' For "Between 5 and 10", Len is 17 and EndB + 3 is 14, so Right keeps the 3 characters "
        ' 10" before trimming.
        d2 = Trim(Strings.Right(Criteria, Len(Criteria) - (EndB + 3)))

        If Not IsNumeric(d1) Then
            Return (False)
        End If
        If Not IsNumeric(d2) Then
            Return (False)
        End If


        Return (True)
    End Function

    ''' <summary>
    ''' Formatting happens only when FormatText is set and the value is numeric, and it replaces
    ''' e.Value with a formatted string.
    ''' </summary>
    Protected Friend Overrides Sub Displayer(ByVal sender As Object, ByVal e As ConvertEventArgs)

        If strFormat <> "" Then
            If IsNumeric(e.Value) Then
                ' Only Decimal values are formatted; other numeric types are shown unchanged.
                If e.Value.GetType() Is GetType(Decimal) Then
                    e.Value = CDec(e.Value).ToString(strFormat)
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Parsed values pass through unchanged, so formatted text is not converted back here.
    ''' </summary>
    Protected Friend Overrides Sub Parser(ByVal sender As Object, ByVal e As ConvertEventArgs)

    End Sub

End Class
