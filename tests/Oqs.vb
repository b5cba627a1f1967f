' The online qualification jobs (oqsF, oqsCustF, oqsB) from mainF's menu, on the patients
' of TestDb and on reply files made here, and the rules they rest on. The gateway's folders are
' temp folders; its replies are written by hand below.
Public Class OqsTests
    Implements IDisposable
    Private ReadOnly Sold() As String = {IniB.Sout_folderOQS, IniB.Sin_folderOQS, IniB.Skao_folderOQS}
    Private ReadOnly Sout, Sin, Skao As String
    Private ReadOnly frm As mainF

    Public Sub New()
        TestDb.Make()
        frm = TestStart.MainForm()
        CType(GetType(Dialogs).GetField("_tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Timer).Stop()
        Sout = TestDb.Sdir & "/req" : Sin = TestDb.Sdir & "/res" : Skao = TestDb.Sdir & "/face"
        For Each S As String In {Sout, Sin, Skao}
            Directory.CreateDirectory(S)
        Next
        IniB.Sout_folderOQS = Sout : IniB.Sin_folderOQS = Sin : IniB.Skao_folderOQS = Skao
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IniB.Sout_folderOQS = Sold(0) : IniB.Sin_folderOQS = Sold(1) : IniB.Skao_folderOQS = Sold(2)
        TestDb.Restore()
    End Sub

    '--- replies made by hand
    Private Shared Function Tags(ByVal ParamArray Spairs() As String) As String
        Return String.Concat(Spairs.Select(Function(p) "<" & p.Split("="c)(0) & ">" & p.Substring(p.IndexOf("="c) + 1) & "</" & p.Split("="c)(0) & ">"))
    End Function

    ' A reply: the header (status Sstatus) and the body; Serror gives the header an ErrorMessage.
    Private Shared Function Reply(ByVal Sbody As String, Optional ByVal Sstatus As String = "1", Optional ByVal Serror As String = "") As String
        Return "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no""?>" & vbCrLf & "<XmlMsg>" &
            Tags("MessageHeader=" & Tags("ProcessExecutionTime=20260801101010", "SegmentOfResult=1", "ProcessingResultStatus=" & Sstatus, "CharacterCodeIdentifier=0") &
                 If(Serror = "", "", Tags("ErrorMessage=" & Serror))) & Tags("MessageBody=" & Sbody) & "</XmlMsg>"
    End Function

    ' 山田花子 (0901) and 山田太郎 (0902) as the gateway knows them: as in the database but 花子's elderly
    ' burden, 30 where the database has 20 (and her issue date, stored there as yyyyMMdd).
    Private Const Hanako As String = "InsurerNumber=06139999|InsuredCardSymbol=AB|InsuredIdentificationNumber=777|InsuredBranchNumber=02|" &
        "PersonalFamilyClassification=1|Name=山田花子|NameKana=ﾔﾏﾀﾞﾊﾅｺ|Sex1=2|Birthdate=19500401|Address=東京都港区2-2|InsuredCardIssueDate=20240401|" &
        "InsuredCardExpirationDate=|InsuredPartialContributionRatio=30|ElderlyRecipientContributionRatio=30|PreschoolClassification="
    Private Const Taro As String = "InsurerNumber=01130012|InsuredCardSymbol=|InsuredIdentificationNumber=555|InsuredBranchNumber=00|" &
        "PersonalFamilyClassification=1|Name=山田太郎|NameKana=ﾔﾏﾀﾞﾀﾛｳ|Sex1=1|Birthdate=19481010|Address=東京都港区2-2|InsuredCardIssueDate=20190401|" &
        "InsuredCardExpirationDate=|InsuredPartialContributionRatio=30|ElderlyRecipientContributionRatio=30|PreschoolClassification="

    Private Shared Function Person(ByVal Sperson As String, ByVal ParamArray Sextra() As String) As String
        Return Tags(Sperson.Split("|"c).Concat(Sextra).ToArray())
    End Function

    ' A qualification reply (OQSsiquc01res) of one person: valid, limit certificate 01, class B04 (一般).
    Private Shared Function Qual(ByVal Sperson As String) As String
        Return Reply(Tags("ResultOfQualificationConfirmation=" & Person(Sperson, "QualificationValidity=1", "ReferenceClassification=2",
            "LimitApplicationCertificateRelatedConsFlg=1", "LimitApplicationCertificateClassification=01", "LimitApplicationCertificateClassificationFlag=B04", "ReferenceNumber=R0901")))
    End Function

    Private Shared Sub Put(ByVal Sfile As String, ByVal Sxml As String)
        File.WriteAllText(Sfile, Sxml, New System.Text.UTF8Encoding(False))
    End Sub

    Private Shared ReadOnly Sday As String = Format(Now, "yyyyMMdd")

    '--- windows
    ' Runs Job while a timer hands each modal window that opens (the newest first) to the next of
    ' Acts once it is shown (its Load done; Mono's Form keeps that in shown_raised), run from the
    ' window's message loop so that a window they open is handed on in turn.
    ' Dialogs' own answering stays off here: it would close the program's dialogs too.
    Private Shared Said As New List(Of String)
    Private Shared ReadOnly Shown As Reflection.FieldInfo = GetType(Form).GetField("shown_raised", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    Private Shared Sub Drive(ByVal Job As Action, ByVal ParamArray Acts() As Action(Of Form))
        Said.Clear()
        Dim Q As New Queue(Of Action(Of Form))(Acts)
        Dim Done As New List(Of Form)
        Using T As New Timer With {.Interval = 50}
            AddHandler T.Tick,
                Sub()
                    Dim F As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso CBool(Shown.GetValue(x)))
                    If F Is Nothing OrElse Done.Contains(F) OrElse Q.Count = 0 Then Exit Sub
                    Done.Add(F)
                    Dim Act As Action(Of Form) = Q.Dequeue()
                    F.BeginInvoke(New Action(Sub() Act(F)))
                End Sub
            T.Start()
            Job()
        End Using
        Assert.Empty(Q)
    End Sub

    ' A message box's answer (its button of that result), keeping its text in Said.
    Private Shared Function Answer(ByVal Sresult As String) As Action(Of Form)
        Return Sub(F)
            Said.Add(CStr(F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(F)))
            Dim B As Button = All(F).OfType(Of Button)().FirstOrDefault(Function(x) x.DialogResult.ToString() = Sresult)
            If B IsNot Nothing Then B.PerformClick() Else F.DialogResult = [Enum].Parse(GetType(DialogResult), Sresult)
        End Sub
    End Function

    Private Shared Function All(ByVal Octl As Control) As IEnumerable(Of Control)
        Return Octl.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ' Raises a control's own event as a user's key or pick would.
    Private Shared Sub Raise(ByVal Octl As Control, ByVal Sevent As String, ByVal e As EventArgs)
        Octl.GetType().GetMethod("On" & Sevent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Octl, {e})
    End Sub

    ' Waits (the watcher runs on its own thread) until Sfile has been taken away.
    Private Shared Sub WaitGone(ByVal Sfile As String)
        For i As Integer = 1 To 200
            If Not File.Exists(Sfile) Then Exit Sub
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    Private Shared ReadOnly Pink As Drawing.Color = Drawing.Color.FromArgb(255, 255, 200, 200)

    Private Function OpenOqsF(ByVal Sname As String) As oqsF
        frm.oqsM.PerformClick()
        Dim F As oqsF = 調剤支援v16.My.MyProject.Forms.oqsF
        F.cust_oqs_nameCO0.Text = Sname
        Return F
    End Function

    ' Clicks B, answering the message box it shows with OK.
    Private Shared Sub Click(ByVal B As Button, ByVal ParamArray Acts() As Action(Of Form))
        Drive(AddressOf B.PerformClick, If(Acts.Length = 0, {Answer("OK")}, Acts))
    End Sub

    Private Function Grid(ByVal F As oqsF, ByVal Sitem As String, Optional ByVal Irec As Integer = 0) As String
        For Each R As DataGridViewRow In F.oqsDGV.Rows
            If CStr(R.HeaderCell.Value) = Sitem Then Return CStr(R.Cells(Irec).Value)
        Next
        Return Nothing
    End Function

    Private Function OutFile(ByVal Sprefix As String) As String
        Return File.ReadAllText(Directory.GetFiles(Sout, Sprefix & "_*.xml").Single())
    End Function

    ' Job 1: the request of one patient, with their insurance; the reply shown decoded in the grid and
    ' kept in OQSbackup\yyyyMM; a reply with an ErrorMessage shown and left in place.
    <Fact>
    Public Sub QualificationOfOnePatient()
        Dim F As oqsF = OpenOqsF("山田花子")
        Click(F.siquc01reqB)
        Dim Sreq As String = OutFile("OQSsiquc01req")
        For Each S As String In {"<InsurerNumber>06139999<", "<InsuredCardSymbol>AB<", "<InsuredIdentificationNumber>777<", "<InsuredBranchNumber>02<", "<Birthdate>19500401<"}
            Assert.Contains(S, Sreq)
        Next
        Dim Sres As String = Sin & "/OQSsiquc01res_" & Sday & "0001.xml"
        Put(Sres, Qual(Hanako))
        F.siquc01resB.PerformClick()
        Assert.Equal("山田花子", Grid(F, "氏名"))
        Assert.Equal("有効", Grid(F, "資格有効性"))
        Assert.Equal("一般", F.limit_appCO.Text)
        Assert.False(File.Exists(Sres))
        Assert.True(File.Exists(mainB.SinfoDir & "/OQSbackup/" & Format(Now, "yyyyMM") & "/" & Path.GetFileName(Sres)))
        Put(Sres, Reply("", "2", "被保険者番号に誤りがあります"))
        Click(F.siquc01resB)
        Assert.Equal("被保険者番号に誤りがあります", Said.Single())
        Assert.True(File.Exists(Sres))
        F.Close()
    End Sub

    ' Writes one kind's request and checks it holds Shas, then reads the reply Sxml named Sres and
    ' checks the grid's Sitem in the last record.
    Private Sub Kind(ByVal F As oqsF, ByVal Breq As Button, ByVal Sprefix As String, ByVal Shas As String, ByVal Bres As Button,
                     ByVal Sres As String, ByVal Sxml As String, ByVal Sitem As String, ByVal Svalue As String)
        Click(Breq)
        Assert.Contains(Shas, OutFile(Sprefix))
        Put(Sin & "/" & Sres, Sxml)
        Bres.PerformClick()
        Assert.Equal(Svalue, Grid(F, Sitem, F.oqsDGV.ColumnCount - 1))
        Assert.False(File.Exists(Sin & "/" & Sres))
    End Sub

    ' Job 2: reference-number registration, the batch jobs on the two patients of the batch list
    ' (each patient chosen joins it), drug information and health checkups: each request holds what
    ' its handler fills, each reply (two records where the kind has several) shows in the grid.
    <Fact>
    Public Sub EachOtherRequestAndReply()
        Dim F As oqsF = OpenOqsF("")
        For Each Sname As String In {"山田花子", "山田太郎"}
            F.cust_oqs_nameCO0.Text = Sname
            Raise(F.cust_oqs_nameCO0, "KeyPress", New KeyPressEventArgs(ChrW(13)))
        Next
        Assert.Equal({"山田花子", "山田太郎"}, F.qualLI.Items.Cast(Of String)())
        Dim S1 As String = "_" & Sday & "0001.xml", S20 As String = "_" & Sday & "000000000001.xml"
        Kind(F, F.siimm01reqB, "OQSsiimm01req", "<InsurerNumber>01130012<", F.siimm01resB, "OQSsiimm01res" & S1, Reply(Tags("ReferenceNumber=R0001")), "照会番号", "R0001")
        Kind(F, F.muquc01reqB, "OQSmuquc01req", "<InsurerNumber>06139999<", F.muquc01resB, "OQSmuquc01res" & S1, Reply(Tags("ReceptionNumber=U0001")), "受付番号", "U0001")
        Assert.Equal(2, Split(OutFile("OQSmuquc01req"), "<QualificationConfirmSearchInfo>").Length - 1)
        Click(F.muquc02reqB, Answer("OK"), Answer("OK"))
        Assert.Contains("<ReceptionNumber>U0001<", OutFile("OQSmuquc02req"))
        Kind(F, F.muimm01reqB, "OQSmuimm01req", "<InsurerNumber>06139999<", F.muimm01resB, "OQSmuimm01res" & S1, Reply(Tags("ReceptionNumber=M0001")), "受付番号", "M0001")
        Kind(F, F.muimm02reqB, "OQSmuimm02req", "<MessageHeader>", F.muimm02resB, "OQSmuimm02res" & S1,
             Reply(Tags("ReferenceNumberRegistrationResult=" & Tags("ReferenceNumber=R0001", "InsurerNumber=06139999"), "ReferenceNumberRegistrationResult=" & Tags("ReferenceNumber=R0002", "InsurerNumber=01130012"))), "照会番号", "R0002")
        Kind(F, F.yzk01reqB, "YZKsiquc01req", "<InsurerNumber>01130012<", F.yzk01resB, "YZKsiquc01res" & S20,
             Reply(Tags("DrugInformation=" & Tags("DispensingDate=20261101", "DrugName=アムロジピン錠5mg", "Quantity=28"), "DrugInformation=" & Tags("DispensingDate=20261201", "DrugName=ムコスタ錠100mg", "Quantity=42"))), "医薬品名", "ムコスタ錠100mg")
        Kind(F, F.tkk01reqB, "TKKsiquc01req", "<FileCategory>2<", F.tkk01resB, "TKKsiquc01res" & S20,
             Reply(Tags("SpecificHealthCheckupInformation=" & Tags("ExaminationDate=20260601", "ExaminationItem=HbA1c", "ExaminationResult=5.6"))), "結果", "5.6")
        F.Close()
    End Sub

    ' Job 2: the batch download reply shows each record over the database's patient, marks what
    ' differs, and writes a changed insurance to the database when the user asks.
    <Fact>
    Public Sub BatchReplyComparedAndWrittenBack()
        Dim F As oqsF = OpenOqsF("")
        Put(Sin & "/OQSmuquc02res_" & Sday & "0001.xml", Reply(Tags("ReceptionNumber=U0001",
            "ResultOfQualificationConfirmation=" & Person(Hanako, "ArbitraryIdentifier=TAmuquc090120261201101010"),
            "ResultOfQualificationConfirmation=" & Person(Taro, "ArbitraryIdentifier=TAmuquc090220261201101010"))))
        F.muquc02resB.PerformClick()
        Assert.Equal({"0901", "0902"}, {F.muDGV(1, 1).Value, F.muDGV(1, 3).Value})
        Dim Sred = Function(Irow As Integer) String.Concat(Enumerable.Range(0, 16).Select(Function(c) If(F.muDGV(c, Irow).Style.ForeColor = Drawing.Color.FromArgb(255, 255, 0, 0), "R", "-")))
        Assert.Equal("-------------RR-", Sred(0))
        Assert.Equal("-------------RR-", Sred(1))
        Assert.Equal("----------------", Sred(2))
        F.muDGV.ClearSelection()
        F.muDGV(2, 0).Selected = True
        Drive(Sub() Raise(F.muDGV, "RowEnter", New DataGridViewCellEventArgs(2, 0)), Answer("Yes"))
        Assert.Equal({"06139999|AB|777_02|30|2024/04/01"}, Sql.Rows(IniB.StyouDB_Sien, "SELECT IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_koufu_date FROM insurances i, insu_custs c WHERE i.IN_ID=c.IN_ID AND IC_custTelID='0901'"))
        F.Close()
    End Sub
    ' Job 3: a reply taken in from mainF whose patient is in the database opens oqsCustF to compare
    ' and update them (here all: the patient, the insurance and the limit fields); one whose patient
    ' is not opens it to add them, and the patient boxes list them.
    <Fact>
    Public Sub ReplyTakenInUpdatesOrAddsThePatient()
        Dim Icall(1) As Integer, Bshown(1) As Boolean
        Put(Skao & "/OQSsiquc01res_" & Sday & "0001.xml", Qual(Hanako))
        Drive(AddressOf frm.oqsKaoM.PerformClick,
            Sub(F)
                Dim C As oqsCustF = F
                Icall(0) = oqsB.IoqsCall
                C.oqsReadB.PerformClick()
                Bshown(0) = C.dbT(3).Text = "山田花子" AndAlso C.oqsT(15).BackColor = Pink AndAlso C.oqsT(3).BackColor <> Pink AndAlso C.oqsUpdateAllB.Enabled
                C.oqsUpdateAllB.PerformClick()
                C.Close()
            End Sub, Answer("OK"))
        Assert.Equal({3}, {Icall(0)})
        Assert.True(Bshown(0))
        Assert.Equal({"0|2290010000|00101B04000000000000|06139999|AB|777_02|30"}, Sql.Rows(IniB.StyouDB_Sien,
            "SELECT IC_kind,IC_mode,IC_quali,IN_insurance,IN_kigou,IN_bangou,IN_rate FROM insu_custs c, insurances i WHERE i.IN_ID=c.IN_ID AND IC_custTelID='0901'"))

        Put(Sin & "/OQSsiquc01res_" & Sday & "0002.xml", Qual(Hanako.Replace("山田花子", "鈴木一郎").Replace("19500401", "19900101").Replace("06139999", "06130001")))
        Drive(AddressOf frm.oqsResM.PerformClick,
            Sub(F)
                Dim C As oqsCustF = F
                Icall(1) = oqsB.IoqsCall
                C.oqsReadB.PerformClick()
                Bshown(1) = C.oqsAddB.Enabled AndAlso Not C.oqsUpdateAllB.Enabled
                C.oqsAddB.PerformClick()
                C.Close()
            End Sub, Answer("OK"))
        Assert.Equal({4}, {Icall(1)})
        Assert.True(Bshown(1))
        Assert.Equal({"1990/01/01|2290010000|06130001|AB|777_02|30|2024/04/01"}, Sql.Rows(IniB.StyouDB_Sien,
            "SELECT IC_birthdate,IC_mode,IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_koufu_date FROM insu_custs c, insurances i WHERE i.IN_ID=c.IN_ID AND IC_customer='鈴木一郎'"))
        Assert.Contains("鈴木一郎", frm.cons_custCO0.Items.Cast(Of String)())
    End Sub

    ' Job 4: the current patient's qualification from mainF: oqsCustF writes the request, reads the
    ' reply when it lands in the in folder and marks what differs; a file is deleted from its lists.
    ' For the patient form, the reply fills CustDataF as oqsCustF closes, after asking about each
    ' difference from the patient read.
    <Fact>
    Public Sub CurrentPatientFromOqsCustF()
        frm.cons_custCO0.Text = "山田花子"
        Raise(frm.cons_custCO0, "KeyPress", New KeyPressEventArgs(ChrW(13)))
        Dim Sreq As String = "", Bshown As Boolean, Iout As Integer = -1
        Dim Reply1 As Action(Of Form) =
            Sub(F)
                Sreq = File.ReadAllText(oqsB.Ssiquc01OutFilename)
                Dim Sres As String = Sin & "/" & Path.GetFileName(oqsB.Ssiquc01OutFilename.Replace("\", "/")).Replace("req", "res")
                Put(Sres, Qual(Hanako))
                WaitGone(Sres)
            End Sub
        Drive(AddressOf frm.oqsCustM.PerformClick,
            Sub(F)
                Dim C As oqsCustF = F
                Reply1(F)
                C.oqsReadB.PerformClick()
                Bshown = C.oqsT(15).BackColor = Pink AndAlso C.oqsT(3).BackColor <> Pink AndAlso C.oqsUpdateAllB.Enabled
                C.outLI.SelectedIndex = 0
                Raise(C.outLI, "Click", EventArgs.Empty)
                C.outDelateB.PerformClick()
                Iout = C.outLI.Items.Count + Directory.GetFiles(Sout).Length
                C.Close()
            End Sub)
        Assert.Contains("<InsurerNumber>06139999<", Sreq)
        Assert.True(Bshown)
        Assert.Equal(0, Iout)

        Drive(AddressOf frm.oqsCustDataM.PerformClick,
            Sub(F)
                Reply1(F)
                F.Close()
            End Sub, Answer("Yes"), Answer("Yes"), Answer("Yes"))
        Dim D As CustDataF = 調剤支援v16.My.MyProject.Forms.CustDataF
        Assert.Equal({"山田花子", "30", "高齢者7割外来", "2024/04/01", "一般", "R0901"}, {D.cust_nameT.Text, D.insu_futanT.Text, D.cust_kindCO.Text, D.insu_koufuT.Text, D.limit_appCO.Text, D.referrenceT.Text})
        Assert.True(D.distiRB1.Checked)
        D.Close()

        ' With no patient loaded the form is filled from the reply alone, 本人 from its code 1.
        Dim Sfile As String = TestDb.Sdir & "/OQSsiquc01res_" & Sday & "0001.xml"
        Put(Sfile, Qual(Hanako))
        Assert.True(oqsB.ReadResOQS(Sfile))
        oqsB.CustTextOQS(0, 1)
        D = 調剤支援v16.My.MyProject.Forms.CustDataF
        Assert.Equal({"山田花子", "True"}, {D.cust_nameT.Text, CStr(D.kubunRB0.Checked)})
        D.Close()
    End Sub

    ' A reply whose result status is an error (2), read from oqsCustF's in list, fills nothing and
    ' leaves adding and updating off.
    <Fact>
    Public Sub ErrorReplyReadFromTheInListIsNotTakenIn()
        frm.cons_custCO0.Text = "山田花子"
        Raise(frm.cons_custCO0, "KeyPress", New KeyPressEventArgs(ChrW(13)))
        Dim Sname As String = "OQSsiquc01res_" & Sday & "0009.xml", Bfilled As Boolean = True
        Drive(AddressOf frm.oqsCustM.PerformClick,
            Sub(F)
                Dim C As oqsCustF = F
                Put(Sin & "/" & Sname, Qual(Hanako).Replace("<ProcessingResultStatus>1<", "<ProcessingResultStatus>2<"))
                C.oqsReadB.PerformClick()
                C.inLI.SelectedItem = Sname
                Raise(C.inLI, "Click", EventArgs.Empty)
                C.inReadB.PerformClick()
                Bfilled = C.oqsT(3).Text <> "" OrElse C.oqsAddB.Enabled OrElse C.oqsUpdateAllB.Enabled
                C.Close()
            End Sub)
        Assert.False(Bfilled)
    End Sub

    ' OQSCustSyori's six searches, strictest first. For search K the candidate agrees with the reply
    ' only in what search K asks, and another patient shares only the birth date: searches 0-4 find
    ' the candidate alone (oqsCustF to update), search 5 both (the candidate list), and a reply of
    ' another birth date none (oqsCustF to add).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    <InlineData(4)>
    <InlineData(5)>
    <InlineData(6)>
    Public Sub PatientMatchingSearchesStrictestFirst(ByVal K As Integer)
        Sql.Exec(IniB.StyouDB_Sien, "INSERT INTO insurances (IN_ID,IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_koufu_date,IN_yuukou_date,IN_syokumu,IN_gendo) VALUES " &
            "(11,'" & If(K >= 5, "06130002", "06131111") & "','" & If(K >= 2, "K2", "K1") & "','" & If(K >= 4, "5555", "4444") & "',30,'2020/04/01','','',0),(12,'06139998','','9999',30,'2020/04/01','','',0)",
            "INSERT INTO insu_custs (IC_custTelID,IC_customer,IC_furigana,IC_distinction,IC_birthdate,IC_kind,IC_kubun,IN_ID,PU_1ID,PU_2ID,PU_3ID,PU_4ID,LO_ID,IC_address,IC_allergy,IC_heiyou,IC_data,IC_mode,IC_quali,IC_flugs) VALUES " &
            "('0911','" & If(K >= 3, "高橋二郎", "高橋次郎") & "','ﾀｶﾊｼ','1','1960/05/05','2','0',11,0,0,0,0,0,'" & If(K >= 1, "東京都渋谷区", "東京都新宿区1-1") & "','','','','2000000000','00000000000000000000',0)," &
            "('0912','田中三郎','ﾀﾅｶ','1','1960/05/05','2','0',12,0,0,0,0,0,'大阪府','','','','2000000000','00000000000000000000',0)")
        Put(Sin & "/OQSsiquc01res_" & Sday & "0001.xml", Qual("InsurerNumber=06131111|InsuredCardSymbol=K1|InsuredIdentificationNumber=4444|InsuredBranchNumber=|Name=高橋次郎|" &
            "Birthdate=" & If(K = 6, "19700101", "19600505") & "|Address=東京都新宿区1-1|PersonalFamilyClassification=1|InsuredPartialContributionRatio=30"))
        Dim Icall As Integer = 0, Stel As String = ""
        frm.kaoFitLI.Items.Clear()
        Dim Act As Action(Of Form) =
            Sub(F)
                Icall = oqsB.IoqsCall
                Stel = InsuDataB.Scust_pres_tel(InsuDataB.IpresNo)
                F.Close()
            End Sub
        Drive(AddressOf frm.oqsResM.PerformClick, If(K = 5, New Action(Of Form)() {}, {Act}))
        If K < 5 Then Assert.Equal({"3", "0911"}, {CStr(Icall), Stel})
        If K = 5 Then Assert.Equal({"田中三郎  1960/05/05---0912", "高橋二郎  1960/05/05---0911"}, frm.kaoFitLI.Items.Cast(Of String)().OrderBy(Function(x) x, StringComparer.Ordinal))
        If K = 6 Then Assert.Equal(4, Icall)
        Assert.Equal(K = 5, frm.kaoFitLI.Visible)
    End Sub

    ' The watcher's handler on a reply that its writer still holds: the second try fails too, and
    ' the failure is shown, the reply left in place and the watch ended.
    <Fact>
    Public Sub ReplyStillHeldByItsWriterIsShown()
        oqsB.Ssiquc01OutFilename = Sout & "/OQSsiquc01req_" & Sday & "0042.xml"
        Dim Sres As String = Sin & "/OQSsiquc01res_" & Sday & "0042.xml"
        Put(Sres, Qual(Hanako))
        oqsB.FileCheckStartOQS(Sin)
        Using Fs As New FileStream(Sres, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Drive(Sub() oqsB.oqsFSW_Changed(Nothing, New FileSystemEventArgs(WatcherChangeTypes.Created, Sin, Path.GetFileName(Sres))), Answer("OK"))
        End Using
        Assert.Single(Said)
        Assert.True(File.Exists(Sres))
        Assert.Null(oqsB.oqsFSW)
    End Sub

    ' OQSCustSyori on a record other than the first matches it by that record's own insurance and
    ' address (花子 by her insurer and birth date), where another patient shares only the birth date.
    <Fact>
    Public Sub PatientOfASecondRecordMatchedByItsOwnData()
        Sql.Exec(IniB.StyouDB_Sien, "INSERT INTO insurances (IN_ID,IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_koufu_date,IN_yuukou_date,IN_syokumu,IN_gendo) VALUES (12,'06139998','','9999',30,'2020/04/01','','',0)",
            "INSERT INTO insu_custs (IC_custTelID,IC_customer,IC_furigana,IC_distinction,IC_birthdate,IC_kind,IC_kubun,IN_ID,PU_1ID,PU_2ID,PU_3ID,PU_4ID,LO_ID,IC_address,IC_allergy,IC_heiyou,IC_data,IC_mode,IC_quali,IC_flugs) VALUES " &
            "('0912','田中三郎','ﾀﾅｶ','1','1950/04/01','2','0',12,0,0,0,0,0,'大阪府','','','','2000000000','00000000000000000000',0)")
        Dim Sres As String = Sin & "/OQSsiquc01res_" & Sday & "0001.xml"
        Put(Sres, Qual(Hanako))
        Assert.True(oqsB.ReadResOQS(Sres))
        Dim Iitem As Integer = oqsB.SlevelData.GetUpperBound(0)
        ReDim Preserve oqsB.SlevelData(Iitem, 1)
        For i As Integer = 0 To Iitem
            oqsB.SlevelData(i, 1) = oqsB.SlevelData(i, 0) : oqsB.SlevelData(i, 0) = ""
        Next
        Dim Icall As Integer = 0, Stel As String = ""
        Dim con = mainB.OpenNewTyouzaiCON()
        Drive(Sub() oqsB.OQSCustSyori(con, 1),
            Sub(F)
                Icall = oqsB.IoqsCall
                Stel = InsuDataB.Scust_pres_tel(InsuDataB.IpresNo)
                F.Close()
            End Sub)
        mainB.CloseNewTyouzaiCON(con)
        Assert.Equal({"3", "0901"}, {CStr(Icall), Stel})
    End Sub

    ' MakeXml: a row that closes two groups at once keeps the inner group inside the outer one.
    <Fact>
    Public Sub NestedGroupsKeptWhenTwoCloseAtOnce()
        Dim Sfile As String = TestDb.Sdir & "/nested.dat"
        File.WriteAllLines(Sfile, {"No,L1,L2,L3,L4,L5,L6,L7,Item,Tag,,,,Group,Group,Group,", "0,1,0,0,0,0,0,0,h,Header,,,,-,-,-,",
            "1,1,1,0,0,0,0,0,a,A,,,,,,,", "2,1,2,0,0,0,0,0,a2,A2,,,,,,,", "3,2,0,0,0,0,0,0,b,Body,,,,-,-,-,", "4,2,1,0,0,0,0,0,c,C,,,,,,,",
            "5,2,2,0,0,0,0,0,g,G,,,,-,-,-,", "6,2,2,1,0,0,0,0,b1,B1,,,,,,,", "7,2,2,2,0,0,0,0,b2,B2,,,,,,,"})
        Assert.True(oqsB.ReadXmlMasterXml(Sfile))
        ReDim oqsB.SxlmData(7, 0)
        For i As Integer = 0 To 7
            oqsB.SxlmData(i, 0) = oqsB.SxlmMaster(8, i)
        Next
        Assert.Equal("<Header><A>a</A><A2>a2</A2></Header><Body><C>c</C><G><B1>b1</B1><B2>b2</B2></G></Body>", oqsB.MakeXml(0, 7))
    End Sub

    ' AcquKindFtanOQS: the kind (with its outpatient name), 本人/家族 and the burden, from the insurer
    ' (後期高齢: 39 and eight digits), the pre-school flag, the age and the burdens.
    <Theory>
    <InlineData("39131234", 80, "", "30", "", "1", "高齢者7割外来|0|本人|30")>
    <InlineData("39131234", 80, "", "10", "", "1", "高齢者一般外来|8|本人|10")>
    <InlineData("06130001", 4, "1", "", "", "2", "未就学者外来|4|家族|20")>
    <InlineData("06130001", 10, "", "", "", "2", "家族外来|6|家族|30")>
    <InlineData("06130001", 40, "", "", "", "1", "本人外来|2|本人|30")>
    <InlineData("06130001", 66, "", "", "", "2", "家族外来|6|家族|30")>
    <InlineData("06130001", 72, "", "", "20", "1", "高齢者一般外来|8|本人|20")>
    <InlineData("06130001", 72, "", "", "30", "1", "高齢者7割外来|0|本人|30")>
    Public Sub KindAndBurdenOfAReply(ByVal Shoken As String, ByVal Iage As Integer, ByVal Sschool As String, ByVal Sfutan As String, ByVal Sfukou As String, ByVal Sku As String, ByVal Sresult As String)
        Dim S(3) As String
        oqsB.AcquKindFtanOQS(Shoken, Format(Today.AddYears(-Iage).AddDays(-1), "yyyy/MM/dd"), Sschool, Sfutan, Sfukou, Sku, S(0), S(1), S(2), S(3))
        Assert.Equal(Sresult, Join(S, "|"))
    End Sub

    ' AcquGendoOQS: the income class of a limit code (its text, the receipt's 特記事項 code and the
    ' key of DIzikogen_syotoku), by the insurer and the age; no code leaves the key as it was.
    <Theory>
    <InlineData("06130001", 40, "A01", "30", "", "70才未満 ア|26|1")>
    <InlineData("06130001", 40, "A06", "30", "", "70才未満 オ（境）|30|6")>
    <InlineData("06130001", 40, "B04", "30", "", "70才以上 一般|29|10")>
    <InlineData("06130001", 72, "B05", "20", "20", "70才以上 低所得Ⅱ|30|13")>
    <InlineData("39131234", 80, "B09", "20", "", "後期高齢 2割負担|41|18")>
    <InlineData("39131234", 80, "B10", "10", "", "後期高齢 1割負担|42|17")>
    <InlineData("39131234", 80, "B01", "30", "", "70才以上 現役並みⅢ|26|7")>
    <InlineData("06130001", 40, "", "30", "", "||x")>
    Public Sub IncomeClassOfALimitCode(ByVal Shoken As String, ByVal Iage As Integer, ByVal Scode As String, ByVal Sfutan As String, ByVal Sfukou As String, ByVal Sresult As String)
        Dim S() As String = {"", "", "x"}
        oqsB.AcquGendoOQS(Shoken, Format(Today.AddYears(-Iage).AddDays(-1), "yyyy/MM/dd"), Scode, Sfutan, Sfukou, S(0), S(1), S(2))
        Assert.Equal(Sresult, Join(S, "|"))
    End Sub

    ' ContinueNoOQS: the day's requests are numbered 0001, 0002, …; another day starts again at 0001.
    <Fact>
    Public Sub DailyRequestCounter()
        Dim Sfile As String = mainB.SinfoDir & "/TaData/State/OQStestNo.dat"
        File.Delete(Sfile)
        Assert.Equal({"0001", "0002"}, {oqsB.ContinueNoOQS("OQStestNo.dat"), oqsB.ContinueNoOQS("OQStestNo.dat")})
        Assert.Equal("0002_" & Sday, File.ReadAllText(Sfile))
        File.WriteAllText(Sfile, "0041_" & Format(Now.AddDays(-1), "yyyyMMdd"))
        Assert.Equal("0001", oqsB.ContinueNoOQS("OQStestNo.dat"))
        File.Delete(Sfile)
    End Sub

    ' The reply names the readers take: siquc01 up to twelve characters after "_" ("?" is one
    ' character or none), YZK up to twenty, muquc01 any; a longer one is left in the folder.
    <Fact>
    Public Sub ReplyNamePatterns()
        Dim F As oqsF = OpenOqsF("")
        Dim Sname() As String = {"OQSsiquc01res_" & Sday & "0001.xml", "OQSsiquc01res_" & Sday & "00001.xml", "YZKsiquc01res_" & Sday & "0000000000001.xml", "OQSmuquc01res_1.xml"}
        For Each S As String In Sname
            Put(Sin & "/" & S, If(S.StartsWith("OQSmu"), Reply(Tags("ReceptionNumber=U1")), Qual(Hanako)))
        Next
        F.siquc01resB.PerformClick()
        Click(F.yzk01resB)
        F.muquc01resB.PerformClick()
        Assert.Equal("False|True|True|False", String.Join("|", Sname.Select(Function(S) File.Exists(Sin & "/" & S))))
        F.Close()
    End Sub
End Class
