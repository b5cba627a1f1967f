' Builds a new Access drug-data database with ADOX. One routine creates the file through a
' Catalog, then builds each table in memory (columns, nullability, primary key, unique indexes,
' foreign keys) and appends it to the catalog. Tables are appended in dependency order so that
' every foreign key finds its target: DrugDatas and DrugGenerals come before SKs and
' ExceptionGenerals, and Warnings comes before WarnIngres. The catalog's open connection is shared
' by every step and is closed either at the end or in the error handler.
Imports ADOX
Imports System
Imports System.Math
Imports System.IO
Imports Microsoft.VisualBasic
Imports DotNetBarcode


Partial Module mainB

#Region "新設"
    ''' <summary>
    ''' Creates the Access database file named by IniB.SdrugDB_Sien and its six tables in dependency
    ''' order. The message at the end appears only if every step succeeds. Any exception ends the
    ''' routine with the error message shown, and the tables appended before the failure stay in the file.
    ''' </summary>
    Public Sub MAKE_DRUGDATA()
        ' Loop counter for marking ranges of columns nullable by their zero-based position in
        ' append order.
        Dim i As Integer
        ' Created before the Try so the Catch can still reach the catalog and close its
        ' connection.
        Dim catal As ADOX.Catalog = New ADOX.Catalog
        Dim column As ADOX.Column
        Dim index As ADOX.Index
        Dim key As ADOX.Key
        Dim tbl As ADOX.Table
        Dim cat As String

        ' The Engine Type property in the connection string fixes the file format that Create
        ' writes; the path comes from IniB.SdrugDB_Sien.
        Dim str As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & IniB.SdrugDB_Sien & _
               ";Jet OLEDB:Engine Type=5;"

        Try
            ' Creates the file and opens catal.ActiveConnection, which every later Tables.Append
            ' uses. If the file already exists, the provider raises an error and the Catch reports
            ' it before any table is built.
            catal.Create(str)
            '****************************************************
            '*************Dr_nameData_テーブル作成***************
            cat = "DrugDatas"  'テーブル名
            ' The table stays detached until catal.Tables.Append, so columns, keys and indexes can
            ' be defined in memory first.
            tbl = New ADOX.Table
            tbl.Name = cat
            With tbl
                ' D_ID is the primary key and the target of both SKs foreign keys. Its type and
                ' width of 9 must stay equal to SK_sID and SK_kID.
                .Columns.Append("D_ID", DataTypeEnum.adVarWChar, 9)           '医薬品コード（ＩＤ）
                .Columns.Append("D_kounou", DataTypeEnum.adInteger, 0)           '効能区分　0：内服　1:外用　2：その他　3：麻薬　4：向精神薬　5：毒薬　6：劇薬　7：注射　8:黒枠医薬品
                .Columns.Append("D_name", DataTypeEnum.adVarWChar, 64)        '医薬品名
                .Columns.Append("D_kana", DataTypeEnum.adVarWChar, 30)         '薬品名かな
                .Columns.Append("D_tani", DataTypeEnum.adVarWChar, 3) '数量単位
                .Columns.Append("D_yakka", DataTypeEnum.adSingle, 0)         '薬価
                .Columns.Append("D_tyusya", DataTypeEnum.adVarWChar, 5)         '注射区分　0：その他　1：注射
                .Columns.Append("D_syouhinCode", DataTypeEnum.adVarWChar, 9)         '商品コード　9ケタ
                .Columns.Append("D_oldYakka", DataTypeEnum.adSingle, 0)         '昔の薬価
                .Columns.Append("D_company", DataTypeEnum.adVarWChar, 50)         'メーカー
                .Columns.Append("I_name", DataTypeEnum.adVarWChar, 50)         'メーカー
                .Columns.Append("D_henkouDate", DataTypeEnum.adVarWChar, 8)         '変更年月日
                .Columns.Append("D_haisiDate", DataTypeEnum.adVarWChar, 8)         '廃止年月日
                .Columns.Append("D_kizyunCode", DataTypeEnum.adVarWChar, 12)         '規制コード
                .Columns.Append("D_data", DataTypeEnum.adVarWChar, 14)         'データー
                .Columns.Append("D_kouhyouNo", DataTypeEnum.adVarWChar, 9)         '告表示No.
                .Columns.Append("D_keikaDate", DataTypeEnum.adVarWChar, 8)         '経過措置
                .Columns.Append("D_picture", DataTypeEnum.adVarWChar, 12)         '写真
                .Columns.Append("D_youhou", DataTypeEnum.adVarWChar, 12)         '用法
                .Columns.Append("I_cust_sayou", DataTypeEnum.adVarWChar, 240)         '作用（注射者用）
                .Columns.Append("I_cust_tyuui", DataTypeEnum.adVarWChar, 240)         '注意（注射者用）
                .Columns.Append("I_cust_sougo", DataTypeEnum.adVarWChar, 240)         '相互作用（注射者用）
                .Columns.Append("D_color", DataTypeEnum.adVarWChar, 20)         '色
                .Columns.Append("D_flug", DataTypeEnum.adVarWChar, 30)         'フラグ
                .Columns.Append("D_kikaku_tani", DataTypeEnum.adVarWChar, 20)         '規格単位
                .Columns.Append("D_kihon_name", DataTypeEnum.adVarWChar, 200)         '基本名称
                .Columns.Append("D_rese_code", DataTypeEnum.adVarWChar, 9)         'レセプト電算処理
                .Columns.Append("D_division", DataTypeEnum.adVarWChar, 20)         '区分（処方箋様式2006）
                .Columns.Append("D_touyo_suu", DataTypeEnum.adInteger, 0)         '投与日数制限（処方箋様式2006）0=なし、その他=投与数
                .Columns.Append("D_taiRevise", DataTypeEnum.adInteger, 0)         'TAI改定年月日
                .Columns.Append("D_saiyou", DataTypeEnum.adInteger, 0)         '採用品フラグ（デフォルト採用品＝0、エスシー独自採用品＝2)
                .Columns.Append("DataFlug", DataTypeEnum.adInteger, 0)         'フラグ6X(未入力のマスター)=1、X=0(入力品）
                .Columns.Append("D_engl_name", DataTypeEnum.adVarWChar, 80)       '英語商品名
                .Columns.Append("I_engl_name", DataTypeEnum.adVarWChar, 80)       '英語商品名
                ' adLongVarWChar with size 0 gives an unbounded long-text field, unlike the sized
                ' adVarWChar columns.
                .Columns.Append("I_engl_sayou", DataTypeEnum.adLongVarWChar, 0)
                .Columns.Append("I_engl_tyuui", DataTypeEnum.adLongVarWChar, 0)
                .Columns.Append("I_engl_sougo", DataTypeEnum.adLongVarWChar, 0)
                .Columns.Append("D_engl_color", DataTypeEnum.adVarWChar, 50)
                .Columns.Append("D_engl_tani", DataTypeEnum.adVarWChar, 40)
                .Columns.Append("D_syusaiDate", DataTypeEnum.adVarWChar, 8)         '収載年月日
                .Columns.Append("D_pu_code", DataTypeEnum.adVarWChar, 12)         '投与制限のうち　厚生労働省が指定するコードです
                .Columns.Append("D_pu_kisai", DataTypeEnum.adVarWChar, 200)         '医薬品名
                .Columns.Append("D_pu_kubun", DataTypeEnum.adVarWChar, 1)         '投与制限の概要を記載とします
                .Columns.Append("D_pu_HIV", DataTypeEnum.adVarWChar, 1)         '投与制限のうち　厚生労働省が指定するコードです
                .Columns.Append("D_yobi", DataTypeEnum.adVarWChar, 20)         '予備
                .Columns.Append("D_text1", DataTypeEnum.adVarWChar, 20)         '予備
                .Columns.Append("D_text2", DataTypeEnum.adVarWChar, 20)         '予備
                .Columns.Append("D_text3", DataTypeEnum.adVarWChar, 20)         '予備
                .Columns.Append("D_text4", DataTypeEnum.adVarWChar, 20)         '予備
                .Columns.Append("D_text5", DataTypeEnum.adVarWChar, 20)         '予備
                .Columns.Append("D_double1", DataTypeEnum.adDouble, 0)  '腎機能低下
                .Columns.Append("D_double2", DataTypeEnum.adDouble, 0)  '肝機能低下
                .Columns.Append("D_double3", DataTypeEnum.adDouble, 0)  '２０歳未満
                .Columns.Append("D_double4", DataTypeEnum.adDouble, 0)  '60歳以上
                .Columns.Append("D_double5", DataTypeEnum.adDouble, 0) '予備

                '項目に独自の属性をつける

                .Columns(3).Attributes = ColumnAttributesEnum.adColNullable '４番目の項目をヌル可能に
                ' Column indexes are zero-based in Columns.Append order, so inserting or moving a
                ' column shifts which fields become nullable. Here 6 and 7 are D_tyusya and
                ' D_syouhinCode. D_ID, D_kounou, D_name, D_tani and D_yakka (0–2, 4, 5) keep the
                ' attributes they were appended with.
                For i = 6 To 7
                    .Columns(i).Attributes = ColumnAttributesEnum.adColNullable
                Next
                ' Indexes 8 to 13 are D_oldYakka through D_kizyunCode. Index 14, D_data, is
                ' skipped and keeps its default attributes.
                For i = 8 To 13
                    .Columns(i).Attributes = ColumnAttributesEnum.adColNullable
                Next
                ' Indexes 15 to 27 are D_kouhyouNo through D_division. The four integer columns at
                ' 28 to 31, D_touyo_suu through DataFlug, are left out.
                For i = 15 To 27
                    .Columns(i).Attributes = ColumnAttributesEnum.adColNullable
                Next

                ' Indexes 32 to 49 are D_engl_name through D_text5. The five double columns at 50
                ' to 54 keep their default attributes. Adding a column before D_engl_name would
                ' shift this range by one.
                For i = 32 To 49
                    .Columns(i).Attributes = ColumnAttributesEnum.adColNullable
                Next

                'プライマリキーをつくる
                key = New ADOX.Key
                ' The key is named after its column. D_ID values must be unique and non-null
                ' because every SKs reference resolves through them.
                key.Name = "D_ID"
                key.Type = KeyTypeEnum.adKeyPrimary
                key.Columns.Append("D_ID", DataTypeEnum.adVarWChar)
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")
                If key Is Nothing = False Then key = Nothing

                ' A unique index on D_name that disallows nulls. A second drug with an already
                ' stored D_name, or a row with no D_name, is rejected on insert.
                index = New ADOX.Index
                index.Name = "D_name"
                index.Columns.Append("D_name")
                index.IndexNulls = AllowNullsEnum.adIndexNullsDisallow
                index.Unique = True
                .Indexes.Append(index, Type.Missing)
                If index Is Nothing = False Then index = Nothing
            End With
            ' Writes DrugDatas into the file. It must exist before SKs is appended, because the
            ' SKs foreign keys name it as RelatedTable.
            catal.Tables.Append(tbl)
            ' Drops the reference so the same variable can hold the next, separately created
            ' table.
            If tbl Is Nothing = False Then tbl = Nothing
            '****************************************************
            '*************Dr_nameData_テーブル作成***************
            cat = "DrugGenerals"  'テーブル名
            tbl = New ADOX.Table
            tbl.Name = cat
            With tbl
                ' G_ID (12 characters) is the primary key and the target of
                ' ExceptionGenerals.EG_generalCode, which has the same width.
                .Columns.Append("G_ID", DataTypeEnum.adVarWChar, 12)           '医薬品コード（ＩＤ）
                .Columns.Append("G_name", DataTypeEnum.adVarWChar, 100)        '医薬品名
                .Columns.Append("G_kana", DataTypeEnum.adVarWChar, 60)         '薬品名かな
                .Columns.Append("G_ingredient", DataTypeEnum.adVarWChar, 80)         '成分量
                .Columns.Append("G_standard", DataTypeEnum.adVarWChar, 30)      '一般名規格
                .Columns.Append("G_Lowyakka", DataTypeEnum.adSingle, 0)      '一般名薬価
                .Columns.Append("G_divide", DataTypeEnum.adVarWChar, 20)    '区分
                .Columns.Append("G_haisiDate", DataTypeEnum.adVarWChar, 8)        '廃止年月日
                .Columns.Append("G_choiceDr", DataTypeEnum.adVarWChar, 9)       '代表品の指定　0：指定なし　その他：指定
                .Columns.Append("G_Flug", DataTypeEnum.adInteger, 0)   'フラグ
                .Columns.Append("G_yobi", DataTypeEnum.adVarWChar, 20)         '予備


                '項目に独自の属性をつける
                For i = 2 To 4
                    ' Indexes 2 to 4 are G_kana, G_ingredient and G_standard. G_ID and G_name stay
                    ' at the defaults they were appended with.
                    .Columns(i).Attributes = ColumnAttributesEnum.adColNullable
                Next
                For i = 6 To 8
                    ' Indexes 6 to 8 are G_divide, G_haisiDate and G_choiceDr. G_Lowyakka (5) and
                    ' G_Flug (9) are not marked.
                    .Columns(i).Attributes = ColumnAttributesEnum.adColNullable
                Next

                ' Index 10 is G_yobi, the last column of DrugGenerals.
                .Columns(10).Attributes = ColumnAttributesEnum.adColNullable


                'プライマリキーをつくる
                key = New ADOX.Key
                key.Name = "G_ID"
                key.Type = KeyTypeEnum.adKeyPrimary
                key.Columns.Append("G_ID", DataTypeEnum.adVarWChar)
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")
                If key Is Nothing = False Then key = Nothing

                ' Same pattern as D_name: two generals with the same G_name, or one with no name,
                ' cannot both be stored.
                index = New ADOX.Index
                index.Name = "G_name"
                index.Columns.Append("G_name")
                index.IndexNulls = AllowNullsEnum.adIndexNullsDisallow
                index.Unique = True
                .Indexes.Append(index, Type.Missing)
                If index Is Nothing = False Then index = Nothing
            End With
            ' DrugGenerals must be in the file before ExceptionGenerals, whose Ge_Eg key refers to
            ' it.
            catal.Tables.Append(tbl)
            If tbl Is Nothing = False Then tbl = Nothing


            '****************************************************
            '*************SKs_テーブル作成***************
            cat = "SKs"  'テーブル名
            tbl = New ADOX.Table
            tbl.Name = cat

            With tbl

                ''インデックス作成()
                column = New ADOX.Column
                ' The auto-number column is built as an object because provider properties such as
                ' AutoIncrement are only reachable after ParentCatalog is set. Setting
                ' ParentCatalog after the property access would fail.
                With column
                    .Name = "SK_ID"
                    .Type = DataTypeEnum.adInteger
                    .ParentCatalog = catal
                    .Properties("AutoIncrement").Value = True

                End With

                ' Appended as an object, so the column keeps the name, type and AutoIncrement set
                ' above.
                .Columns.Append(column, DataTypeEnum.adInteger)

                If column Is Nothing = False Then column = Nothing


                ' SK_sID and SK_kID are both 9 characters wide to match D_ID. Each holds a
                ' DrugDatas key, and nothing here stops both from holding the same D_ID.
                .Columns.Append("SK_sID", DataTypeEnum.adVarWChar, 9)
                .Columns.Append("SK_kID", DataTypeEnum.adVarWChar, 9)

                column = New ADOX.Column
                With column
                    .Name = "SK_kNo"
                    .Type = DataTypeEnum.adInteger
                    .ParentCatalog = catal
                    .Properties("Jet OLEDB:Allow Zero Length").Value = True
                End With
                .Columns.Append(column, DataTypeEnum.adInteger)
                If column Is Nothing = False Then column = Nothing

                'プライマリキーをつくる
                key = New ADOX.Key
                ' Primary key on the auto-numbered SK_ID, so each row gets its own identifier
                ' without the caller supplying one.
                key.Name = "SK_ID"
                key.Type = KeyTypeEnum.adKeyPrimary
                key.Columns.Append("SK_ID", DataTypeEnum.adVarWChar)
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")

                If key Is Nothing = False Then key = Nothing
                'プライマリキー設定ここまで

                '外部キー　相手先（リレーション先)テーブル、更新規則
                key = New ADOX.Key
                ' Foreign key from SK_sID to DrugDatas.D_ID with cascading update: changing a
                ' drug's D_ID rewrites the matching SK_sID values. Unlike Wa_In and Ge_Eg, no
                ' DeleteRule is set here.
                key.Name = "DrugData_sID"
                key.Type = KeyTypeEnum.adKeyForeign
                key.RelatedTable = "DrugDatas"
                key.UpdateRule = ADOX.RuleEnum.adRICascade
                key.Columns.Append("SK_sID", DataTypeEnum.adVarWChar)
                key.Columns("SK_sID").RelatedColumn = "D_ID"
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")

                If key Is Nothing = False Then key = Nothing

                key = New ADOX.Key
                ' Second foreign key, on SK_kID. Both ID columns of an SKs row must name existing
                ' DrugDatas rows, and both follow a D_ID change through the cascade.
                key.Name = "DrugData_kID"
                key.Type = KeyTypeEnum.adKeyForeign
                key.RelatedTable = "DrugDatas"
                key.UpdateRule = ADOX.RuleEnum.adRICascade
                key.Columns.Append("SK_kID", DataTypeEnum.adVarWChar)
                key.Columns("SK_kID").RelatedColumn = "D_ID"
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")
                If key Is Nothing = False Then key = Nothing
            End With

            ' Appended after DrugDatas so that both foreign keys can resolve their RelatedTable
            ' when the table is written.
            catal.Tables.Append(tbl)
            If tbl Is Nothing = False Then tbl = Nothing

            '****************************************************
            '*************Warnings_テーブル作成***************
            cat = "Warnings"  'テーブル名
            tbl = New ADOX.Table
            tbl.Name = cat

            With tbl

                ''インデックス作成()
                column = New ADOX.Column
                With column
                    .Name = "W_ID"
                    .Type = DataTypeEnum.adInteger
                    .ParentCatalog = catal
                    .Properties("AutoIncrement").Value = True

                End With

                ' W_ID is auto-numbered the same way as SK_ID and becomes the value that
                ' WarnIngres.WI_wID points to.
                .Columns.Append(column, DataTypeEnum.adInteger)

                If column Is Nothing = False Then column = Nothing

                .Columns.Append("W_outline", DataTypeEnum.adVarWChar, 200)   '　例　「作用：」のように警告文にはじめが同じ場合ここに格納
                ' No size is given, so the full warning text is stored as unbounded long text.
                .Columns.Append("W_contents", DataTypeEnum.adLongVarWChar)   '警告全文を入力
                .Columns.Append("W_yobi", DataTypeEnum.adVarWChar, 20)   '予備

                ' Index 3 is W_yobi. W_outline and W_contents keep their default attributes.
                .Columns(3).Attributes = ColumnAttributesEnum.adColNullable '４番目の項目をヌル可能に

                'プライマリキーをつくる
                key = New ADOX.Key
                key.Name = "W_ID"
                key.Type = KeyTypeEnum.adKeyPrimary
                key.Columns.Append("W_ID", DataTypeEnum.adVarWChar)
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")

                If key Is Nothing = False Then key = Nothing
                'プライマリキー設定ここまで

            End With

            ' Warnings must exist before WarnIngres, whose Wa_In key refers to it.
            catal.Tables.Append(tbl)
            If tbl Is Nothing = False Then tbl = Nothing

            '****************************************************
            '*************WarnIngres_テーブル作成***************
            cat = "WarnIngres"  'テーブル名
            tbl = New ADOX.Table
            tbl.Name = cat

            With tbl

                ''インデックス作成()
                column = New ADOX.Column
                With column
                    .Name = "WI_ID"
                    .Type = DataTypeEnum.adInteger
                    .ParentCatalog = catal
                    .Properties("AutoIncrement").Value = True

                End With

                .Columns.Append(column, DataTypeEnum.adInteger)

                If column Is Nothing = False Then column = Nothing

                ' WI_wID is an integer so it can hold the auto-numbered W_ID of a Warnings row.
                .Columns.Append("WI_wID", DataTypeEnum.adInteger, 0)
                .Columns.Append("WI_ingredient", DataTypeEnum.adVarWChar, 200)
                .Columns.Append("WI_zai", DataTypeEnum.adVarWChar, 20)
                .Columns.Append("WI_yobi", DataTypeEnum.adVarWChar, 20)   '予備


                ' Indexes 3 and 4 are WI_zai and WI_yobi. WI_wID and WI_ingredient keep their
                ' default attributes.
                .Columns(3).Attributes = ColumnAttributesEnum.adColNullable '４番目の項目をヌル可能に
                .Columns(4).Attributes = ColumnAttributesEnum.adColNullable '5番目の項目をヌル可能に

                'プライマリキーをつくる
                key = New ADOX.Key
                key.Name = "WI_ID"
                key.Type = KeyTypeEnum.adKeyPrimary
                key.Columns.Append("WI_ID", DataTypeEnum.adVarWChar)
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")

                If key Is Nothing = False Then key = Nothing
                'プライマリキー設定ここまで

                '外部キー　相手先（リレーション先)テーブル、更新規則、削除規則
                key = New ADOX.Key
                ' Cascades both update and delete: deleting a Warnings row also deletes every
                ' WarnIngres row whose WI_wID equals its W_ID.
                key.Name = "Wa_In"
                key.Type = KeyTypeEnum.adKeyForeign
                key.RelatedTable = "Warnings"
                key.UpdateRule = ADOX.RuleEnum.adRICascade
                key.DeleteRule = ADOX.RuleEnum.adRICascade
                key.Columns.Append("WI_wID", DataTypeEnum.adVarWChar)
                key.Columns("WI_wID").RelatedColumn = "W_ID"
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")
                If key Is Nothing = False Then key = Nothing
            End With

            ' Appended after Warnings so that Wa_In can bind to W_ID.
            catal.Tables.Append(tbl)
            If tbl Is Nothing = False Then tbl = Nothing
            '****************************************************
            '*************ExceptionGenerals_テーブル作成***************

            cat = "ExceptionGenerals"  'テーブル名
            tbl = New ADOX.Table
            tbl.Name = cat

            With tbl
                '***EG_ID シーケンス***
                column = New ADOX.Column
                With column
                    .Name = "EG_ID"
                    .Type = DataTypeEnum.adInteger
                    .ParentCatalog = catal
                    .Properties("AutoIncrement").Value = True
                End With

                .Columns.Append(column, DataTypeEnum.adInteger)

                If column Is Nothing = False Then column = Nothing

                ' EG_generalCode is 12 characters wide to match DrugGenerals.G_ID, which the Ge_Eg
                ' key below links it to.
                .Columns.Append("EG_generalCode", DataTypeEnum.adVarWChar, 12)
                .Columns.Append("EG_kizyunCode", DataTypeEnum.adVarWChar, 12)
                .Columns.Append("EG_hyouzi", DataTypeEnum.adVarWChar, 5)
                .Columns.Append("EG_yobi", DataTypeEnum.adVarWChar, 20)   '予備

                ' Indexes 3 and 4 are EG_hyouzi and EG_yobi. EG_generalCode and EG_kizyunCode keep
                ' their default attributes.
                .Columns(3).Attributes = ColumnAttributesEnum.adColNullable '４番目の項目をヌル可能に
                .Columns(4).Attributes = ColumnAttributesEnum.adColNullable '5番目の項目をヌル可能に

                'プライマリキーをつくる
                key = New ADOX.Key
                key.Name = "EG_ID"
                key.Type = KeyTypeEnum.adKeyPrimary
                key.Columns.Append("EG_ID", DataTypeEnum.adVarWChar)
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")

                If key Is Nothing = False Then key = Nothing

                key = New ADOX.Key
                ' Cascades update and delete from DrugGenerals: removing a general drug also
                ' removes its ExceptionGenerals rows, and changing G_ID rewrites EG_generalCode.
                key.Name = "Ge_Eg"
                key.Type = KeyTypeEnum.adKeyForeign
                key.RelatedTable = "DrugGenerals"
                key.UpdateRule = ADOX.RuleEnum.adRICascade
                key.DeleteRule = ADOX.RuleEnum.adRICascade
                key.Columns.Append("EG_generalCode", DataTypeEnum.adVarWChar)
                key.Columns("EG_generalCode").RelatedColumn = "G_ID"
                .Keys.Append(key, KeyTypeEnum.adKeyPrimary, Type.Missing, "", "")
                If key Is Nothing = False Then key = Nothing

            End With

            ' Last of the six tables. Because it depends only on DrugGenerals, it could also come
            ' earlier as long as it follows DrugGenerals.
            catal.Tables.Append(tbl)
            If tbl Is Nothing = False Then tbl = Nothing

            ' Closing the connection that Create opened releases the new file before the success
            ' message is shown.
            If catal Is Nothing = False Then catal.ActiveConnection.Close() : catal = Nothing
            MsgBox("医薬品データーベースを作成しました。")
        Catch ex As Exception
            ' Closes the connection only if Create got far enough to set one. Without this, a
            ' failure after Create would leave the file held open.
            If catal IsNot Nothing AndAlso catal.ActiveConnection IsNot Nothing Then catal.ActiveConnection.Close()
            ' The error is shown but not rethrown, so the sub returns normally on both success and
            ' failure, and callers cannot tell the two apart.
            MsgBox(ex.Message)
        End Try
    End Sub


#End Region

End Module
