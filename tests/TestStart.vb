' Starts the program's own main form once, as My.Application does, for every test.
Public Module TestStart
    Public Function MainForm() As mainF
        Dim frm As mainF = 調剤支援v16.My.MyProject.Forms.mainF
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        Return frm
    End Function
End Module
