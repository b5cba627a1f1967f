''' <summary>
''' The main window: sets up the data root, the settings and the licence state at load, and
''' opens each job from its menu. Its status bar is the guide (GuideB7).
''' </summary>
Public Class mainF
    Private Sub mainF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mainB.sApplication = My.Application.Info.DirectoryPath
        mainB.SinfoDir = mainB.sApplication & "\Data"
        For Each Sdir As String In New String() {"TaData\Initial", "TaData\State", "TaData\Temporary", "Label\rtf", "Label\label", "Qualifications", "Prescription", "OQSbackup"}
            My.Computer.FileSystem.CreateDirectory(mainB.SinfoDir & "\" & Sdir)
        Next
        IniB.INI_READ()
        mainB.NoPrivate = Not PrivateB7.BoolKaidokuCodePriv()
    End Sub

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
    ''' program does at that event; the guide shows what the field checks found.
    ''' </summary>
    Private Sub nsipsM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
        nsipsB.NSIPS_Connect(yrCON, drCON, InsuDataB.IpresNo, sender.Tag)
        mainB.CloseNewTyouzaiCON(yrCON)
        mainB.CloseNewDrugCON(drCON)
        guideL.Text = If(nsipsB.Serror = "", "NSIPS送信しました", Replace(nsipsB.Serror, vbCrLf, " "))
    End Sub

    Private Sub endM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles endM.Click
        Me.Close()
    End Sub
End Class
