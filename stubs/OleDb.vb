' Stands in for System.Data.OleDb with the Access engine (ACE/Jet OLE DB provider), which Mono
' does not have: the classes and members the program calls, handing on to SQLite through
' Mono.Data.Sqlite. Compiled from source, these classes take precedence over the framework's.
' Each .mdb file is a SQLite file; the Jet SQL the program sends is translated in Jet2Sqlite.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String = ""
        Friend Sq As Mono.Data.Sqlite.SqliteConnection

        ' "Provider=...;Data Source=path;Jet OLEDB:Database Password=...": only Data Source is used.
        ' The password is accepted and not enforced, since SQLite files carry none. Native SQLite
        ' does not see MONO_IOMAP, so "\" becomes "/".
        Friend Shared Function DataSource(ByVal Sconnect As String) As String
            For Each Spart As String In Sconnect.Split(";"c)
                If Spart.Trim.StartsWith("Data Source=", StringComparison.OrdinalIgnoreCase) Then Return Spart.Substring(Spart.IndexOf("=") + 1).Trim.Replace("\", "/")
            Next
            Return ""
        End Function

        Public ReadOnly Property State As ConnectionState
            Get
                If Sq Is Nothing Then Return ConnectionState.Closed
                Return Sq.State
            End Get
        End Property

        Public Sub Open()
            Dim Spath As String = DataSource(ConnectionString)
            ' Jet opens only an existing file, where SQLite would make a new one.
            If Not IO.File.Exists(Spath) Then Throw New IO.FileNotFoundException("Could not find file '" & Spath & "'.", Spath)
            Sq = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Spath)
            Sq.Open()
            ' Relations made by ADOX hold, as in Access.
            Dim cmd As New Mono.Data.Sqlite.SqliteCommand("PRAGMA foreign_keys=ON", Sq)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End Sub

        Public Sub Close()
            If Sq IsNot Nothing Then Sq.Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend Values As New List(Of Object)

        ' The name is not used: OleDb binds the values to the "?" marks in order.
        Public Sub AddWithValue(ByVal Sname As String, ByVal value As Object)
            Values.Add(value)
        End Sub

        Public Sub Clear()
            Values.Clear()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String = ""
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ' A new SQLite command on each run, so a reader may stay open while the same connection
        ' (or this command) inserts and updates.
        Private Function NewCommand() As Mono.Data.Sqlite.SqliteCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
            NewCommand = New Mono.Data.Sqlite.SqliteCommand(Jet2Sqlite(CommandText), Connection.Sq)
            For Each value As Object In Parameters.Values
                NewCommand.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter With {.Value = value})
            Next
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As Mono.Data.Sqlite.SqliteCommand = NewCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim cmd As Mono.Data.Sqlite.SqliteCommand = NewCommand()
            Return New OleDbDataReader(cmd, cmd.ExecuteReader())
        End Function

        ' Nothing to free: each run's SQLite command ends with the run, or with its reader.
        Public Sub Dispose()
        End Sub

        ' Jet SQL the program uses that SQLite does not take: "DELETE * FROM" and LEN(). Nested
        ' INNER JOIN (...), comma joins, IN (SELECT ...), MAX(..) AS .., INSTR() and "?" are
        ' SQLite's own. Quoted literals are left as they are.
        Friend Shared Function Jet2Sqlite(ByVal Ssql As String) As String
            Dim Sparts() As String = Ssql.Split("'"c)
            For i As Integer = 0 To Sparts.Length - 1 Step 2
                Sparts(i) = Text.RegularExpressions.Regex.Replace(Sparts(i), "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", Text.RegularExpressions.RegexOptions.IgnoreCase)
                Sparts(i) = Text.RegularExpressions.Regex.Replace(Sparts(i), "\bLEN\s*\(", "LENGTH(", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Next
            Return String.Join("'", Sparts)
        End Function
    End Class

    Public Class OleDbDataReader
        Private Cmd As Mono.Data.Sqlite.SqliteCommand
        Private Rdr As Mono.Data.Sqlite.SqliteDataReader

        Friend Sub New(ByVal cmd As Mono.Data.Sqlite.SqliteCommand, ByVal rdr As Mono.Data.Sqlite.SqliteDataReader)
            Me.Cmd = cmd
            Me.Rdr = rdr
        End Sub

        Public Function Read() As Boolean
            Return Rdr.Read()
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Rdr.HasRows
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return Rdr.IsClosed
            End Get
        End Property

        Public Sub Close()
            Rdr.Close()
            Cmd.Dispose()
        End Sub

        ' Column names match without regard to case, as in Jet; a null is DBNull.Value.
        Default Public ReadOnly Property Item(ByVal Sname As String) As Object
            Get
                For i As Integer = 0 To Rdr.FieldCount - 1
                    If String.Equals(Rdr.GetName(i), Sname, StringComparison.OrdinalIgnoreCase) Then Return Rdr.GetValue(i)
                Next
                Throw New IndexOutOfRangeException(Sname)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return Rdr.GetValue(i)
            End Get
        End Property
    End Class

End Namespace
