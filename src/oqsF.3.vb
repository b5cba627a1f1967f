' Event handlers on this form that build request XML files from master templates and patient
' records, and read the matching response files. Each request handler first loads its own master
' file through oqsB.ReadXmlMasterXml. It then refills the shared oqsB.SxlmData column slot by slot
' and renders a header with MakeXml(0, …) and a detail part with MakeXml(3 or 4, …). It joins the
' two through XML_Change and MakeMainXml and writes the result to IniB.Sout_folderOQS. Each
' response handler picks a file from IniB.Sin_folderOQS, parses it with oqsB.ReadResOQS into
' oqsB.SlevelData, and shows it with GridSyouOQS. It then copies the file to the backup folder and
' deletes it. The muquc01 response saves a number to a temporary file, which the muquc02 request
' then offers as the default in its prompt.
Option Explicit On
Imports System.IO

Imports System
Imports System.Text
Imports System.Data.OleDb

Partial Public Class oqsF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a single-patient request for the patient named in cust_oqs_nameCO0. The slot numbers
    ''' used below only mean something for the layout of OQSsiimm01req.dat, because SxlmData is
    ''' indexed in step with SxlmMaster.
    ''' </summary>
    Private Sub siimm01reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles siimm01reqB.Click
        Dim i As Integer
        Dim XMLmainA As String = "", XMLdataA As String = ""
        Dim XMLdata2SubA As String = "", XML_ChangeA As String = "", XMLCCA As String = "", XML_outA As String = ""
        Dim MutiStrA As String = ""
        Try
            'マスタ読込 
            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Qualifications\OQSsiimm01req.dat") = False Then
                MsgBox("SinfoDir & \Qualifications\OQSsiquc01req.datファイルが見つかりませんでした。")
                Exit Sub
            End If
            ' This fills oqsB.SxlmMaster, and the handler then sizes SxlmData from it. If the read
            ' fails, the click ends before anything else in shared state is changed here.
            If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Qualifications\OQSsiimm01req.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Sub
            End If

            '----------データをマスタにロード------------
            Erase oqsB.SxlmData
            ' SxlmData gets one column and one row per entry in the master's second dimension.
            ' Erase first drops the values left by whichever handler ran before.
            ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
            '初期化追加 20140412
            For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
                ' Every slot not set below is left holding an empty string rather than Nothing.
                oqsB.SxlmData(i, 0) = ""
            Next
            '共通部分
            oqsB.SxlmData(0, 0) = ""    '資格確認共通ヘッダー
            ' Slot 1 joins PrivateB7.C_ken, a literal "4" and Usefle.NumChoice(PrivateB7.C_code).
            ' The other request handlers build the same value, though not always in the same slot.
            oqsB.SxlmData(1, 0) = PrivateB7.C_ken & "4" & Usefle.NumChoice(PrivateB7.C_code)
            ' The value ends with a timestamp to the second, so two clicks within the same second
            ' produce the same text.
            oqsB.SxlmData(2, 0) = "TAsiimm" & Usefle.NumChoice(PrivateB7.C_code) & Format(Now, "yyyyMMddHHmmss")
            '------------メイン作成-------------------
            XMLmainA = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))
            '------------明細作成-------------------
            Dim rowIndexA As Integer = 0
            ' The connection serves only the one patient lookup below and is closed again once the
            ' detail is built.
            Dim strConnectionA As OleDbConnection = mainB.OpenNewTyouzaiCON()   '追加20161029
            ' The patient is looked up by the combo box's displayed text and today's date as
            ' yyyy/MM/dd, with mode argument 2.
            If DBin_outB.DataCustInOut(strConnectionA, "", cust_oqs_nameCO0.Text, Format(Now, "yyyy/MM/dd"), 2) = True Then
                '患者リストのデータを表示
                oqsB.SxlmData(3, 0) = ""  '資格確認個別指定有効期間
                oqsB.SxlmData(4, 0) = ""   '一括照会管理番号
                ' Slots 8 and 9 both come from SinsuS_bangou, with "_" passed to Usefle.LeftStrS
                ' and Usefle.RightStr.
                oqsB.SxlmData(5, 0) = DBin_outB.ScustS_reference     '個人管理番号
                oqsB.SxlmData(6, 0) = DBin_outB.SinsuS_no     '被保険者番号
                oqsB.SxlmData(7, 0) = DBin_outB.SinsuS_kigou  '被保険者記号
                oqsB.SxlmData(8, 0) = Usefle.LeftStrS(DBin_outB.SinsuS_bangou, "_") '保険者番号
                oqsB.SxlmData(9, 0) = Usefle.RightStr(DBin_outB.SinsuS_bangou, "_") '被保険者枝番
                ' Rendering starts at slot 3, so header slots 0–2 are not repeated in the detail.
                ' If the lookup failed, XMLdataA stays "" and the file below is still written,
                ' with the failure listed in the message.
                XMLdataA = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
            Else
                'データ読込間違いは、未処理として作成して後で削除
                MutiStrA = MutiStrA & cust_oqs_nameCO0.Text & "様のデータ読み込みに失敗しました" & vbCrLf
            End If
            mainB.CloseNewTyouzaiCON(strConnectionA)
            ''-------------------接続解除ここまで
            '''-----------メインがXMLの場合、追記する場合---------------------------------------------------------------------------
            XML_ChangeA = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), XMLdataA, 0, 1)
            '''----------------------メインが0又はXMLの場合、----------------------------
            XML_outA = oqsB.MakeMainXml(XMLmainA & XML_ChangeA)
            '------------XMLファイル出力------------------------
            Dim sjisEnc As Encoding = New UTF8Encoding(False)
            ' The output name is "OQSsiimm01req_", then today's date as eight digits, then
            ' whatever ContinueNoOQS returns for its counter file, then ".xml".
            ' UTF8Encoding(False) writes no byte-order mark, and append False overwrites any file
            ' of the same name.
            My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\OQSsiimm01req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("OQSsiimm01reqNo.dat") & ".xml", XML_outA, False, sjisEnc)
            '-------------終了伝言-----------------
            If Len(MutiStrA) > 0 Then
                ' Any per-patient failures are listed after a blank line, below the success line.
                MutiStrA = "照会番号登録要求ファイルを出力しました。" & vbCrLf & vbCrLf & MutiStrA
            Else
                MutiStrA = "照会番号登録要求ファイルを出力しました。"
            End If
            MsgBox(MutiStrA)

            '----------------ここまでも書き換えフェーズ--------------------------
        Catch ex As Exception
            ' Every exception, whether from file I/O, the database or XML building, ends the click
            ' here with its full text. Nothing done before the exception is rolled back.
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
        End Try
    End Sub

#Region " 照会番号登録要求 "

    ''' <summary>
    ''' Reads one single-patient response from the input folder, shows it in the grid, then moves it
    ''' into the backup folder.
    ''' </summary>
    Private Sub siimm01resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles siimm01resB.Click
        Dim inFName As String = ""
        Try
            'マスタ読込 
            '------------------------読込フォルダ存在確認------------------------
            If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = False Then
                MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
                Exit Sub
            End If
            '------------------------読込フォルダのファイル確認------------------------
            Dim iDATAA() As String
            ' The pattern uses twelve ? wildcards after the underscore, so only names of that
            ' shape are picked up.
            iDATAA = System.IO.Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "OQSsiimm01res_????????????.xml")
            ' Only the last entry returned survives the loop. With several matching files, which
            ' one is processed depends on the order the file system returns them in.
            For Each iDSTRA As String In iDATAA
                inFName = iDSTRA
            Next
            '------------------------ファイル有---------------------------------------
            If My.Computer.FileSystem.FileExists(inFName) = False Then
                ' When nothing matched, inFName is still "" and the click ends without a message,
                ' unlike the other response handlers.
                Exit Sub
            End If
            '----------------OQSresXmlを取得-----------------------
            If oqsB.ReadResOQS(inFName) = False Then Exit Sub
            ' 個別請求の応答を表示.-----------------------
            GridSyouOQS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0), 0)
            'バックアップへ移動する-----20140725    savefldrへの保存に変更20140806
            My.Computer.FileSystem.CopyFile(inFName, mainB.SinfoDir & "\OQSbackup\" & Format(Now, "yyyyMM") & Usefle.RightStr(inFName, IniB.Sin_folderOQS), True)
            ' The file is deleted only after the copy succeeds. If the copy throws, the response
            ' stays in the input folder for another attempt. The backup name starts with the
            ' current year and month, so copies from different months do not clash.
            My.Computer.FileSystem.DeleteFile(inFName)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
        End Try

    End Sub

#End Region ''0000003122

#Region " 資格確認一括照会要求 "

    ''' <summary>
    ''' Builds one batch request covering every entry in qualLI, with one detail fragment per
    ''' patient that loads successfully.
    ''' </summary>
    Private Sub muquc01reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muquc01reqB.Click
        Dim i, ii As Integer
        Dim XMLmainA As String = "", XMLdataA As String = "", XMLmemoA As String = ""
        Dim XMLdataSubA As String = "", XML_ChangeA As String = "", XMLCCA As String = "", XML_outA As String = "", setReasonA As String = ""
        Dim muquc01C() As String = {""}
        Dim EfilVarA As String = "", myPathA As String = "", MutiStrA As String = ""
        Dim cmuStrA As String = ""
        Try
            'マスタ読込 
            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Qualifications\OQSmuquc01req.dat") = False Then
                ' This template puts the date in slot 1 and moves the facility value to slot 2, so
                ' slot numbers here do not line up with the other handlers.
                MsgBox("\Qualifications\OQSsiquc01req.datファイルが見つかりませんでした。")
                Exit Sub
            End If
            If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Qualifications\OQSmuquc01req.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Sub
            End If
            '----------データをマスタにロード------------
            Erase oqsB.SxlmData
            ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
            '共通部分
            oqsB.SxlmData(0, 0) = ""                                             '資格確認共通ヘッダー
            oqsB.SxlmData(1, 0) = Format(Now, "yyyyMMdd")
            oqsB.SxlmData(2, 0) = PrivateB7.C_ken & "4" & Usefle.NumChoice(PrivateB7.C_code)
            oqsB.SxlmData(3, 0) = "TAmuquc" & Usefle.NumChoice(PrivateB7.C_code) & Format(Now, "yyyyMMddHHmmss")
            ' Slots from 4 up are blanked before the header is rendered, so only slots 1–3 carry
            ' data into it.
            For i = 4 To oqsB.SxlmMaster.GetUpperBound(1)
                oqsB.SxlmData(i, 0) = ""
            Next
            '------------メイン作成-------------------
            XMLmainA = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))
            '------------明細作成-------------------
            For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
                ' Every slot is cleared again after the header. Slots above 15 are never set in
                ' the loop, so they stay "" for every patient fragment.
                oqsB.SxlmData(i, 0) = ""
            Next
            ' rowIndexA counts successful patients only, which keeps muquc01C free of gaps left by
            ' failed lookups.
            Dim rowIndexA As Integer = 0
            Dim strConnectionA As OleDbConnection = mainB.OpenNewTyouzaiCON()   '追加20161029
            ' The inner Try/Finally closes the connection even if a patient row throws. The
            ' exception then still reaches the outer Catch, and no file is written.
            Try
            For ii = 0 To qualLI.Items.Count - 1
                '患者リストのデータを表示
                If DBin_outB.DataCustInOut(strConnectionA, "", CStr(qualLI.Items(ii)), Format(Now, "yyyy/MM/dd"), 2) = True Then
                    ' The array grows to exactly rowIndexA + 1 elements. The first success reuses
                    ' the single element the array was declared with.
                    ReDim Preserve muquc01C(rowIndexA)   '追加20160110
                    oqsB.SxlmData(4, 0) = ""  '資格確認個別指定有効期間
                    oqsB.SxlmData(5, 0) = ""  '一括照会番号
                    oqsB.SxlmData(6, 0) = DBin_outB.SinsuS_no     '被保険者番号
                    oqsB.SxlmData(7, 0) = DBin_outB.SinsuS_kigou  '被保険者記号
                    oqsB.SxlmData(8, 0) = Usefle.LeftStrS(DBin_outB.SinsuS_bangou, "_") '保険者番号
                    oqsB.SxlmData(9, 0) = Usefle.RightStr(DBin_outB.SinsuS_bangou, "_") '被保険者枝番

                    ' CDate throws on a birth value it cannot parse, and that ends the whole click
                    ' rather than just skipping this patient.
                    oqsB.SxlmData(10, 0) = Format(CDate(DBin_outB.ScustS_birth), "yyyyMMdd")   '被保険者 - 個人 - 生年月日
                    oqsB.SxlmData(11, 0) = ""    '被保険者 - 個人 - 氏名
                    ' Substring(3, 2) and Substring(5, 3) need ScustS_quali to be at least 8
                    ' characters long. For a 10-character value they take characters 3–4 and 5–7.
                    ' A shorter value throws and ends the click.
                    oqsB.SxlmData(12, 0) = oqsB.AcquGyoumOQS(oqsB.Soqs11_code, DBin_outB.ScustS_quali.Substring(3, 2))   'XMLコード変換にて"資格取得 - 資格取得年月日"をYYYMMDDへ変換
                    oqsB.SxlmData(13, 0) = oqsB.AcquGyoumOQS(oqsB.Soqs12_code, DBin_outB.ScustS_quali.Substring(5, 3))   'XMLコード変換にて"資格取得 - 資格喪失年月日"をYYYMMDDへ変換
                    ' Unlike the header in slot 3, this value is built from the digits chosen from
                    ' the patient's ScustS_tel rather than from C_code.
                    oqsB.SxlmData(14, 0) = "TAmuquc" & Usefle.NumChoice(DBin_outB.ScustS_tel) & Format(Now, "yyyyMMddHHmmss")
                    oqsB.SxlmData(15, 0) = "2"
                    ' Slots 4 onward are rendered for each patient. Slots 4–15 are overwritten on
                    ' every pass, so no patient's values carry over into the next fragment.
                    muquc01C(rowIndexA) = oqsB.MakeXml(4, oqsB.SxlmMaster.GetUpperBound(1))
                    rowIndexA += 1
                Else
                    'データ読込間違いは、未処理として作成して後で削除
                    MutiStrA = MutiStrA & CStr(qualLI.Items(ii)) & "様のデータ読み込みに失敗しました" & vbCrLf
                End If
            Next
            Finally
            mainB.CloseNewTyouzaiCON(strConnectionA)
            End Try
            ''-------------------接続解除ここまで
            Dim CSVdatasA As New System.Text.StringBuilder
            ' The fragments are joined with no separator. If no patient succeeded, the one empty
            ' element makes setReasonA "".
            For i = 0 To muquc01C.GetUpperBound(0)
                CSVdatasA.Append(muquc01C(i))
            Next
            setReasonA = CSVdatasA.ToString
            '-----------メインがXML以外の場合、XML化する場合-------------
            If InStr(setReasonA, "<MessageBody>") < 1 Then
                XML_ChangeA = oqsB.XML_Change(oqsB.SxlmMaster(9, 4), setReasonA, 0, 1)
            Else
                XML_ChangeA = setReasonA
            End If
            '-----------------ﾒｯｾｰｼﾞﾎﾞﾃﾞｨ出力--------------------
            XML_outA = oqsB.MakeMainXml(XMLmainA & XML_ChangeA)
            '------------XMLファイル出力------------------------
            Dim sjisEnc As Encoding = New UTF8Encoding(False)
            ' Same naming scheme as the other requests, but with its own counter file, so the
            ' sequence numbers of each request type advance independently.
            My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\OQSmuquc01req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("OQSmuquc01reqNo.dat") & ".xml", XML_outA, False, sjisEnc)
            '-------------終了伝言-----------------
            If Len(MutiStrA) > 0 Then
                MutiStrA = "資格確認一括照会要求ファイルを出力しました。" & vbCrLf & vbCrLf & MutiStrA
            Else
                MutiStrA = "資格確認一括照会要求ファイルを出力しました。"
            End If
            MsgBox(MutiStrA)

            '----------------ここまでも書き換えフェーズ--------------------------

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
        End Try


    End Sub
    ''' <summary>
    ''' Reads a batch response, shows it, keeps one value from it for the download request, then
    ''' moves the file into the backup folder.
    ''' </summary>
    Private Sub muquc01resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muquc01resB.Click
        Dim inFName As String = ""
        Try
            'マスタ読込 
            '------------------------読込フォルダ存在確認------------------------
            If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = False Then
                MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
                Exit Sub
            End If
            '------------------------読込フォルダのファイル確認------------------------
            Dim iDATAA() As String
            ' The "*" pattern accepts any suffix. When several files match, the last one the file
            ' system returns is processed.
            iDATAA = System.IO.Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "OQSmuquc01res_*.xml")
            For Each iDSTRA As String In iDATAA
                inFName = iDSTRA
            Next
            '------------------------ファイル無---------------------------------------
            If My.Computer.FileSystem.FileExists(inFName) = False Then
                ' With no match, inFName is "", so the message shows only the fixed text.
                MsgBox(inFName & "ファイルが見つかりませんでした。")
                Exit Sub
            End If
            '----------------OQSresXmlを取得-----------------------
            If oqsB.ReadResOQS(inFName) = False Then Exit Sub
            ' 個別請求の応答を表示.-----------------------
            GridSyouOQS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0), 0)
            'バックアップへ移動する-----20140725    savefldrへの保存に変更20140806
            My.Computer.FileSystem.WriteAllText(mainB.SinfoDir & "\TaData\Temporary\muquc01No.dat", oqsB.SlevelData(6, 0), False, System.Text.Encoding.GetEncoding("shift_jis"))
            ' By this point SlevelData(6, 0) has already been written to muquc01No.dat in
            ' Shift_JIS, replacing any earlier content. muquc02reqB_Click reads that file to
            ' prefill its prompt, so the number is saved before the copy and delete, which may
            ' throw.
            My.Computer.FileSystem.CopyFile(inFName, mainB.SinfoDir & "\OQSbackup\" & Format(Now, "yyyyMM") & Usefle.RightStr(inFName, IniB.Sin_folderOQS), True)
            My.Computer.FileSystem.DeleteFile(inFName)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
        End Try
    End Sub
#End Region ''0000003121

#Region " 資格確認一括照会ダウンロード要求 "
    ''' <summary>
    ''' Builds a download request for one accepted batch, using the number the user confirms in a
    ''' prompt.
    ''' </summary>
    Private Sub muquc02reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muquc02reqB.Click
        Dim i, ii As Integer
        Dim XMLmainA As String = "", XMLdataA As String = "", XMLmemoA As String = ""
        Dim XMLdata2SubA As String = "", XML_ChangeA As String = "", XMLCCA As String = "", XML_outA As String = ""
        Dim MutiStrA As String = ""
        Try
            'マスタ読込 
            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Qualifications\OQSmuquc02req.dat") = False Then
                MsgBox("SinfoDir & \Qualifications\OQSmuquc02req.datファイルが見つかりませんでした。")
                Exit Sub
            End If
            If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Qualifications\OQSmuquc02req.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Sub
            End If

            '----------データをマスタにロード------------
            Erase oqsB.SxlmData
            ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
            '初期化追加 20140412
            For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
                oqsB.SxlmData(i, 0) = ""
            Next
            '共通部分
            oqsB.SxlmData(0, 0) = ""    '資格確認共通ヘッダー
            ' Only slot 1 is set before the header is rendered, so slots 2 and 3 are still "" when
            ' it is built.
            oqsB.SxlmData(1, 0) = PrivateB7.C_ken & "4" & Usefle.NumChoice(PrivateB7.C_code)
            '------------メイン作成-------------------
            XMLmainA = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))
            '------------明細作成-------------------
            Dim rowIndexA As Integer = 0

            oqsB.SxlmData(2, 0) = ""   '個人管理番号
            Dim inputA As String = ""
            ' This throws, and the click ends in the Catch, if muquc01No.dat does not exist yet.
            ' That is the case until a muquc01 response has been processed.
            Dim lineA As String() = System.IO.File.ReadAllLines(mainB.SinfoDir & "\TaData\Temporary\muquc01No.dat", System.Text.Encoding.GetEncoding("shift_jis"))
            ' inputA is declared outside the loop, so it keeps a value after it. That value is the
            ' first line containing "_", or the last line if none does, or "" for an empty file.
            ' For example, lines "A", "B_1", "C" give "B_1".
            For Each inputA In lineA
                If InStr(inputA, "_") > 0 Then Exit For
            Next
            ' The prompt is prefilled with the saved number. An empty answer or Cancel ends the
            ' click; any other answer goes into slot 3 as it is.
            oqsB.SxlmData(3, 0) = InputBox("受付番号を入力してください。", "受付番号", inputA)    '追加20160108
            If oqsB.SxlmData(3, 0) = "" Then Exit Sub
            ' Only slots 3 onward form the detail, and here only slot 3 carries a value.
            XMLdataA = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
            ''-------------------接続解除ここまで
            '''-----------メインがXMLの場合、追記する場合---------------------------------------------------------------------------
            XML_ChangeA = oqsB.XML_Change(oqsB.SxlmMaster(9, 2), XMLdataA, 0, 1)
            '''----------------------メインが0又はXMLの場合、----------------------------
            XML_outA = oqsB.MakeMainXml(XMLmainA & XML_ChangeA)
            '------------XMLファイル出力------------------------
            Dim sjisEnc As Encoding = New UTF8Encoding(False)
            My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\OQSmuquc02req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("OQSmuquc02reqNo.dat") & ".xml", XML_outA, False, sjisEnc)
            '-------------終了伝言-----------------
            If Len(MutiStrA) > 0 Then
                ' MutiStrA is never added to in this handler, so the message is always the plain
                ' success line.
                MutiStrA = "資格確認一括照会ダウンロード要求ファイルを出力しました。" & vbCrLf & vbCrLf & MutiStrA
            Else
                MutiStrA = "資格確認一括照会ダウンロード要求ファイルを出力しました。"
            End If
            MsgBox(MutiStrA)

            '----------------ここまでも書き換えフェーズ--------------------------
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Reads a batch download response, shows it in both the single and the multi-row grids, then
    ''' moves the file into the backup folder.
    ''' </summary>
    Private Sub muquc02resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muquc02resB.Click
        Dim inFName As String = ""
        Try
            'マスタ読込
            '------------------------読込フォルダ存在確認------------------------
            If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = False Then
                MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
                Exit Sub
            End If
            '------------------------読込フォルダのファイル確認------------------------
            Dim iDATAA() As String
            iDATAA = System.IO.Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "OQSmuquc02res_*.xml")
            For Each iDSTRA As String In iDATAA
                inFName = iDSTRA
            Next
            '------------------------ファイル無---------------------------------------
            If My.Computer.FileSystem.FileExists(inFName) = False Then
                MsgBox(inFName & "ファイルが見つかりませんでした。")
                Exit Sub
            End If
            '----------------OQSresXmlを取得-----------------------
            If oqsB.ReadResOQS(inFName) = False Then
                ' A response that fails to parse is deleted here without a backup copy. The other
                ' response handlers leave such a file in place.
                My.Computer.FileSystem.DeleteFile(inFName)
                Exit Sub
            End If
            ' 個別請求の応答を表示.-----------------------
            GridSyouOQS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0), 0)
            ' The multi-row panel is brought to the front before it is filled, so the batch
            ' results are the view left visible.
            multiPA.BringToFront()  '複数表示
            Dim strConnectionA As OleDbConnection = mainB.OpenNewTyouzaiCON()
            ' The connection is opened only for MultiGridOQS. If that call throws, the copy and
            ' delete below are skipped and the response stays in the input folder.
            MultiGridOQS(strConnectionA)  '複数表示
            mainB.CloseNewTyouzaiCON(strConnectionA)
            'バックアップへ移動する-----20140725    savefldrへの保存に変更20140806
            My.Computer.FileSystem.CopyFile(inFName, mainB.SinfoDir & "\OQSbackup\" & Format(Now, "yyyyMM") & Usefle.RightStr(inFName, IniB.Sin_folderOQS), True)
            ' As in the other response handlers, the delete follows a successful copy, so the file
            ' is never removed without a backup.
            My.Computer.FileSystem.DeleteFile(inFName)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
        End Try
    End Sub

#End Region ''0000003126
#Region " 一括照会番号登録要求 "

    ''' <summary>
    ''' Builds one batch request from every entry in qualLI, with one detail fragment rendered from
    ''' slot 3 for each patient that loads successfully.
    ''' </summary>
    Private Sub muimm01reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muimm01reqB.Click
        Dim i, ii As Integer
        Dim XMLmainA As String = "", XMLdataA As String = ""
        Dim XMLdataSubA As String = "", XML_ChangeA As String = "", XMLCCA As String = "", XML_outA As String = ""
        Dim MutiStrA As String = ""
        Dim receS As String = "", EfilVarA As String = "", myPathA As String = "", cmuStrA As String = ""
        Dim muimm_dataC() As String = {""}
        Try
            'マスタ読込 
            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Qualifications\OQSmuimm01req.dat") = False Then
                MsgBox("SinfoDir & \Qualifications\OQSmuimm01req.datファイルが見つかりませんでした。")
                Exit Sub
            End If
            If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Qualifications\OQSmuimm01req.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Sub
            End If
            '----------データをマスタにロード------------
            Erase oqsB.SxlmData
            ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
            '初期化追加 20140412
            For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
                oqsB.SxlmData(i, 0) = ""
            Next
            '共通部分
            oqsB.SxlmData(0, 0) = ""    '資格確認共通ヘッダー
            oqsB.SxlmData(1, 0) = PrivateB7.C_ken & "4" & Usefle.NumChoice(PrivateB7.C_code)
            ' The "TAmuimm" prefix plus the C_code digits and a timestamp mark this batch. Two
            ' clicks within one second produce the same value.
            oqsB.SxlmData(2, 0) = "TAmuimm" & Usefle.NumChoice(PrivateB7.C_code) & Format(Now, "yyyyMMddHHmmss")
            '------------メイン作成-------------------
            XMLmainA = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))
            '------------明細作成-------------------
            Dim rowIndexA As Integer = 0
            ' The single connection is reused for every lookup in the loop below.
            Dim strConnectionA As OleDbConnection = mainB.OpenNewTyouzaiCON()   '追加20161029
            For ii = 0 To qualLI.Items.Count - 1
                '患者リストのデータを表示
                If DBin_outB.DataCustInOut(strConnectionA, "", CStr(qualLI.Items(ii)), Format(Now, "yyyy/MM/dd"), 2) = True Then
                    ' The array is grown only on success, so failed patients leave no empty
                    ' fragment between good ones.
                    ReDim Preserve muimm_dataC(rowIndexA)   '追加20170629
                    oqsB.SxlmData(3, 0) = ""  '資格確認個別指定有効期間
                    ' Slot 4 is cleared on every pass, so it holds "" in every fragment.
                    oqsB.SxlmData(4, 0) = ""
                    oqsB.SxlmData(5, 0) = DBin_outB.ScustS_reference     '個人管理番号
                    oqsB.SxlmData(6, 0) = DBin_outB.SinsuS_no     '被保険者番号
                    oqsB.SxlmData(7, 0) = DBin_outB.SinsuS_kigou  '被保険者記号
                    oqsB.SxlmData(8, 0) = Usefle.LeftStrS(DBin_outB.SinsuS_bangou, "_") '保険者番号
                    oqsB.SxlmData(9, 0) = Usefle.RightStr(DBin_outB.SinsuS_bangou, "_") '被保険者枝番
                    '―---------------------↑ｶｽﾀﾑの処理⇒ｺﾋﾟﾍﾟ-----------------------
                    muimm_dataC(rowIndexA) = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
                    ' Slots 3–9 are rewritten on every pass, so each fragment carries only its own
                    ' patient's values.
                    rowIndexA += 1
                Else
                    'データ読込間違いは、未処理として作成して後で削除
                    MutiStrA = MutiStrA & CStr(qualLI.Items(ii)) & "様のデータ読み込みに失敗しました" & vbCrLf
                End If
            Next
            ' The connection is closed once, after the whole list has been processed.
            mainB.CloseNewTyouzaiCON(strConnectionA)
            ''-------------------接続解除ここまで
            Dim CSVdatasA As New System.Text.StringBuilder
            ' The fragments are concatenated without a separator. With no successful patient the
            ' result is "".
            For i = 0 To muimm_dataC.GetUpperBound(0)
                CSVdatasA.Append(muimm_dataC(i))
            Next
            receS = CSVdatasA.ToString
            ' Unlike muquc01reqB_Click, the text is always wrapped here, even when it is empty or
            ' already contains a message body.
            XML_ChangeA = oqsB.XML_Change(oqsB.SxlmMaster(9, 4), receS, 0, 1)
            '-----------------ﾒｯｾｰｼﾞﾎﾞﾃﾞｨ出力--------------------
            XML_outA = oqsB.MakeMainXml(XMLmainA & XML_ChangeA)
            '------------XMLファイル出力------------------------
            Dim sjisEnc As Encoding = New UTF8Encoding(False)
            ' Uses its own counter file, OQSmuimm01reqNo.dat, so this request type keeps its own
            ' sequence.
            My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\OQSmuimm01req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("OQSmuimm01reqNo.dat") & ".xml", XML_outA, False, sjisEnc)
            '-------------終了伝言-----------------
            If Len(MutiStrA) > 0 Then
                ' Names that failed to load are listed below the success line so the user can
                ' retry them.
                MutiStrA = "照会番号一括登録要求ファイルを出力しました。" & vbCrLf & vbCrLf & MutiStrA
            Else
                MutiStrA = "照会番号一括登録要求ファイルを出力しました。"
            End If
            MsgBox(MutiStrA)

            '----------------ここまでも書き換えフェーズ--------------------------

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Reads a batch response for this request type, shows it in the grid, then moves the file into
    ''' the backup folder.
    ''' </summary>
    Private Sub muimm01resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muimm01resB.Click
        Dim inFName As String = ""
        Try
            'マスタ読込 
            '------------------------読込フォルダ存在確認------------------------
            If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = False Then
                MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
                Exit Sub
            End If
            '------------------------読込フォルダのファイル確認------------------------
            Dim iDATAA() As String
            ' The pattern uses twelve ? wildcards after the underscore. The last match the file
            ' system returns is the one processed.
            iDATAA = System.IO.Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "OQSmuimm01res_????????????.xml")
            For Each iDSTRA As String In iDATAA
                inFName = iDSTRA
            Next
            '------------------------ファイル無---------------------------------------
            If My.Computer.FileSystem.FileExists(inFName) = False Then
                ' With no match, inFName is "", so the message shows only the fixed text.
                MsgBox(inFName & "ファイルが見つかりませんでした。")
                Exit Sub
            End If
            '----------------OQSresXmlを取得-----------------------
            If oqsB.ReadResOQS(inFName) = False Then Exit Sub
            ' 個別請求の応答を表示.-----------------------
            GridSyouOQS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0), 0)
            'バックアップへ移動する-----20140725    savefldrへの保存に変更20140806
            My.Computer.FileSystem.CopyFile(inFName, mainB.SinfoDir & "\OQSbackup\" & Format(Now, "yyyyMM") & Usefle.RightStr(inFName, IniB.Sin_folderOQS), True)
            ' The delete runs only after a successful copy. A failed parse exits earlier and
            ' leaves the file in the input folder.
            My.Computer.FileSystem.DeleteFile(inFName)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
        End Try
    End Sub
#End Region ''0000003125


End Class
