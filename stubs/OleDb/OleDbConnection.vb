' Stand-in for System.Data.OleDb, which Mono only has as a stub that throws, over a Jet
' database, which can't be had off Windows. The classes below keep the OleDb names the
' program uses and hand on to SQLite through Mono.Data.Sqlite; JetSql.vb turns the Jet SQL
' that the program sends into SQLite's. They are compiled into TalneVel's own assembly, where
' they win over the referenced System.Data's classes of the same names.
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Delegate Sub OleDbInfoMessageEventHandler(ByVal sender As Object, ByVal e As OleDbInfoMessageEventArgs)

    Public NotInheritable Class OleDbInfoMessageEventArgs
        Inherits EventArgs

        Public ReadOnly Property Message() As String
            Get
                Return ""
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A connection to the SQLite file that the connection string's Data Source names; a relative
    ''' path is taken from the program's folder. The first Open of a missing file creates it from
    ''' schema.sql beside the program.
    ''' </summary>
    Public Class OleDbConnection
        Inherits DbConnection

        Private mConnectionString As String = ""
        Private mInner As SqliteConnection

        ''' <summary>
        ''' Never raised in this stub, and its Message is always empty; OleDb raises it for warnings
        ''' and messages from the provider.
        ''' </summary>
        Public Event InfoMessage As OleDbInfoMessageEventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            mConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return mConnectionString
            End Get
            Set(ByVal value As String)
                mConnectionString = value
            End Set
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Dim builder As New DbConnectionStringBuilder
                builder.ConnectionString = mConnectionString
                If Not builder.ContainsKey("Data Source") Then Return ""
                ' OleDb returns the Data Source as written; here it is joined to the program's
                ' folder, and an absolute path passes through Path.Combine unchanged.
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, CStr(builder("Data Source")))
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                ' A fixed text, even while closed; OleDb reports the provider's version and throws
                ' InvalidOperationException on a closed connection.
                Return "SQLite"
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                If mInner Is Nothing Then Return ConnectionState.Closed
                Return mInner.State
            End Get
        End Property

        Friend ReadOnly Property Inner() As SqliteConnection
            Get
                Return mInner
            End Get
        End Property

        Public Overrides Sub Open()
            If State <> ConnectionState.Closed Then
                Throw New InvalidOperationException("The connection is already open.")
            End If
            Dim file As String = DataSource
            Dim isNew As Boolean = Not IO.File.Exists(file)
            JetSql.Register()
            mInner = New SqliteConnection("Data Source=" & file & ";Journal Mode=WAL")
            mInner.Open()
            Using pragma As SqliteCommand = mInner.CreateCommand()
                pragma.CommandText = "PRAGMA busy_timeout = 10000"
                pragma.ExecuteNonQuery()
                If isNew Then
                    pragma.CommandText = IO.File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"))
                    pragma.ExecuteNonQuery()
                End If
            End Using
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Overrides Sub Close()
            If mInner Is Nothing Then Return
            mInner.Dispose()
            mInner = Nothing
            OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Me, mInner.BeginTransaction())
        End Function

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            ' The isolation level is dropped here, while OleDb passes it to the provider.
            Return BeginTransaction()
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public NotInheritable Class OleDbTransaction
        Inherits DbTransaction

        Private ReadOnly mConnection As OleDbConnection
        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(ByVal connection As OleDbConnection, ByVal inner As SqliteTransaction)
            mConnection = connection
            Me.Inner = inner
        End Sub

        Protected Overrides ReadOnly Property DbConnection() As DbConnection
            Get
                Return mConnection
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel() As IsolationLevel
            Get
                Return Inner.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

End Namespace
