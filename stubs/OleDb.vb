' Stand-in for System.Data.OleDb, which Mono leaves unimplemented: it opens the connection
' string's Data Source as a SQLite database file and hands the SQL on, unchanged, to SQLite through
' Mono.Data.Sqlite. It holds only the members that Form1 calls; OleDbType is Mono's own enum.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnectionStringBuilder
        Inherits Common.DbConnectionStringBuilder

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

    End Class

    Public Class OleDbConnection

        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim OleDbString As New OleDbConnectionStringBuilder(connectionString)
            Dim SqliteString As New SqliteConnectionStringBuilder
            SqliteString.DataSource = OleDbString("Data Source")
            Connection = New SqliteConnection(SqliteString.ConnectionString)
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub

    End Class

    Public Class OleDbCommand

        Private ReadOnly Command As SqliteCommand

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Command = New SqliteCommand(commandText, connection.Connection)
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return New OleDbParameterCollection(Command.Parameters)
            End Get
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Command.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function

    End Class

    Public Class OleDbParameterCollection

        Private ReadOnly Parameters As SqliteParameterCollection

        Friend Sub New(ByVal parameters As SqliteParameterCollection)
            Me.Parameters = parameters
        End Sub

        ' SQLite binds the @names of the SQL by name, and takes each value's own type.
        Public Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As SqliteParameter
            Return Parameters.AddWithValue(parameterName, Nothing)
        End Function

    End Class

    Public Class OleDbDataReader

        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.Reader = reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Reader(name)
            End Get
        End Property

    End Class

End Namespace
