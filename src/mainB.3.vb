Option Strict Off
Option Explicit On
Imports ADOX
Partial Module mainB

    ''' <summary>
    ''' Builds a new dispensing database at Sfilename by creating the file and then appending tables
    ''' one by one. The order matters: every table named by a relation is appended before the table
    ''' that declares the relation. If any step throws, the remaining tables are skipped and an
    ''' error message is shown, tables already appended stay in the file, and the completion
    ''' message does not appear.
    ''' </summary>
    Public Sub MakePrepareDbMain(ByVal Sfilename As String)
        ' cat holds the connection that Create opens. Every later cat.Tables.Append writes through
        ' that connection, and the Finally block closes it, so the Catalog has to live for the
        ' whole method.
        Dim cat As New ADOX.Catalog
        Dim sTableName As String
        ' tbl is reused for every table. Each block gives it a new ADOX.Table, fills its Columns,
        ' Keys and Indexes, and then passes it to cat.Tables.Append, which puts the table into the
        ' file.
        Dim tbl As ADOX.Table
        Dim strConnection As String = ""
        ' Sfilename is placed into the connection string as it is. Engine Type=5 asks the ACE
        ' provider for the Jet 4.0 database format.
        strConnection = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Sfilename & ";Jet OLEDB:Engine Type=5;"

        ' One Try covers everything from Create to the success message. The first call that throws
        ' jumps straight to the Catch, whether it is a duplicate name, a type string ColumnProp
        ' cannot parse, or a relation the provider refuses.
        Try
            ' Create makes the database file and fails when a file already exists at that path. In
            ' that case the Catch below takes the exception, no tables are added and an error
            ' message is shown.
            cat.Create(strConnection)

            ' recepts is keyed by the 13-character RE_ID. No relation in this method names
            ' recepts, so its position in the order is free.
            sTableName = "recepts"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' ColumnProp's arguments are read by position: length, B1, Bzero, B3, Bauto, Bnull.
            ' For RE_ID that means 13 characters, no empty strings, no autonumber and Bnull False,
            ' so the key column is not marked nullable. The column's type comes from the
            ' "adVarWChar" string parsed inside ColumnProp.
            tbl.Columns.Append(ColumnProp(cat, "RE_ID", "adVarWChar", 13, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "RE_hoken", "adVarWChar", 15, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' RE_tokki shows the pattern used for optional text throughout the method: Bzero True
            ' and Bnull True, so it accepts both Null and an empty string. RE_hoken above accepts
            ' neither, so it needs at least one character.
            tbl.Columns.Append(ColumnProp(cat, "RE_tokki", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' Long-text (adLongVarWChar) columns get size 0. So do all adInteger and adSingle
            ' columns in this method. Only the adVarWChar columns carry a length.
            tbl.Columns.Append(ColumnProp(cat, "RE_tekiyou", "adLongVarWChar", 0, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "RE_memo", "adLongVarWChar", 0, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' RE_No is numeric because its type string is "adInteger". The trailing arguments to
            ' Append are the same on every line of this method whatever the column's type. Like
            ' every numeric column here, it has Bzero False.
            tbl.Columns.Append(ColumnProp(cat, "RE_No", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "RE_recerve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "RE_data", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' KeyProp names each primary key after its column, so this key is called "RE_ID". In
            ' every table below the key's name matches the column it covers.
            tbl.Keys.Append(KeyProp("RE_ID"), KeyTypeEnum.adKeyPrimary)
            ' Until this call the table and its columns, keys and indexes exist only as objects
            ' held by tbl. The append writes them into the catalog's file.
            cat.Tables.Append(tbl)
            ' The appended table now belongs to the catalog. Dropping the local reference lets the
            ' next block start from a new Table object, and the same pattern repeats after every
            ' table.
            If tbl IsNot Nothing Then tbl = Nothing

            ' insu_custs must be appended before considerations, which relates its own
            ' IC_custTelID to the 15-character key declared here. Keep the two columns the same
            ' type and length.
            sTableName = "insu_custs"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' Bzero and Bnull are both False here. A patient row therefore cannot be saved without
            ' a non-empty IC_custTelID of at most 15 characters.
            tbl.Columns.Append(ColumnProp(cat, "IC_custTelID", "adVarWChar", 15, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)   '主キー
            ' IC_customer is required and cannot be empty. The unique index added below means two
            ' patients with the same IC_customer text cannot both be stored, and inserting the
            ' second one fails.
            tbl.Columns.Append(ColumnProp(cat, "IC_customer", "adVarWChar", 30, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' IC_furigana has Bnull True but Bzero False. A blank reading can be stored as Null,
            ' but an empty string is refused. Code that writes "" for a blank field must write
            ' Null instead for every column with this pair of flags.
            tbl.Columns.Append(ColumnProp(cat, "IC_furigana", "adVarWChar", 30, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_distinction", "adVarWChar", 3, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' IC_birthdate is text of up to 10 characters, like the other date-like columns here
            ' (CO_consdate, CR_presdate, IN_koufu_date and others). The database sorts and
            ' compares these values as strings, not as dates.
            tbl.Columns.Append(ColumnProp(cat, "IC_birthdate", "adVarWChar", 10, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_kind", "adVarWChar", 3, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_kubun", "adVarWChar", 3, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' IN_ID, PU_1ID to PU_4ID and LO_ID share names with the keys of insurances, publics
            ' and lo_publics. No relation is declared from this table, so the database does not
            ' check that a matching row exists.
            tbl.Columns.Append(ColumnProp(cat, "IN_ID", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' PU_1ID to PU_4ID are all nullable integers. A patient row can hold zero to four
            ' publics values, and nothing checks them against publics.
            tbl.Columns.Append(ColumnProp(cat, "PU_1ID", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_2ID", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_3ID", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_4ID", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "LO_ID", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' The allergy, interaction and history columns from here to IC_taisitu are optional
            ' text of 100 or 200 characters. Longer input does not fit the column.
            tbl.Columns.Append(ColumnProp(cat, "IC_allergy", "adVarWChar", 100, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_dr_allergy", "adVarWChar", 100, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_heiyou", "adVarWChar", 200, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_otc_heiyou", "adVarWChar", 100, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_fukusayou", "adVarWChar", 200, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_taisitu", "adVarWChar", 200, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_address", "adVarWChar", 100, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_data", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_mode", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_quali", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_reference", "adVarWChar", 50, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' IC_memo takes only 10 characters, against IC_comment's 100. Text longer than ten
            ' characters does not fit here.
            tbl.Columns.Append(ColumnProp(cat, "IC_memo", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_comment", "adVarWChar", 100, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_yakkyoku", "adVarWChar", 50, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_kakari_ya", "adVarWChar", 30, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' IC_flugs is a nullable integer. Flag columns of the same shape appear below as
            ' DO_flugs, HO_flugs and DHD_flugs.
            tbl.Columns.Append(ColumnProp(cat, "IC_flugs", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IC_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("IC_custTelID"), KeyTypeEnum.adKeyPrimary)
            ' IndexProp names the index after its column, here "IC_customer", and True makes it
            ' unique. Index names must differ within one table, so indexing the same column twice
            ' on one table would clash on the name.
            tbl.Indexes.Append(IndexProp("IC_customer", True))
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' departments, doctors and hospitals must exist before DHDs. The relations declared in
            ' DHDs name these tables, and the catalog cannot relate to a table it does not yet
            ' contain.
            sTableName = "departments"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' DE_ID is adInteger, the same type as DHDs.DE_kID, which the depa_DHD relation pairs
            ' with it.
            tbl.Columns.Append(ColumnProp(cat, "DE_ID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' DE_name accepts Null and empty text, yet the unique index below still applies to it.
            ' Two departments with the same non-empty name cannot coexist, and two empty strings
            ' also count as equal values.
            tbl.Columns.Append(ColumnProp(cat, "DE_name", "adVarWChar", 30, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DE_furigana", "adVarWChar", 30, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DE_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("DE_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Indexes.Append(IndexProp("DE_name", True))
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' DO_doctID is 15 characters, like DHDs.DO_kID, which the doct_DHD relation pairs with
            ' it.
            sTableName = "doctors"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' DO_doctID is supplied by the caller, not generated. doct_DHD cascades updates, so
            ' changing a doctor's DO_doctID later rewrites DHDs.DO_kID in every matching row.
            tbl.Columns.Append(ColumnProp(cat, "DO_doctID", "adVarWChar", 15, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DO_name", "adVarWChar", 30, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DO_furigana", "adVarWChar", 30, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DO_flugs", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DO_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("DO_doctID"), KeyTypeEnum.adKeyPrimary)
            ' DO_name is unique, so two doctors with the same name cannot both be stored.
            ' SameData_useDB lets a caller test for that clash before inserting.
            tbl.Indexes.Append(IndexProp("DO_name", True))
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' hospitals must come before both DHDs and considerations, because each of them
            ' declares a relation to HO_telID.
            sTableName = "hospitals"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' HO_telID is set by the caller. hosp_DHD cascades both updates and deletes into DHDs.
            ' hospi_consid cascades only updates into considerations, so a hospital that still has
            ' considerations rows cannot be deleted.
            tbl.Columns.Append(ColumnProp(cat, "HO_telID", "adVarWChar", 15, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_medical", "adVarWChar", 50, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_furigana", "adVarWChar", 50, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_address", "adVarWChar", 80, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_ken", "adVarWChar", 3, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_tensuu", "adVarWChar", 2, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_code", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_division", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_flugs", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("HO_telID"), KeyTypeEnum.adKeyPrimary)
            ' HO_medical must be non-empty (Bzero and Bnull are both False) and unique across all
            ' hospitals.
            tbl.Indexes.Append(IndexProp("HO_medical", True))
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' DHDs ties one doctor, one hospital and one department into a single row. cons_regis
            ' later relates CR_dhdID to its DHD_ID, so DHDs must be appended before cons_regis.
            sTableName = "DHDs"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' DHD_ID has Bauto True, so ColumnProp makes it an autonumber that the database fills
            ' in on insert. It is the only autonumber in this method created with Bnull False;
            ' every later autonumber key passes True.
            tbl.Columns.Append(ColumnProp(cat, "DHD_ID", "adInteger", 0, False, False, False, True, False), DataTypeEnum.adVarWChar, 0)
            ' DO_kID and HO_kID are required and cannot be empty, so every DHDs row names a doctor
            ' and a hospital. DE_kID below is nullable, so the department is optional.
            tbl.Columns.Append(ColumnProp(cat, "DO_kID", "adVarWChar", 15, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_kID", "adVarWChar", 15, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DE_kID", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DHD_flugs", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("DHD_ID"), KeyTypeEnum.adKeyPrimary)
            ' All three indexes are non-unique. A doctor, hospital or department can appear in
            ' many DHDs rows, and nothing stops the same doctor-hospital-department triple from
            ' repeating.
            tbl.Indexes.Append(IndexProp("DO_kID", False))
            tbl.Indexes.Append(IndexProp("HO_kID", False))
            tbl.Indexes.Append(IndexProp("DE_kID", False))
            ' Relations are appended after the columns they name already exist on this table. Each
            ' relation names a table that was appended earlier in this method.
            tbl.Keys.Append(RelatProp("doct_DHD", "doctors", "adKeyForeign", True, True, "DO_kID", "DO_doctID"), KeyTypeEnum.adKeyPrimary)
            tbl.Keys.Append(RelatProp("hosp_DHD", "hospitals", "adKeyForeign", True, True, "HO_kID", "HO_telID"), KeyTypeEnum.adKeyPrimary)
            ' depa_DHD cascades updates but not deletes, so a department still named by any DHDs
            ' row cannot be deleted. A cascade delete from doctors or hospitals that reaches a
            ' DHDs row still used by cons_regis meets dhd_codrug, which has no delete cascade.
            tbl.Keys.Append(RelatProp("depa_DHD", "departments", "adKeyForeign", True, False, "DE_kID", "DE_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' considerations is the hub table. cons_regis, hokens, kouhi1s to kouhi4s and
            ' dispensings all declare relations to its 18-character CO_ID, so it must be appended
            ' before any of them. If the length of CO_ID changes, change the CO_ID column in each
            ' of those tables as well.
            sTableName = "considerations"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' CO_ID is supplied by the caller. Bzero and Bnull are both False, so every
            ' consideration needs a non-empty key of at most 18 characters.
            tbl.Columns.Append(ColumnProp(cat, "CO_ID", "adVarWChar", 18, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' IC_custTelID and HO_telID keep the exact names of the keys they point to. The
            ' insulieres_consid and hospi_consid relations below pair them name to name.
            tbl.Columns.Append(ColumnProp(cat, "IC_custTelID", "adVarWChar", 15, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HO_telID", "adVarWChar", 15, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' CO_consdate and CO_kubun are required: Bnull is False for both. Most other columns
            ' in this table accept Null.
            tbl.Columns.Append(ColumnProp(cat, "CO_consdate", "adVarWChar", 10, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_kubun", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_insu", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_lo_pub", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_wari", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_bas_kubun", "adVarWChar", 2, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_basis", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_cons_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_dr_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_yakuzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_tyouzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' CO_bas_add and CO_add take up to 150 characters, the same length as
            ' cons_regis.CR_add.
            tbl.Columns.Append(ColumnProp(cat, "CO_bas_add", "adVarWChar", 150, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_add", "adVarWChar", 150, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_point", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_hutan_wari", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_except", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_bear", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_lo_bear", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_kind", "adVarWChar", 5, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_memo", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_gengaku", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_tekiyou", "adVarWChar", 50, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' RE_ID has the same 13-character length as the recepts key and is indexed. No
            ' relation links it to recepts, so a value here need not exist there.
            tbl.Columns.Append(ColumnProp(cat, "RE_ID", "adVarWChar", 13, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_data", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_tyou_kanri", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_sentei_hi", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' The three indexes below are non-unique. One patient, one hospital or one RE_ID can
            ' each appear in many considerations rows.
            tbl.Keys.Append(KeyProp("CO_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Indexes.Append(IndexProp("IC_custTelID", False))
            tbl.Indexes.Append(IndexProp("HO_telID", False))
            tbl.Indexes.Append(IndexProp("RE_ID", False))
            ' Both tables named here, insu_custs and hospitals, are appended above this point.
            tbl.Keys.Append(RelatProp("insulieres_consid", "insu_custs", "adKeyForeign", True, False, "IC_custTelID", "IC_custTelID"), KeyTypeEnum.adKeyPrimary)
            tbl.Keys.Append(RelatProp("hospi_consid", "hospitals", "adKeyForeign", True, False, "HO_telID", "HO_telID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' cons_regis relates to considerations by CO_ID and to DHDs by CR_dhdID, so both must
            ' already be in the catalog. drug_regis and comments in turn relate to this table's
            ' CR_ID and must follow it.
            sTableName = "cons_regis"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            tbl.Columns.Append(ColumnProp(cat, "CR_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            ' CO_ID cannot be Null, so every cons_regis row must belong to an existing
            ' consideration. consid_coregi cascades updates only, so a considerations row cannot
            ' be deleted while cons_regis rows point to it.
            tbl.Columns.Append(ColumnProp(cat, "CO_ID", "adVarWChar", 18, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' CR_CD_index and CR_C_index are required 3-character text with no index. The database
            ' does not stop two rows of one consideration from carrying the same pair.
            tbl.Columns.Append(ColumnProp(cat, "CR_CD_index", "adVarWChar", 3, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_C_index", "adVarWChar", 3, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' CR_dhdID is adInteger to match DHDs.DHD_ID, the column the dhd_codrug relation pairs
            ' it with.
            tbl.Columns.Append(ColumnProp(cat, "CR_dhdID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_presdate", "adVarWChar", 10, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_consdate", "adVarWChar", 10, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' CR_duringday is a required integer. Unlike CR_C_charge and CR_D_charge below, it
            ' cannot be Null.
            tbl.Columns.Append(ColumnProp(cat, "CR_duringday", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_kata", "adVarWChar", 10, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' CR_nomikata is required text of up to 80 characters. An empty string is refused
            ' because Bzero is False.
            tbl.Columns.Append(ColumnProp(cat, "CR_nomikata", "adVarWChar", 80, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' CR_kaisuu is adSingle, so it can hold fractional values but stores them
            ' approximately, as with the drug_regis amounts.
            tbl.Columns.Append(ColumnProp(cat, "CR_kaisuu", "adSingle", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_C_kubun", "adVarWChar", 4, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_C_charge", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_D_charge", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_add", "adVarWChar", 150, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' CR_kouhi1 to CR_kouhi4 and CR_hoken are optional 20-character text, not integers. No
            ' relation ties them to publics or insurances.
            tbl.Columns.Append(ColumnProp(cat, "CR_kouhi1", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_kouhi2", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_kouhi3", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_kouhi4", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_hoken", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_bunkatu", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_tyoukanri", "adVarWChar", 80, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_gaifukusien", "adVarWChar", 40, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CR_D_sentei", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("CR_ID"), KeyTypeEnum.adKeyPrimary)
            ' Neither index is unique. One consideration holds many cons_regis rows, and one DHDs
            ' row can be used by many of them.
            tbl.Indexes.Append(IndexProp("CO_ID", False))
            tbl.Indexes.Append(IndexProp("CR_dhdID", False))
            tbl.Keys.Append(RelatProp("consid_coregi", "considerations", "adKeyForeign", True, False, "CO_ID", "CO_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Keys.Append(RelatProp("dhd_codrug", "DHDs", "adKeyForeign", True, False, "CR_dhdID", "DHD_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' drug_regis relates its adInteger CR_ID to cons_regis.CR_ID, so it is appended after
            ' cons_regis.
            sTableName = "drug_regis"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' DR_ID is an autonumber (Bauto True) assigned on insert, like CR_ID above and the
            ' other Bauto True keys below.
            tbl.Columns.Append(ColumnProp(cat, "DR_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            ' This CR_ID is a plain required integer that holds the value the cons_regis
            ' autonumber generated. That is why it is adInteger here and not an autonumber itself.
            tbl.Columns.Append(ColumnProp(cat, "CR_ID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "D_ID", "adVarWChar", 10, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' DR_yakka, DR_kosuu and DR_sentei are adSingle, which keeps about seven significant
            ' digits. A value such as 0.1 is stored approximately, so a sum over many rows can
            ' drift in the last digits.
            tbl.Columns.Append(ColumnProp(cat, "DR_yakka", "adSingle", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' DR_kosuu and DR_sentei accept Null, while DR_yakka above is required.
            tbl.Columns.Append(ColumnProp(cat, "DR_kosuu", "adSingle", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DR_futan", "adVarWChar", 1, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DR_data", "adVarWChar", 3, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DR_asa", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DR_syohou", "adVarWChar", 12, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DR_sentei", "adSingle", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("DR_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Indexes.Append(IndexProp("CR_ID", False))
            ' coregi_drregi cascades both updates and deletes, and coregi_comment below does the
            ' same. Deleting a cons_regis row removes its drug_regis and comments rows with it.
            tbl.Keys.Append(RelatProp("coregi_drregi", "cons_regis", "adKeyForeign", True, True, "CR_ID", "CR_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' comments relates to cons_regis through CR_ID in the same way as drug_regis, so it
            ' also comes after cons_regis.
            sTableName = "comments"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            tbl.Columns.Append(ColumnProp(cat, "CM_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            ' CR_ID is required here as in drug_regis, so every comment must belong to an existing
            ' cons_regis row.
            tbl.Columns.Append(ColumnProp(cat, "CR_ID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CM_code", "adVarWChar", 10, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' CM_comment is capped at 76 characters. Longer text does not fit the column.
            tbl.Columns.Append(ColumnProp(cat, "CM_comment", "adVarWChar", 76, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("CM_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Indexes.Append(IndexProp("CR_ID", False))
            tbl.Keys.Append(RelatProp("coregi_comment", "cons_regis", "adKeyForeign", True, True, "CR_ID", "CR_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' insurances must come before genmens and hokens, because both declare relations to
            ' IN_ID.
            sTableName = "insurances"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' IN_ID is an autonumber. insu_custs.IN_ID and hokens.IH_ID hold values generated
            ' here.
            tbl.Columns.Append(ColumnProp(cat, "IN_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            ' IN_insurance is required text that cannot be empty. The other insurance fields
            ' accept Null and empty strings.
            tbl.Columns.Append(ColumnProp(cat, "IN_insurance", "adVarWChar", 10, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IN_kigou", "adVarWChar", 30, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IN_bangou", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IN_rate", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IN_syokumu", "adVarWChar", 2, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IN_koufu_date", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IN_yuukou_date", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IN_recerve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "IN_gendo", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("IN_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' genmens relates IN_ID to insurances.IN_ID, which was appended just above.
            sTableName = "genmens"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            tbl.Columns.Append(ColumnProp(cat, "GE_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            ' IN_ID is required in genmens, so every row must name an insurance.
            tbl.Columns.Append(ColumnProp(cat, "IN_ID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "GE_bangou", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "GE_kubun", "adVarWChar", 2, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "GE_wariai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "GE_kingaku", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "GE_recerve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("GE_ID"), KeyTypeEnum.adKeyPrimary)
            ' This index on IN_ID is unique, so each insurance has at most one genmens row. A
            ' second insert for the same IN_ID fails.
            tbl.Indexes.Append(IndexProp("IN_ID", True))
            ' insu_genmen passes False for both cascades. An insurance that still has a genmens
            ' row cannot be deleted.
            tbl.Keys.Append(RelatProp("insu_genmen", "insurances", "adKeyForeign", False, False, "IN_ID", "IN_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' hokens relates CO_ID to considerations and IH_ID to insurances.IN_ID. The second
            ' relation pairs two columns with different names. Its totals columns repeat in
            ' kouhi1s to kouhi4s under K1_ to K4_ prefixes, so keep these five tables in step when
            ' adding or resizing a column.
            sTableName = "hokens"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            tbl.Columns.Append(ColumnProp(cat, "HK_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_ID", "adVarWChar", 18, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' IH_ID is nullable, so a hokens row may have no insurance. The ins_hoken relation is
            ' checked only when IH_ID holds a value.
            tbl.Columns.Append(ColumnProp(cat, "IH_ID", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_basis", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_yakuzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_tyouzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_co_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_dr_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_point", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_hutan_wari", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_memo", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "HK_tyou_kanri", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("HK_ID"), KeyTypeEnum.adKeyPrimary)
            ' The unique index on CO_ID limits each consideration to one hokens row, and a second
            ' insert for the same CO_ID fails. kouhi1s to kouhi4s repeat this rule.
            tbl.Indexes.Append(IndexProp("CO_ID", True))
            tbl.Indexes.Append(IndexProp("IH_ID", False))
            ' Neither relation cascades. A consideration that has a hokens, kouhi or cons_regis
            ' row cannot be deleted, or have its CO_ID changed, until those rows are removed. Its
            ' dispensings rows go with it through consid_dispe.
            tbl.Keys.Append(RelatProp("consid_hoken", "considerations", "adKeyForeign", False, False, "CO_ID", "CO_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Keys.Append(RelatProp("ins_hoken", "insurances", "adKeyForeign", False, False, "IH_ID", "IN_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' publics must come before kouhi1s to kouhi4s, because each of them relates PU_ID to
            ' it.
            sTableName = "publics"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' PU_ID is an autonumber. kouhi1s to kouhi4s and insu_custs.PU_1ID to PU_4ID hold
            ' values generated here.
            tbl.Columns.Append(ColumnProp(cat, "PU_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            ' PU_No is required text that cannot be empty.
            tbl.Columns.Append(ColumnProp(cat, "PU_No", "adVarWChar", 10, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_bangou", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_rate", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_nini", "adVarWChar", 2, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_itibu", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_recerve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("PU_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' kouhi1s to kouhi4s differ only in their column prefix and relation names. Jet needs
            ' each relation name to be unique within the database, so every copy has its own name,
            ' e.g. consid_kouhi1 and consid_kouhi2.
            sTableName = "kouhi1s"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            tbl.Columns.Append(ColumnProp(cat, "K1_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_ID", "adVarWChar", 18, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            ' PU_ID is required here, unlike hokens.IH_ID, so every kouhi row must name an
            ' existing publics row.
            tbl.Columns.Append(ColumnProp(cat, "PU_ID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_basis", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_yakuzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_tyouzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_co_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_dr_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_point", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_hutan_wari", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_memo", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K1_tyou_kanri", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("K1_ID"), KeyTypeEnum.adKeyPrimary)
            ' CO_ID is unique in each kouhi table. A consideration has at most one row in each of
            ' kouhi1s to kouhi4s, so at most four such rows in all.
            tbl.Indexes.Append(IndexProp("CO_ID", True))
            tbl.Indexes.Append(IndexProp("PU_ID", False))
            tbl.Keys.Append(RelatProp("consid_kouhi1", "considerations", "adKeyForeign", False, False, "CO_ID", "CO_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Keys.Append(RelatProp("pub_kouhi1", "publics", "adKeyForeign", False, False, "PU_ID", "PU_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' kouhi2s's primary key is named K2_ID after its column, while its two indexes are
            ' called CO_ID and PU_ID exactly as in kouhi1s. This is allowed because index names
            ' need only be unique within one table.
            sTableName = "kouhi2s"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            tbl.Columns.Append(ColumnProp(cat, "K2_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_ID", "adVarWChar", 18, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_ID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_basis", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_yakuzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_tyouzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_co_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_dr_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_point", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_hutan_wari", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_memo", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K2_tyou_kanri", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("K2_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Indexes.Append(IndexProp("CO_ID", True))
            tbl.Indexes.Append(IndexProp("PU_ID", False))
            tbl.Keys.Append(RelatProp("consid_kouhi2", "considerations", "adKeyForeign", False, False, "CO_ID", "CO_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Keys.Append(RelatProp("pub_kouhi2", "publics", "adKeyForeign", False, False, "PU_ID", "PU_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' kouhi3s keeps the column order of kouhi1s, with K3_ in place of K1_ and the relation
            ' names consid_kouhi3 and pub_kouhi3.
            sTableName = "kouhi3s"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            tbl.Columns.Append(ColumnProp(cat, "K3_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_ID", "adVarWChar", 18, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_ID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_basis", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_yakuzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_tyouzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_co_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_dr_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_point", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_hutan_wari", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_memo", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K3_tyou_kanri", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("K3_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Indexes.Append(IndexProp("CO_ID", True))
            tbl.Indexes.Append(IndexProp("PU_ID", False))
            tbl.Keys.Append(RelatProp("consid_kouhi3", "considerations", "adKeyForeign", False, False, "CO_ID", "CO_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Keys.Append(RelatProp("pub_kouhi3", "publics", "adKeyForeign", False, False, "PU_ID", "PU_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' kouhi4s is the last table in this method with relations to publics and to
            ' considerations by CO_ID.
            sTableName = "kouhi4s"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            tbl.Columns.Append(ColumnProp(cat, "K4_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "CO_ID", "adVarWChar", 18, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "PU_ID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_basis", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_yakuzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_tyouzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_co_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_dr_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_point", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_hutan_wari", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_memo", "adVarWChar", 10, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_reserve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "K4_tyou_kanri", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("K4_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Indexes.Append(IndexProp("CO_ID", True))
            tbl.Indexes.Append(IndexProp("PU_ID", False))
            tbl.Keys.Append(RelatProp("consid_kouhi4", "considerations", "adKeyForeign", False, False, "CO_ID", "CO_ID"), KeyTypeEnum.adKeyPrimary)
            tbl.Keys.Append(RelatProp("pub_kouhi4", "publics", "adKeyForeign", False, False, "PU_ID", "PU_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' lo_publics is not named by any relation in this method, so it can sit anywhere in
            ' the order.
            sTableName = "lo_publics"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' LO_ID is an autonumber. insu_custs.LO_ID holds its values, and no relation checks
            ' them.
            tbl.Columns.Append(ColumnProp(cat, "LO_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            ' LO_kigou is required text that cannot be empty. The other lo_publics text columns
            ' accept Null and empty strings.
            tbl.Columns.Append(ColumnProp(cat, "LO_kigou", "adVarWChar", 20, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "LO_No", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "LO_bangou", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "LO_wari", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "LO_gendo", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "LO_mozi", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "LO_recerve", "adVarWChar", 20, False, True, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Keys.Append(KeyProp("LO_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' dispensings relates its 18-character CO_ID to considerations.CO_ID. DI_dhdID has
            ' neither an index nor a relation, so the database does not check it against DHDs.
            sTableName = "dispensings"
            tbl = New ADOX.Table
            tbl.Name = sTableName
            ' DI_ID is an autonumber assigned on insert.
            tbl.Columns.Append(ColumnProp(cat, "DI_ID", "adInteger", 0, False, False, False, True, True), DataTypeEnum.adVarWChar, 0)
            ' This is the only CO_ID column in the method created with Bzero True. It still cannot
            ' be Null, and consid_dispe requires its value to match a considerations key.
            tbl.Columns.Append(ColumnProp(cat, "CO_ID", "adVarWChar", 18, False, True, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_dhdID", "adInteger", 0, False, False, False, False, False), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_uke_kai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_sizi_kai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_cons_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_dr_add", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_yakuzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_tyouzai", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_point", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ho_taisyou", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ho_go", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' DI_ko1_taisyou to DI_ko4_go share the digits 1 to 4 with kouhi1s to kouhi4s, but no
            ' relation or index links them.
            tbl.Columns.Append(ColumnProp(cat, "DI_ko1_taisyou", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ko1_go", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ko2_taisyou", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ko2_go", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ko3_taisyou", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ko3_go", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ko4_taisyou", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            tbl.Columns.Append(ColumnProp(cat, "DI_ko4_go", "adInteger", 0, False, False, False, False, True), DataTypeEnum.adVarWChar, 0)
            ' Unlike hokens and kouhi1s to kouhi4s, dispensings adds no IndexProp index on CO_ID.
            ' Nothing limits how many dispensings rows one consideration has.
            tbl.Keys.Append(KeyProp("DI_ID"), KeyTypeEnum.adKeyPrimary)
            ' consid_dispe cascades updates and deletes. Deleting a consideration removes its
            ' dispensings rows, and a CO_ID change is carried into them.
            tbl.Keys.Append(RelatProp("consid_dispe", "considerations", "adKeyForeign", True, True, "CO_ID", "CO_ID"), KeyTypeEnum.adKeyPrimary)
            cat.Tables.Append(tbl)
            If tbl IsNot Nothing Then tbl = Nothing

            ' This line is reached only when every table above was appended without an exception.
            MsgBox("調剤データーベースを作成しました。")
        Catch ex As Exception
            ' ex.Message is added after vbCrLf, so the provider's reason for the failing step
            ' appears on a second line of the message box.
            MsgBox("調剤データーベースの作成に失敗しました。" & vbCrLf & ex.Message)
        Finally
            ' The IsNot Nothing test covers a failure inside Create, where no connection may have
            ' been opened. ActiveConnection is typed Object, and Close is bound at run time, which
            ' Option Strict Off allows.
            If cat.ActiveConnection IsNot Nothing Then cat.ActiveConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A column for MakePrepareDbMain and MAKE_SOUGODATA. Stype is a DataTypeEnum name such as
    ''' "adVarWChar"; Isize its length. Bzero is Jet's Allow Zero Length (given only to text columns),
    ''' Bauto makes an autonumber, Bnull lets the column hold Null. B1 and B3 are False at every call.
    ''' </summary>
    Public Function ColumnProp(ByVal cat As ADOX.Catalog, ByVal Sname As String, ByVal Stype As String, ByVal Isize As Integer,
                               ByVal B1 As Boolean, ByVal Bzero As Boolean, ByVal B3 As Boolean, ByVal Bauto As Boolean, ByVal Bnull As Boolean) As ADOX.Column
        ' Assigning to the function name sets the return value, and the With block then configures
        ' that same Column.
        ColumnProp = New ADOX.Column
        With ColumnProp
            .Name = Sname
            ' The two-argument [Enum].Parse matches member names case-sensitively. "adVarWChar"
            ' gives DataTypeEnum.adVarWChar, while a misspelled name throws ArgumentException,
            ' which MakePrepareDbMain's Catch reports. Parse returns Object, which Option Strict
            ' Off converts for the Type property.
            .Type = [Enum].Parse(GetType(DataTypeEnum), Stype)
            ' Isize is 0 for numeric and long-text columns in every call shown.
            .DefinedSize = Isize
            ' ParentCatalog must be set before the two Properties lookups below. AutoIncrement and
            ' "Jet OLEDB:Allow Zero Length" are provider properties that the column reaches only
            ' through its catalog, so moving this line down breaks them.
            .ParentCatalog = cat
            .Properties("AutoIncrement").Value = Bauto
            .Properties("Jet OLEDB:Allow Zero Length").Value = Bzero
            ' Attributes is assigned only when Bnull is True. Otherwise it keeps its default and
            ' the column does not get adColNullable.
            If Bnull Then .Attributes = ColumnAttributesEnum.adColNullable
        End With
    End Function

    ''' <summary>
    ''' The primary key on the one column Scolumn, named after it.
    ''' </summary>
    Public Function KeyProp(ByVal Scolumn As String) As ADOX.Key
        KeyProp = New ADOX.Key
        ' The key takes the column's name, so KeyProp("RE_ID") gives a key called "RE_ID".
        KeyProp.Name = Scolumn
        KeyProp.Type = KeyTypeEnum.adKeyPrimary
        ' Only one column is appended, so every primary key built here covers a single column.
        KeyProp.Columns.Append(Scolumn)
    End Function

    ''' <summary>
    ''' An index on Scolumn, named after it; Bunique makes it unique (patient, hospital, doctor and
    ''' department names, and the one-per-consideration CO_ID of hokens and kouhi1s-4s).
    ''' </summary>
    Public Function IndexProp(ByVal Scolumn As String, ByVal Bunique As Boolean) As ADOX.Index
        IndexProp = New ADOX.Index
        ' The index takes the column's name, so each table that indexes CO_ID gets an index called
        ' "CO_ID".
        IndexProp.Name = Scolumn
        ' With Bunique False, duplicate values are allowed. With True, the database refuses a
        ' second row with an equal value in Scolumn.
        IndexProp.Unique = Bunique
        IndexProp.Columns.Append(Scolumn)
    End Function

    ''' <summary>
    ''' The relation Sname from Scolumn of this table to SrelColumn of SrelTable. Stype is a
    ''' KeyTypeEnum name ("adKeyForeign"). BupCascade and BdelCascade carry changes and deletions
    ''' of the related row on to this table (UpdateRule / DeleteRule adRICascade).
    ''' </summary>
    Public Function RelatProp(ByVal Sname As String, ByVal SrelTable As String, ByVal Stype As String, ByVal BupCascade As Boolean,
                              ByVal BdelCascade As Boolean, ByVal Scolumn As String, ByVal SrelColumn As String) As ADOX.Key
        RelatProp = New ADOX.Key
        With RelatProp
            .Name = Sname
            ' Stype is parsed the same way as in ColumnProp: "adKeyForeign" becomes
            ' KeyTypeEnum.adKeyForeign, and an unknown name throws.
            .Type = [Enum].Parse(GetType(KeyTypeEnum), Stype)
            ' RelatedTable is given by name, so that table must already be in the catalog when the
            ' owning table is appended.
            .RelatedTable = SrelTable
            ' When a flag is False its rule is never assigned and stays at its default. The
            ' related row's change or delete is then refused while rows here still refer to it.
            If BupCascade Then .UpdateRule = RuleEnum.adRICascade
            If BdelCascade Then .DeleteRule = RuleEnum.adRICascade
            ' The column is appended first and then looked up by name to set RelatedColumn,
            ' pairing one column of this table with one of SrelTable. For ins_hoken, "IH_ID" pairs
            ' with "IN_ID".
            .Columns.Append(Scolumn)
            .Columns(Scolumn).RelatedColumn = SrelColumn
        End With
    End Function

    ''' <summary>
    ''' True when Stable already has a row whose Scolumn equals Svalue (CopyDbMain renames a hospital
    ''' or doctor whose name would clash with the unique name index).
    ''' </summary>
    Public Function SameData_useDB(ByVal con As OleDb.OleDbConnection, ByVal Stable As String, ByVal Scolumn As String, ByVal Svalue As String) As Boolean
        Dim cmd As New OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        cmd.Connection = con
        ' Table and column names are joined into the SQL text as given, while Svalue goes in as a
        ' parameter. For "hospitals" and "HO_medical" the text is "SELECT * FROM hospitals WHERE
        ' HO_medical=?".
        cmd.CommandText = "SELECT * FROM " & Stable & " WHERE " & Scolumn & "=?"
        ' OleDb binds parameters by position to the "?" marks, so the "@" name is only a label.
        cmd.Parameters.AddWithValue("@" & Scolumn, Svalue)
        ' con must already be open. This method neither opens nor closes it.
        dr = cmd.ExecuteReader
        ' HasRows is True once at least one matching row exists, and no row is actually read. No
        ' match, or an empty table, gives False.
        SameData_useDB = dr.HasRows
        dr.Close()
        cmd.Dispose()
    End Function
End Module
