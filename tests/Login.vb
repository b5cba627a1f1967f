' Recorder login: mainF's 記録者ログイン opens PassWordF; a successful login writes
' its line to the year's access log (RekiAccessLog mode 1), and mode 2 reads the log back.
Public Class LoginTests
    ' Two recorders, the first with a password; nobody logged in; this year's log removed.
    Private Function Fresh(ByVal Spass As String) As String
        TestStart.MainForm()
        IniB.Sreki_entry_n = New String() {"山田 太郎", "鈴木 花子"}
        IniB.Sreki_entry_p = New String() {Spass, ""}
        Sreki_entry_log = "" : Breki_open = False : Ireki_entry_No = 0
        Dim Sfile As String = RekiLogFilename()
        If File.Exists(Sfile) Then File.Delete(Sfile)
        Return Sfile
    End Function

    ' Opens PassWordF from mainF's menu and runs Sact on it while it shows (ShowDialog returns when it closes).
    Private Sub OpenLogin(ByVal Sact As Action(Of PassWordF))
        Dim main As mainF = TestStart.MainForm(), frm As PassWordF = 調剤支援v16.My.MyProject.Forms.PassWordF
        Later(Sub() Sact(frm))
        main.loginM.PerformClick()
    End Sub

    ' Runs Sact on a later turn of the message loop, inside the modal dialog showing then.
    Private Function Later(ByVal Sact As Action) As Timer
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                tm.Stop()
                                Sact()
                            End Sub
        tm.Start()
        Return tm
    End Function

    ' Runs Sact, which shows a MsgBox; closes it and returns its text (Nothing if none showed).
    Private Function MsgOf(ByVal Sact As Action) As String
        Dim Smsg As String = Nothing
        Dim tm As Timer = Later(Sub()
                                    Dim box As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                    If box Is Nothing Then Exit Sub
                                    Smsg = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                                    box.Close()
                                End Sub)
        Sact()
        tm.Stop()
        Return Smsg
    End Function

    ' Picks a recorder in the combo as a user does (SelectionChangeCommitted).
    Private Sub Pick(ByVal frm As PassWordF, ByVal Ino As Integer)
        frm.tyou_writeCO.SelectedIndex = Ino
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.tyou_writeCO, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub LoginFromMainFWritesTheAccessLog()
        Dim Sfile As String = Fresh("yamada01")
        OpenLogin(Sub(frm)
                      Pick(frm, 0)
                      frm.tyou_passT.Text = "yamada01"
                      frm.okB.PerformClick()
                  End Sub)
        Assert.True(Breki_open)
        Assert.Equal("山田 太郎", Sreki_entry_log)
        Assert.Equal(Path.Combine(Path.GetDirectoryName(IniB.SrekiDB_Sien.Replace("\", "/")), "Log", "RekiLog" & Now.Year & ".csv"), Sfile.Replace("\", "/"))
        Assert.True(File.Exists(Sfile))
        Dim Sline() As String = RekiAccessLog(Sfile, "", 2).TrimEnd().Split(","c)
        Assert.Equal(Now.Date, CDate(Sline(0)).Date)
        Assert.Equal({"ログイン", "山田 太郎", Net.Dns.GetHostName}, Sline.Skip(1))
    End Sub

    <Fact>
    Public Sub NameIsFixedOnceLoggedInAndCancelLogsNobodyIn()
        Dim Sfile As String = Fresh("yamada01")
        Sreki_entry_log = "山田 太郎" : Ireki_entry_No = 1
        Dim Bfixed As Boolean
        OpenLogin(Sub(frm)
                      Bfixed = Not frm.tyou_writeCO.Enabled AndAlso frm.tyou_writeCO.Text = "山田 太郎" AndAlso frm.tyou_passT.Enabled
                      frm.cancelB.PerformClick()
                  End Sub)
        Assert.True(Bfixed)
        Assert.False(Breki_open)
        Assert.False(File.Exists(Sfile))
    End Sub

    ' A set password is 5-15 characters: a recorder's shorter or longer one counts as none.
    <Theory>
    <InlineData("abcd", False), InlineData("abcde", True), InlineData("abcdefghijklmno", True), InlineData("abcdefghijklmnop", False)>
    Public Sub PasswordOf5To15CharactersIsAsked(ByVal Spass As String, ByVal Basked As Boolean)
        Fresh(Spass)
        Dim Smsg As String = "", Benabled As Boolean
        OpenLogin(Sub(frm)
                      If Basked Then Pick(frm, 0) Else Smsg = MsgOf(Sub() Pick(frm, 0))
                      Benabled = frm.tyou_passT.Enabled
                      frm.cancelB.PerformClick()
                  End Sub)
        Assert.Equal(Basked, Benabled)
        Assert.Equal(If(Basked, "", "パスワードが設定されていません。"), Smsg)
    End Sub

    <Fact>
    Public Sub WrongPasswordSaysSoAndKeepsTheFormOpen()
        Dim Sfile As String = Fresh("yamada01")
        Dim Smsg As String = "", Bopen As Boolean, Stext As String = Nothing, ex As Exception = Nothing
        OpenLogin(Sub(frm)
                      ' OK with no recorder chosen does nothing.
                      ex = Record.Exception(Sub() frm.okB.PerformClick())
                      Pick(frm, 0)
                      frm.tyou_passT.Text = "yamada02"
                      Smsg = MsgOf(Sub() frm.okB.PerformClick())
                      Bopen = frm.Visible : Stext = frm.tyou_passT.Text
                      frm.cancelB.PerformClick()
                  End Sub)
        Assert.Null(ex)
        Assert.Equal("パスワードが異なります。", Smsg)
        Assert.True(Bopen)
        Assert.Equal("", Stext)
        Assert.False(Breki_open)
        Assert.False(File.Exists(Sfile))
    End Sub

    <Fact>
    Public Sub LogIsReadBackWithMode2()
        Dim Sfile As String = Fresh("yamada01")
        Sreki_entry_log = "山田 太郎"
        RekiAccessLog(Sfile, "ログイン", 1)
        Sreki_entry_log = "鈴木 花子"
        RekiAccessLog(Sfile, "薬歴", 1)
        Dim Slines() As String = RekiAccessLog(Sfile, "", 2).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({"ログイン,山田 太郎", "薬歴,鈴木 花子"}, Slines.Select(Function(s) String.Join(",", s.Split(","c).Skip(1).Take(2))))
    End Sub
End Class
