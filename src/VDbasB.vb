''' <summary>
''' Checks a set of drugs for interacting pairs, shows each hit in the window DX_sougoF, and writes
''' or reads a yearly access log. KinkiDrugCheckVD gathers drug codes into one list. The codes come
''' from the current prescription, a history array or the customer's recent records. It passes that
''' list to SougoCheckCSV, which matches it against the CSV data loaded into Ssougo_YJ, or to
''' SougoCheckDB, which queries the sougoDB tables; both fill an 8-row hit table. For each hit,
''' KinkiDrugCheckVD adds a row of four text boxes through KinkiHitShowVD, fills them from
''' Ssougo_honbun or the SougoHonbuns table, colours them and sizes the window. The CSV path needs
''' SougoGenericYJ_Read and SougoHonbunRead to have filled the module arrays first, and the hit
''' controls and Bsougo_nasi stay in module state between calls.
''' </summary>
Module VDbasB
    ''' <summary>
    ''' Distinct 9-character codes in first-seen order, filled by SougoGenericYJ_Read and scanned by
    ''' SougoCheckCSV to find which drugs in a list have interaction entries.
    ''' </summary>
    Public Ssougo_YJ() As String
    ''' <summary>
    ''' Laid out as (field 0-5, record), so that ReDim Preserve, which may only change the last
    ''' dimension, can add records; filled by SougoGenericReadCSV or SougoGenericReadDB.
    ''' </summary>
    Public Ssougo_generic(,) As String
    Public IsougoListID() As Integer
    Public IsougoNo As Integer
    Public Isougohit_suu As Integer
    ''' <summary>
    ''' Laid out as (column 0-5, record) from SougoHonbunRead; in CSV mode KinkiDrugCheckVD matches
    ''' columns 0-2 against a hit and shows columns 3-5.
    ''' </summary>
    Public Ssougo_honbun(,) As String
    Public Lsougosymp_suu As Integer
    ''' <summary>
    ''' Written as the third comma-separated field of every line that RekiAccessLog appends.
    ''' </summary>
    Public Sreki_entry_log As String = ""
    Public Ireki_entry_No As Integer = 0
    Public Breki_open As Boolean = False
    ''' <summary>
    ''' Set by KinkiDrugCheckVD before showing the hit window: 4 for a prescription check (Iflug 1),
    ''' otherwise 2 or 1 depending on IniB.BsougoFrontWindow.
    ''' </summary>
    Public IsougoShow As Integer = 1
    ' The rows of the hit window (DX_sougoF.sougoBunPA) that KinkiHitShowVD adds, by hit number.
    Public hitT_ctr(), syouzyouT_ctr(), sayouT_ctr(), yakuT_ctr() As TextBox
    ' True when KinkiDrugCheckVD found no hit; a contraindication hit sets it False.
    Public Bsougo_nasi As Boolean

    ''' <summary>
    ''' Iflug 1 appends one Shift_JIS line to Sfile_name and returns ""; Iflug 2 returns the whole
    ''' file as text; any other value does nothing and returns "". Any runtime error shows its
    ''' message in a message box and the function returns "".
    ''' </summary>
    Public Function RekiAccessLog(ByVal Sfile_name As String, ByVal Stitle As String, ByVal Iflug As Integer) As String
        'ログにメッセージを書く
        Dim Sreki As String = ""

        On Error GoTo ErrorHandle
        RekiAccessLog = ""
        If Iflug = 1 Then
            ' One line is the general-format current time, Stitle, Sreki_entry_log and the
            ' machine's host name, joined by commas and ended with CR LF; a comma inside Stitle is
            ' not quoted, so it adds a field.
            Sreki = Format(Now(), "G") & "," & Stitle & "," & Sreki_entry_log & "," & System.Net.Dns.GetHostName & vbCrLf
            ' Appending when the file exists and writing afresh otherwise; WriteAllText creates
            ' the file in the second case, so the first call of a year starts a new log.
            If My.Computer.FileSystem.FileExists(Sfile_name) = True Then
                My.Computer.FileSystem.WriteAllText(Sfile_name, Sreki, True, System.Text.Encoding.GetEncoding("shift_jis"))
            Else
                My.Computer.FileSystem.WriteAllText(Sfile_name, Sreki, False, System.Text.Encoding.GetEncoding("shift_jis"))
            End If

        ElseIf Iflug = 2 Then
            '読み込み
            Return My.Computer.FileSystem.ReadAllText(Sfile_name, System.Text.Encoding.GetEncoding("shift_jis"))
        End If
        Exit Function
' Reached from any failure in the write or read, including a missing file for Iflug 2.
ErrorHandle:
        MsgBox(ErrorToString(Err.Number))
        Exit Function
    End Function
    ''' <summary>
    ''' Builds the log path in a Log folder beside the location derived by LeftRight from
    ''' IniB.SrekiDB_Sien, creating that folder when it does not exist so the later write cannot
    ''' fail on a missing directory.
    ''' </summary>
    Public Function RekiLogFilename() As String
        '服用歴のログファイルを返す。
        Dim Skanja_folder As String = LeftRight(IniB.SrekiDB_Sien, "\") & "\Log"
        RekiLogFilename = ""
        If My.Computer.FileSystem.DirectoryExists(Skanja_folder) = False Then
            My.Computer.FileSystem.CreateDirectory(Skanja_folder)
        End If
        ' A new file per calendar year: the name is RekiLog followed by the four-digit current
        ' year and .csv.
        RekiLogFilename = Skanja_folder & "\RekiLog" & Format(Now(), "yyyy") & ".csv"
    End Function
    ''' <summary>
    ''' Takes the 9 characters at offset 19 of every line of a Shift_JIS text file and adds each one
    ''' not yet present to Ssougo_YJ, keeping the order of first appearance; returns True when every
    ''' line was read.
    ''' </summary>
    Public Function SougoGenericYJ_Read(ByVal Sfile_name As String) As Boolean
        '指定ファイルから汎用名YJコードを読み込む
        Dim k As Integer = 0, recno2 As Integer = 0, Slines() As String, Ssiji As String, Syj7 As String
        SougoGenericYJ_Read = False
        recno2 = 0
        k = 0
        Slines = System.IO.File.ReadAllLines(Sfile_name, System.Text.Encoding.GetEncoding("shift_jis"))
        For Each Ssiji In Slines
            ' Every line must be at least 28 characters long, or Substring throws and the function
            ' ends with an exception rather than returning False.
            Syj7 = Ssiji.Substring(19, 9)
            k += 1
            ' The first line is stored without the IndexOf check because Ssougo_YJ may still be
            ' Nothing then, and Array.IndexOf would throw on it.
            If recno2 > 0 Then
                If Array.IndexOf(Ssougo_YJ, Syj7) < 0 Then
                    ReDim Preserve Ssougo_YJ(recno2)
                    Ssougo_YJ(recno2) = Syj7
                    recno2 += 1
                End If
            Else
                ' ReDim Preserve to index 0 also cuts any array left from an earlier call down to
                ' one slot, so each call rebuilds Ssougo_YJ from its own file.
                ReDim Preserve Ssougo_YJ(recno2)
                Ssougo_YJ(recno2) = Syj7
                recno2 += 1
            End If
        Next
        SougoGenericYJ_Read = True
    End Function

    ''' <summary>
    ''' Collects every row of the contraindication CSV whose third field equals Syj9 into
    ''' Ssougo_generic, one record per matching row, in file order.
    ''' </summary>
    Public Function SougoGenericReadCSV(ByVal Sfile_name_kinki As String, ByVal Sfile_name_tyui As String, ByVal Syj9 As String, ByVal Iflug As Integer) As Boolean
        '指定CSVからYJに対応する汎用名leveg-generic.csvを読み込む
        Dim rec_suu As Integer = 0
        Dim Sreadline() As String
        SougoGenericReadCSV = False
        rec_suu = 0

        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(Sfile_name_kinki, System.Text.Encoding.GetEncoding(932))

        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.Delimiters = New String() {","}
        parser.HasFieldsEnclosedInQuotes = True
        parser.TrimWhiteSpace = True
        ' Cleared first, so when no row matches, Ssougo_generic stays Nothing rather than holding
        ' an earlier result.
        Ssougo_generic = Nothing
        While parser.EndOfData = False
            Sreadline = parser.ReadFields()

            If Sreadline(2) = Syj9 Then
                ' Only matching rows need eight fields; each matching row grows the record
                ' dimension by one.
                ReDim Preserve Ssougo_generic(5, rec_suu)
                ' Field mapping: 0 = CSV column 2 (the searched code), 1 = column 6, 2 = column 0,
                ' 3 = column 3, 4 = column 4, 5 = column 7.
                Ssougo_generic(0, rec_suu) = Sreadline(2)
                Ssougo_generic(1, rec_suu) = Sreadline(6)
                Ssougo_generic(2, rec_suu) = Sreadline(0)
                Ssougo_generic(3, rec_suu) = Sreadline(3)
                Ssougo_generic(4, rec_suu) = Sreadline(4)
                Ssougo_generic(5, rec_suu) = Sreadline(7)
                rec_suu += 1
            End If

        End While
        parser.Close()
        SougoGenericReadCSV = True
    End Function
    ''' <summary>
    ''' Fills Ssougo_generic with the SougoKinkis rows (Iflug 1), the SougoTyuis rows (Iflug 2) or
    ''' both (Iflug 3) joined to SougoDrug on the management code for the drug whose Dru_yj_ID is
    ''' Syj, ordered by Dru_name.
    ''' </summary>
    Public Function SougoGenericReadDB(ByVal Syj As String, ByVal Iflug As Integer) As Boolean
        'SougoYJファイルから指定YJに対応する汎用名Sougoを配列に返す
        'YJコードに対応する汎用名名を配列に返す
        Dim k As Integer = 0, rec_suu As Integer = 0, Scmd_lin As String
        Dim Sougo_cmd As OleDb.OleDbCommand
        Dim CON_sougo As OleDb.OleDbConnection
        SougoGenericReadDB = False
        rec_suu = 0
        k = 0
        CON_sougo = OpenNewSougoCON()
        Sougo_cmd = New OleDb.OleDbCommand
        Sougo_cmd.Connection = CON_sougo
        Dim dr_sougo As OleDb.OleDbDataReader
        ' Iflug 3 runs both blocks; rec_suu and k carry over, so caution rows are placed after the
        ' contraindication rows in the same array.
        If Iflug = 1 Or Iflug = 3 Then
            Scmd_lin = "SELECT * FROM SougoKinkis,SougoDrug WHERE Dru_kanri=Kinki_kanri AND Dru_yj_ID=? ORDER BY Dru_name"
            Sougo_cmd.CommandText = Scmd_lin
            Sougo_cmd.Parameters.Clear()
            Sougo_cmd.Parameters.AddWithValue("@yj", If(Syj, ""))
            ' The same query runs twice: the first pass only counts rows so the array can be sized
            ' once, the second pass fills it.
            dr_sougo = Sougo_cmd.ExecuteReader
            If dr_sougo.HasRows Then
                Do While dr_sougo.Read()
                    rec_suu += 1
                Loop
            End If
            If dr_sougo.IsClosed = False Then dr_sougo.Close()
            ' With no rows the record dimension becomes -1, an array with no records.
            ReDim Preserve Ssougo_generic(5, rec_suu - 1)
            dr_sougo = Sougo_cmd.ExecuteReader
            If dr_sougo.HasRows Then
                Do While dr_sougo.Read()
                    Ssougo_generic(0, k) = StrCheck(dr_sougo("Kinki_yj"))
                    Ssougo_generic(1, k) = StrCheck(dr_sougo("Kinki_Taisyou_yj"))
                    Ssougo_generic(2, k) = StrCheck(dr_sougo("Kinki_kanri"))
                    Ssougo_generic(3, k) = StrCheck(dr_sougo("Kinki_keisai"))
                    Ssougo_generic(4, k) = StrCheck(dr_sougo("Kinki_kisai"))
                    Ssougo_generic(5, k) = StrCheck(dr_sougo("Kinki_tenkai"))
                    k += 1
                Loop
            End If
            If dr_sougo.IsClosed = False Then dr_sougo.Close()
        End If
        If Iflug = 2 Or Iflug = 3 Then
            Scmd_lin = "SELECT * FROM SougoTyuis,SougoDrug WHERE Dru_kanri=Tyui_kanri AND Dru_yj_ID=? ORDER BY Dru_name"
            Sougo_cmd.CommandText = Scmd_lin
            Sougo_cmd.Parameters.Clear()
            Sougo_cmd.Parameters.AddWithValue("@yj", If(Syj, ""))
            dr_sougo = Sougo_cmd.ExecuteReader
            If dr_sougo.HasRows Then
                Do While dr_sougo.Read()
                    ' Adds to the count from the first block: for example, 3 contraindication rows
                    ' and 2 caution rows give rec_suu 5 and records 0-4.
                    rec_suu += 1
                Loop
            End If
            If dr_sougo.IsClosed = False Then dr_sougo.Close()
            ' Preserve keeps records 0 to k-1 from the first block, and the loop below continues
            ' writing at index k.
            ReDim Preserve Ssougo_generic(5, rec_suu - 1)
            dr_sougo = Sougo_cmd.ExecuteReader
            If dr_sougo.HasRows Then
                Do While dr_sougo.Read()
                    Ssougo_generic(0, k) = StrCheck(dr_sougo("Tyui_yj"))
                    Ssougo_generic(1, k) = StrCheck(dr_sougo("Tyui_Taisyou_yj"))
                    Ssougo_generic(2, k) = StrCheck(dr_sougo("Tyui_kanri"))
                    Ssougo_generic(3, k) = StrCheck(dr_sougo("Tyui_keisai"))
                    Ssougo_generic(4, k) = StrCheck(dr_sougo("Tyui_kisai"))
                    Ssougo_generic(5, k) = StrCheck(dr_sougo("Tyui_tenkai"))
                    k += 1
                Loop
            End If
            If dr_sougo.IsClosed = False Then dr_sougo.Close()
        End If
        If Not Sougo_cmd Is Nothing Then Sougo_cmd.Dispose()
        CloseNewSougoCON(CON_sougo)
        SougoGenericReadDB = True
    End Function
    ''' <summary>
    ''' Loads every row of the interaction text CSV into Ssougo_honbun as six columns per row, in
    ''' file order.
    ''' </summary>
    Public Function SougoHonbunRead(ByVal Sfile_name As String, ByVal Iflug As Integer) As Boolean
        '新相互作用病名(leveg-honbun.csv)を読んで配列Ssougo_honbunに返す
        Dim Sreadline() As String, k As Integer, rec_suu As Integer = 0
        Dim Sreadline2() As String
        Dim Srazais As ArrayList
        SougoHonbunRead = False
        rec_suu = 0
        Srazais = New ArrayList
        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(Sfile_name, System.Text.Encoding.GetEncoding(932))
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.Delimiters = New String() {","}
        parser.HasFieldsEnclosedInQuotes = True
        parser.TrimWhiteSpace = True
        Ssougo_honbun = Nothing
        While parser.EndOfData = False 'データの終わりまで繰り返す。
            Sreadline = parser.ReadFields() '現在の行をStringの配列として読み込む
            ' All rows are buffered first so Ssougo_honbun can be sized once from the row count.
            Srazais.Add(Sreadline)
        End While

        ' An empty file gives a record dimension of -1, so later searches over it find nothing.
        ReDim Ssougo_honbun(5, Srazais.Count - 1)
        For k = 0 To Srazais.Count - 1
            Sreadline2 = Srazais(k)

            ' Each row must have at least six fields, or the indexing throws.
            Ssougo_honbun(0, k) = Sreadline2(0)
            Ssougo_honbun(1, k) = Sreadline2(1)
            Ssougo_honbun(2, k) = Sreadline2(2)
            Ssougo_honbun(3, k) = Sreadline2(3)
            Ssougo_honbun(4, k) = Sreadline2(4)
            Ssougo_honbun(5, k) = Sreadline2(5)
        Next
        parser.Close()
        SougoHonbunRead = True
    End Function
    ''' <summary>
    ''' Builds a code list from the drug source chosen by Iflug (1: current prescription plus its
    ''' concurrent-drug list, 2: the Sdrug_reki array, 3: prescription, concurrent list and the
    ''' customer's recent records). It then checks the list for interacting pairs and shows each hit
    ''' as a coloured row in DX_sougoF. The list has three rows per drug: 0 = the code to match, 1 =
    ''' the drug as shown, 2 = a date or "".
    ''' </summary>
    Public Sub KinkiDrugCheckVD(ByRef dr_kdcdCON As OleDb.OleDbConnection, ByRef Sdrug_reki(,) As String, ByVal Sfile_name As String, ByVal Iflug As Integer)
        '指定CSVファイルと指定配列を参照して相互作用のチェックをする。
        Dim eL As Integer, retc As Integer = 0, igrp As Integer, Sgene_drug(,) As String
        Dim Srezekoline As String = ""
        Dim Sgene_rezeviSENinosan(,) As String
        ' Both tables start empty, so the first ReDim Preserve can set their row count.
        ReDim Sgene_rezeviSENinosan(-1, -1), Sgene_drug(-1, -1)
        Dim Sgene_count As Integer = 0, Suu As Integer = 0
        Dim Sikaremasu As Boolean = False
        If Sdrug_reki Is Nothing Then Exit Sub
        Dim CON_sougo As OleDb.OleDbConnection, Sougo_cmd As OleDb.OleDbCommand, dr As OleDb.OleDbDataReader
        Dim Srez_rez As String = "", k As Integer, Scmd_lin As String
        Dim dr_lezekr As OleDb.OleDbDataReader
        ' Nothing is cleared or shown when the interaction database file is absent from
        ' IniB.Ssougo_folder.
        If My.Computer.FileSystem.FileExists(IniB.Ssougo_folder & "sougoDB.mdb") = False Then
            Exit Sub
        End If
        ' Removes the previous call's hit rows from the panel before new ones are made, so rows
        ' from an earlier check do not stay on screen.
        If hitT_ctr Is Nothing = False Then
            eL = UBound(hitT_ctr)
            Do While eL >= 0
                DX_sougoF.sougoBunPA.Controls.Remove(hitT_ctr(eL))
                DX_sougoF.sougoBunPA.Controls.Remove(syouzyouT_ctr(eL))
                DX_sougoF.sougoBunPA.Controls.Remove(sayouT_ctr(eL))
                DX_sougoF.sougoBunPA.Controls.Remove(yakuT_ctr(eL))
                eL = eL - 1
            Loop
        End If
        hitT_ctr = Nothing
        syouzyouT_ctr = Nothing
        sayouT_ctr = Nothing
        yakuT_ctr = Nothing

        ' Row slots 0-200, used by KinkiHitShowVD through the module arrays.
        ReDim hitT_ctr(200)
        ReDim syouzyouT_ctr(200)
        ReDim sayouT_ctr(200)
        ReDim yakuT_ctr(200)


        Select Case Iflug
            Case 1
                For Sgene_count = 0 To InsuDataB.Idrug_array_suu(InsuDataB.IpresNo)
                    ' When IniB.BsougoSameCheck is True, a drug is added only if
                    ' Usefle.SameElement returns False for its code; otherwise every drug is
                    ' added.
                    If IniB.BsougoSameCheck = False OrElse Usefle.SameElement(Sgene_rezeviSENinosan, InsuDataB.Sdrug_pres_Data(InsuDataB.IpresNo, 2, Sgene_count), 0, 2) = False Then
                        ReDim Preserve Sgene_rezeviSENinosan(2, Sgene_count)
                        ' Code row: the first 12 characters of the prescription's column 4 when
                        ' that is non-empty, else the column 2 value.
                        If Len(InsuDataB.Sdrug_pres_Data(InsuDataB.IpresNo, 4, Sgene_count)) < 1 Then
                            Sgene_rezeviSENinosan(0, Sgene_count) = InsuDataB.Sdrug_pres_Data(InsuDataB.IpresNo, 2, Sgene_count)
                        Else
                            Sgene_rezeviSENinosan(0, Sgene_count) = InsuDataB.Sdrug_pres_Data(InsuDataB.IpresNo, 4, Sgene_count).Substring(0, 12)
                        End If
                        Sgene_rezeviSENinosan(1, Sgene_count) = InsuDataB.Sdrug_pres_Data(InsuDataB.IpresNo, 1, Sgene_count)
                        Sgene_rezeviSENinosan(2, Sgene_count) = ""
                    End If
                Next
                Srezekoline = InsuDataB.Scust_pres_heiyou(InsuDataB.IpresNo)
                ' The concurrent-drug string is comma-separated; each pass handles the part before
                ' the first comma (LeftStr) and keeps the rest (RightStr) until nothing is left.
                Do While Srezekoline <> ""
                    If IniB.BsougoSameCheck = False OrElse Usefle.SameElement(Sgene_rezeviSENinosan, SougoCodeVD(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ",")), 0, 2) = False Then
                        ReDim Preserve Sgene_rezeviSENinosan(2, Sgene_count)
                        If Len(ConvDrugInsu(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ","), 12, False)) <> 12 Then
                            Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ","), 2, False)
                        Else
                            Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ","), 12, False)
                        End If
                        Sgene_rezeviSENinosan(1, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ","), 1, False)
                        Sgene_rezeviSENinosan(2, Sgene_count) = ""
                        Sgene_count += 1
                    End If
                    Srezekoline = Usefle.RightStr(Srezekoline, ",")
                Loop
            Case 2
                'レケビレキ
                For Sgene_count = 0 To Sdrug_reki.GetUpperBound(Sdrug_reki.Rank - 2)
                    If IniB.BsougoSameCheck = False OrElse Usefle.SameElement(Sgene_rezeviSENinosan, ConvDrugInsu(dr_kdcdCON, ConvDrugInsu(dr_kdcdCON, Sdrug_reki(Sgene_count, 1), 0, False), 2, False), 0, 2) = False Then
                        ReDim Preserve Sgene_rezeviSENinosan(2, Sgene_count)
                        If Len(ConvDrugInsu(dr_kdcdCON, ConvDrugInsu(dr_kdcdCON, Sdrug_reki(Sgene_count, 1), 0, False), 12, False)) <> 12 Then
                            Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, ConvDrugInsu(dr_kdcdCON, Sdrug_reki(Sgene_count, 1), 0, False), 2, False)
                        Else
                            Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, ConvDrugInsu(dr_kdcdCON, Sdrug_reki(Sgene_count, 1), 0, False), 12, False)
                        End If
                        Sgene_rezeviSENinosan(1, Sgene_count) = Sdrug_reki(Sgene_count, 1)
                        Sgene_rezeviSENinosan(2, Sgene_count) = "" 'レセビデータの場合使用しない。
                    End If
                Next
            Case 3
                For Sgene_count = 0 To InsuDataB.Idrug_array_suu(InsuDataB.IpresNo)
                    If IniB.BsougoSameCheck = False OrElse Usefle.SameElement(Sgene_rezeviSENinosan, SougoCodeVD(dr_kdcdCON, InsuDataB.Spres_drug(InsuDataB.IpresNo, 1, Sgene_count)), 0, 2) = False Then
                        ReDim Preserve Sgene_rezeviSENinosan(2, Sgene_count)
                        If Len(ConvDrugInsu(dr_kdcdCON, InsuDataB.Spres_drug(InsuDataB.IpresNo, 1, Sgene_count), 12, False)) <> 12 Then
                            Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, InsuDataB.Spres_drug(InsuDataB.IpresNo, 1, Sgene_count), 2, False)
                        Else
                            Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, InsuDataB.Spres_drug(InsuDataB.IpresNo, 1, Sgene_count), 12, False)
                        End If
                        Sgene_rezeviSENinosan(1, Sgene_count) = ConvDrugInsu(dr_kdcdCON, InsuDataB.Spres_drug(InsuDataB.IpresNo, 1, Sgene_count), 1, False)
                        ' Case 3 tags each prescription drug with the prescription date;
                        ' SougoCheckDB shows a non-empty date in brackets after the name.
                        Sgene_rezeviSENinosan(2, Sgene_count) = InsuDataB.Scons_pres_date(InsuDataB.IpresNo)
                    End If
                Next
                Srezekoline = InsuDataB.Scust_pres_heiyou(InsuDataB.IpresNo)
                Do While Srezekoline <> ""
                    If IniB.BsougoSameCheck = False OrElse Usefle.SameElement(Sgene_rezeviSENinosan, SougoCodeVD(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ",")), 0, 2) = False Then
                        ReDim Preserve Sgene_rezeviSENinosan(2, Sgene_count)
                        If Len(ConvDrugInsu(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ","), 12, False)) <> 12 Then
                            Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ","), 2, False)
                        Else
                            Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ","), 12, False)
                        End If
                        Sgene_rezeviSENinosan(1, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Usefle.LeftStr(Srezekoline, ","), 1, False)
                        Sgene_rezeviSENinosan(2, Sgene_count) = ""
                        Sgene_count += 1
                    End If
                    Srezekoline = Usefle.RightStr(Srezekoline, ",")
                Loop
                CON_sougo = OpenNewTyouzaiCON()
                Sougo_cmd = New OleDb.OleDbCommand()
                Sougo_cmd.Connection = CON_sougo
                ' Past records for the customer's phone key with a consultation date after the
                ' same day one year ago, compared as yyyy/MM/dd text and returned newest first.
                Scmd_lin = "SELECT D_ID,CO_consdate FROM drug_regis INNER JOIN (cons_regis INNER JOIN considerations ON considerations.CO_ID=cons_regis.CO_ID) ON drug_regis.CR_ID=cons_regis.CR_ID WHERE IC_custTelID=? AND CO_consdate>'" & Format(DateAdd(DateInterval.Year, -1, Now()), "yyyy/MM/dd") & "' ORDER BY CO_consdate DESC"
                Sougo_cmd.CommandText = Scmd_lin
                Sougo_cmd.Parameters.AddWithValue("@tel", If(InsuDataB.Scust_pres_tel(InsuDataB.IpresNo), ""))
                dr_lezekr = Sougo_cmd.ExecuteReader()
                Dim Scoms_zyotai_code As String, reki_num As Integer = 0
                Scoms_zyotai_code = ""
                If dr_lezekr.HasRows = True Then
                    Do While dr_lezekr.Read()
                        ' Counts distinct consultation dates. With IniB.IsougoCheckSuu 2 and rows
                        ' dated D1, D1, D2, D3, the count runs 1, 1, 2, then 3 at D3, so the loop
                        ' stops there and only the first two dates' drugs are added.
                        If Scoms_zyotai_code <> Format(dr_lezekr("CO_consdate"), "") Then
                            Scoms_zyotai_code = Format(dr_lezekr("CO_consdate"), "")
                            reki_num = reki_num + 1
                            If reki_num > IniB.IsougoCheckSuu Then
                                Exit Do
                            End If
                        End If
                        If IniB.BsougoSameCheck = False OrElse Usefle.SameElement(Sgene_rezeviSENinosan, SougoCodeVD(dr_kdcdCON, Format(dr_lezekr("D_ID"), "")), 0, 2) = False Then
                            ReDim Preserve Sgene_rezeviSENinosan(2, Sgene_count)
                            If Len(ConvDrugInsu(dr_kdcdCON, Format(dr_lezekr("D_ID"), ""), 12, False)) <> 12 Then
                                Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Format(dr_lezekr("D_ID"), ""), 2, False)
                            Else
                                Sgene_rezeviSENinosan(0, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Format(dr_lezekr("D_ID"), ""), 12, False)
                            End If
                            Sgene_rezeviSENinosan(1, Sgene_count) = ConvDrugInsu(dr_kdcdCON, Format(dr_lezekr("D_ID"), ""), 1, False)
                            Sgene_rezeviSENinosan(2, Sgene_count) = Format(dr_lezekr("CO_consdate"), "")
                            Sgene_count += 1
                        End If
                    Loop
                End If
                If dr_lezekr.IsClosed = False Then dr_lezekr.Close()
                CloseNewTyouzaiCON(CON_sougo)
        End Select

        '相互作用CSVファイル読み込み(CSV版の場合)

        CON_sougo = OpenNewSougoCON()
        Sougo_cmd = New OleDb.OleDbCommand
        Sougo_cmd.Connection = CON_sougo
        ' IniB.IsougoKind 1 selects the CSV tables; any other value queries the database with the
        ' check flag configured for this source (1 contraindications, 2 cautions, 3 both).
        If IniB.IsougoKind = 1 Then
            SougoCheckCSV(Sfile_name, Sgene_rezeviSENinosan, Sgene_drug)
        Else
            Select Case Iflug
                Case 1
                    SougoCheckDB(Sgene_rezeviSENinosan, Sgene_drug, IniB.IsougoSyuFlug)
                Case 2
                    SougoCheckDB(Sgene_rezeviSENinosan, Sgene_drug, IniB.IsougoRekiFlug)
                Case 3
                    SougoCheckDB(Sgene_rezeviSENinosan, Sgene_drug, IniB.IsougoCheckFlug)
            End Select
        End If

        ' No hit table means no check filled one; the panel has already been cleared.
        If Sgene_drug Is Nothing Then Exit Sub
        ' An empty hit table records "no interaction" in Bsougo_nasi and leaves the window hidden.
        If Sgene_drug.GetUpperBound(Sgene_drug.Rank - 1) < 0 Then
            Bsougo_nasi = True
            Exit Sub
        End If
        ' Suu is the number of hits and drives the panel height below.
        Suu = Sgene_drug.GetUpperBound(Sgene_drug.Rank - 1) + 1
        Select Case Iflug
            Case 1
                DX_sougoF.FormBorderStyle = FormBorderStyle.FixedToolWindow
                IsougoShow = 4
            Case 2
                DX_sougoF.FormBorderStyle = FormBorderStyle.FixedSingle
                If IniB.BsougoFrontWindow Then
                    IsougoShow = 2
                Else
                    IsougoShow = 1
                End If
            Case 3
                DX_sougoF.FormBorderStyle = FormBorderStyle.FixedSingle
                If IniB.BsougoFrontWindow Then
                    IsougoShow = 2
                Else
                    IsougoShow = 1
                End If
        End Select
        '相互作用画面の表示
        DX_sougoF.Show()
        ' One row of text boxes per hit, in the order the checker produced.
        For k = 0 To Sgene_drug.GetUpperBound(Sgene_drug.Rank - 1)
            ' Only slots 0-200 exist. At the first hit past that, a message is shown, the loop
            ' stops and the layout uses 200 rows.
            If k > 200 Then
                MsgBox("併用薬は200組以上表示できません。")
                Suu = 200
                Exit For
            End If
            KinkiHitShowVD(k)
            ' The first box shows both drugs' labels, hit rows 1 and 3, on two lines.
            hitT_ctr(k).Text = Sgene_drug(1, k) & vbCrLf & Sgene_drug(3, k)
            If IniB.IsougoKind = 1 Then
                For igrp = 0 To Ssougo_honbun.GetUpperBound(Ssougo_honbun.Rank - 1)
                    ' Compared with Val, so "01" and "1" match. The first Ssougo_honbun row whose
                    ' columns 0-2 equal hit rows 4-6 supplies the three texts; with no match the
                    ' boxes keep the template text.
                    If Val(Sgene_drug(4, k)) = Val(Ssougo_honbun(0, igrp)) AndAlso Val(Sgene_drug(5, k)) = Val(Ssougo_honbun(1, igrp)) AndAlso Val(Sgene_drug(6, k)) = Val(Ssougo_honbun(2, igrp)) Then
                        syouzyouT_ctr(k).Text = Ssougo_honbun(3, igrp)
                        sayouT_ctr(k).Text = Ssougo_honbun(4, igrp)
                        yakuT_ctr(k).Text = Ssougo_honbun(5, igrp)
                        Exit For
                    End If
                Next
            Else
                '相互作用病名、処置、作用危険、留意点の読み込み
                Sougo_cmd.CommandText = "SELECT * FROM SougoHonbuns WHERE Hon_kanri=? AND Hon_keisai=? AND Hon_kisai=?"
                Sougo_cmd.Parameters.Clear()
                ' The keys are hit rows 4, 5 and 6, the same fields the CSV path compares.
                Sougo_cmd.Parameters.AddWithValue("@kanri", If(Sgene_drug(4, k), ""))
                Sougo_cmd.Parameters.AddWithValue("@keisai", Val(Sgene_drug(5, k)))
                Sougo_cmd.Parameters.AddWithValue("@kisai", Val(Sgene_drug(6, k)))
                dr = Sougo_cmd.ExecuteReader
                If dr.HasRows Then
                    ' When several rows match, each overwrites the boxes, so the last row read is
                    ' shown.
                    Do While dr.Read()
                        syouzyouT_ctr(k).Text = StrCheck(dr("Hon_syouzyou"))
                        sayouT_ctr(k).Text = StrCheck(dr("Hon_kizyo"))
                        yakuT_ctr(k).Text = StrCheck(dr("Hon_yakuzai"))
                    Loop
                End If
                If dr.IsClosed = False Then dr.Close()
            End If

            '色分け処理
            Select Case CInt(Val(Sgene_drug(5, k)))
                ' Row 5 of the hit chooses the colour: 1 red, 2 purple, 3 blue, 4 green.
                Case 1
                    'フォントの色を変更する
                    hitT_ctr(k).ForeColor = Color.FromArgb(255, 255, 0, 0)
                    syouzyouT_ctr(k).ForeColor = Color.FromArgb(255, 255, 0, 0)
                    sayouT_ctr(k).ForeColor = Color.FromArgb(255, 255, 0, 0)
                    yakuT_ctr(k).ForeColor = Color.FromArgb(255, 255, 0, 0)
                Case 2
                    'フォントの色を変更する
                    hitT_ctr(k).ForeColor = Color.FromArgb(255, 150, 0, 150)
                    syouzyouT_ctr(k).ForeColor = Color.FromArgb(255, 150, 0, 150)
                    sayouT_ctr(k).ForeColor = Color.FromArgb(255, 150, 0, 150)
                    yakuT_ctr(k).ForeColor = Color.FromArgb(255, 150, 0, 150)
                Case 3
                    'フォントの色を変更する
                    hitT_ctr(k).ForeColor = Color.FromArgb(255, 0, 100, 180)
                    syouzyouT_ctr(k).ForeColor = Color.FromArgb(255, 0, 100, 180)
                    sayouT_ctr(k).ForeColor = Color.FromArgb(255, 0, 100, 180)
                    yakuT_ctr(k).ForeColor = Color.FromArgb(255, 0, 100, 180)
                Case 4
                    'フォントの色を変更する
                    hitT_ctr(k).ForeColor = Color.FromArgb(255, 0, 180, 50)
                    syouzyouT_ctr(k).ForeColor = Color.FromArgb(255, 0, 180, 50)
                    sayouT_ctr(k).ForeColor = Color.FromArgb(255, 0, 180, 50)
                    yakuT_ctr(k).ForeColor = Color.FromArgb(255, 0, 180, 50)
                Case Else
                    ' Any other value keeps the first box's existing colour and gives it to the
                    ' other three boxes, so the row stays one colour.
                    hitT_ctr(k).ForeColor = hitT_ctr(k).ForeColor
                    syouzyouT_ctr(k).ForeColor = hitT_ctr(k).ForeColor
                    sayouT_ctr(k).ForeColor = hitT_ctr(k).ForeColor
                    yakuT_ctr(k).ForeColor = hitT_ctr(k).ForeColor
            End Select

        Next
        If Sougo_cmd Is Nothing = False Then Sougo_cmd.Dispose()
        CloseNewSougoCON(CON_sougo)
        If Suu > 0 Then
            DX_sougoF.Top = 0
            DX_sougoF.Left = 0
            ' Panel height is one row pitch (template height + 2) per hit plus 5. With a 40-pixel
            ' template and 3 hits, 42 × 3 + 5 = 131, so the window fits the panel without a scroll
            ' bar.
            retc = (DX_sougoF.hitT0.Height + 2) * Suu + 5
            DX_sougoF.sougoBunPA.Height = retc
            ' Past 340 pixels the visible area is fixed at 340 and the scroll bar covers the rest.
            ' With 10 hits of pitch 42, retc = 425.
            If retc > 340 Then
                DX_sougoF.Height = SystemInformation.CaptionHeight + 340 + DX_sougoF.sougoTitlePA.Height + 5
                DX_sougoF.sougoSB.Visible = True
                DX_sougoF.sougoSB.Height = 340
                If (retc - 340) > 100 Then
                    ' The steps scale with the hidden height. With 20 hits of pitch 42, retc =
                    ' 845, the hidden part is 505, LargeChange = 101 and SmallChange = 505 / 20 =
                    ' 25.25, stored as 25. Up to 100 hidden pixels use fixed steps of 10 and 1.
                    DX_sougoF.sougoSB.LargeChange = (retc - 340) / 5
                    DX_sougoF.sougoSB.SmallChange = (retc - 340) / 20
                Else
                    DX_sougoF.sougoSB.LargeChange = 10
                    DX_sougoF.sougoSB.SmallChange = 1
                End If
                DX_sougoF.sougoSB.Maximum = retc
            Else
                DX_sougoF.Height = SystemInformation.CaptionHeight + retc + DX_sougoF.sougoTitlePA.Height + 5
                DX_sougoF.sougoSB.Visible = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' CSV check: first finds which drugs in Sdrug have a code in Ssougo_YJ, then scans the
    ''' interaction CSV for lines whose subject is one of those codes and whose partner (column 6)
    ''' matches any drug in Sdrug. Each such pair becomes one 8-row hit in Skinki_gene_drug.
    ''' </summary>
    Public Sub SougoCheckCSV(ByVal Sfile_name As String, ByRef Sdrug(,) As String, ByRef Skinki_gene_drug(,) As String)
        'CSV版CSVファイルを参照して相互禁忌のチェックをする
        'Sdrug()=レセ電算が処理された配列(0,)=YJコード(12ケタ)(1,)=レセプト電算処理コード
        'Ssougo_YJ()=対応する汎用名YJコード(9ケタ)
        '  (1)併用手段管理コード
        '  (2)相互禁忌対象医薬品汎用名称
        Dim Skizoku_gene(,) As String
        Dim retc As Integer = 0, k As Integer = 0, i As Integer = 0, KDrec_suu As Integer = 0
        ReDim Skizoku_gene(-1, -1)
        retc = 0
        k = 0
        i = 0
        ' Skizoku_gene follows the order of Ssougo_YJ, not the order of Sdrug. Ssougo_YJ must
        ' already be loaded by SougoGenericYJ_Read.
        For igrp As Integer = 0 To UBound(Ssougo_YJ)
            For k = 0 To UBound(Sdrug, 2)
                ' A drug matches on the first 9 characters of its row-0 code, and each matching
                ' drug gives its own entry, so two drugs sharing a prefix both appear.
                If Ssougo_YJ(igrp) = Left(Sdrug(0, k), 9) Then
                    ReDim Preserve Skizoku_gene(1, retc)
                    Skizoku_gene(0, retc) = Ssougo_YJ(igrp)
                    Skizoku_gene(1, retc) = Sdrug(1, k)
                    retc += 1
                End If
            Next
        Next
        ' With no subject drugs the CSV is not opened and Skinki_gene_drug is left as passed in.
        If retc < 1 Then Exit Sub
        '相互作用CSVファイル読み込み
        Dim parser2 As New Microsoft.VisualBasic.FileIO.TextFieldParser(Sfile_name, System.Text.Encoding.GetEncoding(932))
        Dim Sreadline() As String
        parser2.TextFieldType = FileIO.FieldType.Delimited
        parser2.Delimiters = New String() {","}
        parser2.HasFieldsEnclosedInQuotes = True
        parser2.TrimWhiteSpace = True
        '相互作用禁忌CSVファイル読み込み
        Do Until parser2.EndOfData = True 'データの終わりまで繰り返す。
            Sreadline = parser2.ReadFields() '現在の行をStringの配列として読み込む
            ' Every line is compared with every Skizoku_gene entry, whatever the file's order.
            For KDrec_suu = 0 To UBound(Skizoku_gene, 2)
                ' Every Skizoku_gene entry is tested against each line, so one line can yield a
                ' hit for each drug sharing the subject code.
                If Sreadline(2) = Skizoku_gene(0, KDrec_suu) Then
                    For k = 0 To UBound(Sdrug, 2)
                        If Sreadline(6) = Left(Sdrug(0, k), 9) Then
                            ' Hit layout: 0 subject code, 1 subject drug label, 2 partner code, 3
                            ' partner drug label, 4-7 CSV columns 0, 3, 4 and 7; rows 4-6 are the
                            ' keys for the explanatory text and row 5 sets the colour.
                            ReDim Preserve Skinki_gene_drug(7, i)
                            Skinki_gene_drug(0, i) = Sreadline(2)
                            Skinki_gene_drug(1, i) = Skizoku_gene(1, KDrec_suu)
                            Skinki_gene_drug(2, i) = Sreadline(6)
                            Skinki_gene_drug(3, i) = Sdrug(1, k)
                            Skinki_gene_drug(4, i) = Sreadline(0)
                            Skinki_gene_drug(5, i) = Sreadline(3)
                            Skinki_gene_drug(6, i) = Sreadline(4)
                            Skinki_gene_drug(7, i) = Sreadline(7)
                            i += 1
                        End If
                    Next
                End If
            Next
        Loop
        parser2.Close()
    End Sub
    ''' <summary>
    ''' Database check over Sdrug (rows 0 code, 1 label, 2 date). Iflug 1 searches SougoKinkis, 2
    ''' searches SougoTyuis, 3 searches both, contraindications first. Hits are appended to
    ''' Skinki_gene_drug through one counter, in the same 8-row layout as SougoCheckCSV.
    ''' </summary>
    Public Sub SougoCheckDB(ByRef Sdrug(,) As String, ByRef Skinki_gene_drug(,) As String, ByVal Iflug As Integer)
        '相互作用禁忌、注意のチェック。指定したsougoDBファイルにより決定される
        'Sdrug()=レセ電算が処理された配列(0,)=YJコード(12ケタ)(1,)=レセプト電算処理コード
        'Skinki_gene_drug()=併用禁忌の対象となる汎用名がnonキャッシュでの順列で入る
        '  (1)併用手段管理コード
        '  (2)相互禁忌対象医薬品汎用名称
        Dim Skizoku_gene(,) As String
        Dim retc As Integer = 0, k As Integer = 0, i As Integer = 0, KDrec_suu As Integer = 0
        Dim Kencd As Integer = 0, molen As Integer = 0, KDi2 As Integer = 0
        Dim ISyouheki_tmp As Integer = 0
        ReDim Skizoku_gene(-1, -1)
        retc = 0
        k = 0
        i = 0

        ' Upper bound of the drug dimension; an empty Sdrug gives -1, so neither loop runs.
        KDi2 = Sdrug.GetUpperBound(Sdrug.Rank - 1)
        Kencd = 0
        molen = 0
        KDrec_suu = 0
        Dim Scmd_lin As String
        Dim CON_sougo As OleDb.OleDbConnection
        Dim Sougo_cmd As OleDb.OleDbCommand
        Dim dr_sougo As OleDb.OleDbDataReader
        CON_sougo = OpenNewSougoCON()
        Sougo_cmd = New OleDb.OleDbCommand
        Sougo_cmd.Connection = CON_sougo
        If Iflug = 1 Or Iflug = 3 Then
            ' The last drug is never a subject because it has no later partner; each unordered
            ' pair is tested once, with the earlier drug as subject.
            For KDrec_suu = 0 To KDi2 - 1
                If Len(Sdrug(0, KDrec_suu)) = 12 Then

                    ' Only drugs with a full 12-character code are used; the row must match the
                    ' drug on both the full code and its 9-character prefix.
                    Scmd_lin = "SELECT * FROM SougoKinkis,SougoDrug WHERE Dru_kanri=Kinki_kanri AND Dru_yj_ID=? AND Kinki_yj=? ORDER BY Dru_name"
                    Sougo_cmd.CommandText = Scmd_lin
                    Sougo_cmd.Parameters.Clear()
                    Sougo_cmd.Parameters.AddWithValue("@yj", Sdrug(0, KDrec_suu))
                    Sougo_cmd.Parameters.AddWithValue("@yj9", Sdrug(0, KDrec_suu).Substring(0, 9))
                    dr_sougo = Sougo_cmd.ExecuteReader
                    If dr_sougo.HasRows Then
                        Do While dr_sougo.Read() '該当レコードの始まりまでデータを読み込む
                            ' Only later drugs with 12-character codes whose first 9 characters
                            ' equal the row's target code form a pair.
                            For k = KDrec_suu + 1 To KDi2
                                If Len(Sdrug(0, k)) = 12 AndAlso Sdrug(0, k).Substring(0, 9) = StrCheck(dr_sougo("Kinki_Taisyou_yj")) Then
                                    ReDim Preserve Skinki_gene_drug(7, ISyouheki_tmp)
                                    Skinki_gene_drug(0, ISyouheki_tmp) = StrCheck(dr_sougo("Kinki_yj"))
                                    ' A drug with a date is labelled with the date in brackets,
                                    ' for example name X and date D give "X[D]"; an empty date
                                    ' leaves the label as the name alone.
                                    If Len(Sdrug(2, KDrec_suu)) > 0 Then
                                        Skinki_gene_drug(1, ISyouheki_tmp) = Sdrug(1, KDrec_suu) & "[" & Sdrug(2, KDrec_suu) & "]"
                                    Else
                                        Skinki_gene_drug(1, ISyouheki_tmp) = Sdrug(1, KDrec_suu)
                                    End If
                                    Skinki_gene_drug(2, ISyouheki_tmp) = StrCheck(dr_sougo("Kinki_Taisyou_yj"))
                                    If Len(Sdrug(2, k)) > 0 Then
                                        Skinki_gene_drug(3, ISyouheki_tmp) = Sdrug(1, k) & "[" & Sdrug(2, k) & "]"
                                    Else
                                        Skinki_gene_drug(3, ISyouheki_tmp) = Sdrug(1, k)
                                    End If
                                    Skinki_gene_drug(4, ISyouheki_tmp) = StrCheck(dr_sougo("Kinki_kanri"))
                                    Skinki_gene_drug(5, ISyouheki_tmp) = StrCheck(dr_sougo("Kinki_keisai"))
                                    Skinki_gene_drug(6, ISyouheki_tmp) = StrCheck(dr_sougo("Kinki_kisai"))
                                    Skinki_gene_drug(7, ISyouheki_tmp) = StrCheck(dr_sougo("Kinki_tenkai"))
                                    ISyouheki_tmp = ISyouheki_tmp + 1
                                    Bsougo_nasi = False
                                End If
                            Next
                        Loop
                    End If
                    If dr_sougo.IsClosed = False Then dr_sougo.Close()
                End If
            Next
        End If
        ' Shares ISyouheki_tmp with the block above, so with Iflug 3 caution hits follow the
        ' contraindication hits.
        If Iflug = 2 Or Iflug = 3 Then
            For KDrec_suu = 0 To KDi2 - 1
                If Len(Sdrug(0, KDrec_suu)) = 12 Then
                    Scmd_lin = "SELECT * FROM SougoTyuis,SougoDrug WHERE Dru_kanri=Tyui_kanri AND Dru_yj_ID=? AND Tyui_yj=? ORDER BY Dru_name"
                    Sougo_cmd.CommandText = Scmd_lin
                    Sougo_cmd.Parameters.Clear()
                    Sougo_cmd.Parameters.AddWithValue("@yj", Sdrug(0, KDrec_suu))
                    Sougo_cmd.Parameters.AddWithValue("@yj9", Sdrug(0, KDrec_suu).Substring(0, 9))
                    dr_sougo = Sougo_cmd.ExecuteReader
                    If dr_sougo.HasRows Then
                        Do While dr_sougo.Read() '該当レコードの始まりまでデータを読み込む
                            For k = KDrec_suu + 1 To KDi2
                                If Len(Sdrug(0, k)) = 12 AndAlso Sdrug(0, k).Substring(0, 9) = StrCheck(dr_sougo("Tyui_Taisyou_yj")) Then
                                    ReDim Preserve Skinki_gene_drug(7, ISyouheki_tmp)
                                    Skinki_gene_drug(0, ISyouheki_tmp) = StrCheck(dr_sougo("Tyui_yj"))
                                    If Len(Sdrug(2, KDrec_suu)) > 0 Then
                                        Skinki_gene_drug(1, ISyouheki_tmp) = Sdrug(1, KDrec_suu) & "[" & Sdrug(2, KDrec_suu) & "]"
                                    Else
                                        Skinki_gene_drug(1, ISyouheki_tmp) = Sdrug(1, KDrec_suu)
                                    End If
                                    Skinki_gene_drug(2, ISyouheki_tmp) = StrCheck(dr_sougo("Tyui_Taisyou_yj"))
                                    If Len(Sdrug(2, k)) > 0 Then
                                        Skinki_gene_drug(3, ISyouheki_tmp) = Sdrug(1, k) & "[" & Sdrug(2, k) & "]"
                                    Else
                                        Skinki_gene_drug(3, ISyouheki_tmp) = Sdrug(1, k)
                                    End If
                                    Skinki_gene_drug(4, ISyouheki_tmp) = StrCheck(dr_sougo("Tyui_kanri"))
                                    Skinki_gene_drug(5, ISyouheki_tmp) = StrCheck(dr_sougo("Tyui_keisai"))
                                    Skinki_gene_drug(6, ISyouheki_tmp) = StrCheck(dr_sougo("Tyui_kisai"))
                                    Skinki_gene_drug(7, ISyouheki_tmp) = StrCheck(dr_sougo("Tyui_tenkai"))
                                    ISyouheki_tmp = ISyouheki_tmp + 1
                                End If
                            Next
                        Loop
                    End If
                    If dr_sougo.IsClosed = False Then dr_sougo.Close()
                End If
            Next
        End If
        If Sougo_cmd Is Nothing = False Then Sougo_cmd.Dispose()
        CloseNewSougoCON(CON_sougo)
    End Sub
    ' The code that a row of KinkiDrugCheckVD's list stores for drug Sid: its kind-12 code when
    ' that has 12 characters, else its kind-2 code.
    Private Function SougoCodeVD(ByRef con As OleDb.OleDbConnection, ByVal Sid As String) As String
        SougoCodeVD = ConvDrugInsu(con, Sid, 12, False)
        If Len(SougoCodeVD) <> 12 Then SougoCodeVD = ConvDrugInsu(con, Sid, 2, False)
    End Function
    ''' <summary>
    ''' Creates hit row Index as four text boxes copied from the templates hitT0, syouzyouT0,
    ''' sayouT0 and yakuT0. It puts them in sougoBunPA one row pitch further down per index and
    ''' stores them in the module arrays for KinkiDrugCheckVD to fill.
    ''' </summary>
    Private Sub KinkiHitShowVD(ByRef Index As Integer)
        '相互作用表示(水平配列メンバー指定)
        Dim rec_suu As Integer = 0, SPositionT_VD As Integer
        ' Any failing step is skipped and the rest still run, so an error can leave a slot empty
        ' without stopping the check.
        On Error Resume Next
        rec_suu = 2
        ' Row offset is (template height + 2) × Index; with a 40-pixel template, row 3 sits 126
        ' pixels below the templates, matching the pitch KinkiDrugCheckVD uses for the panel
        ' height.
        SPositionT_VD = (DX_sougoF.hitT0.Height + rec_suu) * Index
        hitT_ctr(Index) = New TextBox
        Usefle.CtlCopyArrayTxt(DX_sougoF.hitT0, hitT_ctr(Index), DX_sougoF.hitT0.Left, DX_sougoF.hitT0.Top + SPositionT_VD)
        DX_sougoF.sougoBunPA.Controls.Add(hitT_ctr(Index))
        syouzyouT_ctr(Index) = New TextBox
        Usefle.CtlCopyArrayTxt(DX_sougoF.syouzyouT0, syouzyouT_ctr(Index), DX_sougoF.syouzyouT0.Left, DX_sougoF.syouzyouT0.Top + SPositionT_VD)
        DX_sougoF.sougoBunPA.Controls.Add(syouzyouT_ctr(Index))
        sayouT_ctr(Index) = New TextBox
        Usefle.CtlCopyArrayTxt(DX_sougoF.sayouT0, sayouT_ctr(Index), DX_sougoF.sayouT0.Left, DX_sougoF.sayouT0.Top + SPositionT_VD)
        DX_sougoF.sougoBunPA.Controls.Add(sayouT_ctr(Index))
        yakuT_ctr(Index) = New TextBox
        Usefle.CtlCopyArrayTxt(DX_sougoF.yakuT0, yakuT_ctr(Index), DX_sougoF.yakuT0.Left, DX_sougoF.yakuT0.Top + SPositionT_VD)
        DX_sougoF.sougoBunPA.Controls.Add(yakuT_ctr(Index))
        ' Row 0 occupies the templates' own position, so its boxes are brought in front of the
        ' templates.
        If Index < 1 Then
            hitT_ctr(0).BringToFront()
            syouzyouT_ctr(0).BringToFront()
            sayouT_ctr(0).BringToFront()
            yakuT_ctr(0).BringToFront()

        End If
    End Sub
End Module
