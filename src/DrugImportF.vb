Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb
Imports System.Net
Imports System.Threading

''' <summary>
''' Form that adds new drugs and updates drug prices in the drug database opened through
''' mainB.OpenNewDrugCON. The data comes from text downloaded over HTTP, loaded from a file or
''' pasted into dataRT, and the log each import routine builds in Skekka ends up in dataRT.
''' </summary>
Public Class DrugImportF

    Private LInetHnd As Integer
    ''' <summary>
    ''' Filled by INET_READ through its ByRef argument; holds the body of the numbered file that
    ''' auto_hensyuB_Click is currently processing.
    ''' </summary>
    Private Sdrug_data As String
    ''' <summary>
    ''' Result log shared between the import routines and their callers. DrugDB_Change,
    ''' DrugDB2_Change and Yakka_Update clear it at the start and append one line per added drug or
    ''' per price line whose drug is missing. Callers read it only after the routine returns.
    ''' </summary>
    Private Skekka As String
    ''' <summary>
    ''' Named mutex held from Load until FormClosing; it stays Nothing when another instance already
    ''' owned the mutex at load time.
    ''' </summary>
    Private appMutex As Threading.Mutex

    ''' <summary>
    ''' Walks the numbered files drug1.txt, drug2.txt and so on, up to drug300.txt, and stops at the
    ''' first one INET_READ cannot fetch, so a gap in the numbering ends the import. Each usable
    ''' file goes to DrugDB_Change or DrugDB2_Change depending on its record tag, and the logs of
    ''' all files are joined into dataRT.
    ''' </summary>
    Private Sub auto_hensyuB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles auto_hensyuB.Click
        Dim Sall As String = ""
        Dim dr_dcCON As OleDbConnection = mainB.OpenNewDrugCON
        Dim Sdrug_url As String
        Dim ii As Integer

        Cursor.Current = Cursors.WaitCursor
        For ii = 1 To 300
            Sdrug_url = "http://drugdata.example/cgi-bin/ReseDown/drug/drug" & Format(ii) & ".txt"
            ' INET_READ returns a Boolean; with Option Strict Off, False compares equal to 0, so
            ' any failed download, including a not-found status, ends the loop.
            If INET_READ(Sdrug_url, Sdrug_data) = 0 Then
                Exit For
            End If
            ' The "TADR," test cannot match a TADR2 file, because there a 2 rather than a comma
            ' follows TADR. Bodies containing "<HEAD>" are skipped, so an HTML page returned
            ' instead of data is never parsed. InStr is case-sensitive here.
            If (InStr(Sdrug_data, "TADR,") > 0) And (InStr(Sdrug_data, "<HEAD>") = 0) Then
                commentoL.Text = LenB(Sdrug_data) & " バイト"
                If DrugDB_Change(dr_dcCON, Sdrug_data) = 0 Then
                    MsgBox("ファイルの書き換えに失敗しました。")
                End If
                ' Skekka was filled by the routine just called; it is appended even when that
                ' routine failed, so the log still lists the drugs added before the error.
                Sall += Skekka
            ElseIf (InStr(Sdrug_data, "TADR2,") > 0) And (InStr(Sdrug_data, "<HEAD>") = 0) Then
                commentoL.Text = "drug" & Format(ii) & "  " & LenB(Sdrug_data) & " バイト"
                If DrugDB2_Change(dr_dcCON, Sdrug_data) = 0 Then
                    MsgBox("ファイルの書き換えに失敗しました。")
                End If
                Sall += Skekka
            End If
        Next ii
        '薬品コンボボックスを更新する
        SetDrugComboDaHy(mainF.cons_drugCO0, False, False, True, IniB.Bitti_combo, 1, False, False, False, "")

        mainB.CloseNewDrugCON(dr_dcCON)
        Cursor.Current = Cursors.Default
        MsgBox("新規医薬品のインポートが終了しました。")
        dataRT.Text = Sall
    End Sub

    ''' <summary>
    ''' Downloads the URL as Shift_JIS text into S_text and returns True on success; S_text is
    ''' cleared first, so a failed call leaves it empty. A protocol error, such as a not-found
    ''' status, returns False silently, which is how the end of the numbered series is detected.
    ''' Other web errors also return False but show the exception text, and exceptions of other
    ''' types are not caught here.
    ''' </summary>
    Private Function INET_READ(ByVal S_URL As String, ByRef S_text As String) As Boolean
        Dim idr_wcData As Net.WebClient
        Dim et_ex As Net.WebException
        Dim httpc_so As Net.HttpStatusCode

        INET_READ = False
        Try
            S_text = ""
            idr_wcData = New Net.WebClient
            idr_wcData.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            S_text = idr_wcData.DownloadString(S_URL)
            idr_wcData.Dispose()
            INET_READ = True
        Catch ex As System.Net.WebException
            If ex.Status = WebExceptionStatus.ProtocolError Then
            Else
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    Private Sub DrugImportF_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        GuideIndicateGu("DaMaDrIm1", 1)  '(WM_Help. GL_Serect.)
    End Sub

    ''' <summary>
    ''' Re-enables the guide for this form and, unless closing is cancelled, releases the
    ''' single-instance mutex. Cancel is copied out and written back unchanged, so this handler
    ''' itself never cancels the close.
    ''' </summary>
    Private Sub DrugImportF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = e.Cancel
        Dim CloseReason As System.Windows.Forms.CloseReason = e.CloseReason

        FormEnabledGuide("DrugImportF", True)
        GuideRelationBackGu("DataMaintenanceDrugUpdate", "", "")

        e.Cancel = Cancel
        ' The Nothing check skips the release when Load did not obtain the mutex; clearing
        ' appMutex afterwards keeps a repeated close from releasing it twice.
        If e.Cancel = False AndAlso appMutex IsNot Nothing Then
            appMutex.ReleaseMutex()
            appMutex.Close()
            appMutex = Nothing
        End If
    End Sub

    Private Sub DrugImportF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'アプリケーションの二重起動チェック
        Dim appName As String = Windows.Forms.Application.ProductName
        ' The mutex is named after the product name, so any other holder of the same name blocks
        ' this form. WaitOne(0) tests without waiting and returns True only when this instance now
        ' owns the mutex.
        Dim mutex As New Threading.Mutex(False, appName)
        If mutex.WaitOne(0, False) = False Then
            MsgBox("二重起動はできません。")
            FormZolder()
            Application.Exit()
            mutex.Close()
        Else
            appMutex = mutex
        End If
        Frm_Center(Me)
        FormEnabledGuide("DrugImportF", False)
    End Sub

    ''' <summary>
    ''' Applies the text currently in dataRT, loaded by read_textB_Click or pasted, using the same
    ''' tag selection as auto_hensyuB_Click but without the &lt;HEAD&gt; test. dataRT is then
    ''' replaced with the log of added drugs; when neither tag is found nothing is written and
    ''' dataRT is left unchanged.
    ''' </summary>
    Private Sub hensyuB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hensyuB.Click
        Dim dr_dcCON As OleDbConnection

        Cursor.Current = Cursors.WaitCursor
        dr_dcCON = mainB.OpenNewDrugCON
        Skekka = ""
        If (InStr(dataRT.Text, "TADR,") > 0) Then
            commentoL.Text = LenB(dataRT.Text) & " バイト"
            If DrugDB_Change(dr_dcCON, dataRT.Text) = 0 Then
                MsgBox("ファイルの書き換えに失敗しました。")
            End If
            dataRT.Text = Skekka
        ElseIf InStr(dataRT.Text, "TADR2,") > 0 Then
            commentoL.Text = LenB(dataRT.Text) & " バイト"
            If DrugDB2_Change(dr_dcCON, dataRT.Text) = 0 Then
                MsgBox("ファイルの書き換えに失敗しました。")
            End If
            dataRT.Text = Skekka
        End If
        mainB.CloseNewDrugCON(dr_dcCON)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub I_owariB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles I_owariB.Click
        If Me IsNot Nothing Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a text file and loads it into dataRT, dropping blank lines and ending
    ''' each kept line with CRLF, ready for hensyuB_Click. lret is 0 until FreeFile runs, so an
    ''' error raised before the file is opened skips FileClose in the handler.
    ''' </summary>
    Private Sub read_textB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles read_textB.Click
        Dim Sline As String
        Dim Sall As String = ""
        Dim lret As Integer
        On Error GoTo FileOpen_Err

        fileOpenOFD.Title = "新薬価品インポート用、医薬品ファイルのオープン"
        fileOpenOFD.Filter = "医薬品ファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
        fileOpenOFD.FilterIndex = 1
        If fileOpenOFD.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim FileNam As String = fileOpenOFD.FileName
        lret = FreeFile()
        FileOpen(lret, FileNam, OpenMode.Input)
        Do Until EOF(lret)
            Sline = LineInput(lret)
            If Sline <> "" Then
                Sall = Sall & Sline & vbCrLf
            End If
        Loop
        FileClose(lret)
        dataRT.Text = Sall
        Exit Sub
FileOpen_Err:
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number))
        If lret <> 0 Then FileClose(lret)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Saves the trimmed dataRT text to a file the user chooses, defaulting to InportLog.txt;
    ''' Output mode overwrites an existing file.
    ''' </summary>
    Private Sub writeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles writeB.Click
        Dim FileNam As String
        Dim kfilenum As Integer

        On Error GoTo FileOpen_Err
        fileSaveSFD.Title = "更新内容の保存先"
        fileSaveSFD.Filter = "テキスト ファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
        fileSaveSFD.FilterIndex = 1
        fileSaveSFD.FileName = "InportLog.txt"
        If fileSaveSFD.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        FileNam = fileSaveSFD.FileName()
        kfilenum = FreeFile()
        FileOpen(kfilenum, FileNam, OpenMode.Output)
        PrintLine(kfilenum, Trim(dataRT.Text))
        FileClose(kfilenum)
        Exit Sub
FileOpen_Err:
        ' Errors 58 and 75 resume at the statement after the one that failed, so the save goes on
        ' past them. Any other error shows its number and message and closes the file number.
        If Err.Number = 58 Or Err.Number = 75 Then Resume Next
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number))
        FileClose(kfilenum)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns the HTTP status of a request to url, including error statuses: for a 404 or 500 the
    ''' WebException carries the response, whose status is returned instead of throwing. Only
    ''' failures with no response at all are rethrown. Finally closes the response on every path,
    ''' after the return value has been read.
    ''' </summary>
    Public Shared Function GetStatusCode(ByVal url As String) As HttpStatusCode
        Dim request As HttpWebRequest = Net.WebRequest.Create(url)
        Dim response As HttpWebResponse = Nothing
        Try
            response = CType(request.GetResponse(), HttpWebResponse)
            Return response.StatusCode
        Catch e As WebException
            'もしエラー（４０４や５００など）が発生した場合
            response = e.Response
            If response IsNot Nothing Then
                Return response.StatusCode
            Else
                Throw
            End If
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try
    End Function

    '薬品データベースに、薬価データを更新するルーチン
    Private Function DrugDB_Change(ByRef dr_dcCON As OleDbConnection, ByRef SdrugData As String) As Boolean
        Dim Sbuffer(6) As String
        Dim Slink As String
        Dim Srecord As String
        Dim dr_icCO0 As OleDbCommand
        Dim dr_icCO1 As OleDbCommand
        Dim dr_idrREA As OleDbDataReader
        Dim lret As Integer
        Dim ii As Integer

        On Error GoTo Catch_error
        dr_icCO0 = New OleDbCommand
        dr_icCO1 = New OleDbCommand
        dr_icCO0.Connection = dr_dcCON
        dr_icCO1.Connection = dr_dcCON
        Skekka = ""
        Slink = Mid(SdrugData, 5)   '冒頭の「DATA」は除去する
        ' Each pass takes Srecord from LeftStrS and continues with what RightStr returns, so the
        ' loop ends only once RightStr yields an empty string.
        Do Until Slink = ""
            Srecord = LeftStrS(Slink, "TADR")
            Slink = RightStr(Slink, "TADR")

            ' Field positions used below: 0 is D_ID, 1 is D_data, 2 is D_tani, 4 is D_keikaDate, 5
            ' is D_yakka, and 6 is D_name after ChrCndA.
            For ii = 0 To 6
                Sbuffer(ii) = SeekStrRight(Srecord, ",", ii + 1)
            Next ii
            Sbuffer(6) = ChrCndA(Sbuffer(6))
            dr_icCO0.CommandText = "SELECT * FROM DrugDatas WHERE D_ID=?"
            dr_icCO0.Parameters.Clear()
            dr_icCO0.Parameters.AddWithValue("@D_ID", Sbuffer(0))
            dr_idrREA = dr_icCO0.ExecuteReader
            If dr_idrREA.HasRows = False Then
                ' OleDb binds ? markers by position, not by parameter name, so the AddWithValue
                ' calls must follow the marker order D_ID, D_name, D_tani, D_data, D_keikaDate.
                ' D_yakka is built into the SQL as Val of field 5, so "12.5" gives 12.5 and a
                ' non-numeric field gives 0; all other columns get fixed defaults.
                dr_icCO1.CommandText = "INSERT INTO DrugDatas " & _
                    "(D_ID,D_kounou,D_name,D_kana,D_tani,D_yakka,D_tyusya,D_syouhinCode,D_oldYakka,D_company," & _
                    "I_name,D_henkouDate,D_haisiDate,D_kizyunCode,D_data," & _
                    "D_kouhyouNo,D_keikaDate,D_picture,D_youhou,I_cust_sayou," & _
                    "I_cust_tyuui,I_cust_sougo,D_color,D_flug,D_kikaku_tani," & _
                    "D_kihon_name,D_rese_code,D_yobi,D_touyo_suu,D_taiRevise," & _
                    "D_saiyou,DataFlug,D_engl_name,I_engl_name,I_engl_sayou," & _
                    "I_engl_tyuui,I_engl_sougo,D_engl_color,D_engl_tani," & _
                    "D_text1,D_text2,D_text3,D_text4,D_text5," & _
                    "D_double1,D_double2,D_double3,D_double4,D_double5" & _
                    ") VALUES (?,0,?,'',?," & Val(Sbuffer(5)) & ",'','',0,'','','','','',?,'',?,'','','','','','','','','','','',0,100,0,0,'','','','','','','','','','','','',0,0,0,0,0)"
                dr_icCO1.Parameters.Clear()
                dr_icCO1.Parameters.AddWithValue("@D_ID", Sbuffer(0))
                dr_icCO1.Parameters.AddWithValue("@D_name", Sbuffer(6))
                ' Val followed by Format normalises the unit field to a plain number string: "010"
                ' becomes "10", and an empty field becomes "0".
                dr_icCO1.Parameters.AddWithValue("@D_tani", Format(Val(Sbuffer(2))))
                dr_icCO1.Parameters.AddWithValue("@D_data", Sbuffer(1))
                dr_icCO1.Parameters.AddWithValue("@D_keikaDate", Sbuffer(4))
                lret = dr_icCO1.ExecuteNonQuery
                Skekka = Skekka & "追加 　" & Sbuffer(0) & " " & Sbuffer(6) & vbCrLf
            End If
            ' The reader is closed on each pass, before the next ExecuteReader reuses the same
            ' connection.
            If (dr_idrREA.IsClosed = False) Then
                dr_idrREA.Close()
            End If
            ' Keeps the form responsive during a long import.
            Application.DoEvents()
        Loop
        If dr_icCO0 IsNot Nothing Then
            dr_icCO0.Dispose()
        End If
        If dr_icCO1 IsNot Nothing Then
            dr_icCO1.Dispose()
        End If
        DrugDB_Change = True
        Exit Function
Catch_error:
        ' The reader may still be open if the error came from inside the loop. No transaction is
        ' used, so rows inserted before the error stay in DrugDatas and remain listed in Skekka.
        If dr_idrREA IsNot Nothing AndAlso dr_idrREA.IsClosed = False Then
            dr_idrREA.Close()
        End If
        If dr_icCO0 IsNot Nothing Then
            dr_icCO0.Dispose()
        End If
        If dr_icCO1 IsNot Nothing Then
            dr_icCO1.Dispose()
        End If
        DrugDB_Change = False    '分一の場合エラーになる
        Exit Function
    End Function


    '薬品データベースに、薬価データを変更するルーチン
    Private Function DrugDB2_Change(ByRef dr_dcCON As OleDbConnection, ByRef SdrugData As String) As Boolean
        Dim Sbuffer(7) As String
        Dim Slink As String
        Dim Srecord As String
        Dim dr_icCO0 As OleDbCommand
        Dim dr_icCO1 As OleDbCommand
        Dim dr_idrREA As OleDbDataReader
        Dim lret As Integer
        Dim ii As Integer

        On Error GoTo Catch_error
        dr_icCO0 = New OleDbCommand
        dr_icCO1 = New OleDbCommand
        dr_icCO0.Connection = dr_dcCON
        dr_icCO1.Connection = dr_dcCON
        Skekka = ""
        Slink = Mid(SdrugData, 5)   '冒頭の「DATA」は除去する
        Do Until Slink = ""
            Srecord = LeftStrS(Slink, "TADR2")
            Slink = RightStr(Slink, "TADR2")

            For ii = 0 To 7
                Sbuffer(ii) = SeekStrRight(Srecord, ",", ii + 1)
            Next ii
            dr_icCO0.CommandText = "SELECT * FROM DrugDatas WHERE D_ID=?"
            dr_icCO0.Parameters.Clear()
            dr_icCO0.Parameters.AddWithValue("@D_ID", Sbuffer(0))
            dr_idrREA = dr_icCO0.ExecuteReader
            If dr_idrREA.HasRows = False Then
                ' The ? markers appear in the order D_ID, D_name, D_kana, D_tani, D_kizyunCode,
                ' D_data, D_keikaDate, which the AddWithValue calls below must keep.
                dr_icCO1.CommandText = "INSERT INTO DrugDatas " & _
                    "(D_ID,D_kounou,D_name,D_kana,D_tani,D_yakka,D_tyusya,D_syouhinCode,D_oldYakka,D_company," & _
                    "I_name,D_henkouDate,D_haisiDate,D_kizyunCode,D_data," & _
                    "D_kouhyouNo,D_keikaDate,D_picture,D_youhou,I_cust_sayou," & _
                    "I_cust_tyuui,I_cust_sougo,D_color,D_flug,D_kikaku_tani," & _
                    "D_kihon_name,D_rese_code,D_division,D_touyo_suu,D_taiRevise," & _
                    "D_saiyou,DataFlug,D_engl_name,I_engl_name,I_engl_sayou," & _
                    "I_engl_tyuui,I_engl_sougo,D_engl_color,D_engl_tani," & _
                    "D_syusaiDate,D_pu_code,D_pu_kisai,D_pu_kubun,D_pu_HIV," & _
                    "D_yobi,D_text1,D_text2,D_text3,D_text4," & _
                    "D_text5,D_double1,D_double2,D_double3,D_double4," & _
                    "D_double5" & _
                    ") VALUES (?,0,?,?,?," & Val(Sbuffer(4)) & ",'','',0,'','','','',?,?,'',?,'','','','','','','','','','','',0,100,0,0,'','','','','','','','','','','','','','','','','','',0,0,0,0,0)"
                dr_icCO1.Parameters.Clear()
                dr_icCO1.Parameters.AddWithValue("@D_ID", Sbuffer(0))
                dr_icCO1.Parameters.AddWithValue("@D_name", Sbuffer(1))
                dr_icCO1.Parameters.AddWithValue("@D_kana", Sbuffer(2))
                dr_icCO1.Parameters.AddWithValue("@D_tani", Format(Val(Sbuffer(3))))
                dr_icCO1.Parameters.AddWithValue("@D_kizyunCode", Sbuffer(5))
                dr_icCO1.Parameters.AddWithValue("@D_data", Sbuffer(6))
                dr_icCO1.Parameters.AddWithValue("@D_keikaDate", Sbuffer(7))
                lret = dr_icCO1.ExecuteNonQuery
                Skekka = Skekka & "追加 　" & Sbuffer(0) & " " & Sbuffer(1) & vbCrLf
            End If
            If (dr_idrREA.IsClosed = False) Then
                dr_idrREA.Close()
            End If
            Application.DoEvents()
        Loop
        If dr_icCO0 IsNot Nothing Then
            dr_icCO0.Dispose()
        End If
        If dr_icCO1 IsNot Nothing Then
            dr_icCO1.Dispose()
        End If
        DrugDB2_Change = True
        Exit Function

Catch_error:    '新薬価品インポート以外の場合ここに来る
        ' Cleanup mirrors DrugDB_Change; rows inserted before the failure are kept.
        If dr_idrREA IsNot Nothing AndAlso dr_idrREA.IsClosed = False Then
            dr_idrREA.Close()
        End If
        If dr_icCO0 IsNot Nothing Then
            dr_icCO0.Dispose()
        End If
        If dr_icCO1 IsNot Nothing Then
            dr_icCO1.Dispose()
        End If
        DrugDB2_Change = False
        Exit Function
    End Function

    '薬価更新用ファイルのダウンロード
    Private Sub value_downB_Click(sender As System.Object, e As System.EventArgs) Handles value_downB.Click

        ' The status text is painted by DoEvents before the download call blocks.
        dataRT.Text = "薬価更新ファイルのダウンロードサイトに接続しています。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
        dataRT.Font = FontBold20
        Application.DoEvents()
        Try
            ' Arguments: no user name or password, show the progress dialog, a 300000 ms (five
            ' minute) timeout, overwrite an existing file, and do nothing if the user cancels. The
            ' target is the path value_updateB_Click checks. On an exception, the bold status text
            ' stays in dataRT.
            My.Computer.Network.DownloadFile("http://drugdata.example/cgi-bin/ReseDown/update_drug/YakkaChange.dat", mainB.SinfoDir & "\TaData\Temporary\YakkaChange.dat", "", "", True, 300000, True, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
            Application.DoEvents()
            dataRT.Text = ""
            dataRT.Font = Font10
        Catch ex As Exception
            MsgBox("ファイルの取得に失敗しました。ファイルがアップロードされていない可能性もあります。")
        End Try

    End Sub

    '薬価更新
    Private Sub value_updateB_Click(sender As System.Object, e As System.EventArgs) Handles value_updateB.Click
        ' Applies YakkaChange.dat through Yakka_Update and deletes the file only after a
        ' successful update. A failed update can therefore be retried with the same file, while a
        ' successful one cannot be applied again without a new download.
        Dim dr_yuCON As OleDbConnection

        Try
            dataRT.Text = "薬価を更新しています。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\TaData\Temporary\YakkaChange.dat") = False Then
                MsgBox(mainB.SinfoDir & "\TaData\Temporary\ フォルダに、薬価更新用ファイル YakkaChange.dat が存在しません。")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            dr_yuCON = mainB.OpenNewDrugCON()
            If Yakka_Update(dr_yuCON) = False Then
                mainB.CloseNewDrugCON(dr_yuCON)
                MsgBox("薬価データ更新に失敗しました。")
                Exit Sub
            End If
            mainB.CloseNewDrugCON(dr_yuCON)
            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\TaData\Temporary\YakkaChange.dat") = True Then
                Kill(mainB.SinfoDir & "\TaData\Temporary\YakkaChange.dat")
            End If
            dataRT.Font = Font10
        Catch ex As Exception
            MsgBox("薬価データ更新に失敗しました。")
        End Try
    End Sub

    '薬品データベースの、薬価を更新する
    Private Function Yakka_Update(ByRef dr_yuCON As OleDbConnection) As Boolean
        Dim dr_yaC_lret As Integer
        Dim lret As Integer
        Dim ii As Integer
        Dim Sall As String = ""
        Dim contlet As Integer = 0
        Dim StrATT() As String
        Dim StrArray() As Single
        Dim iline() As String
        Dim dr_ycCO0 As OleDbCommand
        Dim dr_ycCO1 As OleDbCommand
        Dim dr_ycrea As OleDbDataReader

        ReDim StrATT(1)
        ReDim StrArray(1)
        dr_yaC_lret = 0
        Skekka = ""
        On Error GoTo YakkaChange_err
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\TaData\Temporary\YakkaChange.dat") Then
            iline = System.IO.File.ReadAllLines(mainB.SinfoDir & "\TaData\Temporary\YakkaChange.dat", System.Text.Encoding.GetEncoding("shift_jis"))
            dataRT.Text = "薬価を更新しています。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
            dataRT.Font = FontBold20
            Application.DoEvents()
            ' Maximum is the line count while Value runs from 0 to count minus 1. An empty file
            ' gives Maximum 0 and no iterations, because UBound of an empty array is -1.
            importPB.Maximum = iline.Length
            dr_ycCO0 = New OleDbCommand
            dr_ycCO1 = New OleDbCommand
            dr_ycCO0.Connection = dr_yuCON
            dr_ycCO1.Connection = dr_yuCON
            For ii = 0 To UBound(iline)
                ' The first field from SeekStrLeft is the D_ID, and the second, after ChrCndA, is
                ' a name used only in the report. SeekStrRight positions 2 and 3 give the new
                ' D_yakka and D_oldYakka. Val turns a missing or non-numeric value into 0, and
                ' Single keeps about seven significant digits.
                StrATT(0) = Trim(SeekStrLeft(iline(ii), ",", 1))
                StrATT(1) = ChrCndA(Trim(SeekStrLeft(iline(ii), ",", 2)))
                StrArray(0) = Val(Trim(SeekStrRight(iline(ii), ",", 2)))
                StrArray(1) = Val(Trim(SeekStrRight(iline(ii), ",", 3)))
                dr_ycCO0.CommandText = "SELECT * FROM DrugDatas WHERE D_ID=?"
                dr_ycCO0.Parameters.Clear()
                dr_ycCO0.Parameters.AddWithValue("@D_ID", StrATT(0))
                dr_ycrea = dr_ycCO0.ExecuteReader
                If dr_ycrea.HasRows = True Then
                    ' The UPDATE already targets every row with this D_ID, so running it once per
                    ' row read only repeats the same write when the ID is duplicated.
                    While dr_ycrea.Read()   '2006-09-13
                        ' Prices are concatenated into the SQL text, and D_henkouDate gets the
                        ' current date as eight digits: year, month, day.
                        dr_ycCO1.CommandText = "UPDATE DrugDatas SET D_yakka=" & StrArray(0) & ",D_oldYakka=" & StrArray(1) & ",D_henkouDate='" & Format(Now, "yyyyMMdd") & "' WHERE D_ID=?"
                        dr_ycCO1.Parameters.Clear()
                        dr_ycCO1.Parameters.AddWithValue("@D_ID", StrATT(0))
                        dr_yaC_lret = dr_ycCO1.ExecuteNonQuery()
                    End While
                Else
                    Skekka = Skekka & StrATT(0) & " 　" & StrATT(1) & "　　医薬品データベースに、対象医薬品が見つかりません。" & vbCrLf
                End If
                If dr_ycrea.IsClosed = False Then
                    dr_ycrea.Close()
                End If
                importPB.Value = ii
                Application.DoEvents()
            Next ii
            If dr_ycCO0 IsNot Nothing Then
                dr_ycCO0.Dispose()
            End If
            If dr_ycCO1 IsNot Nothing Then
                dr_ycCO1.Dispose()
            End If
        End If
        Cursor.Current = Cursors.Default
        dataRT.Font = Font10
        dataRT.Text = Skekka
        MsgBox("終了しました。")
        Return True
' Reached from any runtime error after On Error; the failure marker is appended to the lines
' collected so far, and the partial log is shown in dataRT.
YakkaChange_err:
        Skekka += "***更新失敗***　　 　"
        If dr_ycrea IsNot Nothing AndAlso dr_ycrea.IsClosed = False Then
            dr_ycrea.Close()
        End If
        If dr_ycCO0 IsNot Nothing Then
            dr_ycCO0.Dispose()
        End If
        If dr_ycCO1 IsNot Nothing Then
            dr_ycCO1.Dispose()
        End If
        Cursor.Current = Cursors.Default
        dataRT.Font = Font10
        dataRT.Text = Skekka
        Yakka_Update = False
        Exit Function
    End Function

End Class
