' The program's start: mainF at load sets the data root, loads the settings and runs the
' licence check, which refuses (no Private16.dat ships).
Public Class StartTests
    <Fact>
    Public Sub MainFormStartsUnlicensed()
        Dim frm As mainF = TestStart.MainForm()
        Assert.True(Directory.Exists(mainB.SinfoDir & "/TaData/Initial"))
        Assert.Equal(0, mainB.Igrade)
        Assert.True(mainB.NoPrivate)
    End Sub
End Class
