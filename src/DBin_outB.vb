''' <summary>
''' Reads and writes one patient of the dispensing database: the patient (insu_custs) and
''' insurance (insurances) fields S.._S, and the hospital, doctor and department of a DHD.
''' ScustS_tel is the patient ID IC_custTelID; SinsuS_bangou is the number and branch as
''' "number_branch"; IinsuS_futan the burden rate IN_rate, IinsuS_gendo IN_gendo.
''' </summary>
Module DBin_outB
    Public ScustS_tel, ScustS_name, ScustS_furigana, ScustS_disti, ScustS_birth, ScustS_kind, ScustS_kubun As String
    Public ScustS_address, ScustS_quali, ScustS_mode, ScustS_data, ScustS_reference, ScustS_memo As String
    Public ScustS_allergy, ScustS_dr_allergy, ScustS_heiyou, ScustS_otc_heiyou, ScustS_fukusayou, ScustS_taisitu As String
    Public ScustS_comment, ScustS_yakkyoku, ScustS_kakari_ya As String
    Public SinsuS_no, SinsuS_kigou, SinsuS_bangou, SinsuS_koufu, SinsuS_yuukou, SinsuS_syoku As String
    Public IinsuS_futan, IinsuS_gendo As Integer
    Public ShospS_tel, ShospS_name, ShospS_address, ShospS_ken, ShospS_code As String
    Public SdoctS_ID, SdoctS_name, SdoctS_furigana, SdepaS_name As String

    ''' <summary>
    ''' Empties the patient and insurance fields; Iflug 3 also the hospital, doctor and department.
    ''' </summary>
    Public Sub ClearCustInOut(ByVal Iflug As Integer)
        ScustS_tel = "" : ScustS_name = "" : ScustS_furigana = "" : ScustS_disti = "" : ScustS_birth = "" : ScustS_kind = "" : ScustS_kubun = ""
        ScustS_address = "" : ScustS_quali = "" : ScustS_mode = "" : ScustS_data = "" : ScustS_reference = "" : ScustS_memo = ""
        ScustS_allergy = "" : ScustS_dr_allergy = "" : ScustS_heiyou = "" : ScustS_otc_heiyou = "" : ScustS_fukusayou = "" : ScustS_taisitu = ""
        ScustS_comment = "" : ScustS_yakkyoku = "" : ScustS_kakari_ya = ""
        SinsuS_no = "" : SinsuS_kigou = "" : SinsuS_bangou = "" : SinsuS_koufu = "" : SinsuS_yuukou = "" : SinsuS_syoku = ""
        IinsuS_futan = 0 : IinsuS_gendo = 0
        If Iflug = 3 Then
            ShospS_tel = "" : ShospS_name = "" : ShospS_address = "" : ShospS_ken = "" : ShospS_code = ""
            SdoctS_ID = "" : SdoctS_name = "" : SdoctS_furigana = "" : SdepaS_name = ""
        End If
    End Sub

    ''' <summary>
    ''' Reads the patient with ID Stel (or, when Stel is empty, named exactly Sname) and the
    ''' insurance valid on Sdate (yyyy/MM/dd): of the patient's current insurance (insu_custs.IN_ID)
    ''' and those its consultations used (CO_insu), the newest whose issue date is not after Sdate
    ''' and whose expiry date is empty or not before it; when none is valid, the current one. Dates
    ''' stored as yyyyMMdd are compared as yyyy/MM/dd. Imode is 2 at every caller (patient and
    ''' insurance). False when there is no such patient; ScustS_name then holds Sname.
    ''' </summary>
    Public Function DataCustInOut(ByRef con As OleDb.OleDbConnection, ByVal Stel As String, ByVal Sname As String, ByVal Sdate As String, ByVal Imode As Integer) As Boolean
        Dim cmd As New OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim Icurrent As Integer
        Dim Bvalid As Boolean
        Dim Bset As Boolean = False

        ScustS_name = Sname
        cmd.Connection = con
        If Len(Stel) > 0 Then
            cmd.CommandText = "SELECT * FROM insu_custs WHERE IC_custTelID=?"
            cmd.Parameters.AddWithValue("@tel", Stel)
        Else
            cmd.CommandText = "SELECT * FROM insu_custs WHERE IC_customer=?"
            cmd.Parameters.AddWithValue("@name", If(Sname, ""))
        End If
        rd = cmd.ExecuteReader
        If rd.Read = False Then
            rd.Close()
            Return False
        End If
        ScustS_tel = StrCheck(rd("IC_custTelID")) : ScustS_name = StrCheck(rd("IC_customer")) : ScustS_furigana = StrCheck(rd("IC_furigana"))
        ScustS_disti = StrCheck(rd("IC_distinction")) : ScustS_birth = StrCheck(rd("IC_birthdate")) : ScustS_kind = StrCheck(rd("IC_kind"))
        ScustS_kubun = StrCheck(rd("IC_kubun")) : ScustS_address = StrCheck(rd("IC_address")) : ScustS_quali = StrCheck(rd("IC_quali"))
        ScustS_mode = StrCheck(rd("IC_mode")) : ScustS_data = StrCheck(rd("IC_data")) : ScustS_reference = StrCheck(rd("IC_reference"))
        ScustS_memo = StrCheck(rd("IC_memo")) : ScustS_allergy = StrCheck(rd("IC_allergy")) : ScustS_dr_allergy = StrCheck(rd("IC_dr_allergy"))
        ScustS_heiyou = StrCheck(rd("IC_heiyou")) : ScustS_otc_heiyou = StrCheck(rd("IC_otc_heiyou")) : ScustS_fukusayou = StrCheck(rd("IC_fukusayou"))
        ScustS_taisitu = StrCheck(rd("IC_taisitu")) : ScustS_comment = StrCheck(rd("IC_comment")) : ScustS_yakkyoku = StrCheck(rd("IC_yakkyoku"))
        ScustS_kakari_ya = StrCheck(rd("IC_kakari_ya"))
        Icurrent = ValCheck(rd("IN_ID"))
        rd.Close()

        SinsuS_no = "" : SinsuS_kigou = "" : SinsuS_bangou = "" : SinsuS_koufu = "" : SinsuS_yuukou = "" : SinsuS_syoku = ""
        IinsuS_futan = 0 : IinsuS_gendo = 0
        cmd.Parameters.Clear()
        cmd.CommandText = "SELECT * FROM insurances WHERE IN_ID=? OR IN_ID IN (SELECT CO_insu FROM considerations WHERE IC_custTelID=?) ORDER BY IN_ID DESC"
        cmd.Parameters.AddWithValue("@in", Icurrent)
        cmd.Parameters.AddWithValue("@tel", ScustS_tel)
        rd = cmd.ExecuteReader
        Do While rd.Read
            Bvalid = DateChangeNum(StrCheck(rd("IN_koufu_date"))) <= Sdate AndAlso
                (StrCheck(rd("IN_yuukou_date")) = "" OrElse DateChangeNum(StrCheck(rd("IN_yuukou_date"))) >= Sdate)
            If Bvalid OrElse (Not Bset AndAlso ValCheck(rd("IN_ID")) = Icurrent) Then
                SinsuS_no = StrCheck(rd("IN_insurance")) : SinsuS_kigou = StrCheck(rd("IN_kigou")) : SinsuS_bangou = StrCheck(rd("IN_bangou"))
                SinsuS_koufu = StrCheck(rd("IN_koufu_date")) : SinsuS_yuukou = StrCheck(rd("IN_yuukou_date")) : SinsuS_syoku = StrCheck(rd("IN_syokumu"))
                IinsuS_futan = ValCheck(rd("IN_rate")) : IinsuS_gendo = ValCheck(rd("IN_gendo"))
                Bset = True
                If Bvalid Then Exit Do
            End If
        Loop
        rd.Close()
        cmd.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Adds patient Stel (insu_custs) and, as a new insurances row linked by IN_ID, their insurance.
    ''' Sgendo and the subsidy, reduction and local fields (Ssyoku on) are the OQS caller's "" for a
    ''' new patient; of them IN_gendo and IN_syokumu are written. Sadd1-4 are unused ("" at the caller).
    ''' </summary>
    Public Function AddCustInOut(ByRef con As OleDb.OleDbConnection, Stel As String, Sname As String, Sfurigana As String, Sdisti As String,
            Sbirth As String, Skind As String, Skubun As String, Saddress As String, Sallergy As String, Sdr_allergy As String, Sheiyou As String,
            Sotc_heiyou As String, Sfukusayou As String, Staisitu As String, Scomment As String, Syakkyoku As String, Skakari_ya As String,
            Sdata As String, Smode As String, Squali As String, Sreference As String, Smemo As String, Sinsu As String, Skigou As String,
            Sbangou As String, Skoufu As String, Syuukou As String, Sfutan As String, Sgendo As String, Ssyoku As String,
            Sgen_no As String, Sgen_kubun As String, Sgen_wari As String, Sgen_kin As String,
            Spub1_no As String, Spub1_zyukyu As String, Spub1_futan As String, Spub1_nini As String, Spub1_zyou As String,
            Spub2_no As String, Spub2_zyukyu As String, Spub2_futan As String, Spub2_nini As String, Spub2_zyou As String,
            Spub3_no As String, Spub3_zyukyu As String, Spub3_futan As String, Spub3_nini As String, Spub3_zyou As String,
            Spub4_no As String, Spub4_zyukyu As String, Spub4_futan As String, Spub4_nini As String, Spub4_zyou As String,
            Slo_kigou As String, Slo_no As String, Slo_zyukyu As String, Slo_futan As String, Slo_zyougen As String, Slo_mozi As String,
            Sadd1 As String, Sadd2 As String, Sadd3 As String, Sadd4 As String) As Boolean
        Dim cmd As New OleDb.OleDbCommand
        cmd.Connection = con
        cmd.CommandText = "INSERT INTO insu_custs (IC_custTelID,IC_customer,IC_furigana,IC_distinction,IC_birthdate,IC_kind,IC_kubun," &
            "IC_address,IC_allergy,IC_dr_allergy,IC_heiyou,IC_otc_heiyou,IC_fukusayou,IC_taisitu,IC_comment,IC_yakkyoku,IC_kakari_ya," &
            "IC_data,IC_mode,IC_quali,IC_reference,IC_memo,IN_ID,PU_1ID,PU_2ID,PU_3ID,PU_4ID,LO_ID,IC_flugs,IC_reserve) " &
            "VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,0,0,0,0,0,0,0,'')"
        ParamInOut(cmd, Stel, Sname, Sfurigana, Sdisti, Sbirth, Skind, Skubun, Saddress, Sallergy, Sdr_allergy, Sheiyou, Sotc_heiyou,
                   Sfukusayou, Staisitu, Scomment, Syakkyoku, Skakari_ya, Sdata, Smode, Squali, Sreference, Smemo)
        cmd.ExecuteNonQuery()
        AddInsuInOut(cmd, Stel, Sinsu, Skigou, Sbangou, Skoufu, Syuukou, Sfutan, Sgendo, Ssyoku)
        cmd.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Rewrites the insu_custs row of Sold_tel (the ID the row had; Stel is its ID now). With Iflug
    ''' 1, 6 or 7 (the OQS updates that take the reply's insurance) the insurance is added as a new
    ''' insurances row and linked by IN_ID, so the consultations keep the insurance they used; other
    ''' Iflug leave the insurance. The subsidy, reduction and local fields are not written here.
    ''' </summary>
    Public Function UpdateCustInOut(ByRef con As OleDb.OleDbConnection, Stel As String, Sname As String, Sfurigana As String, Sdisti As String,
            Sbirth As String, Skind As String, Skubun As String, Saddress As String, Sallergy As String, Sdr_allergy As String, Sheiyou As String,
            Sotc_heiyou As String, Sfukusayou As String, Staisitu As String, Scomment As String, Syakkyoku As String, Skakari_ya As String,
            Sdata As String, Smode As String, Squali As String, Sreference As String, Smemo As String, Sinsu As String, Skigou As String,
            Sbangou As String, Skoufu As String, Syuukou As String, Sfutan As String, Sgendo As String, Ssyoku As String,
            Sgen_no As String, Sgen_kubun As String, Sgen_wari As String, Sgen_kin As String,
            Spub1_no As String, Spub1_zyukyu As String, Spub1_futan As String, Spub1_nini As String, Spub1_zyou As String,
            Spub2_no As String, Spub2_zyukyu As String, Spub2_futan As String, Spub2_nini As String, Spub2_zyou As String,
            Spub3_no As String, Spub3_zyukyu As String, Spub3_futan As String, Spub3_nini As String, Spub3_zyou As String,
            Spub4_no As String, Spub4_zyukyu As String, Spub4_futan As String, Spub4_nini As String, Spub4_zyou As String,
            Slo_kigou As String, Slo_no As String, Slo_zyukyu As String, Slo_futan As String, Slo_zyougen As String, Slo_mozi As String,
            Sold_tel As String, Sold_name As String, Iflug As Integer) As Boolean
        Dim cmd As New OleDb.OleDbCommand
        cmd.Connection = con
        cmd.CommandText = "UPDATE insu_custs SET IC_custTelID=?,IC_customer=?,IC_furigana=?,IC_distinction=?,IC_birthdate=?,IC_kind=?,IC_kubun=?," &
            "IC_address=?,IC_allergy=?,IC_dr_allergy=?,IC_heiyou=?,IC_otc_heiyou=?,IC_fukusayou=?,IC_taisitu=?,IC_comment=?,IC_yakkyoku=?," &
            "IC_kakari_ya=?,IC_data=?,IC_mode=?,IC_quali=?,IC_reference=?,IC_memo=? WHERE IC_custTelID=?"
        ParamInOut(cmd, Stel, Sname, Sfurigana, Sdisti, Sbirth, Skind, Skubun, Saddress, Sallergy, Sdr_allergy, Sheiyou, Sotc_heiyou,
                   Sfukusayou, Staisitu, Scomment, Syakkyoku, Skakari_ya, Sdata, Smode, Squali, Sreference, Smemo, Sold_tel)
        cmd.ExecuteNonQuery()
        If Iflug = 1 Or Iflug = 6 Or Iflug = 7 Then AddInsuInOut(cmd, Stel, Sinsu, Skigou, Sbangou, Skoufu, Syuukou, Sfutan, Sgendo, Ssyoku)
        cmd.Dispose()
        Return True
    End Function

    ' Adds an insurances row and links patient Stel to it, reading the new IN_ID back as MAX(IN_ID)
    ' as the rest of the program does.
    Private Sub AddInsuInOut(ByVal cmd As OleDb.OleDbCommand, ByVal Stel As String, ByVal Sinsu As String, ByVal Skigou As String, ByVal Sbangou As String,
                             ByVal Skoufu As String, ByVal Syuukou As String, ByVal Sfutan As String, ByVal Sgendo As String, ByVal Ssyoku As String)
        Dim rd As OleDb.OleDbDataReader
        Dim Id As Integer = 0
        cmd.CommandText = "INSERT INTO insurances (IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_syokumu,IN_koufu_date,IN_yuukou_date,IN_recerve,IN_gendo) VALUES (?,?,?,?,?,?,?,'',?)"
        ParamInOut(cmd, Sinsu, Skigou, Sbangou, CInt(Val(Sfutan)), Ssyoku, Skoufu, Syuukou, CInt(Val(Sgendo)))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
        cmd.CommandText = "SELECT MAX(IN_ID) AS max_ID FROM insurances"
        rd = cmd.ExecuteReader
        If rd.Read Then Id = ValCheck(rd("max_ID"))
        rd.Close()
        cmd.CommandText = "UPDATE insu_custs SET IN_ID=? WHERE IC_custTelID=?"
        ParamInOut(cmd, Id, Stel)
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub ParamInOut(ByVal cmd As OleDb.OleDbCommand, ByVal ParamArray Ovalue() As Object)
        cmd.Parameters.Clear()
        For Each O As Object In Ovalue
            cmd.Parameters.AddWithValue("?", If(O, ""))
        Next
    End Sub

    ''' <summary>
    ''' Reads the hospital (ShospS_*), doctor (SdoctS_*) and department (SdepaS_name) of DHD Idhd,
    ''' and returns Idhd, or 0 when there is no such DHD (the fields are then left as they were).
    ''' The other arguments are the caller's fixed ones (nsipsB: Nothing, False, "", "", "", 4, 0, 2).
    ''' </summary>
    Public Function AcquDHDsDataInOut(ByRef con As OleDb.OleDbConnection, ByVal Octl As Object, ByVal Idhd As Integer, ByVal Bflug As Boolean,
            ByVal Shosp As String, ByVal Sdoct As String, ByVal Sdepa As String, ByVal Ikind As Integer, ByVal Ino As Integer, ByVal Imode As Integer) As Integer
        Dim cmd As New OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim Iret As Integer = 0
        cmd.Connection = con
        cmd.CommandText = "SELECT HO_telID, HO_medical, HO_address, HO_ken, HO_code, DO_doctID, DO_name, DO_furigana, " &
            "(SELECT DE_name FROM departments WHERE DE_ID=DE_kID) AS DE_name FROM DHDs, hospitals, doctors " &
            "WHERE HO_kID=HO_telID AND DO_kID=DO_doctID AND DHD_ID=?"
        cmd.Parameters.AddWithValue("@dhd", Idhd)
        rd = cmd.ExecuteReader
        If rd.Read Then
            ShospS_tel = StrCheck(rd("HO_telID")) : ShospS_name = StrCheck(rd("HO_medical")) : ShospS_address = StrCheck(rd("HO_address"))
            ShospS_ken = StrCheck(rd("HO_ken")) : ShospS_code = StrCheck(rd("HO_code"))
            SdoctS_ID = StrCheck(rd("DO_doctID")) : SdoctS_name = StrCheck(rd("DO_name")) : SdoctS_furigana = StrCheck(rd("DO_furigana"))
            SdepaS_name = StrCheck(rd("DE_name"))
            Iret = Idhd
        End If
        rd.Close()
        cmd.Dispose()
        Return Iret
    End Function
End Module
