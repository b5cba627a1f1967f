' Holds program-wide state for the module mainB and two routines that copy tables from an older
' database file into a new one. Each routine first duplicates the source file into a fixed
' temporary file under SinfoDir. It opens that duplicate and the destination through
' ReadConnectDbMain, then reads each source table row by row and runs one INSERT per row on the
' destination. Progress is shown by sliding progressF.indicateP, and a Finally block closes the
' reader, the form, the commands and both connections. SinfoDir must be set before either routine
' runs, because every temporary path is built from it.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module mainB

	''' <summary>
	''' Base folder for the temporary copies; each path built from it adds its own leading
	''' backslash, as in SinfoDir &amp; "\TaData\Temporary\...".
	''' </summary>
	Public SinfoDir As String
	''' <summary>The program's folder, without a trailing backslash (PrivateB7 reads Private16.dat there).</summary>
	Public sApplication As String
	''' <summary>The licence grade (1-4) and its limit date, set by PrivateB7; 0 while unlicensed.</summary>
	Public Igrade As Integer
	Public Slimit_date As String
	''' <summary>True when the licence check refused (set by mainF at load).</summary>
	Public NoPrivate As Boolean
	''' <summary>The shared PrintDocument of the label printing.</summary>
	Public PrinDocu As New System.Drawing.Printing.PrintDocument
	''' <summary>True while a batch list is being built (oqsF, epsF): each patient chosen is added to it.</summary>
	Public Bqualification_flug As Boolean
	''' <summary>True once the user chose not to be told again that the mirror database can't be reached.</summary>
	Public Bmirror_msg As Boolean

    'DB履歴データのコピー
    Public Function CopyDbYakureki(ByVal Soldname As String, ByVal Snew_dbfilename As String) As Boolean
        ' Copies every row of yakurekis from a temporary duplicate of Soldname into the yakurekis
        ' table already present in Snew_dbfilename, moving the progressF bar once per row.
        Dim cn_custsubD As New OleDbConnection
        Dim sqlComm As New OleDbCommand
        Dim scn_custsub As OleDbDataReader = Nothing
        Dim cmd As OleDbCommand
        Dim cn As OleDbConnection
        Dim scn As OleDbDataReader
        Dim iInsRecCount As Integer
        Dim iMaxCount As Integer
        Dim iCount As Integer
        Dim bRetB As Boolean
        cn = New OleDbConnection
        cmd = New OleDbCommand
        scn = Nothing
        iMaxCount = 0
        iCount = 0
        bRetB = False
        ' UICancelOption.DoNothing means a cancelled copy raises no error. A dummyRekiDB.mdb left
        ' by an earlier copy is deleted first, so it is never read in place of Soldname.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\Temporary\dummyRekiDB.mdb") Then My.Computer.FileSystem.DeleteFile(SinfoDir & "\TaData\Temporary\dummyRekiDB.mdb")
        ' The reader works on this duplicate rather than on Soldname itself, so the source file is
        ' touched only by this file copy.
        My.Computer.FileSystem.CopyFile _
                    (Soldname, SinfoDir & "\TaData\Temporary\dummyRekiDB.mdb" _
                    , FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
        ' The source connection opens only when the duplicate exists; if the copy was cancelled,
        ' it is left unopened.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\Temporary\dummyRekiDB.mdb") Then
            cn_custsubD.ConnectionString = ReadConnectDbMain(SinfoDir & "\TaData\Temporary\dummyRekiDB.mdb", "")
            cn_custsubD.Open()
        End If
        ' No destination file is created here: Snew_dbfilename must already exist with a yakurekis
        ' table for the inserts to land.
        If My.Computer.FileSystem.FileExists(Snew_dbfilename) Then
            cn.ConnectionString = ReadConnectDbMain(Snew_dbfilename, "")
            cn.Open()
        End If
        ' Two commands on two connections: sqlComm reads from the duplicate while cmd writes to
        ' the destination, so the source reader can stay open during each insert.
        sqlComm.Connection = cn_custsubD
        cmd.Connection = cn
        Try
        ' The row count is taken first only to scale the progress bar in proportion to rows
        ' copied.
        sqlComm.CommandText = "SELECT COUNT(*) as Cut FROM yakurekis"
        iMaxCount = 0
        iCount = 0
        scn_custsub = sqlComm.ExecuteReader
        Do While scn_custsub.Read
            ' COUNT(*) yields a single row, so this loop just keeps its one value.
            iMaxCount = scn_custsub.Item("Cut")
        Loop
        ' The count reader is closed because sqlComm runs a second query next on the same
        ' connection.
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '---------------------
        progressF.Show()
        ' Setting Left to minus baseP's width is the starting position; each copied row moves it
        ' toward 0.
        progressF.indicateP.Left = -1 * progressF.baseP.Width
        progressF.memoL.Text = "薬歴データコピー中"
        ' DoEvents lets the form paint its caption and bar before the copy loop keeps this thread
        ' busy.
        Application.DoEvents()
        '---------------------
        sqlComm.CommandText = "SELECT * FROM yakurekis ORDER BY YA_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                ' Every column passes through StrCheck and is written inside single quotes, so all
                ' 24 values, YA_record_time included, go out as text literals. The statement is
                ' rebuilt for each row.
                cmd.CommandText = "INSERT INTO " _
                    & "yakurekis " _
                    & "(" _
                    & "YA_ID" _
                    & ",YA_hukuzyou" _
                    & ",YA_hukutai" _
                    & ",YA_heiyou" _
                    & ",YA_gappei" _
                    & ",YA_taka" _
                    & ",YA_hukusayou" _
                    & ",YA_syoku" _
                    & ",YA_hukuhou" _
                    & ",YA_hokan" _
                    & ",YA_zyouhou" _
                    & ",YA_gikou" _
                    & ",YA_sougo" _
                    & ",YA_tyuui" _
                    & ",YA_tokki" _
                    & ",YA_yakuzaisi" _
                    & ",YA_memo" _
                    & ",YA_free_title" _
                    & ",YA_free_contents" _
                    & ",YA_custTelID" _
                    & ",YA_record_time" _
                    & ",YA_head" _
                    & ",YA_changes" _
                    & ",YA_kouhatu" _
                    & ",YA_zanyaku" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("YA_ID")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_hukuzyou")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_hukutai")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_heiyou")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_gappei")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_taka")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_hukusayou")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_syoku")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_hukuhou")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_hokan")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_zyouhou")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_gikou")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_sougo")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_tyuui")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_tokki")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_yakuzaisi")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_memo")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_free_title")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_free_contents")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_custTelID")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_record_time")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_head")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_changes")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_kouhatu")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("YA_zanyaku")) & "'" _
                    & ")"
                ' Each row is committed by its own ExecuteNonQuery, and no transaction is begun
                ' here, so rows inserted before a failing row remain in the destination.
                iInsRecCount = cmd.ExecuteNonQuery
                ' Capping iCount at iMaxCount keeps the bar from moving past its end if more rows
                ' are read than were counted.
                If iCount < iMaxCount Then iCount = iCount + 1
                ' Example: with baseP 200 wide and iMaxCount 50, after 10 rows Left = -200 +
                ' 200*10/50 = -160, and after 50 rows it is 0. Option Strict Off lets the Double
                ' result of / be stored in the Integer Left. An empty table gives HasRows False,
                ' so a zero count never reaches this division.
                progressF.indicateP.Left = (-1 * progressF.baseP.Width) + ((progressF.baseP.Width * iCount) / iMaxCount)
            Loop
        End If
        Finally
        ' scn_custsub is still Nothing if the count query failed before any reader was created,
        ' hence the Nothing test.
        If Not (scn_custsub Is Nothing) AndAlso scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        If Not (progressF Is Nothing) Then
            ' The form is closed whether the copy finished or an exception is passing through.
            progressF.Close()   '処理状況表示フォーム
        End If
        '----------------
        bRetB = True
        ' Commands are disposed and both connections closed in Finally, so the duplicate and
        ' destination files are released on success and on failure alike.
        If Not (sqlComm Is Nothing) Then sqlComm.Dispose()
        If Not (cn_custsubD Is Nothing) Then cn_custsubD.Close()
        If Not (cmd Is Nothing) Then cmd.Dispose()
        If Not (cn Is Nothing) Then cn.Close()
        End Try
        ' Return is reached only when no exception escaped the Try, and bRetB was set True in
        ' Finally, so every value this function returns is True; failures reach the caller as
        ' exceptions instead.
        Return bRetB
    End Function
    'DB用法・案内インフォメーションのコピー
    Public Function CopyDbYouhou(ByVal Soldname As String, ByVal Snew_dbfilename As String) As Boolean
        ' Copies ten lookup tables from a temporary duplicate of Soldname into Snew_dbfilename:
        ' naifukus, youtais, buis, ryous, kaisuus, hous, symptoms, actions, prefixs and suffixs,
        ' in that order. It uses one INSERT per source row and advances the bar one tenth per
        ' table.
        Dim cn_custsubD As New OleDbConnection
        Dim sqlComm As New OleDbCommand
        Dim scn_custsub As OleDbDataReader = Nothing
        Dim cmd As OleDbCommand
        Dim cn As OleDbConnection
        Dim scn As OleDbDataReader
        Dim iInsRecCount As Integer
        Dim iMaxCount As Integer
        Dim iCount As Integer
        Dim bRetB As Boolean
        cn = New OleDbConnection
        cmd = New OleDbCommand
        scn = Nothing
        iMaxCount = 0
        iCount = 0
        bRetB = False
        ' This temp file name differs from the one in CopyDbYakureki, so the two copies do not
        ' overwrite each other. As there, a copy left by an earlier run is deleted first.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\Temporary\dummyYouhouDB.mdb") Then My.Computer.FileSystem.DeleteFile(SinfoDir & "\TaData\Temporary\dummyYouhouDB.mdb")
        ' The dummyRekiDB.mdb name is not reused here, so this copy and one made by CopyDbYakureki
        ' can both exist at once.
        My.Computer.FileSystem.CopyFile _
                    (Soldname, SinfoDir & "\TaData\Temporary\dummyYouhouDB.mdb" _
                    , FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
        If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\Temporary\dummyYouhouDB.mdb") Then
            cn_custsubD.ConnectionString = ReadConnectDbMain(SinfoDir & "\TaData\Temporary\dummyYouhouDB.mdb", "")
            cn_custsubD.Open()
        End If
        ' As in CopyDbYakureki, the destination must already hold each of the ten tables; none is
        ' created here.
        If My.Computer.FileSystem.FileExists(Snew_dbfilename) Then
            cn.ConnectionString = ReadConnectDbMain(Snew_dbfilename, "")
            cn.Open()
        End If
        sqlComm.Connection = cn_custsubD
        cmd.Connection = cn
        '---------------------
        progressF.Show()
        ' Here the form is shown before the Try, so it is already open if the first query fails,
        ' and no row count is taken. Progress is per table, not per row.
        progressF.indicateP.Left = -1 * progressF.baseP.Width
        progressF.memoL.Text = "用法データコピー中"
        Application.DoEvents()
        '---------------------
        Try
        ' NA_ID only sets the read order and is not written, while NA_code is copied as a value.
        sqlComm.CommandText = "SELECT * FROM naifukus ORDER BY NA_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                ' Text fields go through StrCheck inside quotes, but NA_sort goes through ValCheck
                ' and is written without quotes as a number.
                cmd.CommandText = "INSERT INTO " _
                    & "naifukus " _
                    & "(" _
                    & "NA_code" _
                    & ",NA_naiyou" _
                    & ",NA_sort" _
                    & ",NA_english" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("NA_code")) & "'" _
                    & ",'" & StrCheck(scn_custsub.Item("NA_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("NA_sort")) & "" _
                    & ",'" & StrCheck(scn_custsub.Item("NA_english")) & "'" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        ' Each table's reader is closed before the same sqlComm opens the next one.
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 1 / 10)
        ' youtais, buis, ryous, kaisuus and hous share one shape: the _naiyou text, the numeric
        ' _sort and the _english text. The _ID column is read for order only.
        sqlComm.CommandText = "SELECT * FROM youtais ORDER BY YO_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "youtais " _
                    & "(" _
                    & "YO_naiyou" _
                    & ",YO_sort" _
                    & ",YO_english" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("YO_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("YO_sort")) & "" _
                    & ",'" & StrCheck(scn_custsub.Item("YO_english")) & "'" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 2 / 10)
        sqlComm.CommandText = "SELECT * FROM buis ORDER BY BU_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "buis " _
                    & "(" _
                    & "BU_naiyou" _
                    & ",BU_sort" _
                    & ",BU_english" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("BU_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("BU_sort")) & "" _
                    & ",'" & StrCheck(scn_custsub.Item("BU_english")) & "'" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 3 / 10)
        sqlComm.CommandText = "SELECT * FROM ryous ORDER BY RY_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "ryous " _
                    & "(" _
                    & "RY_naiyou" _
                    & ",RY_sort" _
                    & ",RY_english" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("RY_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("RY_sort")) & "" _
                    & ",'" & StrCheck(scn_custsub.Item("RY_english")) & "'" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 4 / 10)
        sqlComm.CommandText = "SELECT * FROM kaisuus ORDER BY KA_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "kaisuus " _
                    & "(" _
                    & "KA_naiyou" _
                    & ",KA_sort" _
                    & ",KA_english" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("KA_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("KA_sort")) & "" _
                    & ",'" & StrCheck(scn_custsub.Item("KA_english")) & "'" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 5 / 10)
        sqlComm.CommandText = "SELECT * FROM hous ORDER BY HO_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "hous " _
                    & "(" _
                    & "HO_naiyou" _
                    & ",HO_sort" _
                    & ",HO_english" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("HO_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("HO_sort")) & "" _
                    & ",'" & StrCheck(scn_custsub.Item("HO_english")) & "'" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 6 / 10)
        ' symptoms, actions, prefixs and suffixs carry a numeric _flug column in place of
        ' _english; it goes through ValCheck and is written unquoted.
        sqlComm.CommandText = "SELECT * FROM symptoms ORDER BY SY_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "symptoms " _
                    & "(" _
                    & "SY_naiyou" _
                    & ",SY_sort" _
                    & ",SY_flug" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("SY_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("SY_sort")) & "" _
                    & "," & ValCheck(scn_custsub.Item("SY_flug")) & "" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 7 / 10)
        sqlComm.CommandText = "SELECT * FROM actions ORDER BY AC_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "actions " _
                    & "(" _
                    & "AC_naiyou" _
                    & ",AC_sort" _
                    & ",AC_flug" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("AC_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("AC_sort")) & "" _
                    & "," & ValCheck(scn_custsub.Item("AC_flug")) & "" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 8 / 10)
        sqlComm.CommandText = "SELECT * FROM prefixs ORDER BY PR_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "prefixs " _
                    & "(" _
                    & "PR_naiyou" _
                    & ",PR_sort" _
                    & ",PR_flug" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("PR_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("PR_sort")) & "" _
                    & "," & ValCheck(scn_custsub.Item("PR_flug")) & "" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        If scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 9 / 10)
        sqlComm.CommandText = "SELECT * FROM suffixs ORDER BY SU_ID"
        scn_custsub = sqlComm.ExecuteReader
        If scn_custsub.HasRows Then
            Do While scn_custsub.Read
                cmd.CommandText = "INSERT INTO " _
                    & "suffixs " _
                    & "(" _
                    & "SU_naiyou" _
                    & ",SU_sort" _
                    & ",SU_flug" _
                    & ") " _
                    & "VALUES " _
                    & "(" _
                    & "'" & StrCheck(scn_custsub.Item("SU_naiyou")) & "'" _
                    & "," & ValCheck(scn_custsub.Item("SU_sort")) & "" _
                    & "," & ValCheck(scn_custsub.Item("SU_flug")) & "" _
                    & ")"
                iInsRecCount = cmd.ExecuteNonQuery
            Loop
        End If
        Finally
        ' scn_custsub is Nothing if the first ExecuteReader failed. After this check, the next
        ' line sets Left to 0, the full bar, even when a table failed partway.
        If Not (scn_custsub Is Nothing) AndAlso scn_custsub.IsClosed = False Then scn_custsub.Close()
        '----------------
        progressF.indicateP.Left = (-1 * progressF.baseP.Width) + (progressF.baseP.Width * 10 / 10)
        ' progressF is shown at the start of this routine; it is closed here on both success and
        ' failure.
        If Not (progressF Is Nothing) Then
            progressF.Close()   '処理状況表示フォーム
        End If
        '----------------
        bRetB = True
        ' The same cleanup as CopyDbYakureki releases both database files whether or not an
        ' exception is passing through.
        If Not (sqlComm Is Nothing) Then sqlComm.Dispose()
        If Not (cn_custsubD Is Nothing) Then cn_custsubD.Close()
        If Not (cmd Is Nothing) Then cmd.Dispose()
        If Not (cn Is Nothing) Then cn.Close()
        End Try
        ' As in CopyDbYakureki, this is reached only without an exception, so the value returned
        ' is always True.
        Return bRetB
    End Function

End Module
