' The program's start: mainF at load sets the data root, loads the shipped settings and runs the
' licence check, which refuses (no Private16.dat ships).
Public Class StartTests
    <Fact>
    Public Sub MainFormStartsUnlicensedWithShippedSettings()
        TestStart.MainForm()
        Assert.True(Directory.Exists(mainB.SinfoDir & "/TaData/Initial"))
        Assert.Equal("山田 太郎", IniB.Sreki_entry_n(0))
        Assert.Equal(mainB.SinfoDir & "\TaData\Tyouzai16.mdb", IniB.StyouDB_Sien)
        Assert.Equal(0, mainB.Igrade)
        Assert.True(mainB.NoPrivate)
    End Sub
End Class
