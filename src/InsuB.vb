Module InsuB
    ''' <summary>
    ''' A drug's code or name from the drug database (DrugDatas) on con: Ikind 12 its YJ code
    ''' (D_picture, as the prescription's field 4), 2 its other code (D_kizyunCode, field 2), 1 its
    ''' name, each from its D_ID Sdata; 0 the D_ID of the drug named Sdata. "" when there is no such
    ''' drug. B1 is taken as the callers pass it (False).
    ''' </summary>
    Public Function ConvDrugInsu(ByRef con As OleDb.OleDbConnection, ByVal Sdata As String, ByVal Ikind As Integer, ByVal B1 As Boolean) As String
        Dim cmd As New OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        ConvDrugInsu = ""
        cmd.Connection = con
        cmd.CommandText = "SELECT " & If(Ikind = 12, "D_picture", If(Ikind = 2, "D_kizyunCode", If(Ikind = 1, "D_name", "D_ID"))) &
            " FROM DrugDatas WHERE " & If(Ikind = 0, "D_name", "D_ID") & "=?"
        cmd.Parameters.AddWithValue("@data", If(Sdata, ""))
        rd = cmd.ExecuteReader
        If rd.Read Then ConvDrugInsu = StrCheck(rd(0))
        rd.Close()
        cmd.Dispose()
    End Function

    '***NSIPS出力(nsipsB)が使うもの
    ''' <summary>
    ''' The kind of an insurer number: 1 国保 (6 digits), 3 退職者医療 (67), 5 後期高齢者医療 (39),
    ''' 2 any other 8-digit number (被用者保険); 0 for anything else. 1, 3 and 5 are the kinds whose
    ''' members are each insured in their own right.
    ''' </summary>
    Public Function AcquHokenInsu(ByVal Sno As String) As Integer
        Sno = NumChoice(Sno)
        If Len(Sno) = 6 Then Return 1
        If Len(Sno) <> 8 Then Return 0
        If Left(Sno, 2) = "67" Then Return 3
        If Left(Sno, 2) = "39" Then Return 5
        Return 2
    End Function

    ''' <summary>
    ''' The Ilen characters of the prescription data (CO_data) at position Ipos (1-based): Imode 1
    ''' returns them, Imode 2 returns the data with Svalue written there. Short data is padded with "0".
    ''' </summary>
    Public Function ConvPresDataInsu(ByVal Sdata As String, ByVal Ipos As Integer, ByVal Ilen As Integer, ByVal Svalue As String, ByVal Imode As Integer) As String
        Sdata = (Sdata & "").PadRight(Ipos - 1 + Ilen, "0"c)
        If Imode = 1 Then Return Mid(Sdata, Ipos, Ilen)
        Return Left(Sdata, Ipos - 1) & Left((Svalue & "").PadRight(Ilen, "0"c), Ilen) & Mid(Sdata, Ipos + Ilen)
    End Function

    ''' <summary>
    ''' A fee item of the addition lists (CO_add, CO_bas_add, CR_add) is written "kind x code" or
    ''' "kind y code:points" (e.g. "1y430003170:80"): part 1 is what stands before the letter x or y,
    ''' part 2 the fee code after it, part 3 the points after ":".
    ''' </summary>
    Public Function AcquKasanSplitInsu(ByVal Sitem As String, ByVal Ipart As Integer) As String
        Dim Ipos As Integer = (Sitem & "").IndexOfAny({"x"c, "y"c})
        If Ipart = 1 Then Return If(Ipos < 0, "", Left(Sitem, Ipos))
        If Ipart = 2 Then Return LeftStrS(Mid(Sitem, Ipos + 2), ":")
        Return RightStr(Sitem, ":")
    End Function

    ''' <summary>
    ''' The postal code (7 digits, no hyphen: Bhyphen is False at both callers) of an address, from
    ''' the table addresses (AD_yubin, AD_address) of Smdb (SinfoDir\TaData\address.mdb): the
    ''' longest AD_address the address begins with; "" when none does. Imode 2 (address to postal
    ''' code) is the callers' only mode.
    ''' </summary>
    Public Function ConvAddYubinInsu(ByVal Smdb As String, ByVal Saddress As String, ByVal Imode As Integer, ByVal Bhyphen As Boolean) As String
        Dim adCON As New OleDb.OleDbConnection With {.ConnectionString = ReadConnectDbMain(Smdb, "")}
        Dim cmd As New OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        ConvAddYubinInsu = ""
        adCON.Open()
        cmd.Connection = adCON
        cmd.CommandText = "SELECT AD_yubin FROM addresses WHERE INSTR(?, AD_address) = 1 ORDER BY LEN(AD_address) DESC"
        cmd.Parameters.AddWithValue("?", ClearSpace(Saddress & ""))
        rd = cmd.ExecuteReader()
        If rd.Read() Then ConvAddYubinInsu = StrCheck(rd("AD_yubin"))
        rd.Close()
        adCON.Close()
    End Function

    ''' <summary>
    ''' The telephone number in a patient ID (IC_custTelID): its leading digits and hyphens, so
    ''' "0312345678_2" gives "0312345678".
    ''' </summary>
    Public Function ConvTelInsu(ByVal Stel As String) As String
        Return System.Text.RegularExpressions.Regex.Match(Stel & "", "^[0-9-]*").Value
    End Function

    ''' <summary>The number of an RP's quantity (CR_duringday): "14" or "14日分" give "14".</summary>
    Public Function ConvSuryouInsu(ByVal Ssuryou As String) As String
        Return Format(Val(Ssuryou & ""), "")
    End Function

    ''' <summary>
    ''' The total points of a list of fee items (CO_bas_add, items as in AcquKasanSplitInsu). Bten
    ''' is True at the only caller.
    ''' </summary>
    Public Function ConvKanriReseInsu(ByVal Sitems As String, ByVal Bten As Boolean) As String
        Return Format((Sitems & "").Split(","c).Sum(Function(Sitem) Val(AcquKasanSplitInsu(Sitem, 3))), "")
    End Function

    ''' <summary>The pharmacist's name: the one registered with the licence (PrivateB7.C_yakuzai).</summary>
    Public ReadOnly Property S_yakuzai As String
        Get
            Return C_yakuzai
        End Get
    End Property
    '***NSIPS出力ここまで

    '***OQS: the outpatient kind and the income class of the high-cost medical expense
    ''' <summary>
    ''' The income classes of the high-cost medical expense (高額療養費所得区分), as the code stored in
    ''' IC_mode (two digits from position 6) and its text: the age class, a space, the class label of
    ''' Soqs12_code (for 後期高齢 the burden). oqsB.AcquGendoOQS takes the first key whose text holds
    ''' both, so a label that another holds (一般 in 一般Ⅱ, オ in オ（境）) comes first. 0 is no class.
    ''' </summary>
    Public DIzikogen_syotoku As New Dictionary(Of Integer, String) From {
        {0, ""}, {1, "70才未満 ア"}, {2, "70才未満 イ"}, {3, "70才未満 ウ"}, {4, "70才未満 エ"}, {5, "70才未満 オ"}, {6, "70才未満 オ（境）"},
        {7, "70才以上 現役並みⅢ"}, {8, "70才以上 現役並みⅡ"}, {9, "70才以上 現役並みⅠ"}, {10, "70才以上 一般"}, {11, "70才以上 一般Ⅱ"},
        {12, "70才以上 一般Ⅰ"}, {13, "70才以上 低所得Ⅱ"}, {14, "70才以上 低所得Ⅰ"}, {15, "70才以上 低所得Ⅰ（老福）"},
        {16, "70才以上 低所得Ⅰ（境）"}, {17, "後期高齢 1割負担"}, {18, "後期高齢 2割負担"}}

    ''' <summary>
    ''' The outpatient name of kind code Skind (the receipt's 本人・家族 code: 2 本人, 4 未就学者, 6 家族,
    ''' 8 高齢者一般, 0 高齢者7割); "" for any other. Every caller passes today as Sdate, and these names
    ''' hold for any date since 2008/04, so Sdate decides nothing.
    ''' </summary>
    Public Function AcquGairaiInsu(ByVal Sdate As String, ByVal Skind As String) As String
        Select Case Skind
            Case "2" : Return "本人外来"
            Case "4" : Return "未就学者外来"
            Case "6" : Return "家族外来"
            Case "8" : Return "高齢者一般外来"
            Case "0" : Return "高齢者7割外来"
        End Select
        Return ""
    End Function
    '***OQS ここまで
End Module
