' Holds the shared database settings and connections for this module: the Access password and
' file-name constants, one shared OleDb connection per database, a table of department names in
' kanji and half-width katakana, and a builder for the new Youhou database file. Each
' OpenNewXxxCON function depends on the global BalwaysOpen flag. When it is True, the function
' opens the matching shared connection if needed and returns that one object. When it is False, it
' builds and opens a new connection only if the database file exists. The matching CloseNewXxxCON
' then closes only in the second mode, so callers should always pair each Open with its Close.
' MakeYouhouDbMain creates the Youhou .mdb file from scratch through ADOX.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports System.IO
Imports System.Data

Partial Module mainB

    ''' <summary>
    ''' Only OpenNewDrugCON passes C_drug_pass to ReadConnectDbMain. OpenNewSougoCON uses
    ''' C_drug_Old_pass instead, so the two constants belong to different database files.
    ''' </summary>
    Public Const C_drug_pass As String = "<DRUG_DB_PASSWORD>"    'ドラッグDBのパスワード
    Public Const C_drug_Old_pass As String = "<DRUG_DB_OLD_PASSWORD>"    '２０１０年２月以降
    ''' <summary>
    ''' Ssougo_folder is concatenated with this name directly, with no separator added, so that
    ''' folder value must already end with a backslash.
    ''' </summary>
    Public Const C_sougoDB_name As String = "sougoDB.mdb"

    ''' <summary>
    ''' KamokuSetMain fills this table. Row 0 holds each department name in kanji, and row 1 holds
    ''' its half-width katakana reading at the same column index.
    ''' </summary>
    Private Sdepart(,) As String

    ''' <summary>
    ''' Read only by OpenNewStockCON. When BalwaysOpen is True and this is False, stockConnect is
    ''' returned without being opened.
    ''' </summary>
    Public BdbStock As Boolean
    ''' <summary>
    ''' These shared connections serve the BalwaysOpen mode. Each one must already be assigned
    ''' before its OpenNewXxxCON runs in that mode, because .State is read on it without a null
    ''' check.
    ''' </summary>
    Public tyouzaiConnect As OleDb.OleDbConnection
    Public drugConnect As OleDb.OleDbConnection
    Public youhouConnect As OleDb.OleDbConnection
    Public rekiConnect As OleDb.OleDbConnection
    Public yakusokuConnect As OleDb.OleDbConnection
    Public stockConnect As OleDb.OleDbConnection
    Public sougoConnect As OleDb.OleDbConnection

    '科目の初期設定
    Private Sub KamokuSetMain()
        ' Sdepart must already be dimensioned to at least (1, 36) before this runs, since the sub
        ' assigns elements without resizing. Column indices 0 to 36 form a fixed mapping, so a new
        ' department must get the same index in both rows.
        Sdepart(0, 0) = "内科"
        Sdepart(0, 1) = "小児科"
        Sdepart(0, 2) = "産婦人科"

        Sdepart(0, 3) = "外科"
        Sdepart(0, 4) = "整形外科"

        Sdepart(0, 5) = "皮膚科"
        Sdepart(0, 6) = "眼科"

        Sdepart(0, 7) = "耳鼻咽喉科"

        Sdepart(0, 8) = "精神科"
        Sdepart(0, 9) = "神経科"
        Sdepart(0, 10) = "神経内科"
        Sdepart(0, 11) = "心療内科"

        Sdepart(0, 12) = "呼吸器科"
        Sdepart(0, 13) = "消化器科"
        Sdepart(0, 14) = "循環器科"
        Sdepart(0, 15) = "アレルギー科"
        Sdepart(0, 16) = "リウマチ科"

        Sdepart(0, 17) = "形成外科"
        Sdepart(0, 18) = "美容外科"
        Sdepart(0, 19) = "リハビリ科"

        'In 2016
        Sdepart(0, 20) = "脳神経外科"
        Sdepart(0, 21) = "呼吸器外科"
        Sdepart(0, 22) = "心臓血管外科"
        Sdepart(0, 23) = "小児外科"

        '2012年 1月
        Sdepart(0, 24) = "産科"
        Sdepart(0, 25) = "婦人科"

        Sdepart(0, 26) = "気管食道科"
        Sdepart(0, 27) = "泌尿器科"
        Sdepart(0, 28) = "性病科"
        Sdepart(0, 29) = "肛門科"

        Sdepart(0, 30) = "理学診療科"
        Sdepart(0, 31) = "放射線科"
        Sdepart(0, 32) = "麻酔科"

        Sdepart(0, 33) = "歯科"
        Sdepart(0, 34) = "矯正歯科"
        Sdepart(0, 35) = "小児歯科"
        Sdepart(0, 36) = "歯科口腔外科"

        ' Row 1 must stay aligned with row 0 by index. For example, column 7 holds the
        ' ear-nose-throat name in kanji in row 0 and its katakana reading in row 1, so inserting
        ' an entry in only one row would shift every later pairing.
        Sdepart(1, 0) = "ﾅｲｶ"
        Sdepart(1, 1) = "ｼｮｳﾆｶ"
        Sdepart(1, 2) = "ｻﾝﾌｼﾞﾝｶ"
        Sdepart(1, 3) = "ｹﾞｶ"
        Sdepart(1, 4) = "ｾｲｹｲｹﾞｶ"
        Sdepart(1, 5) = "ﾋﾌｶ"
        Sdepart(1, 6) = "ｶﾞﾝｶ"
        Sdepart(1, 7) = "ｼﾞﾋﾞｲﾝｺｳｶ"
        Sdepart(1, 8) = "ｾｲｼﾝｶ"
        Sdepart(1, 9) = "ｼﾝｹｲｶ"
        Sdepart(1, 10) = "ｼﾝｹｲﾅｲｶ"
        Sdepart(1, 11) = "ｼﾝﾘｮｳﾅｲｶ"
        Sdepart(1, 12) = "ｺｷｭｳｷｶ"
        Sdepart(1, 13) = "ｼｮｳｶｷｶ"
        Sdepart(1, 14) = "ｼﾞｭﾝｶﾝｷｶ"
        Sdepart(1, 15) = "ｱﾚﾙｷﾞｰｶ"
        Sdepart(1, 16) = "ﾘｭｳﾏﾁｶ"
        Sdepart(1, 17) = "ｹｲｾｲｹﾞｶ"
        Sdepart(1, 18) = "ﾋﾞﾖｳｹﾞｶ"
        Sdepart(1, 19) = "ﾘﾊﾋﾞﾘｶ"
        'In 2015
        Sdepart(1, 20) = "ﾉｳｼﾝｹｲｹﾞｶ"
        Sdepart(1, 21) = "ｺｷｭｳｷｹﾞｶ"
        Sdepart(1, 22) = "ｼﾝｿﾞｳｹｯｶﾝｹﾞｶ"
        Sdepart(1, 23) = "ｼｮｳﾆｹﾞｶ"
        '2012年 1月
        Sdepart(1, 24) = "ｻﾝｶ"
        Sdepart(1, 25) = "ﾌｼﾞﾝｶ"
        'Update 2012 Janualy
        Sdepart(1, 26) = "ｷｶﾝｼｮｸﾄﾞｳｶ"
        Sdepart(1, 27) = "ﾋﾆｮｳｷｶ"
        Sdepart(1, 28) = "ｾｲﾋﾞｮｳｶ"
        Sdepart(1, 29) = "ｺｳﾓﾝｶ"
        Sdepart(1, 30) = "ﾘｶﾞｸｼﾝﾘｮｳｶ"
        Sdepart(1, 31) = "ﾎｳｼｬｾﾝｶ"
        Sdepart(1, 32) = "ﾏｽｲｶ"
        Sdepart(1, 33) = "ｼｶ"
        Sdepart(1, 34) = "ｷｮｾｲｼｶ"
        Sdepart(1, 35) = "ｼｮｳﾆｼｶ"
        Sdepart(1, 36) = "ｼｶｺｳｸｳｹﾞｶ"
    End Sub
    ''' <summary>
    ''' Builds an ACE OLEDB 12.0 connection string for an Access file. For example, ("x.mdb", "")
    ''' gives "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=x.mdb", with no trailing semicolon. A
    ''' non-empty password adds ";Jet OLEDB:Database Password=" plus the password and a closing
    ''' semicolon.
    ''' </summary>
    Public Function ReadConnectDbMain(ByVal SdbFile As String, ByVal SpassWord As String) As String

        Dim ACSstring As String = ""

        ' Len returns 0 for both Nothing and "", so either value produces a string with no
        ' password clause.
        If Len(SpassWord) > 0 Then
            ACSstring = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & SdbFile & ";Jet OLEDB:Database Password=" & SpassWord & ";"
        Else
            ACSstring = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & SdbFile
        End If

        Return ACSstring

    End Function

    ''' <summary>
    ''' Returns Nothing when BalwaysOpen is False and StyouDB_Sien does not exist, so callers must
    ''' check the result before using it. In the shared mode the same object goes to every caller,
    ''' so one caller must not dispose it while another is still using it.
    ''' </summary>
    Public Function OpenNewTyouzaiCON() As OleDb.OleDbConnection
        Dim tmpTyouCON As OleDb.OleDbConnection = Nothing

        ' Only a Closed state triggers Open. A Broken connection is returned as it is.
        If BalwaysOpen Then
            If tyouzaiConnect.State = ConnectionState.Closed Then
                tyouzaiConnect.Open()
            End If
            tmpTyouCON = tyouzaiConnect
        Else
            ' The file-existence check stops Open from throwing on a missing file. This database
            ' is opened with no password.
            If My.Computer.FileSystem.FileExists(StyouDB_Sien) Then
                tmpTyouCON = New OleDb.OleDbConnection
                tmpTyouCON.ConnectionString = ReadConnectDbMain(StyouDB_Sien, "")
                tmpTyouCON.Open()
            End If
        End If
        Return tmpTyouCON
    End Function
    ''' <summary>
    ''' ByRef makes no difference here, because the variable is only closed and never reassigned. In
    ''' the shared mode this does nothing, which keeps the shared connection open for later callers.
    ''' </summary>
    Public Sub CloseNewTyouzaiCON(ByRef tyoCON As OleDb.OleDbConnection)
        If Not BalwaysOpen Then
            If Not tyoCON Is Nothing Then tyoCON.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as OpenNewTyouzaiCON, but it opens SdrugDB_Sien with C_drug_pass.
    ''' </summary>
    Public Function OpenNewDrugCON() As OleDb.OleDbConnection
        Dim tmpDrugCON As OleDb.OleDbConnection = Nothing

        If BalwaysOpen Then
            If drugConnect.State = ConnectionState.Closed Then
                drugConnect.Open()
            End If
            tmpDrugCON = drugConnect
        Else
            If My.Computer.FileSystem.FileExists(SdrugDB_Sien) Then
                tmpDrugCON = New OleDb.OleDbConnection
                tmpDrugCON.ConnectionString = ReadConnectDbMain(SdrugDB_Sien, C_drug_pass)
                tmpDrugCON.Open()
            End If
        End If
        Return tmpDrugCON
    End Function
    ''' <summary>
    ''' Closes only connections that OpenNewDrugCON created itself. In the shared mode the shared
    ''' one stays open.
    ''' </summary>
    Public Sub CloseNewDrugCON(ByRef druCON As OleDb.OleDbConnection)
        If Not BalwaysOpen Then
            If Not druCON Is Nothing Then druCON.Close()
        End If
    End Sub

    '病病名チェックで使う
    Public Function OpenNewYouhouCON() As OleDb.OleDbConnection
        Dim tmpYouhouCON As OleDb.OleDbConnection = Nothing

        ' Same open-or-create pattern as the other openers, applied to SyouhouDB with no password.
        ' This is the file that MakeYouhouDbMain creates.
        If BalwaysOpen Then
            If youhouConnect.State = ConnectionState.Closed Then
                youhouConnect.Open()
            End If
            tmpYouhouCON = youhouConnect
        Else
            If My.Computer.FileSystem.FileExists(SyouhouDB) Then
                tmpYouhouCON = New OleDb.OleDbConnection
                tmpYouhouCON.ConnectionString = ReadConnectDbMain(SyouhouDB, "")
                tmpYouhouCON.Open()
            End If
        End If
        Return tmpYouhouCON
    End Function
    Public Sub CloseNewYouhouCON(ByRef youCON As OleDb.OleDbConnection)
        If Not BalwaysOpen Then
            If Not youCON Is Nothing Then youCON.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, using SrekiDB_Sien and the password held in Sreki_db_p.
    ''' </summary>
    Public Function OpenNewRekiCON() As OleDb.OleDbConnection
        Dim tmpRekiCON As OleDb.OleDbConnection = Nothing

        If BalwaysOpen Then
            If rekiConnect.State = ConnectionState.Closed Then
                rekiConnect.Open()
            End If
            tmpRekiCON = rekiConnect
        Else
            If My.Computer.FileSystem.FileExists(SrekiDB_Sien) Then
                tmpRekiCON = New OleDb.OleDbConnection
                tmpRekiCON.ConnectionString = ReadConnectDbMain(SrekiDB_Sien, Sreki_db_p)
                tmpRekiCON.Open()
            End If
        End If
        Return tmpRekiCON
    End Function
    ''' <summary>
    ''' Calling this is harmless in the shared mode, so callers can use it unconditionally after
    ''' OpenNewRekiCON.
    ''' </summary>
    Public Sub CloseNewRekiCON(ByRef rekCON As OleDb.OleDbConnection)
        If Not BalwaysOpen Then
            If Not rekCON Is Nothing Then rekCON.Close()
        End If
    End Sub

    '病病名チェックで使う
    Public Function OpenNewYakusokuCON() As OleDb.OleDbConnection
        Dim tmpYakusokuCON As OleDb.OleDbConnection = Nothing

        ' Same pattern, using SyakusokuDB with no password.
        If BalwaysOpen Then
            If yakusokuConnect.State = ConnectionState.Closed Then
                yakusokuConnect.Open()
            End If
            tmpYakusokuCON = yakusokuConnect
        Else
            If My.Computer.FileSystem.FileExists(SyakusokuDB) Then
                tmpYakusokuCON = New OleDb.OleDbConnection
                tmpYakusokuCON.ConnectionString = ReadConnectDbMain(SyakusokuDB, "")
                tmpYakusokuCON.Open()
            End If
        End If
        Return tmpYakusokuCON
    End Function
    Public Sub CloseNewYakusokuCON(ByRef yasoCON As OleDb.OleDbConnection)
        If Not BalwaysOpen Then
            If Not yasoCON Is Nothing Then yasoCON.Close()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other openers, the shared branch opens stockConnect only when BdbStock is True.
    ''' </summary>
    Public Function OpenNewStockCON() As OleDb.OleDbConnection
        Dim tmpStockCON As OleDb.OleDbConnection = Nothing

        If BalwaysOpen Then
            If BdbStock Then
                If stockConnect.State = ConnectionState.Closed Then
                    stockConnect.Open()
                End If
            End If
            ' This runs whatever BdbStock is, so the caller may get a closed stockConnect, or
            ' Nothing if it was never assigned.
            tmpStockCON = stockConnect
        Else
            'Measures in new DrugOrg
            If My.Computer.FileSystem.FileExists(SstockFile) Then
                tmpStockCON = New OleDb.OleDbConnection
                tmpStockCON.ConnectionString = ReadConnectDbMain(SstockFile, "")
                tmpStockCON.Open()
            End If
        End If
        Return tmpStockCON
    End Function
    Public Sub CloseNewStockCON(ByRef stoCON As OleDb.OleDbConnection)
        If Not BalwaysOpen Then
            If Not stoCON Is Nothing Then stoCON.Close()
        End If
    End Sub

    ''' <summary>
    ''' Always creates a new connection, even when BalwaysOpen is True. When the guide file is
    ''' missing, it returns that new but unopened connection, with an empty ConnectionString, rather
    ''' than Nothing. Callers should test State instead of comparing with Nothing, and they close it
    ''' themselves, since this file has no matching close routine.
    ''' </summary>
    Public Function OpenNewGuideCON() As OleDb.OleDbConnection
        Dim tmpGuideCON As New OleDb.OleDbConnection

        ' SinfoDir is joined with a leading backslash, unlike Ssougo_folder, which must supply its
        ' own trailing separator.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\guide.mdb") Then
            tmpGuideCON.ConnectionString = ReadConnectDbMain(SinfoDir & "\TaData\guide.mdb", "")
            tmpGuideCON.Open()
        End If

        Return tmpGuideCON
    End Function

    ''' <summary>
    ''' Same open-or-create pattern for the sougo database, using C_drug_Old_pass as its password.
    ''' </summary>
    Public Function OpenNewSougoCON() As OleDb.OleDbConnection
        Dim tmpSougoCON As OleDb.OleDbConnection = Nothing

        If BalwaysOpen Then
            If sougoConnect.State = ConnectionState.Closed Then
                sougoConnect.Open()
            End If
            tmpSougoCON = sougoConnect
        Else
            ' The full path is built twice, once for the check and once for the connection string,
            ' so both uses must stay identical.
            If My.Computer.FileSystem.FileExists(Ssougo_folder & C_sougoDB_name) Then
                tmpSougoCON = New OleDb.OleDbConnection
                tmpSougoCON.ConnectionString = ReadConnectDbMain(Ssougo_folder & C_sougoDB_name, C_drug_Old_pass)
                tmpSougoCON.Open()
            End If
        End If
        Return tmpSougoCON
    End Function
    ''' <summary>
    ''' In the shared mode this leaves sougoConnect open.
    ''' </summary>
    Public Sub CloseNewSougoCON(ByRef souCON As OleDb.OleDbConnection)
        If Not BalwaysOpen Then
            If Not souCON Is Nothing Then souCON.Close()
        End If
    End Sub

    '病Youhou.mdbの作成
    Public Sub MakeYouhouDbMain()

        ' Creates the Youhou database at SyouhouDB with ten tables, each built the same way: an
        ' AutoIncrement integer ID that serves as the primary key, a text "naiyou" column, an
        ' integer "sort" column, and then either a text "english" column or an integer "flug"
        ' column. Every table is built fully in memory and only then appended to the catalog,
        ' which is when it is written to the file.
        Dim Catalog1 As New ADOX.Catalog
        Dim mColumn1 As ADOX.Column
        Dim mTable1 As ADOX.Table
        Dim mKey1 As ADOX.Key

        Dim con_Stri As String = ""

        ' Engine Type=5 makes ADOX create a Jet 4.0 format .mdb file. The string carries no
        ' password, so OpenNewYouhouCON's empty password matches this file.
        con_Stri = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & SyouhouDB & ";Jet OLEDB:Engine Type=5;"

        ' Catalog.Create throws if the file already exists. Any exception here ends the method
        ' and its message is shown. Tables appended before a failure remain in the file, and
        ' the closing message is not shown.
        Try

            'データベースの作成
            Catalog1.Create(con_Stri)

            '名札テーブル
            Dim naiTable As String = "naifukus"

            ' A single table variable is reused for all ten tables, so it is reset to Nothing
            ' after each Tables.Append before the next New.
            mTable1 = New ADOX.TableClass

            mTable1.Name = naiTable

            With mTable1
                'フィールドの作成
                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "NA_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    ' ParentCatalog has to be set before Properties("AutoIncrement") is read. ADOX
                    ' only exposes provider-specific column properties once a column is bound to a
                    ' catalog.
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                ' The type and size arguments repeat what is already set on the column object. The
                ' size is 0 because it does not apply to an integer column.
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If
                '内容テーブル
                .Columns.Append("NA_code", ADOX.DataTypeEnum.adVarWChar, 3)
                '名札名
                .Columns.Append("NA_naiyou", ADOX.DataTypeEnum.adVarWChar, 50)
                'ソートキー
                .Columns.Append("NA_sort", ADOX.DataTypeEnum.adInteger, 0)
                'ローマ字
                .Columns.Append("NA_english", ADOX.DataTypeEnum.adVarWChar, 100)

                ' Nullable is set by position rather than by name. Adding, removing or renaming a
                ' column can therefore change which column gets the flag. The assignment also
                ' replaces the column's whole Attributes value instead of adding to it.
                .Columns(1).Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns(4).Attributes = ADOX.ColumnAttributesEnum.adColNullable

                'キーの作成
                mKey1 = New ADOX.Key
                ' The key name matches its column name. Each primary key here covers only the
                ' AutoIncrement ID, which is what the existing ascending-order remark refers to.
                mKey1.Name = "NA_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("NA_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If
            End With

            ' This Append is the step that writes the naifukus table into the file. An exception
            ' before it leaves the table out of the database entirely.
            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            '用法テーブル
            Dim youTable As String = "youtais"

            ' youtais has one fewer column than naifukus, with no "code" column, so its nullable
            ' english column sits at index 3 instead of 4.
            mTable1 = New ADOX.TableClass

            mTable1.Name = youTable

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "YO_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("YO_naiyou", ADOX.DataTypeEnum.adVarWChar, 20)
                'ソートキー
                .Columns.Append("YO_sort", ADOX.DataTypeEnum.adInteger, 0)
                'ローマ字
                .Columns.Append("YO_english", ADOX.DataTypeEnum.adVarWChar, 50)

                ' Index 3 is the fourth column appended here, YO_english, which is the last column
                ' of this table.
                .Columns(3).Attributes = ADOX.ColumnAttributesEnum.adColNullable

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "YO_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("YO_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            '部位テーブル
            Dim buiTable As String = "buis"

            ' buis repeats the youtais layout exactly, with BU_ prefixes and the same 20 and 50
            ' text sizes.
            mTable1 = New ADOX.TableClass

            mTable1.Name = buiTable

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "BU_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("BU_naiyou", ADOX.DataTypeEnum.adVarWChar, 20)
                'ソートキー
                .Columns.Append("BU_sort", ADOX.DataTypeEnum.adInteger, 0)
                'ローマ字
                .Columns.Append("BU_english", ADOX.DataTypeEnum.adVarWChar, 50)

                .Columns(3).Attributes = ADOX.ColumnAttributesEnum.adColNullable

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "BU_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("BU_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            '理由テーブル
            Dim ryouTable As String = "ryous"

            ' ryous uses the same four-column layout with RY_ prefixes.
            mTable1 = New ADOX.TableClass

            mTable1.Name = ryouTable

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "RY_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("RY_naiyou", ADOX.DataTypeEnum.adVarWChar, 20)
                'ソートキー
                .Columns.Append("RY_sort", ADOX.DataTypeEnum.adInteger, 0)
                'ローマ字
                .Columns.Append("RY_english", ADOX.DataTypeEnum.adVarWChar, 50)

                .Columns(3).Attributes = ADOX.ColumnAttributesEnum.adColNullable

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "RY_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("RY_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            '回数テーブル
            Dim kaiTable As String = "kaisuus"

            ' kaisuus uses the same four-column layout with KA_ prefixes.
            mTable1 = New ADOX.TableClass

            mTable1.Name = kaiTable

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "KA_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("KA_naiyou", ADOX.DataTypeEnum.adVarWChar, 20)
                'ソートキー
                .Columns.Append("KA_sort", ADOX.DataTypeEnum.adInteger, 0)
                'ローマ字
                .Columns.Append("KA_english", ADOX.DataTypeEnum.adVarWChar, 50)

                .Columns(3).Attributes = ADOX.ColumnAttributesEnum.adColNullable

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "KA_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("KA_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            '方法テーブル
            Dim houTable As String = "hous"

            ' hous is the last table to use the english column, laid out like youtais with HO_
            ' prefixes.
            mTable1 = New ADOX.TableClass

            mTable1.Name = houTable

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "HO_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("HO_naiyou", ADOX.DataTypeEnum.adVarWChar, 20)
                'ソートキー
                .Columns.Append("HO_sort", ADOX.DataTypeEnum.adInteger, 0)
                'ローマ字
                .Columns.Append("HO_english", ADOX.DataTypeEnum.adVarWChar, 50)

                .Columns(3).Attributes = ADOX.ColumnAttributesEnum.adColNullable

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "HO_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("HO_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            'symptom
            Dim sym_Table As String = "symptoms"

            ' symptoms and the three tables after it replace the english text column with an
            ' integer flug column and widen naiyou to 60. None of these four sets
            ' Columns(n).Attributes.
            mTable1 = New ADOX.TableClass

            mTable1.Name = sym_Table

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "SY_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("SY_naiyou", ADOX.DataTypeEnum.adVarWChar, 60)
                'ソートキー
                .Columns.Append("SY_sort", ADOX.DataTypeEnum.adInteger, 0)
                '診断名連結用のフラグ
                .Columns.Append("SY_flug", ADOX.DataTypeEnum.adInteger, 0)

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "SY_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("SY_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            'レセ電病名用
            'action
            Dim act_Table As String = "actions"

            ' actions copies the symptoms layout with AC_ prefixes.
            mTable1 = New ADOX.TableClass

            mTable1.Name = act_Table

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "AC_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("AC_naiyou", ADOX.DataTypeEnum.adVarWChar, 60)
                'ソートキー
                .Columns.Append("AC_sort", ADOX.DataTypeEnum.adInteger, 0)
                '診断名連結用のフラグ
                .Columns.Append("AC_flug", ADOX.DataTypeEnum.adInteger, 0)

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "AC_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("AC_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            'prefix
            Dim pre_Table As String = "prefixs"

            ' prefixs copies the symptoms layout with PR_ prefixes.
            mTable1 = New ADOX.TableClass

            mTable1.Name = pre_Table

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "PR_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("PR_naiyou", ADOX.DataTypeEnum.adVarWChar, 60)
                'ソートキー
                .Columns.Append("PR_sort", ADOX.DataTypeEnum.adInteger, 0)
                '診断名連結用のフラグ
                .Columns.Append("PR_flug", ADOX.DataTypeEnum.adInteger, 0)

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "PR_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("PR_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            'suffix
            Dim suf_Table As String = "suffixs"

            ' suffixs is the tenth and last table, again the symptoms layout, with SU_ prefixes.
            mTable1 = New ADOX.TableClass

            mTable1.Name = suf_Table

            With mTable1

                'ID
                mColumn1 = New ADOX.Column
                With mColumn1
                    .Name = "SU_ID"
                    .Type = ADOX.DataTypeEnum.adInteger
                    .ParentCatalog = Catalog1
                    .Properties("AutoIncrement").Value = True
                End With
                .Columns.Append(mColumn1, ADOX.DataTypeEnum.adInteger, 0)
                If Not mColumn1 Is Nothing Then
                    mColumn1 = Nothing
                End If

                '名札名
                .Columns.Append("SU_naiyou", ADOX.DataTypeEnum.adVarWChar, 60)
                'ソートキー
                .Columns.Append("SU_sort", ADOX.DataTypeEnum.adInteger, 0)
                '診断名連結用のフラグ
                .Columns.Append("SU_flug", ADOX.DataTypeEnum.adInteger, 0)

                'キーの作成
                mKey1 = New ADOX.Key
                mKey1.Name = "SU_ID"
                mKey1.Type = ADOX.KeyTypeEnum.adKeyPrimary
                mKey1.Columns.Append("SU_ID", ADOX.DataTypeEnum.adVarWChar)    '主キーの場合必ず昇順
                mTable1.Keys.Append(mKey1)
                If Not mKey1 Is Nothing Then
                    mKey1 = Nothing
                End If

            End With

            Catalog1.Tables.Append(mTable1)
            If Not mTable1 Is Nothing Then
                mTable1 = Nothing
            End If

            ' This line is reached only after all ten tables have been appended.
            MsgBox("Youhou データーベースを作成しました。")

        Catch ex As Exception
            ' Shows only the exception text, so the user cannot tell which table step failed. The
            ' file may still exist with some of its tables in place.
            MsgBox(ex.Message)
        Finally
            ' ActiveConnection is tested first, since it can be Nothing if Create threw before a
            ' connection was made. Closing it releases the file so that OpenNewYouhouCON can open
            ' it afterwards.
            If Not Catalog1.ActiveConnection Is Nothing Then Catalog1.ActiveConnection.Close()
        End Try

    End Sub

End Module
