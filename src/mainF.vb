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

    Private Sub drugImportM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drugImportM.Click
        DrugImportF.Show()
    End Sub

    Private Sub drugUpdateM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drugUpdateM.Click
        DrugUpdateF.Show()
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

    Private Sub endM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles endM.Click
        Me.Close()
    End Sub
End Class
