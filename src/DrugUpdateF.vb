Imports System.Threading
Imports System.Data.OleDb
Imports System.Net
Imports System.Text
Imports System.ComponentModel
Imports System.IO
Imports Microsoft
Imports System.Windows
Imports System.ComponentModel.design
Public Class DrugUpdateF
    Dim LInetHnd As Integer
    Dim Burl_flug As Boolean
    Dim Sdrug_data As String
    Dim Sdbfilename As String
    Dim IdownFlug As Integer
    Dim Skekka As String
    Dim appMutex As Mutex

    Dim downloadClient As System.Net.WebClient = Nothing

    'ステータスバーに表示するテキスト
    Private Sub DrugUpdateF_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, not only the first, so the guide text is set again whenever
        ' the user comes back to this form.
        Call GuideIndicateGu("DaMaDrRe1", 1)
    End Sub

    ''' <summary>
    ''' Every close attempt restores the calling screen through the guide helpers. The
    ''' single-instance mutex is given up only when the close goes ahead, because releasing it while
    ''' the form stays open would let a second copy start beside it.
    ''' </summary>
    Private Sub DrugUpdateF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = e.Cancel
        Dim CloseReason As [CloseReason] = e.CloseReason


        Call FormEnabledGuide("DrugUpdateF", True)  '戻り
        Call GuideRelationBackGu("DataMaintenanceDrugUpdate", "", "")

        e.Cancel = Cancel
        ' ReleaseMutex has to run on the thread that acquired the mutex in Load, and both handlers
        ' run on the UI thread. Setting the field to Nothing stops a later close event from
        ' releasing it a second time.
        If e.Cancel = False AndAlso appMutex IsNot Nothing Then
            appMutex.ReleaseMutex()
            appMutex.Close()
            appMutex = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Sets the window up in a fixed order: single-instance check, centring, buttons in state 0,
    ''' then a look for update files left in the temporary folder by an earlier download. The first
    ''' leftover file found decides IdownFlug and moves the buttons to state 3. The files are
    ''' checked in this order: drug database, generic-name data, English database. In state 3 the
    ''' user can apply the file with kousinB or discard it with cancelB.
    ''' </summary>
    Private Sub DrugUpdateF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The mutex name is the product name, so every copy of the program contends for the same
        ' system-wide object. False means the constructor does not take ownership by itself.
        Dim mutex As New System.Threading.Mutex(False, Application.ProductName)
        ' アプリケーションの二重起動確認
        ' WaitOne()の引数が0のため、ミューテックスの所有権を即座に要求
        ' 戻り値がFalseなら、他で所有権を取得している（二重起動している）
        If mutex.WaitOne(0, False) = False Then
            MsgBox("二重起動はできません。")
            Call FormZolder()
            Application.Exit()
            mutex.Close()
        Else
            ' Keeping the acquired mutex in a field holds ownership after this local goes out of
            ' scope. FormClosing releases it.
            appMutex = mutex
        End If

        Call Frm_Center(Me)     'フォームの中央移動'

        ' State 0 leaves only the download buttons and exit usable until an input file is present.
        Call ENABLED_Cmmand(0)

        ' Only these three files are looked for at start-up. The companion files
        ' Update_exception.dat and JpEnYouhou.txt are checked later in kousinB, which stops with a
        ' message if one is missing.
        If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_drDB.mdb") = True Then
            IdownFlug = 1
            ' State 3 enables kousinB and cancelB and keeps exit available, unlike state 1 after a
            ' fresh download, where exit is disabled.
            Call ENABLED_Cmmand(3)
            MsgBox("医薬品データ更新用ファイルが存在すします。" & vbCrLf _
                 & "このまま医薬品データを更新する場合は「更新開始」ボタンを、" & vbCrLf _
                 & "最新の更新ファイルをダウンロードする場合は「キャンセル」ボタンをクリックして更新ファイルを削除し、新たにダウンロードして更新してください。")

            ' Exit Sub returns before the FormEnabledGuide call at the end of the handler, so each
            ' branch makes that call itself.
            Call FormEnabledGuide("DrugUpdateF", False)  '戻り
            Exit Sub
        ElseIf My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_general.dat") = True Then
            IdownFlug = 2
            Call ENABLED_Cmmand(3)
            MsgBox("一般名データ更新用ファイルが存在すします。" & vbCrLf _
                & "このまま一般名データを更新する場合は「更新開始」ボタンを、" & vbCrLf _
                & "最新の更新ファイルをダウンロードする場合は「キャンセル」ボタンをクリックして更新ファイルを削除し、新たにダウンロードして更新してください。")

            Call FormEnabledGuide("DrugUpdateF", False)  '戻り
            Exit Sub
        ElseIf My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\UpdateEng_drDB.mdb") = True Then
            IdownFlug = 3
            Call ENABLED_Cmmand(3)
            MsgBox("英語説明文ファイルが存在すします。" & vbCrLf _
                 & "このまま英語説明文データを更新する場合は「更新開始」ボタンを、" & vbCrLf _
                 & "最新の更新ファイルをダウンロードする場合は「キャンセル」ボタンをクリックして更新ファイルを削除し、新たにダウンロードして更新してください。")

            Call FormEnabledGuide("DrugUpdateF", False)  '戻り
            Exit Sub
        End If


        Call FormEnabledGuide("DrugUpdateF", False)  '戻り
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which restores the calling screen and releases the single-instance
    ''' mutex.
    ''' </summary>
    Private Sub I_owariB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles I_owariB.Click
        If Me IsNot Nothing Then        'Nullを調べる 
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Applies the pending update chosen by IdownFlug. Each branch first confirms its input files
    ''' exist, opens the target database through the shared connection helpers and runs the matching
    ''' routine. It closes the connection on both success and failure, and deletes the input file
    ''' only after success, so a failed update leaves the file in place for another try. On success
    ''' the buttons move to state 2.
    ''' </summary>
    Private Sub kousinB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kousinB.Click    '更新開始'
        ' Any runtime error not handled inside the routines lands at err_Renamed. There the user
        ' picks Abort to leave, Retry to run the failing statement again, or Ignore to carry on at
        ' the statement after it.
        On Error GoTo err_Renamed
        Cursor.Current = Cursors.WaitCursor
        ' Puts back the normal font after a download message left dataRT in the large bold font.
        dataRT.Font = Font10
        If IdownFlug = 1 Then
            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_drDB.mdb") = False Then
                MsgBox(SinfoDir + "\TaData\Temporary\" + " フォルダに、医薬品データ更新用ファイル " + "Update_drDB.mdb が存在しません。")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            ' The caller opens this connection and passes it in; Drug_Update opens and closes only
            ' its own connection to the downloaded file.
            Dim dr_duCON As OleDbConnection = OpenNewDrugCON() 'new データベースの接続を開く

            If Drug_Update(dr_duCON) = False Then
                CloseNewDrugCON(dr_duCON) 'new データベースの接続を閉じる
                MsgBox("医薬品データ更新に失敗しました。")
                Exit Sub
            End If
            CloseNewDrugCON(dr_duCON) 'new データベースの接続を閉じる

            '更新ファイルの削除'
            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_drDB.mdb") Then
                Kill(SinfoDir + "\TaData\Temporary\Update_drDB.mdb")
            End If

        ElseIf IdownFlug = 2 Then
            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_general.dat") = False Then
                MsgBox(SinfoDir + "\TaData\Temporary\" + " フォルダに、一般名データ更新用ファイル " + "Update_general.dat が存在しません。")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If


            ' Both generic-name inputs are checked before any connection is opened, so a missing
            ' exception file stops the update before the generic-name table is touched.
            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_exception.dat") = False Then
                MsgBox(SinfoDir + "\TaData\Temporary\" + " フォルダに、一般名例外コードデータ更新用ファイル " + "Update_exception.dat が存在しません。")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            Dim dr_guCON As OleDbConnection = OpenNewDrugCON() 'new データベースの接続を開く

            ' General_Update and Exception_Update share one connection and run in this order. If
            ' the second fails, the first one's changes are already written and neither input file
            ' is deleted.
            If General_Update(dr_guCON) = False Then
                MsgBox("一般名データ更新に失敗しました。")
                CloseNewDrugCON(dr_guCON)
                Exit Sub
            End If

            If Exception_Update(dr_guCON) = False Then
                MsgBox("一般名例外コードデータ更新に失敗しました。")
                CloseNewDrugCON(dr_guCON)
                Exit Sub
            End If
            CloseNewDrugCON(dr_guCON) 'new データベースの接続を閉じる

            ' The two input files are removed only after both routines have succeeded.
            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_general.dat") Then
                Kill(SinfoDir + "\TaData\Temporary\Update_general.dat")
            End If

            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_exception.dat") Then
                Kill(SinfoDir + "\TaData\Temporary\Update_exception.dat")
            End If

        ElseIf IdownFlug = 3 Then
            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\UpdateEng_drDB.mdb") = False Then
                MsgBox(SinfoDir + "\TaData\Temporary\" + " フォルダに、英語説明文データ更新用ファイル " + "UpdateEng_drDB.mdb が存在しません。")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            Dim us_duCON As OleDbConnection = OpenNewDrugCON() 'new データベースの接続を開く

            ' The English descriptions are applied and their file deleted before the usage text
            ' file is checked. If JpEnYouhou.txt turns out to be missing, the description changes
            ' are kept and their input file is already gone.
            If English_Update(us_duCON) = False Then
                CloseNewDrugCON(us_duCON) 'new データベースの接続を閉じる
                MsgBox("英語説明文データ更新に失敗しました。")
                Exit Sub
            End If
            CloseNewDrugCON(us_duCON) 'new データベースの接続を閉じる
            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\UpdateEng_drDB.mdb") Then
                Kill(SinfoDir + "\TaData\Temporary\UpdateEng_drDB.mdb")
            End If

            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\JpEnYouhou.txt") = False Then
                MsgBox(SinfoDir + "\TaData\Temporary\" + " フォルダに、英語用法データ更新用ファイル " + "JpEnYouhou.txt が存在しません。")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            ' The usage tables live in a separate database reached through mainB's helper, and
            ' that connection has its own close routine.
            Dim ur_duCON As OleDb.OleDbConnection = mainB.OpenNewYouhouCON()
            ' English_UpdateYou also returns False, without a message of its own, when the text
            ' file is gone by the time it checks again.
            If English_UpdateYou(ur_duCON) = False Then
                CloseNewYouhouCON(ur_duCON) 'new データベースの接続を閉じる
                MsgBox("英語用法データ更新に失敗しました。")
                Exit Sub
            End If
            CloseNewYouhouCON(ur_duCON) 'new データベースの接続を閉じる
            If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\JpEnYouhou.txt") Then
                Kill(SinfoDir + "\TaData\Temporary\JpEnYouhou.txt")
            End If

        End If
        ' State 2 disables the update and download buttons, leaving cancel, log saving and exit.
        ' The same file cannot be applied twice from this screen without going through cancelB.
        Call ENABLED_Cmmand(2)
        Cursor.Current = Cursors.Default
        Exit Sub
err_Renamed:
        ' The error number and its runtime message are shown together. Retry resumes at the very
        ' statement that failed, so it only helps once the cause has been removed.
        Select Case MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore)
            Case MsgBoxResult.Abort
                Cursor.Current = Cursors.Default
                Exit Sub
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Downloads the drug database file synchronously into the temporary folder. DoEvents before
    ''' the call lets the waiting message paint, because the UI thread is blocked for the whole
    ''' transfer. IdownFlug is set before the attempt, so it already reads 1 even if the download
    ''' fails.
    ''' </summary>
    Private Sub drug_downB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drug_downB.Click   '医薬品更新ファイルのダウンロード'
        dataRT.Text = "医薬品更新ファイルのダウンロードサイトに接続しています。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
        dataRT.Font = FontBold20
        Application.DoEvents()
        IdownFlug = 1

        Try

            'ファイルをダウンロード
            My.Computer.Network.DownloadFile("http://www.update-site.example/cgi-bin/ReseDown/update_drug/Update_drDB.mdb", SinfoDir + "\TaData\Temporary\Update_drDB.mdb", "", "", True, 300000, True, FileIO.UICancelOption.DoNothing)

            ' This is reached only when DownloadFile returned without throwing. Its arguments are
            ' an empty user name and password, show the progress dialog, a 300000 ms (five minute)
            ' connection timeout, overwrite any existing file, and the DoNothing cancel option.
            Call ENABLED_Cmmand(1)
            dataRT.Font = Font10
            dataRT.Text = ""

        Catch ex As Exception
            ' The buttons stay in their current state, so the user can start the download again.
            MsgBox("ファイルの取得に失敗しました。ファイルがアップロードされていない可能性もあります。")
        End Try

    End Sub


    ''' <summary>
    ''' Fetches the generic-name file and then the exception file, one after the other on the UI
    ''' thread. If the second transfer fails, the first file is already saved and the buttons stay
    ''' in state 0. On the next start, Load finds Update_general.dat and sets IdownFlug 2, and
    ''' kousinB then stops because the exception file is absent.
    ''' </summary>
    Private Sub general_downB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles general_downB.Click    '一般名更新ファイルのダウンロード'

        dataRT.Text = "一般名更新ファイルのダウンロードサイトに接続しています。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
        dataRT.Font = FontBold20
        Application.DoEvents()
        IdownFlug = 2

        Try
            'ファイルをダウンロード
            My.Computer.Network.DownloadFile("http://www.update-site.example/cgi-bin/ReseDown/update_drug/Update_general.dat", SinfoDir + "\TaData\Temporary\Update_general.dat", "", "", True, 300000, True, FileIO.UICancelOption.DoNothing)

            ' Lets the form repaint between the two blocking transfers.
            Application.DoEvents()

            'ファイルをダウンロード
            My.Computer.Network.DownloadFile("http://www.update-site.example/cgi-bin/ReseDown/update_drug/Update_exception.dat", SinfoDir + "\TaData\Temporary\Update_exception.dat", "", "", True, 300000, True, FileIO.UICancelOption.DoNothing)

            Call ENABLED_Cmmand(1)
            dataRT.Font = Font10
            dataRT.Text = ""

        Catch ex As Exception
            MsgBox("ファイルの取得に失敗しました。ファイルがアップロードされていない可能性もあります。")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the trimmed result log from dataRT to a text file the user chooses, using the VB
    ''' file-number functions. OpenMode.Output replaces any existing content of that file.
    ''' </summary>
    Private Sub writeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles writeB.Click
        On Error GoTo err_Renamed

        fileSaveSFD.Title = "更新内容の保存先"
        fileSaveSFD.Filter = "テキスト ファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
        fileSaveSFD.FilterIndex = 1
        fileSaveSFD.FileName = "UpdateLog.txt"
        If fileSaveSFD.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim No_Renamed As Integer
        ' FreeFile returns the next unused file number, so this one cannot clash with files open
        ' elsewhere through the same runtime functions.
        No_Renamed = FreeFile()
        FileOpen(No_Renamed, fileSaveSFD.FileName, OpenMode.Output)
        PrintLine(No_Renamed, Trim(dataRT.Text))
        FileClose(No_Renamed)
        Exit Sub
err_Renamed:
        ' Errors 58 and 75 resume at the statement after the failing one, so the remaining file
        ' calls still run. Any other error is shown with its number and text, and the file number
        ' is closed.
        If Err.Number = 58 Or Err.Number = 75 Then Resume Next
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number))
        FileClose(No_Renamed)
    End Sub

    ''' <summary>
    ''' Sets the six buttons for one of four screen states. 0 is idle: downloads and exit. 1 is just
    ''' downloaded: update and cancel only, exit blocked. 2 is updated: cancel, save log and exit. 3
    ''' is a leftover file found at start: update, cancel and exit. Any other value changes nothing.
    ''' Engl_downB is never touched here, so it keeps the enabled state set in the designer. Iflug
    ''' is ByRef but only read.
    ''' </summary>
    Private Sub ENABLED_Cmmand(ByRef Iflug As Integer)
        Select Case Iflug
            Case 0		'通常
                Me.drug_downB.Enabled = True
                Me.general_downB.Enabled = True
                Me.kousinB.Enabled = False
                Me.cancelB.Enabled = False
                Me.writeB.Enabled = False
                Me.I_owariB.Enabled = True
            Case 1		'ダウンロード後'
                Me.drug_downB.Enabled = False
                Me.general_downB.Enabled = False
                Me.kousinB.Enabled = True
                Me.cancelB.Enabled = True
                Me.writeB.Enabled = False
                Me.I_owariB.Enabled = False
            Case 2		'更新後'
                Me.drug_downB.Enabled = False
                Me.general_downB.Enabled = False
                Me.kousinB.Enabled = False
                Me.cancelB.Enabled = True
                Me.writeB.Enabled = True
                Me.I_owariB.Enabled = True
            Case 3		'更新中後'
                Me.drug_downB.Enabled = False
                Me.general_downB.Enabled = False
                Me.kousinB.Enabled = True
                Me.cancelB.Enabled = True
                Me.writeB.Enabled = False
                Me.I_owariB.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' Starts an asynchronous WebClient download of S_URL into the path for IdownFlug 1 or 2 and
    ''' returns at once. True only means the transfer was started; progress and the outcome arrive
    ''' later through the two event handlers. For any other IdownFlug the target path stays an empty
    ''' string.
    ''' </summary>
    Private Function URL_READ(ByRef S_URL As String) As Boolean
        Dim FileName As String = ""
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        If IdownFlug = 1 Then
            FileName = SinfoDir & "\TaData\Temporary\Update_drDB.mdb"
        ElseIf IdownFlug = 2 Then
            FileName = SinfoDir & "\TaData\Temporary\Update_general.dat"
        End If

        ' downloadClientオブジェクトを 1 回インスタンス化
        If (downloadClient Is Nothing) Then
            downloadClient = New System.Net.WebClient()
            ' Attaching the handlers inside the Nothing check means repeated calls do not attach
            ' them again, which would make each event run its handler several times.
            AddHandler downloadClient.DownloadProgressChanged, AddressOf downloadClient_DownloadProgressChanged
            AddHandler downloadClient.DownloadFileCompleted, AddressOf downloadClient_DownloadFileCompleted
        End If

        ' 毎回非同期ダウンロードを開始
        downloadClient.DownloadFileAsync(New System.Uri(S_URL), FileName)
        URL_READ = True
        Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Scales the byte counts down by 100 before putting them on the progress bar. For 250,000
    ''' bytes expected and 125,000 received, Maximum becomes 2500 and Value 1250. Maximum is set
    ''' before Value on each event so the new Value is checked against the new range.
    ''' </summary>
    Private Sub downloadClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        ' ダウンロードの進捗状況に応じた処理

        updatePB.Maximum = e.TotalBytesToReceive / 100
        updatePB.Value = e.BytesReceived / 100
        If IdownFlug = 1 Then
            dataRT.Text = "医薬品データ更新用ファイルをダウンロードしています。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
        ElseIf IdownFlug = 2 Then
            dataRT.Text = "一般名データ更新用ファイルをダウンロードしています。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
        End If
        dataRT.Font = FontBold20
    End Sub

    ''' <summary>
    ''' Reports success or the transfer's error message, then clears the text and the bar. It does
    ''' not change IdownFlug or the button state.
    ''' </summary>
    Private Sub downloadClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
        ' ダウンロード完了時の処理
        If (e.Error Is Nothing) Then
            MsgBox("ダウンロード完了。")
        Else
            MsgBox(e.Error.Message)
        End If
        dataRT.Text = ""
        updatePB.Value = 0

    End Sub

    ''' <summary>
    ''' Merges the downloaded drug database into the live DrugDatas table through dr_duCON, which
    ''' the caller owns. It reads the source table twice in D_ID order: first only to count rows for
    ''' the progress bar, then to process each row. A row whose D_ID exists is updated according to
    ''' its UpdateFlug. A row whose D_ID is absent is matched by name to change the ID, or else
    ''' inserted. Every action appends a line to Skekka, and the source connection is closed on both
    ''' success and error.
    ''' </summary>
    Private Function Drug_Update(ByRef dr_duCON As OleDbConnection) As Boolean
        Dim Dr_duCMD As OleDbCommand
        Dim dr_duDR As OleDbDataReader
        Dim newgDrugCMD As OleDbCommand
        Dim newDrugCMD As OleDbCommand
        Dim newDrugDR As OleDbDataReader

        Dim newCMDCntCMD As OleDbCommand
        Dim newCMDCntDR As OleDbDataReader
        Dim LRecordCnt As Integer = 0
        Dim ImportCnt As Integer = 0
        Dim I_Dupdate As Integer
        Dim oldDrugCON As OleDbConnection = New OleDb.OleDbConnection()
        Dim S_keikaDate As String = ""

        On Error GoTo err_Renamed
        ' ReadConnectDbMain builds the connection string for the downloaded file from its path and
        ' password.
        oldDrugCON.ConnectionString = ReadConnectDbMain(SinfoDir + "\TaData\Temporary\Update_drDB.mdb", "DB_PASSWORD_PLACEHOLDER")
        oldDrugCON.Open()

        newCMDCntCMD = New OleDb.OleDbCommand()
        newCMDCntCMD.Connection = oldDrugCON
        newCMDCntCMD.CommandText = "SELECT * FROM DrugDatas ORDER BY D_ID"
        ' The first pass only counts rows. HasRows is tested before reading, so an empty source
        ' leaves the count at 0.
        newCMDCntDR = newCMDCntCMD.ExecuteReader

        If newCMDCntDR.HasRows Then
            While newCMDCntDR.Read        'データがある場合
                LRecordCnt = LRecordCnt + 1
            End While
        End If

        If newCMDCntDR.IsClosed = False Then newCMDCntDR.Close()
        ' Maximum is a tenth of the row count, converted to Integer with banker's rounding. For
        ' example, 2,345 rows give 234.5 and so 234, while 2,355 rows give 235.5 and so 236.
        updatePB.Maximum = LRecordCnt / 10

        ' All three commands on the live database share dr_duCON: one looks rows up by ID, one by
        ' name, and one writes.
        newDrugCMD = New OleDb.OleDbCommand
        newDrugCMD.Connection = dr_duCON
        Dr_duCMD = New OleDb.OleDbCommand
        Dr_duCMD.Connection = dr_duCON

        newgDrugCMD = New OleDb.OleDbCommand
        newgDrugCMD.Connection = dr_duCON

        ' The second pass runs the same source query. This reader stays open for the whole loop,
        ' so every source field used below comes from its current row.
        newCMDCntDR = newCMDCntCMD.ExecuteReader

        If newCMDCntDR.HasRows Then
            While newCMDCntDR.Read        'データがある場合
                ' Looks the source row up in the live table by D_ID. The value is passed through
                ' StrCheck and placed into the SQL text, unlike the placeholder parameters used in
                ' the generic-name routines.
                newDrugCMD.CommandText = "SELECT * FROM DrugDatas WHERE D_ID='" & _
                    StrCheck(newCMDCntDR("D_ID")) & "'"
                newDrugDR = newDrugCMD.ExecuteReader

                If newDrugDR.HasRows Then
                    While newDrugDR.Read
                        ' S_keikaDate starts as the source's transitional date. It is replaced by
                        ' the live row's own date when both values are longer than seven
                        ' characters and the live one sorts lower as text. For live '12345670'
                        ' against source '12345678', the live value is kept, so a stored lower
                        ' value is never raised. A shorter or empty value on either side leaves
                        ' the source value.
                        S_keikaDate = StrCheck(newCMDCntDR("D_keikaDate"))
                        If Len(S_keikaDate) > 7 Then
                            If Len(StrCheck(newDrugDR("D_keikaDate"))) > 7 Then
                                If StrCheck(newDrugDR("D_keikaDate")) < S_keikaDate Then
                                    S_keikaDate = StrCheck(newDrugDR("D_keikaDate"))
                                End If
                            End If
                        End If

                        ' The source row's UpdateFlug picks the action. Flag 3 overwrites the
                        ' whole row from the source. Flag 2 also updates the row but keeps locally
                        ' entered picture and patient-text columns when the live row has them. Any
                        ' other value only copies the transitional date, and only when the source
                        ' date's Val is above zero.
                        If CInt(newCMDCntDR("UpdateFlug")) = 3 Then
                            'IDと共に品名が異なる場合'
                            newgDrugCMD.CommandText = "UPDATE DrugDatas SET D_name='" & StrCheck(newCMDCntDR("D_name")) & _
                                "',D_kana='" & StrCheck(newCMDCntDR("D_kana")) & _
                                "',D_tani='" & StrCheck(newCMDCntDR("D_tani")) & _
                                "',D_yakka=" & ValCheck(newCMDCntDR("D_yakka")) & _
                                ",D_tyusya='" & StrCheck(newCMDCntDR("D_tyusya")) & _
                                "',D_syouhinCode='" & StrCheck(newCMDCntDR("D_syouhinCode")) & _
                                "',D_oldYakka=" & ValCheck(newCMDCntDR("D_oldYakka")) & _
                                ",D_company='" & StrCheck(newCMDCntDR("D_company")) & _
                                "',I_name='" & StrCheck(newCMDCntDR("I_name")) & _
                                "',D_henkouDate='" & StrCheck(newCMDCntDR("D_henkouDate")) & _
                                "',D_haisiDate='" & StrCheck(newCMDCntDR("D_haisiDate")) & _
                                "',D_kizyunCode='" & StrCheck(newCMDCntDR("D_kizyunCode")) & _
                                "',D_data='" & StrCheck(newCMDCntDR("D_data")) & _
                                "',D_kouhyouNo='" & StrCheck(newCMDCntDR("D_kouhyouNo")) & _
                            "',D_keikaDate='" & S_keikaDate & _
                            "',D_picture='" & StrCheck(newCMDCntDR("D_picture")) & _
                            "',D_youhou='" & StrCheck(newCMDCntDR("D_youhou")) & _
                                "',I_cust_sayou='" & StrCheck(newCMDCntDR("I_cust_sayou")) & _
                            "',I_cust_tyuui='" & StrCheck(newCMDCntDR("I_cust_tyuui")) & _
                            "',I_cust_sougo='" & StrCheck(newCMDCntDR("I_cust_sougo")) & _
                                "',D_color='" & StrCheck(newCMDCntDR("D_color")) & _
                            "',D_flug='" & StrCheck(newCMDCntDR("D_flug")) & _
                            "',D_kikaku_tani='" & StrCheck(newCMDCntDR("D_kikaku_tani")) & _
                            "',D_kihon_name='" & StrCheck(newCMDCntDR("D_kihon_name")) & _
                            "',D_rese_code='" & StrCheck(newCMDCntDR("D_rese_code")) & _
                            "',D_division='" & StrCheck(newCMDCntDR("D_division")) & _
                                "',DataFlug=2,D_engl_name='" & StrCheck(newCMDCntDR("D_engl_name")) & _
                            "',I_engl_name='" & StrCheck(newCMDCntDR("I_engl_name")) & _
                            "',I_engl_sayou='" & StrCheck(newCMDCntDR("I_engl_sayou")) & _
                            "',I_engl_tyuui='" & StrCheck(newCMDCntDR("I_engl_tyuui")) & _
                            "',I_engl_sougo='" & StrCheck(newCMDCntDR("I_engl_sougo")) & _
                            "',D_engl_color='" & StrCheck(newCMDCntDR("D_engl_color")) & _
                            "',D_engl_tani='" & StrCheck(newCMDCntDR("D_engl_tani")) & _
                            "',D_syusaiDate='" & StrCheck(newCMDCntDR("D_syusaiDate")) & _
                            "',D_pu_code='" & StrCheck(newCMDCntDR("D_pu_code")) & _
                            "',D_pu_kisai='" & StrCheck(newCMDCntDR("D_pu_kisai")) & _
                            "',D_pu_kubun='" & StrCheck(newCMDCntDR("D_pu_kubun")) & _
                            "',D_pu_HIV='" & StrCheck(newCMDCntDR("D_pu_HIV")) & _
                            "',D_yobi='" & StrCheck(newCMDCntDR("D_yobi")) & _
                            "',D_text1='" & StrCheck(newCMDCntDR("D_text1")) & _
                            "',D_text2='" & StrCheck(newCMDCntDR("D_text2")) & _
                            "',D_text3='" & StrCheck(newCMDCntDR("D_text3")) & _
                            "',D_text4='" & StrCheck(newCMDCntDR("D_text4")) & _
                            "',D_text5='" & StrCheck(newCMDCntDR("D_text5")) & _
                            "',D_double1=" & ValCheck(newCMDCntDR("D_double1")) & _
                            ",D_double2=" & ValCheck(newCMDCntDR("D_double2")) & _
                            ",D_double3=" & ValCheck(newCMDCntDR("D_double3")) & _
                            ",D_double4=" & ValCheck(newCMDCntDR("D_double4")) & _
                            ",D_double5=" & ValCheck(newCMDCntDR("D_double5")) & _
                            " WHERE D_ID='" & StrCheck(newCMDCntDR("D_ID")) & "'"
                            ' Whole-row overwrite, marked DataFlug 2; the affected-row count is
                            ' not checked.
                            I_Dupdate = newgDrugCMD.ExecuteNonQuery

                            Skekka = Skekka & "2 更新　　 　" & StrCheck(newCMDCntDR("D_ID")) & " " & StrCheck(newCMDCntDR("D_name")) & vbCrLf
                        ElseIf CInt(newCMDCntDR("UpdateFlug")) = 2 Then
                            'IDと共に品名が一致する場合'
                            If Len(StrCheck(newDrugDR("D_picture"))) > 0 And Len(StrCheck(newDrugDR("I_cust_sayou"))) > 0 Then
                                '写真ファイル名と患者説明文が存在する場合'
                                newgDrugCMD.CommandText = "UPDATE DrugDatas SET D_name='" & StrCheck(newCMDCntDR("D_name")) & _
                                "',D_kana='" & StrCheck(newCMDCntDR("D_kana")) & _
                                "',D_tani='" & StrCheck(newCMDCntDR("D_tani")) & _
                                "',D_yakka=" & ValCheck(newCMDCntDR("D_yakka")) & _
                                ",D_tyusya='" & StrCheck(newCMDCntDR("D_tyusya")) & _
                                "',D_syouhinCode='" & StrCheck(newCMDCntDR("D_syouhinCode")) & _
                                "',D_oldYakka=" & ValCheck(newCMDCntDR("D_oldYakka")) & _
                                ",D_company='" & StrCheck(newCMDCntDR("D_company")) & _
                                "',I_name='" & StrCheck(newCMDCntDR("I_name")) & _
                                "',D_henkouDate='" & StrCheck(newCMDCntDR("D_henkouDate")) & _
                                "',D_haisiDate='" & StrCheck(newCMDCntDR("D_haisiDate")) & _
                                "',D_kizyunCode='" & StrCheck(newCMDCntDR("D_kizyunCode")) & _
                                "',D_data='" & StrCheck(newCMDCntDR("D_data")) & _
                                "',D_kouhyouNo='" & StrCheck(newCMDCntDR("D_kouhyouNo")) & _
                                "',D_keikaDate='" & S_keikaDate & _
                                "',D_color='" & StrCheck(newCMDCntDR("D_color")) & _
                            "',D_flug='" & StrCheck(newCMDCntDR("D_flug")) & _
                            "',D_kikaku_tani='" & StrCheck(newCMDCntDR("D_kikaku_tani")) & _
                            "',D_kihon_name='" & StrCheck(newCMDCntDR("D_kihon_name")) & _
                            "',D_rese_code='" & StrCheck(newCMDCntDR("D_rese_code")) & _
                            "',D_division='" & StrCheck(newCMDCntDR("D_division")) & _
                                "',DataFlug=2,D_engl_name='" & StrCheck(newCMDCntDR("D_engl_name")) & _
                                "',I_engl_name='" & StrCheck(newCMDCntDR("I_engl_name")) & _
                                "',D_engl_color='" & StrCheck(newCMDCntDR("D_engl_color")) & _
                                "',D_engl_tani='" & StrCheck(newCMDCntDR("D_engl_tani")) & _
                                "',D_syusaiDate='" & StrCheck(newCMDCntDR("D_syusaiDate")) & _
                                "',D_pu_code='" & StrCheck(newCMDCntDR("D_pu_code")) & _
                                "',D_pu_kisai='" & StrCheck(newCMDCntDR("D_pu_kisai")) & _
                                "',D_pu_kubun='" & StrCheck(newCMDCntDR("D_pu_kubun")) & _
                                "',D_pu_HIV='" & StrCheck(newCMDCntDR("D_pu_HIV")) & _
                                "',D_yobi='" & StrCheck(newCMDCntDR("D_yobi")) & _
                                "',D_text1='" & StrCheck(newCMDCntDR("D_text1")) & _
                                "',D_text2='" & StrCheck(newCMDCntDR("D_text2")) & _
                                "',D_text3='" & StrCheck(newCMDCntDR("D_text3")) & _
                                "',D_text4='" & StrCheck(newCMDCntDR("D_text4")) & _
                                "',D_text5='" & StrCheck(newCMDCntDR("D_text5")) & _
                                "',D_double1=" & ValCheck(newCMDCntDR("D_double1")) & _
                                ",D_double2=" & ValCheck(newCMDCntDR("D_double2")) & _
                                ",D_double3=" & ValCheck(newCMDCntDR("D_double3")) & _
                                ",D_double4=" & ValCheck(newCMDCntDR("D_double4")) & _
                                ",D_double5=" & ValCheck(newCMDCntDR("D_double5")) & _
                                " WHERE D_ID='" & StrCheck(newCMDCntDR("D_ID")) & "'"
                                ' The live row has both a picture file name and a patient text.
                                ' D_picture, D_youhou, the three I_cust texts and the
                                ' I_engl_sayou, I_engl_tyuui and I_engl_sougo texts are left out
                                ' of the SET list, so those local values survive.
                                I_Dupdate = newgDrugCMD.ExecuteNonQuery
                                Skekka = Skekka & "2 部分更新 　" & StrCheck(newCMDCntDR("D_ID")) & " " & StrCheck(newCMDCntDR("D_name")) & vbCrLf
                            ElseIf Len(StrCheck(newDrugDR("D_picture"))) > 0 Then
                                '写真ファイル名が存在する場合'
                                newgDrugCMD.CommandText = "UPDATE DrugDatas SET D_name='" & StrCheck(newCMDCntDR("D_name")) & _
                                "',D_kana='" & StrCheck(newCMDCntDR("D_kana")) & _
                                "',D_tani='" & StrCheck(newCMDCntDR("D_tani")) & _
                                "',D_yakka=" & ValCheck(newCMDCntDR("D_yakka")) & _
                                ",D_tyusya='" & StrCheck(newCMDCntDR("D_tyusya")) & _
                                "',D_syouhinCode='" & StrCheck(newCMDCntDR("D_syouhinCode")) & _
                                "',D_oldYakka=" & ValCheck(newCMDCntDR("D_oldYakka")) & _
                                ",D_company='" & StrCheck(newCMDCntDR("D_company")) & _
                                "',I_name='" & StrCheck(newCMDCntDR("I_name")) & _
                                "',D_henkouDate='" & StrCheck(newCMDCntDR("D_henkouDate")) & _
                                "',D_haisiDate='" & StrCheck(newCMDCntDR("D_haisiDate")) & _
                                "',D_kizyunCode='" & StrCheck(newCMDCntDR("D_kizyunCode")) & _
                                "',D_data='" & StrCheck(newCMDCntDR("D_data")) & _
                                "',D_kouhyouNo='" & StrCheck(newCMDCntDR("D_kouhyouNo")) & _
                                "',D_keikaDate='" & S_keikaDate & _
                                "',D_youhou='" & StrCheck(newCMDCntDR("D_youhou")) & _
                                "',I_cust_sayou='" & StrCheck(newCMDCntDR("I_cust_sayou")) & _
                                "',I_cust_tyuui='" & StrCheck(newCMDCntDR("I_cust_tyuui")) & _
                                "',I_cust_sougo='" & StrCheck(newCMDCntDR("I_cust_sougo")) & _
                                "',D_color='" & StrCheck(newCMDCntDR("D_color")) & _
                            "',D_flug='" & StrCheck(newCMDCntDR("D_flug")) & _
                            "',D_kikaku_tani='" & StrCheck(newCMDCntDR("D_kikaku_tani")) & _
                            "',D_kihon_name='" & StrCheck(newCMDCntDR("D_kihon_name")) & _
                            "',D_rese_code='" & StrCheck(newCMDCntDR("D_rese_code")) & _
                            "',D_division='" & StrCheck(newCMDCntDR("D_division")) & _
                                "',DataFlug=2,D_engl_name='" & StrCheck(newCMDCntDR("D_engl_name")) & _
                                "',I_engl_name='" & StrCheck(newCMDCntDR("I_engl_name")) & _
                                "',I_engl_sayou='" & StrCheck(newCMDCntDR("I_engl_sayou")) & _
                                "',I_engl_tyuui='" & StrCheck(newCMDCntDR("I_engl_tyuui")) & _
                                "',I_engl_sougo='" & StrCheck(newCMDCntDR("I_engl_sougo")) & _
                                "',D_engl_color='" & StrCheck(newCMDCntDR("D_engl_color")) & _
                                "',D_engl_tani='" & StrCheck(newCMDCntDR("D_engl_tani")) & _
                                "',D_syusaiDate='" & StrCheck(newCMDCntDR("D_syusaiDate")) & _
                                "',D_pu_code='" & StrCheck(newCMDCntDR("D_pu_code")) & _
                                "',D_pu_kisai='" & StrCheck(newCMDCntDR("D_pu_kisai")) & _
                                "',D_pu_kubun='" & StrCheck(newCMDCntDR("D_pu_kubun")) & _
                                "',D_pu_HIV='" & StrCheck(newCMDCntDR("D_pu_HIV")) & _
                                "',D_yobi='" & StrCheck(newCMDCntDR("D_yobi")) & _
                                "',D_text1='" & StrCheck(newCMDCntDR("D_text1")) & _
                                "',D_text2='" & StrCheck(newCMDCntDR("D_text2")) & _
                                "',D_text3='" & StrCheck(newCMDCntDR("D_text3")) & _
                                "',D_text4='" & StrCheck(newCMDCntDR("D_text4")) & _
                                "',D_text5='" & StrCheck(newCMDCntDR("D_text5")) & _
                                "',D_double1=" & ValCheck(newCMDCntDR("D_double1")) & _
                                ",D_double2=" & ValCheck(newCMDCntDR("D_double2")) & _
                                ",D_double3=" & ValCheck(newCMDCntDR("D_double3")) & _
                                ",D_double4=" & ValCheck(newCMDCntDR("D_double4")) & _
                                ",D_double5=" & ValCheck(newCMDCntDR("D_double5")) & _
                                " WHERE D_ID='" & StrCheck(newCMDCntDR("D_ID")) & "'"
                                ' The live row has a picture but no patient text. Only D_picture
                                ' is left out, so the usage, patient and English texts all come
                                ' from the source.
                                I_Dupdate = newgDrugCMD.ExecuteNonQuery
                                Skekka = Skekka & "2 部分更新 　" & StrCheck(newCMDCntDR("D_ID")) & " " & StrCheck(newCMDCntDR("D_name")) & vbCrLf
                            ElseIf Len(StrCheck(newDrugDR("I_cust_sayou"))) > 0 Then
                                '患者説明文が存在する場合'
                                newgDrugCMD.CommandText = "UPDATE DrugDatas SET D_name='" & StrCheck(newCMDCntDR("D_name")) & _
                                "',D_kana='" & StrCheck(newCMDCntDR("D_kana")) & _
                                "',D_tani='" & StrCheck(newCMDCntDR("D_tani")) & _
                                "',D_yakka=" & ValCheck(newCMDCntDR("D_yakka")) & _
                                ",D_tyusya='" & StrCheck(newCMDCntDR("D_tyusya")) & _
                                "',D_syouhinCode='" & StrCheck(newCMDCntDR("D_syouhinCode")) & _
                                "',D_oldYakka=" & ValCheck(newCMDCntDR("D_oldYakka")) & _
                                ",D_company='" & StrCheck(newCMDCntDR("D_company")) & _
                                "',I_name='" & StrCheck(newCMDCntDR("I_name")) & _
                                "',D_henkouDate='" & StrCheck(newCMDCntDR("D_henkouDate")) & _
                                "',D_haisiDate='" & StrCheck(newCMDCntDR("D_haisiDate")) & _
                                "',D_kizyunCode='" & StrCheck(newCMDCntDR("D_kizyunCode")) & _
                                "',D_data='" & StrCheck(newCMDCntDR("D_data")) & _
                                "',D_kouhyouNo='" & StrCheck(newCMDCntDR("D_kouhyouNo")) & _
                            "',D_keikaDate='" & S_keikaDate & _
                            "',D_picture='" & StrCheck(newCMDCntDR("D_picture")) & _
                                "',D_color='" & StrCheck(newCMDCntDR("D_color")) & _
                                "',D_flug='" & StrCheck(newCMDCntDR("D_flug")) & _
                                "',D_kikaku_tani='" & StrCheck(newCMDCntDR("D_kikaku_tani")) & _
                                "',D_kihon_name='" & StrCheck(newCMDCntDR("D_kihon_name")) & _
                                "',D_rese_code='" & StrCheck(newCMDCntDR("D_rese_code")) & _
                                "',D_division='" & StrCheck(newCMDCntDR("D_division")) & _
                                "',DataFlug=2,D_engl_name='" & StrCheck(newCMDCntDR("D_engl_name")) & _
                                "',I_engl_name='" & StrCheck(newCMDCntDR("I_engl_name")) & _
                                "',D_engl_color='" & StrCheck(newCMDCntDR("D_engl_color")) & _
                                "',D_engl_tani='" & StrCheck(newCMDCntDR("D_engl_tani")) & _
                                "',D_syusaiDate='" & StrCheck(newCMDCntDR("D_syusaiDate")) & _
                                "',D_pu_code='" & StrCheck(newCMDCntDR("D_pu_code")) & _
                                "',D_pu_kisai='" & StrCheck(newCMDCntDR("D_pu_kisai")) & _
                                "',D_pu_kubun='" & StrCheck(newCMDCntDR("D_pu_kubun")) & _
                                "',D_pu_HIV='" & StrCheck(newCMDCntDR("D_pu_HIV")) & _
                                "',D_yobi='" & StrCheck(newCMDCntDR("D_yobi")) & _
                                "',D_text1='" & StrCheck(newCMDCntDR("D_text1")) & _
                                "',D_text2='" & StrCheck(newCMDCntDR("D_text2")) & _
                                "',D_text3='" & StrCheck(newCMDCntDR("D_text3")) & _
                                "',D_text4='" & StrCheck(newCMDCntDR("D_text4")) & _
                                "',D_text5='" & StrCheck(newCMDCntDR("D_text5")) & _
                                "',D_double1=" & ValCheck(newCMDCntDR("D_double1")) & _
                                ",D_double2=" & ValCheck(newCMDCntDR("D_double2")) & _
                                ",D_double3=" & ValCheck(newCMDCntDR("D_double3")) & _
                                ",D_double4=" & ValCheck(newCMDCntDR("D_double4")) & _
                                ",D_double5=" & ValCheck(newCMDCntDR("D_double5")) & _
                                " WHERE D_ID='" & StrCheck(newCMDCntDR("D_ID")) & "'"
                                ' The live row has patient text but no picture. D_youhou, the
                                ' three I_cust texts and the three English description texts keep
                                ' their local values, while D_picture is taken from the source.
                                I_Dupdate = newgDrugCMD.ExecuteNonQuery
                                Skekka = Skekka & "2 部分更新 　" & StrCheck(newCMDCntDR("D_ID")) & " " & StrCheck(newCMDCntDR("D_name")) & vbCrLf
                            Else
                                'IDと共に品名も一致する場合'
                                newgDrugCMD.CommandText = "UPDATE DrugDatas SET D_name='" & StrCheck(newCMDCntDR("D_name")) & _
                            "',D_kana='" & StrCheck(newCMDCntDR("D_kana")) & _
                            "',D_tani='" & StrCheck(newCMDCntDR("D_tani")) & _
                            "',D_yakka=" & ValCheck(newCMDCntDR("D_yakka")) & _
                            ",D_tyusya='" & StrCheck(newCMDCntDR("D_tyusya")) & _
                            "',D_syouhinCode='" & StrCheck(newCMDCntDR("D_syouhinCode")) & _
                            "',D_oldYakka=" & ValCheck(newCMDCntDR("D_oldYakka")) & _
                            ",D_company='" & StrCheck(newCMDCntDR("D_company")) & _
                            "',I_name='" & StrCheck(newCMDCntDR("I_name")) & _
                            "',D_henkouDate='" & StrCheck(newCMDCntDR("D_henkouDate")) & _
                            "',D_haisiDate='" & StrCheck(newCMDCntDR("D_haisiDate")) & _
                            "',D_kizyunCode='" & StrCheck(newCMDCntDR("D_kizyunCode")) & _
                            "',D_data='" & StrCheck(newCMDCntDR("D_data")) & _
                            "',D_kouhyouNo='" & StrCheck(newCMDCntDR("D_kouhyouNo")) & _
                            "',D_keikaDate='" & S_keikaDate & _
                            "',D_picture='" & StrCheck(newCMDCntDR("D_picture")) & _
                            "',D_youhou='" & StrCheck(newCMDCntDR("D_youhou")) & _
                            "',I_cust_sayou='" & StrCheck(newCMDCntDR("I_cust_sayou")) & _
                            "',I_cust_tyuui='" & StrCheck(newCMDCntDR("I_cust_tyuui")) & _
                            "',I_cust_sougo='" & StrCheck(newCMDCntDR("I_cust_sougo")) & _
                                "',D_color='" & StrCheck(newCMDCntDR("D_color")) & _
                            "',D_flug='" & StrCheck(newCMDCntDR("D_flug")) & _
                            "',D_kikaku_tani='" & StrCheck(newCMDCntDR("D_kikaku_tani")) & _
                            "',D_kihon_name='" & StrCheck(newCMDCntDR("D_kihon_name")) & _
                            "',D_rese_code='" & StrCheck(newCMDCntDR("D_rese_code")) & _
                            "',D_division='" & StrCheck(newCMDCntDR("D_division")) & _
                            "',DataFlug=2,D_engl_name='" & StrCheck(newCMDCntDR("D_engl_name")) & _
                            "',I_engl_name='" & StrCheck(newCMDCntDR("I_engl_name")) & _
                            "',I_engl_sayou='" & StrCheck(newCMDCntDR("I_engl_sayou")) & _
                            "',I_engl_tyuui='" & StrCheck(newCMDCntDR("I_engl_tyuui")) & _
                            "',I_engl_sougo='" & StrCheck(newCMDCntDR("I_engl_sougo")) & _
                            "',D_engl_color='" & StrCheck(newCMDCntDR("D_engl_color")) & _
                            "',D_engl_tani='" & StrCheck(newCMDCntDR("D_engl_tani")) & _
                            "',D_syusaiDate='" & StrCheck(newCMDCntDR("D_syusaiDate")) & _
                            "',D_pu_code='" & StrCheck(newCMDCntDR("D_pu_code")) & _
                            "',D_pu_kisai='" & StrCheck(newCMDCntDR("D_pu_kisai")) & _
                            "',D_pu_kubun='" & StrCheck(newCMDCntDR("D_pu_kubun")) & _
                            "',D_pu_HIV='" & StrCheck(newCMDCntDR("D_pu_HIV")) & _
                            "',D_yobi='" & StrCheck(newCMDCntDR("D_yobi")) & _
                            "',D_text1='" & StrCheck(newCMDCntDR("D_text1")) & _
                            "',D_text2='" & StrCheck(newCMDCntDR("D_text2")) & _
                            "',D_text3='" & StrCheck(newCMDCntDR("D_text3")) & _
                            "',D_text4='" & StrCheck(newCMDCntDR("D_text4")) & _
                            "',D_text5='" & StrCheck(newCMDCntDR("D_text5")) & _
                            "',D_double1=" & ValCheck(newCMDCntDR("D_double1")) & _
                            ",D_double2=" & ValCheck(newCMDCntDR("D_double2")) & _
                            ",D_double3=" & ValCheck(newCMDCntDR("D_double3")) & _
                            ",D_double4=" & ValCheck(newCMDCntDR("D_double4")) & _
                            ",D_double5=" & ValCheck(newCMDCntDR("D_double5")) & _
                            " WHERE D_ID='" & StrCheck(newCMDCntDR("D_ID")) & "'"
                                ' Neither local value is present, so the column list is the same
                                ' as for UpdateFlug 3 and every value comes from the source.
                                I_Dupdate = newgDrugCMD.ExecuteNonQuery
                                Skekka = Skekka & "2 更新　　 　" & StrCheck(newCMDCntDR("D_ID")) & " " & StrCheck(newCMDCntDR("D_name")) & vbCrLf
                            End If
                        ElseIf Val(newCMDCntDR("D_keikaDate")) > 0 Then
                            'IDと共に品名が一致し、かつ、経過措置がある場合'
                            newgDrugCMD.CommandText = "UPDATE DrugDatas SET D_keikaDate='" & S_keikaDate & "',DataFlug=3 WHERE D_ID='" & StrCheck(newCMDCntDR("D_ID")) & "'"
                            ' Transitional-date-only change, marked DataFlug 3. A source row with
                            ' any other UpdateFlug and no date above zero leaves the live row
                            ' untouched and adds no log line.
                            I_Dupdate = newgDrugCMD.ExecuteNonQuery
                            Skekka = Skekka & "3 経過措置 　" & StrCheck(newCMDCntDR("D_ID")) & " " & StrCheck(newCMDCntDR("D_name")) & vbCrLf

                        End If
                    End While
                Else
                    'データがない場合'
                    Dr_duCMD.CommandText = "SELECT * FROM DrugDatas WHERE D_name='" & _
                        StrCheck(newCMDCntDR("D_name")) & "'"
                    ' No live row has this D_ID, so the product name decides whether the product
                    ' is already known under a different code.
                    dr_duDR = Dr_duCMD.ExecuteReader
                    If dr_duDR.HasRows Then
                        While dr_duDR.Read
                            ' Every live row with this name gets the new D_ID and DataFlug 4. The
                            ' UPDATE runs once per matching row found, each time over all rows of
                            ' that name, and writes one log line per match.
                            newgDrugCMD.CommandText = "UPDATE DrugDatas SET D_ID='" & StrCheck(newCMDCntDR("D_ID")) & "',DataFlug=4 WHERE D_name='" & StrCheck(newCMDCntDR("D_name")) & "'"
                            I_Dupdate = newgDrugCMD.ExecuteNonQuery
                            Skekka = Skekka & "4 ID変更　 　" & StrCheck(newCMDCntDR("D_ID")) & " " & StrCheck(newCMDCntDR("D_name")) & vbCrLf
                        End While
                    Else
                        ' New product. D_kounou, D_touyo_suu and D_double1 come from the source,
                        ' as does D_keikaDate rather than S_keikaDate. D_taiRevise starts at 100,
                        ' D_saiyou at '0' and DataFlug at 0. D_text2 to D_text5 start empty and
                        ' D_double2 to D_double5 start at zero.
                        newgDrugCMD.CommandText = "INSERT INTO DrugDatas" & _
                        " (D_ID,D_kounou,D_name,D_kana,D_tani,D_yakka,D_tyusya,D_syouhinCode,D_oldYakka" & _
                        ",D_company,I_name,D_henkouDate,D_haisiDate,D_kizyunCode,D_data,D_kouhyouNo,D_keikaDate" & _
                        ",D_picture,D_youhou,I_cust_sayou,I_cust_tyuui,I_cust_sougo,D_color" & _
                        ",D_flug,D_kikaku_tani,D_kihon_name,D_rese_code,D_division,D_touyo_suu,D_taiRevise" & _
                        ",D_saiyou,DataFlug,D_engl_name,I_engl_name,I_engl_sayou,I_engl_tyuui" & _
                        ",I_engl_sougo,D_engl_color,D_engl_tani,D_syusaiDate,D_pu_code" & _
                        ",D_pu_kisai,D_pu_kubun,D_pu_HIV,D_yobi,D_text1,D_text2,D_text3" & _
                        ",D_text4,D_text5,D_double1,D_double2,D_double3,D_double4,D_double5" & _
                        ") VALUES ('" & StrCheck(newCMDCntDR("D_ID")) & "'," & _
                        ValCheck(newCMDCntDR("D_kounou")) & _
                        ",'" & StrCheck(newCMDCntDR("D_name")) & "','" & StrCheck(newCMDCntDR("D_kana")) & _
                        "','" & StrCheck(newCMDCntDR("D_tani")) & "'," & ValCheck(newCMDCntDR("D_yakka")) & _
                        ",'" & StrCheck(newCMDCntDR("D_tyusya")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_syouhinCode")) & "'," & _
                        ValCheck(newCMDCntDR("D_oldYakka")) & _
                        ",'" & StrCheck(newCMDCntDR("D_company")) & "','" & StrCheck(newCMDCntDR("I_name")) & _
                        "','" & StrCheck(newCMDCntDR("D_henkouDate")) & "','" & StrCheck(newCMDCntDR("D_haisiDate")) & _
                        "','" & StrCheck(newCMDCntDR("D_kizyunCode")) & "','" & StrCheck(newCMDCntDR("D_data")) & _
                        "','" & StrCheck(newCMDCntDR("D_kouhyouNo")) & "','" & StrCheck(newCMDCntDR("D_keikaDate")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_picture")) & "','" & _
                        StrCheck(newCMDCntDR("D_youhou")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("I_cust_sayou")) & "','" & _
                        StrCheck(newCMDCntDR("I_cust_tyuui")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("I_cust_sougo")) & "'" & ",'" & StrCheck(newCMDCntDR("D_color")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_flug")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_kikaku_tani")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_kihon_name")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_rese_code")) & "'" & ",'" & StrCheck(newCMDCntDR("D_division")) & "'," & _
                        ValCheck(newCMDCntDR("D_touyo_suu")) & _
                        ",100" & ",'0'" & _
                        ",0,'" & StrCheck(newCMDCntDR("D_engl_name")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("I_engl_name")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("I_engl_sayou")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("I_engl_tyuui")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("I_engl_sougo")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_engl_color")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_engl_tani")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_syusaiDate")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_pu_code")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_pu_kisai")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_pu_kubun")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_pu_HIV")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_yobi")) & "'" & _
                        ",'" & StrCheck(newCMDCntDR("D_text1")) & "','','','',''," & _
                        ValCheck(newCMDCntDR("D_double1")) & _
                        ",0,0,0,0" & _
                        ")"
                        I_Dupdate = newgDrugCMD.ExecuteNonQuery
                        Skekka = Skekka & "1 追加　　 　" & StrCheck(newCMDCntDR("D_ID")) & " " & StrCheck(newCMDCntDR("D_name")) & vbCrLf
                    End If

                    ' dr_duDR is opened only in this branch where the ID was not found, so it is
                    ' closed here before the next source row is read.
                    If dr_duDR.IsClosed = False Then dr_duDR.Close()
                End If
                If newDrugDR.IsClosed = False Then newDrugDR.Close()
                syoriL.Text = StrCheck(newCMDCntDR("D_name"))
                ImportCnt = ImportCnt + 1
                ' The guard keeps Value within Maximum. With Maximum 234 from 2,345 rows, an
                ' ImportCnt of 2,341 gives 234.1, which is above 234, so the bar keeps its last
                ' value for the final rows.
                If (ImportCnt / 10) <= updatePB.Maximum Then updatePB.Value = ImportCnt / 10
                ' Repaints the name label and the progress bar between rows.
                Application.DoEvents()
            End While
        End If
        If newCMDCntDR.IsClosed = False Then newCMDCntDR.Close()
        If newCMDCntCMD IsNot Nothing Then newCMDCntCMD.Dispose()


        If newgDrugCMD IsNot Nothing Then newgDrugCMD.Dispose()
        If Dr_duCMD IsNot Nothing Then Dr_duCMD.Dispose()
        If newDrugCMD IsNot Nothing Then newDrugCMD.Dispose()


        ' Only the source connection is closed here; dr_duCON stays open for kousinB to close.
        If oldDrugCON IsNot Nothing Then oldDrugCON.Close()
        Cursor.Current = Cursors.Default
        dataRT.Text = Skekka
        ' Reloads the drug pick lists on mainF so new and changed names appear there straight
        ' away.
        SetDrugComboDaHy(mainF.cons_drugCO0, False, False, True, Bitti_combo, 1, False, False, False, "")
        SetDrugSeibunComboDaHy(mainF.cons_drugCO2, Bitti_combo, 1, "")
        MsgBox("終了しました。")

        Drug_Update = True
        Exit Function
' Error path: appends a failure marker after the lines already logged, shows the log and returns
' False. Rows written before the error stay changed.
err_Renamed:
        Skekka = Skekka & "***更新失敗***　　 　"
        If oldDrugCON IsNot Nothing Then oldDrugCON.Close()
        Cursor.Current = Cursors.Default
        dataRT.Text = Skekka
        Drug_Update = False
    End Function

    ''' <summary>
    ''' Applies the generic-name text file to DrugGenerals in two steps, mark then sweep. All rows
    ''' are first marked G_Flug 0, and each line whose ID ends in ZZZ flags, updates, renames or
    ''' inserts its row. Any row still at 0 without a discontinuation date is then stamped with
    ''' today's date. The file is read as Shift_JIS; if it is absent nothing changes, but the
    ''' routine still reports success. Values go in through positional ? placeholders, so the
    ''' AddWithValue calls must stay in placeholder order.
    ''' </summary>
    Private Function General_Update(ByRef dr_guCON As OleDbConnection) As Boolean
        Dim EACH_MEISAI() As String
        Dim gDrug_count As Integer
        Dim I_Dupdate As Integer        'SQLによるファイル更新数'
        Dim LRecordCnt As Integer = 0

        Dim S_pref_master As String = ""

        Dim F_rec As Single
        Dim I_kounou As Integer
        gDrug_count = 0
        ReDim EACH_MEISAI(5)
        On Error GoTo err_Renamed
        If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_general.dat") Then
            Dim Strings() As String = System.IO.File.ReadAllLines(SinfoDir + "\TaData\Temporary\Update_general.dat", System.Text.Encoding.GetEncoding("shift_jis"))

            ' UBound is the last line index, one less than the line count. It matches the loop's
            ' upper bound, so the final Value equals Maximum.
            updatePB.Maximum = UBound(Strings)

            Dim dr_guGR, newDrugCMD, newgDrugCMD As OleDbCommand
            Dim newDrugDR As OleDbDataReader

            dr_guGR = New OleDb.OleDbCommand()
            dr_guGR.Connection = dr_guCON
            newDrugCMD = New OleDb.OleDbCommand
            newDrugCMD.Connection = dr_guCON
            newgDrugCMD = New OleDb.OleDbCommand()
            newgDrugCMD.Connection = dr_guCON

            dr_guGR.CommandText = "SELECT * FROM DrugGenerals"
            Dim dr_guDR As OleDbDataReader = dr_guGR.ExecuteReader()

            If dr_guDR.HasRows Then        'データがある場合
                ' Resets every row's flag before the file is read. Rows the loop does not reach
                ' keep 0 and are treated as discontinued afterwards.
                newgDrugCMD.CommandText = "UPDATE DrugGenerals SET G_Flug=0"
                I_Dupdate = newgDrugCMD.ExecuteNonQuery
            End If

            If dr_guDR.IsClosed = False Then dr_guDR.Close()

            For I_kounou = 0 To UBound(Strings)
                ' Each comma-separated line is read by the position passed to SeekStrLeft: 2 is
                ' the ID and 3 the name, from which the kana is also derived through KanaChoice.
                ' Position 4 is the ingredient, 5 the standard, 8 the lowest price, 1 the division
                ' and 9 the update flag. LRecordCnt is reused here to hold that flag.
                EACH_MEISAI(0) = Trim(SeekStrLeft(Strings(I_kounou), ",", 2))
                EACH_MEISAI(1) = ChrCndA(Trim(SeekStrLeft(Strings(I_kounou), ",", 3)))
                EACH_MEISAI(2) = ChrCndK(KanaChoice(Trim(SeekStrLeft(Strings(I_kounou), ",", 3))))
                EACH_MEISAI(3) = Trim(SeekStrLeft(Strings(I_kounou), ",", 4))
                EACH_MEISAI(4) = ChrCndA(Trim(SeekStrLeft(Strings(I_kounou), ",", 5)))
                F_rec = Val(Trim(SeekStrLeft(Strings(I_kounou), ",", 8)))
                EACH_MEISAI(5) = Trim(SeekStrLeft(Strings(I_kounou), ",", 1))
                LRecordCnt = Val(Trim(SeekStrLeft(Strings(I_kounou), ",", 9)))
                'ZZZ一般名区分＝対象'
                If Microsoft.VisualBasic.Right(EACH_MEISAI(0), 3) = "ZZZ" Then
                    dr_guGR.CommandText = "SELECT * FROM DrugGenerals WHERE G_ID=?"
                    dr_guGR.Parameters.Clear()
                    dr_guGR.Parameters.AddWithValue("?", EACH_MEISAI(0))
                    dr_guDR = dr_guGR.ExecuteReader
                    'IDが同じもの'
                    If dr_guDR.HasRows Then
                        While dr_guDR.Read
                            ' Flag 1 marks the row as still listed, which is enough to keep it out
                            ' of the sweep. Flag 3 below replaces it when the line also asks for a
                            ' content update.
                            newgDrugCMD.CommandText = "UPDATE DrugGenerals SET G_Flug=1 WHERE G_ID=?"
                            newgDrugCMD.Parameters.Clear()
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(0))
                            I_Dupdate = newgDrugCMD.ExecuteNonQuery
                            'Flug=3'
                            If LRecordCnt = 3 Then          '更新'
                                ' Seven placeholders, filled in this order: name, kana,
                                ' ingredient, standard, lowest price, division, then the ID for
                                ' the WHERE clause.
                                newgDrugCMD.CommandText = "UPDATE DrugGenerals SET G_name=?,G_kana=?,G_ingredient=?" & _
                                                     ",G_standard=?,G_Lowyakka=?,G_divide=?,G_Flug=3" & _
                                                     " WHERE G_ID=?"
                                newgDrugCMD.Parameters.Clear()
                                newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(1))
                                newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(2))
                                newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(3))
                                newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(4))
                                newgDrugCMD.Parameters.AddWithValue("?", F_rec)
                                newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(5))
                                newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(0))
                                I_Dupdate = newgDrugCMD.ExecuteNonQuery
                                Skekka = Skekka & "2 更新　　 　" & EACH_MEISAI(0) & " " & EACH_MEISAI(1) & vbCrLf
                            End If
                        End While
                        'IDが違う場合'
                    Else
                        ' The ID was not found, so a row with the same name is treated as the same
                        ' generic name under a new code.
                        newDrugCMD.CommandText = "SELECT * FROM DrugGenerals WHERE G_name=?"
                        newDrugCMD.Parameters.Clear()
                        newDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(1))
                        newDrugDR = newDrugCMD.ExecuteReader
                        If newDrugDR.HasRows Then
                            'コード変更'
                            newgDrugCMD.CommandText = "UPDATE DrugGenerals SET G_ID=?,G_Flug=4 WHERE G_name=?"
                            ' G_Flug 4 marks a code change, which also keeps the row out of the
                            ' sweep.
                            newgDrugCMD.Parameters.Clear()
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(0))
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(1))
                            I_Dupdate = newgDrugCMD.ExecuteNonQuery
                            Skekka = Skekka & "4 ID変更　 　" & EACH_MEISAI(0) & " " & EACH_MEISAI(1) & vbCrLf

                        Else
                            ' New generic name: seven parameters, followed by an empty G_haisiDate
                            ' and G_choiceDr, G_Flug 2 and an empty G_yobi.
                            newgDrugCMD.CommandText = "INSERT INTO DrugGenerals" & _
                                " (G_ID,G_name,G_kana,G_ingredient,G_standard,G_Lowyakka,G_divide" & _
                                ",G_haisiDate,G_choiceDr,G_Flug" & _
                                ",G_yobi" & _
                            ") VALUES (?,?,?,?,?,?,?" & ",'','',2" & _
                            ",''" & _
                            ")"
                            newgDrugCMD.Parameters.Clear()
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(0))
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(1))
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(2))
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(3))
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(4))
                            newgDrugCMD.Parameters.AddWithValue("?", F_rec)
                            newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(5))
                            I_Dupdate = newgDrugCMD.ExecuteNonQuery
                            Skekka = Skekka & "1 追加　　 　" & EACH_MEISAI(0) & " " & EACH_MEISAI(1) & vbCrLf
                        End If
                        ' newDrugDR is opened only in the branch where the ID was not found.
                        ' Closing it before the next line leaves the connection free for the next
                        ' reader.
                        If newDrugDR.IsClosed = False Then newDrugDR.Close()
                    End If
                End If
                If dr_guDR.IsClosed = False Then dr_guDR.Close()
                syoriL.Text = EACH_MEISAI(0)
                ' I_kounou runs from 0 to UBound, the same range as Maximum, so Value never goes
                ' past it.
                updatePB.Value = I_kounou
                Application.DoEvents()
            Next



            '廃止'
            dr_guGR.CommandText = "SELECT * FROM DrugGenerals WHERE G_Flug=0 AND (G_haisiDate IS NULL OR LEN(G_haisiDate)<1)"
            dr_guGR.Parameters.Clear()
            ' Sweep: rows still at G_Flug 0 with no discontinuation date get today's date in
            ' yyyyMMdd form and a discontinuation log line. Rows that already have a date are left
            ' alone, so repeated runs do not move it.
            dr_guDR = dr_guGR.ExecuteReader
            If dr_guDR.HasRows Then
                While dr_guDR.Read
                    newgDrugCMD.CommandText = "UPDATE DrugGenerals SET G_haisiDate=? WHERE G_ID=?"
                    newgDrugCMD.Parameters.Clear()
                    newgDrugCMD.Parameters.AddWithValue("?", Format(Now, "yyyyMMdd"))
                    newgDrugCMD.Parameters.AddWithValue("?", CStr(dr_guDR("G_ID")))
                    I_Dupdate = newgDrugCMD.ExecuteNonQuery
                    Skekka = Skekka & "0 廃止 　" & dr_guDR("G_ID") & " " & dr_guDR("G_name") & vbCrLf

                End While

            End If
            If dr_guDR.IsClosed = False Then dr_guDR.Close()

            If newgDrugCMD IsNot Nothing Then newgDrugCMD.Dispose()
            If newDrugCMD IsNot Nothing Then newDrugCMD.Dispose()

            If dr_guGR IsNot Nothing Then dr_guGR.Dispose()
        End If

        Cursor.Current = Cursors.Default
        dataRT.Text = Skekka
        ' Reloads mainF's generic-name list. This and the finish message run even when the input
        ' file was missing.
        SetDrugGeneralComboDaHy(mainF.cons_drugCO3, Bitti_combo, 1, "")
        MsgBox("終了しました。")

        General_Update = True
        Exit Function
' Error path as in Drug_Update: marker appended, log shown, False returned, and rows written
' before the error stay changed.
err_Renamed:
        Skekka = Skekka & "***更新失敗***　　 　"
        Cursor.Current = Cursors.Default
        dataRT.Text = Skekka
        General_Update = False
    End Function
    ''' <summary>
    ''' Brings ExceptionGenerals, a table of generic-code and standard-code pairs, in line with the
    ''' exception text file. All display flags are cleared and rows lacking either code are deleted.
    ''' Then every pair in the file under a ZZZ generic code is flagged '1', and the pair is
    ''' inserted when absent. Pairs that are not in the file stay in the table with an empty
    ''' EG_hyouzi.
    ''' </summary>
    Private Function Exception_Update(ByRef dr_guCON As OleDbConnection) As Boolean

        Dim gDrug_count As Integer
        Dim I_Dupdate As Integer        'SQLによるファイル更新数'

        Dim I_kounou As Integer
        Dim EACH_MEISAI() As String
        Dim Sgeneralcod As String = ""
        gDrug_count = 0
        ReDim EACH_MEISAI(5)
        On Error GoTo err_Renamed
        If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_exception.dat") Then
            Dim Strings() As String = System.IO.File.ReadAllLines(SinfoDir + "\TaData\Temporary\Update_exception.dat", System.Text.Encoding.GetEncoding("shift_jis"))

            updatePB.Maximum = UBound(Strings)

            Dim dr_guGR, newDrugCMD, newgDrugCMD As OleDbCommand

            dr_guGR = New OleDb.OleDbCommand()
            dr_guGR.Connection = dr_guCON
            newDrugCMD = New OleDb.OleDbCommand
            newDrugCMD.Connection = dr_guCON
            newgDrugCMD = New OleDb.OleDbCommand()
            newgDrugCMD.Connection = dr_guCON

            dr_guGR.CommandText = "SELECT * FROM ExceptionGenerals"
            Dim dr_guDR As OleDbDataReader = dr_guGR.ExecuteReader()

            If dr_guDR.HasRows Then
                newgDrugCMD.CommandText = "UPDATE ExceptionGenerals SET EG_hyouzi=''"
                I_Dupdate = newgDrugCMD.ExecuteNonQuery
                ' The clearing and the removal of rows with an empty generic or standard code
                ' happen only when the table already has rows.
                newgDrugCMD.CommandText = "DELETE FROM ExceptionGenerals WHERE LEN(EG_generalCode)<1 OR  LEN(EG_kizyunCode)<1"
                I_Dupdate = newgDrugCMD.ExecuteNonQuery
            End If

            If dr_guDR.IsClosed = False Then dr_guDR.Close()

            For I_kounou = 0 To UBound(Strings)
                ' Field 2 holds the generic code and field 6 the standard code.
                EACH_MEISAI(0) = Trim(SeekStrLeft(Strings(I_kounou), ",", 2))
                EACH_MEISAI(1) = ChrCndA(Trim(SeekStrLeft(Strings(I_kounou), ",", 6)))
                ' A line with an empty generic code inherits the last non-empty one, so a code
                ' written once covers the lines after it. A line with G1ZZZ and S1, followed by a
                ' line with no generic code and S2, gives the pairs (G1ZZZ, S1) and (G1ZZZ, S2).
                ' Before any code is seen Sgeneralcod is empty, and the ZZZ test skips the line.
                If Len(EACH_MEISAI(0)) > 0 Then
                    If Sgeneralcod <> EACH_MEISAI(0) Then
                        Sgeneralcod = EACH_MEISAI(0)
                    End If
                End If

                'ZZZ一般名区分＝対象'
                If Microsoft.VisualBasic.Right(Sgeneralcod, 3) = "ZZZ" Then
                    dr_guGR.CommandText = "SELECT * FROM ExceptionGenerals WHERE EG_generalCode=? AND EG_kizyunCode=?"
                    dr_guGR.Parameters.Clear()
                    dr_guGR.Parameters.AddWithValue("?", Sgeneralcod)
                    dr_guGR.Parameters.AddWithValue("?", EACH_MEISAI(1))
                    dr_guDR = dr_guGR.ExecuteReader
                    'IDが同じもの'
                    If dr_guDR.HasRows Then
                        While dr_guDR.Read
                            ' An existing pair is flagged through its EG_ID, converted with CInt
                            ' and written into the SQL text. Parameters.Clear drops values left
                            ' over from an earlier insert, since this statement has no
                            ' placeholders.
                            newgDrugCMD.CommandText = "UPDATE ExceptionGenerals SET EG_hyouzi='1' WHERE EG_ID=" & _
                                                     CInt(dr_guDR("EG_ID"))
                            newgDrugCMD.Parameters.Clear()
                            I_Dupdate = newgDrugCMD.ExecuteNonQuery
                        End While
                        'IDが違う場合'
                    Else
                        ' A new pair is inserted already flagged '1'. Only inserts add a log line,
                        ' and it shows the line's own field 2, which is empty on continuation
                        ' lines.
                        newgDrugCMD.CommandText = "INSERT INTO ExceptionGenerals" & _
                            " (EG_generalCode,EG_kizyunCode,EG_hyouzi,EG_yobi" & _
                        ") VALUES (?,?,'1','')"
                        newgDrugCMD.Parameters.Clear()
                        newgDrugCMD.Parameters.AddWithValue("?", Sgeneralcod)
                        newgDrugCMD.Parameters.AddWithValue("?", EACH_MEISAI(1))
                        I_Dupdate = newgDrugCMD.ExecuteNonQuery
                        Skekka = Skekka & "1 追加　　 　" & EACH_MEISAI(0) & " " & EACH_MEISAI(1) & vbCrLf

                    End If
                End If
                If dr_guDR.IsClosed = False Then dr_guDR.Close()

                syoriL.Text = Sgeneralcod
                updatePB.Value = I_kounou
                Application.DoEvents()
            Next

            If newgDrugCMD IsNot Nothing Then newgDrugCMD.Dispose()
            If newDrugCMD IsNot Nothing Then newDrugCMD.Dispose()

            If dr_guGR IsNot Nothing Then dr_guGR.Dispose()

        End If

        Cursor.Current = Cursors.Default
        dataRT.Text = Skekka
        MsgBox("終了しました。")

        Exception_Update = True
        Exit Function
err_Renamed:
        Skekka = Skekka & "***更新失敗***　　 　"
        Cursor.Current = Cursors.Default
        dataRT.Text = Skekka
        Exception_Update = False
    End Function
    ''' <summary>
    ''' Copies the seven English text columns from the downloaded English database into live
    ''' DrugDatas rows with the same D_ID. Source rows with no live match are skipped; nothing is
    ''' inserted or removed. As in Drug_Update, the source is read twice, first to count rows for
    ''' the progress bar, and only the routine's own source connection is closed. Skekka is emptied
    ''' first, so the log holds only this run.
    ''' </summary>
    Private Function English_Update(ByRef dr_euCON As OleDbConnection) As Boolean
        Dim Dr_duCMD As OleDbCommand
        Dim dr_duDR As OleDbDataReader
        Dim oldDrugCON As OleDbConnection = New OleDb.OleDbConnection()
        Dim newgDrugCMD As OleDbCommand

        Dim newCMDCntCMD As OleDbCommand
        Dim newCMDCntDR As OleDbDataReader
        Dim LRecordCnt As Integer = 0
        Dim ImportCnt As Integer = 0

        On Error GoTo err_Renamed

        oldDrugCON.ConnectionString = ReadConnectDbMain(SinfoDir + "\TaData\Temporary\UpdateEng_drDB.mdb", "DB_PASSWORD_PLACEHOLDER")
        oldDrugCON.Open()

        newCMDCntCMD = New OleDb.OleDbCommand()
        newCMDCntCMD.Connection = oldDrugCON
        Skekka = ""
        newCMDCntCMD.CommandText = "SELECT * FROM DrugDatas ORDER BY D_ID"
        newCMDCntDR = newCMDCntCMD.ExecuteReader

        If newCMDCntDR.HasRows Then
            While newCMDCntDR.Read        'データがある場合
                LRecordCnt = LRecordCnt + 1
            End While
        End If

        If newCMDCntDR.IsClosed = False Then newCMDCntDR.Close()
        updatePB.Maximum = LRecordCnt / 10

        Dr_duCMD = New OleDb.OleDbCommand
        Dr_duCMD.Connection = dr_euCON

        newgDrugCMD = New OleDb.OleDbCommand
        newgDrugCMD.Connection = dr_euCON

        newCMDCntDR = newCMDCntCMD.ExecuteReader

        If newCMDCntDR.HasRows Then
            While newCMDCntDR.Read        'データがある場合
                Dr_duCMD.CommandText = "SELECT * FROM DrugDatas WHERE D_ID=?"
                Dr_duCMD.Parameters.Clear()
                ' CStr turns the source D_ID into the parameter value. A DBNull D_ID raises an
                ' error there, which ends the routine at err_Renamed.
                Dr_duCMD.Parameters.AddWithValue("?", CStr(newCMDCntDR("D_ID")))
                dr_duDR = Dr_duCMD.ExecuteReader

                If dr_duDR.HasRows Then
                    While dr_duDR.Read

                        ' The text columns are placed into the SQL through StrCheck, while the ID
                        ' in the WHERE clause is a parameter. The inner loop repeats the same
                        ' UPDATE once per live row carrying that ID.
                        newgDrugCMD.CommandText = "UPDATE DrugDatas SET D_engl_name='" & StrCheck(newCMDCntDR("D_engl_name")) & _
                                "',I_engl_name='" & StrCheck(newCMDCntDR("I_engl_name")) & _
                                "',I_engl_sayou='" & StrCheck(newCMDCntDR("I_engl_sayou")) & _
                                "',I_engl_tyuui='" & StrCheck(newCMDCntDR("I_engl_tyuui")) & _
                                "',I_engl_sougo='" & StrCheck(newCMDCntDR("I_engl_sougo")) & _
                                "',D_engl_color='" & StrCheck(newCMDCntDR("D_engl_color")) & _
                                "',D_engl_tani='" & StrCheck(newCMDCntDR("D_engl_tani")) & _
                                "' WHERE D_ID=?"
                        newgDrugCMD.Parameters.Clear()
                        newgDrugCMD.Parameters.AddWithValue("?", CStr(newCMDCntDR("D_ID")))
                        Dim LReturn As Integer = newgDrugCMD.ExecuteNonQuery
                        Skekka = Skekka & "英語説明文インポート　　 　" & newCMDCntDR("D_ID") & " " & newCMDCntDR("D_name") & vbCrLf
                    End While

                End If
                If dr_duDR.IsClosed = False Then dr_duDR.Close()
                syoriL.Text = newCMDCntDR("D_name")
                ImportCnt = ImportCnt + 1
                ' Same tenth-of-count scaling and guard as in Drug_Update.
                If (ImportCnt / 10) <= updatePB.Maximum Then updatePB.Value = ImportCnt / 10
                Application.DoEvents()
            End While
        End If
        If newCMDCntDR.IsClosed = False Then newCMDCntDR.Close()

        If Dr_duCMD IsNot Nothing Then Dr_duCMD.Dispose()
        If newgDrugCMD IsNot Nothing Then newgDrugCMD.Dispose()
        If newCMDCntCMD IsNot Nothing Then newCMDCntCMD.Dispose()

        If oldDrugCON IsNot Nothing Then oldDrugCON.Close()

        Cursor.Current = Cursors.Default
        dataRT.Text = Skekka
        MsgBox("終了しました。")

        English_Update = True
        Exit Function
err_Renamed:
        Skekka = Skekka & "***更新失敗***　　 　"
        If oldDrugCON IsNot Nothing Then oldDrugCON.Close()
        Cursor.Current = Cursors.Default
        dataRT.Text = Skekka
        English_Update = False
    End Function

    ''' <summary>
    ''' Loads the Shift_JIS usage dictionary and applies it to six usage tables in turn, naming each
    ''' table's Japanese key column and English target column. When the file is missing it returns
    ''' False with no message, since Exit Function leaves the default value. An error inside
    ''' En_UpYou, which has no handler of its own, jumps to err_Renamed here and skips the remaining
    ''' tables. The failure marker goes into Skekka, but dataRT is not refreshed.
    ''' </summary>
    Private Function English_UpdateYou(ByRef you_euyCON As OleDbConnection) As Boolean
        On Error GoTo err_Renamed
        If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\JpEnYouhou.txt") = False Then Exit Function

        Dim Strings() As String = System.IO.File.ReadAllLines(SinfoDir + "\TaData\Temporary\JpEnYouhou.txt", System.Text.Encoding.GetEncoding("shift_jis"))

        '用法'
        En_UpYou(you_euyCON, Strings, "naifukus", "NA_naiyou", "NA_english")
        En_UpYou(you_euyCON, Strings, "youtais", "YO_naiyou", "YO_english")
        En_UpYou(you_euyCON, Strings, "buis", "BU_naiyou", "BU_english")
        En_UpYou(you_euyCON, Strings, "ryous", "RY_naiyou", "RY_english")
        En_UpYou(you_euyCON, Strings, "kaisuus", "KA_naiyou", "KA_english")
        En_UpYou(you_euyCON, Strings, "hous", "HO_naiyou", "HO_english")

        MsgBox("終了しました。")
        English_UpdateYou = True
        Exit Function
err_Renamed:
        Skekka = Skekka & "***更新失敗***　　 　"
        English_UpdateYou = False
    End Function

    ''' <summary>
    ''' For every row of Stabl, takes the Japanese text in column Sjp and scans the dictionary lines
    ''' from the top. It looks for a line whose text before the first tab equals that Japanese text.
    ''' The first match writes the text that SeekStrRight returns for the tab into column Sen, and
    ''' the scan stops. Work grows with rows times lines, and rows with no match keep their English
    ''' value.
    ''' </summary>
    Private Sub En_UpYou(ByRef you_euyCON As OleDbConnection, ByVal Syou() As String, ByVal Stabl As String, ByVal Sjp As String, ByVal Sen As String)
        Dim I_Sgen As Integer
        Dim Eyoucode As String = ""
        Dim EACH_MEISAI() As String
        Dim LReturn As Integer
        Dim I_cnt As Integer = 0
        Dim IRecordCnt As Integer = 0
        Dim Dyouhou_comRT As OleDbCommand
        Dim newyouhouCMD As OleDbCommand
        Dim newyouhouDR As OleDbDataReader
        ReDim EACH_MEISAI(5)
        Dyouhou_comRT = New OleDb.OleDbCommand()
        Dyouhou_comRT.Connection = you_euyCON
        newyouhouCMD = New OleDb.OleDbCommand()
        newyouhouCMD.Connection = you_euyCON
        ' Stabl, Sjp and Sen are joined into the SQL as identifiers, so they must be real table
        ' and column names; only the values go in as parameters.
        Dyouhou_comRT.CommandText = "SELECT * FROM " & Stabl
        newyouhouDR = Dyouhou_comRT.ExecuteReader
        If newyouhouDR.HasRows Then
            While newyouhouDR.Read
                IRecordCnt = IRecordCnt + 1
            End While
        End If
        If newyouhouDR.IsClosed = False Then newyouhouDR.Close()
        ' The bar is resized for each table, so it starts again for each of the six calls.
        updatePB.Maximum = IRecordCnt
        newyouhouDR = Dyouhou_comRT.ExecuteReader

        If newyouhouDR.HasRows Then
            While newyouhouDR.Read
                Eyoucode = StrCheck(newyouhouDR(Sjp))
                For I_Sgen = 0 To UBound(Syou)
                    EACH_MEISAI(0) = Trim(SeekStrLeft(Syou(I_Sgen), vbTab, 1)) 'KEY'
                    EACH_MEISAI(1) = Trim(SeekStrRight(Syou(I_Sgen), vbTab, 1))
                    If Eyoucode = EACH_MEISAI(0) Then
                        ' The WHERE clause matches on the Japanese text, so every row sharing that
                        ' text is written whenever any one of them is reached.
                        newyouhouCMD.CommandText = "UPDATE " & Stabl & " SET " & Sen & "=?" & _
                                                " WHERE " & Sjp & "=?"
                        newyouhouCMD.Parameters.Clear()
                        newyouhouCMD.Parameters.AddWithValue("?", EACH_MEISAI(1))
                        newyouhouCMD.Parameters.AddWithValue("?", Eyoucode)
                        LReturn = newyouhouCMD.ExecuteNonQuery
                        Exit For
                    End If
                Next
                I_cnt = I_cnt + 1
                updatePB.Value = I_cnt
            End While
        End If
        If newyouhouDR.IsClosed = False Then newyouhouDR.Close()

        If Dyouhou_comRT IsNot Nothing Then Dyouhou_comRT.Dispose()
        If newyouhouCMD IsNot Nothing Then newyouhouCMD.Dispose()

    End Sub

    ''' <summary>
    ''' Offers to delete each leftover input file one at a time and respects a No for each. Whatever
    ''' the answers, it then clears IdownFlug, the log and the display, and returns the buttons to
    ''' state 0. A file kept here is found again by Load on the next start.
    ''' </summary>
    Private Sub cancelB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelB.Click
        '更新ファイルの削除'
        If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_drDB.mdb") Then
            If MsgBox("医薬品データ更新用ファイル Update_drDB.mdb が存在します。削除しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Kill(SinfoDir + "\TaData\Temporary\Update_drDB.mdb")
            End If
        End If
        If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\Update_general.dat") Then
            If MsgBox("一般名データ更新用ファイル Update_general.dat が存在します。削除しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Kill(SinfoDir + "\TaData\Temporary\Update_general.dat")
            End If
        End If

        '更新ファイルの削除'
        If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\UpdateEng_drDB.mdb") Then
            If MsgBox("英語説明文ファイル UpdateEng_drDB.mdb が存在します。削除しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Kill(SinfoDir + "\TaData\Temporary\UpdateEng_drDB.mdb")
            End If
        End If
        If My.Computer.FileSystem.FileExists(SinfoDir + "\TaData\Temporary\JpEnYouhou.txt") Then
            If MsgBox("英語用法ファイル JpEnYouhou.txt が存在します。削除しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Kill(SinfoDir + "\TaData\Temporary\JpEnYouhou.txt")
            End If
        End If
        IdownFlug = 0
        Skekka = ""

        Call ENABLED_Cmmand(0)
        updatePB.Value = 0
        syoriL.Text = ""
        dataRT.Text = ""
    End Sub

    ''' <summary>
    ''' Downloads the English description database and then the usage text file, using the same
    ''' blocking call and settings as the other download buttons but from another host. If the
    ''' second transfer fails, the first file remains and the buttons stay where they were. On the
    ''' next start Load then sets IdownFlug 3, and kousinB needs both files.
    ''' </summary>
    Private Sub Engl_downB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Engl_downB.Click    '英語説明文ファイルのダウンロード'
        dataRT.Text = "英語説明文ファイルのダウンロードサイトに接続しています。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
        dataRT.Font = FontBold20
        Application.DoEvents()

        IdownFlug = 3

        Try
            '英語説明文データ・英語用法ファイルをダウンロード
            My.Computer.Network.DownloadFile("http://www.mirror-site.example/CGI_BIN/ReseDown/update_drug/UpdateEng_drDB.mdb", SinfoDir + "\TaData\Temporary\UpdateEng_drDB.mdb", "", "", True, 300000, True, FileIO.UICancelOption.DoNothing)
            My.Computer.Network.DownloadFile("http://www.mirror-site.example/CGI_BIN/ReseDown/update_drug/JpEnYouhou.txt", SinfoDir + "\TaData\Temporary\JpEnYouhou.txt", "", "", True, 300000, True, FileIO.UICancelOption.DoNothing)

            Call ENABLED_Cmmand(1)
            dataRT.Font = Font10
            dataRT.Text = ""

        Catch ex As Exception
            ' The buttons are left unchanged, so the download can be started again.
            MsgBox("ファイルの取得に失敗しました。")
        End Try

    End Sub
End Class
