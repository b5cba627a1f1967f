''' <summary>
''' The current patient and prescription, in three slots (IpresNo 0-2), as nsipsB, VDbasB, oqsB,
''' oqsCustF and DX_sougoF read them. ReplaceCustPresDataInDa copies DBin_outB's patient into a
''' slot, ReadPresDataInDa loads the patient's latest consultation into it. Field map (slot s):
''' Spres_zai(s, f, RP) 0 CR_ID, 2 CR_dhdID, 3 CR_presdate, 4 CR_consdate, 5 CR_duringday, 6 CR_kata,
'''  7 CR_nomikata ("用法コード,用法名"), 8 CR_kaisuu, 9 CR_add; RPs in CR_CD_index, CR_C_index order.
''' Spres_drug(s, f, drug) 0 its RP's CR_ID, 1 D_ID, 2 DR_kosuu, 5 DR_data, 7 its RP's CR_add (no
'''  per-drug additions are kept), 11 DR_asa, 12 DR_syohou; drugs in RP order, then DR_ID.
''' Sdrug_pres_Data(s, f, drug) from DrugDatas: 1 D_name, 2 D_kizyunCode, 3 D_tani, 4 D_picture.
''' SIdrug_pres_yakka(s, drug) DR_yakka. Lpres_zai_yakuzairyou/tyouzairyou(s, 0, RP) CR_D_charge /
'''  CR_C_charge; Lpres_zai_kasanryou stays 0 (no column holds it).
''' Lpres_point(s, k, 0): k 0 CO_yakuzai, 1 CO_tyouzai, 2 CO_cons_add + CO_dr_add, 3 CO_tyou_kanri,
'''  4 CO_point. Lpres_futankin(s, 0) CO_bear, Lpres_except CO_except, Ipres_kihon Val(CO_basis),
'''  Spres_bas_add CO_bas_add, Spres_co_add CO_add, Spres_data CO_data, Ipres_kubun CO_kubun,
'''  Scons_pres_ID/date CO_ID/CO_consdate, Shosp_pres_tel/ten HO_telID/HO_tensuu of its hospital,
'''  Ldhd_pres_ID dispensings.DI_dhdID. Bpres_futan(s, 0) a hokens row, (s, 1-4) a kouhi1s-4s row,
'''  whose publics row gives Spub1-4_pres_No/zyukyu/futan/nini/zyou (PU_No, PU_bangou, PU_rate,
'''  PU_nini, PU_itibu); lo_publics (CO_lo_pub) gives Slo_pres_kigou/No/zyukyu/futan/zyougen/mozi
'''  (LO_kigou, LO_No, LO_bangou, LO_wari, LO_gendo, LO_mozi). Icust_hoken(s, 0) 1 医保, 2 公費のみ,
'''  3 後期高齢 (insurer 39 and 8 digits); (s, 1) the number of payers.
''' Scust_pres_* / Sinsu_pres_* / Iinsu_pres_futan: DBin_outB's ScustS_* / SinsuS_* / IinsuS_futan.
''' Sgen_pres_* (genmens) is kept here for its users, not loaded; Snsips_file and SnsipsDelete, which
''' nsipsB sets for the slot's prescription, are emptied with it.
''' </summary>
Module InsuDataB
    Public IpresNo As Integer
    Public Scust_pres_tel(2), Scust_pres_name(2), Scust_pres_furigana(2), Scust_pres_disti(2), Scust_pres_birth(2) As String
    Public Scust_pres_kind(2), Scust_pres_kubun(2), Scust_pres_address(2), Scust_pres_quali(2), Scust_pres_mode(2) As String
    Public Scust_pres_data(2), Scust_pres_reference(2), Scust_pres_memo(2), Scust_pres_allergy(2), Scust_pres_dr_allergy(2) As String
    Public Scust_pres_heiyou(2), Scust_pres_otc_heiyou(2), Scust_pres_fukusayou(2), Scust_pres_taisitu(2) As String
    Public Scust_pres_comment(2), Scust_pres_yakkyoku(2), Scust_pres_kakari_ya(2) As String
    Public Sinsu_pres_no(2), Sinsu_pres_kigou(2), Sinsu_pres_bangou(2), Sinsu_pres_koufu(2), Sinsu_pres_yuukou(2), Sinsu_pres_syoku(2) As String
    Public Iinsu_pres_futan(2), Igen_pres_wari(2) As Integer
    Public Sgen_pres_No(2), Sgen_pres_kubun(2) As String
    Public Lgen_pres_kin(2) As Long
    Public Spub1_pres_No(2), Spub2_pres_No(2), Spub3_pres_No(2), Spub4_pres_No(2) As String
    Public Spub1_pres_zyukyu(2), Spub2_pres_zyukyu(2), Spub3_pres_zyukyu(2), Spub4_pres_zyukyu(2) As String
    Public Spub1_pres_nini(2), Spub2_pres_nini(2), Spub3_pres_nini(2), Spub4_pres_nini(2) As String
    Public Ipub1_pres_futan(2), Ipub2_pres_futan(2), Ipub3_pres_futan(2), Ipub4_pres_futan(2) As Integer
    Public Lpub1_pres_zyou(2), Lpub2_pres_zyou(2), Lpub3_pres_zyou(2), Lpub4_pres_zyou(2) As Long
    Public Slo_pres_kigou(2), Slo_pres_No(2), Slo_pres_zyukyu(2), Slo_pres_mozi(2) As String
    Public Ilo_pres_futan(2) As Integer
    Public Llo_pres_zyougen(2) As Long
    Public Scons_pres_ID(2), Scons_pres_date(2), Spres_data(2), Spres_bas_add(2), Spres_co_add(2) As String
    Public Shosp_pres_tel(2), Shosp_pres_ten(2), Snsips_file(2), SnsipsDelete(2) As String
    Public Ipres_kubun(2), Ipres_kihon(2) As Integer
    Public Ldhd_pres_ID(2), Lpres_except(2) As Long
    Public Icust_hoken(2, 1) As Integer
    Public Bpres_futan(2, 4) As Boolean
    Public Lpres_point(2, 4, 4), Lpres_futankin(2, 4) As Long
    Public Izai_array_suu() As Integer = {-1, -1, -1}
    Public Idrug_array_suu() As Integer = {-1, -1, -1}
    Public Spres_zai(2, 9, 0) As String
    Public Lpres_zai_yakuzairyou(2, 4, 0), Lpres_zai_tyouzairyou(2, 4, 0), Lpres_zai_kasanryou(2, 4, 0) As Long
    Public Spres_drug(2, 12, 0) As String
    Public Sdrug_pres_Data(2, 4, 0) As String
    Public SIdrug_pres_yakka(2, 0) As Single
    ' The publics of kouhi1s-4s by number; they hold the same arrays as the named fields above.
    Private SpubNo()() As String = {Spub1_pres_No, Spub2_pres_No, Spub3_pres_No, Spub4_pres_No}
    Private SpubZyukyu()() As String = {Spub1_pres_zyukyu, Spub2_pres_zyukyu, Spub3_pres_zyukyu, Spub4_pres_zyukyu}
    Private SpubNini()() As String = {Spub1_pres_nini, Spub2_pres_nini, Spub3_pres_nini, Spub4_pres_nini}
    Private IpubFutan()() As Integer = {Ipub1_pres_futan, Ipub2_pres_futan, Ipub3_pres_futan, Ipub4_pres_futan}
    Private LpubZyou()() As Long = {Lpub1_pres_zyou, Lpub2_pres_zyou, Lpub3_pres_zyou, Lpub4_pres_zyou}

    ''' <summary>
    ''' Copies the patient and insurance that DBin_outB last read into slot Ino.
    ''' </summary>
    Public Sub ReplaceCustPresDataInDa(ByVal Ino As Integer)
        Scust_pres_tel(Ino) = ScustS_tel : Scust_pres_name(Ino) = ScustS_name : Scust_pres_furigana(Ino) = ScustS_furigana
        Scust_pres_disti(Ino) = ScustS_disti : Scust_pres_birth(Ino) = ScustS_birth : Scust_pres_kind(Ino) = ScustS_kind
        Scust_pres_kubun(Ino) = ScustS_kubun : Scust_pres_address(Ino) = ScustS_address : Scust_pres_quali(Ino) = ScustS_quali
        Scust_pres_mode(Ino) = ScustS_mode : Scust_pres_data(Ino) = ScustS_data : Scust_pres_reference(Ino) = ScustS_reference
        Scust_pres_memo(Ino) = ScustS_memo : Scust_pres_allergy(Ino) = ScustS_allergy : Scust_pres_dr_allergy(Ino) = ScustS_dr_allergy
        Scust_pres_heiyou(Ino) = ScustS_heiyou : Scust_pres_otc_heiyou(Ino) = ScustS_otc_heiyou : Scust_pres_fukusayou(Ino) = ScustS_fukusayou
        Scust_pres_taisitu(Ino) = ScustS_taisitu : Scust_pres_comment(Ino) = ScustS_comment : Scust_pres_yakkyoku(Ino) = ScustS_yakkyoku
        Scust_pres_kakari_ya(Ino) = ScustS_kakari_ya
        Sinsu_pres_no(Ino) = SinsuS_no : Sinsu_pres_kigou(Ino) = SinsuS_kigou : Sinsu_pres_bangou(Ino) = SinsuS_bangou
        Sinsu_pres_koufu(Ino) = SinsuS_koufu : Sinsu_pres_yuukou(Ino) = SinsuS_yuukou : Sinsu_pres_syoku(Ino) = SinsuS_syoku
        Iinsu_pres_futan(Ino) = IinsuS_futan
    End Sub

    ''' <summary>
    ''' Loads the latest consultation (latest CO_consdate, then highest CO_ID) of slot Ino's patient
    ''' (Scust_pres_tel) into the slot, as the field map above says. The slot's prescription is
    ''' emptied first; False when the patient has no consultation. Drug names come from the drug
    ''' database when it can be opened.
    ''' </summary>
    Public Function ReadPresDataInDa(ByRef con As OleDb.OleDbConnection, ByVal Ino As Integer) As Boolean
        Dim cmd As New OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim Sco_id As String
        Dim Ilo As Integer
        Dim i, f As Integer

        For i = 0 To UBound(Spres_zai, 3)
            For f = 0 To 9 : Spres_zai(Ino, f, i) = "" : Next
            Lpres_zai_yakuzairyou(Ino, 0, i) = 0 : Lpres_zai_tyouzairyou(Ino, 0, i) = 0 : Lpres_zai_kasanryou(Ino, 0, i) = 0
        Next
        For i = 0 To UBound(Spres_drug, 3)
            For f = 0 To 12 : Spres_drug(Ino, f, i) = "" : Next
            For f = 0 To 4 : Sdrug_pres_Data(Ino, f, i) = "" : Next
            SIdrug_pres_yakka(Ino, i) = 0
        Next
        For i = 0 To 4
            Bpres_futan(Ino, i) = False : Lpres_point(Ino, i, 0) = 0
        Next
        For i = 0 To 3
            SpubNo(i)(Ino) = "" : SpubZyukyu(i)(Ino) = "" : SpubNini(i)(Ino) = "" : IpubFutan(i)(Ino) = 0 : LpubZyou(i)(Ino) = 0
        Next
        Slo_pres_kigou(Ino) = "" : Slo_pres_No(Ino) = "" : Slo_pres_zyukyu(Ino) = "" : Slo_pres_mozi(Ino) = "" : Ilo_pres_futan(Ino) = 0 : Llo_pres_zyougen(Ino) = 0
        Scons_pres_ID(Ino) = "" : Scons_pres_date(Ino) = "" : Spres_data(Ino) = "" : Spres_bas_add(Ino) = "" : Spres_co_add(Ino) = ""
        Shosp_pres_tel(Ino) = "" : Shosp_pres_ten(Ino) = "" : Ipres_kubun(Ino) = 0 : Ipres_kihon(Ino) = 0
        Snsips_file(Ino) = "" : SnsipsDelete(Ino) = ""
        Ldhd_pres_ID(Ino) = 0 : Lpres_except(Ino) = 0 : Lpres_futankin(Ino, 0) = 0 : Icust_hoken(Ino, 0) = 0 : Icust_hoken(Ino, 1) = 0
        Izai_array_suu(Ino) = -1 : Idrug_array_suu(Ino) = -1

        cmd.Connection = con
        cmd.CommandText = "SELECT * FROM considerations WHERE IC_custTelID=? ORDER BY CO_consdate DESC, CO_ID DESC"
        cmd.Parameters.AddWithValue("@tel", If(Scust_pres_tel(Ino), ""))
        rd = cmd.ExecuteReader
        If rd.Read = False Then
            rd.Close()
            Return False
        End If
        Sco_id = StrCheck(rd("CO_ID"))
        Scons_pres_ID(Ino) = Sco_id : Scons_pres_date(Ino) = StrCheck(rd("CO_consdate")) : Shosp_pres_tel(Ino) = StrCheck(rd("HO_telID"))
        Ipres_kubun(Ino) = ValCheck(rd("CO_kubun")) : Ipres_kihon(Ino) = Val(StrCheck(rd("CO_basis")))
        Spres_data(Ino) = StrCheck(rd("CO_data")) : Spres_bas_add(Ino) = StrCheck(rd("CO_bas_add")) : Spres_co_add(Ino) = StrCheck(rd("CO_add"))
        Lpres_point(Ino, 0, 0) = ValCheck(rd("CO_yakuzai")) : Lpres_point(Ino, 1, 0) = ValCheck(rd("CO_tyouzai"))
        Lpres_point(Ino, 2, 0) = ValCheck(rd("CO_cons_add")) + ValCheck(rd("CO_dr_add"))
        Lpres_point(Ino, 3, 0) = ValCheck(rd("CO_tyou_kanri")) : Lpres_point(Ino, 4, 0) = ValCheck(rd("CO_point"))
        Lpres_futankin(Ino, 0) = ValCheck(rd("CO_bear")) : Lpres_except(Ino) = ValCheck(rd("CO_except"))
        Ilo = ValCheck(rd("CO_lo_pub"))
        rd.Close()

        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@id", Shosp_pres_tel(Ino))
        cmd.CommandText = "SELECT HO_tensuu FROM hospitals WHERE HO_telID=?"
        rd = cmd.ExecuteReader
        If rd.Read Then Shosp_pres_ten(Ino) = StrCheck(rd("HO_tensuu"))
        rd.Close()

        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@co", Sco_id)
        cmd.CommandText = "SELECT DI_dhdID FROM dispensings WHERE CO_ID=?"
        rd = cmd.ExecuteReader
        If rd.Read Then Ldhd_pres_ID(Ino) = ValCheck(rd("DI_dhdID"))
        rd.Close()
        cmd.CommandText = "SELECT HK_ID FROM hokens WHERE CO_ID=?"
        rd = cmd.ExecuteReader
        Bpres_futan(Ino, 0) = rd.HasRows
        rd.Close()
        For i = 1 To 4
            cmd.CommandText = "SELECT publics.* FROM kouhi" & i & "s, publics WHERE kouhi" & i & "s.PU_ID=publics.PU_ID AND CO_ID=?"
            rd = cmd.ExecuteReader
            If rd.Read Then
                Bpres_futan(Ino, i) = True
                SpubNo(i - 1)(Ino) = StrCheck(rd("PU_No")) : SpubZyukyu(i - 1)(Ino) = StrCheck(rd("PU_bangou"))
                IpubFutan(i - 1)(Ino) = ValCheck(rd("PU_rate")) : SpubNini(i - 1)(Ino) = StrCheck(rd("PU_nini")) : LpubZyou(i - 1)(Ino) = ValCheck(rd("PU_itibu"))
                Icust_hoken(Ino, 1) += 1
            End If
            rd.Close()
        Next
        ' 医保 (3 for 後期高齢) when the insurance pays, 公費のみ otherwise; then the number of payers.
        Icust_hoken(Ino, 0) = If(Bpres_futan(Ino, 0), If(InsuB.AcquHokenInsu(Sinsu_pres_no(Ino)) = 5, 3, 1), 2)
        Icust_hoken(Ino, 1) += If(Bpres_futan(Ino, 0), 1, 0)

        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@lo", Ilo)
        cmd.CommandText = "SELECT * FROM lo_publics WHERE LO_ID=?"
        rd = cmd.ExecuteReader
        If rd.Read Then
            Slo_pres_kigou(Ino) = StrCheck(rd("LO_kigou")) : Slo_pres_No(Ino) = StrCheck(rd("LO_No")) : Slo_pres_zyukyu(Ino) = StrCheck(rd("LO_bangou"))
            Ilo_pres_futan(Ino) = ValCheck(rd("LO_wari")) : Llo_pres_zyougen(Ino) = ValCheck(rd("LO_gendo")) : Slo_pres_mozi(Ino) = StrCheck(rd("LO_mozi"))
        End If
        rd.Close()

        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@co", Sco_id)
        cmd.CommandText = "SELECT * FROM cons_regis WHERE CO_ID=? ORDER BY CR_CD_index, CR_C_index, CR_ID"
        rd = cmd.ExecuteReader
        i = -1
        Do While rd.Read
            i += 1
            If i > UBound(Spres_zai, 3) Then
                ReDim Preserve Spres_zai(2, 9, i)
                ReDim Preserve Lpres_zai_yakuzairyou(2, 4, i)
                ReDim Preserve Lpres_zai_tyouzairyou(2, 4, i)
                ReDim Preserve Lpres_zai_kasanryou(2, 4, i)
            End If
            Spres_zai(Ino, 0, i) = StrCheck(rd("CR_ID")) : Spres_zai(Ino, 2, i) = StrCheck(rd("CR_dhdID"))
            Spres_zai(Ino, 3, i) = StrCheck(rd("CR_presdate")) : Spres_zai(Ino, 4, i) = StrCheck(rd("CR_consdate"))
            Spres_zai(Ino, 5, i) = StrCheck(rd("CR_duringday")) : Spres_zai(Ino, 6, i) = StrCheck(rd("CR_kata"))
            Spres_zai(Ino, 7, i) = StrCheck(rd("CR_nomikata")) : Spres_zai(Ino, 8, i) = StrCheck(rd("CR_kaisuu"))
            Spres_zai(Ino, 9, i) = StrCheck(rd("CR_add"))
            Lpres_zai_yakuzairyou(Ino, 0, i) = ValCheck(rd("CR_D_charge")) : Lpres_zai_tyouzairyou(Ino, 0, i) = ValCheck(rd("CR_C_charge"))
        Loop
        rd.Close()
        Izai_array_suu(Ino) = i

        cmd.CommandText = "SELECT drug_regis.*, CR_add FROM drug_regis, cons_regis WHERE drug_regis.CR_ID=cons_regis.CR_ID AND CO_ID=? " &
            "ORDER BY CR_CD_index, CR_C_index, cons_regis.CR_ID, DR_ID"
        rd = cmd.ExecuteReader
        i = -1
        Do While rd.Read
            i += 1
            If i > UBound(Spres_drug, 3) Then
                ReDim Preserve Spres_drug(2, 12, i)
                ReDim Preserve Sdrug_pres_Data(2, 4, i)
                ReDim Preserve SIdrug_pres_yakka(2, i)
            End If
            Spres_drug(Ino, 0, i) = StrCheck(rd("CR_ID")) : Spres_drug(Ino, 1, i) = StrCheck(rd("D_ID"))
            Spres_drug(Ino, 2, i) = StrCheck(rd("DR_kosuu")) : Spres_drug(Ino, 5, i) = StrCheck(rd("DR_data"))
            Spres_drug(Ino, 7, i) = StrCheck(rd("CR_add")) : Spres_drug(Ino, 11, i) = StrCheck(rd("DR_asa"))
            Spres_drug(Ino, 12, i) = StrCheck(rd("DR_syohou")) : SIdrug_pres_yakka(Ino, i) = ValCheck(rd("DR_yakka"))
        Loop
        rd.Close()
        Idrug_array_suu(Ino) = i
        cmd.Dispose()

        Dim dr_con As OleDb.OleDbConnection = mainB.OpenNewDrugCON()
        If dr_con IsNot Nothing Then
            For i = 0 To Idrug_array_suu(Ino)
                DrugDataInDa(dr_con, Ino, i, "D_ID", Spres_drug(Ino, 1, i))
            Next
            mainB.CloseNewDrugCON(dr_con)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills Sdrug_pres_Data(Ino, 1-4, Idrug) (D_name, D_kizyunCode, D_tani, D_picture) from the
    ''' DrugDatas row whose Scolumn is Svalue; False when there is none.
    ''' </summary>
    Public Function DrugDataInDa(ByVal dr_con As OleDb.OleDbConnection, ByVal Ino As Integer, ByVal Idrug As Integer, ByVal Scolumn As String, ByVal Svalue As String) As Boolean
        Dim cmd As New OleDb.OleDbCommand
        cmd.Connection = dr_con
        cmd.CommandText = "SELECT D_name, D_kizyunCode, D_tani, D_picture FROM DrugDatas WHERE " & Scolumn & "=?"
        cmd.Parameters.AddWithValue("@value", Svalue)
        Dim rd As OleDb.OleDbDataReader = cmd.ExecuteReader
        Dim Bfound As Boolean = rd.Read
        If Bfound Then
            For f As Integer = 1 To 4 : Sdrug_pres_Data(Ino, f, Idrug) = StrCheck(rd(f - 1)) : Next
        End If
        rd.Close()
        cmd.Dispose()
        Return Bfound
    End Function

    ''' <summary>
    ''' The age class of a birth date on today's date: 1 under 6, 2 under 20, 3 under 65, 4 under
    ''' 70, 5 70 or over; 0 when Sbirth is not a date.
    ''' </summary>
    Public Function AgeFlugInDa(ByVal Sbirth As String) As Integer
        If Not IsDate(Sbirth) Then Return 0
        Dim Dbirth As Date = CDate(Sbirth)
        Dim Iage As Integer = Today.Year - Dbirth.Year - If(Today < Dbirth.AddYears(Today.Year - Dbirth.Year), 1, 0)
        If Iage < 6 Then Return 1
        If Iage < 20 Then Return 2
        If Iage < 65 Then Return 3
        If Iage < 70 Then Return 4
        Return 5
    End Function
End Module
