''' <summary>
''' The main window: sets up the data root, the settings and the licence state at load, and
''' opens each job from its menu. Its status bar is the guide (GuideB7).
''' </summary>
Public Class mainF
    Private Sub mainF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mainB.sApplication = My.Application.Info.DirectoryPath
        mainB.SinfoDir = IO.Path.Combine(mainB.sApplication, "Data")
        For Each Sdir As String In New String() {"TaData\Initial", "TaData\State", "TaData\Temporary", "Label\rtf", "Label\label", "Qualifications", "Prescription", "OQSbackup"}
            My.Computer.FileSystem.CreateDirectory(mainB.SinfoDir & "\" & Sdir)
        Next
        IniB.INI_READ()
        mainB.NoPrivate = Not PrivateB7.BoolKaidokuCodePriv()
        oqsB.ReadOqsCode()
        oqsB.ReadEpsCode()
        DataHyouziB.SetCustComboDaHy(cons_custCO0, False, False, IniB.Bitti_combo, 1, "", 0)
        DataHyouziB.SetDrugComboDaHy(cons_drugCO0, False, False, True, IniB.Bitti_combo, 1, False, False, False, "")
        DataHyouziB.SetDrugSeibunComboDaHy(cons_drugCO2, IniB.Bitti_combo, 1, "")
        DataHyouziB.SetDrugGeneralComboDaHy(cons_drugCO3, IniB.Bitti_combo, 1, "")
        NsipsMenuMake()
    End Sub

    Private Sub drugImportM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drugImportM.Click
        DrugImportF.Show()
    End Sub

    Private Sub drugUpdateM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drugUpdateM.Click
        DrugUpdateF.Show()
    End Sub

    ''' <summary>
    ''' Enter searches the patient box as the other patient boxes do: a date by birth date, a number
    ''' by patient ID, kana by furigana, anything else by name. No hit says so in the box, one hit
    ''' is chosen at once, several drop the list down to pick from.
    ''' </summary>
    Private Sub cons_custCO0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cons_custCO0.KeyPress
        If e.KeyChar <> ChrW(13) Then Exit Sub
        e.Handled = True
        Dim Skey As String = ChrCndA(Trim(cons_custCO0.Text))
        Dim Imode As Integer = If(IsDate(Skey), 3, If(IsNumeric(Skey), 2, If(Len(KanaChoice(Skey)) = Len(Skey), 4, 5)))
        If Imode = 4 Then Skey = ChrCndK(Skey)
        DataHyouziB.SetCustComboDaHy(cons_custCO0, False, False, IniB.Bitti_combo, Imode, Skey, 0)
        If cons_custCO0.Items.Count = 0 Then
            cons_custCO0.Text = "該当者なし"
        ElseIf cons_custCO0.Items.Count = 1 Then
            cons_custCO0.SelectedIndex = 0
            cons_custCO0_SelectionChangeCommitted(cons_custCO0, e)
        Else
            cons_custCO0.DroppedDown = True
        End If
    End Sub

    Private Sub cons_custCO0_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cons_custCO0.SelectionChangeCommitted
        If cons_custCO0.SelectedIndex < 0 Then Exit Sub
        Dim con As OleDb.OleDbConnection = mainB.OpenNewTyouzaiCON()
        CUST_YOMIKOMI(con, CStr(cons_custCO0.Items(cons_custCO0.SelectedIndex)))
        mainB.CloseNewTyouzaiCON(con)
    End Sub

    ''' <summary>
    ''' Reads patient Sname with the insurance valid today into the current slot, loads their latest
    ''' consultation into it and shows them. False when there is no such patient.
    ''' </summary>
    Public Function CUST_YOMIKOMI(ByRef con As OleDb.OleDbConnection, ByVal Sname As String) As Boolean
        DBin_outB.ClearCustInOut(3)
        If DBin_outB.DataCustInOut(con, "", Sname, Format(Now, "yyyy/MM/dd"), 2) = False Then Return False
        InsuDataB.ReplaceCustPresDataInDa(InsuDataB.IpresNo)
        InsuDataB.ReadPresDataInDa(con, InsuDataB.IpresNo)
        DataHyouziB.HyouziCustDaHy(con, InsuDataB.IpresNo)
        Return True
    End Function

    ''' <summary>Asks for a database file; "" when cancelled.</summary>
    Private Function DbFileChoice(ByVal Stitle As String, ByVal Bsave As Boolean) As String
        Dim dlg As FileDialog = If(Bsave, CType(New SaveFileDialog, FileDialog), New OpenFileDialog)
        dlg.Title = Stitle
        dlg.Filter = "Access (*.mdb)|*.mdb|*.*|*.*"
        If dlg.ShowDialog() <> DialogResult.OK Then Return ""
        Return dlg.FileName
    End Function

    Private Sub dbPrepareM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dbPrepareM.Click
        Dim Sfile As String = DbFileChoice(dbPrepareM.Text, True)
        If Sfile <> "" Then mainB.MakePrepareDbMain(Sfile)
    End Sub

    Private Sub dbMake_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dbYouhouM.Click, dbDrugM.Click, dbSougoM.Click
        If sender Is dbYouhouM Then mainB.MakeYouhouDbMain()
        If sender Is dbDrugM Then mainB.MAKE_DRUGDATA()
        If sender Is dbSougoM Then mainB.MAKE_SOUGODATA()
    End Sub

    Private Sub dbCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dbCopyM.Click, dbRekiM.Click, dbYouhouCopyM.Click
        Dim Sold As String = DbFileChoice(sender.Text & "：コピー元", False)
        If Sold = "" Then Exit Sub
        Dim Snew As String = DbFileChoice(sender.Text & "：コピー先", False)
        If Snew = "" Then Exit Sub
        If sender Is dbCopyM Then mainB.CopyDbMain(Sold, Snew)
        If sender Is dbRekiM Then mainB.CopyDbYakureki(Sold, Snew)
        If sender Is dbYouhouCopyM Then mainB.CopyDbYouhou(Sold, Snew)
        MsgBox(sender.Text & "が終了しました。")
    End Sub

    Private Sub nsipsIniM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles nsipsIniM.Click
        nsips_iniF.Show()
    End Sub

    ''' <summary>
    ''' NSIPS送信: under each kind (Snsips_kubun A 全部送信, B 会計のみ, D 削除, U 更新) the nine timings
    ''' of nsips_iniF. Choosing one sends the current prescription through NSIPS_Connect, as the full
    ''' program does at that event; the guide shows what the field checks found, or that no slot
    ''' sends at that timing.
    ''' </summary>
    Private Sub NsipsMenuMake()
        For Each Skind As String In {"A 全部送信", "B 会計のみ", "D 削除", "U 更新"}
            Dim kindM As New ToolStripMenuItem(Skind)
            nsipsM.DropDownItems.Add(kindM)
            For Itiming As Integer = 1 To 9
                kindM.DropDownItems.Add(Itiming & " " & Choose(Itiming, "入力終了(F5)", "印刷(F6)", "薬歴(F7)", "薬袋(F8)", "処理終了(F10)",
                    "薬情(F3)", "手帳(F4)", "会計(F5)", "調剤データベースにアクセス時"), Nothing, AddressOf nsipsSend_Click).Tag = Itiming
            Next
        Next
    End Sub

    Private Sub nsipsSend_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Len(InsuDataB.Scons_pres_ID(InsuDataB.IpresNo)) = 0 Then guideL.Text = "患者を選んでください" : Exit Sub
        Dim yrCON As OleDb.OleDbConnection = mainB.OpenNewTyouzaiCON()
        Dim drCON As OleDb.OleDbConnection = mainB.OpenNewDrugCON()
        nsipsB.Serror = ""
        nsipsB.Snsips_kubun = Strings.Left(sender.OwnerItem.Text, 1)
        ' A delete sends SnsipsDelete: the records made with kind D while the prescription is there.
        If nsipsB.Snsips_kubun = "D" Then InsuDataB.SnsipsDelete(InsuDataB.IpresNo) = nsipsB.NSIPS_MAKE(yrCON, drCON, InsuDataB.IpresNo, 0)
        Dim Lsent As Boolean = nsipsB.NSIPS_Connect(yrCON, drCON, InsuDataB.IpresNo, sender.Tag)
        mainB.CloseNewTyouzaiCON(yrCON)
        mainB.CloseNewDrugCON(drCON)
        guideL.Text = If(Len(IniB.Sout_folderNSI) = 0, "NSIPSの出力先フォルダが設定されていません", If(Array.IndexOf(IniB.ItimingNSI, CInt(sender.Tag)) < 0, "このタイミングで送信するNSIPSの出力先はありません",
            If(Not Lsent, "NSIPS送信できませんでした", If(nsipsB.Serror = "", "NSIPS送信しました", Replace(nsipsB.Serror, vbCrLf, " ")))))
    End Sub

    ''' <summary>
    ''' The online qualification screen (oqsF); each patient chosen there joins its batch list.
    ''' </summary>
    Private Sub oqsM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oqsM.Click
        mainB.Bqualification_flug = True
        oqsF.Show()
    End Sub

    ''' <summary>
    ''' The current patient's qualification: oqsCustF writes the request and reads the reply when it
    ''' comes; IoqsCall 2 updates the patient there, 1 fills the patient form from the reply.
    ''' </summary>
    Private Sub oqsCustM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oqsCustM.Click, oqsCustDataM.Click
        Dim F As oqsCustF = oqsCustF
        oqsB.IoqsCall = If(sender Is oqsCustDataM, 1, 2)
        AddHandler F.FormClosing, AddressOf oqsCustF_FormClosing
        F.ShowDialog()
        RemoveHandler F.FormClosing, AddressOf oqsCustF_FormClosing
    End Sub

    ' IoqsCall 1: as oqsCustF closes, before it lets the reply go, the reply fills CustDataF.
    Private Sub oqsCustF_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If oqsB.IoqsCall <> 1 OrElse oqsB.SlevelData Is Nothing OrElse oqsB.SlevelData.GetUpperBound(0) < 20 Then Exit Sub
        oqsB.Cust_SyoriOQS()
        CustDataF.Show()
    End Sub

    ''' <summary>
    ''' Takes in the newest qualification reply of the face-recognition terminal's folder (oqsKaoM)
    ''' or of the in folder (oqsResM) and matches its patient to the database (OQSCustSyori).
    ''' </summary>
    Private Sub oqsTakeM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oqsKaoM.Click, oqsResM.Click
        If Not oqsB.ReadResOQS(IO.Directory.GetFiles(If(sender Is oqsKaoM, IniB.Skao_folderOQS, IniB.Sin_folderOQS), "OQSsiquc01res_*.xml").Max()) Then Exit Sub
        Dim con As OleDb.OleDbConnection = mainB.OpenNewTyouzaiCON()
        oqsB.OQSCustSyori(con, 0)
        mainB.CloseNewTyouzaiCON(con)
    End Sub

    ''' <summary>
    ''' Checks the current prescription and the patient's concomitant drugs for interactions
    ''' (sougoRekiM: with the dispensings of the past year too); the hit window shows the hits, the
    ''' guide says when there is none.
    ''' </summary>
    Private Sub sougoM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sougoM.Click, sougoRekiM.Click
        Dim Sdrug_reki(-1, -1) As String
        SougoCsvRead()
        VDbasB.Bsougo_nasi = False
        Dim con As OleDb.OleDbConnection = mainB.OpenNewDrugCON()
        VDbasB.KinkiDrugCheckVD(con, Sdrug_reki, IniB.Ssougo_folder & "Generic_Name.csv", If(sender Is sougoRekiM, 3, 1))
        mainB.CloseNewDrugCON(con)
        If VDbasB.Bsougo_nasi Then guideL.Text = "相互作用はありません。"
    End Sub

    ''' <summary>
    ''' Lists the interaction partners of the drug in the drug box: it becomes the slot's only
    ''' drug, with no prescription, and DX_sougoF lists for it.
    ''' </summary>
    Private Sub sougoDrugM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sougoDrugM.Click
        Dim con As OleDb.OleDbConnection = mainB.OpenNewDrugCON()
        Dim Bfound As Boolean = InsuDataB.DrugDataInDa(con, InsuDataB.IpresNo, 0, "D_name", cons_drugCO0.Text)
        If Bfound Then
            InsuDataB.Idrug_array_suu(InsuDataB.IpresNo) = 0
            InsuDataB.Spres_drug(InsuDataB.IpresNo, 1, 0) = ""
        End If
        mainB.CloseNewDrugCON(con)
        SougoCsvRead()
        If Bfound Then DX_sougoF.Show()
    End Sub

    ' The CSV source (IniB.IsougoKind = 1) reads its code list and texts before each use.
    Private Sub SougoCsvRead()
        If IniB.IsougoKind <> 1 Then Exit Sub
        VDbasB.SougoGenericYJ_Read(IniB.Ssougo_folder & "Generic_Name.csv")
        VDbasB.SougoHonbunRead(IniB.Ssougo_folder & "leveg-honbun.csv", 0)
    End Sub

    ''' <summary>Shows the current prescription's QR code (pictureF).</summary>
    Private Sub qrM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles qrM.Click
        pictureF.Show()
    End Sub

    Private Sub loginM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles loginM.Click
        PassWordF.ShowDialog()
    End Sub

    Private Sub labelM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labelM.Click
        labelF.Show()
    End Sub

    Private Sub yakutaiM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles yakutaiM.Click
        DX_yakutaiF.Show()
    End Sub

    ''' <summary>The electronic prescription screen (epsF): requests out, replies in, as files.</summary>
    Private Sub epsM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles epsM.Click
        epsF.Show()
    End Sub

    ''' <summary>The QR input screen; epsF calls this too before it puts a prescription in qrT.</summary>
    Public Sub QRcodeM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QRcodeM.Click
        PrescriptionF.Show()
    End Sub

    Private Sub endM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles endM.Click
        Me.Close()
    End Sub
End Class
