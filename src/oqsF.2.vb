' Drives a form that looks up a patient in local data, writes a qualification request XML file to
' an output folder, and reads back the response file from an input folder. On Load the form takes
' a named mutex, and only an instance that gets it keeps it in oqsMutex and releases it on
' Disposed. The receive button picks a response file, lets ReadResOQS fill SlevelData, and has
' GridSyouOQS show one grid row per first-dimension index and one column per second-dimension
' index. MultiGridOQS walks the same SlevelData records, pairs each with a database lookup over
' the connection it is given, and marks differing fields.
Partial Public Class oqsF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only when this instance acquired the mutex in Load, so Disposed releases it only when it
    ''' is owned.
    ''' </summary>
    Private oqsMutex As System.Threading.Mutex

#Region "画面作成"
    ''' <summary>
    ''' Icols and Irows are upper bounds rather than counts, which is why the loops run inclusively
    ''' and the grid gets one more row and column than each value. Izure shifts which SxlmMaster row
    ''' supplies the row header texts.
    ''' </summary>
    Private Sub GridSyouOQS(ByVal Icols As Integer, ByVal Irows As Integer, ByVal Izure As Integer)
        '----------------------グリッド更新---
        Dim I As Integer
        Dim A As Integer

        On Error GoTo ErrorHandler
        Cursor.Current = Cursors.WaitCursor
        With oqsDGV
            .Refresh()
            .ClearSelection()
            .ColumnCount = Icols
            .RowCount = Irows
            '=======================================================================
            .EnableHeadersVisualStyles = False 'クリック時の色加工無し
            .ColumnHeadersVisible = True 'タイトル表示
            .RowHeadersVisible = True 'ヘッダー表示
            .AutoGenerateColumns = False
            .AllowUserToResizeRows = False '行の大きさを変更させない
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            ' Hidden while the cells are filled, so the grid does not repaint once per cell. It is
            ' shown again once every value is in.
            .Visible = False
            '=======================================================================
            .ColumnCount = Icols + 1
            .RowCount = Irows + 1
            For I = 0 To Irows
                .Rows(I).HeaderCell.Value = SxlmMaster(8 + Izure, I)
                .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
            Next
            For I = 0 To .ColumnCount - 1
                .Columns(I).DefaultCellStyle.WrapMode = DataGridViewTriState.True '折り返し
                .Columns(I).SortMode = DataGridViewColumnSortMode.Automatic
            Next

            'データ入力
            For I = 0 To Icols
                ' The business combo state is cleared once per column. ComboBusinessSet is then
                ' called for every cell of that column with the row's header key and the raw
                ' value.
                ComboBusinessClear()
                For A = 0 To Irows
                    ' Grid cell (column I, row A) takes SlevelData(A, I), so the data's first
                    ' index runs down the rows and its second index runs across the columns.
                    oqsDGV(I, A).Value = ConvBusinessCodeOQS(SxlmMaster(8 + Izure, A), SlevelData(A, I), True)
                    ComboBusinessSet(SxlmMaster(8 + Izure, A), SlevelData(A, I))
                Next
            Next
            .Visible = True
        End With
        progressF.Close()
        Cursor.Current = Cursors.Default
        Exit Sub
ErrorHandler:
        ' Resume Next continues with the statement after the failing one, so one bad cell does not
        ' stop the rest of the grid from filling.
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number))
        Cursor.Current = Cursors.Default
        Resume Next
    End Sub
    ''' <summary>
    ''' Every SlevelData record (its second index) adds a row built from its own fields. When
    ''' DataCustInOut finds a matching local patient, a second row from the database follows with
    ''' the same No, and columns 9 to 15 of the two rows are compared.
    ''' </summary>
    Private Overloads Sub MultiGridOQS(ByRef yr_mgoCON As OleDb.OleDbConnection)
        Dim TotalNo As Integer = 0
        Dim col As Integer
        Dim row As Integer
        Dim RetVal As Short
        Dim wLen As Integer
        Dim RowColorLine As Color = Color.FromArgb(255, 255, 255, 255)

        On Error GoTo ErrorHandler
        Cursor.Current = Cursors.WaitCursor
        With muDGV
            .Refresh()
            .ClearSelection()
            ' Setting ColumnCount to 0 removes any columns left from an earlier call before the 16
            ' fixed columns are built.
            .ColumnCount = 0
            .RowCount = 1
            .ColumnHeadersVisible = True 'タイトル表示
            .RowHeadersVisible = False 'ヘッダー表示
            .AutoGenerateColumns = False
            .AllowUserToResizeColumns = False 'カラムの大きさを変更させない
            .AllowUserToResizeRows = False '行の大きさを変更させない
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .Visible = False

            .ColumnCount = 16
            .RowCount = 0
            '-----タイトルの大きさ-----
            wLen = 100
            .Columns(0).Width = .Width * 2 / wLen
            .Columns(1).Width = .Width * 9 / wLen
            .Columns(2).Width = .Width * 8 / wLen
            .Columns(3).Width = .Width * 8 / wLen
            .Columns(4).Width = .Width * 2 / wLen
            .Columns(5).Width = .Width * 7 / wLen
            .Columns(6).Width = .Width * 4 / wLen
            .Columns(7).Width = .Width * 3 / wLen
            .Columns(8).Width = .Width * 24 / wLen
            .Columns(9).Width = .Width * 5 / wLen
            .Columns(10).Width = .Width * 6 / wLen
            .Columns(11).Width = .Width * 6 / wLen
            .Columns(12).Width = .Width * 2 / wLen
            .Columns(13).Width = .Width * 2 / wLen
            .Columns(14).Width = .Width * 6 / wLen
            .Columns(15).Width = .Width * 6 / wLen


            .Columns(0).HeaderText = "No"
            .Columns(1).HeaderText = "患者ID"
            .Columns(2).HeaderText = "氏名"
            .Columns(3).HeaderText = "ふりがな"
            .Columns(4).HeaderText = "性別"
            .Columns(5).HeaderText = "生年月日"
            .Columns(6).HeaderText = "種別"
            .Columns(7).HeaderText = "本人家族"
            .Columns(8).HeaderText = "住所"
            .Columns(9).HeaderText = "保険者番号"
            .Columns(10).HeaderText = "記号"
            .Columns(11).HeaderText = "番号"
            .Columns(12).HeaderText = "枝番"
            .Columns(13).HeaderText = "負担割合"
            .Columns(14).HeaderText = "交付年月日"
            .Columns(15).HeaderText = "有効期限"

            .Columns(0).Name = "No"
            .Columns(1).Name = "患者ID"
            .Columns(2).Name = "氏名"
            .Columns(3).Name = "ふりがな"
            .Columns(4).Name = "性別"
            .Columns(5).Name = "生年月日"
            .Columns(6).Name = "種別"
            .Columns(7).Name = "本人家族"
            .Columns(8).Name = "住所"
            .Columns(9).Name = "保険者番号"
            .Columns(10).Name = "記号"
            .Columns(11).Name = "番号"
            .Columns(12).Name = "枝番"
            .Columns(13).Name = "負担割合"
            .Columns(14).Name = "交付年月日"
            .Columns(15).Name = "有効期限"

            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            ' Every column is read-only, and only mismatched cells are unlocked further down.
            ' Turning sorting off stops a header click from reordering rows and splitting each
            ' numbered pair.
            For col = 0 To .ColumnCount - 1
                .Columns(col).ReadOnly = True
                .Columns(col).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            '--------------------------------------------------------------------------
            For row = 0 To SlevelData.GetUpperBound(1)
                ' TotalNo counts records, not grid rows, so both rows of a pair share one number
                ' and one colour. Record 1 is white, record 2 is light green (225,255,225), record
                ' 3 is white again, and so on.
                TotalNo = TotalNo + 1
                If TotalNo Mod 2 > 0 Then
                    RowColorLine = Color.FromArgb(255, 255, 255, 255)
                Else
                    RowColorLine = Color.FromArgb(255, 225, 255, 225)
                End If
                ' These are reset for every record and handed to AcquKindFtanOQS. ormeS, ormMa and
                ' ortFu then fill columns 6, 7 and 13 of the record row.
                Dim ormeS As String = "" 'or 免S
                Dim ormaH As String = ""
                Dim ormMa As String = ""
                Dim ortFu As String = ""
                'リストに追加
                '本人家族
                AcquKindFtanOQS(SlevelData(DIoqs_kou_val("保険者番号"), row), DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), row)),
                                    SlevelData(DIoqs_kou_val("未就学区分"), row),
                                    SlevelData(DIoqs_kou_val("被保険者証一部負担金割合"), row),
                                    SlevelData(DIoqs_kou_val("高齢受給者証一部負担金割合"), row),
                                    SlevelData(DIoqs_kou_val("本人・家族の別"), row),
                                    ormeS, ormaH, ormMa, ortFu)
                ' The record's own row is added first and becomes RowCount - 2 once a database row
                ' follows it.
                muDGV.Rows.Add(TotalNo, StrCheck(SlevelData(DIoqs_kou_val("任意の識別子（医療機関固有項目）"), row)),
                    StrCheck(SlevelData(DIoqs_kou_val("氏名"), row)), StrCheck(SlevelData(DIoqs_kou_val("氏名カナ"), row)),
                    ConvBusinessCodeOQS("性別", StrCheck(SlevelData(DIoqs_kou_val("性別1"), row)), True),
                    DateChangeNum(StrCheck(SlevelData(DIoqs_kou_val("生年月日"), row))),
                    ormeS, ormMa, StrCheck(SlevelData(DIoqs_kou_val("住所"), row)), StrCheck(SlevelData(DIoqs_kou_val("保険者番号"), row)),
                    StrCheck(SlevelData(DIoqs_kou_val("被保険者証記号"), row)), StrCheck(SlevelData(DIoqs_kou_val("被保険者証番号"), row)),
                    StrCheck(SlevelData(DIoqs_kou_val("被保険者証枝番"), row)), ortFu,
                    DateChangeNum(StrCheck(SlevelData(DIoqs_kou_val("被保険者証交付年月日"), row))),
                    DateChangeNum(StrCheck(SlevelData(DIoqs_kou_val("被保険者証有効終了年月日"), row))))
                ' The DBin_outB buffers are cleared before each lookup so values from the previous
                ' record cannot appear in this record's row.
                DBin_outB.ClearCustInOut(3)
                ' The patient key is cut out of the identifier by Substring(7, length - 21). For
                ' example, a 30-character identifier yields the 9 characters starting at index 7.
                ' An identifier shorter than 21 characters raises an error that goes to
                ' ErrorHandler.
                If DBin_outB.DataCustInOut(yr_mgoCON, SlevelData(DIoqs_kou_val("任意の識別子（医療機関固有項目）"), row).Substring(7, Len(SlevelData(DIoqs_kou_val("任意の識別子（医療機関固有項目）"), row)) - 21), "", Format(Now, "yyyy/MM/dd"), 2) Then 'OQS_NOで患者ID検索
                    ' Column 7 converts kubun with Val + 1, so "0" is looked up as "1". Column 12
                    ' is FullStrLeft applied to the part of SinsuS_bangou after "_", while column
                    ' 11 takes the part before it.
                    muDGV.Rows.Add(TotalNo, DBin_outB.ScustS_tel, DBin_outB.ScustS_name, DBin_outB.ScustS_furigana, ConvSeibetuMG(False, DBin_outB.ScustS_disti), Format(CDate(DBin_outB.ScustS_birth), "yyyy/MM/dd"),
                                   DBin_outB.ScustS_kind,
                                   ConvBusinessCodeOQS("本人・家族区分", Format(Val(DBin_outB.ScustS_kubun) + 1, ""), True),
                                   DBin_outB.ScustS_address,
                                   DBin_outB.SinsuS_no, DBin_outB.SinsuS_kigou, LeftStrS(DBin_outB.SinsuS_bangou, "_"), FullStrLeft(RightStr(DBin_outB.SinsuS_bangou, "_"), "0", 2),
                                   Format(DBin_outB.IinsuS_futan, ""), DBin_outB.SinsuS_koufu, DBin_outB.SinsuS_yuukou)
                    ' Lets the form repaint and handle input between records during a long list.
                    System.Windows.Forms.Application.DoEvents()
                Else
                    ' With no local match only the record row exists, so it is coloured as a whole
                    ' row and the comparison below is skipped.
                    muDGV.Rows(muDGV.RowCount - 1).DefaultCellStyle.BackColor = RowColorLine
                    Continue For
                End If
                ' Both rows of the pair get the record's colour. Columns 9 to 15 (insurer number
                ' through expiry date) are compared as text after ChrCndA and Trim.
                For col = 0 To 15
                    With muDGV
                        .Item(col, .RowCount - 2).Style.BackColor = RowColorLine
                        .Item(col, .RowCount - 1).Style.BackColor = RowColorLine
                        Select Case col
                            Case 9, 10, 11, 12, 13, 14, 15
                                If Trim(ChrCndA(Format(.Item(col, .RowCount - 2).Value, ""))) <> Trim(ChrCndA(Format(.Item(col, .RowCount - 1).Value, ""))) Then
                                    ' A mismatch turns both cells red and makes both editable, so
                                    ' only differing insurance fields can be changed.
                                    .Item(col, .RowCount - 2).Style.ForeColor = Color.FromArgb(255, 255, 0, 0)
                                    .Item(col, .RowCount - 1).Style.ForeColor = Color.FromArgb(255, 255, 0, 0)
                                    .Item(col, .RowCount - 2).ReadOnly = False
                                    .Item(col, .RowCount - 1).ReadOnly = False
                                End If
                        End Select
                    End With
                Next
            Next
            .Visible = True
        End With
        Cursor.Current = Cursors.Default
        Exit Sub
ErrorHandler:
        Cursor.Current = Cursors.Default
        If FormLoad("progressF") Then
            progressF.Close()
        End If
        RetVal = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore)
        Select Case RetVal
            Case MsgBoxResult.Abort
                Cursor.Current = Cursors.Default
                Exit Sub
            Case MsgBoxResult.Retry
                ' Retry runs the failing statement again, and Ignore carries on with the statement
                ' after it.
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select
    End Sub
#End Region
#Region "form"
    Private Sub oqsF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Sends the qualification panel behind the other controls, reversing the BringToFront done
        ' in Load.
        QualificationPA.SendToBack()
        If oqsMutex IsNot Nothing Then
            ' The mutex is released only when this instance acquired it in Load.
            oqsMutex.ReleaseMutex()
            oqsMutex.Close()
            oqsMutex = Nothing
        End If
    End Sub
    Private Sub oqsF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormInstance = Me
        ' The mutex is named after the application's product name, so it is shared across
        ' processes. WaitOne(0) tests it without waiting, and a second running copy gets False.
        Dim C As New System.Threading.Mutex(False, System.Windows.Forms.Application.ProductName)
        If C.WaitOne(0, False) = False Then
            MsgBox("二重起動はできません。")
            Call FormZolder()
            System.Windows.Forms.Application.Exit()
            C.Close()
        Else
            oqsMutex = C
        End If

        Dim CON As OleDb.OleDbConnection

        Call Frm_Center(Me)
        cust_oqs_nameCO0.Text = ""
        cust_oqs_nameCO1.Text = ""
        ' The connection is opened and closed around the first combo fill.
        CON = OpenNewTyouzaiCON()
        Call SetCustComboDaHy(cust_oqs_nameCO0, False, True, Bitti_combo, 1, "", 0)
        Call CloseNewTyouzaiCON(CON)
        Call OPS_QualiCOSet()
        ' The date range defaults to the last year, ending now.
        oqsFrontDTP.Value = Now.AddYears(-1)
        oqsBackDTP.Value = Now()
        QualificationPA.BringToFront()
        qualLI.Items.Clear()
    End Sub
#End Region
#Region "患者検索"
    '--------------------------コンボボックス処理--------------------------
    Private Sub cust_oqs_nameCO_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cust_oqs_nameCO0.Enter
        Dim objCO As ComboBox

        objCO = CType(sender, ComboBox)
        Call SelCtlCo(objCO)
    End Sub
    Private Sub cust_oqs_nameCO_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cust_oqs_nameCO0.KeyPress
        Dim objCO As ComboBox
        Dim KeyAsc As Integer '利用者名省略時に入力されたキーコードを取得
        Dim WkStr As String

        ' Enter starts a search and Tab is swallowed. Both become Chr(0) with Handled set, so
        ' neither key reaches the combo.
        KeyAsc = Asc(e.KeyChar)
        objCO = CType(sender, ComboBox)
        If KeyAsc = 13 Then
            KeyAsc = 0
            WkStr = ChrCndA(Trim(objCO.Text))
            ' The search mode passed to SetCustComboDaHy follows the input: 3 for a date, 2 for a
            ' number, 4 when KanaChoice leaves the length unchanged (after ChrCndK), and 5
            ' otherwise.
            If IsDate(WkStr) Then
                Call SetCustComboDaHy(cust_oqs_nameCO1, False, True, Bitti_combo, 3, WkStr, 0)
            ElseIf IsNumeric(WkStr) Then
                Call SetCustComboDaHy(cust_oqs_nameCO1, False, True, Bitti_combo, 2, WkStr, 0)
            ElseIf Len(KanaChoice(WkStr)) = Len(WkStr) Then
                WkStr = ChrCndK(WkStr)
                Call SetCustComboDaHy(cust_oqs_nameCO1, False, True, Bitti_combo, 4, WkStr, 0)
            Else
                Call SetCustComboDaHy(cust_oqs_nameCO1, False, True, Bitti_combo, 5, WkStr, 0)
            End If

            ' With no hits the box shows "該当者なし". One hit is selected at once. Several hits bring
            ' the second combo forward so the user can pick one.
            If cust_oqs_nameCO1.Items.Count = 0 Then
                cust_oqs_nameCO0.Text = "該当者なし"
                cust_oqs_nameCO0.Focus()
            ElseIf cust_oqs_nameCO1.Items.Count = 1 Then
                cust_oqs_nameCO0.Text = CType(cust_oqs_nameCO1.Items(0), String)
                Call ClickCustNameCO(cust_oqs_nameCO0)
            Else
                If cust_oqs_nameCO1.Items.Count > 1 Then
                    cust_oqs_nameCO0.Text = ""
                    cust_oqs_nameCO1.BringToFront()
                    cust_oqs_nameCO1.Focus()
                End If
            End If
        ElseIf KeyAsc = 9 Then
            KeyAsc = 0
        End If
        e.KeyChar = Chr(KeyAsc)
        If KeyAsc = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub cust_oqs_nameCO_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cust_oqs_nameCO1.SelectionChangeCommitted, cust_oqs_nameCO0.SelectionChangeCommitted
        Dim objCO As ComboBox

        objCO = CType(sender, ComboBox)
        Call ClickCustNameCO(objCO)
    End Sub

    ''' <summary>
    ''' Copies the chosen entry into the first combo. When Bqualification_flug is set it also
    ''' appends the entry to qualLI, then empties the result combo so the next search starts fresh.
    ''' </summary>
    Private Sub ClickCustNameCO(ByRef objCO As ComboBox)
        Dim RetVal As Short

        On Error GoTo ErrorHandler
        cust_oqs_nameCO0.BringToFront()
        ' An index of -1 means nothing was chosen, so the result combo keeps its items.
        If objCO.SelectedIndex > -1 Then
            cust_oqs_nameCO0.Text = CStr(objCO.Items(objCO.SelectedIndex))
            If Bqualification_flug Then
                qualLI.Items.Add(CStr(objCO.Items(objCO.SelectedIndex)))
            End If
        Else
            Exit Sub
        End If
        If cust_oqs_nameCO1.Items.Count > 0 Then
            cust_oqs_nameCO1.Items.Clear()
        End If
        Exit Sub
ErrorHandler:
        RetVal = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore)
        Select Case RetVal
            Case MsgBoxResult.Abort
                Cursor.Current = Cursors.Default
                Exit Sub
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select
    End Sub
    Private Sub cust_oqs_nameCO1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cust_oqs_nameCO1.Leave
        ' Puts the input combo back in front after the result list loses focus.
        cust_oqs_nameCO0.BringToFront()
    End Sub
#End Region
#Region "送受信"
    Private Sub siquc01reqB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles siquc01reqB.Click

        Dim wStr As String = ""
        Dim treMsg As String = ""
        Try
            Dim CON As OleDb.OleDbConnection
            Try

                CON = OpenNewTyouzaiCON()
                ' The patient is looked up by the text in the first combo, for today's date, in
                ' mode 2.
                If DBin_outB.DataCustInOut(CON, "", cust_oqs_nameCO0.Text, Format(Now, "yyyy/MM/dd"), 2) Then
                    ' SinsuS_bangou is split at "_", with the part before passed as the number and
                    ' the part after as the branch. The request ID joins "TAsiquc", the digits
                    ' NumChoice takes from C_code, and a timestamp down to the second.
                    wStr = MakeSiquc01reqOQS("", DBin_outB.SinsuS_no, DBin_outB.SinsuS_kigou, LeftStrS(DBin_outB.SinsuS_bangou, "_"), RightStr(DBin_outB.SinsuS_bangou, "_"),
                            Format(CDate(DBin_outB.ScustS_birth), "yyyyMMdd"), Mid(DBin_outB.ScustS_quali, 3, 1), "TAsiquc" & NumChoice(C_code) & Format(Now, "yyyyMMddHHmmss"), "2")
                Else
                    treMsg = treMsg & DBin_outB.ScustS_name & "様のデータ読み込みに失敗しました" & vbCrLf
                End If
                Call CloseNewTyouzaiCON(CON)
                ' An empty request string means the lookup failed, so any message is shown and no
                ' file is written.
                If Len(wStr) = 0 Then
                    If Len(treMsg) > 0 Then MsgBox(treMsg, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' UTF8Encoding(False) writes the XML without a byte-order mark.
                Dim enc As New System.Text.UTF8Encoding(False)
                ' The file name joins "OQSsiquc01req_", today's date and the value ContinueNoOQS
                ' returns for "OQSsiquc01reqNo.dat".
                My.Computer.FileSystem.WriteAllText(Sout_folderOQS & "\" & "OQSsiquc01req_" & Format(Now, "yyyyMMdd") & ContinueNoOQS("OQSsiquc01reqNo.dat") & ".xml", wStr, False, enc)
                If Len(treMsg) > 0 Then
                    treMsg = "資格確認要求ファイルを出力しました。" & vbCrLf & vbCrLf & treMsg
                Else
                    treMsg = "資格確認要求ファイルを出力しました。"
                End If
                MsgBox(treMsg, MsgBoxStyle.OkOnly)
            Catch ex As Exception
                If CON IsNot Nothing AndAlso CON.State = System.Data.ConnectionState.Open Then Call CloseNewTyouzaiCON(CON)
                MessageBox.Show(ex.ToString())
            End Try
        Finally

        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Processes one response file per click: load it, show it, back it up, then delete it so the
    ''' next click finds another one.
    ''' </summary>
    Private Sub siquc01resB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles siquc01resB.Click
        Dim newFName As String = ""
        Try
            Try
                If Not My.Computer.FileSystem.DirectoryExists(Sin_folderOQS) Then
                    MsgBox(Sin_folderOQS & "読込フォルダが見つかりませんでした。")
                    Exit Sub
                End If

                ' The pattern accepts exactly twelve characters between "OQSsiquc01res_" and
                ' ".xml".
                Dim lstFolders As String() = IO.Directory.GetFileSystemEntries(Sin_folderOQS, "OQSsiquc01res_????????????.xml")
                Dim fName As String
                ' The loop leaves newFName holding whichever matching entry came last. With no
                ' match it stays empty, and the FileExists check below ends the click.
                For Each fName In lstFolders
                    newFName = fName
                Next fName

                If Not My.Computer.FileSystem.FileExists(newFName) Then
                    Exit Sub
                End If
                If Not ReadResOQS(newFName) Then
                    Exit Sub
                End If
                ' The upper bounds of the just-loaded SlevelData are passed, with dimension 1 as
                ' columns and dimension 0 as rows, and Izure 0.
                GridSyouOQS(SlevelData.GetUpperBound(1), SlevelData.GetUpperBound(0), 0)

                ' The backup name starts with the current year and month under SinfoDir\OQSbackup,
                ' followed by RightStr of the path against the input folder. An existing backup is
                ' overwritten.
                My.Computer.FileSystem.CopyFile(newFName, SinfoDir & "\OQSbackup\" & Format(Now, "yyyyMM") & RightStr(newFName, Sin_folderOQS), True)
                ' The input file is deleted only after the copy has run, so a failed copy jumps to
                ' the Catch and leaves the file in place.
                My.Computer.FileSystem.DeleteFile(newFName)

            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
        Finally

        End Try
    End Sub
End Class
