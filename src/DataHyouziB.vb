''' <summary>
''' Fills the patient and drug boxes from the databases and shows the current patient on mainF.
''' In every filler Skey narrows the list (Bitti True: from the start of the field, False:
''' anywhere in it); "" gives the whole list. The Boolean and Integer arguments that no caller
''' varies in a way its result shows (B1-B6, Ino) are taken as the callers pass them.
''' </summary>
Module DataHyouziB

    ''' <summary>
    ''' Fills Ocombo with patient names (insu_custs, furigana order) found by Imode: 1 all, 2 the
    ''' patient ID (a number), 3 the birth date (whole date), 4 the furigana (half-width kana), 5 the name.
    ''' </summary>
    Public Sub SetCustComboDaHy(ByVal Ocombo As ComboBox, ByVal B1 As Boolean, ByVal B2 As Boolean, ByVal Bitti As Boolean, ByVal Imode As Integer, ByVal Skey As String, ByVal Ino As Integer)
        Dim Scolumn() As String = {"IC_customer", "IC_customer", "IC_custTelID", "IC_birthdate", "IC_furigana", "IC_customer"}
        If Imode = 3 Then Skey = Format(CDate(Skey), "yyyy/MM/dd") Else Skey = If(Bitti, "", "%") & Skey & "%"
        Dim con As OleDb.OleDbConnection = mainB.OpenNewTyouzaiCON()
        FillComboDaHy(Ocombo, con, "SELECT IC_customer FROM insu_custs WHERE " & Scolumn(Imode) & " LIKE ? ORDER BY IC_furigana", Skey)
        mainB.CloseNewTyouzaiCON(con)
    End Sub

    ''' <summary>
    ''' Fills Ocombo with drug names (DrugDatas.D_name, kana order); Imode 1 (all callers) by name.
    ''' </summary>
    Public Sub SetDrugComboDaHy(ByVal Ocombo As ComboBox, ByVal B1 As Boolean, ByVal B2 As Boolean, ByVal B3 As Boolean, ByVal Bitti As Boolean,
                                ByVal Imode As Integer, ByVal B4 As Boolean, ByVal B5 As Boolean, ByVal B6 As Boolean, ByVal Skey As String)
        FillDrugComboDaHy(Ocombo, "SELECT D_name FROM DrugDatas WHERE D_name LIKE ? ORDER BY D_kana", Bitti, Skey)
    End Sub

    ''' <summary>
    ''' Fills Ocombo with the ingredient names of the drugs (DrugDatas.I_name, each once).
    ''' </summary>
    Public Sub SetDrugSeibunComboDaHy(ByVal Ocombo As ComboBox, ByVal Bitti As Boolean, ByVal Imode As Integer, ByVal Skey As String)
        FillDrugComboDaHy(Ocombo, "SELECT DISTINCT I_name FROM DrugDatas WHERE I_name LIKE ? AND I_name<>'' ORDER BY I_name", Bitti, Skey)
    End Sub

    ''' <summary>
    ''' Fills Ocombo with the general names (DrugGenerals.G_name, kana order).
    ''' </summary>
    Public Sub SetDrugGeneralComboDaHy(ByVal Ocombo As ComboBox, ByVal Bitti As Boolean, ByVal Imode As Integer, ByVal Skey As String)
        FillDrugComboDaHy(Ocombo, "SELECT G_name FROM DrugGenerals WHERE G_name LIKE ? ORDER BY G_kana", Bitti, Skey)
    End Sub

    Private Sub FillDrugComboDaHy(ByVal Ocombo As ComboBox, ByVal Ssql As String, ByVal Bitti As Boolean, ByVal Skey As String)
        Dim con As OleDb.OleDbConnection = mainB.OpenNewDrugCON()
        FillComboDaHy(Ocombo, con, Ssql, If(Bitti, "", "%") & Skey & "%")
        mainB.CloseNewDrugCON(con)
    End Sub

    ' Replaces Ocombo's items with the first column of Ssql; no database leaves it empty.
    Private Sub FillComboDaHy(ByVal Ocombo As ComboBox, ByVal con As OleDb.OleDbConnection, ByVal Ssql As String, ByVal Skey As String)
        Dim cmd As New OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Ocombo.Items.Clear()
        If con Is Nothing Then Exit Sub
        cmd.Connection = con
        cmd.CommandText = Ssql
        cmd.Parameters.AddWithValue("@key", Skey)
        rd = cmd.ExecuteReader
        Ocombo.BeginUpdate()
        Do While rd.Read
            Ocombo.Items.Add(StrCheck(rd(0)))
        Loop
        Ocombo.EndUpdate()
        rd.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Shows slot Ino's patient on mainF: the name in the patient box, and in custL the patient,
    ''' the insurance and the prescription's RPs with their drugs.
    ''' </summary>
    Public Sub HyouziCustDaHy(ByRef con As OleDb.OleDbConnection, ByVal Ino As Integer)
        Dim Stxt As String
        Dim i, i2 As Integer
        mainF.cons_custCO0.Text = Scust_pres_name(Ino)
        Stxt = Scust_pres_tel(Ino) & "  " & Scust_pres_name(Ino) & " (" & Scust_pres_furigana(Ino) & ")  " & Scust_pres_birth(Ino) & "  " &
            ConvSeibetuMG(False, Scust_pres_disti(Ino)) & vbCrLf & "保険 " & Sinsu_pres_no(Ino) & "  " & Sinsu_pres_kigou(Ino) & "  " &
            Sinsu_pres_bangou(Ino) & "  " & Format(Iinsu_pres_futan(Ino)) & "%  " & Sinsu_pres_koufu(Ino) & "～" & Sinsu_pres_yuukou(Ino) & vbCrLf &
            "処方 " & Scons_pres_date(Ino)
        For i = 0 To Izai_array_suu(Ino)
            Stxt = Stxt & vbCrLf & "RP" & Format(i + 1) & " " & Spres_zai(Ino, 6, i) & " " & Usefle.RightStrS(Spres_zai(Ino, 7, i), ",") & " " & Spres_zai(Ino, 5, i) & ":"
            For i2 = 0 To Idrug_array_suu(Ino)
                If Spres_drug(Ino, 0, i2) = Spres_zai(Ino, 0, i) Then Stxt = Stxt & "  " & Sdrug_pres_Data(Ino, 1, i2) & " " & Spres_drug(Ino, 2, i2) & Sdrug_pres_Data(Ino, 3, i2)
            Next
        Next
        mainF.custL.Text = Stxt
    End Sub

    ''' <summary>
    ''' Draws one item of an owner-drawn list (DX_sougoF.kinkiLI) as its text.
    ''' </summary>
    Public Sub ListBox_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        If e.Index < 0 Then Exit Sub
        e.DrawBackground()
        Using Obrush As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(CType(sender, ListBox).Items(e.Index).ToString, e.Font, Obrush, e.Bounds.X, e.Bounds.Y)
        End Using
        e.DrawFocusRectangle()
    End Sub
End Module
