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
        oqsB.ReadOqsCode()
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

    Private Sub endM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles endM.Click
        Me.Close()
    End Sub
End Class
