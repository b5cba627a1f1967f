' Builds a new password-protected Access database file in the folder held by Ssougo_folder and
' defines four empty tables in it through ADOX. The catalog is created first, and that also opens
' its ActiveConnection; each table object is then filled with columns, a primary key and indexes,
' and appended to the catalog. The column, key and index objects come from the ColumnProp, KeyProp
' and IndexProp helpers. The connection is closed at the end, or in the catch block on error, so
' the file handle is released either way.
Imports System.IO
Imports System.Data.OleDb
Imports System.Reflection

Partial Module mainB
    ''' <summary>
    ''' Creates sougoDB.mdb with four empty tables: SougoDrug, SougoHonbuns, SougoKinkis and
    ''' SougoTyuis. Exceptions are caught and their message is shown to the user, so the caller
    ''' cannot tell success from failure.
    ''' </summary>
    Public Sub MAKE_SOUGODATA()
        Dim cat As New ADOX.Catalog
        Dim tbl As ADOX.Table
        Dim str_stu As String = ""

        ' Ssougo_folder is joined directly to the file name, so it must end with a path separator.
        ' Any later code that opens this file needs the same password given here.
        str_stu = "Provider=Microsoft.ACE.OLEDB.12.0;" & "Data Source=" & Ssougo_folder & "sougoDB.mdb;Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        Try
            ' Create writes the new file and opens the catalog's connection, so it must run before
            ' any table is appended. If the file already exists, Create throws and control goes
            ' straight to the catch block.
            cat.Create(str_stu)

            Dim strTableName As String

            With cat
                ' SougoDrug is keyed on Dru_yj_ID, a text column of up to 12 characters. Dru_kanri
                ' gets a secondary index.
                strTableName = "SougoDrug"
                tbl = New ADOX.Table
                tbl.Name = strTableName

                With tbl
                    '列の設定
                    With .Columns
                        ' The ColumnProp arguments are the catalog, column name, type name as a
                        ' string and size, followed by five flags. Size is 0 for integer and
                        ' long-text columns.
                        .Append(ColumnProp(cat, "Dru_yj_ID", "adVarWChar", 12, False, False, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Dru_name", "adLongVarWChar", 0, False, False, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Dru_kanri", "adVarWChar", 8, False, False, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                    End With

                    'キーの設定
                    .Keys.Append(KeyProp("Dru_yj_ID"), ADOX.KeyTypeEnum.adKeyPrimary, Missing.Value, "", "")
                    .Indexes.Append(IndexProp("Dru_kanri", False), Missing.Value)
                End With
                ' Tables.Append writes the table definition into the file at once. If a later
                ' table fails, the tables already appended stay in the file.
                .Tables.Append(tbl)

                ' Drops the reference to the appended table before the variable is reused for the
                ' next table.
                If Not tbl Is Nothing Then
                    tbl = Nothing
                End If

                ' SougoHonbuns is keyed on the integer Hon_ID. Its three long-text columns differ
                ' from the rest only in their second flag to ColumnProp.
                strTableName = "SougoHonbuns"
                tbl = New ADOX.Table
                tbl.Name = strTableName

                With tbl
                    '列の設定

                    With .Columns
                        .Append(ColumnProp(cat, "Hon_ID", "adInteger", 0, False, False, False, True, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Hon_kanri", "adVarWChar", 8, False, False, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Hon_keisai", "adInteger", 0, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Hon_kisai", "adInteger", 0, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Hon_syouzyou", "adLongVarWChar", 0, False, True, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Hon_kizyo", "adLongVarWChar", 0, False, True, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Hon_yakuzai", "adLongVarWChar", 0, False, True, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                    End With

                    'キーの設定
                    .Keys.Append(KeyProp("Hon_ID"), ADOX.KeyTypeEnum.adKeyPrimary, Missing.Value, "", "")
                    .Indexes.Append(IndexProp("Hon_kanri", False), Missing.Value)
                End With
                .Tables.Append(tbl)

                If Not tbl Is Nothing Then
                    tbl = Nothing
                End If
                ' SougoKinkis and SougoTyuis have the same layout: an integer key, an 8-character
                ' kanri column, two integer columns, two 9-character yj columns and a tenkai
                ' integer.
                strTableName = "SougoKinkis"
                tbl = New ADOX.Table
                tbl.Name = strTableName

                With tbl
                    '列の設定

                    With .Columns
                        .Append(ColumnProp(cat, "Kinki_ID", "adInteger", 0, False, False, False, True, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Kinki_kanri", "adVarWChar", 8, False, False, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Kinki_keisai", "adInteger", 0, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Kinki_kisai", "adInteger", 0, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)

                        .Append(ColumnProp(cat, "Kinki_yj", "adVarWChar", 9, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Kinki_Taisyou_yj", "adVarWChar", 9, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Kinki_tenkai", "adInteger", 0, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                    End With

                    'キーの設定
                    .Keys.Append(KeyProp("Kinki_ID"), ADOX.KeyTypeEnum.adKeyPrimary, Missing.Value, "", "")
                    .Indexes.Append(IndexProp("Kinki_kanri", False), Missing.Value)
                    ' A second index on Kinki_yj, alongside the one on Kinki_kanri.
                    .Indexes.Append(IndexProp("Kinki_yj", False), Missing.Value)
                End With
                .Tables.Append(tbl)

                If Not tbl Is Nothing Then
                    tbl = Nothing
                End If

                ' Mirrors SougoKinkis with the Tyui_ prefix. A change to one table's layout has to
                ' be repeated in the other to keep them matching.
                strTableName = "SougoTyuis"
                tbl = New ADOX.Table
                tbl.Name = strTableName

                With tbl
                    '列の設定

                    With .Columns
                        .Append(ColumnProp(cat, "Tyui_ID", "adInteger", 0, False, False, False, True, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Tyui_kanri", "adVarWChar", 8, False, False, False, False, True), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Tyui_keisai", "adInteger", 0, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Tyui_kisai", "adInteger", 0, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)

                        .Append(ColumnProp(cat, "Tyui_yj", "adVarWChar", 9, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Tyui_Taisyou_yj", "adVarWChar", 9, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                        .Append(ColumnProp(cat, "Tyui_tenkai", "adInteger", 0, False, False, False, False, False), ADOX.DataTypeEnum.adVarWChar, 0)
                    End With

                    'キーの設定
                    .Keys.Append(KeyProp("Tyui_ID"), ADOX.KeyTypeEnum.adKeyPrimary, Missing.Value, "", "")
                    .Indexes.Append(IndexProp("Tyui_kanri", False), Missing.Value)
                    .Indexes.Append(IndexProp("Tyui_yj", False), Missing.Value)
                End With
                .Tables.Append(tbl)
                If Not tbl Is Nothing Then
                    tbl = Nothing
                End If
            End With
            If Not cat Is Nothing Then
                ' Closing the connection releases the new file so that other code can open it. It
                ' has to come after the last Tables.Append.
                cat.ActiveConnection.Close()
                cat = Nothing
            End If

            ' Shown only after all four tables were appended; on any error the user gets the
            ' error message instead.
            MsgBox("相互作用データーベースを作成しました。")

        Catch ex As Exception
            ' If Create itself failed, no connection may exist, hence the check. Closing here
            ' keeps a partly built file from staying locked. Tables appended before the error
            ' remain in it.
            If cat IsNot Nothing AndAlso cat.ActiveConnection IsNot Nothing Then cat.ActiveConnection.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

End Module
