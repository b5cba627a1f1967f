' The current prescription's QR code (mainF → pictureF), the JAHIS records it encodes
' (FileOutB.JAHISTC_OUT), and the dispensing document DIM01 sends (FileOutB.DispensingDocument_OUT).
' Data: TestDb.
Public Class QrTests
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        TestDb.Restore()
    End Sub

    ' Makes the test databases and chooses patient Stel on the main window (the ID and Enter in
    ' its patient box), which reads them and their latest prescription into the current slot.
    Private Shared Function Pick(ByVal Stel As String) As mainF
        TestDb.Make()
        Dim frm As mainF = TestStart.MainForm()
        frm.cons_custCO0.Text = Stel
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.cons_custCO0, {New KeyPressEventArgs(ChrW(13))})
        Return frm
    End Function

    Private Shared Function Out(ByVal Bjahis As Boolean) As String
        Dim con = mainB.OpenNewTyouzaiCON(), con2 = mainB.OpenNewDrugCON()
        Out = If(Bjahis, FileOutB.JAHISTC_OUT(con, con2, 2, 1), FileOutB.DispensingDocument_OUT(con, con2, 2, 3))
        mainB.CloseNewTyouzaiCON(con) : mainB.CloseNewDrugCON(con2)
    End Function

    ' The menu opens pictureF; what it paints is, module by module, the QR code of the JAHIS text
    ' (Shift_JIS, level M), 1 mm a module, and the picture and the form are sized to it.
    <Fact>
    Public Sub TheMenuShowsTheQrCodeOfThePrescription()
        Dim frm As mainF = Pick("0901")
        frm.qrM.PerformClick()
        Application.DoEvents()
        Dim pic As pictureF = 調剤支援v16.My.MyProject.Forms.pictureF
        Try
            Assert.True(pic.Visible)
            Dim Smatrix = New QRCoder.QRCodeGenerator().CreateQrCode(Text.Encoding.GetEncoding("shift_jis").GetBytes(Out(True)), QRCoder.QRCodeGenerator.ECCLevel.M).ModuleMatrix
            Dim Bmp As New Drawing.Bitmap(1000, 1000)
            pic.variousP.DrawToBitmap(Bmp, New Drawing.Rectangle(0, 0, 1000, 1000))
            Dim Dmm As Double = Drawing.Graphics.FromImage(Bmp).DpiX / 25.4     ' pixels a millimetre, as the paint drew them
            Dim Iwrong As Integer = 0
            For Iy As Integer = 0 To Smatrix.Count - 1
                For Ix As Integer = 0 To Smatrix.Count - 1
                    Dim Bdark As Boolean = Bmp.GetPixel(CInt((Ix + 0.5) * Dmm), CInt((Iy + 0.5) * Dmm)).GetBrightness() < 0.5
                    If Bdark <> Smatrix(Iy)(Ix) Then Iwrong += 1
                Next
            Next
            Assert.Equal(0, Iwrong)
            Assert.Equal(CInt(Smatrix.Count * Dmm + 12), pic.variousP.Width)
            Assert.Equal(pic.variousP.Width + 24, pic.Width)
        Finally
            pic.Close()
        End Try
    End Sub

    ' One 101 and 111 record per RP in index order, one 201 per drug under its RP in entry order;
    ' hospital, department and doctor of the dispensing's DHD, patient, insurance (number and
    ' branch apart), public, issue date, RP kind as its code, usage name, drug name and unit.
    <Fact>
    Public Sub JahisRecordsComeFromEachTable()
        Pick("0901")
        Assert.Equal({"JAHIS5", "1,1,1234567,13,テスト中央病院", "2,,東京都千代田区1-1", "3,0312345678", "4,,,内科", "5,D001,ｲｼｲﾁﾛｳ,医師一郎",
                      "11,0901,山田花子,ﾔﾏﾀﾞﾊﾅｺ", "12,2", "13,19500401", "22,06139999", "23,AB,777,,02", "27,21136015,7654321", "51,20240520",
                      "101,1,1,内服,14", "111,1,1,,1日1回朝食後,1", "201,1,1,1,2,620000001,アムロジピン錠5mg,1,1,錠",
                      "101,2,1,内服,14", "111,2,1,,1日3回毎食後,3", "201,2,1,1,2,620000002,ロキソプロフェン錠60mg,3,1,錠", "201,2,2,1,2,620000003,ムコスタ錠100mg,3,1,錠",
                      "101,3,5,外用,1", "111,3,1,,患部に塗布,1", "201,3,1,1,2,620000004,ボルタレンゲル1%,25,1,g", ""}, Split(Out(True), vbCrLf))
    End Sub

    ' A patient with no consultation: the patient and insurance records only.
    <Fact>
    Public Sub NoPrescriptionLeavesPatientAndInsurance()
        Pick("0903")
        Assert.Equal("JAHIS5|11,0903,佐藤一郎,ｻﾄｳｲﾁﾛｳ|12,1|13,19800115|22,39131234|23,,888,,00|", Replace(Out(True), vbCrLf, "|"))
    End Sub

    ' The dispensing document: the XML declaration first (epsB.ReadPreXml drops up to the first
    ' ">"), then the tags of Prescription\DispPrescription.dat, a DispensedDrug per drug.
    <Fact>
    Public Sub DispensingDocumentFollowsItsLayout()
        Pick("0901")
        Dim Sdoc As String = Out(False)
        Assert.StartsWith("<?xml version=""1.0"" encoding=""UTF-8""?><DispensingRecord version=""1""><PrescriptionId>202405200001</PrescriptionId>" &
                          "<Patient><Name kana=""ﾔﾏﾀﾞﾊﾅｺ"">山田花子</Name><Birthdate>19500401</Birthdate></Patient>", Sdoc)
        Dim Xrec = Xml.Linq.XElement.Parse(Mid(Sdoc, InStr(Sdoc, ">") + 1))
        Assert.Equal({"アムロジピン錠5mg|1", "ロキソプロフェン錠60mg|3", "ムコスタ錠100mg|3", "ボルタレンゲル1%|25"},
                     Xrec.Elements("DispensedDrug").Select(Function(x) x.Element("DrugName").Value & "|" & x.Element("Quantity").Value))
        Dim Stags = File.ReadAllLines(Path.Combine(mainB.SinfoDir, "Prescription", "DispPrescription.dat")).Skip(1).Select(Function(l) l.Split(","c)(8))
        Assert.Empty(Xrec.DescendantsAndSelf().Select(Function(x) x.Name.LocalName).Except(Stags))
    End Sub
End Class
