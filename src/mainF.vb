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

    Private Sub endM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles endM.Click
        Me.Close()
    End Sub
End Class
