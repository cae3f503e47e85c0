' Stand-in for the Microsoft Jet OLE DB provider (System.Data.OleDb): the .mdb file is an SQLite
' database, and the work is handed to SQLite through Mono.Data.Sqlite. Only what the program calls.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Friend SqlConn As SqliteConnection

        ' Connection string as Jet takes it: "Provider=...;Data Source=<file>;...". Only the file is used.
        Public Sub New(connectionString As String)
            Dim b As New SqliteConnectionStringBuilder With {.DataSource = DataSourceOf(connectionString), .FailIfMissing = True}
            SqlConn = New SqliteConnection(b.ToString())
        End Sub

        ' The "Data Source" part of a Jet connection string (shared with JRO.JetEngine).
        Friend Shared Function DataSourceOf(connectionString As String) As String
            Dim b As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Return CStr(b("Data Source"))
        End Function

        Public Sub Open()
            SqlConn.Open()
        End Sub

        Public Sub Close()
            SqlConn.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SqlConn.Dispose()
        End Sub

        ' Tables only: restrictions {catalog, schema, TABLE_NAME, TABLE_TYPE} ("TABLE" or "VIEW").
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            If schema <> OleDbSchemaGuid.Tables Then Throw New NotSupportedException("Only OleDbSchemaGuid.Tables is supported.")
            Dim r(3) As Object
            If restrictions IsNot Nothing Then Array.Copy(restrictions, r, Math.Min(4, restrictions.Length))
            Dim dt As New DataTable("Tables")
            dt.Columns.Add("TABLE_NAME")
            dt.Columns.Add("TABLE_TYPE")
            Using cmd As New SqliteCommand("SELECT name, upper(type) FROM sqlite_master WHERE type IN ('table','view')" &
                                           " AND name NOT GLOB 'sqlite_*' AND (@n IS NULL OR name = @n)" &
                                           " AND (@t IS NULL OR upper(type) = upper(@t)) ORDER BY name", SqlConn)
                cmd.Parameters.AddWithValue("@n", If(r(2), DBNull.Value))
                cmd.Parameters.AddWithValue("@t", If(r(3), DBNull.Value))
                Using rdr = cmd.ExecuteReader()
                    Do While rdr.Read()
                        dt.Rows.Add(rdr.GetString(0), rdr.GetString(1))
                    Loop
                End Using
            End Using
            Return dt
        End Function
    End Class

    ' Values are bound by position to the "?" markers, in the order they were added; names are ignored, as in OLE DB.
    Public Class OleDbParameterCollection
        Friend Values As New List(Of Object)

        Public Sub Clear()
            Values.Clear()
        End Sub

        Public Sub AddWithValue(name As String, value As Object)
            Values.Add(If(value, DBNull.Value))
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ' An SQLite command for the text, with Jet's "DELETE * FROM" made "DELETE FROM", and the parameters bound.
        Private Function Prepare() As SqliteCommand
            Dim sql = Text.RegularExpressions.Regex.Replace(CommandText, "^\s*DELETE\s*\*\s*FROM\b", "DELETE FROM",
                                                            Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim cmd As New SqliteCommand(sql, Connection.SqlConn)
            For Each v In Parameters.Values
                cmd.Parameters.Add(New SqliteParameter With {.Value = v})
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim cmd = Prepare()
            Return New OleDbDataReader(cmd, cmd.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd = Prepare()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly mCmd As SqliteCommand
        Private ReadOnly mRdr As SqliteDataReader

        Friend Sub New(cmd As SqliteCommand, rdr As SqliteDataReader)
            mCmd = cmd
            mRdr = rdr
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return mRdr.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return mRdr.Read()
        End Function

        ' The column of that name, whatever its case; DBNull.Value for NULL.
        Default Public ReadOnly Property Item(name As String) As Object
            Get
                For i = 0 To mRdr.FieldCount - 1
                    If String.Equals(mRdr.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return mRdr.GetValue(i)
                Next
                Throw New IndexOutOfRangeException(name)
            End Get
        End Property

        Public Sub Close()
            mRdr.Close()
            mCmd.Dispose()
        End Sub
    End Class

End Namespace
