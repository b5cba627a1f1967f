' The interaction check of the current prescription and the list of one drug's partners,
' from mainF's menu through VDbasB and DX_sougoF, on TestDb's patients plus an interaction database
' (sougoDB.mdb by MAKE_SOUGODATA) and the CSV files made from the same rows:
'  ロキソプロフェン (1149019F1) × エノキサシン (6241006F1) 併用禁忌 (1); × ジクロフェナク
'  (ボルタレン, 2649735N1), ワルファリン (3332001F1), ロサルタン (2149039F1) 併用注意 (3); ムコスタ
'  (2329021F1) × ロサルタン 併用注意; every other pair has none; the CSV lines in code order.
'  山田花子 (0901): today's prescription アムロジピン,
'  ロキソプロフェン, ムコスタ, ボルタレン; concomitant エノキサシン; dispensed ワーファリン 30 days
'  ago and ニューロタン 400 days ago. 山田太郎 (0902): ロキソプロフェン alone.
Public Class InteractionTests
    Implements IDisposable
    Private ReadOnly frm As mainF
    Private ReadOnly Stoday As String = Format(Now, "yyyy/MM/dd")
    Private ReadOnly S30 As String = Format(Now.AddDays(-30), "yyyy/MM/dd")
    ' kanri, keisai, kisai, code, partner's code, partner's general name, 症状・措置, 作用機序, 薬剤名
    Private Shared ReadOnly Srows()() As String = {
        New String() {"00000101", "1", "1", "1149019F1", "6241006F1", "エノキサシン", "痙攣を起こすおそれがある。", "GABA受容体阻害作用が増強される。", "エノキサシン"},
        New String() {"00000101", "3", "1", "1149019F1", "2649735N1", "ジクロフェナク", "消化管障害が増強するおそれがある。", "ともにプロスタグランジン合成を阻害する。", "ジクロフェナク"},
        New String() {"00000101", "3", "2", "1149019F1", "3332001F1", "ワルファリン", "抗凝血作用が増強するおそれがある。", "血小板凝集抑制作用による。", "ワルファリン"},
        New String() {"00000101", "3", "3", "1149019F1", "2149039F1", "ロサルタン", "降圧作用が減弱するおそれがある。", "腎のプロスタグランジン合成阻害による。", "ロサルタン"},
        New String() {"00000103", "3", "1", "2649735N1", "1149019F1", "ロキソプロフェン", "消化管障害が増強するおそれがある。", "ともにプロスタグランジン合成を阻害する。", "ロキソプロフェン"},
        New String() {"00000104", "3", "1", "3332001F1", "1149019F1", "ロキソプロフェン", "抗凝血作用が増強するおそれがある。", "血小板凝集抑制作用による。", "ロキソプロフェン"},
        New String() {"00000105", "3", "1", "2149039F1", "1149019F1", "ロキソプロフェン", "降圧作用が減弱するおそれがある。", "腎のプロスタグランジン合成阻害による。", "ロキソプロフェン"},
        New String() {"00000102", "1", "1", "6241006F1", "1149019F1", "ロキソプロフェン", "痙攣を起こすおそれがある。", "GABA受容体阻害作用が増強される。", "ロキソプロフェン"},
        New String() {"00000106", "3", "1", "2329021F1", "2149039F1", "ロサルタン", "降圧作用が減弱するおそれがある。", "機序不明。", "ロサルタン"}}

    Public Sub New()
        TestDb.Make()
        frm = TestStart.MainForm()
        Dim Sdrug As String = IniB.SdrugDB_Sien, Styou As String = IniB.StyouDB_Sien
        Sql.Exec(Sdrug, "INSERT INTO DrugDatas (D_ID,D_kounou,D_name,D_kana,D_tani,D_yakka,D_kizyunCode,D_data,D_touyo_suu,D_taiRevise,D_saiyou,DataFlug,D_double1,D_double2,D_double3,D_double4,D_double5) VALUES " &
            "('620000005',0,'エノキサシン錠200','ｴﾉｷｻｼﾝ','錠',30,'6241006F1020','',0,0,0,0,0,0,0,0,0),('620000006',0,'ワーファリン錠1mg','ﾜｰﾌｧﾘﾝ','錠',9.8,'3332001F1010','',0,0,0,0,0,0,0,0,0)," &
            "('620000007',0,'ニューロタン錠50mg','ﾆｭｰﾛﾀﾝ','錠',60,'2149039F1030','',0,0,0,0,0,0,0,0,0)",
            "UPDATE DrugDatas SET D_picture=D_kizyunCode",
            "INSERT INTO Warnings (W_ID,W_outline,W_contents,W_yobi) VALUES (1,'GABA受容体阻害作用が増強される。','痙攣を起こすおそれがある。','')",
            "INSERT INTO SKs (SK_sID,SK_kID,SK_kNo) VALUES ('620000002','620000005',1)")
        Sql.Exec(Styou, "UPDATE insu_custs SET IC_heiyou='620000005,' WHERE IC_custTelID='0901'",
            "UPDATE considerations SET CO_consdate='" & Stoday & "' WHERE CO_ID='202405200001'",
            "UPDATE considerations SET CO_consdate='" & S30 & "' WHERE CO_ID='202401100001'",
            "UPDATE drug_regis SET D_ID='620000006' WHERE DR_ID=100",
            "INSERT INTO considerations (CO_ID,IC_custTelID,HO_telID,CO_consdate,CO_kubun,CO_insu,CO_lo_pub) VALUES ('202001010009','0901','0312345678','" & Format(Now.AddDays(-400), "yyyy/MM/dd") & "',0,1,0)",
            "INSERT INTO cons_regis (CR_ID,CO_ID,CR_CD_index,CR_C_index,CR_dhdID,CR_presdate,CR_consdate,CR_duringday,CR_kata,CR_nomikata,CR_kaisuu,CR_C_charge,CR_D_charge,CR_add) " &
                "SELECT 30,'202001010009',CR_CD_index,CR_C_index,CR_dhdID,CR_presdate,CR_consdate,CR_duringday,CR_kata,CR_nomikata,CR_kaisuu,CR_C_charge,CR_D_charge,CR_add FROM cons_regis WHERE CR_ID=10",
            "INSERT INTO drug_regis (DR_ID,CR_ID,D_ID,DR_yakka,DR_kosuu,DR_syohou,DR_futan,DR_data,DR_asa) VALUES (300,30,'620000007',60,1,'','','','')")
        IniB.Ssougo_folder = TestDb.Sdir & "\"
        Dialogs.Answer("OK")
        mainB.MAKE_SOUGODATA()
        Dim Sdb As New List(Of String)
        For Each r As String() In Srows
            Sdb.Add("INSERT INTO " & If(r(1) = "1", "SougoKinkis (Kinki_kanri,Kinki_keisai,Kinki_kisai,Kinki_yj,Kinki_Taisyou_yj,Kinki_tenkai)", "SougoTyuis (Tyui_kanri,Tyui_keisai,Tyui_kisai,Tyui_yj,Tyui_Taisyou_yj,Tyui_tenkai)") &
                    " VALUES ('" & r(0) & "'," & r(1) & "," & r(2) & ",'" & r(3) & "','" & r(4) & "',0)")
            Sdb.Add("INSERT INTO SougoHonbuns (Hon_kanri,Hon_keisai,Hon_kisai,Hon_syouzyou,Hon_kizyo,Hon_yakuzai) VALUES ('" & r(0) & "'," & r(1) & "," & r(2) & ",'" & r(6) & "','" & r(7) & "','" & r(8) & "')")
        Next
        Sdb.Add("INSERT INTO SougoDrug (Dru_yj_ID,Dru_name,Dru_kanri) VALUES ('1149019F1010','ロキソプロフェン','00000101'),('6241006F1020','エノキサシン','00000102')," &
                "('2649735N1030','ジクロフェナク','00000103'),('3332001F1010','ワルファリン','00000104'),('2149039F1030','ロサルタン','00000105')")
        Sql.Exec(TestDb.Sdir & "/sougoDB.mdb", Sdb.ToArray())
        ' Generic_Name.csv: kanri (8), record number (9), code (9) at character 19, keisai, kisai,
        ' partner's general name, partner's code, tenkai. leveg-honbun.csv: kanri, keisai, kisai, texts.
        Dim Sjis As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")
        File.WriteAllLines(Path.Combine(TestDb.Sdir, "Generic_Name.csv"), Srows.OrderBy(Function(r) r(3)).Select(Function(r, i) String.Join(",", r(0), Format(i + 1, "000000000"), r(3), r(1), r(2), r(5), r(4), "0")), Sjis)
        File.WriteAllLines(Path.Combine(TestDb.Sdir, "leveg-honbun.csv"), Srows.Select(Function(r) String.Join(",", r(0), r(1), r(2), """" & r(6) & """", """" & r(7) & """", """" & r(8) & """")), Sjis)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As DX_sougoF In Application.OpenForms.OfType(Of DX_sougoF)().ToList()
            f.Close()
        Next
        mainB.Igrade = 0
        TestDb.Restore()
        IniB.INI_READ()
    End Sub

    Private Sub Choose(ByVal Sname As String)
        Dim con As Object = mainB.OpenNewTyouzaiCON()
        frm.CUST_YOMIKOMI(con, Sname)
        mainB.CloseNewTyouzaiCON(con)
    End Sub

    ' The hit window's rows: both drugs (one a line) and the category by the row's colour.
    Private Shared Function Hits() As String()
        Dim Icolor() As Integer = {Drawing.Color.FromArgb(255, 0, 0).ToArgb, Drawing.Color.FromArgb(150, 0, 150).ToArgb, Drawing.Color.FromArgb(0, 100, 180).ToArgb, Drawing.Color.FromArgb(0, 180, 50).ToArgb}
        Return VDbasB.hitT_ctr.TakeWhile(Function(t) t IsNot Nothing).Select(Function(t) t.Text.Replace(vbCrLf, " × ") & " " & (Array.IndexOf(Icolor, t.ForeColor.ToArgb) + 1)).ToArray()
    End Function

    ' Job 1, from sougoDB and from the CSV files: one coloured row per hit with its texts; a
    ' prescription with none says so. The CSV files give each line that names a prescribed drug
    ' in column 2, past a prescribed drug whose lines have none (ムコスタ), so both directions.
    <Theory, InlineData(0), InlineData(1)>
    Public Sub CheckShowsEachHitOfThePrescriptionOrSaysThereIsNone(ByVal Ikind As Integer)
        IniB.IsougoKind = Ikind
        Choose("山田花子")
        frm.sougoM.PerformClick()
        Dim Sexpect As New List(Of String) From {"ロキソプロフェン錠60mg × エノキサシン錠200 1", "ロキソプロフェン錠60mg × ボルタレンゲル1% 3"}
        If Ikind = 1 Then Sexpect.AddRange({"ボルタレンゲル1% × ロキソプロフェン錠60mg 3", "エノキサシン錠200 × ロキソプロフェン錠60mg 1"})
        Assert.Equal(Sexpect, Hits())
        Assert.True(Application.OpenForms.OfType(Of DX_sougoF)().Single().sougoBunPA.Controls.Contains(VDbasB.hitT_ctr(1)))
        Assert.Equal({"消化管障害が増強するおそれがある。", "ともにプロスタグランジン合成を阻害する。", "ジクロフェナク"},
                     {VDbasB.syouzyouT_ctr(1).Text, VDbasB.sayouT_ctr(1).Text, VDbasB.yakuT_ctr(1).Text})
        Assert.False(VDbasB.Bsougo_nasi)
        Application.OpenForms.OfType(Of DX_sougoF)().Single().Close()
        Choose("山田太郎")
        frm.sougoM.PerformClick()
        Assert.Empty(Hits())
        Assert.Equal("相互作用はありません。", frm.guideL.Text)
    End Sub

    ' Job 2: the partners of the drug in the drug box; above grade 3 from sougoDB or the CSV files,
    ' at grades 2-3 from the drug database (SKs, Warnings); unlicensed nothing. An item shows its text.
    <Theory>
    <InlineData(4, 0, "エノキサシン錠200_1,ボルタレンゲル1%_3,ワーファリン錠1mg_3,ニューロタン錠50mg_3")>
    <InlineData(4, 1, "エノキサシン錠200_1,ボルタレンゲル1%_3,ワーファリン錠1mg_3,ニューロタン錠50mg_3")>
    <InlineData(2, 0, "エノキサシン錠200")>
    <InlineData(0, 0, "")>
    Public Sub DrugListShowsItsPartnersByGrade(ByVal Igrade As Integer, ByVal Ikind As Integer, ByVal Sitems As String)
        mainB.Igrade = Igrade
        IniB.IsougoKind = Ikind
        frm.cons_drugCO0.Text = "ロキソプロフェン錠60mg"
        frm.sougoDrugM.PerformClick()
        Dim f As DX_sougoF = Application.OpenForms.OfType(Of DX_sougoF)().Single()
        Assert.Equal(Sitems, String.Join(",", f.kinkiLI.Items.Cast(Of Object)().Select(Function(o) f.kinkiLI.GetItemText(o))))
        If Igrade = 0 Then Exit Sub
        f.kinkiLI.SelectedIndex = 0
        Assert.Equal("ロキソプロフェン錠60mg" & vbCrLf & f.kinkiLI.GetItemText(f.kinkiLI.Items(0)), f.hitT0.Text)
        Assert.Equal({"痙攣を起こすおそれがある。", "GABA受容体阻害作用が増強される。"}, {f.syouzyouT0.Text, f.sayouT0.Text})
    End Sub

    ' Above grade 3 a drug with no partners says so, and picking that line shows no partner's text.
    <Fact>
    Public Sub DrugListWithoutPartnersSaysSo()
        mainB.Igrade = 4
        IniB.IsougoKind = 0
        frm.cons_drugCO0.Text = "ムコスタ錠100mg"
        frm.sougoDrugM.PerformClick()
        Dim f As DX_sougoF = Application.OpenForms.OfType(Of DX_sougoF)().Single()
        Assert.Equal({"該当する医薬品はありませんでした。"}, f.kinkiLI.Items.Cast(Of Object)().Select(Function(o) f.kinkiLI.GetItemText(o)))
        f.kinkiLI.SelectedIndex = 0
        Assert.Equal("", f.hitT0.Text & f.syouzyouT0.Text)
    End Sub

    ' The history window: the dispensings of the past year, newest first, up to IsougoCheckSuu
    ' dates (today's prescription is the first); the current drugs are not added twice, also when
    ' the drugs have no D_picture and their D_kizyunCode is checked.
    <Theory, InlineData(3, True), InlineData(1, True), InlineData(3, False)>
    Public Sub HistoryCheckTakesThePastYearUpToTheDateCount(ByVal Isuu As Integer, ByVal Bpicture As Boolean)
        IniB.IsougoCheckSuu = Isuu
        If Not Bpicture Then Sql.Exec(IniB.SdrugDB_Sien, "UPDATE DrugDatas SET D_picture=''")
        Choose("山田花子")
        frm.sougoRekiM.PerformClick()
        Dim Sexpect As New List(Of String) From {"ロキソプロフェン錠60mg[" & Stoday & "] × エノキサシン錠200 1", "ロキソプロフェン錠60mg[" & Stoday & "] × ボルタレンゲル1%[" & Stoday & "] 3"}
        If Isuu > 1 Then Sexpect.Add("ロキソプロフェン錠60mg[" & Stoday & "] × ワーファリン錠1mg[" & S30 & "] 3")
        Assert.Equal(Sexpect, Hits())
    End Sub

    ' BsougoSameCheck: a concomitant drug already prescribed is checked once, also by its
    ' D_kizyunCode when it has no D_picture; off, twice.
    <Theory, InlineData(True, 2, True), InlineData(True, 2, False), InlineData(False, 4, True)>
    Public Sub SameDrugIsCheckedOnceWithBsougoSameCheck(ByVal Bsame As Boolean, ByVal Ihits As Integer, ByVal Bpicture As Boolean)
        IniB.BsougoSameCheck = Bsame
        If Not Bpicture Then Sql.Exec(IniB.SdrugDB_Sien, "UPDATE DrugDatas SET D_picture=''")
        Choose("山田花子")
        InsuDataB.Scust_pres_heiyou(InsuDataB.IpresNo) = "620000002,620000005,"
        frm.sougoM.PerformClick()
        Assert.Equal(Ihits, Hits().Length)
    End Sub

    ' The categories checked from sougoDB (1 禁忌, 2 注意, 3 both): IsougoSyuFlug for the
    ' prescription, IsougoRekiFlug for a history list (mode 2), IsougoCheckFlug with the dispensings.
    <Theory>
    <InlineData(1, 1, "エノキサシン錠200")>
    <InlineData(1, 2, "ボルタレンゲル1%")>
    <InlineData(2, 1, "エノキサシン錠200")>
    <InlineData(2, 2, "ボルタレンゲル1%")>
    <InlineData(3, 2, "ボルタレンゲル1%,ワーファリン錠1mg")>
    Public Sub EachModeChecksTheCategoriesOfItsFlag(ByVal Iflug As Integer, ByVal Ivalue As Integer, ByVal Spartners As String)
        IniB.IsougoSyuFlug = If(Iflug = 1, Ivalue, 3 - Ivalue)
        IniB.IsougoRekiFlug = If(Iflug = 2, Ivalue, 3 - Ivalue)
        IniB.IsougoCheckFlug = If(Iflug = 3, Ivalue, 3 - Ivalue)
        Choose("山田花子")
        If Iflug = 2 Then
            Dim Sreki(,) As String = {{"", "ロキソプロフェン錠60mg"}, {"", "ボルタレンゲル1%"}, {"", "エノキサシン錠200"}}
            Dim con As Object = mainB.OpenNewDrugCON()
            VDbasB.KinkiDrugCheckVD(con, Sreki, "", 2)
            mainB.CloseNewDrugCON(con)
        Else
            Call If(Iflug = 1, frm.sougoM, frm.sougoRekiM).PerformClick()
        End If
        Assert.Equal(Spartners, String.Join(",", Hits().Select(Function(h) Text.RegularExpressions.Regex.Replace(Split(h, " × ")(1), "\[.*| .*", ""))))
    End Sub
End Class
