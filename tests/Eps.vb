' Electronic prescriptions from mainF's menu (epsF, epsB). Requests go to the out folder
' as files and replies, made here, come from the in folder (data: TestDb; the patient 山田花子).
Public Class EpsTests
    Implements IDisposable
    Private ReadOnly Sout As String, Sin As String, Sset() As String
    Private ReadOnly Sday As String = Format(Now, "yyyyMMdd")
    Private Const Sqr As String = "JAHISTC08,1" & vbLf & "1,山田花子,2,19500401" & vbLf & "201,1,アムロジピン錠5mg,1,錠"

    Public Sub New()
        TestDb.Make()
        Sset = {IniB.Sout_folderOQS, IniB.Sin_folderOQS, mainB.SinfoDir}
        Sout = Sql.TempDir() : Sin = Sql.TempDir()
        IniB.Sout_folderOQS = Sout : IniB.Sin_folderOQS = Sin
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If epsF.FormInstance IsNot Nothing Then epsF.FormInstance.Close()
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) TypeOf f Is PrescriptionF).ToArray()
            frm.Close()
        Next
        IniB.Sout_folderOQS = Sset(0) : IniB.Sin_folderOQS = Sset(1) : mainB.SinfoDir = Sset(2)
        Directory.Delete(Sout, True) : Directory.Delete(Sin, True)
        TestDb.Restore()
    End Sub

    ' Opens epsF from mainF's menu and picks the patient in its patient box (Enter on the name);
    ' Iok message boxes to come are answered OK.
    Private Function OpenEps(Optional ByVal Iok As Integer = 0) As epsF
        Dim frm As mainF = TestStart.MainForm()
        Dialogs.Answer(Enumerable.Repeat("OK", Iok).ToArray())
        frm.epsM.PerformClick()
        Application.DoEvents()
        Dim F As epsF = epsF.FormInstance
        Enter(F.cust_eps_nameCO0, "山田花子")
        Return F
    End Function

    ' Types Stext in a patient box and presses Enter (one hit is chosen at once).
    Private Shared Sub Enter(ByVal Obox As ComboBox, ByVal Stext As String)
        Obox.Text = Stext
        Obox.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Obox, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Private Sub Click(ByVal F As epsF, ByVal Sbutton As String)
        CType(CallByName(F, Sbutton, CallType.Get), Button).PerformClick()
        Application.DoEvents()
    End Sub

    Private Function Request(ByVal Skind As String) As String
        Return File.ReadAllText(Directory.GetFiles(Sout, "EPSsi" & Skind & "req_" & Sday & "????.xml").Single())
    End Function

    Private Shared Function B64(ByVal S As String) As String
        Return Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(S))
    End Function

    ' A reply with its header, named as the gateway names them.
    Private Sub Reply(ByVal Skind As String, ByVal Sbody As String, Optional ByVal Sno As String = "0001")
        File.WriteAllText(Path.Combine(Sin, "EPSsi" & Skind & "res_" & Sday & Sno & ".xml"), "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & "<XmlMsg>" & vbCrLf &
            "<MessageHeader><ProcessExecutionTime>20240520103000</ProcessExecutionTime><ProcessingResultStatus>1</ProcessingResultStatus></MessageHeader>" & vbCrLf &
            "<MessageBody>" & Sbody & "</MessageBody>" & vbCrLf & "</XmlMsg>", New Text.UTF8Encoding(False))
    End Sub

    ' An embedded document (Prescription.dat / DispPrescription.dat): an attribute on the root and
    ' on a leaf of a nested group, a repeated group, a Base64 document.
    Private Shared Function Doc(ByVal Sroot As String, ByVal Sdrug As String, ByVal Sdoc As String) As String
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<" & Sroot & " version=""1.0"">" & vbLf &
            "<PrescriptionId>P0001</PrescriptionId>" & vbLf & "<Patient><Name kana=""ﾔﾏﾀﾞﾊﾅｺ"">山田花子</Name><Birthdate>19500401</Birthdate></Patient>" & vbLf &
            "<" & Sdrug & "><DrugName>アムロジピン錠5mg</DrugName><Quantity>1</Quantity></" & Sdrug & ">" & vbLf &
            "<" & Sdrug & "><DrugName>ムコスタ錠100mg</DrugName><Quantity>3</Quantity></" & Sdrug & ">" & vbLf &
            "<" & Sdoc & ">" & B64(Sqr) & "</" & Sdoc & ">" & vbLf & "</" & Sroot & ">"
    End Function

    ' The cell of the row whose header is Srow.
    Private Shared Function Cell(ByVal G As DataGridView, ByVal Srow As String, ByVal Icol As Integer) As String
        Return CStr(G.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.HeaderCell.Value) = Srow).Cells(Icol).Value)
    End Function

    ' Job 1: each request kind, for the patient picked in epsF (and, for DIM01's dispensing document,
    ' in mainF), holds its header and the fields its handler fills.
    <Fact>
    Public Sub EachRequestKindIsWrittenWithItsFields()
        Dim frm As mainF = TestStart.MainForm()
        Enter(frm.cons_custCO0, "山田花子")
        Dim F As epsF = OpenEps(15)
        Dim Sinsu As String = "<InsurerNumber>06139999</InsurerNumber><InsuredCardSymbol>AB</InsuredCardSymbol><InsuredIdentificationNumber>777</InsuredIdentificationNumber><InsuredBranchNumber>02</InsuredBranchNumber>"
        Dim Sbody As New Dictionary(Of String, String) From {
            {"PIR07", Sinsu & "<EpcEraseFlag>aaaa</EpcEraseFlag><PrescriptionInfoCount>0</PrescriptionInfoCount>"},
            {"PIR09", "<PrescriptionId>bbbbbbbbbbbb</PrescriptionId>"},
            {"PIR10", "<PrescriptionId>cccccccccccccc</PrescriptionId><CancelReason>CancelReason</CancelReason>"},
            {"PIR11", "<PrescriptionId>dddddddddddddddd</PrescriptionId>"},
            {"PIR13", "<InsurerNumber>InsurerNumber</InsurerNumber><InsuredCardSymbol>InsuredCardSymbol</InsuredCardSymbol>"},
            {"DIM01", "<StorageTarget>StorageTarget</StorageTarget>"},
            {"DIM02", "<DispensingResultId>eeeeeeeeeeeee</DispensingResultId>"},
            {"DIM03", "<DispensingResultId>DispensingResultId</DispensingResultId><DispensingResult>fffffffffff</DispensingResult><StorageTarget>StorageTarget</StorageTarget>"},
            {"DIM07", "<EndDateTime>" & Sday},
            {"DIM08", "<DispensingResultId>gggggggggg</DispensingResultId>"},
            {"DIM09", "<StartDate>dddddddddddddddd</StartDate><EndDate>dddddddddddddddd</EndDate>"},
            {"DIM10", "<StoredDispensingResultId>保管調剤結果ID</StoredDispensingResultId>"},
            {"DIM12", "<StoredDispensingResultId>保管調剤結果ID</StoredDispensingResultId>"},
            {"DMP01", Sinsu},
            {"DMP03", "<CheckId>jjjjjjjjjjj</CheckId><PreConfirmedDispensingResult>kkkkkkkkk</PreConfirmedDispensingResult><OralBrowsingConsent>OralBrowsingConsent</OralBrowsingConsent>"}}
        For Each Skind As String In Sbody.Keys
            Click(F, Skind & "reqB")
            Dim Sxml As String = Request(Skind)
            Assert.StartsWith("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no""?>" & vbCrLf & "<XmlMsg>", Sxml)
            Assert.Contains("<MessageHeader><DeviceCode>4</DeviceCode><ArbitraryFileIdentifier>TA" & Skind.ToLower() & "_", Sxml)
            Assert.Contains("<MessageBody>", Sxml)
            Assert.Contains(Sbody(Skind), Sxml)
        Next
        Assert.Equal(15, Dialogs.Shown.Where(Function(s) s.EndsWith("ファイルを出力しました。")).Count())
        ' DIM01 carries the current prescription's dispensing document, Base64-encoded.
        Dim Sdoc As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(Usefle.LeftStr(Usefle.RightStr(Request("DIM01"), "<DispensingResult>"), "</DispensingResult>")))
        Assert.Contains("山田花子", Sdoc)
        Assert.Contains("ムコスタ錠100mg", Sdoc)
        ' The start filled the EPS code tables too.
        Assert.Equal("口頭等による同意あり", oqsB.ConvBusinessCodeEPS("口頭同意区分", "1", True))
        ' 終了 closes the screen; the menu opens it anew.
        F.closeB.PerformClick()
        Assert.True(F.IsDisposed)
        frm.epsM.PerformClick()
        Application.DoEvents()
        Assert.True(epsF.FormInstance IsNot F AndAlso epsF.FormInstance.Visible)
    End Sub

    ' Job 2: each plain kind's reply shows its items in the grid, a repeated group one column each.
    <Fact>
    Public Sub EachReplyShowsItsItems()
        Dim F As epsF = OpenEps()
        Dim Srep As String = "<PrescriptionSearchResult><PrescriptionId>P0001</PrescriptionId><IssueDate>20240501</IssueDate></PrescriptionSearchResult>" &
            "<PrescriptionSearchResult><PrescriptionId>P0002</PrescriptionId><IssueDate>20240502</IssueDate></PrescriptionSearchResult>"
        For Each O As String() In {({"PIR09", "<PrescriptionId>P0009</PrescriptionId>", "処方箋ID", "0", "P0009"}),
                                   ({"PIR10", "<PrescriptionId>P0010</PrescriptionId>", "処方箋ID", "0", "P0010"}),
                                   ({"PIR11", "<PrescriptionId>P0011</PrescriptionId>", "処方箋ID", "0", "P0011"}),
                                   ({"PIR13", Srep, "発行年月日", "1", "20240502"}),
                                   ({"DIM02", "<DispensingResultId>R0002</DispensingResultId>", "調剤結果ID", "0", "R0002"}),
                                   ({"DIM07", Srep.Replace("PrescriptionSearchResult", "DispensedPrescription").Replace("IssueDate", "DispensingResultId"), "調剤結果ID", "1", "20240502"}),
                                   ({"DIM08", "<PrescriptionId>P0008</PrescriptionId><DispensingResultId>R0008</DispensingResultId>", "調剤結果ID", "0", "R0008"}),
                                   ({"DIM09", Srep.Replace("PrescriptionSearchResult", "DispensingResultList").Replace("PrescriptionId", "DispensingResultId").Replace("IssueDate", "DispensingDate"), "調剤年月日", "1", "20240502"}),
                                   ({"DIM10", "<StoredDispensingResultId>S0010</StoredDispensingResultId>", "保管調剤結果ID", "0", "S0010"}),
                                   ({"DMP01", "<CheckId>C0001</CheckId>", "チェックID", "0", "C0001"})}
            Reply(O(0), O(1))
            Click(F, O(0) & "resB")
            Assert.Equal("1", Cell(F.epsDGV, "処理結果状況", 0))
            Assert.Equal(O(4), Cell(F.epsDGV, O(2), CInt(O(3))))
        Next
    End Sub

    ' Job 2: a reply's embedded documents are decoded into the second grid; a prescription's
    ' document reaches the QR input screen and its signature is checked.
    <Fact>
    Public Sub EmbeddedDocumentsAreDecodedAndThePrescriptionReachesTheQrScreen()
        Dim F As epsF = OpenEps(1)
        Reply("PIR07", "<PrescriptionId>P0001</PrescriptionId><PrescriptionInformation>" & B64(Doc("ElectronicPrescription", "Medication", "PrescriptionDocument").Replace("</Electronic", "<PrescriptionSign>c2ln</PrescriptionSign></Electronic")) & "</PrescriptionInformation>")
        Click(F, "PIR07resB")
        Assert.Equal("P0001", Cell(F.epsDGV, "処方箋ID", 0))
        Assert.Contains("<ElectronicPrescription version=""1.0"">", Cell(F.epsDGV, "処方箋情報", 0))
        Assert.Equal({"1.0", "P0001", "山田花子", "ﾔﾏﾀﾞﾊﾅｺ", "19500401", "アムロジピン錠5mg", "1", "c2ln"},
                     {"version", "PrescriptionId", "Name", "kana", "Birthdate", "DrugName", "Quantity", "PrescriptionSign"}.Select(Function(s) Cell(F.eps2DGV, s, 0)))
        Assert.Equal("ムコスタ錠100mg 3", Cell(F.eps2DGV, "DrugName", 1) & " " & Cell(F.eps2DGV, "Quantity", 1))
        Assert.Equal(Sqr.Replace(vbLf, vbCrLf), Cell(F.eps2DGV, "PrescriptionDocument", 0))
        Assert.Equal(Sqr.Replace(vbLf, vbCrLf), 調剤支援v16.My.MyProject.Forms.PrescriptionF.qrT.Text)
        Assert.Contains("Dispensing検証成功", Dialogs.Shown)
        ' The dispensing results of DIM01, DIM03 and DIM12 decode the same way, into DispPrescription.dat.
        For Each O As String() In {({"DIM01", "調剤結果", "DispensingResult"}), ({"DIM03", "調剤結果", "DispensingResult"}), ({"DIM12", "保管調剤結果", "StoredDispensingResult"})}
            Reply(O(0), "<" & O(2) & ">" & B64(Doc("DispensingRecord", "DispensedDrug", "DispensingDocument")) & "</" & O(2) & ">")
            Click(F, O(0) & "resB")
            Assert.Contains("<DispensingRecord", Cell(F.epsDGV, O(1), 0))
            Assert.Equal("ﾔﾏﾀﾞﾊﾅｺ ムコスタ錠100mg " & Sqr, Cell(F.eps2DGV, "kana", 0) & " " & Cell(F.eps2DGV, "DrugName", 1) & " " & Cell(F.eps2DGV, "DispensingDocument", 0))
        Next
    End Sub

    ' ReadPreXml on its own layout: an attribute on a group nested two deep, a repeated group
    ' (one table each), a leaf after the repetitions, a conversion code with attributes.
    <Fact>
    Public Sub ReadPreXmlReadsAttributesAndNesting()
        Dim Smaster As String = Path.Combine(Sout, "pre.dat")
        File.WriteAllLines(Smaster, {"No,L1,L2,L3,L4,L5,L6,L7,Tag,Attr,,,,Group,Group,Group",
            "0,1,0,0,0,0,0,0,Rx,-,,,,-,-,-,", "1,1,0,0,0,0,0,0,ver,@ver,,,,,,,", "2,1,1,0,0,0,0,0,Rp,-,,,,-,-,-,",
            "3,1,1,1,0,0,0,0,Usage,-,,,,,,,", "4,1,1,2,0,0,0,0,Drug,-,,,,-,-,-,", "5,1,1,2,0,0,0,0,code,@code,,,,,,,",
            "6,1,1,2,1,0,0,0,DrugName,-,,,,,,,", "7,1,1,2,2,0,0,0,ConversionPharmaceuticalCode,-,,,,,,,",
            "8,1,1,2,2,0,0,0,system,@system,,,,,,,", "9,1,1,2,2,0,0,0,kind,@kind,,,,,,,", "10,1,1,2,2,1,0,0,ConversionREcode,-,,,,,,,",
            "11,1,1,2,2,2,0,0,ConversionYJcode,-,,,,,,,", "12,1,2,0,0,0,0,0,Note,-,,,,,,,"})
        Dim Sdoc As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<Rx ver=""2"">" &
            "<Rp><Usage>朝食後</Usage><Drug code=""620000001""><DrugName>アムロジピン錠5mg</DrugName>" &
            "<ConversionPharmaceuticalCode system=""YJ"" kind=""1""><ConversionREcode>620000001</ConversionREcode><ConversionYJcode>2171022F1011</ConversionYJcode></ConversionPharmaceuticalCode></Drug></Rp>" &
            "<Rp><Usage>疼痛時</Usage><Drug code=""620000002""><DrugName>ロキソプロフェン錠60mg</DrugName></Drug></Rp><Note>備考</Note></Rx>"
        Assert.True(oqsB.ReadXmlMasterXml(Smaster))
        epsB.SprescriptData = {Sdoc}
        epsB.SlevelPreData = Nothing : epsB.SconversionChPharmaData = Nothing
        Assert.True(epsB.ReadPreXml(Sdoc, 0))
        Assert.Equal(1, epsB.SlevelPreData.GetUpperBound(2))
        Assert.Equal({"2", "朝食後", "620000001", "アムロジピン錠5mg", "備考"}, {1, 3, 5, 6, 12}.Select(Function(r) epsB.SlevelPreData(r, 0, 0)))
        Assert.Equal({"疼痛時", "620000002", "ロキソプロフェン錠60mg"}, {3, 5, 6}.Select(Function(r) epsB.SlevelPreData(r, 0, 1)))
        Assert.Equal({"7", "YJ", "1", "620000001", "2171022F1011"}, Enumerable.Range(0, 5).Select(Function(c) epsB.SconversionChPharmaData(c, 0, 0)))
    End Sub

    ' PIR07's button reads a PIR08 reply when no PIR07 reply is there, with the PIR07 layout; DMP03's
    ' reads a DMP02 reply first and a DMP03 reply only without one, both with the DMP02 layout.
    <Fact>
    Public Sub PIR08AndDMP03RepliesFallBackToTheirSharedLayouts()
        Dim F As epsF = OpenEps()
        Reply("PIR08", "<PrescriptionId>P0008</PrescriptionId>")
        Click(F, "PIR07resB")
        Assert.Equal("P0008", Cell(F.epsDGV, "処方箋ID", 0))
        Reply("PIR07", "<PrescriptionId>P0007</PrescriptionId>")
        Click(F, "PIR07resB")
        Assert.Equal("P0007", Cell(F.epsDGV, "処方箋ID", 0))
        Dim Scheck As String = "<CheckId>C0003</CheckId><DuplicateCheckResult><DrugName>ムコスタ錠100mg</DrugName><CheckMessage>重複</CheckMessage></DuplicateCheckResult>"
        Reply("DMP03", Scheck)
        Click(F, "DMP03resB")
        Assert.Equal("C0003 重複", Cell(F.epsDGV, "チェックID", 0) & " " & Cell(F.epsDGV, "チェック内容", 0))
        Reply("DMP02", Scheck.Replace("C0003", "C0002"))
        Click(F, "DMP03resB")
        Assert.Equal("C0002", Cell(F.epsDGV, "チェックID", 0))
    End Sub

    ' Request files are numbered per kind and day: the day's next number, 0001 on a new day.
    <Fact>
    Public Sub TheRequestNumberCountsPerKindAndDay()
        Dim F As epsF = OpenEps(3)
        Dim Scount As String = mainB.SinfoDir & "\TaData\State\EPSsiPIR09reqNo.dat"
        File.WriteAllText(Scount, "0007_20000101")
        Click(F, "PIR09reqB")
        Click(F, "PIR09reqB")
        File.WriteAllText(mainB.SinfoDir & "\TaData\State\EPSsiPIR11reqNo.dat", "0041_" & Sday)
        Click(F, "PIR11reqB")
        Assert.Equal({"EPSsiPIR09req_" & Sday & "0001.xml", "EPSsiPIR09req_" & Sday & "0002.xml", "EPSsiPIR11req_" & Sday & "0042.xml"},
                     Directory.GetFiles(Sout).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Assert.Equal("0002_" & Sday, File.ReadAllText(Scount))
    End Sub

    ' Without the layout master a request is not written and a reply is not read; each says so.
    <Fact>
    Public Sub AMissingMasterSaysSo()
        Dim F As epsF = OpenEps(3)
        mainB.SinfoDir = Sout
        Reply("PIR09", "<PrescriptionId>P0009</PrescriptionId>")
        Click(F, "PIR09reqB")
        Click(F, "PIR09resB")
        Assert.Contains("SinfoDir & \Prescription\EPSsiPIR09req.datファイルが見つかりませんでした。", Dialogs.Shown)
        Assert.Contains("XMLマスターファイルの読み込みに失敗しました。", Dialogs.Shown)
        Assert.Equal(0, F.epsDGV.RowCount)
        Assert.Empty(Directory.GetFiles(Sout, "*.xml"))
    End Sub
End Class
