''' <summary>
''' Checks a text box's entry as a date, or, when IsFilter is set, as a date filter: a comparison, a
''' Between range or a semicolon-separated list. CheckData records any problem in Msg and then calls
''' SetSettings. Displayer shows bound dates in the dd-MMM-yyyy form.
''' </summary>
Public Class DateTextBox
    Inherits TalneVel.SRTextBox

    Public Sub New()

    End Sub

    Public Overrides Sub CheckData()
        Dim S As String = Trim(txtData.Text)

        Try
            ' When Data is empty, Msg is left as it was, but SetSettings is still called.
            If Data <> "" Then
                Msg = ""
                'check to see if it is normal data  or filter data
                If IsFilter Then
                    If (Strings.Left(S, 1) = "<") Or (Strings.Left(S, 1) = ">") Then
                        Dim ChopData As String
                        ' Two-character operators are checked first so "<= 1/1/2005" strips both
                        ' characters and leaves "1/1/2005".
                        If (Strings.Left(S, 2) = "<=" Or Strings.Left(S, 2) = ">=") Then
                            ChopData = Trim(Strings.Right(S, Len(S) - 2))
                        Else
                            ChopData = Trim(Strings.Right(S, Len(S) - 1))
                        End If
                        If Not IsDate(ChopData) Then
                            Msg = "Filter value is not a valid date"
                        End If
                    ElseIf InStr(1, S, "Between", CompareMethod.Text) Then
                        If Not CheckBetween(S) Then
                            Msg = "'Between' criteria are incorrect"
                        End If
                    ElseIf InStr(1, S, ";") > 0 Then
                        If Not CheckArray(S) Then
                            Msg = "Array values are not all valid dates"
                        End If
                    ElseIf Not IsDate(S) Then
                        Msg = "The value in the text box is not a valid date"
                    End If

                Else 'Not filter
                    If Not IsDate(S) Then
                        Msg = "The value in the text box is not a valid date"
                    End If
                End If
            End If

            SetSettings()

        Catch ex As Exception
            Msg = "The value in the text box is not a valid date"
            SetSettings()
        End Try

    End Sub
    Private Function CheckArray(ByVal Criteria As String) As Boolean
        Dim I As Integer
        ' Parts are not trimmed, and an empty part from a leading or trailing semicolon fails
        ' IsDate.
        Dim ArrData As String() = Split(Criteria, ";")
        For I = 0 To ArrData.GetLength(0) - 1
            If Not IsDate(ArrData(I)) Then
                Return False
            End If
        Next
        Return True

    End Function

    ''' <summary>
    ''' Matches "between" and "and" in any case. The +8 skips "between " and the +3 skips "and"
    ''' plus one space. For "between 1/1/2005 and 2/1/2005", A=1 and C=18, so S1 is "1/1/2005" and
    ''' S2 is "2/1/2005".
    ''' </summary>
    Private Function CheckBetween(ByVal Criteria) As Boolean
        ' We test suc construction : Between 1.99 and 3.99
        Dim A, C As Integer
        Dim S1, S2 As String
        A = InStr(1, Criteria, "between", vbTextCompare)
        C = InStr(1, Criteria, "and", vbTextCompare)
        ' Without "and", C is 0, so Mid gets a negative length and throws; CheckData catches this.
        S1 = Trim(Mid(Criteria, A + 8, C - (A + 8)))
        S2 = Trim(Strings.Right(Criteria, Len(Criteria) - (C + 3)))
        If Not IsDate(S1) Then
            Return False
        End If
        If Not IsDate(S2) Then
            Return False
        End If
        Return True

    End Function

    Protected Friend Overrides Sub Parser(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.ConvertEventArgs)

        ' There is nothing to do

    End Sub
    Protected Friend Overrides Sub Displayer(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.ConvertEventArgs)

        ' To choose our order of the year, month and day

        If e.DesiredType Is GetType(System.String) Then
            If IsDate(e.Value) Then
                e.Value = CDate(e.Value.ToString()).ToString("dd-MMM-yyyy")
            Else
                ' Values that are not dates are shown as an empty string.
                e.Value = ""
            End If
        End If

    End Sub

End Class
