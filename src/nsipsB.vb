' Builds the NSIPS linkage text for the prescription selected by InsuDataB.IpresNO and writes it
' as Shift_JIS files under the configured output folder. NSIPS_Connect walks ten output slots. For
' each slot whose timing matches, it gets text from NSIPS_MAKE, or from InsuDataB.SnsipsDelete for
' category "D", and hands it to NSIPS_OUT. NSIPS_MAKE first works out the one-dose-packaging and
' crushing levels into module fields, possibly asking the user, and only then calls the Out_*
' builders that read those fields, so that order must be kept. Each builder returns one
' comma-separated record; apart from the header, each starts with a fixed identifier from "1" to
' "7". Every field goes through FU_Check_NsipsField, whose messages pile up in Serror without
' stopping output.
Imports System.Data.OleDb
Module nsipsB


    ''' <summary>
    ''' Reception number per prescription slot, indexed by InsuDataB.IpresNO (0 to 2). For
    ''' categories A and B it is issued by NsipsUketuke. For D and U it is read back from the
    ''' prescription data. It is written into the prescription record.
    ''' </summary>
    Public Insips_uketuke(2) As Integer
    ''' <summary>
    ''' Prescription ID for which the slot's reception number was last issued. NSIPS_MAKE compares
    ''' it with Scons_pres_ID so that rebuilding the same prescription reuses the number instead of
    ''' taking a new one from the daily counter.
    ''' </summary>
    Public Snsips_pres(2) As String
    ''' <summary>
    ''' Packaging method written into the patient, usage and drug records. It is 1 or 2 when set
    ''' from IconHouNSI or from the Yes/No dialog, and 0 on Cancel. When neither path assigns it, it
    ''' keeps its value from the previous build, because it is module-level.
    ''' </summary>
    Public Insips_ihhou As Integer = 0
    Private IPatient_ihhou As Integer = 0   '一包化：0(なし)1(グレー)2(黒）
    ''' <summary>
    ''' Crushing instruction written into the patient, usage and drug records. It is 1 when forced
    ''' by IconFunNSI or accepted in the dialog, and 0 when the dialog is declined. Otherwise it
    ''' keeps the previous value.
    ''' </summary>
    Public Insips_funsai As Integer = 0
    Private IPatient_funsai As Integer = 0  '粉砕：0(なし)1(グレー)2(黒）
    ''' <summary>
    ''' One entry per RP, rebuilt on each NSIPS_MAKE call. It holds 0 when no drug of the RP carries
    ''' a matching addition code, 1 when some do, and 2 when all do. Out_Usage and Out_Drug read it
    ''' by RP index, so it must be filled before they run.
    ''' </summary>
    Private IUsage_funsai(0) As Integer     '製剤ファイルから生成
    ''' <summary>
    ''' Running drug number inside the current RP. NSIPS_MAKE resets it per RP and increments it
    ''' just before each Out_Drug call, which writes it as the drug record's number field, so
    ''' numbering restarts at 1 in every RP.
    ''' </summary>
    Public Insips_drug As Integer = 0
    ''' <summary>
    ''' Category letter set by the caller before a build. It becomes the first character of the
    ''' output file name and the prescription record's update field. It also selects the delete path
    ''' in NSIPS_Connect, the reception-number branch in NSIPS_MAKE, and the old-file-name logic in
    ''' Out_Header.
    ''' </summary>
    Public Snsips_kubun As String = ""
    Public Insips_kansa As Integer = 0      '強制監査提示：0今回のみ初回のみはINIファイルによって決定
    ''' <summary>
    ''' Accumulates the messages from every FU_Check_NsipsField call, each ending with a line break.
    ''' Nothing in this module clears it, so messages from several builds pile up unless the caller
    ''' resets it.
    ''' </summary>
    Public Serror As String = ""

    '***連携出力対象のDBがあるか
    Public Function NSIPS_Connect(ByRef yr_nsiCON As System.Data.OleDb.OleDbConnection, _
                                 ByRef dr_nsiCON As System.Data.OleDb.OleDbConnection, _
                                 ByVal IpreNo As Integer, ByVal Itiming As Integer) As Boolean


        ' Returns False as soon as one matching slot fails to build or write. Returns True when
        ' output is disabled or every matching slot was written; IpreNo and the connections are
        ' passed through to NSIPS_MAKE.
        Dim Lfunc As Boolean = False
        Dim Ifile As Integer
        Dim Stxt As String = ""

        ' An empty output folder setting means linkage is switched off, which counts as success so
        ' callers continue normally.
        If Len(Sout_folderNSI) < 1 Then
            Lfunc = True
            Return Lfunc
        End If

        ' Slots 0 to 9 each have their own timing value. Every slot whose ItimingNSI equals
        ' Itiming gets its own file, so one call can write several files. Ifile is later turned
        ' into folder SIPS1 to SIPS10 by NSIPS_OUT.
        For Ifile = 0 To 9
            If ItimingNSI(Ifile) = Itiming Then
                ' A delete request does not need the full record set. Its text comes from
                ' InsuDataB.SnsipsDelete for the current prescription, while every other category
                ' is built by NSIPS_MAKE for this slot.
                If Snsips_kubun = "D" Then
                    Stxt = InsuDataB.SnsipsDelete(InsuDataB.IpresNO)
                Else
                    Stxt = NSIPS_MAKE(yr_nsiCON, dr_nsiCON, IpreNo, Ifile)
                End If
                ' OrElse skips the write when the text is empty, so a failed build never produces
                ' a file. The first failure returns False at once; files already written for
                ' earlier slots stay in place.
                If Stxt = "" OrElse NSIPS_OUT(Stxt, Ifile) = False Then Return Lfunc
            End If
        Next
        ' Reached when every matching slot was written, or when no slot's timing matched, which
        ' also counts as success.
        Lfunc = True
        Return Lfunc

    End Function
    '***Nsips出力
    Public Function NSIPS_MAKE(ByRef yr_nsipsCON As System.Data.OleDb.OleDbConnection, _
                               ByRef dr_nsipsCON As System.Data.OleDb.OleDbConnection, _
                               ByVal IpreNo As Integer, ByVal Ipublication As Integer) As String

        ' Produces the whole text for one slot. The header and patient records come first. Then,
        ' for each RP, a prescription record appears when the group changes, followed by a usage
        ' record and that RP's drug records. The text ends with one dispensation record, one
        ' detail record per RP, and one record per prescription-level addition, each line ended by
        ' CRLF. Ipublication is the slot index and only feeds the issue flags of the prescription
        ' record.
        Dim Stemp As String = ""
        Dim Sbunkatu As String
        Dim Irc As String
        Dim I_pres, i, i2 As Integer
        Dim Iresult As Integer
        Dim Scnt_zai As Integer
        Dim Sname As String = ""
        Dim Sms As String = ""
        Dim Lfunc_kasan As Boolean = False
        Dim Scode_add As String
        Dim Sname_add As String
        Dim Ikasancnt, Ikasancnt2 As Integer
        Dim Izai_drugcnt As Integer
        Dim Scode_pic As String
        Dim Scode_kizyun As String
        Dim Scode_taiou As String
        Dim Sname_drug As String
        Dim Sjoshoku As String
        Dim stxt_header As String
        Dim stxt_patient As String
        Dim stxt_prescription As String
        Dim stxt_usage As String
        Dim stxt_drug As String
        Dim stxt_Dispensation As String
        Dim stxt_DispensationMinute As String
        Dim stxt_Addition As String
        Dim SzaiKey As String
        Dim Inums As Integer

        Stemp = ""
        Sname_add = ""
        Scode_add = ""
        Sjoshoku = ""
        SzaiKey = "@"
        ' The return value is cleared first so that any path leaving through ErrorHandle gives the
        ' caller an empty string, which NSIPS_Connect treats as a failure.
        NSIPS_MAKE = ""
        ' Errors raised inside the Out_* builders and helper calls also land here, because
        ' unstructured error handling in this procedure catches exceptions from the procedures it
        ' calls.
        On Error GoTo ErrorHandle

        '***処方箋登録年月日を取得
        If Snsips_kubun = "A" Or Snsips_kubun = "B" Then
            Irc = ""
            ' A new reception number is taken only when the slot's prescription ID changed since
            ' the last issue. Repeating a build for the same prescription keeps the number. For D
            ' and U the number is instead read back from Spres_data with the same position
            ' arguments, 2 and 3, and converted with Val.
            If Snsips_pres(InsuDataB.IpresNO) <> InsuDataB.Scons_pres_ID(InsuDataB.IpresNO) Then
                Snsips_pres(InsuDataB.IpresNO) = InsuDataB.Scons_pres_ID(InsuDataB.IpresNO)
                Insips_uketuke(InsuDataB.IpresNO) = NsipsUketuke()
                ' The number is stored into Spres_data as exactly three digits. For example, 7
                ' becomes "007" and 1234 becomes "234", because only the rightmost three
                ' characters of the zero-padded text are kept.
                InsuDataB.Spres_data(InsuDataB.IpresNO) = ConvPresDataInsu(InsuDataB.Spres_data(InsuDataB.IpresNO), 2, 3, Right("000" & Format(Insips_uketuke(InsuDataB.IpresNO), ""), 3), 2)
            End If
        ElseIf Snsips_kubun = "D" Or Snsips_kubun = "U" Then
            '更新データ処方箋番号が連携IPか連携受付番号があること
            Insips_uketuke(InsuDataB.IpresNO) = CInt(Val(ConvPresDataInsu(InsuDataB.Spres_data(InsuDataB.IpresNO), 2, 3, "", 1)))
        End If

        ' Izai_array_suu is used as the last RP index everywhere in this module, so this ReDim
        ' gives one entry for each RP, indices 0 through Izai_array_suu.
        ReDim IUsage_funsai(InsuDataB.Izai_array_suu(InsuDataB.IpresNO))
        ' Scnt_zai ends as the number of RPs, Izai_array_suu + 1. It is the total against which
        ' the packaging and crushing counts are compared.
        Scnt_zai = 0
        Inums = 0
        Ikasancnt = 0
        For i = 0 To InsuDataB.Izai_array_suu(InsuDataB.IpresNO)
            Scnt_zai = Scnt_zai + 1
            ' Counts RPs whose kind field, index 6, is "一包". This count alone decides the
            ' prescription-level packaging level.
            If InsuDataB.Spres_zai(InsuDataB.IpresNO, 6, i) = "一包" Then Inums = Inums + 1
            ' IconFunNSI picks which addition codes count. Setting 1 uses three codes, 2 uses one
            ' code, and 3 and 4 use all four. Any other setting counts nothing, so crushing stays
            ' off. The RP's field 9 is searched by substring, so a code anywhere in the list
            ' matches.
            Select Case IconFunNSI
                Case 1
                    If InStr(InsuDataB.Spres_zai(InsuDataB.IpresNO, 9, i), "430004570") > 0 Or _
                    InStr(InsuDataB.Spres_zai(InsuDataB.IpresNO, 9, i), "430001070") > 0 Or _
                    InStr(InsuDataB.Spres_zai(InsuDataB.IpresNO, 9, i), "430001670") > 0 Then
                        Ikasancnt = Ikasancnt + 1
                    End If
                Case 2
                    If InStr(InsuDataB.Spres_zai(InsuDataB.IpresNO, 9, i), "430003170") > 0 Then
                        Ikasancnt = Ikasancnt + 1
                    End If
                Case 3, 4
                    If InStr(InsuDataB.Spres_zai(InsuDataB.IpresNO, 9, i), "430003170") > 0 Or _
                    InStr(InsuDataB.Spres_zai(InsuDataB.IpresNO, 9, i), "430004570") > 0 Or _
                    InStr(InsuDataB.Spres_zai(InsuDataB.IpresNO, 9, i), "430001070") > 0 Or _
                    InStr(InsuDataB.Spres_zai(InsuDataB.IpresNO, 9, i), "430001670") > 0 Then
                        Ikasancnt = Ikasancnt + 1
                    End If
            End Select
            '剤単位での検討
            Izai_drugcnt = 0
            ' Per-RP counters: Izai_drugcnt counts the drugs belonging to this RP, and Ikasancnt2
            ' counts those whose field 7 contains one of the selected codes.
            Ikasancnt2 = 0
            For i2 = 0 To InsuDataB.Idrug_array_suu(InsuDataB.IpresNO)
                ' A drug belongs to an RP when its key in field 0 equals the RP's key in field 0.
                ' This same matching rule is used again when drug records are written.
                If InsuDataB.Spres_drug(InsuDataB.IpresNO, 0, i2) = InsuDataB.Spres_zai(InsuDataB.IpresNO, 0, i) Then
                    Izai_drugcnt = Izai_drugcnt + 1
                    Select Case IconFunNSI
                        Case 1
                            If InStr(InsuDataB.Spres_drug(InsuDataB.IpresNO, 7, i2), "430004570") > 0 Or _
                            InStr(InsuDataB.Spres_drug(InsuDataB.IpresNO, 7, i2), "430001070") > 0 Or _
                            InStr(InsuDataB.Spres_drug(InsuDataB.IpresNO, 7, i2), "430001670") > 0 Then
                                Ikasancnt2 = Ikasancnt2 + 1
                            End If
                        Case 2
                            If InStr(InsuDataB.Spres_drug(InsuDataB.IpresNO, 7, i2), "430003170") > 0 Then
                                Ikasancnt2 = Ikasancnt2 + 1
                            End If
                        Case 3, 4
                            If InStr(InsuDataB.Spres_drug(InsuDataB.IpresNO, 7, i2), "430003170") > 0 Or _
                            InStr(InsuDataB.Spres_drug(InsuDataB.IpresNO, 7, i2), "430004570") > 0 Or _
                            InStr(InsuDataB.Spres_drug(InsuDataB.IpresNO, 7, i2), "430001070") > 0 Or _
                            InStr(InsuDataB.Spres_drug(InsuDataB.IpresNO, 7, i2), "430001670") > 0 Then
                                Ikasancnt2 = Ikasancnt2 + 1
                            End If
                    End Select
                End If
            Next
            ' Example: an RP with three drugs, one carrying a matching code, gets 1; all three
            ' matching gives 2. An RP with no drugs has both counts at 0 and gets 0.
            If Ikasancnt2 = 0 Then
                IUsage_funsai(i) = 0
            ElseIf Ikasancnt2 > 0 And Ikasancnt2 < Izai_drugcnt Then
                IUsage_funsai(i) = 1
            ElseIf Ikasancnt2 = Izai_drugcnt Then
                IUsage_funsai(i) = 2
            End If
        Next

        '一包化判定
        If Inums = 0 Then
            ' Prescription-level packaging: with four RPs, none "一包" gives 0, one gives 1, and all
            ' four give 2. Only level 2 writes the method into the patient record; any level above
            ' 0 lets "一包" RPs carry it in their usage and drug records.
            IPatient_ihhou = 0
        ElseIf Inums > 0 And Inums < Scnt_zai Then
            IPatient_ihhou = 1
        ElseIf Inums = Scnt_zai Then
            IPatient_ihhou = 2
        End If

        '***粉砕判定
        If Ikasancnt = 0 Then
            ' Crushing level uses the RP count gathered in the first loop, not the per-drug
            ' counts. For example, two of five RPs whose own addition list holds a selected code
            ' gives 1, and five of five gives 2.
            IPatient_funsai = 0
        ElseIf Ikasancnt > 0 And Ikasancnt < Scnt_zai Then
            IPatient_funsai = 1
        ElseIf Ikasancnt = Scnt_zai Then
            IPatient_funsai = 2
        End If


        '***一包化がある場合の指示
        If IPatient_ihhou > 0 Then
            ' IconHouNSI 1 or 2 fixes the method without asking. Setting 3 falls out of this
            ' Select and reaches the dialog. Any other value skips both, leaving Insips_ihhou as
            ' it was.
            Select Case IconHouNSI
                Case 1
                    Insips_ihhou = 1
                    GoTo NEXT_IPPOUKA
                Case 2
                    Insips_ihhou = 2
                    GoTo NEXT_IPPOUKA
                Case 3
                Case Else
                    GoTo NEXT_IPPOUKA
            End Select
            ' Yes chooses 1 and No chooses 2, each jumping past the reset. Cancel drops out of the
            ' Select to the line that sets 0.
            Select Case MsgBox("一包化が指定されています。Nsips出力ファイルに一包化の方法を指定してください。" & vbCrLf & _
                   "【縦割り分包】連続分包・・・はい" & vbCrLf & _
                   "【横割り分包】繰り返し分包・・・いいえ" & vbCrLf & _
                   "一包化指示しない・・・キャンセル", vbYesNoCancel)
                Case vbYes
                    Insips_ihhou = 1
                    GoTo NEXT_IPPOUKA
                Case vbNo
                    Insips_ihhou = 2
                    GoTo NEXT_IPPOUKA
                Case vbCancel
                Case Else
                    GoTo NEXT_IPPOUKA
            End Select
            ' Reached only through setting 3 followed by Cancel in the dialog.
            Insips_ihhou = 0
        End If
        '***粉砕がある場合の指示
NEXT_IPPOUKA:
        ' IconFunNSI 1, 2 or 3 turns crushing on without asking. Setting 4 asks. Any other setting
        ' leaves Insips_funsai untouched.
        If IPatient_funsai > 0 Then
            Select Case IconFunNSI
                Case 1, 2, 3
                    Insips_funsai = 1
                    GoTo NEXT_FUNKOU

                Case 4
                Case Else
                    GoTo NEXT_FUNKOU
            End Select
            ' Only reached with setting 4. Yes sets 1; No falls through to the line that sets 0.
            Select Case MsgBox("嚥下困難者用製剤加算、または自家製剤加算が算定されています。Nsips出力ファイルに粉砕指示を出力しますか。", vbYesNo)
                Case vbYes
                    Insips_funsai = 1
                    GoTo NEXT_FUNKOU
                Case vbNo
                Case Else
                    GoTo NEXT_FUNKOU
            End Select
            Insips_funsai = 0
        End If

' From here the records are concatenated. The packaging and crushing values above must already be
' final, because Out_Patient, Out_Usage and Out_Drug read them from the module fields.
NEXT_FUNKOU:
        '***出力
        '***ヘッダー出力
        Stemp = Stemp & Out_Header() & vbCrLf
        '***患者情報出力
        Stemp = Stemp & Out_Patient(InsuDataB.IpresNO) & vbCrLf

        '剤単位の処理
        For i = 0 To InsuDataB.Izai_array_suu(InsuDataB.IpresNO)
            ' A prescription record is written for the first RP and for every RP whose field 2
            ' differs from the previous RP's. Consecutive RPs sharing field 2 therefore fall under
            ' one prescription record.
            If (i = 0 OrElse InsuDataB.Spres_zai(InsuDataB.IpresNO, 2, i - 1) <> InsuDataB.Spres_zai(InsuDataB.IpresNO, 2, i)) Then
                ' An RP with an empty field 2 looks up Ldhd_pres_ID instead. Sname must be numeric
                ' for CInt; otherwise the error ends the build through ErrorHandle.
                If InsuDataB.Spres_zai(InsuDataB.IpresNO, 2, i) <> "" Then
                    Sname = InsuDataB.Spres_zai(InsuDataB.IpresNO, 2, i)
                Else
                    Sname = CStr(InsuDataB.Ldhd_pres_ID(InsuDataB.IpresNO))
                End If
                ' The lookup runs once per group, immediately before Out_Prescription builds that
                ' group's record.
                Iresult = DBin_outB.AcquDHDsDataInOut(yr_nsipsCON, Nothing, CInt(Sname), False, "", "", "", 4, 0, 2)
                ' The slot index travels on so the prescription record takes this slot's
                ' issue-flag settings.
                Stemp = Stemp & Out_Prescription(InsuDataB.IpresNO, 0, i, Ipublication) & vbCrLf
            End If
            '用法出力
            Stemp = Stemp & Out_Usage(InsuDataB.IpresNO, 0, i) & vbCrLf
            '***薬品
            Insips_drug = 0
            '剤単位から薬剤単位に
            For i2 = 0 To InsuDataB.Idrug_array_suu(InsuDataB.IpresNO)
                ' Each drug whose key matches the RP gets the next number in Insips_drug before
                ' Out_Drug is called, because Out_Drug reads that field for its number column.
                If InsuDataB.Spres_drug(InsuDataB.IpresNO, 0, i2) = InsuDataB.Spres_zai(InsuDataB.IpresNO, 0, i) Then
                    Insips_drug = Insips_drug + 1
                    Stemp = Stemp & Out_Drug(dr_nsipsCON, InsuDataB.IpresNO, 0, i, 0, i2) & vbCrLf
                End If
            Next
        Next
        '調剤録部
        Stemp = Stemp & Out_Dispensation(InsuDataB.IpresNO, 0, 0) & vbCrLf
        '調剤録明細部
        For i = 0 To InsuDataB.Izai_array_suu(InsuDataB.IpresNO)
            ' One detail record per RP, in RP order, after the single dispensation record.
            Stemp = Stemp & Out_DispensationMinute(InsuDataB.IpresNO, 0, i) & vbCrLf
        Next

        '***加算情報
        Sbunkatu = InsuDataB.Spres_co_add(InsuDataB.IpresNO)
        ' Ikasancnt is reused here as the sequence number of the addition records, starting at 1.
        Ikasancnt = 0
        ' Spres_co_add is a comma-separated list. Each pass takes the head item and keeps the
        ' rest, so one addition record is written per item until the list is empty.
        Do While Sbunkatu <> ""
            Sms = LeftStrS(Sbunkatu, ",")
            Sbunkatu = RightStr(Sbunkatu, ",")
            Ikasancnt = Ikasancnt + 1
            ' The third part of the item becomes the points value through CShort. A part that
            ' cannot convert raises an error that ends the build through ErrorHandle with an empty
            ' result.
            Iresult = CShort(AcquKasanSplitInsu(Sms, 3)) 'Out_Additionだけはコロン以降の数値を使用するため他との整合が．．．あとあとわかりにくい。
            Scode_add = AcquKasanSplitInsu(Sms, 2)
            Sname_add = ReseB.AcquTyouMastRese(Scode_add, 5)
            ' The count column is always 1 here; the name comes from ReseB.AcquTyouMastRese for
            ' the code.
            Stemp = Stemp & Out_Addition(Ikasancnt, Scode_add, Sname_add, 1, Iresult) & vbCrLf
        Loop
        ' The result is assigned only after every record was built, so an interrupted build never
        ' returns partial text.
        NSIPS_MAKE = Stemp
        Exit Function

ErrorHandle:
        ' Errors 58 and 75 continue at the next statement. Any other error shows its number and
        ' text, and the function ends with the empty string set at the start.
        If Err.Number = 58 Or Err.Number = 75 Then
            Resume Next
        End If
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number))

    End Function
    '***Nsips出力
    Public Function NSIPS_OUT(ByVal Stxt_nsips As String, ByVal Ipublication As Integer) As Boolean
        Dim Stmp As String
        Dim sfile As String
        On Error GoTo ErrorHandle

        ' Slot index 0 maps to folder SIPS1 and index 9 to SIPS10, because Format with an empty
        ' pattern writes the number without padding.
        Stmp = (Sout_folderNSI & "\SIPS" & Format(Ipublication + 1, "") & "\DATA")    'フォルダ名はSIPS 01....SIPS 10
        Dim Sindex As String = Sout_folderNSI & "\SIPS" & Format(Ipublication + 1, "") & "\INDEX"    'フォルダ名はSIPS 01....SIPS 10
        ' The file name is based on the prescription ID after StrPartCrea with "/".
        sfile = StrPartCrea(InsuDataB.Scons_pres_ID(InsuDataB.IpresNO), "/")
        ' Keeps the last 15 characters of 13 zeros plus the ID. For example, "12345" becomes
        ' "000000000012345", and an ID longer than 15 keeps its last 15. An ID shorter than two
        ' characters gives a negative start index and raises an error.
        sfile = Format("0000000000000" & sfile, "").Substring(Format("0000000000000" & sfile, "").Length - 15)
        ' The stem is 21 characters: the category letter, the 15-digit ID, and a five-digit
        ' sequence starting at "00000". For example, "A000000000012345" + "00000.txt".
        sfile = Snsips_kubun & sfile & "00000.txt"     '先頭＝業務区分（A:全部送信、B：会計のみ、D:削除、U:更新）'00000(0を連番とする)
        ' When the name is taken and the user declines to overwrite, the sequence part is stepped
        ' until a free name is found. Answering Yes keeps the name and the write replaces the
        ' file.
        If My.Computer.FileSystem.FileExists(Stmp & "\" & sfile) Then
            If MsgBox("同名のファイルが存在します。上書きしますか?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                While My.Computer.FileSystem.FileExists(Stmp & "\" & sfile)
                    Dim Stmp_main As String = LeftStr(sfile, ".")
                    ' The number is read from the stem's characters 17 to 20. For example,
                    ' "…00000" gives 0 + 1 = 1, and the next clash gives 2.
                    Stmp_main = Format(Val(Stmp_main.Substring(17)) + 1, "")
                    ' The first 16 characters, the letter and ID, are kept, and the new number is
                    ' zero-padded back to five digits, such as "00001". The loop repeats while
                    ' that name also exists.
                    sfile = sfile.Substring(0, 16) & Format("00000" & Stmp_main, "").Substring(Format("00000" & Stmp_main, "").Length - 5) & ".txt"
                End While
            End If
        End If
        ' Writes with append off, so an accepted overwrite fully replaces the old content.
        My.Computer.FileSystem.WriteAllText(Stmp & "\" & sfile, Stxt_nsips, False, System.Text.Encoding.GetEncoding("shift_jis"))
        ' The empty INDEX file is written only after the DATA write. If the data write fails with
        ' an error that is not resumed, the handler exits before the index file is created.
        My.Computer.FileSystem.WriteAllText(Sindex & "\" & sfile, "", False, System.Text.Encoding.GetEncoding("shift_jis"))
        ' Only category A remembers its file name. Out_Header reads this stored name to fill the
        ' old-file-name field of a later U file.
        If Snsips_kubun = "A" Then InsuDataB.Snsips_file(InsuDataB.IpresNO) = sfile    '確実に出力できた場合にファイル名保存
        NSIPS_OUT = True

        Exit Function

ErrorHandle:
        ' Same handling as in NSIPS_MAKE. Because the return value is only set after both writes,
        ' a handled failure returns False.
        If Err.Number = 58 Or Err.Number = 75 Then
            Resume Next
        End If
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number))

    End Function

    ''' <summary>
    ''' Builds the header record: 12 fields, 0 to 11, joined by commas with no trailing comma. Each
    ''' field is passed to FU_Check_NsipsField with its character class, maximum length, and whether
    ''' it may be empty, and any message is appended to Serror while output continues.
    ''' </summary>
    Private Function Out_Header() As String
        Dim Ifield_cnt As Integer
        Const max_field = 11
        Dim Stemp As String
        Dim Schk_txt As String
        Dim Sfile_old As String

        Stemp = ""
        Ifield_cnt = 0
        Dim SnsipsHead(max_field) As String

        '***ヘッダー部作成
        SnsipsHead(10) = StrPartCrea(StrPartCrea(C_tel, "-"), "TEL.")
        ' The old-file-name field is filled only for category U when a file name was stored for
        ' this prescription by an earlier A write; every other case leaves it empty, which the
        ' field allows.
        If Snsips_kubun = "U" AndAlso Len(InsuDataB.Snsips_file(InsuDataB.IpresNO)) > 0 Then
            ' A stored name containing "A" is used as it stands, up to the "." as returned by
            ' LeftStr.
            If InStr(InsuDataB.Snsips_file(InsuDataB.IpresNO), "A") > 0 Then     'アルファベットが1文字のときはその文字が新規の対象区分
                SnsipsHead(11) = LeftStr(InsuDataB.Snsips_file(InsuDataB.IpresNO), ".")
            Else
                ' A stored name without "A" is ambiguous, so the user decides: Yes prefixes "A"
                ' and No prefixes "U" to the stem.
                If MsgBox("新規ファイルに対する更新ですか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    SnsipsHead(11) = "A" & LeftStr(InsuDataB.Snsips_file(InsuDataB.IpresNO), ".")   'アルファベットが付かない場合は新規ファイル番号であることから"A"と自動認識してよいと判断
                Else
                    SnsipsHead(11) = "U" & LeftStr(InsuDataB.Snsips_file(InsuDataB.IpresNO), ".")
                End If
            End If
        Else
            SnsipsHead(11) = ""  '12目
        End If
        ' Fixed version string written as the first header field.
        SnsipsHead(0) = "VER010401" '00目==
        Schk_txt = FU_Check_NsipsField(SnsipsHead(0), 1, 9, False, "ヘッダー部", "バージョン情報")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(0) & ","
        ' Send time in 14 digits, year down to seconds, taken when the header is built.
        SnsipsHead(1) = Format(Now, "yyyyMMddHHmmss")      '01目

        Schk_txt = FU_Check_NsipsField(SnsipsHead(1), 2, 14, False, "ヘッダー部", "送信日時")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(1) & ","
        ' Field 2 is still unset here, so Right("00" & "", 3) yields "00" and the remarks field is
        ' always "00".
        SnsipsHead(2) = Right("00" & SnsipsHead(2), 3)      '02目
        Schk_txt = FU_Check_NsipsField(SnsipsHead(2), 3, 120, True, "ヘッダー部", "備考")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(2) & ","
        ' Sending terminal identification is the local host name from System.Net.Dns.
        SnsipsHead(3) = System.Net.Dns.GetHostName()     '03目  'ｺﾝﾋﾟｭｰﾀ名
        Schk_txt = FU_Check_NsipsField(SnsipsHead(3), 1, 256, True, "ヘッダー部", "送信端末識別情報")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(3) & ","
        SnsipsHead(4) = C_ken           '04目
        Schk_txt = FU_Check_NsipsField(SnsipsHead(4), 2, 2, False, "ヘッダー部", "都道府県番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(4) & ","
        SnsipsHead(5) = "4"         '05目 '点数表
        Schk_txt = FU_Check_NsipsField(SnsipsHead(5), 2, 1, False, "ヘッダー部", "点数表 ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(5) & ","
        SnsipsHead(6) = NumChoice(C_code)     '06目
        Schk_txt = FU_Check_NsipsField(SnsipsHead(6), 2, 7, False, "ヘッダー部", "薬局コード ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(6) & ","
        SnsipsHead(7) = C_tenmei        '07目
        Schk_txt = FU_Check_NsipsField(SnsipsHead(7), 3, 40, False, "ヘッダー部", "薬局名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(7) & ","
        SnsipsHead(8) = NumChoice(SyubinNSI)        '08目
        Schk_txt = FU_Check_NsipsField(SnsipsHead(8), 1, 7, False, "ヘッダー部", "薬局郵便番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(8) & ","
        SnsipsHead(9) = ClearKaigyou(C_addres)     '09目
        Schk_txt = FU_Check_NsipsField(SnsipsHead(9), 3, 80, False, "ヘッダー部", "薬局所在地")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(9) & ","
        ' Fields 10 and 11 were filled near the top of the function; these self-assignments only
        ' keep the one-field-per-block layout before validation.
        SnsipsHead(10) = SnsipsHead(10)     '10目
        Schk_txt = FU_Check_NsipsField(SnsipsHead(10), 1, 15, False, "ヘッダー部", "薬局電話番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsHead(10) & ","

        SnsipsHead(11) = SnsipsHead(11)
        Schk_txt = FU_Check_NsipsField(SnsipsHead(11), 2, 7, True, "ヘッダー部", "旧ファイル名")
        Serror = Serror & Schk_txt
        ' The last header field is appended without a comma, so the record ends cleanly before
        ' NSIPS_MAKE adds CRLF.
        Stemp = Stemp & SnsipsHead(11)
        Out_Header = Stemp


    End Function
    ''' <summary>
    ''' Builds the patient record of 50 fields, 0 to 49. Fields that need branching (5, 12, 13, 18,
    ''' 19, 21, 37, 38, 48) are computed first, and the later blocks validate and append every field
    ''' in order, with no comma after the last.
    ''' </summary>
    Private Function Out_Patient(ByVal Ino As Integer) As String
        Dim Ifield_cnt As Integer
        Const max_field = 49
        Dim Stemp As String = ""
        Dim Schk_txt As String
        Dim SIsishaCD As String = ""
        Dim SsiNo As String = ""
        Ifield_cnt = 0
        Dim Spatient(max_field) As String


        '***患者情報部
        Spatient(5) = Format(CDate(InsuDataB.Scust_pres_birth(Ino)), "yyyyMMdd")    '05目
        ' Only the first character of the insurance kind decides field 12, and Substring(0, 1)
        ' raises an error on an empty kind.
        Select Case InsuDataB.Scust_pres_kind(Ino).Substring(0, 1)
            Case "2"           '「協会けんぽ」→0
                Spatient(12) = "0"
            Case "4"           '「共済」→3
                Spatient(12) = "3"
            Case "6"           '「国保」→0
                Spatient(12) = "0"
            Case "8"             '「企業」健保→1
                Spatient(12) = "1"
            Case "0"            '「その他」→4
                Spatient(12) = "4"
            Case Else
                Spatient(12) = "0"
        End Select
        ' Every case sets field 13; field 12 keeps the value chosen from the insurance kind above.
        Select Case InsuDataB.Ipres_kubun(Ino)
            Case 0       '被保険者
                ' For the insured person, an AcquHokenInsu result of 1, 3 or 5 for the insurer
                ' number gives "2", and any other result gives "1".
                If InsuB.AcquHokenInsu(InsuDataB.Sinsu_pres_no(Ino)) = 1 Or InsuB.AcquHokenInsu(InsuDataB.Sinsu_pres_no(Ino)) = 3 Or InsuB.AcquHokenInsu(InsuDataB.Sinsu_pres_no(Ino)) = 5 Then
                    Spatient(13) = "2"
                Else
                    Spatient(13) = "1"
                End If
            Case 1       '被扶養者
                Spatient(13) = "5"
            Case 2       'その他
                Spatient(13) = "3"
            Case 3       '自費
                Spatient(13) = "0"
            Case 4
                Spatient(13) = "6"
            Case Else
                Spatient(13) = "0"
        End Select
        ' Customer category "0" becomes "1", "1" becomes "2", and anything else "0".
        Select Case InsuDataB.Scust_pres_kubun(Ino)        '18目
            Case "0"
                Spatient(18) = "1"
            Case "1"
                Spatient(18) = "2"
            Case Else
                Spatient(18) = "0"
        End Select
        ' The burden rate comes from the last flag that is set, because each later If overwrites
        ' field 19. For example, with flags 0 and 2 set, the second public payer's rate wins. With
        ' no flag set, the field stays empty, which is allowed.
        If InsuDataB.Bpres_futan(InsuDataB.IpresNO, 0) = True Then Spatient(19) = Format(InsuDataB.Iinsu_pres_futan(Ino), "######0")
        If InsuDataB.Bpres_futan(InsuDataB.IpresNO, 1) = True Then Spatient(19) = Format(InsuDataB.Ipub1_pres_futan(Ino), "######0")
        If InsuDataB.Bpres_futan(InsuDataB.IpresNO, 2) = True Then Spatient(19) = Format(InsuDataB.Ipub2_pres_futan(Ino), "######0")
        If InsuDataB.Bpres_futan(InsuDataB.IpresNO, 3) = True Then Spatient(19) = Format(InsuDataB.Ipub3_pres_futan(Ino), "######0")
        If InsuDataB.Bpres_futan(InsuDataB.IpresNO, 4) = True Then Spatient(19) = Format(InsuDataB.Ipub4_pres_futan(Ino), "######0")
        ' Occupational cause "1" to "3" is copied as is; any other value becomes "0".
        Select Case InsuDataB.Sinsu_pres_syoku(Ino)
            Case "1"       '通勤:1
                Spatient(21) = "1"
            Case "2"       '職務上:2
                Spatient(21) = "2"
            Case "3"       '下船後:3
                Spatient(21) = "3"
            Case Else       '0無
                Spatient(21) = "0"
        End Select
        ' The patient-level packaging method is written only when every RP is "一包" (level 2). With
        ' partial packaging, the patient field is "0" and the method appears only on the packaged
        ' RPs' usage and drug records.
        If IPatient_ihhou = 2 Then
            Spatient(37) = Format(Insips_ihhou, "#####0")
        Else
            Spatient(37) = "0"
        End If
        ' Likewise, crushing appears at patient level only when every RP carries a selected code.
        If IPatient_funsai = 2 Then
            Spatient(38) = Format(Insips_funsai, "#####0")
        Else
            Spatient(38) = "0"
        End If
        ' Built as "4", the two Icust_hoken values, and the first character of the insurance kind.
        ' For example, 1, 2 and kind "6…" give "4126", which fits the 4-character limit only when
        ' each hoken value is a single digit.
        Spatient(48) = "4" & Format(InsuDataB.Icust_hoken(Ino, 0), "") & Format(InsuDataB.Icust_hoken(Ino, 1), "")
        Spatient(48) = Spatient(48) & InsuDataB.Scust_pres_kind(Ino).Substring(0, 1)
        '***出力
        Spatient(0) = "1"      '01行目
        Schk_txt = FU_Check_NsipsField(Spatient(0), 2, 1, False, "患者情報部", "識別子")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(0) & ","
        ' The patient code column takes Scust_pres_tel as stored, while field 8 takes the same
        ' value through ConvTelInsu and StrPartCrea with "-".
        Spatient(1) = InsuDataB.Scust_pres_tel(Ino)        '02目
        Schk_txt = FU_Check_NsipsField(Spatient(1), 1, 15, False, "患者情報部", "患者コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(1) & ","
        Spatient(2) = InsuDataB.Scust_pres_furigana(Ino)        '03目●カナ
        Schk_txt = FU_Check_NsipsField(Spatient(2), 1, 40, False, "患者情報部", "患者カナ氏名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(2) & ","
        Spatient(3) = InsuDataB.Scust_pres_name(Ino)        '04目●漢字
        Schk_txt = FU_Check_NsipsField(Spatient(3), 3, 40, False, "患者情報部", "患者漢字氏名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(3) & ","
        Spatient(4) = InsuDataB.Scust_pres_disti(Ino)        '05目
        Schk_txt = FU_Check_NsipsField(Spatient(4), 2, 1, False, "患者情報部", "性別")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(4) & ","
        Spatient(5) = Spatient(5)
        Schk_txt = FU_Check_NsipsField(Spatient(5), 2, 8, False, "患者情報部", "生年月日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(5) & ","
        ' The postal code is looked up from the patient address in address.mdb under
        ' SinfoDir\TaData, then passed through StrPartCrea with "-".
        Spatient(6) = StrPartCrea(ConvAddYubinInsu(SinfoDir & "\TaData\address.mdb", InsuDataB.Scust_pres_address(Ino), 2, False), "-")
        Schk_txt = FU_Check_NsipsField(Spatient(6), 1, 7, True, "患者情報部", "郵便番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(6) & ","
        Spatient(7) = ClearKaigyou(InsuDataB.Scust_pres_address(Ino))   '07目●
        Schk_txt = FU_Check_NsipsField(Spatient(7), 3, 80, True, "患者情報部", "住所")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(7) & ","
        Spatient(8) = StrPartCrea(ConvTelInsu(InsuDataB.Scust_pres_tel(Ino)), "-") '08目●
        Schk_txt = FU_Check_NsipsField(Spatient(8), 1, 15, True, "患者情報部", "自宅電話番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(8) & ","
        Spatient(9) = ""   '09目
        Schk_txt = FU_Check_NsipsField(Spatient(9), 1, 15, True, "患者情報部", "勤務先電話番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(9) & ","
        Spatient(10) = ""  '10目
        Schk_txt = FU_Check_NsipsField(Spatient(10), 1, 15, True, "患者情報部", "緊急連絡先")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(10) & ","
        Spatient(11) = ""  '11目
        Schk_txt = FU_Check_NsipsField(Spatient(11), 1, 40, True, "患者情報部", "メールアドレス")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(11) & ","


        ' Fields 12 and 13 were decided by the Select blocks above; here they are only validated
        ' and appended.
        Spatient(12) = Spatient(12)       '12目
        Schk_txt = FU_Check_NsipsField(Spatient(12), 2, 1, False, "患者情報部", "一部負担金区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(12) & ","
        Spatient(13) = Spatient(13)       '13目＊
        Schk_txt = FU_Check_NsipsField(Spatient(13), 2, 7, False, "患者情報部", "保険種別")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(13) & ","
        Spatient(14) = InsuDataB.Sinsu_pres_no(Ino)       '14目＊
        Schk_txt = FU_Check_NsipsField(Spatient(14), 1, 15, True, "患者情報部", "保険者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(14) & ","
        Spatient(15) = ""         '15目  (今は日付なし)
        Schk_txt = FU_Check_NsipsField(Spatient(15), 1, 8, True, "患者情報部", "保険者番号取得日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(15) & ","
        Spatient(16) = InsuDataB.Sinsu_pres_kigou(Ino)        '16目●
        Schk_txt = FU_Check_NsipsField(Spatient(16), 3, 40, True, "患者情報部", "被保険者証記号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(16) & ","
        ' The insurance card number is split at "_". The part before it goes here, and the part
        ' after it becomes field 49 through FullStrLeft with "0" and 2.
        Spatient(17) = LeftStrS(InsuDataB.Sinsu_pres_bangou(Ino), "_")    '17目●
        Schk_txt = FU_Check_NsipsField(Spatient(17), 3, 40, True, "患者情報部", "被保険者証番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(17) & ","
        Spatient(18) = Spatient(18)       '18目＊
        Schk_txt = FU_Check_NsipsField(Spatient(18), 1, 1, False, "患者情報部", "被保険者／被扶養者")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(18) & ","
        Spatient(19) = Spatient(19)     '19目
        Schk_txt = FU_Check_NsipsField(Spatient(19), 1, 3, True, "患者情報部", "患者負担率")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(19) & ","
        Spatient(20) = ""             '20目
        Schk_txt = FU_Check_NsipsField(Spatient(20), 1, 3, True, "患者情報部", "保険給付率")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(20) & ","
        Spatient(21) = Spatient(21)       '21目
        Schk_txt = FU_Check_NsipsField(Spatient(21), 1, 1, False, "患者情報部", "職務上の事由")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(21) & ","
        Spatient(22) = ""           '22目
        Schk_txt = FU_Check_NsipsField(Spatient(22), 2, 15, True, "患者情報部", "老人保健市町村番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(22) & ","
        Spatient(23) = ""             '23目
        Schk_txt = FU_Check_NsipsField(Spatient(23), 2, 15, True, "患者情報部", "老人保健受給者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(23) & ","
        Spatient(24) = ""         '24目    (今は日付なし)
        Schk_txt = FU_Check_NsipsField(Spatient(24), 1, 8, True, "患者情報部", "老人保健市町村番号取得日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(24) & ","
        Spatient(25) = InsuDataB.Spub1_pres_No(Ino)             '25目
        Schk_txt = FU_Check_NsipsField(Spatient(25), 2, 15, True, "患者情報部", "第一公費負担者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(25) & ","
        Spatient(26) = InsuDataB.Spub1_pres_zyukyu(Ino)             '26目
        Schk_txt = FU_Check_NsipsField(Spatient(26), 2, 15, True, "患者情報部", "第一公費受給者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(26) & ","
        Spatient(27) = ""     '27目    (今は日付なし)
        Schk_txt = FU_Check_NsipsField(Spatient(27), 1, 8, True, "患者情報部", "第一公費負担者番号取得日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(27) & ","
        Spatient(28) = InsuDataB.Spub2_pres_No(Ino)             '28目
        Schk_txt = FU_Check_NsipsField(Spatient(28), 2, 15, True, "患者情報部", "第二公費負担者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(28) & ","
        Spatient(29) = InsuDataB.Spub2_pres_zyukyu(Ino)             '29目
        Schk_txt = FU_Check_NsipsField(Spatient(29), 2, 15, True, "患者情報部", "第二公費受給者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(29) & ","
        Spatient(30) = ""     '30目    (今は日付なし)
        Schk_txt = FU_Check_NsipsField(Spatient(30), 1, 8, True, "患者情報部", "第二公費負担者番号取得日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(30) & ","

        Spatient(31) = InsuDataB.Spub3_pres_No(Ino)             '31目
        Schk_txt = FU_Check_NsipsField(Spatient(31), 2, 15, True, "患者情報部", "第三公費負担者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(31) & ","
        Spatient(32) = InsuDataB.Spub3_pres_zyukyu(Ino)             '32目
        Schk_txt = FU_Check_NsipsField(Spatient(32), 2, 15, True, "患者情報部", "第三公費受給者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(32) & ","
        Spatient(33) = ""     '33目    (今は日付なし)
        Schk_txt = FU_Check_NsipsField(Spatient(33), 1, 8, True, "患者情報部", "第三公費負担者番号取得日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(33) & ","

        Spatient(34) = InsuDataB.Slo_pres_No(Ino)             '34目
        Schk_txt = FU_Check_NsipsField(Spatient(34), 2, 15, True, "患者情報部", "特殊公費負担者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(34) & ","
        Spatient(35) = InsuDataB.Slo_pres_zyukyu(Ino)             '35目
        Schk_txt = FU_Check_NsipsField(Spatient(35), 2, 15, True, "患者情報部", "特殊公費受給者番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(35) & ","
        Spatient(36) = ""     '36目    (今は日付なし)
        Schk_txt = FU_Check_NsipsField(Spatient(36), 1, 8, True, "患者情報部", "特殊公費負担者番号取得日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(36) & ","

        Spatient(37) = Spatient(37)       '37目
        Schk_txt = FU_Check_NsipsField(Spatient(37), 1, 1, False, "患者情報部", "1包化指示")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(37) & ","
        Spatient(38) = Spatient(38)       '38目
        Schk_txt = FU_Check_NsipsField(Spatient(38), 1, 1, False, "患者情報部", "粉砕指示")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(38) & ","
        ' Fields 39 to 47 are always "0" in this builder.
        Spatient(39) = "0"  '39目
        Schk_txt = FU_Check_NsipsField(Spatient(39), 1, 1, False, "患者情報部", "注意薬あり")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(39) & ","
        Spatient(40) = "0"            '40目
        Schk_txt = FU_Check_NsipsField(Spatient(40), 1, 1, False, "患者情報部", "相互作用チェック")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(40) & ","
        Spatient(41) = "0"              '41目
        Schk_txt = FU_Check_NsipsField(Spatient(41), 1, 1, False, "患者情報部", "相互作用チェック（他薬局）")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(41) & ","
        Spatient(42) = "0"             '42目
        Schk_txt = FU_Check_NsipsField(Spatient(42), 1, 1, False, "患者情報部", "投与量オーバー（劇／毒）")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(42) & ","
        Spatient(43) = "0"              '43目
        Schk_txt = FU_Check_NsipsField(Spatient(43), 1, 1, False, "患者情報部", "投与量オーバー（向）")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(43) & ","
        Spatient(44) = "0"              '44目
        Schk_txt = FU_Check_NsipsField(Spatient(44), 1, 1, False, "患者情報部", "投与量オーバー（他）")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(44) & ","
        Spatient(45) = "0"              '45目
        Schk_txt = FU_Check_NsipsField(Spatient(45), 1, 1, False, "患者情報部", "長禁")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(45) & ","
        Spatient(46) = "0"              '46目
        Schk_txt = FU_Check_NsipsField(Spatient(46), 1, 1, False, "患者情報部", "重複投与")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(46) & ","
        Spatient(47) = "0"              '47目
        Schk_txt = FU_Check_NsipsField(Spatient(47), 1, 1, False, "患者情報部", "重複投与（他薬局）")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(47) & ","
        Spatient(48) = Spatient(48)        '48目＊
        Schk_txt = FU_Check_NsipsField(Spatient(48), 2, 4, True, "患者情報部", "保険種別コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(48) & ","
        ' This is the last patient field, so it is appended without a trailing comma.
        Spatient(49) = FullStrLeft(RightStr(InsuDataB.Sinsu_pres_bangou(Ino), "_"), "0", 2)  '49目
        Schk_txt = FU_Check_NsipsField(Spatient(49), 1, 2, True, "患者情報部", "被保険者証枝番")
        Serror = Serror & Schk_txt
        Stemp = Stemp & Spatient(49)
        Out_Patient = Stemp


    End Function

    ''' <summary>
    ''' Builds the prescription record for the RP at index Izai_2: fields 0 to 41, from the
    ''' prescription ID, that RP's issue and dispensing dates, module fields, the ShospS_, SdepaS_
    ''' and SdoctS_ values, and the slot's issue flags selected by Ipublicat.
    ''' </summary>
    Private Function Out_Prescription(ByVal Ino As Integer, ByVal Izai_1 As Integer, ByVal Izai_2 As Integer, ByVal Ipublicat As Integer) As String
        Dim Ifield_cnt As Integer
        Const max_field = 48
        Dim Stemp As String
        Dim Schk_txt As String
        Dim Keyi As Integer
        Dim SpresIDMai_temp As String = ""
        Dim SpresID_temp As String = ""
        Dim Shoka As String = ""
        Dim Sjishimpu As String = ""
        Dim SzaiKey As String = ""
        Dim Shoukai As String = ""
        Ifield_cnt = 0
        Dim Lfunc As Boolean = False
        Stemp = ""      '初期化
        Dim SnsipsPres(max_field) As String
        '2:処方箋情報部
        SnsipsPres(1) = StrPartCrea(InsuDataB.Scons_pres_ID(Ino), "/")     '処方箋番号
        ' A date is converted to yyyyMMdd only when IsDate accepts it. Otherwise the field is left
        ' empty, and because it is required, FU_Check_NsipsField adds a message to Serror.
        If IsDate(InsuDataB.Spres_zai(Ino, 3, Izai_2)) Then
            SnsipsPres(4) = Format(CDate(InsuDataB.Spres_zai(Ino, 3, Izai_2)), "yyyyMMdd")             '処方箋交付年月日
        Else
            SnsipsPres(4) = ""
        End If
        If IsDate(InsuDataB.Spres_zai(Ino, 4, Izai_2)) Then
            SnsipsPres(7) = Format(CDate(InsuDataB.Spres_zai(Ino, 4, Izai_2)), "yyyyMMdd")             '調剤年月日
        Else
            SnsipsPres(7) = ""
        End If
        ' The 10th character of Scust_pres_data selects field 8: "0" gives "0", "1" or "2" give
        ' "1", "3" gives "2". Any other character leaves the field empty, and the required-field
        ' check reports it.
        Shoka = Mid(InsuDataB.Scust_pres_data(Ino), 10, 1)
        Select Case Shoka
            Case "0"
                SnsipsPres(8) = "0"
            Case "1", "2"
                SnsipsPres(8) = "1"
            Case "3"
                SnsipsPres(8) = "2"                                                 '妊娠授乳区分
        End Select

        '***出力
        SnsipsPres(0) = "2"     '01行目  情報レコード部
        Schk_txt = FU_Check_NsipsField(SnsipsPres(0), 1, 1, False, "処方箋情報部", "識別子")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(0) & ","
        SnsipsPres(1) = SnsipsPres(1)   '02行目  処方箋番号
        Schk_txt = FU_Check_NsipsField(SnsipsPres(1), 1, 15, False, "処方箋情報部", "処方箋番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(1) & ","
        ' The "#####" pattern drops a zero, so a reception number of 0 produces an empty required
        ' field and a message; 12 produces "12".
        SnsipsPres(2) = Format(Insips_uketuke(Ino), "#####")  '03行目  受付番号
        Schk_txt = FU_Check_NsipsField(SnsipsPres(2), 1, 5, False, "処方箋情報部", "受付番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(2) & ","
        ' The category letter set before the build is repeated in every prescription record.
        SnsipsPres(3) = Snsips_kubun    '04行目  区分
        Schk_txt = FU_Check_NsipsField(SnsipsPres(3), 2, 1, False, "処方箋情報部", "更新区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(3) & ","
        SnsipsPres(4) = SnsipsPres(4)   '05行目  処方箋交付年月日
        Schk_txt = FU_Check_NsipsField(SnsipsPres(4), 1, 8, False, "処方箋情報部", "処方箋交付年月日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(4) & ","
        SnsipsPres(5) = ""              '06行目 使用期限
        Schk_txt = FU_Check_NsipsField(SnsipsPres(5), 1, 8, True, "処方箋情報部", "使用期限年月日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(5) & ","
        SnsipsPres(6) = ""              '07行目  受付年月日
        Schk_txt = FU_Check_NsipsField(SnsipsPres(6), 1, 8, True, "処方箋情報部", "受付年月日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(6) & ","
        SnsipsPres(7) = SnsipsPres(7)   '08行目  調剤年月日
        Schk_txt = FU_Check_NsipsField(SnsipsPres(7), 1, 8, False, "処方箋情報部", "調剤年月日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(7) & ","
        SnsipsPres(8) = SnsipsPres(8)    '09行目  妊娠授乳区分
        Schk_txt = FU_Check_NsipsField(SnsipsPres(8), 1, 1, False, "処方箋情報部", "妊娠授乳区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(8) & ","
        ' The audit flag is copied from Insips_kansa as a bare number.
        SnsipsPres(9) = Format(Insips_kansa, "")  '10行目 '強制監査指示フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(9), 1, 1, False, "処方箋情報部", "強制監査指示フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(9) & ","
        SnsipsPres(10) = InsuDataB.Shosp_pres_ten(Ino)         '11行目  医療機関コード種別
        Schk_txt = FU_Check_NsipsField(SnsipsPres(10), 1, 1, False, "処方箋情報部", "医療機関コード種別")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(10) & ","
        SnsipsPres(11) = InsuDataB.Shosp_pres_tel(Ino)     '12行目  医療機関コード
        Schk_txt = FU_Check_NsipsField(SnsipsPres(11), 2, 15, True, "処方箋情報部", "医療機関コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(11) & ","
        SnsipsPres(12) = ShospS_code    '13行目  医療機関レセプトコード
        Schk_txt = FU_Check_NsipsField(SnsipsPres(12), 2, 15, False, "処方箋情報部", "医療機関レセプトコード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(12) & ","
        SnsipsPres(13) = ShospS_ken
        Schk_txt = FU_Check_NsipsField(SnsipsPres(13), 2, 2, True, "処方箋情報部", "医療機関都道府県コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(13) & ","
        SnsipsPres(14) = ShospS_name        '14行目医療機関名
        Schk_txt = FU_Check_NsipsField(SnsipsPres(14), 3, 80, False, "処方箋情報部", "医療機関名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(14) & ","
        ' The medical institution's postal code uses the same address lookup as the patient's, but
        ' without the "-" processing.
        SnsipsPres(15) = ConvAddYubinInsu(SinfoDir & "\TaData\address.mdb", ShospS_address, 2, False)    '15行目  郵便番号
        Schk_txt = FU_Check_NsipsField(SnsipsPres(15), 2, 7, False, "処方箋情報部", "医療機関郵便番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(15) & ","
        SnsipsPres(16) = ShospS_address       '16行目  医療機関所在地
        Schk_txt = FU_Check_NsipsField(SnsipsPres(16), 3, 80, False, "処方箋情報部", "医療機関所在地")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(16) & ","
        SnsipsPres(17) = ShospS_tel         '17行目  医療機関電話番号
        Schk_txt = FU_Check_NsipsField(SnsipsPres(17), 2, 15, False, "処方箋情報部", "医療機関電話番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(17) & ","
        SnsipsPres(18) = ""         '18行目  診療科コード
        Schk_txt = FU_Check_NsipsField(SnsipsPres(18), 2, 15, False, "処方箋情報部", "診療科コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(18) & ","
        SnsipsPres(19) = SdepaS_name       '19行目  診療科名
        Schk_txt = FU_Check_NsipsField(SnsipsPres(19), 3, 40, False, "処方箋情報部", "診療科名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(19) & ","

        SnsipsPres(20) = ""       '20行目  病棟コード
        Schk_txt = FU_Check_NsipsField(SnsipsPres(20), 2, 15, True, "処方箋情報部", "病棟コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(20) & ","

        SnsipsPres(21) = ""        '21行目  病棟名
        Schk_txt = FU_Check_NsipsField(SnsipsPres(21), 3, 40, False, "処方箋情報部", "病棟名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(21) & ","

        SnsipsPres(22) = SdoctS_ID        '22行目  医師コード
        Schk_txt = FU_Check_NsipsField(SnsipsPres(22), 2, 15, False, "処方箋情報部", "医師コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(22) & ","

        SnsipsPres(23) = SdoctS_furigana        '23行目  医師カナ名
        Schk_txt = FU_Check_NsipsField(SnsipsPres(23), 2, 40, False, "処方箋情報部", "医師カナ氏名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(23) & ","
        SnsipsPres(24) = SdoctS_name       '24行目  医師漢字名
        Schk_txt = FU_Check_NsipsField(SnsipsPres(24), 3, 40, False, "処方箋情報部", "医師漢字氏名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(24) & ","
        SnsipsPres(25) = ""         '25行目  薬剤師コード
        Schk_txt = FU_Check_NsipsField(SnsipsPres(25), 2, 15, True, "処方箋情報部", "薬剤師コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(25) & ","
        SnsipsPres(26) = S_yakuzai      '26行目  薬剤師名
        Schk_txt = FU_Check_NsipsField(SnsipsPres(26), 3, 40, True, "処方箋情報部", "薬剤師名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(26) & ","
        SnsipsPres(27) = ""        '27行目   医師同意変更内容
        Schk_txt = FU_Check_NsipsField(SnsipsPres(27), 3, 400, True, "処方箋情報部", "医師同意変更内容")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(27) & ","
        SnsipsPres(28) = ""          '28行目  医師疑義回答内容
        Schk_txt = FU_Check_NsipsField(SnsipsPres(28), 3, 400, True, "処方箋情報部", "医師疑義回答内容")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(28) & ","
        '麻薬の時のデータ
        SnsipsPres(29) = ""               '29行目麻薬施用者免許番号
        Schk_txt = FU_Check_NsipsField(SnsipsPres(29), 2, 15, True, "処方箋情報部", "麻薬施用者免許番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(29) & ","
        SnsipsPres(30) = ""         '30行目 麻薬施用患者住所
        Schk_txt = FU_Check_NsipsField(SnsipsPres(30), 3, 80, True, "処方箋情報部", "麻薬施用患者住所")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(30) & ","
        SnsipsPres(31) = ""         '31行目  麻薬施用患者電話番号
        Schk_txt = FU_Check_NsipsField(SnsipsPres(31), 2, 15, True, "処方箋情報部", "麻薬施用患者電話番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(31) & ","
        SnsipsPres(32) = ""      '32行目  処方箋コメント
        Schk_txt = FU_Check_NsipsField(SnsipsPres(32), 3, 120, True, "処方箋情報部", "処方箋コメント")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(32) & ","
        SnsipsPres(33) = ""      '33行目 処方箋情報部予備
        Schk_txt = FU_Check_NsipsField(SnsipsPres(33), 3, 120, True, "処方箋情報部", "処方箋情報部予備")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(33) & ","
        ' Fields 34 to 41 are issue flags taken from per-slot arrays indexed by Ipublicat, the
        ' slot index chosen in NSIPS_Connect, so each output folder can request different
        ' printouts.
        SnsipsPres(34) = Format(ItaiNSI(Ipublicat), "")    '34行目  薬袋発行フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(34), 1, 1, False, "処方箋情報部", "薬袋発行フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(34) & ","
        SnsipsPres(35) = Format(IzyouNSI(Ipublicat), "")   '35行目  薬情発行フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(35), 1, 1, False, "処方箋情報部", "薬情発行フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(35) & ","
        SnsipsPres(36) = Format(ItetiNSI(Ipublicat), "")     '36行目  服薬手帳発行フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(36), 1, 1, False, "処方箋情報部", "服薬手帳発行フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(36) & ","
        SnsipsPres(37) = Format(IryouNSI(Ipublicat), "")     '37行目  領収書発行フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(37), 1, 1, False, "処方箋情報部", "領収書発行フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(37) & ","
        SnsipsPres(38) = Format(ItyouANSI(Ipublicat), "")     '38行目  帳票Ａ発行フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(38), 1, 1, False, "処方箋情報部", "帳票Ａ発行フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(38) & ","
        SnsipsPres(39) = Format(ItyouBNSI(Ipublicat), "")       '39行目  帳票Ｂ発行フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(39), 1, 1, False, "処方箋情報部", "帳票Ｂ発行フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(39) & ","
        SnsipsPres(40) = Format(ItyouCNSI(Ipublicat), "")        '40行目  帳票Ｃ発行フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(40), 1, 1, False, "処方箋情報部", "帳票Ｃ発行フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsPres(40) & ","
        SnsipsPres(41) = Format(ImeiNSI(Ipublicat), "")         '41行目  明細書発行フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsPres(41), 1, 1, False, "処方箋情報部", "明細書発行フラグ")
        Serror = Serror & Schk_txt
        ' The last prescription field, appended without a comma.
        Stemp = Stemp & SnsipsPres(41)
        Out_Prescription = Stemp

    End Function

    ''' <summary>
    ''' Builds the usage record for RP Izai_2. It derives the usage code and name from the RP's
    ''' field 7, the RP type and day/dose counts from its kind, and the drug count and per-RP
    ''' packaging and crushing values from module state. Fields 0 to 21 are written, and the last
    ''' has no comma.
    ''' </summary>
    Private Function Out_Usage(ByVal Ino As Integer, ByVal Izai_1 As Integer, ByVal Izai_2 As Integer) As String
        Dim Stemp As String = ""
        Dim Schk_txt As String
        Dim sbunki_1, sbunki_2 As String
        Dim Igo As Integer = 0
        Dim Sname As String = ""
        Dim Sname_space As String = ""
        Dim Skigou As String = ""
        Dim i2 As Integer
        Dim Ikasancnt As Integer = 0
        Const max_field = 48
        Dim SUsage(max_field) As String
        Dim Sdanjo As String = ""

        '初期化
        Stemp = ""
        Sname_space = ""
        Igo = 0

        '用法部
        sbunki_1 = ""
        sbunki_2 = ""


        '***用法コード・用法名
        If IsNumeric(LeftStrS(InsuDataB.Spres_zai(Ino, 7, Izai_2), ",")) = True Then
            SUsage(2) = LeftStrS(InsuDataB.Spres_zai(Ino, 7, Izai_2), ",")                                                  '用法コード1
            SUsage(3) = RightStrS(InsuDataB.Spres_zai(Ino, 7, Izai_2), ",")                                                  '用法名称1
        Else
            SUsage(2) = "900"                                                  '用法コード1
            SUsage(3) = RightStrS(InsuDataB.Spres_zai(Ino, 7, Izai_2), ",")                                                  '用法名称1
        End If
        ' Sdanjo is the RP quantity from field 5 after ConvSuryouInsu. It fills the daily-count
        ' field for the kinds that use one.
        Sdanjo = ConvSuryouInsu(InsuDataB.Spres_zai(Ino, 5, Izai_2))
        ' "内服", "一包", "湯薬" and "浸煎" share day/count split "1", a daily count from Sdanjo, and a
        ' dose count from field 8. "屯服" uses split "2" with Sdanjo. The remaining kinds write
        ' split "3" with zero counts, and an unknown kind gets RP type "0".
        Select Case InsuDataB.Spres_zai(Ino, 6, Izai_2)

            Case "内滴"
                SUsage(8) = "1"         'RP区分
                SUsage(9) = "3"         '日回区分
                SUsage(10) = "0"        '日回数
                SUsage(11) = "0"        '服用回数
            Case "内服"
                SUsage(8) = "2"         'RP区分
                SUsage(9) = "1"         '日回区分
                SUsage(10) = Sdanjo     '日回数
                SUsage(11) = InsuDataB.Spres_zai(Ino, 8, Izai_2)    '服用回数
            Case "屯服"
                SUsage(8) = "3"         'RP区分
                SUsage(9) = "2"         '日回区分
                SUsage(10) = Sdanjo     '日回数
                SUsage(11) = "0"        '服用回数
            Case "外用"
                SUsage(8) = "4"         'RP区分
                SUsage(9) = "3"         '日回区分
                SUsage(10) = "0"        '日回数
                SUsage(11) = "0"        '服用回数
            Case "注射"
                SUsage(8) = "5"         'RP区分
                SUsage(9) = "3"         '日回区分
                SUsage(10) = "0"        '日回数
                SUsage(11) = "0"        '服用回数
            Case "自己注"
                SUsage(8) = "6"         'RP区分
                SUsage(9) = "3"         '日回区分
                SUsage(10) = "0"        '日回数
                SUsage(11) = "0"        '服用回数
            Case "一包"
                SUsage(8) = "7"             'RP区分
                SUsage(9) = "1"             '日回区分　内服と同じ
                SUsage(10) = Sdanjo         '日回数
                SUsage(11) = InsuDataB.Spres_zai(Ino, 8, Izai_2)    '服用回数
            Case "湯薬"
                SUsage(8) = "8"             'RP区分
                SUsage(9) = "1"             '日回区分　内服と同じ
                SUsage(10) = Sdanjo             '日回数
                SUsage(11) = InsuDataB.Spres_zai(Ino, 8, Izai_2)     '服用回数
            Case "浸煎"
                SUsage(8) = "9"             'RP区分
                SUsage(9) = "1"             '日回区分　内服と同じ
                SUsage(10) = Sdanjo             '日回数
                SUsage(11) = InsuDataB.Spres_zai(Ino, 8, Izai_2)  '服用回数
            Case "保険外"
                SUsage(8) = "G"
                SUsage(9) = "3"
                SUsage(10) = "0"
                SUsage(11) = "0"
            Case Else
                SUsage(8) = "0"
                SUsage(9) = "3"
                SUsage(10) = "0"
                SUsage(11) = "0"
        End Select

        '薬品数計算
        Ikasancnt = 0
        ' Counts the drugs whose key matches this RP; Out_Drug is later called once for each of
        ' them.
        For i2 = 0 To InsuDataB.Idrug_array_suu(Ino)
            If InsuDataB.Spres_drug(Ino, 0, i2) = InsuDataB.Spres_zai(Ino, 0, Izai_2) Then
                Ikasancnt = Ikasancnt + 1
            End If
        Next
        SUsage(13) = Format(Ikasancnt, "######0")
        ' The RP-level packaging method is written only when the prescription has some packaging
        ' and this RP itself is "一包"; any other RP gets "0".
        If IPatient_ihhou > 0 Then
            If InsuDataB.Spres_zai(Ino, 6, Izai_2) = "一包" Then
                SUsage(14) = Format(Insips_ihhou, "#####0")
            Else
                SUsage(14) = "0"
            End If
        Else
            SUsage(14) = "0"
        End If
        ' Crushing at RP level requires every drug of the RP to carry a selected code (level 2);
        ' partial RPs get "0" here, though single drugs may still be flagged in Out_Drug.
        If IUsage_funsai(Izai_2) = 2 Then
            SUsage(15) = Format(Insips_funsai, "#####0")
        Else
            SUsage(15) = "0"
        End If

        SUsage(0) = "3"        '用法情報部
        Schk_txt = FU_Check_NsipsField(SUsage(0), 1, 1, False, "用法部", "識別子")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(0) & ","
        ' RP numbers are 1-based: index 0 is written as "1", and Out_Drug and
        ' Out_DispensationMinute use the same rule.
        SUsage(1) = Format(Izai_2 + 1, "")     'RP番号
        Schk_txt = FU_Check_NsipsField(SUsage(1), 1, 3, False, "用法部", "RP番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(1) & ","
        SUsage(2) = SUsage(2)    '用法コード1
        Schk_txt = FU_Check_NsipsField(SUsage(2), 2, 15, False, "用法部", "用法コード1")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(2) & ","
        SUsage(3) = SUsage(3)        '用法名1
        Schk_txt = FU_Check_NsipsField(SUsage(3), 3, 80, True, "用法部", "用法名1")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(3) & ","
        SUsage(4) = ""    '用法コード2
        Schk_txt = FU_Check_NsipsField(SUsage(4), 2, 15, True, "用法部", "用法コード2")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(4) & ","
        SUsage(5) = ""   '用法名2
        Schk_txt = FU_Check_NsipsField(SUsage(5), 3, 80, True, "用法部", "用法名2")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(5) & ","
        SUsage(6) = ""    '用法コード3
        Schk_txt = FU_Check_NsipsField(SUsage(6), 2, 15, True, "用法部", "用法コード3")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(6) & ","
        SUsage(7) = ""  '用法名3
        Schk_txt = FU_Check_NsipsField(SUsage(7), 3, 80, False, "用法部", "用法名3")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(7) & ","
        SUsage(8) = SUsage(8)             'RP区分
        Schk_txt = FU_Check_NsipsField(SUsage(8), 2, 1, False, "用法部", "RP区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(8) & ","
        SUsage(9) = SUsage(9)        '日回区分
        Schk_txt = FU_Check_NsipsField(SUsage(9), 1, 1, False, "用法部", "日回区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(9) & ","
        SUsage(10) = SUsage(10)       '日回数
        Schk_txt = FU_Check_NsipsField(SUsage(10), 1, 3, False, "用法部", "日回数")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(10) & ","
        SUsage(11) = SUsage(11)         '服用回数
        Schk_txt = FU_Check_NsipsField(SUsage(11), 1, 3, False, "用法部", "服用回数")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(11) & ","
        SUsage(12) = ""      '服用開始日
        Schk_txt = FU_Check_NsipsField(SUsage(12), 1, 8, True, "用法部", "服用開始日")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(12) & ","
        SUsage(13) = SUsage(13)                 '薬品明細数
        Schk_txt = FU_Check_NsipsField(SUsage(13), 1, 3, False, "用法部", "薬品明細数")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(13) & ","
        SUsage(14) = SUsage(14)             '1包化RP区分
        Schk_txt = FU_Check_NsipsField(SUsage(14), 1, 1, False, "用法部", "1包化RP区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(14) & ","
        SUsage(15) = SUsage(15)   '粉砕RP区分
        Schk_txt = FU_Check_NsipsField(SUsage(15), 1, 1, False, "用法部", "粉砕RP区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(15) & ","
        SUsage(16) = ""  '用法コメント１
        Schk_txt = FU_Check_NsipsField(SUsage(16), 3, 120, True, "用法部", "用法コメント１")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(16) & ","
        SUsage(17) = ""  '用法部予備
        Schk_txt = FU_Check_NsipsField(SUsage(17), 3, 120, True, "用法部", "用法部予備")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(17) & ","
        SUsage(18) = ""      '用法コメント２
        Schk_txt = FU_Check_NsipsField(SUsage(18), 3, 120, True, "用法部", "用法コメント２")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(18) & ","
        SUsage(19) = ""      '用法コメント３
        Schk_txt = FU_Check_NsipsField(SUsage(19), 3, 120, True, "用法部", "用法コメント３")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(19) & ","
        SUsage(20) = "" '用法コメント４
        Schk_txt = FU_Check_NsipsField(SUsage(20), 3, 120, True, "用法部", "用法コメント４")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(20) & ","
        SUsage(21) = "" '用法コメント５
        Schk_txt = FU_Check_NsipsField(SUsage(21), 3, 120, True, "用法部", "用法コメント５ ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SUsage(21)
        Out_Usage = Stemp


    End Function
    ''' <summary>
    ''' Builds one drug record for drug Idrug_2 of RP Izai_2, with fields 0 to 40. The dr_odCON
    ''' connection is used only when field 12 holds a pre-substitution code, to look up that drug's
    ''' codes and name.
    ''' </summary>
    Private Function Out_Drug(ByRef dr_odCON As System.Data.OleDb.OleDbConnection, ByVal Ino As Integer, ByVal Izai_1 As Integer, ByVal Izai_2 As Integer, ByVal Idrug_1 As Integer, ByVal Idrug_2 As Integer) As String
        Const max_fieldD = 40
        Dim Stemp As String = ""
        Dim Schk_txt As String
        Dim SnsipsDrug(max_fieldD) As String
        Dim Sname_drug As String = ""
        Dim Sname As String = ""
        Dim Sname_space As String = ""
        Dim i_drug As Integer
        Dim i As Integer
        Dim odRd As System.Data.OleDb.OleDbDataReader
        Dim odcmd As System.Data.OleDb.OleDbCommand
        Dim Sdrug_kigou As String = ""
        '初期化
        Stemp = ""


        '***薬品部
        SnsipsDrug(3) = "1"             '情報区分　医薬品"1"
        ' The information kind defaults to "1". RPs of kind "材料" give "2", and "保険外" gives "3".
        If InsuDataB.Spres_zai(Ino, 6, Izai_2) = "材料" Then
            SnsipsDrug(3) = "2"             '情報区分　材料ならば　"2"
        ElseIf InsuDataB.Spres_zai(Ino, 6, Izai_2) = "保険外" Then
            SnsipsDrug(3) = "3"             '情報区分　保険外ならば　"3"
        End If
        ' The code field prefers the part before "." in Sdrug_pres_Data field 4 when that part is
        ' exactly 12 characters. It falls back to field 2 when that is 12 characters, and
        ' otherwise is left empty, which the required check reports.
        If Len(LeftStr(InsuDataB.Sdrug_pres_Data(Ino, 4, Idrug_2), ".")) = 12 Then       '[YJコード]
            SnsipsDrug(4) = LeftStr(InsuDataB.Sdrug_pres_Data(Ino, 4, Idrug_2), ".")

        ElseIf Len(InsuDataB.Sdrug_pres_Data(Ino, 2, Idrug_2)) = 12 Then       '[YJコード]
            SnsipsDrug(4) = InsuDataB.Sdrug_pres_Data(Ino, 2, Idrug_2)
        Else
            SnsipsDrug(4) = ""
        End If

        ' Field 11 is read as fixed 4-character slots: characters 1–4, 5–8, 9–12, 13–16, and the
        ' last four. For example, "1.0 0.5 0   1.0 0   " gives 1.0, 0.5, 0, 1.0 and 0. Strings
        ' shorter than 20 characters make the slots overlap.
        If Len(InsuDataB.Spres_drug(Ino, 11, Idrug_2)) > 0 Then       '不均等服用量
            Sdrug_kigou = InsuDataB.Spres_drug(InsuDataB.IpresNO, 11, Idrug_2)
            SnsipsDrug(10) = Trim(Left(Sdrug_kigou, 4))    '不均等分割服用量(起床時)
            SnsipsDrug(11) = Trim(Mid(Sdrug_kigou, 5, 4))    '不均等分割服用量(朝)
            SnsipsDrug(12) = Trim(Mid(Sdrug_kigou, 9, 4))    '不均等分割服用量(昼)
            SnsipsDrug(13) = Trim(Mid(Sdrug_kigou, 13, 4))    '不均等分割服用量(夕)
            SnsipsDrug(14) = Trim(Right(Sdrug_kigou, 4))    '不均等分割服用量(寝る前)
            SnsipsDrug(15) = "0"   '不均等分割服用量(予備)
        Else
            SnsipsDrug(10) = "0"   '不均等分割服用量(起床時)
            SnsipsDrug(11) = "0"   '不均等分割服用量(朝)
            SnsipsDrug(12) = "0"   '不均等分割服用量(昼)
            SnsipsDrug(13) = "0"   '不均等分割服用量(夕)
            SnsipsDrug(14) = "0"   '不均等分割服用量(寝る前)
            SnsipsDrug(15) = "0"   '不均等分割服用量(予備)

        End If

        ' Same rule as the usage record: the method is written only on drugs of "一包" RPs and only
        ' when packaging exists at all.
        If IPatient_ihhou > 0 Then             '1包化区分
            If InsuDataB.Spres_zai(Ino, 6, Izai_2) = "一包" Then
                SnsipsDrug(19) = Format(Insips_ihhou, "#####0")
            Else
                SnsipsDrug(19) = "0"
            End If
        Else
            SnsipsDrug(19) = "0"
        End If

        ' A single drug is marked for crushing when its RP has level 1 or 2 and the drug's own
        ' field 7 contains a code from the set chosen by IconFunNSI. These are the same sets
        ' NSIPS_MAKE used to count.
        SnsipsDrug(20) = "0"        '粉砕区分
        Select Case IconFunNSI
            Case 1
                If IUsage_funsai(Izai_2) > 0 Then
                    If InStr(InsuDataB.Spres_drug(Ino, 7, Idrug_2), "430004570") > 0 Or _
                      InStr(InsuDataB.Spres_drug(Ino, 7, Idrug_2), "430001070") > 0 Or _
                      InStr(InsuDataB.Spres_drug(Ino, 7, Idrug_2), "430001670") > 0 Then
                        SnsipsDrug(20) = Format(Insips_funsai, "#####0")
                    End If
                End If
            Case 2
                If IUsage_funsai(Izai_2) > 0 Then
                    If InStr(InsuDataB.Spres_drug(Ino, 7, Idrug_2), "430003170") > 0 Then
                        SnsipsDrug(20) = Format(Insips_funsai, "#####0")
                    End If
                End If
            Case 3, 4
                If IUsage_funsai(Izai_2) > 0 Then
                    If InStr(InsuDataB.Spres_drug(Ino, 7, Idrug_2), "430003170") > 0 Or _
                          InStr(InsuDataB.Spres_drug(Ino, 7, Idrug_2), "430004570") > 0 Or _
                          InStr(InsuDataB.Spres_drug(Ino, 7, Idrug_2), "430001070") > 0 Or _
                          InStr(InsuDataB.Spres_drug(Ino, 7, Idrug_2), "430001670") > 0 Then
                        SnsipsDrug(20) = Format(Insips_funsai, "#####0")
                    End If
                End If
        End Select

        ' Field 5 of two characters starting with "0", "2" or "3" keeps the mix flag at "0". Any
        ' other value is compared numerically against field 5 of every drug in the prescription,
        ' not just this RP.
        SnsipsDrug(32) = "0"            '混合区分
        If Len(InsuDataB.Spres_drug(Ino, 5, Idrug_2)) = 2 AndAlso (InsuDataB.Spres_drug(Ino, 5, Idrug_2).Substring(0, 1) = "0" Or InsuDataB.Spres_drug(Ino, 5, Idrug_2).Substring(0, 1) = "2" Or InsuDataB.Spres_drug(Ino, 5, Idrug_2).Substring(0, 1) = "3") Then
        Else
            '医薬品の時の混合指定
            i_drug = 0
            ' The count includes this drug itself, so the flag becomes "1" only when at least one
            ' other drug shares the same Val of field 5. For example, two drugs with "15" are both
            ' flagged.
            For i = 0 To InsuDataB.Idrug_array_suu(InsuDataB.IpresNO)
                If Val(InsuDataB.Spres_drug(Ino, 5, Idrug_2)) = Val(InsuDataB.Spres_drug(Ino, 5, i)) Then
                    i_drug = i_drug + 1
                End If
            Next
            If i_drug > 1 Then
                SnsipsDrug(32) = "1"            '混合区分
            End If
        End If

        ' For the kinds taken on a daily schedule, one dose is the drug quantity divided by the
        ' RP's dose count in field 8. It is left empty when any uneven-split slot is above zero,
        ' because those slots already carry the amounts.
        If InsuDataB.Spres_zai(Ino, 6, Izai_2) = "内服" Or InsuDataB.Spres_zai(Ino, 6, Izai_2) = "内服_1" Or InsuDataB.Spres_zai(Ino, 6, Izai_2) = "一包" Or InsuDataB.Spres_zai(Ino, 6, Izai_2) = "浸煎" Or InsuDataB.Spres_zai(Ino, 6, Izai_2) = "湯薬" Then
            If Val(SnsipsDrug(10)) > 0 Or Val(SnsipsDrug(11)) > 0 Or Val(SnsipsDrug(12)) > 0 Or _
               Val(SnsipsDrug(13)) > 0 Or Val(SnsipsDrug(14)) > 0 Or Val(SnsipsDrug(15)) > 0 Then
                SnsipsDrug(35) = ""    '1回服用量
            Else
                ' For example, quantity 3 with dose count 3 gives "1", and 1.5 with 3 gives "0.5";
                ' up to four decimals are kept.
                SnsipsDrug(35) = Format(Val(InsuDataB.Spres_drug(Ino, 2, Idrug_2)) / Val(InsuDataB.Spres_zai(Ino, 8, Izai_2)), "####0.####")    '1回服用量
            End If
        Else
            SnsipsDrug(35) = Format(Val(InsuDataB.Spres_drug(Ino, 2, Idrug_2)), "####0.####")
        End If

        ' Field 12 holds the drug before substitution. A 9-character value is looked up through
        ' SqlB.DrugSQL, and a 12-character value through SqlB.GeneralSQL. Any other length skips
        ' the lookup, so fields 28 to 31 stay empty.
        If Len(InsuDataB.Spres_drug(Ino, 12, Idrug_2)) > 0 Then   '後発品変更前薬品
            '2009/10/06一般名後発品対策変更
            odcmd = New System.Data.OleDb.OleDbCommand
            odcmd.Connection = dr_odCON
            ' Single quotes in the code are doubled before being placed inside the quoted SQL
            ' literal.
            If Len(InsuDataB.Spres_drug(Ino, 12, Idrug_2)) = 9 Then
                odcmd.CommandText = SqlB.DrugSQL("*", "'" & Replace(InsuDataB.Spres_drug(Ino, 12, Idrug_2), "'", "''") & "'", 1)
                odRd = odcmd.ExecuteReader()    '読み取り
                Do While odRd.Read()
                    ' The code field takes D_picture when it is 12 characters, otherwise
                    ' D_kizyunCode when that is 12, otherwise empty. If several rows match, the
                    ' last row read wins.
                    If Len(StrCheck(odRd("D_picture"))) = 12 Then
                        SnsipsDrug(28) = StrCheck(odRd("D_picture"))    '後発品変更前薬品_YJコード
                    ElseIf Len(StrCheck(odRd("D_kizyunCode"))) = 12 Then
                        SnsipsDrug(28) = StrCheck(odRd("D_kizyunCode"))   '後発品変更前薬品_YJコード
                    Else
                        SnsipsDrug(28) = ""
                    End If
                    SnsipsDrug(29) = StrCheck(odRd("D_ID"))    '後発品変更前薬品_レセ電算コード
                    SnsipsDrug(30) = ""    '後発品変更前薬品_HOT
                    SnsipsDrug(31) = StrCheck(odRd("D_name"))    '後発品変更前薬品_薬品名
                Loop
                If odRd.IsClosed = False Then
                    odRd.Close()
                End If
                ' Only the 9-character branch fills the pre-substitution unit, using the current
                ' drug's unit.
                SnsipsDrug(34) = InsuDataB.Sdrug_pres_Data(Ino, 3, Idrug_2)    '後発品変更前薬品_服用単位
            ElseIf Len(InsuDataB.Spres_drug(Ino, 12, Idrug_2)) = 12 Then
                ' A 12-character value is treated as a general name. The row gives the code and
                ' name, and field 40 is set to "1", which is the only way the last field gets a
                ' value.
                odcmd.CommandText = SqlB.GeneralSQL("*", "'" & Replace(InsuDataB.Spres_drug(Ino, 12, Idrug_2), "'", "''") & "'", 1)
                odRd = odcmd.ExecuteReader()    '読み取り
                Do While odRd.Read()
                    SnsipsDrug(28) = StrCheck(odRd("G_ID"))    '後発品変更前薬品_YJコード
                    SnsipsDrug(29) = ""    '後発品変更前薬品_レセ電算コード
                    SnsipsDrug(30) = ""    '後発品変更前薬品_HOT
                    SnsipsDrug(31) = StrCheck(odRd("G_name"))    '後発品変更前薬品_薬品名
                    SnsipsDrug(40) = "1"
                Loop
                If odRd.IsClosed = False Then
                    odRd.Close()
                End If
            End If
            ' The command is disposed after either lookup; the reader was already closed inside
            ' each branch.
            If IsNothing(odcmd) = False Then
                odcmd.Dispose()
            End If
        End If

        '***薬品部出力
        SnsipsDrug(0) = "4"      '識別子
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(0), 1, 1, False, "薬品部", "識別子")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(0) & ","
        ' The drug number comes from Insips_drug, which NSIPS_MAKE increments per matching drug
        ' before each call.
        SnsipsDrug(1) = Format(Insips_drug, "")   '薬品番号
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(1), 1, 3, False, "薬品部", "薬品番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(1) & ","
        SnsipsDrug(2) = Format(Izai_2 + 1, "")       'RP番号
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(2), 1, 3, False, "薬品部", "RP番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(2) & ","
        SnsipsDrug(3) = SnsipsDrug(3)           '情報区分
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(3), 1, 1, False, "薬品部", "情報区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(3) & ","
        SnsipsDrug(4) = SnsipsDrug(4)        'YJコード
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(4), 2, 15, False, "薬品部", "YJコード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(4) & ","
        ' Fields 5 and 7 both take Spres_drug field 1, but only field 7 is required.
        SnsipsDrug(5) = InsuDataB.Spres_drug(Ino, 1, Idrug_2)        'レセ電算コード
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(5), 2, 15, True, "薬品部", "レセ電算コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(5) & ","
        SnsipsDrug(6) = ""        'HOTコード
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(6), 2, 15, True, "薬品部", "HOTコード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(6) & ","
        SnsipsDrug(7) = InsuDataB.Spres_drug(Ino, 1, Idrug_2)        '明細コード
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(7), 2, 15, False, "薬品部", "明細コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(7) & ","
        SnsipsDrug(8) = InsuDataB.Sdrug_pres_Data(Ino, 1, Idrug_2)        '薬品名称
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(8), 3, 80, False, "薬品部", "薬品名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(8) & ","

        SnsipsDrug(9) = ""        '一般名称
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(9), 3, 80, True, "薬品部", "薬品一般名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(9) & ","

        ' The uneven-split slots are normalised through Val and a pattern with up to three
        ' decimals. For example, " 0.5" becomes "0.5" and a blank slot becomes "0".
        SnsipsDrug(10) = Format(Val(SnsipsDrug(10)), "#####0.###")
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(10), 1, 10, False, "薬品部", "不均等分割服用量(起床時)")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(10) & ","
        SnsipsDrug(11) = Format(Val(SnsipsDrug(11)), "#####0.###")
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(11), 1, 10, False, "薬品部", "不均等分割服用量(朝)")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(11) & ","
        SnsipsDrug(12) = Format(Val(SnsipsDrug(12)), "#####0.###")
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(12), 1, 10, False, "薬品部", "不均等分割服用量(昼)")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(12) & ","
        SnsipsDrug(13) = Format(Val(SnsipsDrug(13)), "#####0.###")
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(13), 1, 10, False, "薬品部", "不均等分割服用量(夕)")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(13) & ","

        SnsipsDrug(14) = Format(Val(SnsipsDrug(14)), "#####0.###")
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(14), 1, 10, False, "薬品部", "不均等分割服用量(寝る前)")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(14) & ","
        SnsipsDrug(15) = Format(Val(SnsipsDrug(15)), "#####0.###")
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(15), 1, 10, False, "薬品部", "不均等分割服用量(予備)")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(15) & ","
        ' The quantity field is the drug's whole quantity, while field 35 carries the per-dose
        ' amount computed earlier.
        SnsipsDrug(16) = Format(Val(InsuDataB.Spres_drug(Ino, 2, Idrug_2)), "#####0.###")        '服用量
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(16), 1, 10, False, "薬品部", "服用量")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(16) & ","

        SnsipsDrug(17) = "1"                '力価フラグ
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(17), 1, 1, False, "薬品部", "力価フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(17) & ","
        SnsipsDrug(18) = InsuDataB.Sdrug_pres_Data(Ino, 3, Idrug_2)        '服用単位
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(18), 3, 12, False, "薬品部", "服用単位")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(18) & ","

        SnsipsDrug(19) = SnsipsDrug(19)        '1包化区分
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(19), 1, 1, False, "薬品部", "1包化区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(19) & ","
        '粉砕区分は前出

        SnsipsDrug(20) = SnsipsDrug(20)
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(20), 1, 1, False, "薬品部", "粉砕区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(20) & ","

        SnsipsDrug(21) = "0"        '画像区分
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(21), 1, 1, False, "薬品部", "画像区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(21) & ","
        SnsipsDrug(22) = "0"        '別包区分
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(22), 1, 1, False, "薬品部", "別包区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(22) & ","
        SnsipsDrug(23) = "1"        '表示区分
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(23), 1, 1, False, "薬品部", "表示区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(23) & ","
        SnsipsDrug(24) = Format(InsuDataB.SIdrug_pres_yakka(Ino, Idrug_2), "######0.##")        '薬価
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(24), 1, 10, True, "薬品部", "薬価")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(24) & ","
        SnsipsDrug(25) = ""        '棚番号
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(25), 2, 15, True, "薬品部", "棚番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(25) & ","
        SnsipsDrug(26) = ""        'ロット番号
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(26), 2, 15, True, "薬品部", "ロット番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(26) & ","
        SnsipsDrug(27) = ""        '薬品コメント１
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(27), 3, 120, True, "薬品部", "薬品コメント１")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(27) & ","
        SnsipsDrug(28) = SnsipsDrug(28)        '後発品変更前薬品_YJコード
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(28), 2, 15, True, "薬品部", "後発品変更前薬品 YJコード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(28) & ","

        SnsipsDrug(29) = SnsipsDrug(29)        '後発品変更前薬品_レセ電算コード
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(29), 2, 15, True, "薬品部", "後発品変更前薬品 レセ電算コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(29) & ","

        SnsipsDrug(30) = SnsipsDrug(30)        '後発品変更前薬品_HOT
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(30), 2, 15, True, "薬品部", "後発品変更前薬品 HOT")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(30) & ","

        SnsipsDrug(31) = SnsipsDrug(31)        '後発品変更前薬品_薬品名
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(31), 3, 120, True, "薬品部", "後発品変更前薬品名")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(31) & ","

        SnsipsDrug(32) = SnsipsDrug(32)        '混合区分
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(32), 1, 1, False, "薬品部", "混合区分")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(32) & ","


        ' Field 33 is never assigned in this builder, so it is always written empty, which the
        ' field allows.
        SnsipsDrug(33) = SnsipsDrug(33)        '後発品変更前薬品_服用量
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(33), 1, 10, True, "薬品部", "後発品変更前薬品服用量")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(33) & ","

        SnsipsDrug(34) = SnsipsDrug(34)        '後発品変更前薬品_服用単位
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(34), 3, 12, True, "薬品部", "後発品変更前薬品服用単位")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(34) & ","

        SnsipsDrug(35) = SnsipsDrug(35)        '1回服用量
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(35), 1, 10, True, "薬品部", "1回服用量")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(35) & ","

        SnsipsDrug(36) = ""        '薬品コメント２
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(36), 3, 120, True, "薬品部", "薬品コメント２")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(36) & ","

        SnsipsDrug(37) = ""        '薬品コメント３
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(37), 3, 120, True, "薬品部", "薬品コメント３")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(37) & ","

        SnsipsDrug(38) = ""        '薬品コメント４
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(38), 3, 120, True, "薬品部", "薬品コメント４")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(38) & ","

        SnsipsDrug(39) = ""        '薬品コメント５
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(39), 3, 120, True, "薬品部", "薬品コメント５")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(39) & ","

        ' Field 40 is "1" only after a general-name lookup and empty otherwise; it is the last
        ' field, so no comma follows.
        SnsipsDrug(40) = SnsipsDrug(40)        '一般名処方区分
        Schk_txt = FU_Check_NsipsField(SnsipsDrug(40), 2, 1, True, "薬品部", "一般名処方フラグ")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SnsipsDrug(40)

        Out_Drug = Stemp

    End Function
    ''' <summary>
    ''' Builds the single dispensation record of 21 fields from the prescription's point totals,
    ''' partial payment and container amount. Unused amounts are left empty, which these fields
    ''' allow.
    ''' </summary>
    Private Function Out_Dispensation(ByVal Ino As Integer, ByVal Izai_1 As Integer, ByVal Izai_2 As Integer) As String
        Dim Ifield_cnt As Integer
        Const max_field = 20
        Dim Stemp As String = ""
        Dim Schk_txt As String
        Dim Stotal As String = ""
        Dim Stotal_1 As String = ""
        Dim SDispensation(max_field) As String

        '初期化
        Stemp = ""
        Stotal = ""

        SDispensation(0) = "5"      '01行目　識別子
        Schk_txt = FU_Check_NsipsField(SDispensation(0), 1, 1, False, "調剤録部", "識別子")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(0) & ","
        ' Lpres_point slots: 0 drug fees, 1 preparation fees, 3 guidance fees, 2 additions, and 4
        ' claimed points. Slot 4 is written twice, as claimed points and as the total.
        SDispensation(1) = Format(InsuDataB.Lpres_point(Ino, 0, 0), "#######0")     '02行目　薬剤料の合計
        Schk_txt = FU_Check_NsipsField(SDispensation(1), 1, 8, True, "調剤録部", "薬剤料の合計")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(1) & ","
        SDispensation(2) = Format(InsuDataB.Lpres_point(Ino, 1, 0), "#######0")     '03行目　薬剤調製料の合計
        Schk_txt = FU_Check_NsipsField(SDispensation(2), 1, 8, True, "調剤録部", "薬剤調製料の合計")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(2) & ","
        SDispensation(3) = Format(InsuDataB.Lpres_point(Ino, 3, 0), "#######0")     '04行目　指導管理料の合計
        Schk_txt = FU_Check_NsipsField(SDispensation(3), 1, 8, True, "調剤録部", "指導管理料の合計")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(3) & ","
        SDispensation(4) = ""     '05行目　特定保険医療材料料
        Schk_txt = FU_Check_NsipsField(SDispensation(4), 1, 8, True, "調剤録部", "特定保険医療材料料")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(4) & ","
        SDispensation(5) = Format(InsuDataB.Lpres_point(Ino, 4, 0), "#######0")     '06行目　保険請求点数
        Schk_txt = FU_Check_NsipsField(SDispensation(5), 1, 8, True, "調剤録部", "保険請求点数")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(5) & ","
        ' The base addition is Spres_bas_add converted by ConvKanriReseInsu and then Val, so a
        ' non-numeric result is written as "0".
        SDispensation(6) = Format(Val(ConvKanriReseInsu(InsuDataB.Spres_bas_add(Ino), True)), "#######0")     '07行目　基本加算
        Schk_txt = FU_Check_NsipsField(SDispensation(6), 1, 8, True, "調剤録部", "基本加算")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(6) & ","
        SDispensation(7) = Format(InsuDataB.Ipres_kihon(Ino), "#######0")     '08行目　調剤基本料
        Schk_txt = FU_Check_NsipsField(SDispensation(7), 1, 8, True, "調剤録部", "調剤基本料")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(7) & ","
        SDispensation(8) = Format(InsuDataB.Lpres_point(Ino, 2, 0), "#######0")     '09行目　加算の合計
        Schk_txt = FU_Check_NsipsField(SDispensation(8), 1, 8, True, "調剤録部", "加算の合計")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(8) & ","
        SDispensation(9) = ""     '10行目　薬歴
        Schk_txt = FU_Check_NsipsField(SDispensation(9), 1, 8, True, "調剤録部", "薬歴")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(9) & ","
        SDispensation(10) = ""     '11行目　その他の指導料
        Schk_txt = FU_Check_NsipsField(SDispensation(10), 1, 8, True, "調剤録部", "その他の指導料")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(10) & ","
        SDispensation(11) = ""     '12行目　加算等
        Schk_txt = FU_Check_NsipsField(SDispensation(11), 1, 8, True, "調剤録部", "加算等")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(11) & ","
        ' The total is the only points field that must not be empty; the "#######0" pattern writes
        ' 0 as "0", so it is always filled.
        SDispensation(12) = Format(InsuDataB.Lpres_point(Ino, 4, 0), "#######0")     '13行目　合計点数
        Schk_txt = FU_Check_NsipsField(SDispensation(12), 1, 8, False, "調剤録部", "合計点数")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(12) & ","
        SDispensation(13) = Format(InsuDataB.Lpres_futankin(Ino, 0), "#######0")    '14行目　一部負担金
        Schk_txt = FU_Check_NsipsField(SDispensation(13), 1, 8, False, "調剤録部", "一部負担金")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(13) & ","
        ' The container amount comes from Lpres_except.
        SDispensation(14) = Format(InsuDataB.Lpres_except(Ino), "#######0")     '15行目　容器金額
        Schk_txt = FU_Check_NsipsField(SDispensation(14), 1, 8, True, "調剤録部", "容器金額")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(14) & ","
        SDispensation(15) = ""     '16行目　その他金額
        Schk_txt = FU_Check_NsipsField(SDispensation(15), 1, 8, True, "調剤録部", "その他金額")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(15) & ","
        SDispensation(16) = ""     '17行目　前回迄未収金
        Schk_txt = FU_Check_NsipsField(SDispensation(16), 1, 8, True, "調剤録部", "前回迄未収金")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(16) & ","
        SDispensation(17) = ""     '18行目　今回請求額
        Schk_txt = FU_Check_NsipsField(SDispensation(17), 1, 8, True, "調剤録部", "今回請求額")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(17) & ","
        SDispensation(18) = ""     '19行目　合計請求額
        Schk_txt = FU_Check_NsipsField(SDispensation(18), 1, 8, True, "調剤録部", "合計請求額")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(18) & ","
        SDispensation(19) = ""    '20行目　今回入金額
        Schk_txt = FU_Check_NsipsField(SDispensation(19), 1, 8, True, "調剤録部", "今回入金額")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(19) & ","
        SDispensation(20) = ""     '21行目　未収金
        Schk_txt = FU_Check_NsipsField(SDispensation(20), 1, 8, True, "調剤録部", "未収金")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensation(20)
        Out_Dispensation = Stemp

    End Function
    ''' <summary>
    ''' Builds one detail record per RP: fee, per-unit drug fee, quantity and totals, then up to ten
    ''' pairs of addition code and name taken from the RP's field 9.
    ''' </summary>
    Private Function Out_DispensationMinute(ByVal Ino As Integer, ByVal Izai_1 As Integer, ByVal Izai_2 As Integer) As String
        Dim Ifield_cnt As Integer
        Const max_field = 40
        Dim Stemp As String = ""
        Dim Scode As String = ""
        Dim Schk_txt As String
        Dim Stotal As String = ""
        Dim Stotal_1 As String = ""
        Dim SDispensationMinute(max_field) As String
        Dim SkasanData As String
        Dim SkasanCode As String
        Dim SkasanName As String
        Dim Ikasancnt As Integer = 0
        Dim Sbaff As String = ""
        Dim i2 As Integer
        '2009/06/18  薬品加算追加処置
        Stemp = ""       '初期化
        Stotal = ""
        Stotal_1 = ""

        ' Field 9 is a comma-separated list. Each item is decoded to a code, named through
        ' ReseB.AcquTyouMastRese, and placed into the next pair of fields 8/9 to 26/27. Items
        ' after the tenth are consumed but not written, because the Select has no case for them.
        If InsuDataB.Spres_zai(Ino, 9, Izai_2) <> "" Then
            i2 = 0
            Sbaff = InsuDataB.Spres_zai(Ino, 9, Izai_2)
            Do While Sbaff <> ""
                '20100810商品が加算扱いで出てくるためコード
                If InStr(Sbaff, ",") > 0 Then
                    SkasanCode = LeftStr(Sbaff, ",")
                Else
                    SkasanCode = Sbaff
                End If
                ' The loop ends only once RightStr leaves Sbaff empty.
                Sbaff = RightStr(Sbaff, ",")
                ' An item without "y" uses the text after "x" as its code; an item containing "y"
                ' uses part 2 from AcquKasanSplitInsu, the same split used for prescription-level
                ' additions.
                If InStr(SkasanCode, "y") < 1 Then
                    SkasanCode = RightStrS(SkasanCode, "x")
                Else
                    SkasanCode = AcquKasanSplitInsu(SkasanCode, 2)
                End If
                SkasanName = ReseB.AcquTyouMastRese(SkasanCode, 5)
                ' i2 counts items read, so the n-th item lands in pair n; for example, the third
                ' item fills fields 12 and 13.
                Select Case i2
                    Case 0
                        SDispensationMinute(8) = SkasanCode
                        SDispensationMinute(9) = SkasanName
                    Case 1
                        SDispensationMinute(10) = SkasanCode
                        SDispensationMinute(11) = SkasanName
                    Case 2
                        SDispensationMinute(12) = SkasanCode
                        SDispensationMinute(13) = SkasanName
                    Case 3
                        SDispensationMinute(14) = SkasanCode
                        SDispensationMinute(15) = SkasanName
                    Case 4
                        SDispensationMinute(16) = SkasanCode
                        SDispensationMinute(17) = SkasanName
                    Case 5
                        SDispensationMinute(18) = SkasanCode
                        SDispensationMinute(19) = SkasanName
                    Case 6
                        SDispensationMinute(20) = SkasanCode
                        SDispensationMinute(21) = SkasanName
                    Case 7
                        SDispensationMinute(22) = SkasanCode
                        SDispensationMinute(23) = SkasanName
                    Case 8
                        SDispensationMinute(24) = SkasanCode
                        SDispensationMinute(25) = SkasanName
                    Case 9
                        SDispensationMinute(26) = SkasanCode
                        SDispensationMinute(27) = SkasanName
                End Select
                i2 = i2 + 1
            Loop
        End If

        SDispensationMinute(0) = "6"      '01行目　識別子
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(0), 1, 1, False, "調剤録明細部", "識別子")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(0) & ","
        SDispensationMinute(1) = Format(Izai_2 + 1, "")    '02行目　RP番号
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(1), 1, 3, False, "調剤録明細部", "RP番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(1) & ","
        SDispensationMinute(2) = Format(InsuDataB.Lpres_zai_tyouzairyou(Ino, 0, Izai_2), "#######0")     '03行目　薬剤調製料
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(2), 1, 8, True, "調剤録明細部", "薬剤調製料")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(2) & ","
        ' The drug fee is given per unit of quantity. For example, a fee of 280 over a quantity of
        ' 14 gives "20", with the result rounded to a whole number.
        SDispensationMinute(3) = Format(InsuDataB.Lpres_zai_yakuzairyou(Ino, 0, Izai_2) / Val(InsuDataB.Spres_zai(Ino, 5, Izai_2)), "#######0")      '04行目　薬剤料
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(3), 1, 8, True, "調剤録明細部", "薬剤料")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(3) & ","
        SDispensationMinute(4) = Format(Val(InsuDataB.Spres_zai(Ino, 5, Izai_2)), "#######0")     '05行目　数量
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(4), 1, 8, True, "調剤録明細部", "数量")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(4) & ","
        ' The subtotal is the RP's drug fee plus its preparation fee, and the total below adds the
        ' drug addition. For example, 280 + 40 = 320, and with an addition of 10, 330.
        SDispensationMinute(5) = Format(InsuDataB.Lpres_zai_yakuzairyou(Ino, 0, Izai_2) + InsuDataB.Lpres_zai_tyouzairyou(Ino, 0, Izai_2), "#######0")     '06行目　小計
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(5), 1, 8, True, "調剤録明細部", "小計")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(5) & ","
        SDispensationMinute(6) = Format(InsuDataB.Lpres_zai_kasanryou(Ino, 0, Izai_2), "#######0")      '07行目　薬剤加算
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(6), 1, 8, True, "調剤録明細部", "薬剤加算")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(6) & ","
        SDispensationMinute(7) = Format(InsuDataB.Lpres_zai_yakuzairyou(Ino, 0, Izai_2) + InsuDataB.Lpres_zai_tyouzairyou(Ino, 0, Izai_2) + InsuDataB.Lpres_zai_kasanryou(Ino, 0, Izai_2), "#######0") '08行目　合計
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(7), 1, 8, True, "調剤録明細部", "合計")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(7) & ","
        SDispensationMinute(8) = SDispensationMinute(8)     '09行目　薬剤加算コード01
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(8), 2, 15, True, "調剤録明細部", "薬剤加算コード01")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(8) & ","
        SDispensationMinute(9) = SDispensationMinute(9)     '10行目　薬剤加算の内容01
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(9), 3, 80, True, "調剤録明細部", "薬剤加算の内容01")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(9) & ","
        SDispensationMinute(10) = SDispensationMinute(10)     '11行目　薬剤加算コード02
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(10), 2, 15, True, "調剤録明細部", "薬剤加算コード02")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(10) & ","
        SDispensationMinute(11) = SDispensationMinute(11)     '12行目　薬剤加算の内容02
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(11), 3, 80, True, "調剤録明細部", "薬剤加算の内容02")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(11) & ","
        SDispensationMinute(12) = SDispensationMinute(12)     '13行目　薬剤加算コード03
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(12), 2, 15, True, "調剤録明細部", "薬剤加算コード03")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(12) & ","
        SDispensationMinute(13) = SDispensationMinute(13)     '14行目　薬剤加算の内容03
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(13), 3, 80, True, "調剤録明細部", "薬剤加算の内容03")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(13) & ","
        SDispensationMinute(14) = SDispensationMinute(14)     '15行目　薬剤加算コード04
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(14), 2, 15, True, "調剤録明細部", "薬剤加算コード04")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(14) & ","
        SDispensationMinute(15) = SDispensationMinute(15)     '16行目　薬剤加算の内容04
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(15), 3, 80, True, "調剤録明細部", "薬剤加算の内容04")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(15) & ","
        SDispensationMinute(16) = SDispensationMinute(16)     '17行目　薬剤加算コード05
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(16), 2, 15, True, "調剤録明細部", "薬剤加算コード05")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(16) & ","
        SDispensationMinute(17) = SDispensationMinute(17)     '18行目　薬剤加算の内容05
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(17), 3, 80, True, "調剤録明細部", "薬剤加算の内容05")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(17) & ","
        SDispensationMinute(18) = SDispensationMinute(18)     '19行目　薬剤加算コード06
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(18), 2, 15, True, "調剤録明細部", "薬剤加算コード06")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(18) & ","
        SDispensationMinute(19) = SDispensationMinute(19)     '20行目　薬剤加算の内容06
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(19), 3, 80, True, "調剤録明細部", "薬剤加算の内容06")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(19) & ","
        SDispensationMinute(20) = SDispensationMinute(20)     '21行目　薬剤加算コード07
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(20), 2, 15, True, "調剤録明細部", "薬剤加算コード07")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(20) & ","
        SDispensationMinute(21) = SDispensationMinute(21)     '22行目　薬剤加算の内容07
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(21), 3, 80, True, "調剤録明細部", "薬剤加算の内容07")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(21) & ","
        SDispensationMinute(22) = SDispensationMinute(22)     '23行目　薬剤加算コード08
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(22), 2, 15, True, "調剤録明細部", "薬剤加算コード08")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(22) & ","
        SDispensationMinute(23) = SDispensationMinute(23)     '24行目　薬剤加算の内容08
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(23), 3, 80, True, "調剤録明細部", "薬剤加算の内容08")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(23) & ","
        SDispensationMinute(24) = SDispensationMinute(24)     '25行目　薬剤加算コード09
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(24), 2, 15, True, "調剤録明細部", "薬剤加算コード09")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(24) & ","
        SDispensationMinute(25) = SDispensationMinute(25)     '26行目　薬剤加算の内容09
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(25), 3, 80, True, "調剤録明細部", "薬剤加算の内容09")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(25) & ","
        SDispensationMinute(26) = SDispensationMinute(26)     '27行目　薬剤加算コード10
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(26), 2, 15, True, "調剤録明細部", "薬剤加算コード10")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(26) & ","
        SDispensationMinute(27) = SDispensationMinute(27)     '28行目　薬剤加算の内容10
        Schk_txt = FU_Check_NsipsField(SDispensationMinute(27), 3, 80, True, "調剤録明細部", "薬剤加算の内容10")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SDispensationMinute(27)
        Out_DispensationMinute = Stemp


    End Function
    ''' <summary>
    ''' Builds one addition record from the values NSIPS_MAKE passes for each Spres_co_add item. The
    ''' sequence number, code and name are required; the count, always 1 from the caller, and the
    ''' points may be empty.
    ''' </summary>
    Private Function Out_Addition(ByVal Ibangou As Integer, ByVal Scode As String, ByVal Sname As String, ByVal Ikaisuu As Integer, ByVal Itensuu As Integer) As String
        Dim Ifield_cnt As Integer
        Const max_field = 5
        Dim Stemp As String = ""
        Dim Schk_txt As String
        Dim Stotal As String = ""
        Dim Stotal_1 As String = ""
        Dim SAddition(max_field) As String
        Ifield_cnt = 0
        Stemp = ""
        Stotal = ""
        Stotal_1 = ""

        SAddition(0) = "7"        '01行目
        Schk_txt = FU_Check_NsipsField(SAddition(0), 1, 1, False, "加算情報部", "識別子")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SAddition(0) & ","
        SAddition(1) = Format(Ibangou, "")      '02行目　加算番号
        Schk_txt = FU_Check_NsipsField(SAddition(1), 1, 3, False, "加算情報部", "加算番号")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SAddition(1) & ","
        SAddition(2) = Scode       '03行目　加算コード
        Schk_txt = FU_Check_NsipsField(SAddition(2), 2, 15, False, "加算情報部", "算定コード")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SAddition(2) & ","
        SAddition(3) = Sname       '04行目　加算の内容
        Schk_txt = FU_Check_NsipsField(SAddition(3), 3, 80, False, "加算情報部", "算定名称")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SAddition(3) & ","
        ' The count is formatted as a whole number, so 1 is written as "1".
        SAddition(4) = Format(Ikaisuu, "#######0")      '05行目　加算の回数
        Schk_txt = FU_Check_NsipsField(SAddition(4), 1, 8, True, "加算情報部", "回数")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SAddition(4) & ","
        SAddition(5) = Format(Itensuu, "#######0") '06行目　加算の点数
        Schk_txt = FU_Check_NsipsField(SAddition(5), 1, 8, True, "加算情報部", "点数")
        Serror = Serror & Schk_txt
        Stemp = Stemp & SAddition(5)

        Out_Addition = Stemp

    End Function
    ''' <summary>
    ''' Checks one field value and returns at most one message, prefixed with the patient name from
    ''' DBin_outB.ScustS_name. Iflug 1 requires every character to pass CheckZenHan as 1, Iflug 2
    ''' requires IsNumeric, and any other value, such as 3, gets only the comma and length checks.
    ''' Arguments are ByRef but never changed.
    ''' </summary>
    Private Function FU_Check_NsipsField(ByRef Scode As String, ByRef Iflug As Integer, ByRef Ibyte As Integer, ByRef Bempty As Boolean, ByRef Srec As String, ByRef Sfield As String) As String
        Dim ifg As Integer
        FU_Check_NsipsField = ""
        '***item内容がちゃんと入っているか。　5,6,7,8の順番をかえない
        If Scode = "" And Bempty = False Then '必須
            FU_Check_NsipsField = DBin_outB.ScustS_name & "様の" & Srec & "レコード、" & Sfield & "が空白になっています。" & vbCrLf
            Exit Function
        ElseIf Scode = "" And Bempty = True Then '空白可
            Exit Function
        End If

        ' Both the ASCII comma and the full-width comma are rejected, since either would break the
        ' comma-separated record.
        If InStr(Scode, ",") > 0 Or InStr(Scode, "，") > 0 Then
            FU_Check_NsipsField = DBin_outB.ScustS_name & "様の" & Srec & "レコード、" & Sfield & "にフィールドの区切りである「,」が使用されています。" & vbCrLf
        End If
        '***バイト数チェック
        If LenMozi(Scode) > Ibyte Then
            ' Later checks overwrite earlier messages, so only the last failure is returned. For
            ' example, "ab,c" in a numeric field of 3 bytes triggers the comma, length and numeric
            ' checks, and only the numeric message survives.
            FU_Check_NsipsField = DBin_outB.ScustS_name & "様の" & Srec & "レコード、" & Sfield & "が最大バイト数を超えています。" & vbCrLf
        End If

        '1=半角項目、2=半角数値項目
        Select Case Iflug
            ' The first character that fails CheckZenHan ends the check, and the message quotes
            ' that character.
            Case 1
                For ifg = 1 To Len(Scode)
                    If CheckZenHan(Mid(Scode, ifg, 1)) <> 1 Then
                        FU_Check_NsipsField = DBin_outB.ScustS_name & "様の" & Srec & "レコード、" & Sfield & "において、半角モード以外の文字が含まれています。(" & Mid(Scode, ifg, 1) & ")" & vbCrLf
                        Exit Function
                    End If
                Next
            ' Whole-value IsNumeric test; no Exit here, so this message stands as the final one
            ' when it fires.
            Case 2
                If IsNumeric(Scode) = False Then   '半角数値項目
                    FU_Check_NsipsField = DBin_outB.ScustS_name & "様の" & Srec & "レコード、" & Sfield & "において、数字モード以外の文字が含まれています。" & vbCrLf
                End If

        End Select

    End Function
    ''' <summary>
    ''' Issues the day's next reception number from NsipsUke.dat under SinfoDir\TaData\State, stored
    ''' as "date,number". The counter is written back at once, so every call uses up a number even
    ''' if the build later fails.
    ''' </summary>
    Public Function NsipsUketuke() As Integer
        Dim FileDate As String = ""
        Dim Fileuketuke As String = ""
        Dim Stemp As String
        ' A missing file, or a date other than today's, restarts the count at 1 and stamps today's
        ' date.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\State\NsipsUke.dat") Then
            Stemp = My.Computer.FileSystem.ReadAllText(SinfoDir & "\TaData\State\NsipsUke.dat", System.Text.Encoding.GetEncoding("shift_jis"))
            FileDate = SeekStrLeft(Stemp, ",", 1)
            Fileuketuke = SeekStrRight(Stemp, ",", 1)
            ' Same date: the stored number plus 1. For example, 41 today gives 42; a non-numeric
            ' stored number is read by Val as 0, giving 1.
            If FileDate = Format(Now, "yyyy/MM/dd") Then
                NsipsUketuke = CInt(Val(Fileuketuke) + 1)
            Else
                NsipsUketuke = 1            '本日最初の受付
                FileDate = Format(Now, "yyyy/MM/dd")
            End If
        Else
            NsipsUketuke = 1            '本日最初の受付
            FileDate = Format(Now, "yyyy/MM/dd")
        End If
        ' The file is overwritten with the date and the new number, in the same Shift_JIS encoding
        ' used for reading.
        My.Computer.FileSystem.WriteAllText(SinfoDir & "\TaData\State\NsipsUke.dat", FileDate & "," & Format(NsipsUketuke, ""), False, System.Text.Encoding.GetEncoding("shift_jis"))

    End Function


End Module
