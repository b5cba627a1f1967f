' Builds electronic-prescription request XML files from master templates and writes them to the
' outgoing folder, and loads response XML files from the incoming folder into the form's grid.
' Each request handler uses the shared oqsB.SxlmMaster and SxlmData arrays in a fixed order: load
' the master, size and blank SxlmData, fill header rows 0 to 2 and render them, fill the body rows
' from 3, wrap the body, merge everything with MakeMainXml, then write the file. Each response
' handler clears the grid, picks one matching file, parses it with epsB.ReadResEPS and sizes the
' grid from oqsB.SlevelData.
Option Explicit On

Partial Public Class epsF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows a DIM12 response in the grid, then hands any prescription data that the read produced
    ''' to PrescriptXML.
    ''' </summary>
    Private Sub DIM12resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DIM12resB.Click
        Dim sFileName As String = ""
        Dim sFileNm As String
        Dim sEpsfilesS() As String
        Dim vFileName As Object

        ' Prescription data is dropped before the read, so the check after GridSyouEPS can only
        ' see data loaded by this read and not data left from an earlier click.
        If Not epsB.SprescriptData Is Nothing Then epsB.SprescriptData = Nothing
        GridClearEPS()

        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            sEpsfilesS = System.IO.Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDIM12res_????????????.xml")
            ' Every matching path is assigned in turn, so only the last entry the enumeration
            ' returns is used.
            For Each vFileName In sEpsfilesS

                sFileName = vFileName
            Next vFileName

            ' When the pattern matched nothing, sFileName keeps its initial value and this check
            ' ends the handler without a message.
            If My.Computer.FileSystem.FileExists(sFileName) = False Then
                Exit Sub
            End If
            '一覧に表示
            If epsB.ReadResEPS(sFileName) = False Then Exit Sub
            ' The upper bound of SlevelData's second dimension is passed first and the first
            ' dimension's bound second, so the argument order follows the grid's parameters and
            ' not the array's dimension order.
            GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))
            If Not epsB.SprescriptData Is Nothing Then PrescriptXML("EPSsiDIM12res")

        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds a DMP01 request from the customer chosen in cust_eps_nameCO0 for today's date, using
    ''' the master template EPSsiDMP01req.dat, and writes it to the outgoing folder.
    ''' </summary>
    Private Sub DMP01reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMP01reqB.Click
        Dim sDmp01reqS As String = ""
        Dim sOneinfoS As String = ""
        Dim sOdrinfoS As String = ""
        Dim sMSG_ As String = ""
        Dim I_ As Integer
        Dim K_ As Integer
        Dim sMainXmlS As String


        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDMP01req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDMP01req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        ' SxlmMaster must be loaded before the ReDim below, because SxlmData takes its row count
        ' from the master's second dimension.
        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDMP01req.dat") = False Then MsgBox("XMLマスターファイルの読み込みに失敗しました。") : Exit Sub
        oqsB.SxlmData = Nothing
        ' SxlmData has one column, with one row for each master entry, and every row is blanked so
        ' that fields left unset render as empty strings.
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)

        For I_ = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(I_, 0) = ""
        Next

        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '42AAAAAAAAAA
        ' In "HH" the hour is on a 24-hour clock, so a request made at 13:05 carries "13".
        oqsB.SxlmData(2, 0) = "TAdmp01_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")
        ' The header XML is rendered while rows 3 onward are still blank; those rows are filled
        ' afterwards and rendered separately starting at row 3.
        sDmp01reqS = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))
        K_ = 0

        ' The connection is closed in the Finally block, so it is released even when DataCustInOut
        ' throws.
        Dim odbc_conn As System.Data.OleDb.OleDbConnection = mainB.OpenNewTyouzaiCON()
        Try

        '------------------------
        '顧客から電決qrの取り込み
        '------------------------
        If DBin_outB.DataCustInOut(odbc_conn, "", cust_eps_nameCO0.Text, Format(Now, "yyyy/MM/dd"), 2) = True Then
            ' Body rows 3 to 7 are filled from values that DataCustInOut has just placed on
            ' DBin_outB, so they must be read only after it returns True.
            oqsB.SxlmData(3, 0) = ""
            oqsB.SxlmData(4, 0) = DBin_outB.SinsuS_no '処方箋番号
            oqsB.SxlmData(5, 0) = DBin_outB.SinsuS_kigou '発行年月日
            ' Rows 6 and 7 take the parts of SinsuS_bangou that LeftStrS and RightStr cut around
            ' the underscore.
            oqsB.SxlmData(6, 0) = LeftStrS(DBin_outB.SinsuS_bangou, "_") '薬局コード      
            oqsB.SxlmData(7, 0) = RightStr(DBin_outB.SinsuS_bangou, "_") '処方箋番号
            sOneinfoS = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
            ' The body rendered from row 3 is passed to XML_Change together with master entry (9,
            ' 3), and the result is appended after the header.
            sOdrinfoS = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), sOneinfoS, 0, 1)
            sMainXmlS = oqsB.MakeMainXml(sDmp01reqS & sOdrinfoS)

            ' Passing False gives UTF-8 without a byte-order mark.
            Dim enc As System.Text.UTF8Encoding = _
                New System.Text.UTF8Encoding(False)
            '書き込むファイルが既に存在している場合は、上書きする
            My.Computer.FileSystem.WriteAllText( _
                IniB.Sout_folderOQS & "\EPSsiDMP01req_" & _
                Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDMP01reqNo.dat") & _
                ".xml", sMainXmlS, False, enc)
            sMSG_ = "重複投薬等チェック事前処理要求ファイルを出力しました。"
        Else
            ' On failure the message names the customer, and no file is written.
            sMSG_ = sMSG_ & cust_eps_nameCO0.Text & "様のデータ読み込みに失敗しました" & vbCrLf
        End If
        '----------------------------
        Finally
        mainB.CloseNewTyouzaiCON(odbc_conn)
        End Try

        ' The message appears only after the connection has closed; an exception escapes before
        ' this line, so no message is shown in that case.
        MsgBox(sMSG_)

    End Sub

    ''' <summary>
    ''' Works like the DIM12 response handler but does not clear or pass on prescription data.
    ''' </summary>
    Private Sub DMP01resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMP01resB.Click
        Dim sFileName As String = ""
        Dim sFileNm As String
        Dim sDmp01resS() As String
        Dim vFileName As Object

        GridClearEPS()

        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            sDmp01resS = System.IO.Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDMP01res_????????????.xml")
            For Each vFileName In sDmp01resS

                sFileName = vFileName
            Next vFileName

            If My.Computer.FileSystem.FileExists(sFileName) = False Then
                Exit Sub
            End If
            '一覧に表示
            If epsB.ReadResEPS(sFileName) = False Then Exit Sub
            GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Follows the same steps as the DMP01 request but fills body rows 4 and 5 from fixed literals
    ''' instead of the database, so no connection is opened.
    ''' </summary>
    Private Sub DMP02reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sDmp02reqS As String = ""
        Dim sKouhuS As String = ""
        Dim sOneinfoS As String = ""
        Dim sOdrinfoS As String = ""
        Dim sMSG_ As String = ""
        Dim I_ As Integer
        Dim K_ As Integer
        Dim sMainXmlS As String
        Dim sTime As TimeSpan

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDMP02req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDMP02req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDMP02req.dat") = False Then MsgBox("XMLマスターファイルの読み込みに失敗しました。") : Exit Sub
        oqsB.SxlmData = Nothing
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)

        For I_ = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(I_, 0) = ""
        Next

        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '42AAAAAAAAAA
        ' The request identifier differs from the DMP01 one only by its "TAdmp02_" prefix; the
        ' site code and timestamp parts are the same.
        oqsB.SxlmData(2, 0) = "TAdmp02_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")
        sDmp02reqS = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))
        K_ = 0

        '------------------------
        '顧客から電決qrの取り込み
        '------------------------

        oqsB.SxlmData(3, 0) = ""
        sTime = New TimeSpan(1, 2, 45, 15)
        oqsB.SxlmData(4, 0) = "hhhhhhhhhhhh"
        oqsB.SxlmData(5, 0) = "iiiiiiiiiii"
        sOneinfoS = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
        sOdrinfoS = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), sOneinfoS, 0, 1)
        sMainXmlS = oqsB.MakeMainXml(sDmp02reqS & sOdrinfoS)

        Dim enc As System.Text.UTF8Encoding = _
            New System.Text.UTF8Encoding(False)
        '書き込むファイルが既に存在している場合は、上書きする
        My.Computer.FileSystem.WriteAllText( _
            IniB.Sout_folderOQS & "\EPSsiDMP02req_" & _
            Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDMP02reqNo.dat") & _
            ".xml", sMainXmlS, False, enc)
        sMSG_ = "重複投薬等チェック要求(確定前処方箋情報)ファイルを出力しました。"
        MsgBox(sMSG_)

    End Sub

    ''' <summary>
    ''' Same as the DMP02 request with an extra body row 6 and a separate master, counter file and
    ''' identifier prefix.
    ''' </summary>
    Private Sub DMP03reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMP03reqB.Click
        Dim sDmp03reqS As String = ""
        Dim sKouhuS As String = ""
        Dim sOneinfoS As String = ""
        Dim sOdrinfoS As String = ""
        Dim sMSG_ As String = ""
        Dim I_ As Integer
        Dim K_ As Integer
        Dim sMainXmlS As String
        Dim sTime As TimeSpan

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDMP03req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDMP03req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDMP03req.dat") = False Then MsgBox("XMLマスターファイルの読み込みに失敗しました。") : Exit Sub
        oqsB.SxlmData = Nothing
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)

        For I_ = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(I_, 0) = ""
        Next

        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '42AAAAAAAAAA
        oqsB.SxlmData(2, 0) = "TAdmp03_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")
        sDmp03reqS = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))
        K_ = 0

        '------------------------
        '顧客から電決qrの取り込み
        '------------------------

        oqsB.SxlmData(3, 0) = ""
        sTime = New TimeSpan(1, 2, 45, 15)
        oqsB.SxlmData(4, 0) = "jjjjjjjjjjj"
        oqsB.SxlmData(5, 0) = "kkkkkkkkk"
        ' Row 6 exists only in this request type, so the DMP03 master must define at least seven
        ' entries or this assignment falls outside SxlmData.
        oqsB.SxlmData(6, 0) = "OralBrowsingConsent"
        sOneinfoS = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
        sOdrinfoS = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), sOneinfoS, 0, 1)
        sMainXmlS = oqsB.MakeMainXml(sDmp03reqS & sOdrinfoS)

        Dim enc As System.Text.UTF8Encoding = _
            New System.Text.UTF8Encoding(False)
        '書き込むファイルが既に存在している場合は、上書きする
        My.Computer.FileSystem.WriteAllText( _
            IniB.Sout_folderOQS & "\EPSsiDMP03req_" & _
            Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDMP03reqNo.dat") & _
            ".xml", sMainXmlS, False, enc)
        sMSG_ = "重複投薬等チェック要求(確定前調剤結果情報)ファイルを出力しました。"
        MsgBox(sMSG_)

    End Sub

    ''' <summary>
    ''' Looks for DMP02 response files first and searches for DMP03 responses only when no DMP02
    ''' file is found; the result is then shown in the grid.
    ''' </summary>
    Private Sub DMP03resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMP03resB.Click
        Dim sFileName As String = ""
        Dim sFileNm As String
        Dim sDmp03resS() As String
        Dim vFileName As Object

        GridClearEPS()

        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            sDmp03resS = System.IO.Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDMP02res_????????????.xml")
            For Each vFileName In sDmp03resS

                sFileName = vFileName
            Next vFileName

            ' sFileName still holds its initial value here only when the DMP02 pattern matched
            ' nothing, so this is the only case that triggers the second search.
            If My.Computer.FileSystem.FileExists(sFileName) = False Then

                sDmp03resS = System.IO.Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDMP03res_????????????.xml")
                For Each vFileName In sDmp03resS

                    sFileName = vFileName
                Next vFileName
            End If

            ' When neither pattern matched, the handler ends without a message.
            If My.Computer.FileSystem.FileExists(sFileName) = False Then
                Exit Sub
            End If
            '一覧に表示
            If epsB.ReadResEPS(sFileName) = False Then Exit Sub
            GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If

    End Sub

    Private Sub closeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeB.Click
        Close()
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The message, signature and public key come straight from three text boxes, and the
        ' result is written only to the console, so the form itself shows nothing.
        If epsB.VerifyDigitalSignature(msgRT.Text, sigRT.Text, pubRT.Text) Then
            Console.WriteLine("検証成功")
        Else
            Console.WriteLine("検証失敗")
        End If
    End Sub
End Class
