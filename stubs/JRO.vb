' Stand-in for JRO (Microsoft Jet and Replication Objects, COM), used by DBKomprimieren to compact
' the Access database. The database is SQLite here (see stubs/OleDb), so the compacted copy is
' written with SQLite's VACUUM INTO.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace JRO

    Public Class JetEngine

        ' Both arguments are Jet connection strings; only "Data Source" is used (backslashes become "/").
        ' As with Jet, the destination must not exist yet.
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            Using conn As New SqliteConnection("Data Source=" & Datei(SourceConnection) & ";FailIfMissing=True")
                conn.Open()
                Using cmd As New SqliteCommand("VACUUM INTO @ziel", conn)
                    cmd.Parameters.AddWithValue("@ziel", Datei(Destconnection))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        Private Function Datei(ByVal connectionString As String) As String
            Return Regex.Match(connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim().Replace("\", "/")
        End Function

    End Class

End Namespace
