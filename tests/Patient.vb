' Choosing a patient on the main window, and the rules by which DBin_outB and InsuDataB
' read the patient, the insurance and the latest prescription into a slot (data: TestDb).
Public Class PatientTests
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        TestDb.Restore()
    End Sub

    ' Raises a control's own event as a user's key or pick would.
    Private Shared Sub Raise(ByVal Octl As Control, ByVal Sevent As String, ByVal e As EventArgs)
        Octl.GetType().GetMethod("On" & Sevent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Octl, {e})
    End Sub

    Private Shared Function Search(ByVal frm As mainF, ByVal Stext As String) As String
        frm.cons_custCO0.Text = Stext
        Raise(frm.cons_custCO0, "KeyPress", New KeyPressEventArgs(ChrW(13)))
        frm.cons_custCO0.DroppedDown = False
        Return String.Join(",", frm.cons_custCO0.Items.Cast(Of String)())
    End Function

    <Fact>
    Public Sub ChoosingAPatientLoadsThemAndTheirLatestPrescription()
        TestDb.Make()
        Dim frm As mainF = TestStart.MainForm()
        DataHyouziB.SetCustComboDaHy(frm.cons_custCO0, False, False, IniB.Bitti_combo, 1, "", 0)   ' as mainF's load fills it
        Assert.Equal(3, frm.cons_custCO0.Items.Count)
        Assert.Equal("山田太郎,山田花子", Search(frm, "山田"))
        frm.cons_custCO0.SelectedIndex = 1
        Raise(frm.cons_custCO0, "SelectionChangeCommitted", EventArgs.Empty)

        Dim s As Integer = InsuDataB.IpresNo
        Assert.Equal("0901", InsuDataB.Scust_pres_tel(s))
        Assert.Equal("山田花子", InsuDataB.Scust_pres_name(s))
        Assert.Equal("06139999", InsuDataB.Sinsu_pres_no(s))
        Assert.Equal("202405200001", InsuDataB.Scons_pres_ID(s))
        Assert.Equal(2, InsuDataB.Izai_array_suu(s))
        Assert.Equal(3, InsuDataB.Idrug_array_suu(s))
        Assert.Equal("山田花子", frm.cons_custCO0.Text)
        Assert.Contains("ボルタレンゲル1%", frm.custL.Text)
    End Sub

    ' Enter in the patient box: a number searches the ID, a date the birth date, kana the furigana,
    ' other text the name; no hit says so.
    <Theory>
    <InlineData("0903", "佐藤一郎", "佐藤一郎")>
    <InlineData("1950/04/01", "山田花子", "山田花子")>
    <InlineData("さとう", "佐藤一郎", "佐藤一郎")>
    <InlineData("ﾔﾏﾀﾞ", "山田太郎,山田花子", "")>
    <InlineData("鈴木", "", "該当者なし")>
    Public Sub EachSearchModeFindsItsPatients(ByVal Skey As String, ByVal Sfound As String, ByVal Sbox As String)
        TestDb.Make()
        Dim frm As mainF = TestStart.MainForm()
        Assert.Equal(Sfound, Search(frm, Skey))
        If Sbox <> "" Then Assert.Equal(Sbox, frm.cons_custCO0.Text)
    End Sub

    ' The latest consultation, its RPs in index order and its drugs in RP then entry order, each
    ' field where the map in InsuDataB puts it.
    <Fact>
    Public Sub TheSlotHoldsTheLatestConsultationInOrder()
        TestDb.Make()
        Dim con = mainB.OpenNewTyouzaiCON()
        Assert.True(DBin_outB.DataCustInOut(con, "0901", "", "2024/06/01", 2))
        InsuDataB.ReplaceCustPresDataInDa(1)
        Assert.True(InsuDataB.ReadPresDataInDa(con, 1))
        Assert.Equal("202405200001", InsuDataB.Scons_pres_ID(1))
        Assert.Equal("2024/05/20", InsuDataB.Scons_pres_date(1))
        Dim Szai = Enumerable.Range(0, 3).Select(Function(r) String.Join("|", Enumerable.Range(0, 10).Select(Function(f) InsuDataB.Spres_zai(1, f, r))))
        Assert.Equal({"12||1|2024/05/20|2024/05/20|14|内服|2,1日1回朝食後|1|x430001070",
                      "11||1|2024/05/20|2024/05/20|14|内服|1,1日3回毎食後|3|",
                      "13||2|2024/05/20|2024/05/20|1|外用|900,患部に塗布|1|"}, Szai)
        Dim Sdrug = Enumerable.Range(0, 4).Select(Function(d) InsuDataB.Spres_drug(1, 0, d) & "|" & InsuDataB.Spres_drug(1, 1, d) & "|" &
            InsuDataB.Spres_drug(1, 2, d) & "|" & InsuDataB.Spres_drug(1, 7, d) & "|" & InsuDataB.Spres_drug(1, 12, d) & "|" &
            InsuDataB.Sdrug_pres_Data(1, 1, d) & "|" & InsuDataB.Sdrug_pres_Data(1, 2, d) & "|" & InsuDataB.Sdrug_pres_Data(1, 3, d))
        Assert.Equal({"12|620000001|1|x430001070||アムロジピン錠5mg|2171022F1011|錠",
                      "11|620000002|3||1149019F1ZZZ|ロキソプロフェン錠60mg|1149019F1010|錠",
                      "11|620000003|3|||ムコスタ錠100mg|2329021F1021|錠",
                      "13|620000004|25|||ボルタレンゲル1%|2649735N1030|g"}, Sdrug)
        Assert.Equal(42, InsuDataB.Lpres_zai_yakuzairyou(1, 0, 1))
        Assert.Equal({120L, 60L, 15L, 4L, 250L}, Enumerable.Range(0, 5).Select(Function(k) InsuDataB.Lpres_point(1, k, 0)))
        Assert.Equal(500, InsuDataB.Lpres_futankin(1, 0))
        Assert.Equal(1, InsuDataB.Ldhd_pres_ID(1))
        Assert.Equal({True, True, False}, {InsuDataB.Bpres_futan(1, 0), InsuDataB.Bpres_futan(1, 1), InsuDataB.Bpres_futan(1, 2)})
        Assert.Equal("21136015 7654321 10", InsuDataB.Spub1_pres_No(1) & " " & InsuDataB.Spub1_pres_zyukyu(1) & " " & InsuDataB.Ipub1_pres_futan(1))
        Assert.Equal({1, 2}, {InsuDataB.Icust_hoken(1, 0), InsuDataB.Icust_hoken(1, 1)})
        Assert.Equal("1 45", InsuDataB.Shosp_pres_ten(1) & " " & InsuDataB.Ipres_kihon(1))
        ' The RP's DHD (field 2) gives its hospital, doctor and department.
        Assert.Equal(2, DBin_outB.AcquDHDsDataInOut(con, Nothing, CInt(InsuDataB.Spres_zai(1, 2, 2)), False, "", "", "", 4, 0, 2))
        Assert.Equal("テスト中央病院 1234567 医師一郎 整形外科", DBin_outB.ShospS_name & " " & DBin_outB.ShospS_code & " " & DBin_outB.SdoctS_name & " " & DBin_outB.SdepaS_name)

        ' A patient with no consultation leaves the slot's prescription empty.
        Assert.True(DBin_outB.DataCustInOut(con, "", "佐藤一郎", "2024/06/01", 2))
        InsuDataB.ReplaceCustPresDataInDa(1)
        Assert.False(InsuDataB.ReadPresDataInDa(con, 1))
        Assert.Equal({-1, -1}, {InsuDataB.Izai_array_suu(1), InsuDataB.Idrug_array_suu(1)})
        Assert.Equal("", InsuDataB.Spres_drug(1, 1, 0) & InsuDataB.Scons_pres_ID(1) & InsuDataB.Spub1_pres_No(1))
        mainB.CloseNewTyouzaiCON(con)
    End Sub

    ' Of the patient's current insurance and those their consultations used, the one valid on the
    ' date (yyyyMMdd stored dates compare as dates); an unknown patient reads nothing.
    <Fact>
    Public Sub TheInsuranceIsTheOneValidOnTheDate()
        TestDb.Make()
        Dim con = mainB.OpenNewTyouzaiCON()
        Assert.True(DBin_outB.DataCustInOut(con, "0901", "", "2024/01/10", 2))
        Assert.Equal("06131234 12 345_01 30", DBin_outB.SinsuS_no & " " & DBin_outB.SinsuS_kigou & " " & DBin_outB.SinsuS_bangou & " " & DBin_outB.IinsuS_futan)
        Assert.True(DBin_outB.DataCustInOut(con, "0901", "", "2024/04/01", 2))
        Assert.Equal("06139999 777_02 20", DBin_outB.SinsuS_no & " " & DBin_outB.SinsuS_bangou & " " & DBin_outB.IinsuS_futan)
        Assert.True(DBin_outB.DataCustInOut(con, "0901", "", "2019/01/01", 2))
        Assert.Equal("06139999", DBin_outB.SinsuS_no)
        Assert.False(DBin_outB.DataCustInOut(con, "", "鈴木", "2024/04/01", 2))
        Assert.Equal("鈴木", DBin_outB.ScustS_name)
        mainB.CloseNewTyouzaiCON(con)
    End Sub

    ' AddCustInOut writes the patient and a linked insurance; UpdateCustInOut rewrites the patient
    ' and adds the insurance only for Iflug 1, 6 and 7 (argument lists as oqsB calls them).
    <Fact>
    Public Sub AddingAndUpdatingAPatientKeepsTheInsuranceRule()
        TestDb.Make()
        Dim con = mainB.OpenNewTyouzaiCON()
        Dim E As String = ""
        Assert.True(DBin_outB.AddCustInOut(con, "0904", "田中　三郎", "ﾀﾅｶｻﾌﾞﾛｳ", "1", "1990/02/03", "2", "0", "京都市", E, E, E, E, E, E, E, E, E,
            "00000000000000000000", "2000000000", "00000000000000000000", E, E, "06270001", "K1", "42_00", "20240101", "20261231", "30",
            E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E))
        Assert.True(DBin_outB.DataCustInOut(con, "", "田中　三郎", "2025/01/01", 2))
        Assert.Equal("0904 ﾀﾅｶｻﾌﾞﾛｳ 06270001 42_00 30", DBin_outB.ScustS_tel & " " & DBin_outB.ScustS_furigana & " " & DBin_outB.SinsuS_no & " " & DBin_outB.SinsuS_bangou & " " & DBin_outB.IinsuS_futan)
        For Each Iflug As Integer In {8, 7}
            Assert.True(DBin_outB.UpdateCustInOut(con, "0904", "田中　三郎", "ﾀﾅｶｻﾌﾞﾛｳ", "1", "1990/02/03", "2", "1", "京都市", "なし", E, E, E, E, E, E, E, E,
                "00000000000000000000", "2000000000", "00000000000000000000", E, E, "06270002", "K2", "43_01", "2025/01/01", "2026/12/31", "20",
                E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, E, "0904", "田中　三郎", Iflug))
            Assert.True(DBin_outB.DataCustInOut(con, "0904", "", "2025/06/01", 2))
            Assert.Equal(If(Iflug = 8, "1 なし 06270001", "1 なし 06270002"), DBin_outB.ScustS_kubun & " " & DBin_outB.ScustS_allergy & " " & DBin_outB.SinsuS_no)
        Next
        mainB.CloseNewTyouzaiCON(con)
    End Sub
End Class
