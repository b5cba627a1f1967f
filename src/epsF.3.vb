' Builds request XML files for a family of numbered operations and loads their matching response
' files into the form's grid. Each request handler reads a per-operation master definition into
' oqsB and rebuilds the shared oqsB.SxlmData column from it. It fills a header block in rows 0 to
' 2 and an operation block from row 3, turns both into XML through oqsB.MakeXml, XML_Change and
' MakeMainXml, and writes the result to IniB.Sout_folderOQS. Each response handler clears the
' grid, picks one matching file from IniB.Sin_folderOQS, parses it with epsB.ReadResEPS and shows
' oqsB.SlevelData through GridSyouEPS. SxlmMaster and SxlmData are shared, so a master must be
' read and SxlmData rebuilt before any MakeXml call.
Imports System.IO
Imports System.Text
Imports System.Text.Encoding

Partial Public Class epsF
    Inherits Form

    ''' <summary>
    ''' Writes one request file for operation 02. If the master file is missing or unreadable, the
    ''' handler stops before SxlmData is touched.
    ''' </summary>
    Private Sub DIM02reqB_Click(sender As Object, e As EventArgs) Handles DIM02reqB.Click

        Dim i As Integer
        Dim Dim2 As Integer
        Dim SXLM As String = ""
        Dim SXL1 As String = ""
        Dim SXL2 As String = ""

        ' The master definition must sit in the Prescription folder under mainB.SinfoDir; without
        ' it nothing is built or written.
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDIM02req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDIM02req.datファイルが見つかりませんでした。")
            Exit Sub
        End If
        ' A failed read shows this message and ends the handler, so no request file is written.
        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDIM02req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        'SXLMデータの設定
        oqsB.SxlmData = Nothing
        ' The old array is discarded and one column is sized with one row per index of the
        ' master's second dimension, which keeps SxlmData aligned with the master just read; a
        ' second dimension running 0 to 5 gives rows 0 to 5.
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
        ' New String array slots start as Nothing, so this loop makes every row an empty string
        ' before the fixed rows below are set; rows this operation never sets reach MakeXml as "".
        For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(i, 0) = ""
        Next
        '収納用SORCデータの設定
        oqsB.SxlmData(0, 0) = ""
        ' Row 1 is plain concatenation with a literal 4 between the parts: a C_ken of 13 and a
        ' NumChoice result of 0012345 give 1340012345.
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code)
        ' Row 2 joins the operation tag, the same NumChoice result and the 14-digit local time
        ' from Format(Now, "yyyyMMddHHmmss").
        oqsB.SxlmData(2, 0) = "TAdim02_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")

        ' This first MakeXml call runs while rows 3 onward are still empty strings; the operation
        ' rows are filled only afterwards, so moving those assignments above this line changes
        ' what SXLM is built from.
        SXLM = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))

        Dim2 = 0
        'DispensingResponseListの設定
        oqsB.SxlmData(3, 0) = ""
        ' Row 4 gets a fixed literal; it is set after the first MakeXml call, so it reaches SXL2
        ' rather than SXLM.
        oqsB.SxlmData(4, 0) = "eeeeeeeeeeeee"


        ' The second block is built from row 3 on and passed with master cell (9, 3) to
        ' XML_Change; that index needs the master's first dimension to reach 9 and its second to
        ' reach 3, or an IndexOutOfRangeException is raised.
        SXL2 = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
        SXL1 = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), SXL2, 0, 1)

        Dim Sxlm1 As String = ""
        Dim Sxlm2 As String = ""

        ' The header XML and the changed operation block are joined in that order and passed to
        ' MakeMainXml as one string.
        Sxlm1 = oqsB.MakeMainXml(SXLM & SXL1)

        'テスト用
        Dim enc As New UTF8Encoding(False)
        ' The file name is the operation prefix, the 8-digit local date and whatever ContinueNoOQS
        ' returns for this operation's counter file; WriteAllText with append False overwrites a
        ' file of the same name, and UTF8Encoding(False) writes no byte order mark.
        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiDIM02req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDIM02reqNo.dat") & ".xml", Sxlm1, False, enc)

        Sxlm2 = "調剤結果取消要求ファイルを出力しました。"
        MsgBox(Sxlm2)

    End Sub

    ''' <summary>
    ''' Loads one 02 response: the grid is cleared, one file matching the pattern is chosen, and on
    ''' a successful ReadResEPS the grid is filled by GridSyouEPS, which receives the upper bound of
    ''' SlevelData's second dimension first and of its first dimension second.
    ''' </summary>
    Private Sub DIM02resB_Click(sender As Object, e As EventArgs) Handles DIM02resB.Click

        Dim resdata As String = ""

        ' Clearing comes before the search, so the grid stays empty when no file is found or the
        ' read fails.
        GridClearEPS()
        'リストファイル検索
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            ' GetFileSystemEntries returns directories as well as files; a matching directory is
            ' later rejected by FileExists.
            Dim files As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDIM02res_????????????.xml")
            Dim str As String
            ' Only the last entry is kept; .NET does not guarantee the order of the returned
            ' entries, so with several matches this code does not fix which one is loaded.
            For Each str In files
                resdata = str
            Next
            'レスポンスファイルの検索 'ファイル有と判定
            If My.Computer.FileSystem.FileExists(resdata) = True Then
                'レスポンスファイルの読み込み
                If epsB.ReadResEPS(resdata) = True Then

                    'Load時のデータセット
                    GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))
                Else
                    ' A False from ReadResEPS ends the handler with no message from this method.
                    Exit Sub
                End If
            Else
                ' With no match, resdata is still "", FileExists returns False for it, and the
                ' handler ends silently.
                Exit Sub
            End If
        Else
            ' Only a missing input folder is reported here; the message starts with the configured
            ' folder path.
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Follows the same build sequence as the 02 request, with a different master file, tag and
    ''' counter file, and three operation rows (4 to 6) set to fixed literals.
    ''' </summary>
    Private Sub DIM03reqB_Click(sender As Object, e As EventArgs) Handles DIM03reqB.Click

        Dim i As Integer
        Dim Dim2 As Integer
        Dim SXLM As String = ""
        Dim SXL1 As String = ""
        Dim SXL2 As String = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDIM03req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDIM03req.datファイルが見つかりませんでした。")
            Exit Sub
        End If
        ' On a failed master read, SxlmData keeps whatever an earlier handler left in it, since
        ' the rebuild below is skipped.
        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDIM03req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        'SXLMデータの設定
        oqsB.SxlmData = Nothing
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
        For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(i, 0) = ""
        Next
        '収納用SORCデータの設定
        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code)
        oqsB.SxlmData(2, 0) = "TAdim03_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")

        SXLM = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))

        Dim2 = 0
        'DispensingResponseListの設定
        oqsB.SxlmData(3, 0) = ""
        ' Rows 4 to 6 must exist in SxlmData, so the master's second dimension has to reach at
        ' least 6 for these assignments to succeed.
        oqsB.SxlmData(4, 0) = "DispensingResultId"
        oqsB.SxlmData(5, 0) = "fffffffffff"
        oqsB.SxlmData(6, 0) = "StorageTarget"


        SXL2 = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
        SXL1 = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), SXL2, 0, 1)

        Dim Sxlm1 As String = ""
        Dim Sxlm2 As String = ""

        Sxlm1 = oqsB.MakeMainXml(SXLM & SXL1)

        'テスト用
        Dim enc As New UTF8Encoding(False)
        ' Written to the output folder under the 03 prefix with its own counter file, replacing
        ' any file of the same name.
        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiDIM03req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDIM03reqNo.dat") & ".xml", Sxlm1, False, enc)

        Sxlm2 = "調剤結果変更要求ファイルを出力しました。"
        MsgBox(Sxlm2)

    End Sub

    ''' <summary>
    ''' Works like the 02 response handler, but it also resets epsB.SprescriptData first and, after
    ''' a successful read, hands the prescription data to PrescriptXML.
    ''' </summary>
    Private Sub DIM03resB_Click(sender As Object, e As EventArgs) Handles DIM03resB.Click

        Dim resdata As String = ""


        ' Shared変数の初期化
        If epsB.SprescriptData IsNot Nothing Then
            ' Clearing the shared SprescriptData before the read means a value left from an
            ' earlier response cannot trigger the output below; only data present after this read
            ' does.
            epsB.SprescriptData = Nothing
        End If

        GridClearEPS()
        'リストファイル検索
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            ' Uses the same search as the other response handlers, limited to the 03 response
            ' prefix.
            Dim files As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDIM03res_????????????.xml")
            Dim str As String
            For Each str In files
                resdata = str
            Next
            'レスポンスファイルの検索 'ファイル有と判定
            If My.Computer.FileSystem.FileExists(resdata) = True Then

                'レスポンスファイルの読み込み
                If epsB.ReadResEPS(resdata) = True Then

                    'Load時のデータセット
                    GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))

                    'SprescriptData() の内容をテキストに出力
                    If epsB.SprescriptData IsNot Nothing Then
                        ' Runs only after the grid is filled and only when SprescriptData is set
                        ' after this read; the argument is the response prefix.
                        PrescriptXML("EPSsiDIM03res")

                    End If
                Else
                    ' A failed read skips both the grid fill and the PrescriptXML output.
                    Exit Sub
                End If
            Else
                ' No matching file leaves resdata empty, so the handler ends without a message.
                Exit Sub
            End If
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If


    End Sub

    Private Sub DIM04reqB_Click(sender As Object, e As EventArgs) Handles DIM04reqB.Click

    End Sub

    Private Sub DIM04resB_Click(sender As Object, e As EventArgs) Handles DIM04resB.Click

    End Sub

    Private Sub DIM05reqB_Click(sender As Object, e As EventArgs) Handles DIM05reqB.Click

    End Sub

    Private Sub DIM05resB_Click(sender As Object, e As EventArgs) Handles DIM05resB.Click

    End Sub

    Private Sub DIM06reqB_Click(sender As Object, e As EventArgs) Handles DIM06reqB.Click

    End Sub

    Private Sub DIM06resB_Click(sender As Object, e As EventArgs) Handles DIM06resB.Click

    End Sub

    ''' <summary>
    ''' Builds the 07 request; its two operation rows hold a time range that ends at the moment of
    ''' the click.
    ''' </summary>
    Private Sub DIM07reqB_Click(sender As Object, e As EventArgs) Handles DIM07reqB.Click

        Dim i As Integer
        Dim Dim2 As Integer
        Dim SXLM As String = ""
        Dim SXL1 As String = ""
        Dim SXL2 As String = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDIM07req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDIM07req.datファイルが見つかりませんでした。")
            Exit Sub
        End If
        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDIM07req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        'SXLMデータの設定
        oqsB.SxlmData = Nothing
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
        For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(i, 0) = ""
        Next
        '収納用SORCデータの設定
        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code)
        oqsB.SxlmData(2, 0) = "TAdim07_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")

        SXLM = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))

        Dim2 = 0
        'DispensingResponseListの設定
        oqsB.SxlmData(3, 0) = ""
        ' The span is 1 day, 2 hours, 45 minutes and 15 seconds, or 26:45:15 in all.
        Dim tmpDMD As TimeSpan = New TimeSpan(1, 2, 45, 15)
        ' Row 4 is the current local time minus that span, as 14 digits: a click at 12:00:00 gives
        ' 09:14:45 on the previous day.
        oqsB.SxlmData(4, 0) = Format((Now()).Subtract(tmpDMD), "yyyyMMddHHmmss")
        ' Row 5 comes from a separate Now call, so it can fall a second later than the moment row
        ' 4 was based on if the clock ticks between the calls.
        oqsB.SxlmData(5, 0) = Format(Now, "yyyyMMddHHmmss")


        SXL2 = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))

        SXL1 = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), SXL2, 0, 1)

        Dim Sxlm1 As String = ""
        Dim Sxlm2 As String = ""

        Sxlm1 = oqsB.MakeMainXml(SXLM & SXL1)

        'テスト用
        Dim enc As New UTF8Encoding(False)
        ' Output goes under the 07 prefix with the 07 counter file, overwriting a file of the same
        ' name.
        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiDIM07req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDIM07reqNo.dat") & ".xml", Sxlm1, False, enc)

        Sxlm2 = "調剤済み電子処方箋リスト要求ファイルを出力しました。"
        MsgBox(Sxlm2)

    End Sub

    ''' <summary>
    ''' Follows the 02 response handler's flow for files with the 07 prefix: clear the grid, keep
    ''' the last listed match, read it and fill the grid; only a missing folder is reported.
    ''' </summary>
    Private Sub DIM07resB_Click(sender As Object, e As EventArgs) Handles DIM07resB.Click

        Dim resdata As String = ""

        GridClearEPS()
        'リストファイル検索
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            ' Only names starting with the 07 response prefix are considered.
            Dim files As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDIM07res_????????????.xml")
            Dim str As String
            For Each str In files
                resdata = str
            Next
            'レスポンスファイルの検索 'ファイル有と判定
            If My.Computer.FileSystem.FileExists(resdata) = True Then

                'レスポンスファイルの読み込み
                If epsB.ReadResEPS(resdata) = True Then

                    'Load時のデータセット
                    GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Builds the 08 request with a single operation row, row 4, set to a fixed literal.
    ''' </summary>
    Private Sub DIM08reqB_Click(sender As Object, e As EventArgs) Handles DIM08reqB.Click

        Dim i As Integer
        Dim Dim2 As Integer
        Dim SXLM As String = ""
        Dim SXL1 As String = ""
        Dim SXL2 As String = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDIM08req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDIM08req.datファイルが見つかりませんでした。")
            Exit Sub
        End If
        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDIM08req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        'SXLMデータの設定
        oqsB.SxlmData = Nothing
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
        For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(i, 0) = ""
        Next
        '収納用SORCデータの設定
        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code)
        oqsB.SxlmData(2, 0) = "TAdim08_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")

        SXLM = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))

        Dim2 = 0
        'DispensingResponseListの設定
        oqsB.SxlmData(3, 0) = ""
        Dim tmpDMD As TimeSpan = New TimeSpan(1, 2, 45, 15)
        ' Only row 4 of the operation block is set; the rows after it stay empty strings from the
        ' loop above.
        oqsB.SxlmData(4, 0) = "gggggggggg"


        SXL2 = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))

        SXL1 = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), SXL2, 0, 1)

        Dim Sxlm1 As String = ""
        Dim Sxlm2 As String = ""

        Sxlm1 = oqsB.MakeMainXml(SXLM & SXL1)

        'テスト用
        Dim enc As New UTF8Encoding(False)
        ' Output goes under the 08 prefix with the 08 counter file.
        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiDIM08req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDIM08reqNo.dat") & ".xml", Sxlm1, False, enc)

        Sxlm2 = "調剤済み電子処方箋要求(調剤結果ID)ファイルを出力しました。"
        MsgBox(Sxlm2)

    End Sub

    ''' <summary>
    ''' Uses the same clear, search, read and fill flow for files with the 08 response prefix.
    ''' </summary>
    Private Sub DIM08resB_Click(sender As Object, e As EventArgs) Handles DIM08resB.Click

        Dim resdata As String = ""

        GridClearEPS()
        'リストファイル検索
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            Dim files As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDIM08res_????????????.xml")
            Dim str As String
            For Each str In files
                resdata = str
            Next
            'レスポンスファイルの検索 'ファイル有と判定
            If My.Computer.FileSystem.FileExists(resdata) = True Then

                'レスポンスファイルの読み込み
                If epsB.ReadResEPS(resdata) = True Then

                    'Load時のデータセット
                    GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Builds the 09 request, the widest in this file, with six operation rows, 4 through 9.
    ''' </summary>
    Private Sub DIM09reqB_Click(sender As Object, e As EventArgs) Handles DIM09reqB.Click
        Dim i As Integer
        Dim Dim2 As Integer
        Dim SXLM As String = ""
        Dim SXL1 As String = ""
        Dim SXL2 As String = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDIM09req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDIM09req.datファイルが見つかりませんでした。")
            Exit Sub
        End If
        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDIM09req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        'SXLMデータの設定
        oqsB.SxlmData = Nothing
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
        For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(i, 0) = ""
        Next
        '収納用SORCデータの設定
        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code)
        oqsB.SxlmData(2, 0) = "TAdim09_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")

        SXLM = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))

        Dim2 = 0
        'DispensingResponseListの設定
        oqsB.SxlmData(3, 0) = ""
        oqsB.SxlmData(4, 0) = "InsurerNumber"
        oqsB.SxlmData(5, 0) = "InsuredCardSymbol"
        oqsB.SxlmData(6, 0) = "InsuredIdentificationNumber"
        oqsB.SxlmData(7, 0) = "InsuredBranchNumber"
        ' Rows 8 and 9 receive the same fixed literal; row 9 is the highest index written here, so
        ' the master's second dimension must reach 9 or this step raises IndexOutOfRangeException.
        oqsB.SxlmData(8, 0) = "dddddddddddddddd"
        oqsB.SxlmData(9, 0) = "dddddddddddddddd"


        SXL2 = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
        SXL1 = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), SXL2, 0, 1)

        Dim Sxlm1 As String = ""
        Dim Sxlm2 As String = ""

        Sxlm1 = oqsB.MakeMainXml(SXLM & SXL1)

        'テスト用
        Dim enc As New UTF8Encoding(False)
        ' Output goes under the 09 prefix with the 09 counter file.
        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiDIM09req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDIM09reqNo.dat") & ".xml", Sxlm1, False, enc)

        Sxlm2 = "調剤結果ID検索要求ファイルを出力しました。"
        MsgBox(Sxlm2)

    End Sub

    ''' <summary>
    ''' Uses the same clear, search, read and fill flow for files with the 09 response prefix.
    ''' </summary>
    Private Sub DIM09resB_Click(sender As Object, e As EventArgs) Handles DIM09resB.Click

        Dim resdata As String = ""

        GridClearEPS()
        'リストファイル検索
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            Dim files As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDIM09res_????????????.xml")
            Dim str As String
            For Each str In files
                resdata = str
            Next
            'レスポンスファイルの検索 'ファイル有と判定
            If My.Computer.FileSystem.FileExists(resdata) = True Then

                'レスポンスファイルの読み込み
                If epsB.ReadResEPS(resdata) = True Then

                    'Load時のデータセット
                    GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Builds the 10 request with one operation row; its layout matches the 12 request, and the two
    ''' differ only in master file, tag, counter file and message.
    ''' </summary>
    Private Sub DIM10reqB_Click(sender As Object, e As EventArgs) Handles DIM10reqB.Click

        Dim i As Integer
        Dim Dim2 As Integer
        Dim SXLM As String = ""
        Dim SXL1 As String = ""
        Dim SXL2 As String = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDIM10req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDIM10req.datファイルが見つかりませんでした。")
            Exit Sub
        End If
        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDIM10req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        'SXLMデータの設定
        oqsB.SxlmData = Nothing
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
        For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(i, 0) = ""
        Next
        '収納用SORCデータの設定
        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code)
        oqsB.SxlmData(2, 0) = "TAdim10_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")

        SXLM = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))

        Dim2 = 0


        'DispensingResponseListの設定
        oqsB.SxlmData(3, 0) = ""
        ' Row 4 holds a fixed Japanese literal, which the UTF8Encoding below writes as UTF-8
        ' bytes.
        oqsB.SxlmData(4, 0) = "保管調剤結果ID"


        SXL2 = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
        SXL1 = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), SXL2, 0, 1)

        Dim Sxlm1 As String = ""
        Dim Sxlm2 As String = ""

        Sxlm1 = oqsB.MakeMainXml(SXLM & SXL1)

        'テスト用
        Dim enc As New UTF8Encoding(False)
        ' Output goes under the 10 prefix with the 10 counter file.
        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiDIM10req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDIM10reqNo.dat") & ".xml", Sxlm1, False, enc)

        Sxlm2 = "保管調剤結果登録要求ファイルを出力しました。"
        MsgBox(Sxlm2)

    End Sub

    ''' <summary>
    ''' Uses the same clear, search, read and fill flow for files with the 10 response prefix.
    ''' </summary>
    Private Sub DIM10resB_Click(sender As Object, e As EventArgs) Handles DIM10resB.Click

        Dim resdata As String = ""

        GridClearEPS()
        'リストファイル検索
        If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = True Then
            Dim files As String() = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "EPSsiDIM10res_????????????.xml")
            Dim str As String
            For Each str In files
                resdata = str
            Next
            'レスポンスファイルの検索 'ファイル有と判定
            If My.Computer.FileSystem.FileExists(resdata) = True Then

                'レスポンスファイルの読み込み
                If epsB.ReadResEPS(resdata) = True Then

                    'Load時のデータセット
                    GridSyouEPS(oqsB.SlevelData.GetUpperBound(1), oqsB.SlevelData.GetUpperBound(0))
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Builds the 12 request; apart from the master file, tag, counter file and message, every step
    ''' equals the 10 request.
    ''' </summary>
    Private Sub DIM12reqB_Click(sender As Object, e As EventArgs) Handles DIM12reqB.Click

        Dim i As Integer
        Dim Dim2 As Integer
        Dim SXLM As String = ""
        Dim SXL1 As String = ""
        Dim SXL2 As String = ""

        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Prescription\EPSsiDIM12req.dat") = False Then
            MsgBox("SinfoDir & \Prescription\EPSsiDIM12req.datファイルが見つかりませんでした。")
            Exit Sub
        End If
        If oqsB.ReadXmlMasterXml(mainB.SinfoDir & "\Prescription\EPSsiDIM12req.dat") = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Sub
        End If

        'SXLMデータの設定
        oqsB.SxlmData = Nothing
        ReDim oqsB.SxlmData(oqsB.SxlmMaster.GetUpperBound(1), 0)
        For i = 0 To oqsB.SxlmMaster.GetUpperBound(1)
            oqsB.SxlmData(i, 0) = ""
        Next
        '収納用SORCデータの設定
        oqsB.SxlmData(0, 0) = ""
        oqsB.SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code)
        oqsB.SxlmData(2, 0) = "TAdim12_" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss")

        SXLM = oqsB.MakeXml(0, oqsB.SxlmMaster.GetUpperBound(1))

        Dim2 = 0


        'DispensingResponseListの設定
        oqsB.SxlmData(3, 0) = ""
        ' Uses the same fixed value as row 4 of the 10 request.
        oqsB.SxlmData(4, 0) = "保管調剤結果ID"


        SXL2 = oqsB.MakeXml(3, oqsB.SxlmMaster.GetUpperBound(1))
        SXL1 = oqsB.XML_Change(oqsB.SxlmMaster(9, 3), SXL2, 0, 1)

        Dim Sxlm1 As String = ""
        Dim Sxlm2 As String = ""

        Sxlm1 = oqsB.MakeMainXml(SXLM & SXL1)

        'テスト用
        Dim enc As New UTF8Encoding(False)
        ' Output goes under the 12 prefix with the 12 counter file, overwriting a file of the same
        ' name.
        My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\EPSsiDIM12req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("EPSsiDIM12reqNo.dat") & ".xml", Sxlm1, False, enc)

        Sxlm2 = "保管調剤結果IDファイルを出力しました。"
        MsgBox(Sxlm2)

    End Sub

End Class
