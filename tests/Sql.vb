' Reads and writes the SQLite files behind the program's .mdb databases, apart from the program.
Public Module Sql
    Public Function TempDir() As String
        Dim Sdir As String = Path.Combine(Path.GetTempPath(), "v16test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Sdir)
        Return Sdir
    End Function

    Public Sub Exec(Sfile As String, ParamArray Ssqls() As String)
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Sfile.Replace("\", "/"))
            con.Open()
            Using cmd As New Mono.Data.Sqlite.SqliteCommand("PRAGMA foreign_keys=ON", con)
                cmd.ExecuteNonQuery()
            End Using
            For Each Ssql As String In Ssqls
                Using cmd As New Mono.Data.Sqlite.SqliteCommand(Ssql, con)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>Each row's values joined with "|".</summary>
    Public Function Rows(Sfile As String, Ssql As String) As String()
        Dim Lrows As New List(Of String)
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Sfile.Replace("\", "/"))
            con.Open()
            Using cmd As New Mono.Data.Sqlite.SqliteCommand(Ssql, con), rd = cmd.ExecuteReader()
                While rd.Read()
                    Lrows.Add(String.Join("|", Enumerable.Range(0, rd.FieldCount).Select(Function(i) Convert.ToString(rd.GetValue(i)))))
                End While
            End Using
        End Using
        Return Lrows.ToArray()
    End Function
End Module
