' Stands in for ADOX (Microsoft ADO Ext. for DDL and Security), a COM library that does not exist
' here: the members mainB.3-6 call to create the Access databases, which become SQLite files
' (see OleDb.vb). Tables.Append creates the table with its columns, primary key, autonumber,
' nullability, unique indexes and relations with their cascade rules. Enum values are ADOX's.
Namespace Global.ADOX

    Public Enum DataTypeEnum
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adVarWChar = 202
        adLongVarWChar = 203
    End Enum

    Public Enum KeyTypeEnum
        adKeyPrimary = 1
        adKeyForeign = 2
    End Enum

    Public Enum ColumnAttributesEnum
        adColNullable = 2
    End Enum

    Public Enum RuleEnum
        adRINone = 0
        adRICascade = 1
    End Enum

    Public Enum AllowNullsEnum
        adIndexNullsDisallow = 1
    End Enum

    Public Class [Property]
        Public Value As Object
    End Class

    Public Class Column
        Public Name As String = ""
        Public Type As DataTypeEnum = DataTypeEnum.adVarWChar
        Public DefinedSize As Integer
        Public Attributes As ColumnAttributesEnum
        Public ParentCatalog As Catalog
        Public RelatedColumn As String = ""
        Private Props As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)

        ' "AutoIncrement" is used; "Jet OLEDB:Allow Zero Length" is kept but not enforced.
        Public ReadOnly Property Properties(ByVal Sname As String) As [Property]
            Get
                If Not Props.ContainsKey(Sname) Then Props(Sname) = New [Property]
                Return Props(Sname)
            End Get
        End Property

        Friend Function IsAuto() As Boolean
            Return Props.ContainsKey("AutoIncrement") AndAlso CBool(Props("AutoIncrement").Value)
        End Function
    End Class

    Public Class Columns
        Inherits List(Of Column)

        ' A Column object keeps its own type and size; a name gets the type and size given.
        Public Overloads Sub Append(ByVal Item As Object, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
            If TypeOf Item Is Column Then
                Add(Item)
            Else
                Add(New Column With {.Name = Item, .Type = Type, .DefinedSize = DefinedSize})
            End If
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal Sname As String) As Column
            Get
                Return Find(Function(c) String.Equals(c.Name, Sname, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class Key
        Public Name As String = ""
        Public Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary
        Public RelatedTable As String = ""
        Public UpdateRule As RuleEnum
        Public DeleteRule As RuleEnum
        Public ReadOnly Columns As New Columns
    End Class

    Public Class Keys
        Inherits List(Of Key)

        ' The Key object's own Type wins over the Type argument.
        Public Overloads Sub Append(ByVal Item As Key, Optional ByVal Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary, Optional ByVal Column As Object = Nothing, Optional ByVal RelatedTable As String = "", Optional ByVal RelatedColumn As String = "")
            Add(Item)
        End Sub
    End Class

    Public Class Index
        Public Name As String = ""
        Public Unique As Boolean
        ' A disallowed null needs nothing more: the indexed columns are NOT NULL already.
        Public IndexNulls As AllowNullsEnum
        Public ReadOnly Columns As New Columns
    End Class

    Public Class Indexes
        Inherits List(Of Index)

        Public Overloads Sub Append(ByVal Item As Index, Optional ByVal Columns As Object = Nothing)
            Add(Item)
        End Sub
    End Class

    Public Class Table
        Public Name As String = ""
        Public ReadOnly Columns As New Columns
        Public ReadOnly Keys As New Keys
        Public ReadOnly Indexes As New Indexes
    End Class

    Public Class TableClass
        Inherits Table
    End Class

    Public Class Tables
        Friend Cat As Catalog

        Public Sub Append(ByVal Item As Table)
            Dim Sdefs As New List(Of String)
            Dim primary As Key = Item.Keys.Find(Function(k) k.Type = KeyTypeEnum.adKeyPrimary)
            Dim Spk As New List(Of String)
            Dim Bauto As Boolean
            If primary IsNot Nothing Then Spk = primary.Columns.ConvertAll(Function(c) c.Name)
            For Each col As Column In Item.Columns
                Dim Sdef As String = "[" & col.Name & "] "
                If col.IsAuto AndAlso Spk.Count = 1 AndAlso Spk(0) = col.Name Then
                    Sdef &= "INTEGER PRIMARY KEY AUTOINCREMENT"
                    Bauto = True
                Else
                    ' SQLite affinities; Mono.Data.Sqlite reads INT back as Integer, REAL as Single, like Jet.
                    Select Case col.Type
                        Case DataTypeEnum.adInteger : Sdef &= "INT"
                        Case DataTypeEnum.adSingle : Sdef &= "REAL"
                        Case DataTypeEnum.adDouble : Sdef &= "DOUBLE"
                        Case DataTypeEnum.adVarWChar : Sdef &= "VARCHAR(" & col.DefinedSize & ")"
                        Case Else : Sdef &= "TEXT"
                    End Select
                    ' ADOX columns are required unless adColNullable; key columns always.
                    If (col.Attributes And ColumnAttributesEnum.adColNullable) = 0 OrElse Spk.Contains(col.Name) Then Sdef &= " NOT NULL"
                End If
                Sdefs.Add(Sdef)
            Next
            For Each k As Key In Item.Keys
                Dim Scols As String = "[" & String.Join("],[", k.Columns.ConvertAll(Function(c) c.Name)) & "]"
                If k.Type = KeyTypeEnum.adKeyPrimary Then
                    If Not Bauto Then Sdefs.Add("PRIMARY KEY (" & Scols & ")")
                Else
                    Dim Sdef As String = "CONSTRAINT [" & k.Name & "] FOREIGN KEY (" & Scols & ") REFERENCES [" & k.RelatedTable & "] ([" & String.Join("],[", k.Columns.ConvertAll(Function(c) c.RelatedColumn)) & "])"
                    If k.UpdateRule = RuleEnum.adRICascade Then Sdef &= " ON UPDATE CASCADE"
                    If k.DeleteRule = RuleEnum.adRICascade Then Sdef &= " ON DELETE CASCADE"
                    Sdefs.Add(Sdef)
                End If
            Next
            Dim Ssql As String = "CREATE TABLE [" & Item.Name & "] (" & String.Join(", ", Sdefs) & ");"
            ' SQLite index names are per file, Jet's per table: the table name goes in front.
            For Each idx As Index In Item.Indexes
                Ssql &= "CREATE " & If(idx.Unique, "UNIQUE ", "") & "INDEX [" & Item.Name & "_" & idx.Name & "] ON [" & Item.Name & "] ([" & String.Join("],[", idx.Columns.ConvertAll(Function(c) c.Name)) & "]);"
            Next
            Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Cat.Spath)
                con.Open()
                Using cmd As New Mono.Data.Sqlite.SqliteCommand(Ssql, con)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

    Public Class Catalog
        Friend Spath As String
        Public ReadOnly Tables As New Tables With {.Cat = Me}
        ' As in ADOX, Create leaves a connection to the new file open here; the caller closes it.
        Public ActiveConnection As Object

        ' Makes the database file; as in ADOX, an existing file is an error.
        Public Sub Create(ByVal ConnectString As String)
            Spath = Global.System.Data.OleDb.OleDbConnection.DataSource(ConnectString)
            If IO.File.Exists(Spath) Then Throw New InvalidOperationException("Database already exists.")
            IO.File.Create(Spath).Close()
            ActiveConnection = New Global.System.Data.OleDb.OleDbConnection With {.ConnectionString = ConnectString}
            ActiveConnection.Open()
        End Sub
    End Class

End Namespace
