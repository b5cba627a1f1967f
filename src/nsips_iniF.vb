''' <summary>
''' Edits NSIPS and qualification-check settings that live in shared variables, and refuses to start
''' while another holder of the same named mutex exists. On Load the mutex is taken, ten timing
''' combo boxes and nine arrays of ten check boxes are cloned from template controls, settings are
''' read from NSIPSini.dat (or reset and written when it is missing), and NSIPS_DATA_SHOW copies the
''' shared values into the controls. t_owariC_Click reverses this through NSIPS_DATA_YOMI, then
''' calls INI_NSIPS_WRITE and closes. Closing builds the SIPS folder tree under the output folder,
''' and FormClosed releases the mutex taken in Load.
''' </summary>
Public Class nsips_iniF


''' <summary>
''' Ten clones of timingCO0, built in NSIPS_ControleLoad; index Mx matches index Mx of ItimingNSI
''' and of every check box array below.
''' </summary>
Dim timingCO() As ComboBox    'タイミングコンボボックス
''' <summary>
''' Each check box array holds ten clones of its template. Index Mx of all nine arrays and
''' timingCO(Mx) together form setting row Mx.
''' </summary>
Dim taiCB() As CheckBox       '薬袋発行しない
Dim zyouCB() As CheckBox       '薬情発行しない
Dim tetiCB() As CheckBox       '服薬手帳発行しない
Dim ryouCB() As CheckBox       '領収書発行しない
Dim tyouACB() As CheckBox       '帳票A発行しない
Dim tyouBCB() As CheckBox       '帳票B発行しない
Dim tyouCCB() As CheckBox       '帳票C出力しない
Dim meiCB() As CheckBox       '明細書発行しない
Dim yobiCB() As CheckBox       '予備しない
''' <summary>
''' Set only when WaitOne succeeds in Load, and released and cleared in FormClosed, so the mutex
''' stays owned for the whole time the form is open.
''' </summary>
Dim nsipsMT As System.Threading.Mutex    '二重起動チェック用(フォーム表示中は保持)


Private Sub nsips_iniF_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
' Cancel is read and written back unchanged, so the close is never cancelled here.
Dim Cancel As Boolean = e.Cancel
Dim Mi As Integer
Dim CloseReason As System.Windows.Forms.CloseReason = e.CloseReason
GuideB7.FormEnabledGuide("nsips_iniF", True)
GuideB7.GuideRelationBackGu("Useful", "InitialMaintenance", "")
e.Cancel = Cancel

' An empty output folder skips folder creation entirely.
If Len(Sout_folderNSI) < 1 Then Exit Sub
' Only SIPS1 is tested. If it exists, nothing is created even when later SIPSn folders are
' missing.
If My.Computer.FileSystem.DirectoryExists(Sout_folderNSI & "\SIPS1") = False Then
    ' Each missing SIPSn gets DATA and INDEX. CreateDirectory also creates the missing parents, so
    ' SIPSn itself appears with them. For example, with C:\out, Mi = 3 yields C:\out\SIPS3\DATA
    ' and C:\out\SIPS3\INDEX.
    For Mi = 1 To 10
        If My.Computer.FileSystem.DirectoryExists(Sout_folderNSI & "\SIPS" & Format(Mi)) = False Then
            My.Computer.FileSystem.CreateDirectory(Sout_folderNSI & "\SIPS" & Format(Mi) & "\DATA")
            My.Computer.FileSystem.CreateDirectory(Sout_folderNSI & "\SIPS" & Format(Mi) & "\INDEX")
        End If
    Next
End If

End Sub

Private Sub nsips_iniF_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    If Not nsipsMT Is Nothing Then
        ' ReleaseMutex must run on the thread that acquired it. Load and FormClosed both run on
        ' the form's UI thread.
        nsipsMT.ReleaseMutex()
        nsipsMT.Close()
        nsipsMT = Nothing
    End If
End Sub

Private Sub nsips_iniF_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
            
    '■二重起動をチェック
    Dim MT As System.Threading.Mutex
    Dim Ret As Short
    
    ' One handler covers all of Load. Retry re-runs the failing statement, and Ignore continues
    ' with the next one.
    On Error GoTo MutexDone
    
    ' The mutex is not initially owned, so WaitOne(0) is what tries to take it, returning at once
    ' instead of blocking. Because it is named by product name, any process using that name shares
    ' it.
    MT = New System.Threading.Mutex(False, Application.ProductName)
    If MT.WaitOne(0, False) = False Then
        MsgBox("二重起動はできません。")
            GuideB7.FormZolder()
            Application.Exit()
    Else
        ' Kept in the field so it stays owned until FormClosed.
        nsipsMT = MT
    End If

    Frm_Center(Me)

    ' NSIPS_ControleLoad clears again itself, so on first load this call only resets the
    ' templates.
    NSIPS_ControleClear()
    NSIPS_ControleLoad()
    
    ' Each of these three combo boxes gets two items, so SelectedIndex 0 means enabled and 1 means
    ' disabled.
    oqs_in_timingCO.Items.Add("「資格確認読込」有効")
    oqs_in_timingCO.Items.Add("「資格確認読込」無効")
    oqs_out_timingCO.Items.Add("「資格確認出力」有効")
    oqs_out_timingCO.Items.Add("「資格確認出力」無効")
    oqs_kao_timingCO.Items.Add("「顔認証読込」有効")
    oqs_kao_timingCO.Items.Add("「顔認証読込」無効")

   'データの読み込み
If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\Initial\NSIPSini.dat") = False Then  '設定ファイルの存在確認
    ' When the file is missing, defaults are reset and written at once, so the next open takes the
    ' read branch.
    INI_NSIPS_RESET()
    INI_NSIPS_WRITE()
Else
    INI_NSIPS_READ()                     '読込
End If
' Must follow NSIPS_ControleLoad, because it indexes the cloned control arrays.
NSIPS_DATA_SHOW()
    GuideB7.FormEnabledGuide("nsips_iniF", False)
Exit Sub
MutexDone:
    ' Shows the error number and text and lets the user abort (close the form), retry, or ignore.
    Ret = MsgBox(Str(Err.Number) & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore)
    Select Case Ret
        Case MsgBoxResult.Abort
            Cursor.Current = Cursors.Default
            Me.Close()
        Case MsgBoxResult.Retry
            Resume
        Case MsgBoxResult.Ignore
            Resume Next
    End Select
End Sub

Private Sub outFolderT_DoubleClick(sender As Object, e As EventArgs)

On Error GoTo outFolderT_DoubleClickError
    
' Clears the sender before the dialog, so Cancel leaves the box empty. The error label swallows
' any failure silently.
DirectCast(sender, TextBox).Text = ""

n_outFBD.Description = "NSIPS接続ファイルを出力するフォルダ"
n_outFBD.RootFolder = System.Environment.SpecialFolder.MyComputer
' The dialog starts at sRoot beneath the My Computer root.
n_outFBD.SelectedPath = sRoot
If n_outFBD.ShowDialog() = DialogResult.OK Then
    DirectCast(sender, TextBox).Text = n_outFBD.SelectedPath
End If
Exit Sub
outFolderT_DoubleClickError:


End Sub

'タイミングコンボボックスの設定
Private Sub NSIPS_ControleLoad()
    
    Dim Mi As Integer
    
    ' Vertical gap in pixels between stacked timing combo boxes.
    Dim width As Integer = 7
    Dim Leftyaji As Integer
    Dim Topyaji As Integer

    SuspendLayout()
    
    NSIPS_ControleClear()
    
    'タイミングの設定
    ReDim timingCO(9)
    ' Row step is the template height plus 7. With a height of 20, row 3 is placed 81 pixels below
    ' timingCO0.Top, and row 0 sits exactly on the template.
    Topyaji = timingCO0.Height + width
    For Mi = 0 To 9
        Leftyaji = Topyaji * Mi
        timingCO(Mi) = New ComboBox
        CtlCopyArrayCmb(timingCO0, timingCO(Mi), timingCO0.Left, timingCO0.Top + Leftyaji)
        GB1.Controls.Add(timingCO(Mi))
    'コンボボックス項目の設定
        timingCO(Mi).BeginUpdate()
        ' Index 0 is blank, so a stored ItimingNSI of 0 shows no timing. Indexes 1 to 9 are the
        ' trigger events that ItimingNSI stores.
        timingCO(Mi).Items.Add("")
        timingCO(Mi).Items.Add("「入力終了(F5)」ボタンをクリックした後")
        timingCO(Mi).Items.Add("「印刷(F6)」ボタンをクリックした後")
        timingCO(Mi).Items.Add("「薬歴(F7)」ボタンをクリックした後")
        timingCO(Mi).Items.Add("「薬袋(F8)」ボタンをクリックした後")
        timingCO(Mi).Items.Add("「処理終了(F10)」ボタンをクリックした後")
        timingCO(Mi).Items.Add("「薬情(&F3)」ボタンをクリックした後")
        timingCO(Mi).Items.Add("「手帳(&F4)」ボタンをクリックした後")
        timingCO(Mi).Items.Add("「会計(&F5)」ボタンをクリックした後")
        timingCO(Mi).Items.Add("調剤データベースにアクセス時 (追加・削除)")
        timingCO(Mi).EndUpdate()
    Next
    ' Clone 0 shares the template's position, so it is brought to the front to cover the template.
    timingCO(0).BringToFront()
    '各処理の発行欄のポジション
    ReDim taiCB(9)
    ReDim zyouCB(9)
    ReDim tetiCB(9)
    ReDim ryouCB(9)
    ReDim tyouACB(9)
    ReDim tyouBCB(9)
    ReDim tyouCCB(9)
    ReDim meiCB(9)
    ReDim yobiCB(9)

    width = 10
    ' Check boxes step horizontally by template width plus 10. With a width of 15, column 4 lies
    ' 100 pixels right of the template.
    Topyaji = taiCB0.Width + width
    For Mi = 0 To 9
        Leftyaji = Topyaji * Mi
                
        '★薬袋発行
        taiCB(Mi) = New CheckBox
        CtlCopyArrayChc(taiCB0, taiCB(Mi), taiCB0.Left + Leftyaji, taiCB0.Top)
        ' Every clone shares one handler that reports its state in indicatorT.
        AddHandler taiCB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(taiCB(Mi))
        
        '★薬情発行
        zyouCB(Mi) = New CheckBox
        CtlCopyArrayChc(zyouCB0, zyouCB(Mi), zyouCB0.Left + Leftyaji, zyouCB0.Top)
        AddHandler zyouCB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(zyouCB(Mi))
        
        '★服薬手帳発行
        tetiCB(Mi) = New CheckBox
        CtlCopyArrayChc(tetiCB0, tetiCB(Mi), tetiCB0.Left + Leftyaji, tetiCB0.Top)
        AddHandler tetiCB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(tetiCB(Mi))
        
        
        '★領収書発行
        ryouCB(Mi) = New CheckBox
        CtlCopyArrayChc(ryouCB0, ryouCB(Mi), ryouCB0.Left + Leftyaji, ryouCB0.Top)
        AddHandler ryouCB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(ryouCB(Mi))
                
        '★帳票A発行
        tyouACB(Mi) = New CheckBox
        CtlCopyArrayChc(tyouACB0, tyouACB(Mi), tyouACB0.Left + Leftyaji, tyouACB0.Top)
        AddHandler tyouACB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(tyouACB(Mi))
        
        '★帳票B発行
        tyouBCB(Mi) = New CheckBox
        CtlCopyArrayChc(tyouBCB0, tyouBCB(Mi), tyouBCB0.Left + Leftyaji, tyouBCB0.Top)
        AddHandler tyouBCB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(tyouBCB(Mi))

        '★帳票C発行
        tyouCCB(Mi) = New CheckBox
        CtlCopyArrayChc(tyouCCB0, tyouCCB(Mi), tyouCCB0.Left + Leftyaji, tyouCCB0.Top)
        AddHandler tyouCCB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(tyouCCB(Mi))

        '★明細書発行
        meiCB(Mi) = New CheckBox
        CtlCopyArrayChc(meiCB0, meiCB(Mi), meiCB0.Left + Leftyaji, meiCB0.Top)
        AddHandler meiCB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(meiCB(Mi))

        '★予備
        yobiCB(Mi) = New CheckBox
        CtlCopyArrayChc(yobiCB0, yobiCB(Mi), yobiCB0.Left + Leftyaji, yobiCB0.Top)
        AddHandler yobiCB(Mi).CheckStateChanged, AddressOf CB1_CheckStateChanged
        GB2.Controls.Add(yobiCB(Mi))
            
    Next
    ' As with the combo boxes, clone 0 overlaps its template and is raised above it.
    taiCB(0).BringToFront()
    zyouCB(0).BringToFront()
    tetiCB(0).BringToFront()
    ryouCB(0).BringToFront()
    tyouACB(0).BringToFront()
    tyouBCB(0).BringToFront()
    tyouCCB(0).BringToFront()
    meiCB(0).BringToFront()
    yobiCB(0).BringToFront()
    ' False resumes layout without forcing an immediate layout pass.
    ResumeLayout(False)
    
End Sub

'チェック状態をindicatorTに表示する
Private Sub CB1_CheckStateChanged(obj As Object, e As EventArgs)
Dim kCB As CheckBox = obj
' States map to texts as follows: Checked means do not issue, Indeterminate means issue, and
' Unchecked means unspecified. These match the 1, 2 and 0 codes used by NSIPS_DATA_SHOW.
Select Case kCB.CheckState
    Case CheckState.Checked
        indicatorT.Text = "発行しない"
    Case CheckState.Indeterminate
        indicatorT.Text = "発行する"
    Case CheckState.Unchecked
        indicatorT.Text = "指定なし"
End Select
End Sub
'各コントロールの解放
Private Sub NSIPS_ControleClear()
    
    Dim Mi As Integer

    ' Clones are removed from their group boxes and the array is set to Nothing, so a later
    ' NSIPS_ControleLoad can rebuild without stacking duplicates. The templates are reset rather
    ' than removed.
    If Not timingCO Is Nothing Then
        For Mi = UBound(timingCO) To 0 Step -1
            GB1.Controls.Remove(timingCO(Mi))
        Next Mi
    End If
    timingCO = Nothing
        ' The template combo box loses its items and text, and each template check box is set back
        ' to Unchecked.
        timingCO0.Items.Clear()
        timingCO0.Text = ""

    If Not taiCB Is Nothing Then
        For Mi = UBound(taiCB) To 0 Step -1
            GB2.Controls.Remove(taiCB(Mi))
        Next Mi
    End If
    taiCB = Nothing
    taiCB0.CheckState = CheckState.Unchecked
    
    If Not zyouCB Is Nothing Then
        For Mi = UBound(zyouCB) To 0 Step -1
            GB2.Controls.Remove(zyouCB(Mi))
        Next Mi
    End If
    zyouCB = Nothing
        zyouCB0.CheckState = CheckState.Unchecked
    
    If Not tetiCB Is Nothing Then
        For Mi = UBound(tetiCB) To 0 Step -1
            GB2.Controls.Remove(tetiCB(Mi))
        Next Mi
    End If
    tetiCB = Nothing
    tetiCB0.CheckState = CheckState.Unchecked
    
    If Not ryouCB Is Nothing Then
        For Mi = UBound(ryouCB) To 0 Step -1
            GB2.Controls.Remove(ryouCB(Mi))
        Next Mi
    End If
    ryouCB = Nothing
        ryouCB0.CheckState = CheckState.Unchecked
    
    If Not tyouACB Is Nothing Then
        For Mi = UBound(tyouACB) To 0 Step -1
            GB2.Controls.Remove(tyouACB(Mi))
        Next Mi
    End If
    tyouACB = Nothing
        tyouACB0.CheckState = CheckState.Unchecked
    
    If Not tyouBCB Is Nothing Then
        For Mi = UBound(tyouBCB) To 0 Step -1
            GB2.Controls.Remove(tyouBCB(Mi))
        Next Mi
    End If
    tyouBCB = Nothing
        tyouBCB0.CheckState = CheckState.Unchecked
    
    If Not tyouCCB Is Nothing Then
        For Mi = UBound(tyouCCB) To 0 Step -1
            GB2.Controls.Remove(tyouCCB(Mi))
        Next Mi
    End If
    tyouCCB = Nothing
        tyouCCB0.CheckState = CheckState.Unchecked
    
    If Not meiCB Is Nothing Then
        For Mi = UBound(meiCB) To 0 Step -1
            GB2.Controls.Remove(meiCB(Mi))
        Next Mi
    End If
    meiCB = Nothing
        meiCB0.CheckState = CheckState.Unchecked
    
    If Not yobiCB Is Nothing Then
        For Mi = UBound(yobiCB) To 0 Step -1
            GB2.Controls.Remove(yobiCB(Mi))
        Next Mi
    End If
    yobiCB = Nothing
        yobiCB0.CheckState = CheckState.Unchecked

End Sub
    

Private Sub NSIPS_DATA_SHOW()
       
    Dim Mx As Integer

    yubinT.Text = SyubinNSI
    outFolderT.Text = Sout_folderNSI
    '一包化と粉砕の指定
    Select Case IconHouNSI
        Case 1
            houRB0.Checked = True
        Case 2
            houRB1.Checked = True
        Case 3
            houRB2.Checked = True
    End Select
    
    ' Codes 1 to 4 pick funRB0 to funRB3.
    Select Case IconFunNSI
        Case 1
            funRB0.Checked = True
        Case 2
            funRB1.Checked = True
        Case 3
            funRB2.Checked = True
        Case 4
            funRB3.Checked = True
    End Select


    For Mx = 0 To 9
        ' ItimingNSI(Mx) must be between -1 and 9. Any other value makes the ComboBox throw, which
        ' Load's error handler catches.
        timingCO(Mx).SelectedIndex = ItimingNSI(Mx)

    'CheckedかIndeterminateかUncheckedのいずれかは表示用

    Select Case ItaiNSI(Mx)
        Case 0
            taiCB(Mx).CheckState = CheckState.Unchecked
        Case 1
            taiCB(Mx).CheckState = CheckState.Checked
        Case 2
            taiCB(Mx).CheckState = CheckState.Indeterminate
    End Select
    
    Select Case IzyouNSI(Mx)
        Case 0
            zyouCB(Mx).CheckState = CheckState.Unchecked
        Case 1
            zyouCB(Mx).CheckState = CheckState.Checked
        Case 2
            zyouCB(Mx).CheckState = CheckState.Indeterminate
    End Select
    
    Select Case ItetiNSI(Mx)
        Case 0
            tetiCB(Mx).CheckState = CheckState.Unchecked
        Case 1
            tetiCB(Mx).CheckState = CheckState.Checked
        Case 2
            tetiCB(Mx).CheckState = CheckState.Indeterminate
    End Select
    
    Select Case IryouNSI(Mx)
        Case 0
            ryouCB(Mx).CheckState = CheckState.Unchecked
        Case 1
            ryouCB(Mx).CheckState = CheckState.Checked
        Case 2
            ryouCB(Mx).CheckState = CheckState.Indeterminate
    End Select
    
    Select Case ItyouANSI(Mx)
        Case 0
            tyouACB(Mx).CheckState = CheckState.Unchecked
        Case 1
            tyouACB(Mx).CheckState = CheckState.Checked
        Case 2
            tyouACB(Mx).CheckState = CheckState.Indeterminate
    End Select
    
    Select Case ItyouBNSI(Mx)
        Case 0
            tyouBCB(Mx).CheckState = CheckState.Unchecked
        Case 1
            tyouBCB(Mx).CheckState = CheckState.Checked
        Case 2
            tyouBCB(Mx).CheckState = CheckState.Indeterminate
    End Select
    
    Select Case ItyouCNSI(Mx)
        Case 0
            tyouCCB(Mx).CheckState = CheckState.Unchecked
        Case 1
            tyouCCB(Mx).CheckState = CheckState.Checked
        Case 2
            tyouCCB(Mx).CheckState = CheckState.Indeterminate
    End Select
    
    Select Case ImeiNSI(Mx)
        Case 0
            meiCB(Mx).CheckState = CheckState.Unchecked
        Case 1
            meiCB(Mx).CheckState = CheckState.Checked
        Case 2
            meiCB(Mx).CheckState = CheckState.Indeterminate
    End Select
    
    Select Case IyobiNSI(Mx)
        Case 0
            yobiCB(Mx).CheckState = CheckState.Unchecked
        Case 1
            yobiCB(Mx).CheckState = CheckState.Checked
        Case 2
            yobiCB(Mx).CheckState = CheckState.Indeterminate
    End Select
    Next
    
    oqs_outT.Text = Sout_folderOQS
    ' Index 0 is enabled and 1 is disabled, from the items added in Load.
    oqs_out_timingCO.SelectedIndex = Iout_timingOQS
    
    oqs_inT.Text = Sin_folderOQS
    oqs_in_timingCO.SelectedIndex = Iin_timingOQS
    oqs_kaoT.Text = Skao_folderOQS
    oqs_kao_timingCO.SelectedIndex = Ikao_timingOQS

End Sub
''' <summary>
''' Copies controls back into the shared settings, the inverse of NSIPS_DATA_SHOW. It must run
''' before INI_NSIPS_WRITE so the written values reflect the form.
''' </summary>
Private Sub NSIPS_DATA_YOMI()
    
    Dim Mx As Integer

    SyubinNSI = yubinT.Text
    Sout_folderNSI = outFolderT.Text
    
    '一包化と粉砕の指定
    If houRB0.Checked = True Then
        IconHouNSI = 1
    ElseIf houRB1.Checked = True Then
        IconHouNSI = 2
    ElseIf houRB2.Checked = True Then
        IconHouNSI = 3
    End If
    
    If funRB0.Checked = True Then
        IconFunNSI = 1
    ElseIf funRB1.Checked = True Then
        IconFunNSI = 2
    ElseIf funRB2.Checked = True Then
        IconFunNSI = 3
    ElseIf funRB3.Checked = True Then
        IconFunNSI = 4
    End If


    For Mx = 0 To 9
        ' An unselected combo box stores -1.
        ItimingNSI(Mx) = timingCO(Mx).SelectedIndex
        ' The CheckState value is stored as its integer, 0, 1 or 2, the same codes NSIPS_DATA_SHOW
        ' reads.
        ItaiNSI(Mx) = taiCB(Mx).CheckState
        IzyouNSI(Mx) = zyouCB(Mx).CheckState
        ItetiNSI(Mx) = tetiCB(Mx).CheckState
        IryouNSI(Mx) = ryouCB(Mx).CheckState
        ItyouANSI(Mx) = tyouACB(Mx).CheckState
        ItyouBNSI(Mx) = tyouBCB(Mx).CheckState
        ItyouCNSI(Mx) = tyouCCB(Mx).CheckState
        ImeiNSI(Mx) = meiCB(Mx).CheckState
        IyobiNSI(Mx) = yobiCB(Mx).CheckState
    Next
    
    Sout_folderOQS = oqs_outT.Text
    Iout_timingOQS = oqs_out_timingCO.SelectedIndex
    
    Sin_folderOQS = oqs_inT.Text
    Iin_timingOQS = oqs_in_timingCO.SelectedIndex
    Skao_folderOQS = oqs_kaoT.Text
    Ikao_timingOQS = oqs_kao_timingCO.SelectedIndex


End Sub
Private Sub t_owariC_Click(sender As Object, e As EventArgs) Handles t_owariC.Click

    ' Updating shared values before writing and closing matters, because FormClosing then builds
    ' the SIPS folders under the newly entered Sout_folderNSI.
    NSIPS_DATA_YOMI()
    
    INI_NSIPS_WRITE()
        
    If Not Me Is Nothing Then
        Me.Close
    End If


End Sub

Private Sub outFolderT_DoubleClick1(sender As Object, e As EventArgs) Handles outFolderT.DoubleClick
    
    ' The field is cleared first, so cancelling the dialog leaves the path empty.
    outFolderT.Text = ""

    ' n_outFBD is shared by every folder handler, so properties not set here, such as
    ' SelectedPath, carry over from its previous use.
    n_outFBD.ShowNewFolderButton = True
    'この上は任意である。すでに作られているなら必要ありません。
    n_outFBD.Description = "NSIPS出力フォルダの選択"
    
    If n_outFBD.ShowDialog() = DialogResult.OK Then
        outFolderT.Text = n_outFBD.SelectedPath
    End If
End Sub

Private Sub ops_outT_DoubleClick(sender As Object, e As EventArgs) Handles oqs_outT.DoubleClick
    ' Same pattern for the request output folder: the field is cleared, then filled only when OK
    ' is pressed.
    oqs_outT.Text = ""

    n_outFBD.ShowNewFolderButton = True
    'この上は任意である。すでに作られているなら必要ありません。
    n_outFBD.Description = "資格確認ファイル出力先フォルダ(req)の選択"
    
    If n_outFBD.ShowDialog() = DialogResult.OK Then
        oqs_outT.Text = n_outFBD.SelectedPath
    End If
End Sub

Private Sub ops_inT_DoubleClick(sender As Object, e As EventArgs) Handles oqs_inT.DoubleClick
    ' Same pattern for the response read folder.
    oqs_inT.Text = ""

    n_outFBD.ShowNewFolderButton = True
    'この上は任意である。すでに作られているなら必要ありません。
    n_outFBD.Description = "資格確認ファイル読込先フォルダ(res)の選択"
    
    If n_outFBD.ShowDialog() = DialogResult.OK Then
        oqs_inT.Text = n_outFBD.SelectedPath
    End If

End Sub

Private Sub oqs_kaoT_DoubleClick(sender As Object, e As EventArgs) Handles oqs_kaoT.DoubleClick
    ' Same pattern for the face-authentication result read folder.
    oqs_kaoT.Text = ""

    n_outFBD.ShowNewFolderButton = True
    'この上は任意である。すでに作られているなら必要ありません。
    n_outFBD.Description = "顔認証結果ファイル読込先フォルダ(res)の選択"
    
    If n_outFBD.ShowDialog() = DialogResult.OK Then
        oqs_kaoT.Text = n_outFBD.SelectedPath
    End If


End Sub
End Class
