' Builds request XML files for an electronic prescription exchange and reads back the matching
' response files, passing data through form-level arrays shared by every handler. Each request
' handler loads a master definition from a .dat file under mainB.SinfoDir into SxlmMaster, sizes
' SxlmData to match it, and fills header rows 0–2 and body rows from 3 upward. It then joins the
' header and body XML, wraps them with MakeMainXml and writes the result into IniB.Sout_folderOQS.
' Each response handler clears the grid, takes the last matching file in IniB.Sin_folderOQS,
' parses it with ReadResEPS into SlevelData and shows it with GridSyouEPS. The master must be read
' before SxlmData is sized, because its upper bound drives both the array and every MakeXml call.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Partial Public Class epsF
    Inherits System.Windows.Forms.Form

#Region "その他の請求"
    ''' <summary>
    ''' Unlike the other request handlers, this one fills the insurance rows from the selected
    ''' customer's stored record. If that lookup fails, no file is written and only the failure
    ''' message is shown.
    ''' </summary>
    Private Sub PIR07reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR07reqB.Click
        Dim ketu As Integer
        Dim d2 As Integer
        Dim data1 As String = "" : Dim data2 As String = ""
        Dim data3 As String = "" : Dim data4 As String = ""
        Dim button_RESULT As String = ""

        data2 = ""
        data4 = ""

        ' Checking for the file first gives a missing definition its own message, separate from a
        ' read failure in ReadXmlMasterXml.
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiPIR07req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiPIR07req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        If ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiPIR07req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        SxlmData = Nothing
        ' SxlmData gets one row per entry in the master's second dimension and a single column 0.
        ' If GetUpperBound(1) is 9, the rows are 0..9. Rows up to 9 are assigned below, so a
        ' smaller master makes those assignments throw.
        ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
        '各データの初期化
        For ketu = 0 To SxlmMaster.GetUpperBound(1)
            ' Every row is set to an empty string so that rows the code below leaves unset reach
            ' MakeXml as "" and not Nothing.
            SxlmData(ketu, 0) = ""
        Next ketu

        'ヘッダーデータの設定
        SxlmData(0, 0) = "" '機能番号
        ' Partner code is C_ken, a literal "4", then NumChoice(C_code), joined as strings.
        SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '処理相手コード
        ' The inquiry number ends in a timestamp to the second. Two requests of the same type made
        ' in the same second therefore carry the same number.
        SxlmData(2, 0) = "TApir07_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss") '電文問い合わせ番号
        ' The header XML is built from index 0 while rows 3 onward are still empty strings. The
        ' body values are written into the same array only afterwards.
        data4 = MakeXml(0, SxlmMaster.GetUpperBound(1))
        d2 = 0


        Dim OLE_CON As OleDbConnection

        ' This connection is opened for the lookup below and closed after the If, whichever branch
        ' runs.
        OLE_CON = OpenNewTyouzaiCON()

        '該当データの存在チェック
        If DBin_outB.DataCustInOut(OLE_CON, "", cust_eps_nameCO0.Text, Format(Now, "yyyy/MM/dd"), 2) = True Then
            SxlmData(3, 0) = "" '資格確認ID
            '資格確認情報レスポンスより
            SxlmData(4, 0) = DBin_outB.SinsuS_no '保険者番号

            SxlmData(5, 0) = DBin_outB.SinsuS_kigou '被保険者証の記号
            ' SinsuS_bangou is split on "_": the part to the left goes into the number row and the
            ' part to the right goes into the branch row.
            SxlmData(6, 0) = Usefle.LeftStrS(DBin_outB.SinsuS_bangou, "_") '被保険者証の番号


            SxlmData(7, 0) = Usefle.RightStr(DBin_outB.SinsuS_bangou, "_") '枝番

            SxlmData(8, 0) = "aaaa" 'EPC消去フラグ
            ' The prescription count is sent as the text "0".
            SxlmData(9, 0) = "0" '処方情報の数
            ' The body XML starts at index 3. XML_Change then applies it against the master entry
            ' at (9, 3) before it is appended to the header.
            data2 = MakeXml(3, SxlmMaster.GetUpperBound(1))
            data1 = XML_Change(SxlmMaster(9, 3), data2, 0, 1)

            ' The header must come before the body in the concatenation that MakeMainXml wraps.
            data3 = MakeMainXml(data4 & data1)

            ' Passing False to UTF8Encoding writes the file without a byte order mark.
            Dim enc As Encoding = New UTF8Encoding(False)

            ' The file name is prefix, today's date as yyyyMMdd, then the value from
            ' ContinueNoOQS. Append is False, so an existing file with the same name is
            ' overwritten. The response patterns expect twelve characters after the underscore.
            My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiPIR07req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("EPSsiPIR07reqNo.dat") & ".xml", data3, False, enc)
            button_RESULT = "処方箋受付要求ファイルを出力しました。"
        Else
            ' button_RESULT is still empty here, so the message is just the customer name followed
            ' by the failure text.
            button_RESULT = button_RESULT & cust_eps_nameCO0.Text & "様のデータ読み込みに失敗しました" & vbCrLf
        End If

        CloseNewTyouzaiCON(OLE_CON)

        MsgBox(button_RESULT)

    End Sub
    ''' <summary>
    ''' Reads the newest PIR07 response, or a PIR08 response if none exists, into the grid.
    ''' SprescriptData is cleared first so that data left over from an earlier response cannot
    ''' trigger PrescriptXML below.
    ''' </summary>
    Private Sub PIR07resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR07resB.Click
        Dim DataName As String = ""    'データファイル名

        If SprescriptData IsNot Nothing Then
            SprescriptData = Nothing
        End If

        GridClearEPS()
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then        '確認ファイル検索
            ' The ? wildcards require exactly twelve characters. The loop keeps only the last
            ' entry returned. With no match, DataName stays "", and FileExists("") is False.
            Dim sry1 As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiPIR07res_????????????.xml")
            Dim info1 As String
            For Each info1 In sry1
                DataName = info1 '資格確認レスポンスデータセット
            Next

            ' When there is no PIR07 response, a PIR08 response in the same folder is used
            ' instead.
            If My.Computer.FileSystem.FileExists(DataName) = False Then        '資格確認レスポンスなし
                Dim sry3 As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiPIR08res_????????????.xml")
                Dim info3 As String
                For Each info3 In sry3
                    DataName = info3 '資格確認取消応答
                Next
            End If

            ' With neither file present the handler exits silently, leaving the grid already
            ' cleared.
            If My.Computer.FileSystem.FileExists(DataName) = False Then        '資格確認取消応答なし
                Exit Sub
            End If

            ' ReadResEPS fills SlevelData, and possibly SprescriptData, from the chosen file. On
            ' False the grid stays empty.
            If ReadResEPS(DataName) = False Then
                Exit Sub
            End If

            ' The upper bound of dimension 1 is passed first and dimension 0 second.
            GridSyouEPS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0))


            ' PrescriptXML runs only when the parse produced prescription data. It is given
            ' "EPSsiPIR07res" even when the file read was a PIR08 response.
            If SprescriptData IsNot Nothing Then
                PrescriptXML("EPSsiPIR07res")
            End If

        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Writes a PIR09 request with no database lookup. Body row 4 is a fixed literal, and the rest
    ''' of the sequence matches the PIR07 request.
    ''' </summary>
    Private Sub PIR09reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR09reqB.Click
        Dim ketu As Integer
        Dim d2 As Integer
        Dim data1 As String = "" : Dim data2 As String = ""
        Dim data3 As String = "" : Dim data4 As String = ""
        Dim button_RESULT As String = ""

        data2 = ""
        data4 = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiPIR09req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiPIR09req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        If ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiPIR09req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        SxlmData = Nothing
        ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
        '各データの初期化
        For ketu = 0 To SxlmMaster.GetUpperBound(1)
            SxlmData(ketu, 0) = ""
        Next ketu

        'ヘッダーデータの設定
        SxlmData(0, 0) = "" '機能番号
        SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '処理相手コード
        SxlmData(2, 0) = "TApir09_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss") '電文問い合わせ番号
        data4 = MakeXml(0, SxlmMaster.GetUpperBound(1))
        d2 = 0

        SxlmData(3, 0) = "" '資格確認ID
        SxlmData(4, 0) = "bbbbbbbbbbbb"
        data2 = MakeXml(3, SxlmMaster.GetUpperBound(1))
        data1 = XML_Change(SxlmMaster(9, 3), data2, 0, 1)

        data3 = MakeMainXml(data4 & data1)

        Dim enc As Encoding = New UTF8Encoding(False)

        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiPIR09req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("EPSsiPIR09reqNo.dat") & ".xml", data3, False, enc)
        button_RESULT = "処方箋受付取消要求ファイルを出力しました。"

        MsgBox(button_RESULT)

    End Sub
    ''' <summary>
    ''' Shows the last PIR09 response in the grid. Unlike the PIR07 handler, it neither resets
    ''' SprescriptData nor calls PrescriptXML.
    ''' </summary>
    Private Sub PIR09resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR09resB.Click
        Dim DataName As String = ""    'データファイル名

        GridClearEPS()
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then        '確認ファイル検索
            ' Only the last matching entry is kept. No match leaves DataName empty, and the check
            ' below then exits.
            Dim sry1 As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiPIR09res_????????????.xml")
            Dim info1 As String
            For Each info1 In sry1
                DataName = info1 '資格確認レスポンスデータセット
            Next

            If My.Computer.FileSystem.FileExists(DataName) = False Then        '資格確認レスポンスなし
                Exit Sub
            End If

            If ReadResEPS(DataName) = False Then
                Exit Sub
            End If

            GridSyouEPS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0))
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Writes a PIR10 request whose body rows 4 and 5 hold fixed literals. Rows 6 onward keep the
    ''' empty strings set above.
    ''' </summary>
    Private Sub PIR10reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR10reqB.Click
        Dim ketu As Integer
        Dim d2 As Integer
        Dim data1 As String = "" : Dim data2 As String = ""
        Dim data3 As String = "" : Dim data4 As String = ""
        Dim button_RESULT As String = ""

        data2 = ""
        data4 = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiPIR10req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiPIR10req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        If ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiPIR10req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        SxlmData = Nothing
        ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
        '各データの初期化
        For ketu = 0 To SxlmMaster.GetUpperBound(1)
            SxlmData(ketu, 0) = ""
        Next ketu

        'ヘッダーデータの設定
        SxlmData(0, 0) = "" '機能番号
        SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '処理相手コード
        SxlmData(2, 0) = "TApir10_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss") '電文問い合わせ番号
        data4 = MakeXml(0, SxlmMaster.GetUpperBound(1))
        d2 = 0

        SxlmData(3, 0) = "" '資格確認ID
        SxlmData(4, 0) = "cccccccccccccc"
        ' Row 5 holds a literal string, not a value taken from the form.
        SxlmData(5, 0) = "CancelReason"

        data2 = MakeXml(3, SxlmMaster.GetUpperBound(1))
        data1 = XML_Change(SxlmMaster(9, 3), data2, 0, 1)

        data3 = MakeMainXml(data4 & data1)

        Dim enc As Encoding = New UTF8Encoding(False)

        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiPIR10req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("EPSsiPIR10reqNo.dat") & ".xml", data3, False, enc)
        button_RESULT = "処方箋回収要求ファイルを出力しました。"

        MsgBox(button_RESULT)
    End Sub
    ''' <summary>
    ''' Shows the last PIR10 response in the grid, following the same search, parse and display
    ''' steps as the PIR09 handler.
    ''' </summary>
    Private Sub PIR10resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR10resB.Click
        Dim DataName As String = ""    'データファイル名

        GridClearEPS()
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then        '確認ファイル検索
            Dim sry1 As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiPIR10res_????????????.xml")
            Dim info1 As String
            For Each info1 In sry1
                DataName = info1 '資格確認レスポンスデータセット
            Next

            If My.Computer.FileSystem.FileExists(DataName) = False Then        '資格確認レスポンスなし
                Exit Sub
            End If

            If ReadResEPS(DataName) = False Then
                Exit Sub
            End If

            GridSyouEPS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0))
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Writes a PIR11 request with a single fixed literal in body row 4.
    ''' </summary>
    Private Sub PIR11reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR11reqB.Click
        Dim ketu As Integer
        Dim d2 As Integer
        Dim data1 As String = "" : Dim data2 As String = ""
        Dim data3 As String = "" : Dim data4 As String = ""
        Dim button_RESULT As String = ""

        data2 = ""
        data4 = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiPIR11req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiPIR11req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        If ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiPIR11req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        SxlmData = Nothing
        ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
        '各データの初期化
        For ketu = 0 To SxlmMaster.GetUpperBound(1)
            SxlmData(ketu, 0) = ""
        Next ketu

        'ヘッダーデータの設定
        SxlmData(0, 0) = "" '機能番号
        SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '処理相手コード
        SxlmData(2, 0) = "TApir11_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss") '電文問い合わせ番号
        data4 = MakeXml(0, SxlmMaster.GetUpperBound(1))
        d2 = 0

        SxlmData(3, 0) = "" '資格確認ID
        SxlmData(4, 0) = "dddddddddddddddd"

        data2 = MakeXml(3, SxlmMaster.GetUpperBound(1))
        data1 = XML_Change(SxlmMaster(9, 3), data2, 0, 1)

        data3 = MakeMainXml(data4 & data1)

        Dim enc As Encoding = New UTF8Encoding(False)

        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiPIR11req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("EPSsiPIR11reqNo.dat") & ".xml", data3, False, enc)
        button_RESULT = "処方箋回収UNDO要求ファイルを出力しました。"

        MsgBox(button_RESULT)
    End Sub
    ''' <summary>
    ''' Shows the last PIR11 response in the grid. No prescription data is processed afterwards.
    ''' </summary>
    Private Sub PIR11resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR11resB.Click
        Dim DataName As String = ""    'データファイル名

        GridClearEPS()
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then        '確認ファイル検索
            Dim sry1 As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiPIR11res_????????????.xml")
            Dim info1 As String
            For Each info1 In sry1
                DataName = info1 '資格確認レスポンスデータセット
            Next

            If My.Computer.FileSystem.FileExists(DataName) = False Then        '資格確認レスポンスなし
                Exit Sub
            End If

            If ReadResEPS(DataName) = False Then
                Exit Sub
            End If

            GridSyouEPS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0))
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Writes a PIR13 request whose body rows 4 to 9 are all fixed literals. The master's second
    ''' dimension must therefore reach index 9.
    ''' </summary>
    Private Sub PIR13reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR13reqB.Click

        Dim ketu As Integer
        Dim d2 As Integer
        Dim data1 As String = "" : Dim data2 As String = ""
        Dim data3 As String = "" : Dim data4 As String = ""
        Dim button_RESULT As String = ""

        data2 = ""
        data4 = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiPIR13req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiPIR13req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        If ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiPIR13req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        SxlmData = Nothing
        ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
        '各データの初期化
        For ketu = 0 To SxlmMaster.GetUpperBound(1)
            SxlmData(ketu, 0) = ""
        Next ketu

        'ヘッダーデータの設定
        SxlmData(0, 0) = "" '機能番号
        SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '処理相手コード
        SxlmData(2, 0) = "TApir13_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss") '電文問い合わせ番号
        data4 = MakeXml(0, SxlmMaster.GetUpperBound(1))
        d2 = 0

        SxlmData(3, 0) = "" '資格確認ID
        ' Rows 4 to 7 use the same positions that the PIR07 request fills with insurer number,
        ' symbol, number and branch, but here they hold literal strings.
        SxlmData(4, 0) = "InsurerNumber"
        SxlmData(5, 0) = "InsuredCardSymbol"
        SxlmData(6, 0) = "InsuredIdentificationNumber"
        SxlmData(7, 0) = "InsuredBranchNumber"
        SxlmData(8, 0) = "dddddddddddddddd"
        SxlmData(9, 0) = "dddddddddddddddd"

        data2 = MakeXml(3, SxlmMaster.GetUpperBound(1))
        data1 = XML_Change(SxlmMaster(9, 3), data2, 0, 1)

        data3 = MakeMainXml(data4 & data1)

        Dim enc As Encoding = New UTF8Encoding(False)

        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiPIR13req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("EPSsiPIR13reqNo.dat") & ".xml", data3, False, enc)
        button_RESULT = "処方箋ID検索要求ファイルを出力しました。"

        MsgBox(button_RESULT)
    End Sub
    ''' <summary>
    ''' Shows the last PIR13 response in the grid, following the same steps as the other response
    ''' handlers.
    ''' </summary>
    Private Sub PIR13resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIR13resB.Click
        Dim DataName As String = ""    'データファイル名

        GridClearEPS()
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then        '確認ファイル検索
            Dim sry1 As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiPIR13res_????????????.xml")
            Dim info1 As String
            For Each info1 In sry1
                DataName = info1 '資格確認レスポンスデータセット
            Next

            If My.Computer.FileSystem.FileExists(DataName) = False Then        '資格確認レスポンスなし
                Exit Sub
            End If

            If ReadResEPS(DataName) = False Then
                Exit Sub
            End If

            GridSyouEPS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0))
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If
    End Sub
#End Region
#Region "お薬関連"
    ''' <summary>
    ''' Writes a DIM01 request whose body carries a dispensing document produced from the dispensing
    ''' and drug databases, encoded as Base64.
    ''' </summary>
    Private Sub DIM01reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DIM01reqB.Click
        Dim ketu As Integer
        Dim d2 As Integer
        Dim data1 As String = "" : Dim data2 As String = ""
        Dim data3 As String = "" : Dim data4 As String = ""
        Dim button_RESULT As String = ""

        data2 = ""
        data4 = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDIM01req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDIM01req.datファイルが見つかりませんでした。")
            Exit Sub
        End If

        If ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDIM01req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        SxlmData = Nothing
        ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
        '各データの初期化
        For ketu = 0 To SxlmMaster.GetUpperBound(1)
            SxlmData(ketu, 0) = ""
        Next ketu

        ' Both connections are needed only to produce DispenseText, so they are closed before any
        ' XML is built.
        Dim OLE_CON As OleDbConnection
        Dim OLE_CON2 As OleDbConnection

        OLE_CON = OpenNewTyouzaiCON()
        OLE_CON2 = OpenNewDrugCON()

        Dim DispenseText As String = ""

        ' The document text is built from both connections with the arguments 2 and 3. Everything
        ' it returns is sent as one value.
        DispenseText = FileOutB.DispensingDocument_OUT(OLE_CON, OLE_CON2, 2, 3)

        'アクセス終了
        CloseNewTyouzaiCON(OLE_CON)
        CloseNewDrugCON(OLE_CON2)

        'ヘッダーデータの設定
        SxlmData(0, 0) = "" '機能番号
        SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) '処理相手コード
        SxlmData(2, 0) = "TAdim01_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss") '電文問い合わせ番号
        data4 = MakeXml(0, SxlmMaster.GetUpperBound(1))
        d2 = 0

        SxlmData(3, 0) = "" '資格確認ID
        ' The text is encoded as UTF-8 bytes and then as Base64, so it sits in the XML as plain
        ' characters with nothing to escape. For example, "AB" becomes the bytes 41 42, which
        ' encode to "QUI=".
        SxlmData(4, 0) = System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(DispenseText))
        ' Row 5 holds a literal string.
        SxlmData(5, 0) = "StorageTarget"
        data2 = MakeXml(3, SxlmMaster.GetUpperBound(1))
        data1 = XML_Change(SxlmMaster(9, 3), data2, 0, 1)

        data3 = MakeMainXml(data4 & data1)

        Dim enc As Encoding = New UTF8Encoding(False)

        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiDIM01req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("EPSsiDIM01reqNo.dat") & ".xml", data3, False, enc)
        button_RESULT = "調剤結果登録要求ファイルを出力しました。"

        MsgBox(button_RESULT)
    End Sub

    ''' <summary>
    ''' Reads the last DIM01 response into the grid. Like the PIR07 handler, it clears
    ''' SprescriptData first and calls PrescriptXML only if the parse filled it.
    ''' </summary>
    Private Sub DIM01resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DIM01resB.Click
        Dim DataName As String = ""    'データファイル名

        If SprescriptData IsNot Nothing Then
            SprescriptData = Nothing
        End If

        GridClearEPS()
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then        '確認ファイル検索
            ' Only the last matching entry is kept. No match leaves DataName empty, and the
            ' handler then exits without a message.
            Dim sry1 As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDIM01res_????????????.xml")
            Dim info1 As String
            For Each info1 In sry1
                DataName = info1 '資格確認レスポンスデータセット
            Next

            If My.Computer.FileSystem.FileExists(DataName) = False Then        '資格確認レスポンスなし
                Exit Sub
            End If

            If ReadResEPS(DataName) = False Then
                Exit Sub
            End If

            GridSyouEPS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0))

            If SprescriptData IsNot Nothing Then
                PrescriptXML("EPSsiDIM01res")
            End If

        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If
    End Sub

#End Region
End Class
