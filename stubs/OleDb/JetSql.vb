' Part of the System.Data.OleDb stand-in (see OleDbConnection.vb): runs the program's Jet SQL
' on SQLite. Translate rewrites what SQLite reads otherwise (#date# literals, quoted
' dd-MMM-yyyy dates, &, !, Mod, DELETE *, @@IDENTITY, / on whole numbers, an UPDATE's
' table.column); the Jet functions that SQLite lacks are added to each connection. Dates are kept
' as 'yyyy-MM-dd HH:mm:ss' text and a time of day alone sits on Jet's zero date, 1899-12-30.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Translate rewrites each statement, and the Jet-named scalar functions are registered once,
    ''' in the shared constructor; Register has an empty body, so calling it only makes sure that
    ''' constructor has run. ToStored writes dates as invariant text, and ToDate reads that text
    ''' back, trying the current culture when the text is in another form.
    ''' </summary>
    Friend NotInheritable Class JetSql

        Friend Const StoredDate As String = "yyyy-MM-dd HH:mm:ss"
        Private Shared ReadOnly ZeroDate As New Date(1899, 12, 30)
        Private Shared ReadOnly QuotedDate As New Regex("^\d{1,2}-[A-Za-z]{3}\.?-\d{4}$")

        Private Sub New()
        End Sub

        Shared Sub New()
            For Each jetFunction As Type In New Type() {GetType(JetFormat), GetType(JetDateDiff), GetType(JetDateAdd), GetType(JetDate), GetType(JetInt), GetType(JetHour), GetType(JetMinute)}
                SqliteFunction.RegisterFunction(jetFunction)
            Next
        End Sub

        ''' <summary>Makes sure the Jet functions are registered before a connection opens.</summary>
        Friend Shared Sub Register()
        End Sub

        ''' <summary>Stores a date as text; a time alone goes on Jet's zero date.</summary>
        Friend Shared Function ToStored(ByVal value As Date) As String
            If value.Date = Date.MinValue Then value = ZeroDate.Add(value.TimeOfDay)
            Return value.ToString(StoredDate, CultureInfo.InvariantCulture)
        End Function

        Friend Shared Function ToDate(ByVal value As Object) As Date
            If TypeOf value Is Date Then Return CDate(value)
            Dim text As String = CStr(value)
            Dim result As Date
            If Date.TryParseExact(text, StoredDate, CultureInfo.InvariantCulture, DateTimeStyles.None, result) Then Return result
            Return Date.Parse(text, CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault)
        End Function

        Friend Shared Function ToSqliteValue(ByVal value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            If TypeOf value Is Date Then Return ToStored(CDate(value))
            If TypeOf value Is Decimal Then Return CDbl(value)
            If TypeOf value Is Boolean Then Return If(CBool(value), 1L, 0L)
            Return value
        End Function

        Private Shared Function Quote(ByVal text As String) As String
            Return "'" & text.Replace("'", "''") & "'"
        End Function

        ''' <summary>Rewrites one Jet statement for SQLite, leaving quoted text and [names] as they are.</summary>
        Friend Shared Function Translate(ByVal sql As String) As String
            Dim output As New StringBuilder
            Dim i As Integer = 0
            ' Jet lets an UPDATE name its columns as table.column; SQLite takes them bare.
            Dim updated As String = Regex.Match(sql, "^\s*UPDATE\s+\[?(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            While i < sql.Length
                Dim c As Char = sql(i)
                Select Case c
                    Case "'"c, """"c
                        Dim text As New StringBuilder
                        Dim j As Integer = i + 1
                        While j < sql.Length
                            If sql(j) = c Then
                                If j + 1 < sql.Length AndAlso sql(j + 1) = c Then
                                    j += 1
                                Else
                                    Exit While
                                End If
                            End If
                            text.Append(sql(j))
                            j += 1
                        End While
                        Dim value As String = text.ToString()
                        If QuotedDate.IsMatch(value) Then value = ToStored(ToDate(value))
                        output.Append(Quote(value))
                        i = j + 1
                    Case "#"c
                        Dim j As Integer = sql.IndexOf("#"c, i + 1)
                        output.Append(Quote(ToStored(ToDate(sql.Substring(i + 1, j - i - 1).Trim()))))
                        i = j + 1
                    Case "["c
                        Dim j As Integer = sql.IndexOf("]"c, i)
                        If IsQualifier(sql, sql.Substring(i + 1, j - i - 1), j + 1, updated) Then j += 1 Else output.Append(sql, i, j - i + 1)
                        i = j + 1
                    ' Jet's & treats a Null operand as empty text, but SQLite's || gives NULL when
                    ' either side is NULL, so a concatenation that meets a Null column comes out
                    ' Null here.
                    Case "&"c
                        output.Append("||")
                        i += 1
                    Case "!"c
                        output.Append(".")
                        i += 1
                    Case "/"c
                        output.Append("* 1.0 /")
                        i += 1
                    Case "@"c
                        If String.Compare(sql, i, "@@IDENTITY", 0, 10, True) = 0 Then
                            output.Append("last_insert_rowid()")
                            i += 10
                        Else
                            output.Append(c)
                            i += 1
                        End If
                    Case Else
                        If Char.IsLetter(c) OrElse c = "_"c Then
                            Dim j As Integer = i
                            While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c)
                                j += 1
                            End While
                            Dim word As String = sql.Substring(i, j - i)
                            If String.Equals(word, "Mod", StringComparison.OrdinalIgnoreCase) Then
                                output.Append("%")
                            ElseIf IsQualifier(sql, word, j, updated) Then
                                j += 1
                            Else
                                output.Append(word)
                                If String.Equals(word, "DELETE", StringComparison.OrdinalIgnoreCase) Then
                                    Dim star As Match = Regex.Match(sql.Substring(j), "^\s*\*")
                                    If star.Success Then j += star.Length
                                End If
                            End If
                            i = j
                        Else
                            output.Append(c)
                            i += 1
                        End If
                End Select
            End While
            Return output.ToString()
        End Function

        ''' <summary>Whether a name followed by a dot at position after is the updated table.</summary>
        Private Shared Function IsQualifier(ByVal sql As String, ByVal name As String, ByVal after As Integer, ByVal updated As String) As Boolean
            Return after < sql.Length AndAlso sql(after) = "."c AndAlso String.Equals(name, updated, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    ''' <summary>Jet's Format for the patterns the program uses: dates ('ddd, dd mmm yyyy') and numbers ('#0', '00').</summary>
    <SqliteFunction(Name:="Format", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetFormat
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Dim pattern As String = CStr(args(1))
            If TypeOf args(0) Is String AndAlso Not IsNumeric(args(0)) Then
                Return JetSql.ToDate(args(0)).ToString(pattern.Replace("m", "M"), CultureInfo.CurrentCulture)
            End If
            Return CDbl(args(0)).ToString(pattern, CultureInfo.CurrentCulture)
        End Function
    End Class

    ''' <summary>Jet's DateDiff in days ('d'), hours ('h') and minutes ('n').</summary>
    <SqliteFunction(Name:="DateDiff", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetDateDiff
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(1)) OrElse IsDBNull(args(2)) Then Return DBNull.Value
            Dim interval As DateInterval
            ' Jet's DateDiff also counts years, quarters, months, weeks and seconds. Here every
            ' interval but 'h' and 'n' is counted in days, so 'm' or 'yyyy' gives a count of days.
            Select Case CStr(args(0)).ToLowerInvariant()
                Case "h" : interval = DateInterval.Hour
                Case "n" : interval = DateInterval.Minute
                Case Else : interval = DateInterval.Day
            End Select
            Return DateAndTime.DateDiff(interval, JetSql.ToDate(args(1)), JetSql.ToDate(args(2)))
        End Function
    End Class

    ''' <summary>Jet's DateAdd in days ('d').</summary>
    <SqliteFunction(Name:="DateAdd", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetDateAdd
        Inherits SqliteFunction

        ''' <summary>
        ''' Jet's DateAdd takes its interval from the first argument, but this one ignores it and
        ''' always adds args(1) days, so DateAdd('m', 1, x) moves x by one day, not one month.
        ''' </summary>
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(1)) OrElse IsDBNull(args(2)) Then Return DBNull.Value
            Return JetSql.ToStored(JetSql.ToDate(args(2)).AddDays(CDbl(args(1))))
        End Function
    End Class

    ''' <summary>Jet's Date(): today, local time.</summary>
    <SqliteFunction(Name:="Date", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetDate
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return JetSql.ToStored(Date.Today)
        End Function
    End Class

    <SqliteFunction(Name:="Int", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetInt
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Math.Floor(CDbl(args(0)))
        End Function
    End Class

    <SqliteFunction(Name:="Hour", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetHour
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return JetSql.ToDate(args(0)).Hour
        End Function
    End Class

    <SqliteFunction(Name:="Minute", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetMinute
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return JetSql.ToDate(args(0)).Minute
        End Function
    End Class

End Namespace
