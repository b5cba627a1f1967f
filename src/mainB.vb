' CopyDbMain imports the records of one OleDb database file into another. It copies Soldname to a
' temporary file, reads from that copy and inserts into Snew_dbfilename. Tables are copied in
' dependency order: patients first with negated foreign keys, then insurances, publics and
' lo_publics, whose new IDs are written back into the patients and kept in the insu_old and pu_old
' arrays. Hospitals, doctors, departments and DHDs come next, filling dhd_old; then considerations
' with their child rows translated through the arrays; and recepts last. A Yes/No prompt sets rc,
' which decides whether most stages read every source row or only rows tied to considerations
' dated on or after Slimit_day. The progressF form shows each stage's label and a moving bar, and
' DoEvents calls keep it painted.
Imports System.Data.OleDb

Partial Module mainB
    ''' <summary>
    ''' Soldname is the file to import from and Snew_dbfilename the target, which must already hold
    ''' every table written below, because the function creates none. The result becomes True only
    ''' after the last stage has run. No path leaves the function earlier.
    ''' </summary>
    Public Function CopyDbMain(ByVal Soldname As String, ByVal Snew_dbfilename As String) As Boolean
        Dim rc As Boolean
        Dim objCon As New OleDbConnection
        Dim objCmd1 As New System.Data.OleDb.OleDbCommand
        Dim objCmd2 As New System.Data.OleDb.OleDbCommand
        Dim objCmd3 As New System.Data.OleDb.OleDbCommand
        Dim objR1 As OleDbDataReader = Nothing
        Dim objR2 As OleDbDataReader = Nothing
        Dim objR3 As OleDbDataReader = Nothing
        Dim objR4 As OleDbDataReader = Nothing
        Dim objConA As New OleDbConnection
        Dim objCmd1A As New OleDb.OleDbCommand
        Dim objCmd2A As New OleDb.OleDbCommand
        Dim objCmd3A As New OleDb.OleDbCommand
        Dim objCmd4A As New OleDb.OleDbCommand
        Dim objR1A As OleDbDataReader = Nothing
        Dim objR2A As OleDbDataReader = Nothing
        Dim objR3A As OleDbDataReader = Nothing
        Dim Cut As Integer
        Dim stf() As Integer
        Dim sentaku(,) As String
        Dim ho_No As String
        ' VCnt_cus holds the row count of the current stage and VCnt_ins the rows handled so far.
        ' Each stage resets both, and the progress bar position is computed from their ratio.
        Dim VCnt_ins As Integer
        Dim VCnt_cus As Integer
        ' insu_old, pu_old and dhd_old map a source ID, used as the index, to the ID the same row
        ' received in the target. An entry that is never set stays 0, so a reference to a row that
        ' was not imported is written as 0.
        Dim insu_old() As Integer
        Dim pu_old() As Integer
        Dim dhd_old() As Integer
        ' Date text placed in every date-limited query as CO_consdate>='...'. It is only read when
        ' rc is False, that is, when the user chose the date-limited import.
        Dim Slimit_day As String
        ' Counts the hospitals inserted and, after a reset, the doctors inserted. Its current
        ' value becomes the suffix when a name already exists in the target.
        Dim SameCut As Integer
        Dim stw() As String

        VCnt_cus = 0
        VCnt_ins = 0
        Slimit_day = ""
        ReDim stf(7)
        ReDim stw(6)
        ReDim sentaku(1, 2)
        ' These bounds limit the source IDs the arrays can hold: IN_ID and PU_ID must lie in
        ' 0..100000, and DHD_ID in 0..1000000. A larger ID used as an index below raises
        ' IndexOutOfRangeException.
        ReDim insu_old(100000)
        ReDim pu_old(100000)
        ReDim dhd_old(1000000)
        CopyDbMain = False


        ' Every read, and the CO_lo_pub rewrite below, runs against this temporary copy. A copy
        ' left by an earlier import is deleted first, so it is never read in place of Soldname. With
        ' UICancelOption.DoNothing, cancelling the copy dialog raises no exception, so the
        ' FileExists check below decides whether the source connection opens.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\Temporary\dummyTyouDB.mdb") Then My.Computer.FileSystem.DeleteFile(SinfoDir & "\TaData\Temporary\dummyTyouDB.mdb")
        My.Computer.FileSystem.CopyFile(Soldname,
                                SinfoDir & "\TaData\Temporary\dummyTyouDB.mdb",
                            Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

        ' objCon is bound to the temporary copy and objConA to the target. Source rows are read
        ' through objCmd1 and objCmd2, and inserts, MAX lookups and the final walk over target
        ' considerations go through the A commands.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\TaData\Temporary\dummyTyouDB.mdb") = True Then
            objCon.ConnectionString = ReadConnectDbMain(SinfoDir & "\TaData\Temporary\dummyTyouDB.mdb", "")
            objCon.Open()
        End If

        ' If the target file does not exist, objConA is never opened, and the first command run on
        ' it throws InvalidOperationException.
        If My.Computer.FileSystem.FileExists(Snew_dbfilename) Then
            objConA.ConnectionString = ReadConnectDbMain(Snew_dbfilename, "")
            objConA.Open()
        End If

        ' Each connection carries more than one open reader at a time, for example objR1 and objR2
        ' on objCon. Each inner reader is therefore closed before its command runs again in the
        ' next outer iteration.
        objCmd1.Connection = objCon
        objCmd2.Connection = objCon
        objCmd3.Connection = objCon

        objCmd1A.Connection = objConA
        objCmd2A.Connection = objConA
        objCmd3A.Connection = objConA
        objCmd4A.Connection = objConA

        ' Choosing Yes leaves rc at its default False and asks for a date, so later stages use the
        ' date-limited queries. Choosing No sets rc to True, and those stages read all rows.
        If MsgBox("操作性の観点から、ある日付以降に調剤したデータのみをインポートすることが出来ます。" & vbCrLf &
            "「はい｣・・・ある日付以降のデータをインポートします。" & vbCrLf &
            "「いいえ｣・・全データをインポートします。", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' MIN returns a single row, so the loop body runs once. Its value prefills the
            ' InputBox, so accepting it unchanged starts the import at the earliest consultation
            ' date in the source.
            objCmd1.CommandText = "SELECT MIN(CO_consdate) AS min_date FROM considerations"
            objR1 = objCmd1.ExecuteReader

            Do While objR1.Read()
                Slimit_day = Format(InputBox("ボックス内の日付を変更すると、ボックス内の日付、以降に調剤したデータをインポートします。" & vbCrLf &
                    "日付は「yyyy/MM/dd｣形式としてください。", "データのインポート", StrCheck(objR1.Item("min_date"))), "")
            Loop
            ' Doubling each single quote lets the entered text sit inside the quoted '...'
            ' literals of the SQL below.
            Slimit_day = Replace(Slimit_day, "'", "''")

            If objR1.IsClosed = False Then   'DataReaderを閉じる
                objR1.Close()
            End If
        Else
            rc = True
        End If

        ' This source patient count both gates the whole patient, insurance and subsidy block and
        ' scales the first progress stage.
        objCmd1.CommandText = "SELECT COUNT(*) as Cut FROM insu_custs"
        VCnt_cus = 0
        VCnt_ins = 0
        objR1 = objCmd1.ExecuteReader
        Do While objR1.Read
            VCnt_cus = objR1.Item("Cut")
        Loop
        If objR1.IsClosed = False Then   'DataReaderを閉じる
            objR1.Close()
        End If

        ' Each stage starts the bar with Left at minus baseP's width. Left rises to 0 when
        ' VCnt_ins reaches VCnt_cus.
        progressF.Show()
        progressF.indicateP.Left = 0 - progressF.baseP.Width
        progressF.memoL.Text = "患者データコピー中"

        ' Lets the form paint its label and bar before the long-running queries start.
        Application.DoEvents()

        ' With no source patients, the insurance, publics and lo_publics stages are skipped too.
        ' insu_old and pu_old then stay all 0, and considerations keep their source CO_lo_pub
        ' values.
        If VCnt_cus > 0 Then   '件数の対象があるとき

            'データリードの取得

            If rc = True Then
                ' All mode takes every distinct patient ID in ascending order.
                objCmd1.CommandText = "SELECT DISTINCT IC_custTelID FROM insu_custs ORDER BY IC_custTelID"
            Else
                ' The join yields one row per consideration, so DISTINCT reduces it to one row per
                ' patient who has at least one consideration on or after Slimit_day.
                objCmd1.CommandText = "SELECT DISTINCT insu_custs.IC_custTelID FROM considerations,insu_custs " &
                    "WHERE considerations.IC_custTelID=insu_custs.IC_custTelID " &
                        "AND CO_consdate>='" & Slimit_day & "' " &
                    "ORDER BY insu_custs.IC_custTelID"
            End If
            objR1 = objCmd1.ExecuteReader

            If objR1.HasRows Then   '件数の対象があるとき

                Do While objR1.Read

                    ' The full patient rows are fetched separately for each ID. If an ID has
                    ' several rows, each one is inserted.
                    objCmd2.CommandText = "SELECT * FROM insu_custs WHERE IC_custTelID='" & StrCheck(objR1.Item("IC_custTelID")) & "'"
                    objR2 = objCmd2.ExecuteReader

                    If objR2.HasRows Then   '明細の対象があるとき

                        Do While objR2.Read
                            ' IN_ID, PU_1ID, PU_2ID and LO_ID are the source IDs negated, so that
                            ' their rewrites below meet neither a new ID nor a patient already
                            ' there. PU_3ID and PU_4ID start at 0. The insurance, subsidy and
                            ' lo_publics sections below rewrite them in place, so patients must be
                            ' inserted before those sections run.
                            objCmd1A.CommandText = "INSERT INTO insu_custs (IC_custTelID,IC_customer,IC_furigana,IC_distinction," &
                                "IC_birthdate,IC_kind,IC_kubun,IN_ID,PU_1ID,PU_2ID,PU_3ID,PU_4ID,LO_ID,IC_allergy,IC_dr_allergy," &
                                "IC_heiyou,IC_otc_heiyou,IC_fukusayou,IC_taisitu,IC_address,IC_data,IC_mode,IC_memo,IC_comment," &
                                "IC_yakkyoku,IC_kakari_ya,IC_flugs,IC_reserve) VALUES ('" &
                                StrCheck(objR2.Item("IC_custTelID")) & "','" &
                                StrCheck(objR2.Item("IC_customer")) & "','" &
                                StrCheck(objR2.Item("IC_furigana")) & "','" &
                                StrCheck(objR2.Item("IC_distinction")) & "','" &
                                StrCheck(objR2.Item("IC_birthdate")) & "','" &
                                StrCheck(objR2.Item("IC_kind")) & "','" &
                                StrCheck(objR2.Item("IC_kubun")) & "'," &
                                -ValCheck(objR2.Item("IN_ID")) & "," &
                                -ValCheck(objR2.Item("PU_1ID")) & "," &
                                -ValCheck(objR2.Item("PU_2ID")) & ",0,0," &
                                -ValCheck(objR2.Item("LO_ID")) & ",'" &
                                StrCheck(objR2.Item("IC_allergy")) & "','" &
                                StrCheck(objR2.Item("IC_dr_allergy")) & "','" &
                                StrCheck(objR2.Item("IC_heiyou")) & "','" &
                                StrCheck(objR2.Item("IC_otc_heiyou")) & "','" &
                                StrCheck(objR2.Item("IC_fukusayou")) & "','" &
                                StrCheck(objR2.Item("IC_taisitu")) & "','" &
                                StrCheck(objR2.Item("IC_address")) & "','" &
                                StrCheck(objR2.Item("IC_data")) & "','" &
                                StrCheck(objR2.Item("IC_mode")) & "','" &
                                StrCheck(objR2.Item("IC_memo")) & "','" &
                                StrCheck(objR2.Item("IC_comment")) & "','" &
                                StrCheck(objR2.Item("IC_yakkyoku")) & "','" &
                                StrCheck(objR2.Item("IC_kakari_ya")) & "'," &
                                ValCheck(objR2.Item("IC_flugs")) & ",'" &
                                StrCheck(objR2.Item("IC_reserve")) & "')"

                            Cut = objCmd1A.ExecuteNonQuery

                            If VCnt_ins < VCnt_cus Then
                                VCnt_ins += 1
                            End If

                            ' Example: with baseP 400 wide, 200 patients counted and 50 inserted,
                            ' Left = -400 + 400*50/200 = -300. The cap above keeps the ratio at
                            ' most 1, so the bar never passes full width.
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)
                        Loop
                    End If
                    If objR2.IsClosed = False Then   'DataReaderを閉じる
                        objR2.Close()
                    End If
                Loop
            End If

            If objR1.IsClosed = False Then   'DataReaderを閉じる
                objR1.Close()
            End If

            '保険の対象
            'プログレスバーの表示設定
            objCmd1.CommandText = "SELECT COUNT(*) as Cut FROM insurances"
            ' A new stage reuses the same counters, so they are cleared before the insurances
            ' count is read.
            VCnt_cus = 0
            VCnt_ins = 0
            objR1 = objCmd1.ExecuteReader
            Do While objR1.Read
                VCnt_cus = objR1.Item("Cut")
            Loop
            If objR1.IsClosed = False Then   'DataReaderを閉じる
                objR1.Close()
            End If

            progressF.indicateP.Left = 0 - progressF.baseP.Width
            progressF.memoL.Text = "保険データコピー中"

            Application.DoEvents()

            'データリードの取得
            If rc = True Then
                ' All mode copies every insurance in ascending source IN_ID order.
                objCmd1.CommandText = "SELECT * FROM insurances ORDER BY IN_ID"
            Else
                ' Only insurances named by CO_insu in a consideration on or after Slimit_day are
                ' copied. Patients still pointing at any other insurance end at 0 in the cleanup
                ' after lo_publics.
                objCmd1.CommandText = "SELECT * FROM insurances WHERE IN_ID IN (SELECT CO_insu FROM considerations " &
                    "WHERE CO_consdate>='" & Slimit_day & "') ORDER BY IN_ID"
            End If
            objR1 = objCmd1.ExecuteReader

            If objR1.HasRows Then   '件数の対象があるとき

                Do While objR1.Read

                    ' IN_ID is left out of the column list, so the target assigns it.
                    ' IN_koufu_date, IN_yuukou_date and IN_recerve are written as empty text.
                    objCmd1A.CommandText = "INSERT INTO insurances (IN_insurance,IN_kigou,IN_bangou,IN_rate,IN_syokumu,IN_koufu_date,IN_yuukou_date,IN_recerve) VALUES ('" &
                            StrCheck(objR1.Item("IN_insurance")) & "','" &
                            StrCheck(objR1.Item("IN_kigou")) & "','" &
                            StrCheck(objR1.Item("IN_bangou")) & "'," &
                            ValCheck(objR1.Item("IN_rate")) & ",'" &
                            StrCheck(objR1.Item("IN_syokumu")) & "','','','')"
                    Cut = objCmd1A.ExecuteNonQuery
                    Application.DoEvents()

                    ' The row just inserted is taken to be the one with the highest IN_ID. The
                    ' mapping therefore relies on the target giving each new row a larger ID than
                    ' any existing one.
                    objCmd2A.CommandText = "SELECT MAX(IN_ID) AS max_ID FROM insurances"
                    objR2A = objCmd2A.ExecuteReader

                    ' MAX yields exactly one row, so this body runs once per copied insurance,
                    ' with max_ID as that insurance's new ID.
                    Do While objR2A.Read   '最大値を取得（新規カウントのため）

                        'indexの作成・・患者Index
                        objCmd1A.CommandText = "UPDATE insu_custs SET IN_ID=" &
                                ValCheck(objR2A.Item("max_ID")) & " WHERE IN_ID=" &
                                -ValCheck(objR1.Item("IN_ID"))

                        Cut = objCmd1A.ExecuteNonQuery()
                        ' Example: source IN_ID 17 becomes new ID 5. Patients with IN_ID -17 are
                        ' set to 5 above, and hokens rows with IH_ID 17 are later written with 5.
                        insu_old(ValCheck(objR1.Item("IN_ID"))) = ValCheck(objR2A.Item("max_ID"))

                        'genmensをインポート
                        objCmd2.CommandText = "SELECT * FROM genmens WHERE IN_ID=" &
                                                ValCheck(objR1.Item("IN_ID"))
                        ' genmens rows of the old insurance are read from the copy and written
                        ' with the new ID, so they stay attached to the same insurance.
                        objR2 = objCmd2.ExecuteReader

                        Do While objR2.Read

                            objCmd1A.CommandText = "INSERT INTO genmens (IN_ID,GE_bangou,GE_kubun,GE_wariai,GE_kingaku,GE_recerve)" &
                            " VALUES (" &
                                    ValCheck(objR2A.Item("max_ID")) & ",'" &
                                    StrCheck(objR2.Item("GE_bangou")) & "','" &
                                    StrCheck(objR2.Item("GE_kubun")) & "'," &
                                    ValCheck(objR2.Item("GE_wariai")) & ",'" &
                                    StrCheck(objR2.Item("GE_kingaku")) & "','')"

                            Cut = objCmd1A.ExecuteNonQuery
                        Loop
                        If objR2.IsClosed = False Then   'DataReaderを閉じる
                            objR2.Close()
                        End If

                    Loop
                    ' objR2A must be closed before the next insurance runs objCmd2A.ExecuteReader
                    ' again.
                    If objR2A.IsClosed = False Then   'DataReaderを閉じる
                        objR2A.Close()
                    End If

                    If VCnt_ins < VCnt_cus Then
                        VCnt_ins += 1
                    End If

                    ' VCnt_cus counts every source insurance, so in date-limited mode the bar may
                    ' stop short of full width.
                    progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)
                Loop
            End If

            If objR1.IsClosed = False Then   'DataReaderを閉じる
                objR1.Close()
            End If

            '公費を登録
            'プログレスバーの表示設定
            objCmd1.CommandText = "SELECT COUNT(*) as Cut FROM publics"
            ' The counters are cleared again before the publics count is read.
            VCnt_cus = 0
            VCnt_ins = 0
            objR1 = objCmd1.ExecuteReader
            Do While objR1.Read
                VCnt_cus = objR1.Item("Cut")
            Loop
            If objR1.IsClosed = False Then   'DataReaderを閉じる
                objR1.Close()
            End If

            progressF.indicateP.Left = 0 - progressF.baseP.Width
            progressF.memoL.Text = "公費データコピー中"

            Application.DoEvents()

            ' Publics are copied in full in both modes; no date filter is applied to this table.
            objCmd1.CommandText = "SELECT * FROM publics ORDER BY PU_ID"
            objR1 = objCmd1.ExecuteReader

            If objR1.HasRows Then   '件数の対象があるとき

                Do While objR1.Read

                    ' PU_ID is omitted so the target assigns it. Its new value is read back with
                    ' MAX just after, the same way as for insurances.
                    objCmd1A.CommandText = "INSERT INTO publics (PU_No,PU_bangou,PU_rate,PU_nini,PU_itibu,PU_recerve) VALUES ('" &
                            StrCheck(objR1.Item("PU_No")) & "','" &
                            StrCheck(objR1.Item("PU_bangou")) & "'," &
                            ValCheck(objR1.Item("PU_rate")) & ",'" &
                            StrCheck(objR1.Item("PU_nini")) & "'," &
                            ValCheck(objR1.Item("PU_itibu")) & ",'')"

                    Cut = objCmd1A.ExecuteNonQuery()  '本番追加
                    Application.DoEvents()

                    objCmd2A.CommandText = "SELECT MAX(PU_ID) AS max_ID FROM publics"
                    objR2A = objCmd2A.ExecuteReader

                    ' A source PU_ID may appear in any of the four patient slots, so all four are
                    ' rewritten from -PU_ID to the new ID. Example: source PU_ID 4 becomes 9; a
                    ' patient with PU_1ID -4 and PU_2ID -4 gets 9 in both.
                    Do While objR2A.Read   '最大値を取得（新規カウントのため）

                        'indexの作成・・患者Index
                        objCmd1A.CommandText = "UPDATE insu_custs SET PU_1ID=" &
                                ValCheck(objR2A.Item("max_ID")) & " WHERE PU_1ID=" &
                                -ValCheck(objR1.Item("PU_ID"))
                        Cut = objCmd1A.ExecuteNonQuery()

                        objCmd1A.CommandText = "UPDATE insu_custs SET PU_2ID=" &
                                ValCheck(objR2A.Item("max_ID")) & " WHERE PU_2ID=" &
                                -ValCheck(objR1.Item("PU_ID"))
                        Cut = objCmd1A.ExecuteNonQuery()

                        objCmd1A.CommandText = "UPDATE insu_custs SET PU_3ID=" &
                                ValCheck(objR2A.Item("max_ID")) & " WHERE PU_3ID=" &
                                -ValCheck(objR1.Item("PU_ID"))
                        Cut = objCmd1A.ExecuteNonQuery()

                        objCmd1A.CommandText = "UPDATE insu_custs SET PU_4ID=" &
                                ValCheck(objR2A.Item("max_ID")) & " WHERE PU_4ID=" &
                                -ValCheck(objR1.Item("PU_ID"))
                        Cut = objCmd1A.ExecuteNonQuery()

                        ' kouhi1s to kouhi4s rows later translate their PU_ID through this entry.
                        pu_old(ValCheck(objR1.Item("PU_ID"))) = ValCheck(objR2A.Item("max_ID"))
                    Loop
                    If objR2A.IsClosed = False Then   'DataReaderを閉じる
                        objR2A.Close()
                    End If

                    If VCnt_ins < VCnt_cus Then
                        VCnt_ins += 1
                    End If
                    progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)
                Loop
            End If

            If objR1.IsClosed = False Then   'DataReaderを閉じる
                objR1.Close()
            End If

            Application.DoEvents()

            If rc = True Then
                ' All mode copies every lo_publics row in ascending LO_ID order.
                objCmd1.CommandText = "SELECT * FROM lo_publics ORDER BY LO_ID"
            Else
                ' Only lo_publics named by CO_lo_pub in a consideration on or after Slimit_day are
                ' copied.
                objCmd1.CommandText = "SELECT * FROM lo_publics WHERE LO_ID IN  " &
                    "(SELECT CO_lo_pub FROM considerations " &
                    "WHERE CO_consdate>='" & Slimit_day & "') ORDER BY LO_ID"
            End If

            objR1 = objCmd1.ExecuteReader

            Do While objR1.Read

                ' LO_ID is left to the target and LO_recerve is written empty. The new ID is read
                ' back with MAX below.
                objCmd1A.CommandText = "INSERT INTO lo_publics (LO_kigou,LO_No,LO_bangou,LO_wari,LO_gendo,LO_mozi,LO_recerve) VALUES ('" &
                        StrCheck(objR1.Item("lo_kigou")) & "','" &
                        StrCheck(objR1.Item("LO_No")) & "','" &
                        StrCheck(objR1.Item("LO_bangou")) & "'," &
                        ValCheck(objR1.Item("LO_wari")) & "," &
                        ValCheck(objR1.Item("LO_gendo")) & ",'" &
                        StrCheck(objR1.Item("LO_mozi")) & "','')"
                Cut = objCmd1A.ExecuteNonQuery()
                Application.DoEvents()

                objCmd2A.CommandText = "SELECT MAX(LO_ID) AS max_ID FROM lo_publics"
                objR2A = objCmd2A.ExecuteReader

                Do While objR2A.Read   '最大値を取得（新規カウントのため）

                    'indexの作成・・患者Index
                    objCmd1A.CommandText = "UPDATE insu_custs SET LO_ID=" &
                            ValCheck(objR2A.Item("max_ID")) & " WHERE LO_ID=" &
                            -ValCheck(objR1.Item("LO_ID"))
                    ' Patients were inserted with LO_ID negated, so matching -LO_ID moves exactly
                    ' the patients of this source row to its new ID.
                    Cut = objCmd1A.ExecuteNonQuery()

                    ' This UPDATE runs on objCmd2, which is bound to the temporary copy, so it
                    ' rewrites CO_lo_pub in the copy's considerations, negated until the loop
                    ' ends so that a later old ID cannot meet it. The considerations copied
                    ' later therefore carry the new LO_ID. Working on a copy keeps these edits
                    ' out of the file named by Soldname.
                    objCmd2.CommandText = "UPDATE considerations SET CO_lo_pub=" &
                           -ValCheck(objR2A.Item("max_ID")) & " WHERE CO_lo_pub=" &
                           ValCheck(objR1.Item("LO_ID"))

                    Cut = objCmd2.ExecuteNonQuery()
                Loop
                If objR2A.IsClosed = False Then   'DataReaderを閉じる
                    objR2A.Close()
                End If
            Loop
            If objR1.IsClosed = False Then   'DataReaderを閉じる
                objR1.Close()
            End If
            ' Example: source LO_ID 3 becomes new 8. The copy's considerations go from 3 to -8
            ' inside the loop and from -8 to 8 here, and the considerations stage then copies 8 as
            ' it is.
            objCmd2.CommandText = "UPDATE considerations SET CO_lo_pub=-CO_lo_pub WHERE CO_lo_pub<0"
            Cut = objCmd2.ExecuteNonQuery()
            ' A patient whose insurance, subsidy or local subsidy was not imported gets 0, as
            ' hokens do.
            For Each Sfield As String In {"IN_ID", "PU_1ID", "PU_2ID", "LO_ID"}
                objCmd1A.CommandText = "UPDATE insu_custs SET " & Sfield & "=0 WHERE " & Sfield & "<0"
                Cut = objCmd1A.ExecuteNonQuery()
            Next
        End If

        '病院の対象

        'プログレスバーの表示設定
        objCmd1.CommandText = "SELECT COUNT(*) as Cut FROM hospitals"
        ' Hospitals are copied whether or not the patient block ran. This count covers the whole
        ' source table and only scales the bar.
        VCnt_cus = 0
        VCnt_ins = 0
        objR1 = objCmd1.ExecuteReader
        Do While objR1.Read
            VCnt_cus = objR1.Item("Cut")
        Loop
        If objR1.IsClosed = False Then   'DataReaderを閉じる
            objR1.Close()
        End If

        progressF.indicateP.Left = 0 - progressF.baseP.Width
        progressF.memoL.Text = "医療機関データコピー中"

        Application.DoEvents()

        If rc = True Then
            ' Hospitals come from the HO_telID values used in considerations, so a hospital no
            ' consideration refers to is not copied in either mode.
            objCmd1.CommandText = "SELECT DISTINCT HO_telID FROM considerations ORDER BY HO_telID"
        Else
            objCmd1.CommandText = "SELECT DISTINCT HO_telID FROM considerations WHERE CO_consdate>='" & Slimit_day & "' ORDER BY HO_telID"
        End If

        objR1 = objCmd1.ExecuteReader

        Do While objR1.Read

            ' Each referenced telephone ID is looked up in the copy's hospitals, and every
            ' matching row is inserted.
            objCmd2.CommandText = "SELECT * FROM hospitals WHERE HO_telID='" & StrCheck(objR1.Item("HO_telID")) & "'"
            objR2 = objCmd2.ExecuteReader

            If objR2.HasRows Then

                Do While objR2.Read

                    ho_No = StrCheck(objR2.Item("HO_medical"))

                    ' When SameData_useDB returns True for this HO_medical value in the target
                    ' hospitals, an underscore and SameCut are appended. Example: with SameCut 2,
                    ' a clashing name N is written as N_2.
                    If SameData_useDB(objConA, "hospitals", "HO_medical", ho_No) = True Then
                        ho_No = ho_No & "_" & Format(SameCut, "")

                    End If

                    objCmd1A.CommandText = "INSERT INTO hospitals (HO_telID,HO_medical,HO_furigana,HO_address,HO_ken,HO_tensuu,HO_code,HO_division,HO_flugs,HO_reserve) VALUES ('" &
                     StrCheck(objR2.Item("HO_telID")) & "','" &
                    ho_No & "','" &
                    StrCheck(objR2.Item("HO_furigana")) & "','" &
                    StrCheck(objR2.Item("HO_address")) & "','" &
                    StrCheck(objR2.Item("HO_ken")) & "','" &
                    StrCheck(objR2.Item("HO_tensuu")) & "','" &
                    StrCheck(objR2.Item("HO_code")) & "','" &
                    StrCheck(objR2.Item("HO_division")) & "'," &
                    ValCheck(objR2.Item("HO_flugs")) & ",'" &
                    StrCheck(objR2.Item("HO_reserve")) & "')"
                    Cut = objCmd1A.ExecuteNonQuery
                    ' SameCut grows with every inserted hospital, including those without a clash,
                    ' so suffixes follow the insert order.
                    SameCut += 1

                Loop

            End If
            If objR2.IsClosed = False Then
                objR2.Close()
            End If

            If VCnt_ins < VCnt_cus Then
                VCnt_ins += 1
            End If

            ' The loop runs over considerations, not hospitals, so the hospitals count can be 0
            ' while rows are inserted. The guard skips the division in that case.
            If VCnt_cus > 0 Then progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)
        Loop

        If objR1.IsClosed = False Then   'DataReaderを閉じる
            objR1.Close()
        End If

        ' Resetting here makes doctor suffixes count doctors only.
        SameCut = 0
        Application.DoEvents()

        objCmd1.CommandText = "SELECT COUNT(*) as Cut FROM doctors"                                             '件数抽出準備
        VCnt_cus = 0                                                                                            '件数初期化
        VCnt_ins = 0
        objR1 = objCmd1.ExecuteReader                                                                           '件数抽出
        Do While objR1.Read                                                                                     'レコードがある間繰り返し
            VCnt_cus = objR1.Item("Cut")                                                                        '件数格納
        Loop
        If objR1.IsClosed = False Then                                                                          'DataReaderを閉じる
            objR1.Close()
        End If

        progressF.indicateP.Left = 0 - progressF.baseP.Width
        progressF.memoL.Text = "医師データコピー中"

        Application.DoEvents()

        If rc = True Then
            ' All mode takes every doctor ID used by any DHD.
            objCmd1.CommandText = "SELECT DISTINCT DO_kID FROM DHDs ORDER BY DO_kID"
        Else
            ' Date-limited mode reaches doctors through considerations, their cons_regis rows and
            ' the DHDs those rows name with CR_dhdID.
            objCmd1.CommandText = "SELECT DISTINCT DO_kID FROM considerations,cons_regis,DHDs " &
                "WHERE considerations.CO_ID=cons_regis.CO_ID AND CR_dhdID=DHD_ID " &
                "AND CO_consdate>='" & Slimit_day & "' ORDER BY DO_kID"
        End If

        objR1 = objCmd1.ExecuteReader                                                                           'データリーダーにSQL文を実行

        Do While objR1.Read                                                                                     'レコードがある間繰り返し

            ' DO_kID values from DHDs are matched to DO_doctID in the copy's doctors.
            objCmd2.CommandText = "SELECT * FROM doctors WHERE DO_doctID='" & StrCheck(objR1.Item("DO_kID")) & "'"
            objR2 = objCmd2.ExecuteReader                                                                       'データリーダーに実行文を実行

            If objR2.HasRows Then

                Do While objR2.Read
                    ho_No = StrCheck(objR2.Item("DO_name"))

                    ' Works like the hospital rename: a DO_name already present in the target gets
                    ' an underscore and the current SameCut.
                    If SameData_useDB(objConA, "doctors", "DO_name", ho_No) = True Then
                        ho_No = ho_No & "_" & Format(SameCut, "")

                    End If

                    objCmd1A.CommandText = "INSERT INTO doctors (DO_doctID,DO_name,DO_furigana,DO_flugs,DO_reserve) " &                         '元のDBから新DBに挿入するSQLステートメントを格納
                            "VALUES ('" & StrCheck(objR2.Item("DO_doctID")) & "','" &
                            ho_No & "','" &
                            StrCheck(objR2.Item("DO_furigana")) & "'," &
                            ValCheck(objR2.Item("DO_flugs")) & ",'" & StrCheck(objR2.Item("DO_reserve")) & "')"  '値を格納
                    Cut = objCmd1A.ExecuteNonQuery                                                              'SQL文の実行
                    SameCut += 1

                Loop
            End If
            If objR2.IsClosed = False Then                                                                      'DataReaderを閉じる
                objR2.Close()
            End If

            If VCnt_ins < VCnt_cus Then                                                                         '件数比較
                VCnt_ins += 1
            End If

            If VCnt_cus > 0 Then progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)  'プログレスバーの作成
        Loop
        If objR1.IsClosed = False Then                                                                          'DataReaderを閉じる
            objR1.Close()
        End If

        '"departments"を昇順でリストする
        Application.DoEvents()                                                                                  '一旦全レコードを削除
        ' The target's departments are emptied and refilled from the source, so the target ends
        ' with the source's department list only.
        objCmd1A.CommandText = "DELETE * FROM departments"
        Cut = objCmd1A.ExecuteNonQuery                                                                          'SQL文の実行
        objCmd1.CommandText = "SELECT * FROM departments ORDER BY DE_ID"
        objR1 = objCmd1.ExecuteReader                                                                           'データリーダーにSQL文を実行

        Do While objR1.Read
            ' DE_ID is written explicitly, unlike the other tables, so DE_kID values in the source
            ' DHDs stay valid in the target.
            objCmd1A.CommandText = "INSERT INTO departments (DE_ID,DE_name,DE_furigana,DE_reserve) " &
                "VALUES (" & ValCheck(objR1.Item("DE_ID")) & ",'" &
                StrCheck(objR1.Item("DE_name")) & "','" &
                StrCheck(objR1.Item("DE_furigana")) & "','" &
                StrCheck(objR1.Item("DE_reserve")) & "')"
            Cut = objCmd1A.ExecuteNonQuery
        Loop
        If objR1.IsClosed = False Then                                                                      'DataReaderを閉じる
            objR1.Close()
        End If

        Application.DoEvents()                                                                              'DHDのリスト
        ' DHDs are read in full in both modes; only those whose parts exist in the target are
        ' inserted.
        objCmd1.CommandText = "SELECT COUNT(*) as Cut FROM DHDs"                                            '件数抽出準備

        VCnt_cus = 0                                                                                        '件数初期化
        VCnt_ins = 0

        objR1 = objCmd1.ExecuteReader                                                                       '件数抽出

        Do While objR1.Read                                                                                 'レコードがある間繰り返し
            VCnt_cus = objR1.Item("Cut")                                                                    '件数格納
        Loop

        If objR1.IsClosed = False Then                                                                      'DataReaderを閉じる
            objR1.Close()
        End If

        progressF.indicateP.Left = 0 - progressF.baseP.Width
        progressF.memoL.Text = "結合データコピー中"

        Application.DoEvents()

        objCmd1.CommandText = "SELECT * FROM DHDs ORDER BY DHD_ID"
        objR1 = objCmd1.ExecuteReader

        If objR1.HasRows Then

            Do While objR1.Read
                ' The cross join returns rows only when the target already holds a doctor with
                ' this DO_kID, a hospital with this HO_kID and a department with this DE_kID. A
                ' DHD missing any of them is skipped, and its dhd_old entry stays 0.
                objCmd1A.CommandText = "SELECT DISTINCT DO_doctID,HO_telID,DE_ID FROM hospitals,doctors,departments " &
                "WHERE DO_doctID='" & StrCheck(objR1.Item("DO_kID")) & "' AND " &
                "HO_telID='" & StrCheck(objR1.Item("HO_kID")) & "' AND " &
                "DE_ID=" & ValCheck(objR1.Item("DE_kID"))

                objR1A = objCmd1A.ExecuteReader                                                                     'データリーダーに実行文を実行

                If objR1A.HasRows Then

                    Do While objR1A.Read

                        ' Each row returned by the check inserts one DHD with the source keys and
                        ' flags, and DHD_ID is left to the target.
                        objCmd2A.CommandText = "INSERT INTO DHDs (DO_kID,HO_kID,DE_kID,DHD_flugs) " &                         '元のDBから新DBに挿入するSQLステートメントを格納
                        "VALUES ('" & StrCheck(objR1.Item("DO_kID")) & "','" &
                        StrCheck(objR1.Item("HO_kID")) & "'," &
                        ValCheck(objR1.Item("DE_kID")) & "," &
                        ValCheck(objR1.Item("DHD_flugs")) & ")"  '値を格納

                        Cut = objCmd2A.ExecuteNonQuery()
                        Application.DoEvents()

                        objCmd3A.CommandText = "SELECT MAX(DHD_ID) AS max_ID FROM DHDs"
                        objR3A = objCmd3A.ExecuteReader

                        Do While objR3A.Read   '最大値を取得（新規カウントのため）
                            ' If the check returned several rows, one DHD is inserted per row, and
                            ' dhd_old keeps the ID of the last one.
                            dhd_old(ValCheck(objR1.Item("DHD_ID"))) = ValCheck(objR3A.Item("max_ID"))
                        Loop

                        If objR3A.IsClosed = False Then                                                     'DataReaderを閉じる
                            objR3A.Close()
                        End If
                    Loop

                End If
                If objR1A.IsClosed = False Then                                                             'DataReaderを閉じる
                    objR1A.Close()
                End If

                If VCnt_ins < VCnt_cus Then
                    VCnt_ins += 1
                End If

                ' The bar advances once per source DHD, whether it was inserted or skipped.
                progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)
            Loop

        End If

        If objR1.IsClosed = False Then                                                          'DataReaderを閉じる
            objR1.Close()
        End If

        'プログレスバーの表示設定

        objCmd1.CommandText = "SELECT COUNT(*) as Cut FROM considerations"
        VCnt_cus = 0
        VCnt_ins = 0
        objR1 = objCmd1.ExecuteReader

        Do While objR1.Read
            VCnt_cus = objR1.Item("Cut")
        Loop

        If objR1.IsClosed = False Then      'DataReaderを閉じる
            objR1.Close()
        End If

        progressF.indicateP.Left = 0 - progressF.baseP.Width
        progressF.memoL.Text = "調剤データコピー中"

        Application.DoEvents()

        If rc = True Then
            ' All mode copies every consideration in CO_ID order.
            objCmd1.CommandText = "SELECT * FROM considerations  ORDER BY CO_ID"
        Else
            ' Date-limited mode keeps considerations dated on or after Slimit_day, the same bound
            ' used to choose the patients, insurances and lo_publics above.
            objCmd1.CommandText = "SELECT * FROM considerations WHERE CO_consdate>='" & Slimit_day & "' ORDER BY CO_ID"
        End If

        objR1 = objCmd1.ExecuteReader     '明細の件数を抽出
        Do While objR1.Read

            ' CO_ID, IC_custTelID, HO_telID and RE_ID are copied as text unchanged. CO_insu goes
            ' through insu_old, while CO_lo_pub is taken from the copy, where it already holds the
            ' new LO_ID. CO_bas_add is written as empty text.
            objCmd1A.CommandText = "INSERT INTO considerations (CO_ID,IC_custTelID,HO_telID,CO_consdate,CO_kubun" & _
                ",CO_insu,CO_lo_pub,CO_wari,CO_bas_kubun,CO_basis" & _
                ",CO_cons_add,CO_dr_add,CO_yakuzai,CO_tyouzai,CO_bas_add" & _
                ",CO_add,CO_point,CO_hutan_wari,CO_except,CO_bear,CO_lo_bear" & _
                ",CO_kind,CO_memo,CO_gengaku,CO_tekiyou,CO_reserve" & _
                ",RE_ID,CO_data,CO_tyou_kanri,CO_sentei_hi" & _
                ") VALUES ('" &
                StrCheck(objR1.Item("CO_ID")) & "','" &
                StrCheck(objR1.Item("IC_custTelID")) & "','" &
                StrCheck(objR1.Item("HO_telID")) & "','" &
                StrCheck(objR1.Item("CO_consdate")) & "'," &
                ValCheck(objR1.Item("CO_kubun")) & "," &
                insu_old(ValCheck(objR1.Item("CO_insu"))) & "," &
                ValCheck(objR1.Item("CO_lo_pub")) & "," &
                ValCheck(objR1.Item("CO_wari")) & ",'" &
                StrCheck(objR1.Item("CO_bas_kubun")) & "','" &
                StrCheck(objR1.Item("CO_basis")) & "'," &
                ValCheck(objR1.Item("CO_cons_add")) & "," &
                ValCheck(objR1.Item("CO_dr_add")) & "," &
                ValCheck(objR1.Item("CO_yakuzai")) & "," &
                ValCheck(objR1.Item("CO_tyouzai")) & ",'','" &
                StrCheck(objR1.Item("CO_add")) & "'," &
                ValCheck(objR1.Item("CO_point")) & "," &
                ValCheck(objR1.Item("CO_hutan_wari")) & "," &
                ValCheck(objR1.Item("CO_except")) & "," &
                ValCheck(objR1.Item("CO_bear")) & "," &
                ValCheck(objR1.Item("CO_lo_bear")) & ",'" &
                StrCheck(objR1.Item("CO_kind")) & "','" &
                StrCheck(objR1.Item("CO_memo")) & "'," &
                ValCheck(objR1.Item("CO_gengaku")) & ",'" &
                StrCheck(objR1.Item("CO_tekiyou")) & "','" &
                StrCheck(objR1.Item("CO_reserve")) & "','" &
                StrCheck(objR1.Item("RE_ID")) & "','" &
                StrCheck(objR1.Item("CO_data")) & "'," &
                ValCheck(objR1.Item("CO_tyou_kanri")) & "," &
                ValCheck(objR1.Item("CO_sentei_hi")) & ")"
            Cut = objCmd1A.ExecuteNonQuery

            If VCnt_ins < VCnt_cus Then
                VCnt_ins += 1
            End If

            progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)

        Loop
        If objR1.IsClosed = False Then          'DataReaderを閉じる
            objR1.Close()
        End If

        'DataReaderの件数処理
        objCmd1A.CommandText = "SELECT COUNT(*) as Cut FROM considerations"
        VCnt_cus = 0
        VCnt_ins = 0
        objR1A = objCmd1A.ExecuteReader
        Do While objR1A.Read
            VCnt_cus = objR1A.Item("Cut")
        Loop

        If objR1A.IsClosed = False Then          'DataReaderを閉じる
            objR1A.Close()
        End If

        progressF.indicateP.Left = 0 - progressF.baseP.Width
        progressF.memoL.Text = "剤データコピー中"

        Application.DoEvents()

        ' Every considerations row now in the target is visited in CO_ID order, and its child rows
        ' are pulled from the copy by matching CO_ID text. A target row with no source match adds
        ' nothing.
        objCmd1A.CommandText = "SELECT * FROM considerations ORDER BY CO_ID"     '調剤情報準備
        objR1A = objCmd1A.ExecuteReader
        If objR1A.HasRows Then
            Do While objR1A.Read

                Application.DoEvents()

                ' hokens rows get IH_ID through insu_old, so an insurance that was not imported
                ' becomes 0.
                objCmd1.CommandText = "SELECT * FROM hokens WHERE CO_ID='" & StrCheck(objR1A.Item("CO_ID")) & "'"
                objR1 = objCmd1.ExecuteReader
                If objR1.HasRows Then

                    Do While objR1.Read
                        objCmd2A.CommandText = "INSERT INTO hokens (CO_ID,IH_ID,HK_basis,HK_yakuzai,HK_tyouzai,HK_co_add,HK_dr_add,HK_point,HK_hutan_wari,HK_memo,HK_reserve) " &
                        "VALUES ('" &
                            StrCheck(objR1A.Item("CO_ID")) & "'," &
                            insu_old(ValCheck(objR1.Item("IH_ID"))) & "," &
                            ValCheck(objR1.Item("HK_basis")) & "," &
                            ValCheck(objR1.Item("HK_yakuzai")) & "," &
                            ValCheck(objR1.Item("HK_tyouzai")) & "," &
                            ValCheck(objR1.Item("HK_co_add")) & "," &
                            ValCheck(objR1.Item("HK_dr_add")) & "," &
                            ValCheck(objR1.Item("HK_point")) & "," &
                            ValCheck(objR1.Item("HK_hutan_wari")) & ",'" &
                            StrCheck(objR1.Item("HK_memo")) & "','" &
                            StrCheck(objR1.Item("HK_reserve")) & "')"
                        Cut = objCmd2A.ExecuteNonQuery
                    Loop
                End If
                If objR1.IsClosed = False Then      'DataReaderを閉じる
                    objR1.Close()
                End If
                Application.DoEvents()

                ' kouhi1s here, and kouhi2s to kouhi4s below, follow the same pattern: rows for
                ' this CO_ID are copied with PU_ID translated through pu_old and the remaining
                ' columns unchanged.
                objCmd1.CommandText = "SELECT * FROM kouhi1s WHERE CO_ID='" & StrCheck(objR1A.Item("CO_ID")) & "'"
                objR1 = objCmd1.ExecuteReader

                If objR1.HasRows Then
                    Do While objR1.Read

                        objCmd2A.CommandText = "INSERT INTO kouhi1s (CO_ID,PU_ID,K1_basis,K1_yakuzai,K1_tyouzai,K1_co_add,K1_dr_add,K1_point,K1_hutan_wari,K1_memo,K1_reserve) VALUES ('" &
                            StrCheck(objR1A.Item("CO_ID")) & "'," &
                            pu_old(ValCheck(objR1.Item("PU_ID"))) & "," &
                            ValCheck(objR1.Item("K1_basis")) & "," &
                            ValCheck(objR1.Item("K1_yakuzai")) & "," &
                            ValCheck(objR1.Item("K1_tyouzai")) & "," &
                            ValCheck(objR1.Item("K1_co_add")) & "," &
                            ValCheck(objR1.Item("K1_dr_add")) & "," &
                            ValCheck(objR1.Item("K1_point")) & "," &
                            ValCheck(objR1.Item("K1_hutan_wari")) & ",'" &
                            StrCheck(objR1.Item("K1_memo")) & "','" &
                            StrCheck(objR1.Item("K1_reserve")) & "')"
                        Cut = objCmd2A.ExecuteNonQuery
                    Loop
                End If
                If objR1.IsClosed = False Then      'DataReaderを閉じる
                    objR1.Close()
                End If

                Application.DoEvents()

                objCmd1.CommandText = "SELECT * FROM kouhi2s WHERE CO_ID='" & StrCheck(objR1A.Item("CO_ID")) & "'"
                objR1 = objCmd1.ExecuteReader

                If objR1.HasRows Then
                    Do While objR1.Read

                        objCmd2A.CommandText = "INSERT INTO kouhi2s (CO_ID,PU_ID,K2_basis,K2_yakuzai,K2_tyouzai,K2_co_add,K2_dr_add,K2_point,K2_hutan_wari,K2_memo,K2_reserve) VALUES ('" &
                            StrCheck(objR1A.Item("CO_ID")) & "'," &
                            pu_old(ValCheck(objR1.Item("PU_ID"))) & "," &
                            ValCheck(objR1.Item("K2_basis")) & "," &
                            ValCheck(objR1.Item("K2_yakuzai")) & "," &
                            ValCheck(objR1.Item("K2_tyouzai")) & "," &
                            ValCheck(objR1.Item("K2_co_add")) & "," &
                            ValCheck(objR1.Item("K2_dr_add")) & "," &
                            ValCheck(objR1.Item("K2_point")) & "," &
                            ValCheck(objR1.Item("K2_hutan_wari")) & ",'" &
                            StrCheck(objR1.Item("K2_memo")) & "','" &
                            StrCheck(objR1.Item("K2_reserve")) & "')"
                        Cut = objCmd2A.ExecuteNonQuery
                    Loop
                End If
                If objR1.IsClosed = False Then      'DataReaderを閉じる
                    objR1.Close()
                End If

                Application.DoEvents()

                objCmd1.CommandText = "SELECT * FROM kouhi3s WHERE CO_ID='" & StrCheck(objR1A.Item("CO_ID")) & "'"
                objR1 = objCmd1.ExecuteReader
                If objR1.HasRows Then
                    Do While objR1.Read

                        objCmd2A.CommandText = "INSERT INTO kouhi3s (CO_ID,PU_ID,K3_basis,K3_yakuzai,K3_tyouzai,K3_co_add,K3_dr_add,K3_point,K3_hutan_wari,K3_memo,K3_reserve) VALUES ('" &
                            StrCheck(objR1A.Item("CO_ID")) & "'," &
                            pu_old(ValCheck(objR1.Item("PU_ID"))) & "," &
                            ValCheck(objR1.Item("K3_basis")) & "," &
                            ValCheck(objR1.Item("K3_yakuzai")) & "," &
                            ValCheck(objR1.Item("K3_tyouzai")) & "," &
                            ValCheck(objR1.Item("K3_co_add")) & "," &
                            ValCheck(objR1.Item("K3_dr_add")) & "," &
                            ValCheck(objR1.Item("K3_point")) & "," &
                            ValCheck(objR1.Item("K3_hutan_wari")) & ",'" &
                            StrCheck(objR1.Item("K3_memo")) & "','" &
                            StrCheck(objR1.Item("K3_reserve")) & "')"
                        Cut = objCmd2A.ExecuteNonQuery
                    Loop
                End If
                If objR1.IsClosed = False Then      'DataReaderを閉じる
                    objR1.Close()
                End If
                Application.DoEvents()


                objCmd1.CommandText = "SELECT * FROM kouhi4s WHERE CO_ID='" & StrCheck(objR1A.Item("CO_ID")) & "'"
                objR1 = objCmd1.ExecuteReader
                If objR1.HasRows Then
                    Do While objR1.Read

                        objCmd2A.CommandText = "INSERT INTO kouhi4s (CO_ID,PU_ID,K4_basis,K4_yakuzai,K4_tyouzai,K4_co_add,K4_dr_add,K4_point,K4_hutan_wari,K4_memo,K4_reserve) VALUES ('" &
                            StrCheck(objR1A.Item("CO_ID")) & "'," &
                            pu_old(ValCheck(objR1.Item("PU_ID"))) & "," &
                            ValCheck(objR1.Item("K4_basis")) & "," &
                            ValCheck(objR1.Item("K4_yakuzai")) & "," &
                            ValCheck(objR1.Item("K4_tyouzai")) & "," &
                            ValCheck(objR1.Item("K4_co_add")) & "," &
                            ValCheck(objR1.Item("K4_dr_add")) & "," &
                            ValCheck(objR1.Item("K4_point")) & "," &
                            ValCheck(objR1.Item("K4_hutan_wari")) & ",'" &
                            StrCheck(objR1.Item("K4_memo")) & "','" &
                            StrCheck(objR1.Item("K4_reserve")) & "')"
                        Cut = objCmd2A.ExecuteNonQuery
                    Loop
                End If
                If objR1.IsClosed = False Then      'DataReaderを閉じる
                    objR1.Close()
                End If

                Application.DoEvents()

                ' DI_dhdID is translated through dhd_old, so a dispensing whose DHD was skipped
                ' points at 0.
                objCmd1.CommandText = "SELECT * FROM dispensings WHERE CO_ID='" & StrCheck(objR1A.Item("CO_ID")) & "'"
                objR1 = objCmd1.ExecuteReader
                If objR1.HasRows Then
                    Do While objR1.Read

                        objCmd2A.CommandText = "INSERT INTO dispensings (CO_ID,DI_dhdID,DI_uke_kai,DI_sizi_kai" &
                            ",DI_cons_add,DI_dr_add,DI_yakuzai,DI_tyouzai" &
                            ",DI_point,DI_ho_taisyou,DI_ho_go" &
                            ",DI_ko1_taisyou,DI_ko1_go,DI_ko2_taisyou,DI_ko2_go" &
                            ",DI_ko3_taisyou,DI_ko3_go,DI_ko4_taisyou,DI_ko4_go)" &
                            " VALUES ('" &
                            StrCheck(objR1A.Item("CO_ID")) & "'," &
                            dhd_old(ValCheck(objR1.Item("DI_dhdID"))) & "," &
                            ValCheck(objR1.Item("DI_uke_kai")) & "," &
                            ValCheck(objR1.Item("DI_sizi_kai")) & "," &
                            ValCheck(objR1.Item("DI_cons_add")) & "," &
                            ValCheck(objR1.Item("DI_dr_add")) & "," &
                            ValCheck(objR1.Item("DI_yakuzai")) & "," &
                            ValCheck(objR1.Item("DI_tyouzai")) & "," &
                            ValCheck(objR1.Item("DI_point")) & "," &
                            ValCheck(objR1.Item("DI_ho_taisyou")) & "," &
                            ValCheck(objR1.Item("DI_ho_go")) & "," &
                            ValCheck(objR1.Item("DI_ko1_taisyou")) & "," &
                            ValCheck(objR1.Item("DI_ko1_go")) & "," &
                            ValCheck(objR1.Item("DI_ko2_taisyou")) & "," &
                            ValCheck(objR1.Item("DI_ko2_go")) & "," &
                            ValCheck(objR1.Item("DI_ko3_taisyou")) & "," &
                            ValCheck(objR1.Item("DI_ko3_go")) & "," &
                            ValCheck(objR1.Item("DI_ko4_taisyou")) & "," &
                            ValCheck(objR1.Item("DI_ko4_go")) & ")"
                        Cut = objCmd2A.ExecuteNonQuery
                    Loop

                End If
                If objR1.IsClosed = False Then      'DataReaderを閉じる
                    objR1.Close()
                End If


                ' cons_regis rows keep their text fields, and CR_dhdID is translated through
                ' dhd_old. Their own child rows are copied just after each insert.
                objCmd1.CommandText = "SELECT * FROM cons_regis WHERE CO_ID='" & StrCheck(objR1A.Item("CO_ID")) & "'"
                objR1 = objCmd1.ExecuteReader
                If objR1.HasRows Then
                    Do While objR1.Read

                        objCmd2A.CommandText = "INSERT INTO cons_regis (CO_ID,CR_CD_index,CR_C_index,CR_dhdID,CR_presdate,CR_consdate" &
                        ",CR_duringday,CR_kata,CR_nomikata,CR_kaisuu,CR_C_kubun" &
                        ",CR_C_charge,CR_D_charge,CR_add,CR_kouhi1,CR_kouhi2,CR_kouhi3" &
                        ",CR_kouhi4,CR_hoken,CR_bunkatu,CR_tyoukanri,CR_gaifukusien,CR_reserve" &
                        ") VALUES ('" &
                        StrCheck(objR1A.Item("CO_ID")) & "','" &
                            StrCheck(objR1.Item("CR_CD_index")) & "','" &
                            StrCheck(objR1.Item("CR_C_index")) & "'," &
                            dhd_old(ValCheck(objR1.Item("CR_dhdID"))) & ",'" &
                            StrCheck(objR1.Item("CR_presdate")) & "','" &
                            StrCheck(objR1.Item("CR_consdate")) & "'," &
                            ValCheck(objR1.Item("CR_duringday")) & ",'" &
                            StrCheck(objR1.Item("CR_kata")) & "','" &
                            StrCheck(objR1.Item("CR_nomikata")) & "','" &
                            StrCheck(objR1.Item("CR_kaisuu")) & "','" &
                            StrCheck(objR1.Item("CR_C_kubun")) & "'," &
                            ValCheck(objR1.Item("CR_C_charge")) & "," &
                            ValCheck(objR1.Item("CR_D_charge")) & ",'" &
                            StrCheck(objR1.Item("CR_add")) & "','" &
                            StrCheck(objR1.Item("CR_kouhi1")) & "','" &
                            StrCheck(objR1.Item("CR_kouhi2")) & "','" &
                            StrCheck(objR1.Item("CR_kouhi3")) & "','" &
                            StrCheck(objR1.Item("CR_kouhi4")) & "','" &
                            StrCheck(objR1.Item("CR_hoken")) & "','" &
                            StrCheck(objR1.Item("CR_bunkatu")) & "','" &
                            StrCheck(objR1.Item("CR_tyoukanri")) & "','" &
                            StrCheck(objR1.Item("CR_gaifukusien")) & "','" &
                            StrCheck(objR1.Item("CR_reserve")) & "')"
                        Cut = objCmd2A.ExecuteNonQuery
                        Application.DoEvents()

                        ' The highest CR_ID is taken as the new ID of the row just inserted. The
                        ' same ordering assumption applies here as for the other tables.
                        objCmd3A.CommandText = "SELECT MAX(CR_ID) AS max_ID FROM cons_regis"
                        objR3A = objCmd3A.ExecuteReader

                        Do While objR3A.Read   '最大値を取得（新規カウントのため）

                            ' drug_regis rows are found by the old CR_ID in the copy and written
                            ' with the new CR_ID. objCmd4A is used for these inserts while objR3A
                            ' stays open on objCmd3A.
                            objCmd2.CommandText = "SELECT * FROM drug_regis WHERE CR_ID=" & ValCheck(objR1.Item("CR_ID"))
                            objR2 = objCmd2.ExecuteReader

                            If objR2.HasRows Then
                                Do While objR2.Read

                                    objCmd4A.CommandText = "INSERT INTO drug_regis (CR_ID,D_ID,DR_yakka,DR_kosuu,DR_futan,DR_data,DR_asa,DR_syohou) VALUES (" &
                                    ValCheck(objR3A.Item("max_ID")) & ",'" &
                                    StrCheck(objR2.Item("D_ID")) & "','" &
                                    StrCheck(objR2.Item("DR_yakka")) & "','" &
                                    StrCheck(objR2.Item("DR_kosuu")) & "','" &
                                    StrCheck(objR2.Item("DR_futan")) & "','" &
                                    StrCheck(objR2.Item("DR_data")) & "','" &
                                    StrCheck(objR2.Item("DR_asa")) & "','" &
                                    StrCheck(objR2.Item("DR_syohou")) & "')"

                                    Cut = objCmd4A.ExecuteNonQuery
                                Loop
                            End If
                            If objR2.IsClosed = False Then   'DataReaderを閉じる
                                objR2.Close()
                            End If

                            ' comments rows are re-keyed from the old CR_ID to the new CR_ID in
                            ' the same way as drug_regis.
                            objCmd2.CommandText = "SELECT * FROM comments WHERE CR_ID=" & ValCheck(objR1.Item("CR_ID"))
                            objR2 = objCmd2.ExecuteReader

                            If objR2.HasRows Then
                                Do While objR2.Read

                                    objCmd4A.CommandText = "INSERT INTO comments (CR_ID,CM_code,CM_comment) VALUES (" &
                                    ValCheck(objR3A.Item("max_ID")) & ",'" &
                                    StrCheck(objR2.Item("CM_code")) & "','" &
                                    StrCheck(objR2.Item("CM_comment")) & "')"
                                    Cut = objCmd4A.ExecuteNonQuery
                                Loop
                            End If
                            If objR2.IsClosed = False Then   'DataReaderを閉じる
                                objR2.Close()
                            End If
                        Loop
                        If objR3A.IsClosed = False Then   'DataReaderを閉じる
                            objR3A.Close()
                        End If
                    Loop
                End If
                If objR1.IsClosed = False Then      'DataReaderを閉じる
                    objR1.Close()
                End If

                If VCnt_ins < VCnt_cus Then
                    VCnt_ins += 1
                End If

                ' The bar advances once per target consideration, scaled by the target count read
                ' above.
                progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)
                Application.DoEvents()
            Loop
        End If

        If objR1A.IsClosed = False Then      'DataReaderを閉じる
            objR1A.Close()
        End If


        'プログレスバーの表示設定
        objCmd1.CommandText = "SELECT COUNT(*) as Cut FROM recepts"
        VCnt_cus = 0
        VCnt_ins = 0
        objR1 = objCmd1.ExecuteReader
        Do While objR1.Read
            VCnt_cus = objR1.Item("Cut")
        Loop
        If objR1.IsClosed = False Then      'DataReaderを閉じる
            objR1.Close()
        End If

        ' The form is shown again before the last stage, which brings it back if it has been
        ' closed by then.
        progressF.Show()
        progressF.indicateP.Left = 0 - progressF.baseP.Width
        progressF.memoL.Text = "レセプトデータコピー中"

        Application.DoEvents()

        'データリードの取得
        If rc = True Then
            ' All mode reads full recepts rows, and each RE_ID is then fetched again below, so
            ' both modes share one insert path.
            objCmd1.CommandText = "SELECT * FROM recepts ORDER BY RE_ID"
        Else
            ' Date-limited mode lists only the distinct RE_ID values used by considerations on or
            ' after Slimit_day.
            objCmd1.CommandText = "SELECT DISTINCT recepts.RE_ID FROM considerations,recepts " &
                "WHERE considerations.RE_ID=recepts.RE_ID" &
                    " AND CO_consdate>='" & Slimit_day & "' ORDER BY recepts.RE_ID"
        End If
        objR1 = objCmd1.ExecuteReader

        If objR1.HasRows Then

            Do While objR1.Read()

                ' RE_ID is compared as quoted text, the same way considerations stored it above.
                objCmd2.CommandText = "SELECT * FROM recepts WHERE RE_ID='" & StrCheck(objR1.Item("RE_ID")) & "'"
                objR2 = objCmd2.ExecuteReader

                If objR2.HasRows Then

                    Do While objR2.Read
                        ' RE_ID is kept as it is, so the RE_ID copied into considerations still
                        ' matches these rows in the target.
                        objCmd1A.CommandText = "INSERT INTO recepts (RE_ID,RE_hoken,RE_tokki,RE_tekiyou,RE_memo,RE_No,RE_recerve,RE_data) " &
                            "VALUES ('" &
                            StrCheck(objR2.Item("RE_ID")) & "','" &
                                StrCheck(objR2.Item("RE_hoken")) & "','" &
                                StrCheck(objR2.Item("RE_tokki")) & "','" &
                                StrCheck(objR2.Item("RE_tekiyou")) & "','" &
                                StrCheck(objR2.Item("RE_memo")) & "','" &
                                StrCheck(objR2.Item("RE_No")) & "','" &
                                StrCheck(objR2.Item("RE_recerve")) & "','" &
                                StrCheck(objR2.Item("RE_data")) & "')"

                        Cut = objCmd1A.ExecuteNonQuery

                        If VCnt_ins < VCnt_cus Then
                            VCnt_ins += 1
                        End If

                        progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * VCnt_ins / VCnt_cus)
                    Loop
                End If
                If objR2.IsClosed = False Then   'DataReaderを閉じる
                    objR2.Close()
                End If
            Loop
        End If

        If objR1.IsClosed = False Then   'DataReaderを閉じる
            objR1.Close()
        End If

        ' Checking the m_progressF field avoids touching the default-instance property, so the
        ' form is closed only if an instance still exists.
        If My.Forms.m_progressF Is Nothing = False Then
            progressF.Close()
        End If

        CopyDbMain = True

        ' The commands are disposed and both connections closed only on this normal path, after
        ' the result has been set to True.
        If objCmd1 IsNot Nothing Then objCmd1.Dispose()
        If objCmd2 IsNot Nothing Then objCmd2.Dispose()
        If objCmd3 IsNot Nothing Then objCmd3.Dispose()
        If objCon IsNot Nothing Then objCon.Close()

        If objCmd1A IsNot Nothing Then objCmd1A.Dispose()
        If objCmd2A IsNot Nothing Then objCmd2A.Dispose()
        If objCmd3A IsNot Nothing Then objCmd3A.Dispose()
        If objCmd4A IsNot Nothing Then objCmd4A.Dispose()
        If objConA IsNot Nothing Then objConA.Close()

    End Function

End Module
