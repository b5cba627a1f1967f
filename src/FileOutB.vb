''' <summary>
''' The current prescription (InsuDataB slot IpresNo) written out as text, from the slot and the
''' two databases. JAHISTC_OUT: the records of the outpatient-prescription two-dimensional symbol
''' (JAHIS), one a line: JAHIS5; for the dispensing's DHD (DBin_outB.AcquDHDsDataInOut, as nsipsB
''' reads it) 1 hospital (Shosp_pres_ten, HO_code, HO_ken, HO_medical), 2 its address, 3 its
''' telephone (HO_telID), 4 department (DE_name), 5 doctor (DO_doctID, DO_furigana, DO_name); 11
''' patient (ID, name, kana), 12 sex, 13 birth; 22 insurer, 23 symbol, number, (kind), branch;
''' 27-29 publics 1-3 (number, recipient); 51 the first RP's CR_presdate; for each RP 101 (RP
''' number, form code of CR_kata, CR_kata, CR_duringday) and 111 (RP number, 1 = not coded, "",
''' CR_nomikata's name, CR_kaisuu), and for each drug of the RP 201 (RP number, number in the RP,
''' 1, 2 = receipt code, D_ID, D_name, DR_kosuu, 1, D_tani). Dates as yyyyMMdd. With no
''' prescription only the patient and insurance records remain. DispensingDocument_OUT: the
''' dispensing document in the layout of Prescription\DispPrescription.dat: DispensingRecord
''' (version 1) holding PrescriptionId (CO_ID), Patient (Name with kana, Birthdate) and a
''' DispensedDrug (DrugName, Quantity DR_kosuu) for each drug. Both take a drug's name and unit
''' from the drug database (DrugOut). The two numbers the callers pass (2, 1 and 2, 3) change
''' nothing here.
''' </summary>
Module FileOutB
    Public Function JAHISTC_OUT(ByRef tyouzaiCON As OleDb.OleDbConnection, ByRef drugCON As OleDb.OleDbConnection, ByVal Imode As Integer, ByVal Iout As Integer) As String
        Dim Ino As Integer = IpresNo
        Dim Sb As New System.Text.StringBuilder("JAHIS5" & vbCrLf)
        If DBin_outB.AcquDHDsDataInOut(tyouzaiCON, Nothing, Ldhd_pres_ID(Ino), False, "", "", "", 4, 0, 2) > 0 Then
            Sb.Append("1," & Shosp_pres_ten(Ino) & "," & ShospS_code & "," & ShospS_ken & "," & ShospS_name & vbCrLf & "2,," & ShospS_address & vbCrLf & "3," & ShospS_tel & vbCrLf)
            Sb.Append("4,,," & SdepaS_name & vbCrLf & "5," & SdoctS_ID & "," & SdoctS_furigana & "," & SdoctS_name & vbCrLf)
        End If
        Sb.Append("11," & Scust_pres_tel(Ino) & "," & Scust_pres_name(Ino) & "," & Scust_pres_furigana(Ino) & vbCrLf & "12," & Scust_pres_disti(Ino) & vbCrLf & "13," & DateOut(Scust_pres_birth(Ino)) & vbCrLf)
        Sb.Append("22," & Sinsu_pres_no(Ino) & vbCrLf & "23," & Sinsu_pres_kigou(Ino) & "," & LeftStrS(Sinsu_pres_bangou(Ino), "_") & ",," & RightStr(Sinsu_pres_bangou(Ino), "_") & vbCrLf)
        If Len(Spub1_pres_No(Ino)) > 0 Then Sb.Append("27," & Spub1_pres_No(Ino) & "," & Spub1_pres_zyukyu(Ino) & vbCrLf)
        If Len(Spub2_pres_No(Ino)) > 0 Then Sb.Append("28," & Spub2_pres_No(Ino) & "," & Spub2_pres_zyukyu(Ino) & vbCrLf)
        If Len(Spub3_pres_No(Ino)) > 0 Then Sb.Append("29," & Spub3_pres_No(Ino) & "," & Spub3_pres_zyukyu(Ino) & vbCrLf)
        If Izai_array_suu(Ino) >= 0 Then Sb.Append("51," & DateOut(Spres_zai(Ino, 3, 0)) & vbCrLf)
        For Izai As Integer = 0 To Izai_array_suu(Ino)
            Dim Ikata As Integer    ' 剤形区分 of the program's RP kinds (nsipsB's list)
            Select Case Spres_zai(Ino, 6, Izai)
                Case "内服", "内服_1", "一包" : Ikata = 1
                Case "内滴" : Ikata = 2
                Case "屯服" : Ikata = 3
                Case "注射", "自己注" : Ikata = 4
                Case "外用" : Ikata = 5
                Case "浸煎" : Ikata = 6
                Case "湯薬" : Ikata = 7
                Case "材料" : Ikata = 9
                Case Else : Ikata = 10
            End Select
            Sb.Append("101," & (Izai + 1) & "," & Ikata & "," & Spres_zai(Ino, 6, Izai) & "," & Spres_zai(Ino, 5, Izai) & vbCrLf)
            Sb.Append("111," & (Izai + 1) & ",1,," & RightStrS(Spres_zai(Ino, 7, Izai), ",") & "," & Spres_zai(Ino, 8, Izai) & vbCrLf)
            Dim Iin As Integer = 0
            For Idrug As Integer = 0 To Idrug_array_suu(Ino)
                If Spres_drug(Ino, 0, Idrug) = Spres_zai(Ino, 0, Izai) Then
                    Iin += 1
                    Dim Sdrug() As String = DrugOut(drugCON, Ino, Idrug)
                    Sb.Append("201," & (Izai + 1) & "," & Iin & ",1,2," & Spres_drug(Ino, 1, Idrug) & "," & Sdrug(0) & "," & Spres_drug(Ino, 2, Idrug) & ",1," & Sdrug(1) & vbCrLf)
                End If
            Next
        Next
        Return Sb.ToString
    End Function

    Public Function DispensingDocument_OUT(ByRef tyouzaiCON As OleDb.OleDbConnection, ByRef drugCON As OleDb.OleDbConnection, ByVal Imode As Integer, ByVal Iout As Integer) As String
        Dim Ino As Integer = IpresNo
        Dim Xrec As New XElement("DispensingRecord", New XAttribute("version", "1"), New XElement("PrescriptionId", Scons_pres_ID(Ino) & ""),
            New XElement("Patient", New XElement("Name", New XAttribute("kana", Scust_pres_furigana(Ino) & ""), Scust_pres_name(Ino) & ""), New XElement("Birthdate", DateOut(Scust_pres_birth(Ino)) & "")))
        For Idrug As Integer = 0 To Idrug_array_suu(Ino)
            Xrec.Add(New XElement("DispensedDrug", New XElement("DrugName", DrugOut(drugCON, Ino, Idrug)(0)), New XElement("Quantity", Spres_drug(Ino, 2, Idrug))))
        Next
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & Xrec.ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>The name and unit (D_name, D_tani) of slot Ino's drug Idrug; "" when the drug database lacks it.</summary>
    Private Function DrugOut(ByRef drugCON As OleDb.OleDbConnection, ByVal Ino As Integer, ByVal Idrug As Integer) As String()
        Dim cmd As New OleDb.OleDbCommand With {.Connection = drugCON, .CommandText = "SELECT D_name, D_tani FROM DrugDatas WHERE D_ID=?"}
        cmd.Parameters.AddWithValue("?", Spres_drug(Ino, 1, Idrug))
        Dim rd As OleDb.OleDbDataReader = cmd.ExecuteReader
        DrugOut = If(rd.Read, New String() {rd("D_name") & "", rd("D_tani") & ""}, New String() {"", ""})
        rd.Close()
    End Function

    ''' <summary>A date as yyyyMMdd; what isn't a date (already yyyyMMdd, or empty) as it is.</summary>
    Private Function DateOut(ByVal Sdate As String) As String
        Return If(IsDate(Sdate), Format(CDate(Sdate), "yyyyMMdd"), Sdate)
    End Function
End Module
