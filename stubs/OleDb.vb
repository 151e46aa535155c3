' Stand-in for Jet OLE DB (Microsoft.Jet.OLEDB.4.0), which Mono's System.Data.OleDb does not implement.
' Only the members that the pages call. Each hands on to Mono.Data.Sqlite for the file that the
' connection string's Data Source names, with the Jet forms of the given SQL turned into SQLite's.
Namespace System.Data.OleDb

    Public Class OleDbConnection
        Friend Connection As Mono.Data.Sqlite.SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            For Each part As String In connectionString.Split(";"c)
                Dim pair() As String = part.Split(New Char() {"="c}, 2)
                If pair.Length = 2 AndAlso String.Equals(pair(0).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Connection = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & pair(1).Trim())
                End If
            Next
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly command As Mono.Data.Sqlite.SqliteCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            command = New Mono.Data.Sqlite.SqliteCommand(ToSqlite(sql), connection.Connection)
        End Sub

        Public ReadOnly Property Parameters() As Mono.Data.Sqlite.SqliteParameterCollection
            Get
                Return command.Parameters
            End Get
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(command.ExecuteReader(), command)
        End Function

        ' "select top N ..." becomes "select ... limit N", and Jet's len( becomes length(.
        Private Shared Function ToSqlite(ByVal sql As String) As String
            Dim top As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(sql, "^\s*select\s+top\s+(\d+)\s", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If top.Success Then
                sql = "select " & sql.Substring(top.Length) & " limit " & top.Groups(1).Value
            End If
            Return Text.RegularExpressions.Regex.Replace(sql, "\blen\(", "length(", Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly reader As Mono.Data.Sqlite.SqliteDataReader
        Private ReadOnly command As Mono.Data.Sqlite.SqliteCommand

        Friend Sub New(ByVal reader As Mono.Data.Sqlite.SqliteDataReader, ByVal command As Mono.Data.Sqlite.SqliteCommand)
            Me.reader = reader
            Me.command = command
        End Sub

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        ' SQLite keeps the file open while a command's statement lives; Jet lets it go with the reader.
        Public Sub Close()
            reader.Close()
            command.Dispose()
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property
    End Class

End Namespace
