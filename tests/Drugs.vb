' The drug master's jobs, run from mainF's menu: DrugImportF (new-drug import from the web
' or the editor, price changes) and DrugUpdateF (drug, general-name and English updates), against
' the update-site stand-in (stubs/UpdateSiteServer) serving the files made here under sites/<host>/,
' on the drug database of the shared TestDb, made afresh for each test.
Public Class DrugsTests
    Implements IDisposable

    ''' <summary>
    ''' Root folder for every site file: Site and the tests that read site files back join a
    ''' host-and-path constant onto it, so each file sits in a folder that starts with its host
    ''' name.
    ''' </summary>
    Private Shared ReadOnly Ssite As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sites")
    ''' <summary>
    ''' Host-and-path prefixes of the three sites. Each one is both a folder under Ssite and the
    ''' start of each site file's name.
    ''' </summary>
    Private Const Sdrug As String = "drugdata.example/cgi-bin/ReseDown/"
    Private Const Supd As String = "www.update-site.example/cgi-bin/ReseDown/update_drug/"
    Private Const Seng As String = "www.mirror-site.example/CGI_BIN/ReseDown/update_drug/"
    ''' <summary>
    ''' Shared so that one server serves every test of the class. It is created once, in the shared
    ''' constructor.
    ''' </summary>
    Private Shared Server As UpdateSiteServer
    Private ReadOnly Sdb As String
    Private ReadOnly Stemp As String

    ' The site's text files (Shift_JIS, as the code reads them) and the server, once.
    Shared Sub New()
        ' The second record's code, 620000001, is already in TestDb. AutoImport therefore expects
        ' only 620000101 from this file to be added and logged.
        Site(Sdrug & "drug/drug1.txt", "TADR,620000101,1,033,0,20991231,15.5,新薬テスト錠１０ｍｇ,", "TADR,620000001,1,033,0,,9.9,別名錠,")
        Site(Sdrug & "drug/drug2.txt", "TADR2,620000201,新薬テスト散１％,ｼﾝﾔｸﾃｽﾄｻﾝ,3,8.2,1149999B1020,1,,")
        ' The first line matches TestDb's 620000001. The code 999999999 is in no database. The
        ' trailing empty string becomes a blank line, because Site ends every line with CRLF, and
        ' it is the second log entry the price test expects.
        Site(Sdrug & "update_drug/YakkaChange.dat", "620000001,アムロジピン錠５ｍｇ,12.5,10.1", "999999999,未登録薬,10,9", "")
        ' Three codes end in ZZZ. 1149019C1020 does not, and the pending-general test expects it
        ' to be ignored. 2171014F2ZZZ carries the name seeded there under 2171014F1ZZZ.
        Site(Supd & "Update_general.dat", "内,2149039F1ZZZ,【般】テスト錠１０ｍｇ,テスト成分,１０ｍｇ,,,10.1,3",
             "内,2171014F2ZZZ,【般】コード変更錠,変更成分,５ｍｇ,,,5.6,1", "内,6132001M1ZZZ,【般】新一般名カプセル,新成分,２５０ｍｇ,,,30.2,1",
             "内,1149019C1020,非ZZZ錠,非成分,１ｍｇ,,,1,1")
        ' The second line has no general code. GeneralUpdate expects it to be stored under the
        ' previous line's 2149039F1ZZZ. The third line's code is not a ZZZ code, and no row is
        ' expected from it.
        Site(Supd & "Update_exception.dat", "内,2149039F1ZZZ,,,,2149039F1020,", ",,,,,2149039F1039,", "内,1149019C1020,,,,1149019C1020,")
        ' Tab-separated Japanese and English pairs. The English test expects the dosage database's
        ' matching rows to receive the English.
        Site(Seng & "JpEnYouhou.txt", "内服" & vbTab & "Oral", "食後" & vbTab & "after meals")
        ' The proxy below is built from Server.Port, not from the 0 passed here.
        Server = New UpdateSiteServer(Ssite, 0)
        ' Requests that use the default proxy go to the local server, so the example host names
        ' never have to resolve.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & Server.Port)
    End Sub

    ' Each test: TestDb's databases (drugs 620000001-4, general name 1149019F1ZZZ) and an empty
    ' Temporary folder.
    Public Sub New()
        ' Rebuilds the databases before every test; Dispose undoes this with TestDb.Restore. Sdb
        ' must be read after this call.
        TestDb.Make()
        Sdb = IniB.SdrugDB_Sien
        Stemp = mainB.SinfoDir & "/TaData/Temporary/"
        ' Emptying Temporary keeps leftovers from raising the pending-file prompts at form load.
        ' The pending tests place their own files here.
        For Each Sfile As String In Directory.GetFiles(Stemp)
            File.Delete(Sfile)
        Next
        ' With no answers, this clears Shown and the queue, and the timer stops on its next tick.
        Dialogs.Answer()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the list first, because Close removes forms from OpenForms during the
        ' loop. mainF stays open for the next test.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf frm Is DrugImportF OrElse TypeOf frm Is DrugUpdateF Then frm.Close()
        Next
        TestDb.Restore()
    End Sub

    ' drug1.txt (TADR: code,data,unit,-,transitional date,price,name) and drug2.txt (TADR2: code,
    ' name,kana,unit,price,YJ code,data,transitional date); drug3.txt is missing, which ends the run.
    <Fact>
    Public Sub AutoImportInsertsTheSitesNewCodes()
        Dim frm As DrugImportF = OpenImport()
        ' One OK is queued for the closing message that the last assertion checks.
        Dialogs.Answer("OK")
        frm.auto_hensyuB.PerformClick()
        ' The file had full-width "１０ｍｇ" and unit "033". The test expects "10mg" and 33, while
        ' drug2's name keeps its full-width "１％".
        Assert.Equal("新薬テスト錠10mg|15.5|33|20991231|1|100", Q("SELECT D_name,D_yakka,D_tani,D_keikaDate,D_data,D_taiRevise FROM DrugDatas WHERE D_ID='620000101'"))
        Assert.Equal("新薬テスト散１％|8.2|3|ｼﾝﾔｸﾃｽﾄｻﾝ|1149999B1020|1|", Q("SELECT D_name,D_yakka,D_tani,D_kana,D_kizyunCode,D_data,D_keikaDate FROM DrugDatas WHERE D_ID='620000201'"))
        Assert.Equal("アムロジピン錠5mg", Q("SELECT D_name FROM DrugDatas WHERE D_ID='620000001'"))
        Assert.Equal("追加 　620000101 新薬テスト錠10mg" & vbLf & "追加 　620000201 新薬テスト散１％", Log(frm))
        ' The import also refreshes mainF's drug combo box.
        Assert.Contains("新薬テスト散１％", TestStart.MainForm().cons_drugCO0.Items.Cast(Of Object).Select(Function(o) o.ToString))
        Assert.Equal({"新規医薬品のインポートが終了しました。"}, Dialogs.Shown)
    End Sub

    <Fact>
    Public Sub ReadTextLoadsTheFileIntoTheEditorWithoutBlankLines()
        ' The temp file lies outside Temporary, so it does not disturb that folder. Its path is
        ' the answer to the open-file dialog.
        Dim Sfile As String = TempFile()
        ' The blank middle line is expected to be dropped from the editor.
        File.WriteAllLines(Sfile, {"TADR,620000301,1,033,0,,5,読込錠,", "", "TADR,620000302,1,033,0,,6,読込散,"})
        Dim frm As DrugImportF = OpenImport()
        Dialogs.Answer(Sfile)
        frm.read_textB.PerformClick()
        Assert.Equal("TADR,620000301,1,033,0,,5,読込錠," & vbLf & "TADR,620000302,1,033,0,,6,読込散,", Log(frm))
    End Sub

    ' The old format (TADR): each column gets its value; a known code is skipped.
    <Fact>
    Public Sub ManualImportInsertsTheEditorsOldFormatRecords()
        Dim frm As DrugImportF = OpenImport()
        ' 620000001 already exists, so only 620000301 is inserted and logged.
        frm.dataRT.Text = "TADR,620000301,1,033,0,,5.5,手動錠," & vbCrLf & "TADR,620000001,1,033,0,,9.9,別名錠," & vbCrLf
        frm.hensyuB.PerformClick()
        ' Columns that the TADR line does not carry get the defaults: 100 for D_taiRevise, 0 or
        ' empty for the rest.
        Assert.Equal("手動錠|5.5|33||100|0|0||0", Q("SELECT D_name,D_yakka,D_tani,D_rese_code,D_taiRevise,D_saiyou,DataFlug,D_text5,D_double5 FROM DrugDatas WHERE D_ID='620000301'"))
        Assert.Equal("アムロジピン錠5mg", Q("SELECT D_name FROM DrugDatas WHERE D_ID='620000001'"))
        Assert.Equal("追加 　620000301 手動錠", Log(frm))
    End Sub

    <Fact>
    Public Sub SaveImportLogWritesTheEditorsText()
        Dim Sfile As String = TempFile()
        Dim frm As DrugImportF = OpenImport()
        frm.dataRT.Text = "追加 　620000301 手動錠" & vbLf
        ' The path answers the save dialog. Trim below removes whatever line ending the save
        ' writes.
        Dialogs.Answer(Sfile)
        frm.writeB.PerformClick()
        Assert.Equal("追加 　620000301 手動錠", File.ReadAllText(Sfile).Trim())
    End Sub

    <Fact>
    Public Sub PriceDownloadFetchesYakkaChange()
        ' No answer is queued, and the assertion below expects no dialog at all.
        OpenImport().value_downB.PerformClick()
        ' A byte comparison, so the download must not be re-encoded.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Ssite, Sdrug & "update_drug/YakkaChange.dat")), File.ReadAllBytes(Stemp & "YakkaChange.dat"))
        Assert.Empty(Dialogs.Shown)
    End Sub

    ' YakkaChange.dat: code,name,new price,old price; an unknown code and a blank line are logged.
    <Fact>
    Public Sub PriceUpdateChangesPricesAndLogsUnknownCodes()
        ' Copied into Temporary as if it had been downloaded already.
        File.Copy(Path.Combine(Ssite, Sdrug & "update_drug/YakkaChange.dat"), Stemp & "YakkaChange.dat")
        Dim frm As DrugImportF = OpenImport()
        Dialogs.Answer("OK")
        frm.value_updateB.PerformClick()
        ' The old price comes from the file's fourth column, and the change date is today.
        Assert.Equal("12.5|10.1|" & Format(Now, "yyyyMMdd"), Q("SELECT D_yakka,D_oldYakka,D_henkouDate FROM DrugDatas WHERE D_ID='620000001'"))
        ' One line for the unknown code and one for the blank line, whose code and name are empty.
        Assert.Equal("999999999 　未登録薬　　医薬品データベースに、対象医薬品が見つかりません。" & vbLf & " 　　　医薬品データベースに、対象医薬品が見つかりません。", Log(frm))
        ' The applied file is deleted afterwards.
        Assert.False(File.Exists(Stemp & "YakkaChange.dat"))
    End Sub

    ' Download, apply, save the log: a drug new to the database is added.
    <Fact>
    Public Sub DrugUpdateDownloadsAndAppliesTheUpdateDatabase()
        Dim Sfile As String = Path.Combine(Ssite, Supd & "Update_drDB.mdb")
        ' True adds the UpdateFlug column that Drug_Update reads. Flag 1 on a new code means an
        ' insert.
        MakeDrugDb(Sfile, True)
        AddDrug(Sfile, "620000051", "新規錠", "UpdateFlug", "1", "D_kana", "ｼﾝｷｼﾞｮｳ", "D_yakka", "51")
        Dim frm As DrugUpdateF = OpenUpdate()
        frm.drug_downB.PerformClick()
        ' Queued after the download, for the message that kousinB shows.
        Dialogs.Answer("OK")
        frm.kousinB.PerformClick()
        Assert.Equal("ｼﾝｷｼﾞｮｳ|51|100|0", Q("SELECT D_kana,D_yakka,D_taiRevise,DataFlug FROM DrugDatas WHERE D_ID='620000051'"))
        Assert.Equal("1 追加　　 　620000051 新規錠", Log(frm))
        Assert.Contains("新規錠", TestStart.MainForm().cons_drugCO0.Items.Cast(Of Object).Select(Function(o) o.ToString))
        ' The downloaded file is gone once it has been applied.
        Assert.False(File.Exists(Stemp & "Update_drDB.mdb"))
        Dim Slog As String = TempFile()
        Dialogs.Answer(Slog)
        frm.writeB.PerformClick()
        Assert.Equal("1 追加　　 　620000051 新規錠", File.ReadAllText(Slog).Trim())
    End Sub

    ' A pending Update_drDB.mdb found at load, applied; each case of Drug_Update: UpdateFlug 3
    ' replaces all; 2 keeps the picture and/or the patient texts the pharmacy entered; otherwise a
    ' transitional date (the earlier one) gives DataFlug 3; a code found only by name changes ID.
    <Fact>
    Public Sub PendingDrugUpdateAppliesEachUpdateFlugCase()
        ' Seven existing drugs. The picture is empty for 23 and 24, the patient text is set for 21
        ' and 23, and only 31 has a transitional date.
        For Each Sid As String In {"03", "21", "22", "23", "24", "31", "32"}
            AddDrug(Sdb, "6100000" & Sid, "旧" & Sid, "D_picture", If(Sid = "23" OrElse Sid = "24", "", "old.jpg"),
                    "I_cust_sayou", If(Sid = "21" OrElse Sid = "23", "旧説明", ""), "D_keikaDate", If(Sid = "31", "20250331", ""))
        Next
        ' Exists under 610000041. The update file has the same name under 620000041, so the test
        ' expects the ID to change with DataFlug 4.
        AddDrug(Sdb, "610000041", "旧コード錠")
        ' Placed straight into Temporary, so DrugUpdateF finds it pending at load.
        Dim Sfile As String = Stemp & "Update_drDB.mdb"
        MakeDrugDb(Sfile, True)
        For Each Sid As String In {"03", "21", "22", "23", "24"}
            ' 03 gets flag 3 and the others flag 2. All get new.jpg, 新説明 and 20.5, so the kept or
            ' replaced values show in the result.
            AddDrug(Sfile, "6100000" & Sid, "新" & Sid, "UpdateFlug", If(Sid = "03", "3", "2"), "D_picture", "new.jpg", "I_cust_sayou", "新説明", "D_yakka", "20.5")
        Next
        ' The later date 20260331 meets the stored 20250331. The earlier one stays, with DataFlug
        ' 3, and name and price are unchanged.
        AddDrug(Sfile, "610000031", "旧31", "UpdateFlug", "1", "D_keikaDate", "20260331")
        ' Flag 0 with a price of 99 is expected to change nothing and log nothing.
        AddDrug(Sfile, "610000032", "旧32", "UpdateFlug", "0", "D_keikaDate", "", "D_yakka", "99")
        AddDrug(Sfile, "620000041", "旧コード錠", "UpdateFlug", "1")
        ' One OK for the pending-file prompt at load and one for the message after applying.
        Dialogs.Answer("OK", "OK")
        TestStart.MainForm().drugUpdateM.PerformClick()
        Assert.StartsWith("医薬品データ更新用ファイルが存在すします。", Dialogs.Shown(0))
        Dim frm As DrugUpdateF = Application.OpenForms.OfType(Of DrugUpdateF).Single()
        frm.kousinB.PerformClick()
        ' The LIKE pattern matches only the nine-digit codes 620000000 to 620000009, so 620000041
        ' stays in the result. 610000041 is expected to be gone.
        Assert.Equal({"610000003|新03|new.jpg|新説明||20.5|2", "610000021|新21|old.jpg|旧説明||20.5|2", "610000022|新22|old.jpg|新説明||20.5|2",
                      "610000023|新23|new.jpg|旧説明||20.5|2", "610000024|新24|new.jpg|新説明||20.5|2", "610000031|旧31|old.jpg||20250331|10.5|3",
                      "610000032|旧32|old.jpg|||10.5|0", "620000041|旧コード錠||||10.5|4"},
                     Sql.Rows(Sdb, "SELECT D_ID,D_name,D_picture,I_cust_sayou,D_keikaDate,D_yakka,DataFlug FROM DrugDatas WHERE D_ID NOT LIKE '62000000_' ORDER BY D_ID"))
        ' 24 had neither a picture nor a text of its own, so it is logged as a full update, not a
        ' partial one.
        Assert.Equal("2 更新　　 　610000003 新03" & vbLf & "2 部分更新 　610000021 新21" & vbLf & "2 部分更新 　610000022 新22" & vbLf & "2 部分更新 　610000023 新23" & vbLf &
                     "2 更新　　 　610000024 新24" & vbLf & "3 経過措置 　610000031 旧31" & vbLf & "4 ID変更　 　620000041 旧コード錠", Log(frm))
    End Sub

    ' Download both files and apply them: a new ZZZ general name and its exception codes are added.
    <Fact>
    Public Sub GeneralUpdateDownloadsAndAppliesBothFiles()
        Dim frm As DrugUpdateF = OpenUpdate()
        ' Downloads Update_general.dat and Update_exception.dat into Temporary.
        frm.general_downB.PerformClick()
        Dialogs.Answer("OK", "OK")
        frm.kousinB.PerformClick()
        Assert.Equal("【般】新一般名カプセル|ｶﾌﾟｾﾙ|新成分|250mg|30.2|内|2", Q("SELECT G_name,G_kana,G_ingredient,G_standard,G_Lowyakka,G_divide,G_Flug FROM DrugGenerals WHERE G_ID='6132001M1ZZZ'"))
        ' Ordered by EG_kizyunCode. Both rows belong to 2149039F1ZZZ, including the one whose line
        ' had no general code.
        Assert.Equal("2149039F1ZZZ|2149039F1020|1,2149039F1ZZZ|2149039F1039|1", Q("SELECT EG_generalCode,EG_kizyunCode,EG_hyouzi FROM ExceptionGenerals ORDER BY EG_kizyunCode"))
        Assert.Contains("1 追加　　 　6132001M1ZZZ 【般】新一般名カプセル", Log(frm))
        Assert.Contains("1 追加　　 　2149039F1ZZZ 2149039F1020", Log(frm))
        ' mainF's general-name combo box is refreshed.
        Assert.Contains("【般】新一般名カプセル", TestStart.MainForm().cons_drugCO3.Items.Cast(Of Object).Select(Function(o) o.ToString))
        Assert.False(File.Exists(Stemp & "Update_general.dat") OrElse File.Exists(Stemp & "Update_exception.dat"))
    End Sub

    ' Pending general-name files found at load: only codes ending in ZZZ are taken (flag 3 updates,
    ' a known name under a new code changes ID); a general name the file no longer lists is
    ' abolished with today's date, one abolished before keeps its date, and an exception it no
    ' longer lists is hidden.
    <Fact>
    Public Sub PendingGeneralUpdateTakesOnlyZZZCodesAndDatesAbolitions()
        ' 2149039F1ZZZ has a different name, 2171014F1ZZZ shares a name with the file's
        ' 2171014F2ZZZ, and 3999009F1ZZZ is already abolished. The exception row hangs on TestDb's
        ' 1149019F1ZZZ.
        Sql.Exec(Sdb, "INSERT INTO DrugGenerals (G_ID,G_name,G_Lowyakka,G_Flug) VALUES ('2149039F1ZZZ','【般】テスト錠10',0,0),('2171014F1ZZZ','【般】コード変更錠',0,0)",
                 "INSERT INTO DrugGenerals (G_ID,G_name,G_Lowyakka,G_Flug,G_haisiDate) VALUES ('3999009F1ZZZ','【般】廃止済錠',0,0,'20200101')",
                 "INSERT INTO ExceptionGenerals (EG_generalCode,EG_kizyunCode,EG_hyouzi) VALUES ('1149019F1ZZZ','1149019F1010','1')")
        File.Copy(Path.Combine(Ssite, Supd & "Update_general.dat"), Stemp & "Update_general.dat")
        File.Copy(Path.Combine(Ssite, Supd & "Update_exception.dat"), Stemp & "Update_exception.dat")
        ' One OK for the pending prompt checked below, two for the messages during the apply.
        Dialogs.Answer("OK", "OK", "OK")
        TestStart.MainForm().drugUpdateM.PerformClick()
        Assert.StartsWith("一般名データ更新用ファイルが存在すします。", Dialogs.Shown(0))
        Dim frm As DrugUpdateF = Application.OpenForms.OfType(Of DrugUpdateF).Single()
        frm.kousinB.PerformClick()
        ' TestDb's 1149019F1ZZZ is not in the file, so it gets today's date and flag 0.
        ' 2149039F1ZZZ takes the file's name with flag 3. The F2 code replaces F1 with flag 4, and
        ' the new capsule gets flag 2.
        Assert.Equal({"1149019F1ZZZ|【般】ロキソプロフェンNa錠60mg|0|" & Format(Now, "yyyyMMdd"), "2149039F1ZZZ|【般】テスト錠10mg|3|", "2171014F2ZZZ|【般】コード変更錠|4|", "3999009F1ZZZ|【般】廃止済錠|0|20200101", "6132001M1ZZZ|【般】新一般名カプセル|2|"},
                     Sql.Rows(Sdb, "SELECT G_ID,G_name,G_Flug,G_haisiDate FROM DrugGenerals ORDER BY G_ID"))
        ' An exception the file no longer lists keeps its row, but EG_hyouzi is emptied.
        Assert.Equal("1149019F1010|", Q("SELECT EG_kizyunCode,EG_hyouzi FROM ExceptionGenerals WHERE EG_generalCode='1149019F1ZZZ'"))
        Assert.Equal("", Q("SELECT EG_ID FROM ExceptionGenerals WHERE EG_kizyunCode='1149019C1020'"))
        Assert.Contains("0 廃止 　1149019F1ZZZ 【般】ロキソプロフェンNa錠60mg", Log(frm))
        Assert.Contains("4 ID変更　 　2171014F2ZZZ 【般】コード変更錠", Log(frm))
        ' A general name that was already abolished is neither dated again nor logged.
        Assert.DoesNotContain("3999009F1ZZZ", Log(frm))
    End Sub

    ' The English texts go into the drug database, the English dosage words into the dosage database.
    <Fact>
    Public Sub EnglishUpdateDownloadsAndAppliesTheEnglishFiles()
        Dim Sfile As String = Path.Combine(Ssite, Seng & "UpdateEng_drDB.mdb")
        ' No UpdateFlug column: the English database is only matched on D_ID.
        MakeDrugDb(Sfile)
        AddDrug(Sfile, "620000001", "アムロジピン錠5mg", "D_engl_name", "Amlodipine 5mg Tab", "I_engl_sayou", "Lowers blood pressure.", "D_engl_tani", "tab")
        ' A code that is not in the drug database is expected to change nothing and not be logged.
        AddDrug(Sfile, "699999999", "なし錠", "D_engl_name", "None Tab")
        ' Deleted so that MakeYouhouDbMain builds a fresh dosage database. The OK answers its
        ' message.
        If File.Exists(IniB.SyouhouDB) Then File.Delete(IniB.SyouhouDB)
        Dialogs.Answer("OK")
        mainB.MakeYouhouDbMain()
        ' 外用 has no pair in JpEnYouhou.txt, so its English is expected to stay empty.
        Sql.Exec(IniB.SyouhouDB, "INSERT INTO naifukus (NA_code,NA_naiyou,NA_sort) VALUES ('1','内服',1),('2','外用',2)", "INSERT INTO hous (HO_naiyou,HO_sort) VALUES ('食後',1)")
        Dim frm As DrugUpdateF = OpenUpdate()
        ' Downloads both UpdateEng_drDB.mdb and JpEnYouhou.txt into Temporary.
        frm.Engl_downB.PerformClick()
        Dialogs.Answer("OK", "OK")
        frm.kousinB.PerformClick()
        Assert.Equal("620000001|Amlodipine 5mg Tab|Lowers blood pressure.|tab", Q("SELECT D_ID,D_engl_name,I_engl_sayou,D_engl_tani FROM DrugDatas WHERE D_engl_name<>''"))
        Assert.Equal("英語説明文インポート　　 　620000001 アムロジピン錠5mg", Log(frm))
        Assert.Equal("内服|Oral,外用|", Q("SELECT NA_naiyou,NA_english FROM naifukus ORDER BY NA_sort", IniB.SyouhouDB))
        Assert.Equal("after meals", Q("SELECT HO_english FROM hous", IniB.SyouhouDB))
        Assert.False(File.Exists(Stemp & "UpdateEng_drDB.mdb") OrElse File.Exists(Stemp & "JpEnYouhou.txt"))
    End Sub

    <Fact>
    Public Sub CancelDeletesThePendingFilesWhenTheUserAgrees()
        ' Empty files are enough to raise the pending prompts. One OK answers the load prompt.
        File.WriteAllText(Stemp & "UpdateEng_drDB.mdb", "")
        File.WriteAllText(Stemp & "JpEnYouhou.txt", "")
        Dialogs.Answer("OK")
        Dim frm As DrugUpdateF = OpenUpdate()
        ' Two Yes answers, one for each delete question that cancelB asks.
        Dialogs.Answer("Yes", "Yes")
        frm.cancelB.PerformClick()
        Assert.Equal({"英語説明文ファイル UpdateEng_drDB.mdb が存在します。削除しますか?", "英語用法ファイル JpEnYouhou.txt が存在します。削除しますか?"}, Dialogs.Shown)
        Assert.Empty(Directory.GetFiles(Stemp))
        ' After cancelling, downloading is possible again and applying is not.
        Assert.True(frm.drug_downB.Enabled AndAlso Not frm.kousinB.Enabled)
    End Sub

    Private Shared Function OpenImport() As DrugImportF
        ' Single fails if the form is open more than once. Dispose closes it between tests.
        TestStart.MainForm().drugImportM.PerformClick()
        Return Application.OpenForms.OfType(Of DrugImportF).Single()
    End Function

    Private Shared Function OpenUpdate() As DrugUpdateF
        TestStart.MainForm().drugUpdateM.PerformClick()
        Return Application.OpenForms.OfType(Of DrugUpdateF).Single()
    End Function

    ' The log box's text, a line per entry.
    Private Shared Function Log(ByVal frm As Form) As String
        ' Strips CR so the expectations can use vbLf, and Trim drops the trailing line break.
        Return CType(frm.Controls("dataRT"), RichTextBox).Text.Replace(vbCr, "").Trim()
    End Function

    Private Shared Function TempFile() As String
        ' A unique name in the system temp folder, away from Temporary.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
    End Function

    ' A site file in Shift_JIS, a line each.
    Private Shared Sub Site(ByVal Sname As String, ParamArray Slines() As String)
        Dim Sfile As String = Path.Combine(Ssite, Sname)
        Directory.CreateDirectory(Path.GetDirectoryName(Sfile))
        ' Every line, the last one included, ends with CRLF. An empty line argument therefore
        ' yields a blank line.
        File.WriteAllText(Sfile, String.Join(vbCrLf, Slines) & vbCrLf, Text.Encoding.GetEncoding("shift_jis"))
    End Sub

    ' A drug database made by the program's MAKE_DRUGDATA (an update database gets UpdateFlug).
    Private Shared Sub MakeDrugDb(ByVal Sfile As String, Optional ByVal Bupdate As Boolean = False)
        ' Deleted first so that MAKE_DRUGDATA creates a new file.
        If File.Exists(Sfile) Then File.Delete(Sfile)
        Dim Sdrug As String = IniB.SdrugDB_Sien
        ' MAKE_DRUGDATA builds at IniB.SdrugDB_Sien, so the path is swapped in and restored
        ' afterwards. The OK answers its message.
        IniB.SdrugDB_Sien = Sfile
        Dialogs.Answer("OK")
        mainB.MAKE_DRUGDATA()
        IniB.SdrugDB_Sien = Sdrug
        If Bupdate Then Sql.Exec(Sfile, "ALTER TABLE DrugDatas ADD COLUMN UpdateFlug INT")
    End Sub

    ' A DrugDatas row with the columns the table requires (price 10.5), then pairs of column and value.
    Private Shared Sub AddDrug(ByVal Sfile As String, ByVal Sid As String, ByVal Sname As String, ParamArray Spairs() As String)
        Dim Scols As String = "D_ID,D_name,D_kounou,D_tani,D_data,D_touyo_suu,D_taiRevise,D_saiyou,DataFlug,D_double1,D_double2,D_double3,D_double4,D_double5"
        Dim Svalues As String = "'" & Sid & "','" & Sname & "',0,'1','',0,0,0,0,0,0,0,0,0"
        ' The price defaults to 10.5 unless a pair names D_yakka. For example, AddDrug(f,
        ' "610000041", "旧コード錠") ends with the column D_yakka and the value '10.5'.
        If Array.IndexOf(Spairs, "D_yakka") < 0 Then Spairs = Spairs.Concat({"D_yakka", "10.5"}).ToArray()
        ' Spairs must hold column and value in turns, so its length must be even. Every value is
        ' inserted quoted, numbers included.
        For i As Integer = 0 To Spairs.Length - 1 Step 2
            Scols &= "," & Spairs(i)
            Svalues &= ",'" & Spairs(i + 1) & "'"
        Next
        Sql.Exec(Sfile, "INSERT INTO DrugDatas (" & Scols & ") VALUES (" & Svalues & ")")
    End Sub

    ' The rows, values joined by "|", rows by ",".
    Private Function Q(ByVal Ssql As String, Optional ByVal Sfile As String = Nothing) As String
        ' Without Sfile it queries Sdb. Two rows "a|b" and "c|d" give "a|b,c|d", and no rows give
        ' "".
        Return String.Join(",", Sql.Rows(If(Sfile, Sdb), Ssql))
    End Function
End Class
