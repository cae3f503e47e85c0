' Stand-in for JRO (Jet and Replication Objects) JetEngine: compacts the SQLite database that stands
' in for the .mdb file, through Mono.Data.Sqlite.
Imports Mono.Data.Sqlite

Namespace JRO

    Public Class JetEngine

        ' Both arguments are Jet connection strings; a compacted copy of the source file is written to
        ' the destination file, which must not exist yet.
        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Using conn As New System.Data.OleDb.OleDbConnection(SourceConnection)
                conn.Open()
                Using cmd As New SqliteCommand("VACUUM INTO ?", conn.SqlConn)
                    cmd.Parameters.Add(New SqliteParameter With {.Value = System.Data.OleDb.OleDbConnection.DataSourceOf(Destconnection)})
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
