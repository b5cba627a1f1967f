Option Explicit On
Option Compare Binary

Imports System
Imports System.Security.Cryptography
Imports System.Text

Imports Microsoft.Win32
Imports adox

Partial Public Class epsF
    Inherits System.Windows.Forms.Form

    Public WithEvents DIM09resB As System.Windows.Forms.Button
    Public WithEvents DIM09reqB As System.Windows.Forms.Button
    Public WithEvents PIR13resB As System.Windows.Forms.Button
    Public WithEvents PIR13reqB As System.Windows.Forms.Button
    Public WithEvents DIM10resB As System.Windows.Forms.Button
    Public WithEvents DIM10reqB As System.Windows.Forms.Button
    Public WithEvents DIM12resB As System.Windows.Forms.Button
    Public WithEvents DIM12reqB As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Private processMutex As System.Threading.Mutex

    ''' <summary>
    ''' Entering the search box hands it to SelCtlCo before the user types a query.
    ''' </summary>
    Private Sub cust_eqs_nameCO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cust_eps_nameCO0.Enter
        Dim objCO = CType(sender, ComboBox)
        Call SelCtlCo(objCO)
    End Sub

    ''' <summary>
    ''' Enter runs a customer search on the typed text and fills cust_eps_nameCO1 with the hits. Tab
    ''' is swallowed so focus does not move. Both keys are cancelled by turning the character into
    ''' Chr(0) and marking the event handled.
    ''' </summary>
    Private Sub cust_eqs_nameCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cust_eps_nameCO0.KeyPress
        Dim B As Integer
        B = Asc(e.KeyChar)
        Dim objCO = CType(sender, ComboBox)

        Select Case B
            Case 13 'CR
                B = 0

                ' The search mode is chosen from the normalised text. IsDate is tested first, so
                ' text such as "2020/1/5" goes to mode 3 and never reaches the numeric test; "123"
                ' goes to mode 2.
                Dim StrWork As String = ChrCndA(Trim(objCO.Text))
                If (IsDate(StrWork) = True) Then
                    SetCustComboDaHy(Me.cust_eps_nameCO1, False, True, Bitti_combo, 3, StrWork, 0)
                ElseIf (IsNumeric(StrWork)) Then
                    SetCustComboDaHy(Me.cust_eps_nameCO1, False, True, Bitti_combo, 2, StrWork, 0)
                ElseIf (Len(KanaChoice(StrWork)) = Len(StrWork)) Then
                    StrWork = ChrCndK(StrWork)
                    SetCustComboDaHy(Me.cust_eps_nameCO1, False, True, Bitti_combo, 4, StrWork, 0)
                Else
                    SetCustComboDaHy(Me.cust_eps_nameCO1, False, True, Bitti_combo, 5, StrWork, 0)
                End If

                ' The hit count decides the next step. No hits puts the "no match" text back in
                ' the search box. One hit is selected at once. Several hits raise the result list
                ' over the search box so the user can pick one.
                If Me.cust_eps_nameCO1.Items.Count = 0 Then
                    Me.cust_eps_nameCO0.Text = "該当者なし"
                    Me.cust_eps_nameCO0.Focus()
                ElseIf Me.cust_eps_nameCO1.Items.Count = 1 Then
                    Me.cust_eps_nameCO0.Text = Me.cust_eps_nameCO1.Items(0)
                    ClickCustNameCO(Me.cust_eps_nameCO0)
                ElseIf Me.cust_eps_nameCO1.Items.Count > 1 Then
                    Me.cust_eps_nameCO0.Text = ""
                    Me.cust_eps_nameCO1.BringToFront()
                    Me.cust_eps_nameCO1.Focus()
                End If

            Case 9 'Tab
                B = 0
        End Select

        e.KeyChar = Chr(B)
        If B = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Both combos share this handler, so a pick from the result list goes through the same path as
    ''' a pick from the main box.
    ''' </summary>
    Private Sub cust_eqs_nameCO_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cust_eps_nameCO0.SelectionChangeCommitted, cust_eps_nameCO1.SelectionChangeCommitted
        Dim objCO = CType(sender, ComboBox)
        Call ClickCustNameCO(objCO)
    End Sub
    ''' <summary>
    ''' Copies the picked entry into cust_eps_nameCO0 and, while Bqualification_flug is set, also
    ''' appends it to qualLI. With no selection (index -1) it returns before clearing anything.
    ''' Otherwise it empties the result list so the next search starts from an empty list.
    ''' </summary>
    Private Sub ClickCustNameCO(ByRef objCO As System.Windows.Forms.ComboBox)
        On Error GoTo Err_Renamed
        Dim fstr As String
        Me.cust_eps_nameCO0.BringToFront()
        If objCO.SelectedIndex > -1 Then
            Me.cust_eps_nameCO0.Text = objCO.Items(objCO.SelectedIndex)
            If Bqualification_flug = True Then
                fstr = objCO.Items(objCO.SelectedIndex)
                Me.qualLI.Items.Add(fstr)
            End If
        Else
            Exit Sub
        End If

        If Me.cust_eps_nameCO1.Items.Count > 0 Then
            Me.cust_eps_nameCO1.Items.Clear()
        End If
        Exit Sub

' Lets the user choose per error. Retry re-runs the failing statement, Ignore continues after it,
' and Abort only resets the cursor and falls out of the method.
Err_Renamed:
        Dim ret As Short
        ret = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore)
        Select Case ret
            Case MsgBoxResult.Abort
                Cursor.Current = Cursors.Default
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Puts the search box back on top once the result list loses focus, so the overlapping list
    ''' does not stay visible.
    ''' </summary>
    Private Sub cust_eqs_nameCO1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cust_eps_nameCO1.Leave
        Me.cust_eps_nameCO0.BringToFront()
    End Sub

    ''' <summary>
    ''' Gives up the single-instance mutex taken in epsF_Load. Clearing the field afterwards means a
    ''' second close event finds Nothing and does not release it again.
    ''' </summary>
    Private Sub epsF_ReleaseProcessMutex(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not IsNothing(processMutex) Then
            'ミューテックスを解放する
            processMutex.ReleaseMutex()
            processMutex.Close()
            processMutex = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Registers the form in FormInstance, enforces a single running instance, centres the form,
    ''' and loads the initial customer list.
    ''' </summary>
    Private Sub epsF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormInstance = Me
        ' The mutex is named after Application.ProductName, so every process of this application
        ' shares it. WaitOne with a zero timeout only tests ownership and never blocks.
        Dim checkDifferentProcesses As New System.Threading.Mutex(False, Application.ProductName)

        'ミューテックスの所有権を要求する
        If Not checkDifferentProcesses.WaitOne(0, False) Then
            'ミューテックスの所有権を得られない場合は、すでに起動していると判断する
            MsgBox("二重起動はできません。")
            ' When another instance already holds the mutex, FormZolder is called and the
            ' application exits before any data is loaded.
            FormZolder()
            Application.Exit()
            Exit Sub
        End If
        'ミューテックスを終了時まで保持する
        processMutex = checkDifferentProcesses

        Call Frm_Center(Me)

        Me.cust_eps_nameCO0.Text = ""
        Me.cust_eps_nameCO1.Text = ""

        ' A connection is opened before the initial mode-1 fill with an empty query and closed
        ' right after it.
        Dim mCN As OleDb.OleDbConnection
        mCN = OpenNewTyouzaiCON()
        Call SetCustComboDaHy(Me.cust_eps_nameCO0, False, True, Bitti_combo, 1, "", 0)
        Call CloseNewTyouzaiCON(mCN)

    End Sub

    ''' <summary>
    ''' Empties both result grids, the raw level grid and the expanded prescription grid, before new
    ''' data is shown.
    ''' </summary>
    Private Sub GridClearEPS()
        Me.epsDGV.Refresh()
        Me.epsDGV.ClearSelection()
        Me.epsDGV.Rows.Clear()
        Me.eps2DGV.Refresh()
        Me.eps2DGV.ClearSelection()
        Me.eps2DGV.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Icols and Irows are upper bounds, not counts, so the grid gets Icols+1 columns and Irows+1
    ''' rows. For example, Icols=2 and Irows=5 give 3 columns and 6 rows. Each row is labelled from
    ''' SxlmMaster(8, row). Each cell comes from SlevelData(row, column).
    ''' </summary>
    Private Sub GridSyouEPS(ByVal Icols As Integer, ByVal Irows As Integer)
        On Error GoTo ErrL
        Cursor.Current = Cursors.WaitCursor

        Dim h, i As Integer
        With Me.epsDGV
            .ColumnCount = Icols
            .RowCount = Irows
            .EnableHeadersVisualStyles = False
            .ColumnHeadersVisible = True
            .RowHeadersVisible = True
            .AutoGenerateColumns = False
            .AllowUserToResizeRows = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells

            ' The grid stays hidden while it is resized and filled, and is shown again once all
            ' cells are set.
            .Visible = False
            .ColumnCount = Icols + 1
            .RowCount = Irows + 1

            For h = 0 To Irows
                .Rows(h).HeaderCell.Value = SxlmMaster(8, h)
                .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
            Next

            For h = 0 To .ColumnCount - 1 Step 1
                .Columns(h).DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.True
                .Columns(h).SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
            Next

            For h = 0 To Icols ' DATE
                ' SprescriptData grows by one slot per column and keeps earlier slots. It is the
                ' input PrescriptXML reads later.
                ReDim Preserve SprescriptData(h)

                For i = 0 To Irows 'Lavel
                    ' Rows with one of these four labels hold Base64 text encoded as UTF-8, which
                    ' is decoded for display. Because the decoded text is stored per column, the
                    ' last such row in a column is what SprescriptData keeps.
                    If (Format(.Rows(i).HeaderCell.Value, "") = "処方箋情報") Or
                      (Format(.Rows(i).HeaderCell.Value, "") = "調剤結果") Or
                      (Format(.Rows(i).HeaderCell.Value, "") = "確定前調剤結果情報") Or
                      (Format(.Rows(i).HeaderCell.Value, "") = "保管調剤結果") Then
                        SprescriptData(h) = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(SlevelData(i, h)))
                        Me.epsDGV.Item(h, i).Value = SprescriptData(h)
                    Else
                        Me.epsDGV.Item(h, i).Value = SlevelData(i, h)
                    End If
                Next
            Next
            .Visible = True
        End With

        ' The progress form is closed only on the normal path. On error, Resume Next continues
        ' with the next statement, so one bad cell does not stop the fill.
        progressF.Close()
        Cursor.Current = Cursors.Default
        Exit Sub
ErrL:
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.OkOnly)
        Cursor.Current = Cursors.Default
        Resume Next
    End Sub

    ''' <summary>
    ''' Skinou selects which XML master file describes the rows: the PIR07 response uses
    ''' Prescription.dat, and the DIM01, DIM03 and DIM12 responses use DispPrescription.dat.
    ''' </summary>
    Private Sub PrescriptXML(ByVal Skinou As String)
        Dim idn As Integer = 0
        Dim fn As String = ""

        Select Case Skinou
            Case "EPSsiPIR07res"
                fn = SinfoDir + "\Prescription\Prescription.dat"
            Case "EPSsiDIM01res", "EPSsiDIM03res", "EPSsiDIM12res"
                fn = SinfoDir + "\Prescription\DispPrescription.dat"

        End Select

        If Not ReadXmlMasterXml(fn) Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' The three level arrays are cleared before parsing so the grid built below is not mixed
        ' with data from an earlier response.
        If Not IsNothing(SlevelPreData) Then
            SlevelPreData = Nothing
        End If
        If Not IsNothing(SconversionPharmaData) Then
            SconversionPharmaData = Nothing
        End If
        If Not IsNothing(SconversionChPharmaData) Then
            SconversionChPharmaData = Nothing
        End If

        ' Each decoded document in SprescriptData is parsed in turn with its index. The first
        ' failure stops the method before the grid is built.
        For idn = 0 To SprescriptData.GetUpperBound(0)
            If Not ReadPreXml(SprescriptData(idn), idn) Then    'idn = Lavel
                MsgBox("XMLの復元に失敗しました。", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        Next

        ' Dimension 0 of SlevelPreData becomes the rows, and dimensions 1 and 2 are flattened into
        ' columns. With upper bounds 1 and 2 this passes 2*3=6, and the grid then allocates 7
        ' columns.
        Call GridSyou2_EPS(((SlevelPreData.GetUpperBound(1) + 1) * (SlevelPreData.GetUpperBound(2) + 1)), SlevelPreData.GetUpperBound(0))

    End Sub

    ''' <summary>
    ''' Builds the expanded grid from SlevelPreData(label, date, code). The cell for date j and code
    ''' k sits in column j*(upper bound of dimension 2 + 1)+k. For example, with upper bound 2, j=1
    ''' and k=2 land in column 5. The row label decides how each value is rendered.
    ''' </summary>
    Private Sub GridSyou2_EPS(ByVal Icols As Integer, ByVal Irows As Integer)
        On Error GoTo ErrL
        Cursor.Current = Cursors.WaitCursor

        Dim i, j, k As Integer
        Dim strArrayV As String
        Dim cvrtV As String
        Dim i2j As Integer
        Dim cvrtYak As String
        Dim i3k As Integer

        With Me.eps2DGV
            .ColumnCount = Icols
            .RowCount = Irows
            .EnableHeadersVisualStyles = False
            .ColumnHeadersVisible = True
            .RowHeadersVisible = True
            .AutoGenerateColumns = False
            .AllowUserToResizeRows = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells

            .Visible = False
            .ColumnCount = Icols + 1
            .RowCount = Irows + 1

            For i = 0 To Irows
                .Rows(i).HeaderCell.Value = SxlmMaster(8, i)
                .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
            Next

            For j = 0 To .ColumnCount - 1 Step 1
                .Columns(j).DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.True
                .Columns(j).SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
            Next

            For j = 0 To SlevelPreData.GetUpperBound(1) 'DATE
                For k = 0 To SlevelPreData.GetUpperBound(2) ' CODE
                    For i = 0 To SlevelPreData.GetUpperBound(0) 'Lavel
                        If (Format(.Rows(i).HeaderCell.Value, "") = "PrescriptionDocument") Or
                            (Format(.Rows(i).HeaderCell.Value, "") = "DispensingDocument") Then
                            ' Document rows hold Base64 UTF-8 text. An empty or missing value is
                            ' written to the cell unchanged.
                            strArrayV = SlevelPreData(i, j, k)
                            If Not IsNothing(strArrayV) AndAlso Len(strArrayV) > 0 Then
                                strArrayV = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(SlevelPreData(i, j, k)))
                                If Format(.Rows(i).HeaderCell.Value, "") = "PrescriptionDocument" Then
                                    ' A prescription document also opens the QR code view through
                                    ' mainF and copies the text into PrescriptionF.qrT. Bare LF
                                    ' line ends are turned into CRLF only when the text has no
                                    ' CRLF yet, so the text box shows the lines.
                                    Call mainF.QRcodeM_Click(mainF.QRcodeM, New System.EventArgs)
                                    If InStr(strArrayV, vbCrLf) <= 0 Then
                                        strArrayV = strArrayV.Replace(vbLf, vbCrLf)
                                    End If
                                    PrescriptionF.qrT.Text = strArrayV
                                End If
                            End If

                            Me.eps2DGV.Item((j * (SlevelPreData.GetUpperBound(2) + 1)) + k, i).Value = strArrayV

                        ElseIf (Format(.Rows(i).HeaderCell.Value, "") = "PrescriptionSign") Or
                            (Format(.Rows(i).HeaderCell.Value, "") = "DispensingSign") Then

                            ' For signature rows, a key pair is obtained from CreateKeys, the cell
                            ' value is signed with the private key and checked with the public
                            ' key, and the outcome is shown in a message box. The raw value is
                            ' written to the grid either way.
                            Dim vata1 As String = SlevelPreData(i, j, k)
                            If Not IsNothing(vata1) AndAlso Len(vata1) > 0 Then
                                Dim privK As String = ""
                                Dim pubKey As String = ""
                                Call CreateKeys(pubKey, privK)

                                Dim ds1 As String = CreateDigitalSignature(vata1, privK)
                                Dim cbl As Boolean = VerifyDigitalSignature(vata1, ds1, pubKey)
                                If cbl = True Then
                                    MsgBox("Dispensing検証成功")
                                Else
                                    MsgBox("Dispensing検証失敗")
                                End If
                            End If
                            Me.eps2DGV.Item((j * (SlevelPreData.GetUpperBound(2) + 1)) + k, i).Value = SlevelPreData(i, j, k)
                        Else
                            ' SconversionChPharmaData(0,0,0) stores the row index the conversion
                            ' data belongs to. When it matches this row, fields 1 and 2 fill the
                            ' two rows directly below. For example, a marker of 31 fills rows 32
                            ' and 33.
                            If (Format(.Rows(i).HeaderCell.Value, "") = "ConversionPharmaceuticalCode") Then
                                If Not IsNothing(SconversionChPharmaData) Then
                                    If Val(SconversionChPharmaData(0, 0, 0)) = i Then
                                        Me.eps2DGV.Item((j * (SlevelPreData.GetUpperBound(2) + 1)) + k, i + 1).Value = SconversionChPharmaData(1, 0, 0)
                                        Me.eps2DGV.Item((j * (SlevelPreData.GetUpperBound(2) + 1)) + k, i + 2).Value = SconversionChPharmaData(2, 0, 0)
                                    End If
                                End If

                            ElseIf (Format(.Rows(i).HeaderCell.Value, "") = "ConversionREcode") Then
                                cvrtV = ""
                                i2j = 0

                                ' The RE code row sits a fixed distance below the marker row it
                                ' belongs to. Row 34 reads field 3 of SconversionChPharmaData when
                                ' the marker is 31. Rows 16, 22 and 24 read field 1 of
                                ' SconversionPharmaData when its marker is 15, 21 or 23. All
                                ' entries for date j are joined with CRLF.
                                If (i = 34) Then
                                    If Not IsNothing(SconversionChPharmaData) Then
                                        If Val(SconversionChPharmaData(0, 0, 0)) = i - 3 Then
                                            For i2j = 0 To SconversionChPharmaData.GetUpperBound(2)
                                                cvrtV = cvrtV & SconversionChPharmaData(3, j, i2j) & vbCrLf
                                            Next
                                        End If
                                    End If
                                ElseIf (i = 16) Or (i = 22) Or (i = 24) Then
                                    If Not IsNothing(SconversionPharmaData) Then
                                        If Val(SconversionPharmaData(0, 0, 0)) = i - 1 Then
                                            For i2j = 0 To SconversionPharmaData.GetUpperBound(2)
                                                cvrtV = cvrtV & SconversionPharmaData(1, j, i2j) & vbCrLf
                                            Next
                                        End If
                                    End If
                                End If
                                Me.eps2DGV.Item((j * (SlevelPreData.GetUpperBound(2) + 1)) + k, i).Value = cvrtV

                            ElseIf (Format(.Rows(i).HeaderCell.Value, "") = "ConversionYJcode") Then
                                cvrtYak = ""
                                i3k = 0

                                ' The YJ code row follows the same scheme. Row 35 reads field 4
                                ' when the marker is 31, and rows 17, 23 and 25 read field 2 when
                                ' the marker is 15, 21 or 23. Each array carries one marker, so
                                ' only one group of rows is filled per array. Val turns a
                                ' non-numeric marker into 0.
                                If (i = 35) Then
                                    If Not IsNothing(SconversionChPharmaData) Then
                                        If Val(SconversionChPharmaData(0, 0, 0)) = i - 4 Then
                                            For i3k = 0 To SconversionChPharmaData.GetUpperBound(2)
                                                cvrtYak = cvrtYak & SconversionChPharmaData(4, j, i3k) & vbCrLf
                                            Next
                                        End If
                                    End If
                                ElseIf (i = 17) Or (i = 23) Or (i = 25) Then
                                    If Not IsNothing(SconversionPharmaData) Then
                                        If Val(SconversionPharmaData(0, 0, 0)) = i - 2 Then
                                            For i3k = 0 To SconversionPharmaData.GetUpperBound(2)
                                                cvrtYak = cvrtYak & SconversionPharmaData(2, j, i3k) & vbCrLf
                                            Next
                                        End If
                                    End If
                                End If
                                Me.eps2DGV.Item((j * (SlevelPreData.GetUpperBound(2) + 1)) + k, i).Value = cvrtYak

                            Else
                                ' All other rows copy the stored value, and cells with no value
                                ' are left blank.
                                If Not IsNothing(SlevelPreData(i, j, k)) AndAlso Len(SlevelPreData(i, j, k)) > 0 Then
                                    Me.eps2DGV.Item((j * (SlevelPreData.GetUpperBound(2) + 1)) + k, i).Value = SlevelPreData(i, j, k)
                                End If
                            End If
                        End If
                    Next
                Next
            Next
            .Visible = True
        End With

        ' The progress form is closed and the cursor restored once every cell has been written.
        progressF.Close()
        Cursor.Current = Cursors.Default

        Exit Sub
ErrL:
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.OkOnly)
        Cursor.Current = Cursors.Default
        Resume Next
    End Sub

End Class
