' Stand-in for System.Data.OleDb with the Jet/ACE provider (Access .mdb), a Windows-only
' component that Mono does not implement. Compiled into the program so that these types take
' precedence over System.Data's. The work is handed on to SQLite through Mono.Data.Sqlite; the
' Jet SQL the program builds is translated by JetSql (JetSql.vb). Only the members the program calls.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable
        Friend ReadOnly Sqlite As SqliteConnection

        ' Jet connection string: only "Data Source" is used (backslashes become "/"), the password is ignored.
        Public Sub New(ByVal connectionString As String)
            Sqlite = New SqliteConnection("Data Source=" & JetSql.Datei(connectionString) & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            JetSql.Registrieren()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Private ReadOnly strSQL As String
        Private ReadOnly Verbindung As OleDbConnection
        Public Property UpdatedRowSource As UpdateRowSource

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            strSQL = cmdText
            Verbindung = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using cmd As New SqliteCommand(Verbindung.Sqlite)
                JetSql.Uebersetze(cmd, strSQL)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ' Holds nothing: each ExecuteNonQuery makes and disposes its own SQLite command.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly strSQL As String
        Friend ReadOnly Sqlite As SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            strSQL = selectCommandText
            Sqlite = New SqliteDataAdapter(New SqliteCommand(selectConnection.Sqlite))
        End Sub

        Public Property MissingSchemaAction As MissingSchemaAction
            Get
                Return Sqlite.MissingSchemaAction
            End Get
            Set(ByVal value As MissingSchemaAction)
                Sqlite.MissingSchemaAction = value
            End Set
        End Property

        ' The Jet SQL is translated when it runs (a crosstab asks the database for its column values).
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Sqlite.SelectCommand.Parameters.Clear()
            JetSql.Uebersetze(Sqlite.SelectCommand, strSQL)
            Return Sqlite.Fill(dataSet, srcTable)
        End Function

        Public Function Update(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return Sqlite.Update(dataSet, srcTable)
        End Function

        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return Sqlite.Update(dataTable)
        End Function
    End Class

    ' Makes INSERT/UPDATE/DELETE for the adapter's Update from the key information of its SELECT.
    Public Class OleDbCommandBuilder
        Private ReadOnly Sqlite As SqliteCommandBuilder

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            Sqlite = New SqliteCommandBuilder(adapter.Sqlite)
        End Sub
    End Class

    ' Only declared by the program (DatenTools.vb), never started.
    Public Class OleDbTransaction
    End Class

End Namespace
