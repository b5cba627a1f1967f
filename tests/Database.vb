' The database jobs of mainB on databases the tests make: create, import, history copy, dosage copy.
Public Class DatabaseTests
    ''' <summary>
    ''' xUnit builds a new instance for every Fact, so each test gets its own folder, and the fixed
    ''' file names below (old.mdb, new.mdb, prepare.mdb) never meet a file left by another test.
    ''' This matters because creating an existing database fails.
    ''' </summary>
    Private ReadOnly Sdir As String = Sql.TempDir()

    Public Sub New()
        ' This runs in the constructor, so it comes before every test, since each Fact has its own
        ' instance.
        TestStart.MainForm()
    End Sub

    ' An old dispensing database: two patients (insurance IDs 7 and 9, subsidies 3 and 4, local
    ' subsidies 5 and 6), a hospital, a doctor, a DHD (ID 40) and a consultation each, in 2023
    ' and 2024.
    Private Function OldPrepare() As String
        Dim Sold As String = Sdir & "/old.mdb"
        ' Answers are consumed in the order the dialogs appear; creating a database shows one
        ' message, answered with OK here.
        Dialogs.Answer("OK")
        mainB.MakePrepareDbMain(Sold)
        ' The source gets non-default IDs (insurances 7 and 9, subsidies 3 and 4, local subsidies
        ' 5 and 6) so the import tests can tell a remapped ID from a copied one.
        Sql.Exec(Sold,
            "INSERT INTO insurances (IN_ID,IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_syokumu) VALUES (7,'06130011','A','12',30,''),(9,'39130011','B','34',10,'')",
            "INSERT INTO publics (PU_ID,PU_No,PU_bangou,PU_rate,PU_itibu) VALUES (3,'54136015','1234567',0,0),(4,'54136015','7654321',0,0)",
            "INSERT INTO lo_publics (LO_ID,LO_kigou,LO_wari,LO_gendo) VALUES (5,'LK',0,0),(6,'LM',0,0)",
            "INSERT INTO insu_custs (IC_custTelID,IC_customer,IC_furigana,IC_distinction,IC_birthdate,IN_ID,PU_1ID,PU_2ID,PU_3ID,PU_4ID,LO_ID,IC_flugs) VALUES ('0311112222','山田太郎','ﾔﾏﾀﾞ','1','1960/01/01',7,3,0,0,0,5,0),('0322223333','鈴木花子','ｽｽﾞｷ','2','1970/02/02',9,4,0,0,0,6,0)",
            "INSERT INTO hospitals (HO_telID,HO_medical,HO_flugs) VALUES ('0399990000','テスト病院',0)",
            "INSERT INTO doctors (DO_doctID,DO_name,DO_furigana,DO_flugs) VALUES ('D001','医師一郎','ｲｼ',0)",
            "INSERT INTO departments (DE_ID,DE_name) VALUES (1,'内科')",
            "INSERT INTO DHDs (DHD_ID,DO_kID,HO_kID,DE_kID,DHD_flugs) VALUES (40,'D001','0399990000',1,0)")
        ' i = 1 gives CO1: patient 0311112222, insurance 7, local subsidy 5, 2023/05/01, RP 101
        ' and drug 610000001. i = 2 gives CO2: 0322223333, insurance 9, local subsidy 6,
        ' 2024/06/01, RP 102 and drug 610000002.
        For i As Integer = 1 To 2
            Dim Sdate As String = If(i = 1, "2023/05/01", "2024/06/01")
            ' Each RP row follows its consultation and each drug row follows its RP, as the
            ' relations require. The relation test further down shows a drug row without its RP is
            ' refused.
            Sql.Exec(Sold,
                "INSERT INTO considerations (CO_ID,IC_custTelID,HO_telID,CO_consdate,CO_kubun,CO_insu,CO_lo_pub,RE_ID) VALUES ('CO" & i & "','" & If(i = 1, "0311112222", "0322223333") & "','0399990000','" & Sdate & "',1," & If(i = 1, 7, 9) & "," & If(i = 1, 5, 6) & ",'RE" & i & "')",
                "INSERT INTO cons_regis (CR_ID,CO_ID,CR_CD_index,CR_C_index,CR_dhdID,CR_presdate,CR_consdate,CR_duringday,CR_kata,CR_nomikata,CR_kaisuu) VALUES (" & (100 + i) & ",'CO" & i & "','1','1',40,'" & Sdate & "','" & Sdate & "',7,'内服','1日3回毎食後',3)",
                "INSERT INTO drug_regis (CR_ID,D_ID,DR_yakka,DR_kosuu,DR_futan) VALUES (" & (100 + i) & ",'61000000" & i & "',12.5,1.5,'0')",
                "INSERT INTO hokens (CO_ID,IH_ID,HK_point) VALUES ('CO" & i & "'," & If(i = 1, 7, 9) & ",100)",
                "INSERT INTO dispensings (CO_ID,DI_dhdID) VALUES ('CO" & i & "',40)",
                "INSERT INTO recepts (RE_ID,RE_hoken,RE_No) VALUES ('RE" & i & "','h',1)")
        Next
        ' Only CO1 carries a subsidy row, pointing at subsidy 3.
        Sql.Exec(Sold, "INSERT INTO kouhi1s (CO_ID,PU_ID,K1_point) VALUES ('CO1',3,50)")
        Return Sold
    End Function

    ' A target in use: patient 0388887777 with insurance 8, subsidy 3 and local subsidy 5, so
    ' the old IDs 3 and 5 arrive as 4 and 6, IDs still to come.
    Private Function InUsePrepare() As String
        Dim Snew As String = Sdir & "/new.mdb"
        Dialogs.Answer("OK")
        mainB.MakePrepareDbMain(Snew)
        ' IDs 8, 3 and 5 are already taken here, so the source's rows cannot keep those IDs on
        ' import.
        Sql.Exec(Snew,
            "INSERT INTO insurances (IN_ID,IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_syokumu) VALUES (8,'01010016','Z','9',30,'')",
            "INSERT INTO publics (PU_ID,PU_No,PU_bangou,PU_rate,PU_itibu) VALUES (3,'54136015','1111111',0,0)",
            "INSERT INTO lo_publics (LO_ID,LO_kigou,LO_wari,LO_gendo) VALUES (5,'LT',0,0)",
            "INSERT INTO insu_custs (IC_custTelID,IC_customer,IC_furigana,IC_distinction,IC_birthdate,IN_ID,PU_1ID,PU_2ID,PU_3ID,PU_4ID,LO_ID,IC_flugs) VALUES ('0388887777','佐藤一郎','ｻﾄｳ','1','1950/01/01',8,3,0,0,0,5,0)")
        Return Snew
    End Function

    <Fact>
    Public Sub CreatesEachDatabaseWithItsTablesAndRelations()
        ' The paths are written with backslashes as on Windows. The OleDb stub turns "\" into "/",
        ' so Sql reads the same files through forward-slash paths.
        IniB.SyouhouDB = Sdir & "\youhou.mdb"
        IniB.SdrugDB_Sien = Sdir & "\drug.mdb"
        IniB.Ssougo_folder = Sdir & "\"
        ' There are four answers, one for each creation message; the count is checked right after
        ' the calls.
        Dialogs.Answer("OK", "OK", "OK", "OK")
        mainB.MakePrepareDbMain(Sdir & "\prepare.mdb")
        mainB.MakeYouhouDbMain()
        mainB.MAKE_DRUGDATA()
        mainB.MAKE_SOUGODATA()
        Assert.Equal(4, Dialogs.Shown.Count)
        Assert.Contains("調剤データーベースを作成しました。", Dialogs.Shown)
        ' The stubs make each .mdb a SQLite file, so the tables are listed from sqlite_master.
        Dim Stables As String = String.Join(",", Sql.Rows(Sdir & "/prepare.mdb", "SELECT name FROM sqlite_master WHERE type='table' ORDER BY name"))
        For Each St As String In {"insu_custs", "insurances", "considerations", "cons_regis", "drug_regis", "dispensings", "hokens", "kouhi1s", "DHDs", "recepts"}
            Assert.Contains(St, Stables)
        Next
        Assert.Contains("DrugDatas", Sql.Rows(Sdir & "/drug.mdb", "SELECT name FROM sqlite_master WHERE type='table'"))
        Assert.NotEmpty(Sql.Rows(Sdir & "/youhou.mdb", "SELECT name FROM sqlite_master WHERE name='naifukus'"))
        ' The sougo database is named by the routine itself, inside the folder set above; that is
        ' why the folder ends with a separator.
        Assert.True(File.Exists(Sdir & "/sougoDB.mdb"))
        ' A file already there is left as it is, and the user is told.
        Dialogs.Answer("OK")
        ' The same path again: Catalog.Create throws on an existing file. Single also requires
        ' that this failure is the only message recorded since the last Answer.
        mainB.MakePrepareDbMain(Sdir & "\prepare.mdb")
        Assert.StartsWith("調剤データーベースの作成に失敗しました。", Dialogs.Shown.Single())
        ' The relations hold: a drug row needs its RP, and deleting the RP deletes its drugs.
        Dim Sold As String = OldPrepare()
        ' No RP 999 exists, so the drug_regis foreign key refuses the row.
        Assert.ThrowsAny(Of Exception)(Sub() Sql.Exec(Sold, "INSERT INTO drug_regis (CR_ID,D_ID,DR_yakka,DR_kosuu,DR_futan) VALUES (999,'x',1,1,'0')"))
        Sql.Exec(Sold, "DELETE FROM cons_regis WHERE CR_ID=101")
        ' The ADOX stub creates the relation with ON DELETE CASCADE, so removing RP 101 removes
        ' its drug. Rows returns text, hence "0".
        Assert.Equal({"0"}, Sql.Rows(Sold, "SELECT COUNT(*) FROM drug_regis WHERE CR_ID=101"))
    End Sub

    <Fact>
    Public Sub ImportCopiesEverythingAndRemapsTheIds()
        Dim Sold As String = OldPrepare()
        Dim Snew As String = InUsePrepare()
        ' "No" declines the offer to import from a date; the date test answers "Yes" and then
        ' gives a date.
        Dialogs.Answer("No")
        Assert.True(mainB.CopyDbMain(Sold, Snew))
        ' Insurance 7 and 9 arrive as 9 and 10, after the one already there (8); every patient,
        ' old and new, and every consultation keeps its own insurance, subsidy and local subsidy.
        Assert.Equal({"0311112222|06130011|1234567|LK", "0322223333|39130011|7654321|LM", "0388887777|01010016|1111111|LT"}, Sql.Rows(Snew, "SELECT IC_custTelID, IN_insurance, PU_bangou, LO_kigou FROM insu_custs, insurances, publics, lo_publics WHERE insu_custs.IN_ID = insurances.IN_ID AND PU_1ID = PU_ID AND insu_custs.LO_ID = lo_publics.LO_ID ORDER BY IC_custTelID"))
        Assert.Equal({"CO1|06130011|LK", "CO2|39130011|LM"}, Sql.Rows(Snew, "SELECT CO_ID, IN_insurance, LO_kigou FROM considerations, insurances, lo_publics WHERE CO_insu = IN_ID AND CO_lo_pub = LO_ID ORDER BY CO_ID"))
        ' Both RPs must still reach doctor D001 through DHD 40 after the import.
        Assert.Equal({"2"}, Sql.Rows(Snew, "SELECT COUNT(*) FROM cons_regis, DHDs WHERE CR_dhdID = DHD_ID AND DO_kID = 'D001'"))
        Assert.Equal({"610000001", "610000002"}, Sql.Rows(Snew, "SELECT D_ID FROM drug_regis ORDER BY D_ID"))
        Assert.Equal({"2"}, Sql.Rows(Snew, "SELECT COUNT(*) FROM recepts"))
        ' An older source with no hospitals or doctors left (no relation kept them) imports into
        ' a database that holds them.
        Sql.Exec(Sold, "PRAGMA foreign_keys=OFF", "DELETE FROM hospitals", "DELETE FROM doctors")
        ' OK closes the creation message, and No again declines the date import.
        Dialogs.Answer("OK", "No")
        mainB.MakePrepareDbMain(Sdir & "\held.mdb")
        ' The target already holds the same hospital and doctor keys, and the import must still
        ' succeed.
        Sql.Exec(Sdir & "/held.mdb", "INSERT INTO hospitals (HO_telID,HO_medical,HO_flugs) VALUES ('0399990000','テスト病院',0)", "INSERT INTO doctors (DO_doctID,DO_name,DO_furigana,DO_flugs) VALUES ('D001','医師一郎','ｲｼ',0)")
        Assert.True(mainB.CopyDbMain(Sold, Sdir & "\held.mdb"))
        Assert.Equal({"CO1", "CO2"}, Sql.Rows(Sdir & "/held.mdb", "SELECT CO_ID FROM considerations ORDER BY CO_ID"))
    End Sub

    <Fact>
    Public Sub ImportFromADateTakesOnlyLaterConsultations()
        Dim Sold As String = OldPrepare()
        Dim Snew As String = InUsePrepare()
        ' Afterwards both patients point at local subsidy 5, which only CO1 (2023) uses, while CO2
        ' keeps 6.
        Sql.Exec(Sold, "UPDATE insu_custs SET LO_ID=5 WHERE IC_custTelID='0322223333'")
        ' Yes chooses the date import; the second answer is the date. With 2024/01/01, CO1
        ' (2023/05/01) is dropped and CO2 (2024/06/01) is kept.
        Dialogs.Answer("Yes", "2024/01/01")
        Assert.True(mainB.CopyDbMain(Sold, Snew))
        ' Index 1 is the second dialog, the date prompt, which names the format it expects.
        Assert.Contains("yyyy/MM/dd", Dialogs.Shown(1))
        Assert.Equal({"2024/06/01|39130011|LM"}, Sql.Rows(Snew, "SELECT CO_consdate, IN_insurance, LO_kigou FROM considerations, insurances, lo_publics WHERE CO_insu = IN_ID AND CO_lo_pub = LO_ID"))
        ' 鈴木's local subsidy (5, used only in 2023) is not imported: he gets 0, and the
        ' patient already there keeps his.
        Assert.Equal({"0322223333|0|", "0388887777|5|LT"}, Sql.Rows(Snew, "SELECT IC_custTelID, insu_custs.LO_ID, LO_kigou FROM insu_custs LEFT JOIN lo_publics ON insu_custs.LO_ID = lo_publics.LO_ID ORDER BY IC_custTelID"))
        ' Only RP 102's drug comes along with CO2.
        Assert.Equal({"610000002"}, Sql.Rows(Snew, "SELECT D_ID FROM drug_regis"))
    End Sub

    <Fact>
    Public Sub CopiesHistoryRecordsAndDosageTables()
        For Each Sf As String In {"reki_old", "reki_new"}
            ' No routine here creates a history database, so both files get the same yakurekis
            ' table directly. The columns have no types, which SQLite accepts.
            Sql.Exec(Sdir & "/" & Sf & ".mdb", "CREATE TABLE yakurekis (YA_ID INTEGER PRIMARY KEY, YA_hukuzyou, YA_hukutai, YA_heiyou, YA_gappei, YA_taka, YA_hukusayou, YA_syoku, YA_hukuhou, YA_hokan, YA_zyouhou, YA_gikou, YA_sougo, YA_tyuui, YA_tokki, YA_yakuzaisi, YA_memo, YA_free_title, YA_free_contents, YA_custTelID, YA_record_time, YA_head, YA_changes, YA_kouhatu, YA_zanyaku)")
        Next
        Sql.Exec(Sdir & "/reki_old.mdb", "INSERT INTO yakurekis (YA_ID, YA_custTelID, YA_memo) VALUES (1,'0311112222','メモ1'),(2,'0322223333',NULL)")
        Assert.True(mainB.CopyDbYakureki(Sdir & "\reki_old.mdb", Sdir & "\reki_new.mdb"))
        ' The NULL memo of record 2 comes back from Rows as an empty field.
        Assert.Equal({"1|0311112222|メモ1", "2|0322223333|"}, Sql.Rows(Sdir & "/reki_new.mdb", "SELECT YA_ID, YA_custTelID, YA_memo FROM yakurekis ORDER BY YA_ID"))

        ' The two OK answers cover the two MakeYouhouDbMain calls, which take their target from
        ' IniB.SyouhouDB.
        Dialogs.Answer("OK", "OK")
        IniB.SyouhouDB = Sdir & "\youhou_old.mdb"
        mainB.MakeYouhouDbMain()
        Sql.Exec(Sdir & "/youhou_old.mdb", "INSERT INTO naifukus (NA_code,NA_naiyou,NA_sort,NA_english) VALUES ('1','内服',1,'oral')",
                 "INSERT INTO symptoms (SY_naiyou,SY_sort,SY_flug) VALUES ('頭痛',2,1)")
        IniB.SyouhouDB = Sdir & "\youhou_new.mdb"
        mainB.MakeYouhouDbMain()
        Assert.True(mainB.CopyDbYouhou(Sdir & "\youhou_old.mdb", Sdir & "\youhou_new.mdb"))
        ' Only the columns checked here need to match; the sort value and flag are not compared.
        Assert.Equal({"1|内服|oral"}, Sql.Rows(Sdir & "/youhou_new.mdb", "SELECT NA_code, NA_naiyou, NA_english FROM naifukus"))
        Assert.Equal({"頭痛"}, Sql.Rows(Sdir & "/youhou_new.mdb", "SELECT SY_naiyou FROM symptoms"))
    End Sub
End Class
