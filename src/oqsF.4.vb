' Exchanges XML files with configured input and output folders, and moves data from a grid into
' the database. The request button reads a master definition and fills a one-column SxlmData array
' sized to it. It reads customer data over a connection and writes one UTF-8 XML file. The three
' response buttons each take one matching input file, parse it against their own master, show it
' through GridSyouOQS, then copy it to a backup name with a year-month prefix and delete it. The
' Combo_*Set methods fill twelve combo boxes from code tables that ComboBusinessSet later uses to
' pick entries by title.
Imports System.IO

Partial Public Class oqsF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one request file from the master definition and customer data. Both early exits come
    ''' before anything is written, and any exception shows its full text.
    ''' </summary>
    Private Sub muimm02reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muimm02reqB.Click
        Dim Id As Integer
        Dim Sres As String = ""
        Dim Smain As String = "" '全体
        Dim Smeisai As String = "" '明細
        Dim Sheader As String = "" 'ヘッダー
        Dim ri As Integer
        Dim Sprint As String = ""
        Dim scon As OleDb.OleDbConnection
        Try

            ' The master definition under SinfoDir\Qualifications must exist; without it no
            ' request file is produced.
            If My.Computer.FileSystem.FileExists(SinfoDir & "\Qualifications\OQSmuimm02req.dat") = False Then
                MsgBox(SinfoDir & "\Qualifications\OQSmuimm02req.datファイルが見つかりませんでした。")
                Exit Sub
            End If

            ' A failed master read shows a message and ends the handler, so no request is written.
            If ReadXmlMasterXml(SinfoDir & "\Qualifications\OQSmuimm02req.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Sub
            End If
            SxlmData = Nothing
            ' ReDim gives SxlmData one row for each master entry in the master's second dimension
            ' and a single column. The loop then sets every entry to an empty string before the
            ' few that are filled below.
            ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
            For Id = 0 To SxlmMaster.GetUpperBound(1)
                SxlmData(Id, 0) = ""
            Next
            SxlmData(0, 0) = ""
            ' Entry 1 is made of C_ken, a literal "4" and the result of NumChoice(C_code), joined
            ' as text.
            SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code)
            Smain = MakeXml(0, SxlmMaster.GetUpperBound(1))

            ri = 0
            scon = OpenNewTyouzaiCON()
            ' DataCustInOut gets the text of cust_oqs_nameCO0, today's date as yyyy/MM/dd and mode
            ' 2. Only on True are entries 2 and 3 cleared and the detail part built.
            If DataCustInOut(scon, "", cust_oqs_nameCO0.Text, Format(Now, "yyyy/MM/dd"), 2) = True Then
                SxlmData(2, 0) = ""
                SxlmData(3, 0) = ""
                Smeisai = MakeXml(3, SxlmMaster.GetUpperBound(1))
            Else
                ' On failure Smeisai stays empty, but the header, main XML and file are still
                ' produced. The failure text waits in Sres for the final message.
                Sres = Sres & "照会番号一括登録ダウンロード要求のデータ読み込みに失敗しました" & vbCrLf
            End If
            CloseNewTyouzaiCON(scon)
            ' The header comes from master cell (9,3) combined with the detail text, so an empty
            ' detail still yields a header.
            Sheader = XML_Change(SxlmMaster(9, 3), Smeisai, 0, 1)
            Sprint = MakeMainXml(Smain & Sheader)
            Dim enc As New System.Text.UTF8Encoding(False)
            ' The name is the eight date digits followed by whatever ContinueNoOQS returns for
            ' OQSmuimm02reqNo.dat. With append False an existing file of the same name is
            ' replaced, and UTF8Encoding(False) writes no byte order mark.
            My.Computer.FileSystem.WriteAllText(IniB.Sout_folderOQS & "\OQSmuimm02req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("OQSmuimm02reqNo.dat") & ".xml", Sprint, False, enc)
            ' With collected failures the message shows the success line, a blank line, then the
            ' failures; otherwise it shows the success line alone.
            If Len(Sres) > 0 Then
                Sres = "照会番号一括登録ダウンロード要求ファイルを出力しました。" & vbCrLf & vbCrLf & Sres
            Else
                Sres = "照会番号一括登録ダウンロード要求ファイルを出力しました。"
            End If
            MsgBox(Sres)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Takes one response file from the input folder, parses it with ReadResOQS, shows it in the
    ''' grid and moves it to the backup folder.
    ''' </summary>
    Private Sub muimm02resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muimm02resB.Click
        Dim Src As String = ""
        Dim Sflds(), Files As String
        Try
            If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = False Then
                MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
                Exit Sub
            End If
            Sflds = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "OQSmuimm02res_????????????.xml")
            ' Each pass overwrites Src, so only the last entry returned reaches the steps below.
            ' With no match Src stays empty and the FileExists check ends the handler.
            For Each Files In Sflds
                Src = Files '1ファイルごとに処理
            Next

            If My.Computer.FileSystem.FileExists(Src) = False Then
                MsgBox(Src & "ファイルが見つかりませんでした。")
                Exit Sub
            End If

            ' A False from ReadResOQS ends the handler with no message here and leaves the input
            ' file in place.
            If ReadResOQS(Src) = False Then Exit Sub

            ' GridSyouOQS receives SlevelData's second-dimension upper bound, then its first, and
            ' flag 0; the YZK handler passes flag 1.
            GridSyouOQS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0), 0)

            ' Copy comes before delete: if the copy throws, Catch runs and the input file stays
            ' for another try. Overwrite True replaces a backup of the same name from the same
            ' month.
            My.Computer.FileSystem.CopyFile(Src, SinfoDir & "\OQSbackup\" & Format(Now, "yyyyMM") & RightStr(Src, IniB.Sin_folderOQS), True)
            My.Computer.FileSystem.DeleteFile(Src)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Loads all twelve business combo boxes; ComboBusinessSet later passes these same boxes to
    ''' ComboKey.
    ''' </summary>
    Private Sub OPS_QualiCOSet()
        Combo_insu_classSet()
        Combo_limit_consSet()
        Combo_limit_sifiSet()
        Combo_limit_appSet()
        Combo_spec_cateSet()
        Combo_refe_classSet()
        Combo_segm_resultSet()
        Combo_proc_resultSet()
        Combo_chara_codeSet()
        Combo_qual_validSet()
        Combo_reas_lossSet()
        Combo_limi_changSet()
    End Sub
    ''' <summary>
    ''' Each Combo_*Set follows one pattern: row 1 of the code table becomes the shown Key and row 0
    ''' the Value. For Id 3 the item shows Soqs10_code(1,3) and carries Soqs10_code(0,3). The list
    ''' is cleared first, so repeat calls don't duplicate items.
    ''' </summary>
    Private Sub Combo_insu_classSet()
        Dim Id As Integer
        insu_classCO.Items.Clear()
        insu_classCO.BeginUpdate()
        insu_classCO.DisplayMember = "Key"
        insu_classCO.ValueMember = "Value"
        ' The bound is fixed, so Soqs10_code needs at least seven columns (0 to 6) or the loop
        ' throws.
        For Id = 0 To 6
            insu_classCO.Items.Add(New DictionaryEntry(Soqs10_code(1, Id), Soqs10_code(0, Id)))
        Next
        insu_classCO.EndUpdate()
    End Sub
    Private Sub Combo_limit_consSet()
        Dim Id As Integer
        limit_consCO.Items.Clear()
        limit_consCO.BeginUpdate()
        limit_consCO.DisplayMember = "Key"
        limit_consCO.ValueMember = "Value"
        For Id = 0 To 1
            limit_consCO.Items.Add(New DictionaryEntry(Soqs1_code(1, Id), Soqs1_code(0, Id)))
        Next
        limit_consCO.EndUpdate()
    End Sub
    Private Sub Combo_limit_sifiSet()
        Dim Id As Integer
        limit_sifiCO.Items.Clear()
        limit_sifiCO.BeginUpdate()
        limit_sifiCO.DisplayMember = "Key"
        limit_sifiCO.ValueMember = "Value"
        For Id = 0 To 2
            limit_sifiCO.Items.Add(New DictionaryEntry(Soqs11_code(1, Id), Soqs11_code(0, Id)))
        Next
        limit_sifiCO.EndUpdate()
    End Sub
    Private Sub Combo_limit_appSet()
        Dim Id As Integer
        limit_appCO.Items.Clear()
        limit_appCO.BeginUpdate()
        limit_appCO.DisplayMember = "Key"
        limit_appCO.ValueMember = "Value"
        ' The largest list, fifteen entries, so Soqs12_code needs columns 0 to 14.
        For Id = 0 To 14
            limit_appCO.Items.Add(New DictionaryEntry(Soqs12_code(1, Id), Soqs12_code(0, Id)))
        Next
        limit_appCO.EndUpdate()
    End Sub
    Private Sub Combo_spec_cateSet()
        Dim Id As Integer
        spec_cateCO.Items.Clear()
        spec_cateCO.BeginUpdate()
        spec_cateCO.DisplayMember = "Key"
        spec_cateCO.ValueMember = "Value"
        For Id = 0 To 2
            spec_cateCO.Items.Add(New DictionaryEntry(Soqs13_code(1, Id), Soqs13_code(0, Id)))
        Next
        spec_cateCO.EndUpdate()
    End Sub
    Private Sub Combo_refe_classSet()
        Dim Id As Integer
        refe_classCO.Items.Clear()
        refe_classCO.BeginUpdate()
        refe_classCO.DisplayMember = "Key"
        refe_classCO.ValueMember = "Value"
        For Id = 0 To 1
            refe_classCO.Items.Add(New DictionaryEntry(Soqs2_code(1, Id), Soqs2_code(0, Id)))
        Next
        refe_classCO.EndUpdate()
    End Sub
    Private Sub Combo_segm_resultSet()
        Dim Id As Integer
        segm_resultCO.Items.Clear()
        segm_resultCO.BeginUpdate()
        segm_resultCO.DisplayMember = "Key"
        segm_resultCO.ValueMember = "Value"
        For Id = 0 To 2
            segm_resultCO.Items.Add(New DictionaryEntry(Soqs3_code(1, Id), Soqs3_code(0, Id)))
        Next
        segm_resultCO.EndUpdate()
    End Sub
    Private Sub Combo_proc_resultSet()
        Dim Id As Integer
        proc_resultCO.Items.Clear()
        proc_resultCO.BeginUpdate()
        proc_resultCO.DisplayMember = "Key"
        proc_resultCO.ValueMember = "Value"
        For Id = 0 To 1
            proc_resultCO.Items.Add(New DictionaryEntry(Soqs4_code(1, Id), Soqs4_code(0, Id)))
        Next
        proc_resultCO.EndUpdate()
    End Sub
    Private Sub Combo_chara_codeSet()
        Dim Id As Integer
        chara_codeCO.Items.Clear()
        chara_codeCO.BeginUpdate()
        chara_codeCO.DisplayMember = "Key"
        chara_codeCO.ValueMember = "Value"
        For Id = 0 To 1
            chara_codeCO.Items.Add(New DictionaryEntry(Soqs5_code(1, Id), Soqs5_code(0, Id)))
        Next
        chara_codeCO.EndUpdate()
    End Sub
    Private Sub Combo_qual_validSet()
        Dim Id As Integer
        qual_validCO.Items.Clear()
        qual_validCO.BeginUpdate()
        qual_validCO.DisplayMember = "Key"
        qual_validCO.ValueMember = "Value"
        ' Five entries, so Soqs6_code needs columns 0 to 4.
        For Id = 0 To 4
            qual_validCO.Items.Add(New DictionaryEntry(Soqs6_code(1, Id), Soqs6_code(0, Id)))
        Next
        qual_validCO.EndUpdate()
    End Sub
    Private Sub Combo_reas_lossSet()
        Dim Id As Integer
        reas_lossCO.Items.Clear()
        reas_lossCO.BeginUpdate()
        reas_lossCO.DisplayMember = "Key"
        reas_lossCO.ValueMember = "Value"
        For Id = 0 To 2
            reas_lossCO.Items.Add(New DictionaryEntry(Soqs8_code(1, Id), Soqs8_code(0, Id)))
        Next
        reas_lossCO.EndUpdate()
    End Sub
    Private Sub Combo_limi_changSet()
        Dim Id As Integer
        limi_changCO.Items.Clear()
        limi_changCO.BeginUpdate()
        limi_changCO.DisplayMember = "Key"
        limi_changCO.ValueMember = "Value"
        For Id = 0 To 1
            limi_changCO.Items.Add(New DictionaryEntry(Soqs14_code(1, Id), Soqs14_code(0, Id)))
        Next
        limi_changCO.EndUpdate()
    End Sub
    ''' <summary>
    ''' Blanks only the shown text of the twelve boxes; their items stay, so ComboBusinessSet can
    ''' select again right after.
    ''' </summary>
    Private Sub ComboBusinessClear()
        limit_consCO.Text = ""
        refe_classCO.Text = ""
        segm_resultCO.Text = ""
        proc_resultCO.Text = ""
        chara_codeCO.Text = ""
        qual_validCO.Text = ""
        reas_lossCO.Text = ""
        insu_classCO.Text = ""
        limit_sifiCO.Text = ""
        limit_appCO.Text = ""
        spec_cateCO.Text = ""
        limi_changCO.Text = ""
    End Sub
    ''' <summary>
    ''' Stitle picks the combo box, and ComboKey's result for Smozi on that box becomes its text. A
    ''' title matching no case changes nothing.
    ''' </summary>
    Private Sub ComboBusinessSet(ByVal Stitle As String, ByVal Smozi As String)
        Select Case Stitle
            Case "限度額適用認定証提供同意フラグ"
                limit_consCO.Text = ComboKey(limit_consCO, Smozi)
            Case "照会区分"
                refe_classCO.Text = ComboKey(refe_classCO, Smozi)
            Case "処理結果区分"
                segm_resultCO.Text = ComboKey(segm_resultCO, Smozi)
            Case "処理結果状況"
                proc_resultCO.Text = ComboKey(proc_resultCO, Smozi)
            Case "文字コード識別"
                chara_codeCO.Text = ComboKey(chara_codeCO, Smozi)
            Case "資格有効性"
                qual_validCO.Text = ComboKey(qual_validCO, Smozi)
            ' Visual Basic cases don't fall through, so this and the other three empty cases do
            ' nothing, the same as an unknown title.
            Case "性別"
            Case "資格喪失事由"
                reas_lossCO.Text = ComboKey(reas_lossCO, Smozi)
            Case "本人・家族区分"
            Case "被保険者証区分"
                insu_classCO.Text = ComboKey(insu_classCO, Smozi)
            Case "限度額適用認定証区分"
                limit_sifiCO.Text = ComboKey(limit_sifiCO, Smozi)
            Case "限度額適用認定証適用区分"
                limit_appCO.Text = ComboKey(limit_appCO, Smozi)
            Case "特定疾病療養受療証認定疾病区分"
                spec_cateCO.Text = ComboKey(spec_cateCO, Smozi)
            Case "限度額適用認定証情報変更有無"
                limi_changCO.Text = ComboKey(limi_changCO, Smozi)
            Case "未就学区分"
            Case "同意フラグ有無"
        End Select
    End Sub

    Private Sub closeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeB.Click
        Close()
    End Sub

    ''' <summary>
    ''' Reads one YZK response file as text, parses it against its master and shows it in the grid
    ''' with flag 1.
    ''' </summary>
    Private Sub yzk01resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yzk01resB.Click
        Dim Sflds(), Files, Src As String
        Dim enc As System.Text.Encoding
        Dim sr_allText As String
        Src = ""
        Try
            If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = False Then
                MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
                Exit Sub
            End If

            Sflds = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "YZKsiquc01res_????????????????????.xml")
            ' Only the last entry returned is kept; with none, Src stays empty and the next check
            ' ends the handler.
            For Each Files In Sflds
                Src = Files '1ファイルごとに処理
            Next

            If My.Computer.FileSystem.FileExists(Src) = False Then
                MsgBox(Src & "ファイルが見つかりませんでした。")
                Exit Sub
            End If
            enc = New System.Text.UTF8Encoding(False)
            ' The file text is read before the master, so a missing master ends the handler after
            ' the read but before any backup.
            sr_allText = My.Computer.FileSystem.ReadAllText(Src, enc)
            ' A failed master read ends the handler and keeps the file. A failed XML read only shows
            ' a message, and the grid fill, backup and delete still run.
            If ReadXmlMasterXml(SinfoDir & "\Qualifications\YZKsiquc01res.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Sub
            End If
            ' Flag 1 goes to ReadXml here and to GridSyouOQS below, the same value in both calls.
            If ReadXml(sr_allText, 1) = False Then
                MsgBox("XMLの復元に失敗しました。")
            End If
            GridSyouOQS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0), 1)

            My.Computer.FileSystem.CopyFile(Src, SinfoDir & "\OQSbackup\" & Format(Now, "yyyyMM") & RightStr(Src, IniB.Sin_folderOQS), True)
            My.Computer.FileSystem.DeleteFile(Src)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the YZK handler but with the TKK master and flag 0 for both ReadXml and GridSyouOQS.
    ''' </summary>
    Private Sub tkk01resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tkk01resB.Click
        Dim Sflds(), Files, Src As String
        Dim enc As System.Text.Encoding
        Dim sr_allText As String
        Src = ""
        Try
            If My.Computer.FileSystem.DirectoryExists(IniB.Sin_folderOQS) = False Then
                MsgBox(IniB.Sin_folderOQS & "読込フォルダが見つかりませんでした。")
                Exit Sub
            End If

            Sflds = Directory.GetFileSystemEntries(IniB.Sin_folderOQS, "TKKsiquc01res_????????????????????.xml")
            For Each Files In Sflds
                Src = Files '1ファイルごとに処理
            Next

            If My.Computer.FileSystem.FileExists(Src) = False Then
                MsgBox(Src & "ファイルが見つかりませんでした。")
                Exit Sub
            End If
            enc = New System.Text.UTF8Encoding(False)
            sr_allText = My.Computer.FileSystem.ReadAllText(Src, enc)
            If ReadXmlMasterXml(SinfoDir & "\Qualifications\TKKsiquc01res.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Sub
            End If
            ' A failed ReadXml only shows a message; the grid fill, backup and delete below still
            ' run.
            If ReadXml(sr_allText, 0) = False Then
                MsgBox("XMLの復元に失敗しました。")
            End If
            GridSyouOQS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0), 0)

            My.Computer.FileSystem.CopyFile(Src, SinfoDir & "\OQSbackup\" & Format(Now, "yyyyMM") & RightStr(Src, IniB.Sin_folderOQS), True)
            My.Computer.FileSystem.DeleteFile(Src)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub reternB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reternB.Click
        ' Brings oqsPA in front of the controls that share its container.
        oqsPA.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs on every row entry. The guard skips grids with fewer than two columns or two rows.
    ''' </summary>
    Private Sub muDGV_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles muDGV.RowEnter
        If muDGV.ColumnCount < 2 Or muDGV.RowCount < 2 Then
            Exit Sub
        End If

        ' Acts only when the column-2 cell of the entered row is selected and the user answers
        ' Yes.
        If muDGV(2, e.RowIndex).Selected = True Then '被保険者のデータ編集
            If MsgBox(Format(muDGV(2, e.RowIndex).Value, "") & "様の選択されている行の保険データをデータベースに反映しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Icurrent_row is a form-level field; the "TA" step below can move it one row on,
                ' and it keeps that value after the handler.
                Icurrent_row = e.RowIndex
                ' The burden value in column 13 must be one or two characters long: "3" or "10"
                ' pass, while an empty cell or "100" stops here before any connection opens.
                If Len(muDGV(13, Icurrent_row).Value) <> 1 And Len(muDGV(13, Icurrent_row).Value) <> 2 Then
                    MsgBox("負担割合が入力されておりません。")
                    Exit Sub
                End If
                Dim MyDgv As System.Windows.Forms.DataGridView = muDGV
                Dim con As OleDb.OleDbConnection = mainB.OpenNewTyouzaiCON()
                Dim cmd As New OleDb.OleDbCommand
                Dim dr As OleDb.OleDbDataReader = Nothing
                Dim Sctl As Integer
                Dim Id As Integer = 0
                cmd.Connection = con
                Try
                ' OleDb binds the ? placeholders by position, so the AddWithValue calls must stay
                ' in VALUES order. IN_syokumu and IN_recerve get empty literals, not parameters.
                cmd.CommandText = "INSERT INTO insurances (IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_syokumu,IN_koufu_date,IN_yuukou_date,IN_recerve) VALUES (?,?,?,?,'',?,?,'')"
                cmd.Parameters.AddWithValue("@IN_insurance", Format(muDGV(9, Icurrent_row).Value, ""))
                cmd.Parameters.AddWithValue("@IN_kigou", Format(muDGV(10, Icurrent_row).Value, ""))
                ' Columns 11 and 12 are joined with an underscore: "123" and "4" give "123_4".
                cmd.Parameters.AddWithValue("@IN_bangou", Format(muDGV(11, Icurrent_row).Value, "") & "_" & Format(muDGV(12, Icurrent_row).Value, ""))
                ' Val takes the leading number of the text, so "3" gives 3.
                cmd.Parameters.AddWithValue("@IN_rate", Val(muDGV(13, Icurrent_row).Value))
                cmd.Parameters.AddWithValue("@IN_koufu_date", Format(muDGV(14, Icurrent_row).Value, ""))
                cmd.Parameters.AddWithValue("@IN_yuukou_date", Format(muDGV(15, Icurrent_row).Value, ""))
                Sctl = cmd.ExecuteNonQuery() 'データベースの上書き
                ' Clearing the parameters stops the six insert values from being bound to the
                ' SELECT and UPDATE that reuse this command.
                cmd.Parameters.Clear()

                Call Application.DoEvents()

                ' The new row's id is taken as the largest IN_ID, so no other insert into
                ' insurances may come between these two commands.
                cmd.CommandText = "SELECT MAX(IN_ID) AS max_ID FROM insurances" 'データベースの上書きのためカウントを取得
                dr = cmd.ExecuteReader()
                ' MAX returns a single row, so the loop reads one value into Id.
                While (dr.Read = True)
                    Id = dr.Item("max_ID")
                End While
                If dr.IsClosed = False Then
                    dr.Close()
                End If
                ' When column 1 of the row contains "TA", the customer id is taken from the next
                ' row instead.
                If InStr(Format(muDGV(1, Icurrent_row).Value, ""), "TA") > 0 Then
                    Icurrent_row += 1
                End If
                '新規を上書き
                cmd.CommandText = "UPDATE insu_custs SET IN_ID=" & Id & " WHERE IC_custTelID=?"
                ' Id is joined into the SQL text as an integer, and the customer id is the
                ' command's only bound parameter.
                cmd.Parameters.AddWithValue("@IC_custTelID", Format(muDGV(1, Icurrent_row).Value, ""))
                Sctl = cmd.ExecuteNonQuery() 'データベースの上書き
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                Finally
                    ' Runs whether the insert and update succeeded or threw: it closes the reader
                    ' if still open, disposes the command and closes the connection.
                    If dr IsNot Nothing AndAlso dr.IsClosed = False Then
                        dr.Close()
                    End If
                    If cmd IsNot Nothing Then
                        cmd.Dispose()
                    End If
                    CloseNewTyouzaiCON(con)
                End Try
                MyDgv = Nothing
            End If
        End If
    End Sub

End Class
