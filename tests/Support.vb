Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts on a fresh database made from schema.sql, opens its forms in a main window of
''' its own (as Parent holds them behind the licence check), answers the program's message boxes
''' with the buttons it queues, and sees every message shown.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Messages As New List(Of String)
    Protected ReadOnly MainWindow As New Form With {.IsMdiContainer = True, .Width = 1024, .Height = 768}
    Private ReadOnly mAnswers As New Queue(Of String)
    Private WithEvents mTimer As New Timer With {.Interval = 20}
    ''' <summary>The file that the stand-in printer appends each print to.</summary>
    Protected Shared ReadOnly Printer As String = Path.Combine(Path.GetTempPath(), "TalneVel-printer.txt")

    Protected Sub New()
        For Each suffix As String In New String() {"", "-wal", "-shm"}
            File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TalneVel-tests.db" & suffix))
        Next
        OpenConnection().Close()
        MainWindow.Show()
        mTimer.Start()
    End Sub

    ''' <summary>The buttons to press on the next message boxes, in order; after them OK, else No.</summary>
    Protected Sub Answer(ByVal ParamArray buttons() As String)
        For Each button As String In buttons
            mAnswers.Enqueue(button)
        Next
    End Sub

    ''' <summary>Shows a form in the main window and lets it load.</summary>
    Protected Function Open(Of T As Form)(ByVal form As T) As T
        form.MdiParent = MainWindow
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>The child of the main window of a type, as a button opened it.</summary>
    Protected Function Child(Of T As Form)() As T
        Return MainWindow.MdiChildren.OfType(Of T)().Last()
    End Function

    ''' <summary>Runs a form's event handler as a click or an event would.</summary>
    Protected Shared Sub Raise(ByVal target As Object, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        [Call](target, handler, target, If(e, EventArgs.Empty))
    End Sub

    ''' <summary>A mouse press and release on a grid's cell, or on its row header with column -1.</summary>
    Protected Shared Sub ClickGrid(ByVal grid As DataGrid, ByVal row As Integer, ByVal column As Integer)
        Dim cell As Rectangle = grid.GetCellBounds(row, Math.Max(column, 0))
        Dim x As Integer = If(column < 0, cell.X - 3, cell.X + 4)
        [Call](grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, cell.Y + 4, 0))
        [Call](grid, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, cell.Y + 4, 0))
    End Sub

    Protected Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

    Protected Shared Function [Call](ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Try
            Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    Protected Function Seen(ByVal text As String) As Boolean
        Return Messages.Exists(Function(m) m.Contains(text))
    End Function

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each box As Form In New ArrayList(Application.OpenForms).ToArray()
            If box.GetType().Name <> "MessageBoxForm" OrElse Not box.Visible Then Continue For
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", flags).GetValue(box)))
            Dim buttons() As Button = box.GetType().GetField("buttons", flags).GetValue(box)
            Dim wanted As String = If(mAnswers.Count > 0, mAnswers.Dequeue(), "OK")
            Dim pressed As Button = Array.Find(buttons, Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = wanted)
            If pressed Is Nothing Then pressed = Array.Find(buttons, Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = "No")
            If pressed Is Nothing Then pressed = Array.Find(buttons, Function(b) b IsNot Nothing)
            pressed.PerformClick()
        Next
    End Sub

    ''' <summary>The addresses that the desktop's opener got from an action: BROWSER names a script of
    ''' the test's own, which xdg-open hands each address to and which appends it to a file.</summary>
    Protected Shared Function Opened(ByVal action As Action) As String()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "TalneVel-opener-" & Guid.NewGuid().ToString("N"))).FullName
        Dim script As String = Path.Combine(folder, "browser"), received As String = Path.Combine(folder, "received")
        File.WriteAllText(script, "echo ""$1"" >> '" & received & "'" & vbLf)
        Environment.SetEnvironmentVariable("BROWSER", "sh " & script)
        action()
        Dim deadline As Date = Now.AddSeconds(20)
        While Not File.Exists(received) AndAlso Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Threading.Thread.Sleep(200)
        Return If(File.Exists(received), File.ReadAllLines(received), New String() {})
    End Function

    ''' <summary>Runs SQL on the test database, to set up rows and to read what a job wrote.</summary>
    Protected Shared Function Query(ByVal sql As String) As DataTable
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TalneVel-tests.db") & ";Journal Mode=WAL")
            connection.Open()
            Dim table As New DataTable
            Using command As New Mono.Data.Sqlite.SqliteCommand(sql, connection)
                table.Load(command.ExecuteReader())
            End Using
            Return table
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        MainWindow.Dispose()
    End Sub
End Class

Public Module Database
    ''' <summary>A connection of the program's own OleDb kind to the test database, opened.</summary>
    Public Function OpenConnection() As Object
        Dim connection As Object = Activator.CreateInstance(GetType(Parent).Assembly.GetType("System.Data.OleDb.OleDbConnection"), "Data Source=TalneVel-tests.db")
        connection.Open()
        Return connection
    End Function
End Module
