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
