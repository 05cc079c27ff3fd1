' Stand-in for Mono's missing System.Data.OleDb (compiled in only off Windows): the file named by the
' Jet connection string's Data Source is opened as an SQLite database through Mono.Data.Sqlite.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Database As SqliteConnection

        Public Sub Open()
            Dim jet As New Common.DbConnectionStringBuilder()
            jet.ConnectionString = ConnectionString
            Dim sqlite As New SqliteConnectionStringBuilder()
            sqlite.DataSource = CStr(jet("Data Source")).Replace("\", "/")
            sqlite.FailIfMissing = True
            Database = New SqliteConnection(sqlite.ToString())
            Database.Open()
        End Sub

        Public Sub Close()
            If Database IsNot Nothing Then Database.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly Sql As String
        Private ReadOnly Connection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Sql = cmdText
            Me.Connection = connection
        End Sub

        ' Only CloseConnection changes anything here; SequentialAccess reads as usual.
        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(New SqliteCommand(Sql, Connection.Database).ExecuteReader(behavior And CommandBehavior.CloseConnection))
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Rows As SqliteDataReader

        Friend Sub New(ByVal rows As SqliteDataReader)
            Me.Rows = rows
        End Sub

        Public Function Read() As Boolean
            Return Rows.Read()
        End Function

        ' The value typed by the column's declared type; NULL stays DBNull.
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Rows(name)
            End Get
        End Property

        Public Sub Close()
            Rows.Close()
        End Sub
    End Class

End Namespace
