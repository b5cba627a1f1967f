''' <summary>
''' The program's settings. INI_READ loads them at start from TaData\Initial\Setting16.ini, and
''' INI_NSIPS_READ the NSIPS and OQS ones from TaData\Initial\NSIPSini.dat. Both files hold
''' key=value lines in Shift_JIS, lists separated by commas; "%DATA%" in a value stands for
''' mainB.SinfoDir. A key the file lacks keeps the default given here.
''' </summary>
Module IniB
    '***データベース
    Public StyouDB_Sien As String = "%DATA%\TaData\Tyouzai16.mdb"     '調剤データベース
    ''' <summary>
    ''' The %DATA% defaults stay literal until INI_READ passes each one through IniGet, which
    ''' expands %DATA% whether or not the file has the key.
    ''' </summary>
    Public SdrugDB_Sien As String = "%DATA%\TaData\Drug16.mdb"        '医薬品データベース
    Public SyouhouDB As String = "%DATA%\TaData\Youhou.mdb"           '用法データベース
    Public SrekiDB_Sien As String = "%DATA%\TaData\Reki16.mdb"        '薬歴データベース(同じフォルダのLog\にアクセスログ)
    Public Sreki_db_p As String = "<REKI_DB_PASSWORD>"                '薬歴データベースのパスワード
    Public SyakusokuDB As String = "%DATA%\TaData\Yakusoku16.mdb"
    Public SstockFile As String = "%DATA%\TaData\Stock16.mdb"
    Public Ssougo_folder As String = "%DATA%\TaData\"                 'sougoDB.mdbのフォルダ(末尾は\)
    Public BalwaysOpen As Boolean = False                             'True:共有の接続を開いたままにする
    Public Bmirror As Boolean = False                                 'ミラーデータベースも更新する
    Public Smirror_folder As String = "%DATA%\Mirror\"                'Prepare16.mdbのフォルダ(末尾は\)
    Public Bitti_combo As Boolean = False                             'コンボボックス読込の一致指定
    Public sRoot As String = ""                                       'フォルダ選択の初期位置(データフォルダ)
    '***薬歴の記録者(名前とパスワードは同じ番号)
    Public Sreki_entry_n() As String
    ''' <summary>
    ''' INI_READ resizes this array to the length of Sreki_entry_n. Names "A,B,C" with passwords "x"
    ''' give {"x", Nothing, Nothing}; surplus passwords are dropped.
    ''' </summary>
    Public Sreki_entry_p() As String
    '***相互作用
    Public IsougoKind As Integer = 0            '1:CSV それ以外:sougoDB
    Public IsougoSyuFlug As Integer = 3         '処方の確認 1:禁忌 2:注意 3:両方
    Public IsougoRekiFlug As Integer = 3        '薬歴の確認
    Public IsougoCheckFlug As Integer = 3       '処方と過去の調剤の確認
    Public IsougoCheckSuu As Integer = 3        '過去の調剤日の数
    Public BsougoSameCheck As Boolean = True    '同じ薬品は一度だけ
    Public BsougoFrontWindow As Boolean = False
    '***印刷(5:ラベル)
    Public Spr_name() As String = {"", "", "", "", "", ""}
    Public Spr_font() As String = {"ＭＳ ゴシック", "ＭＳ ゴシック", "ＭＳ ゴシック", "ＭＳ ゴシック", "ＭＳ ゴシック", "ＭＳ ゴシック"}
    Public Ipr_PaperSource(5) As Integer
    Public SIx_PaperSize As Single = 210        '用紙の幅(mm)
    Public SIx_PrinterOffset As Single
    Public SIy_PrinterOffset As Single
    ''' <summary>
    ''' IniList converts each listed item to Long with Convert.ChangeType, so these keys must hold
    ''' plain numbers.
    ''' </summary>
    Public Lcolor_nai(5) As Long                'OLEカラー 内服
    Public Lcolor_ton(5) As Long                '頓服
    Public Lcolor_gai(5) As Long                '外用
    '***NSIPS(配列は出力SIPS1～SIPS10)
    Public SyubinNSI As String
    Public Sout_folderNSI As String             '空なら出力しない
    Public IconHouNSI As Integer                '一包化 1:たて 2:よこ 3:その都度選択
    Public IconFunNSI As Integer                '粉砕 1～3:指示する 4:その都度選択
    ''' <summary>
    ''' Ten elements 0-9 match SIPS1-SIPS10; the other NSI arrays below share this length and are
    ''' read and written by name through NsiArrays.
    ''' </summary>
    Public ItimingNSI(9) As Integer             'タイミング 0:なし 1～9
    Public ItaiNSI(9) As Integer                '発行フラグ 0:指定なし 1:しない 2:する
    Public IzyouNSI(9) As Integer
    Public ItetiNSI(9) As Integer
    Public IryouNSI(9) As Integer
    Public ItyouANSI(9) As Integer
    Public ItyouBNSI(9) As Integer
    Public ItyouCNSI(9) As Integer
    Public ImeiNSI(9) As Integer
    Public IyobiNSI(9) As Integer
    '***OQS(フォルダの末尾に\はつけない。タイミング 0:有効 1:無効)
    Public Sout_folderOQS As String
    Public Iout_timingOQS As Integer
    Public Sin_folderOQS As String
    Public Iin_timingOQS As Integer
    Public Skao_folderOQS As String
    Public Ikao_timingOQS As Integer

    ''' <summary>
    ''' Every IniFileRead clears this buffer, so IniGet and IniList see only the file read most
    ''' recently.
    ''' </summary>
    Private Sini As New Dictionary(Of String, String)

    '設定の読込(起動時、mainB.SinfoDirの設定後)
    Public Sub INI_READ()
        ' mainB.SinfoDir must already be set, since both the path and every %DATA% expansion use
        ' it.
        IniFileRead(mainB.SinfoDir & "\TaData\Initial\Setting16.ini")
        StyouDB_Sien = IniGet("StyouDB_Sien", StyouDB_Sien)
        SdrugDB_Sien = IniGet("SdrugDB_Sien", SdrugDB_Sien)
        SyouhouDB = IniGet("SyouhouDB", SyouhouDB)
        SrekiDB_Sien = IniGet("SrekiDB_Sien", SrekiDB_Sien)
        SyakusokuDB = IniGet("SyakusokuDB", SyakusokuDB)
        SstockFile = IniGet("SstockFile", SstockFile)
        Ssougo_folder = IniGet("Ssougo_folder", Ssougo_folder)
        ' IniGet returns text, and the assignment converts it, so the file must hold "True" or
        ' "False". The default goes in as the same text.
        BalwaysOpen = IniGet("BalwaysOpen", BalwaysOpen)
        Bmirror = IniGet("Bmirror", Bmirror)
        Smirror_folder = IniGet("Smirror_folder", Smirror_folder)
        Bitti_combo = IniGet("Bitti_combo", Bitti_combo)
        Sreki_entry_n = Split(IniGet("Sreki_entry_n", ""), ",")
        Sreki_entry_p = Split(IniGet("Sreki_entry_p", ""), ",")
        ' The same index then pairs a recorder's name with its password.
        ReDim Preserve Sreki_entry_p(UBound(Sreki_entry_n))
        IsougoKind = IniGet("IsougoKind", IsougoKind)
        IsougoSyuFlug = IniGet("IsougoSyuFlug", IsougoSyuFlug)
        IsougoRekiFlug = IniGet("IsougoRekiFlug", IsougoRekiFlug)
        IsougoCheckFlug = IniGet("IsougoCheckFlug", IsougoCheckFlug)
        IsougoCheckSuu = IniGet("IsougoCheckSuu", IsougoCheckSuu)
        BsougoSameCheck = IniGet("BsougoSameCheck", BsougoSameCheck)
        BsougoFrontWindow = IniGet("BsougoFrontWindow", BsougoFrontWindow)
        IniList("Spr_name", Spr_name)
        IniList("Spr_font", Spr_font)
        IniList("Ipr_PaperSource", Ipr_PaperSource)
        ' Str(210) gives " 210", which Val reads back as 210. Val stops at the first non-numeric
        ' character, so "210mm" gives 210 and "abc" gives 0.
        SIx_PaperSize = Val(IniGet("SIx_PaperSize", Str(SIx_PaperSize)))
        SIx_PrinterOffset = Val(IniGet("SIx_PrinterOffset", Str(SIx_PrinterOffset)))
        SIy_PrinterOffset = Val(IniGet("SIy_PrinterOffset", Str(SIy_PrinterOffset)))
        IniList("Lcolor_nai", Lcolor_nai)
        IniList("Lcolor_ton", Lcolor_ton)
        IniList("Lcolor_gai", Lcolor_gai)
        ' This is set from the data folder every time, not from the file.
        sRoot = mainB.SinfoDir
        ' This must come last, because its file read clears the Setting16 values still held in
        ' Sini.
        INI_NSIPS_READ()
    End Sub

    'NSIPSとOQSの設定の初期値(既定のOQSフォルダはデータフォルダの下に作る)
    Public Sub INI_NSIPS_RESET()
        SyubinNSI = ""
        Sout_folderNSI = ""
        IconHouNSI = 3
        IconFunNSI = 4
        ' ReDim replaces each array with a fresh one of ten zeros. NsiArrays is called afresh
        ' later, so it picks up these new arrays.
        ReDim ItimingNSI(9), ItaiNSI(9), IzyouNSI(9), ItetiNSI(9), IryouNSI(9), ItyouANSI(9), ItyouBNSI(9), ItyouCNSI(9), ImeiNSI(9), IyobiNSI(9)
        Sout_folderOQS = IO.Path.Combine(mainB.SinfoDir, "OQS", "req")
        Sin_folderOQS = IO.Path.Combine(mainB.SinfoDir, "OQS", "res")
        Skao_folderOQS = IO.Path.Combine(mainB.SinfoDir, "OQS", "face")
        Iout_timingOQS = 0
        Iin_timingOQS = 0
        Ikao_timingOQS = 0
        ' These default folders are created on every reset, even when NSIPSini.dat then names
        ' others. CreateDirectory also builds missing parents and accepts a folder that already
        ' exists.
        My.Computer.FileSystem.CreateDirectory(Sout_folderOQS)
        My.Computer.FileSystem.CreateDirectory(Sin_folderOQS)
        My.Computer.FileSystem.CreateDirectory(Skao_folderOQS)
    End Sub

    'NSIPSini.datの読込(ないときは初期値)
    Public Sub INI_NSIPS_READ()
        ' Reset first, so a key missing from NSIPSini.dat falls back to its default rather than to
        ' a value from an earlier read.
        INI_NSIPS_RESET()
        IniFileRead(mainB.SinfoDir & "\TaData\Initial\NSIPSini.dat")
        SyubinNSI = IniGet("SyubinNSI", SyubinNSI)
        Sout_folderNSI = IniGet("Sout_folderNSI", Sout_folderNSI)
        IconHouNSI = IniGet("IconHouNSI", IconHouNSI)
        IconFunNSI = IniGet("IconFunNSI", IconFunNSI)
        For Each Anis As KeyValuePair(Of String, Integer()) In NsiArrays()
            ' The dictionary values are the module's own arrays, so IniList fills them in place.
            IniList(Anis.Key, Anis.Value)
        Next
        Sout_folderOQS = IniGet("Sout_folderOQS", Sout_folderOQS)
        Iout_timingOQS = IniGet("Iout_timingOQS", Iout_timingOQS)
        Sin_folderOQS = IniGet("Sin_folderOQS", Sin_folderOQS)
        Iin_timingOQS = IniGet("Iin_timingOQS", Iin_timingOQS)
        Skao_folderOQS = IniGet("Skao_folderOQS", Skao_folderOQS)
        Ikao_timingOQS = IniGet("Ikao_timingOQS", Ikao_timingOQS)
    End Sub

    'NSIPSini.datの書込
    Public Sub INI_NSIPS_WRITE()
        ' Values are written expanded, because IniGet already replaced %DATA%. A value containing
        ' "=" still reads back, because IniFileRead splits each line at its first "=".
        Dim Stxt As String = "SyubinNSI=" & SyubinNSI & vbCrLf & "Sout_folderNSI=" & Sout_folderNSI & vbCrLf & _
            "IconHouNSI=" & IconHouNSI & vbCrLf & "IconFunNSI=" & IconFunNSI & vbCrLf
        For Each Anis As KeyValuePair(Of String, Integer()) In NsiArrays()
            ' Each array is written as one comma list, the form IniList splits on read.
            Stxt &= Anis.Key & "=" & String.Join(",", Anis.Value) & vbCrLf
        Next
        Stxt &= "Sout_folderOQS=" & Sout_folderOQS & vbCrLf & "Iout_timingOQS=" & Iout_timingOQS & vbCrLf & _
            "Sin_folderOQS=" & Sin_folderOQS & vbCrLf & "Iin_timingOQS=" & Iin_timingOQS & vbCrLf & _
            "Skao_folderOQS=" & Skao_folderOQS & vbCrLf & "Ikao_timingOQS=" & Ikao_timingOQS & vbCrLf
        ' Append is False, so the whole file is rewritten in Shift_JIS, the encoding IniFileRead
        ' expects.
        My.Computer.FileSystem.WriteAllText(mainB.SinfoDir & "\TaData\Initial\NSIPSini.dat", Stxt, False, System.Text.Encoding.GetEncoding("shift_jis"))
    End Sub

    Private Function NsiArrays() As Dictionary(Of String, Integer())
        ' Built anew on each call, so it always refers to the arrays currently in the fields.
        Return New Dictionary(Of String, Integer()) From {{"ItimingNSI", ItimingNSI}, {"ItaiNSI", ItaiNSI}, {"IzyouNSI", IzyouNSI},
            {"ItetiNSI", ItetiNSI}, {"IryouNSI", IryouNSI}, {"ItyouANSI", ItyouANSI}, {"ItyouBNSI", ItyouBNSI},
            {"ItyouCNSI", ItyouCNSI}, {"ImeiNSI", ImeiNSI}, {"IyobiNSI", IyobiNSI}}
    End Function

    'key=valueの行を読む(ファイルがなければ空)
    Private Sub IniFileRead(ByVal Sfile As String)
        ' With the file missing, Sini stays empty and every IniGet returns its default.
        Sini.Clear()
        If My.Computer.FileSystem.FileExists(Sfile) = False Then Exit Sub
        For Each Sline As String In System.IO.File.ReadAllLines(Sfile, System.Text.Encoding.GetEncoding("shift_jis"))
            ' A line with no "=", or with "=" as its first character, is skipped. The key is
            ' trimmed but the value is not, and a repeated key keeps its last value: "  IsougoKind
            ' =1" stores "IsougoKind" → "1".
            If InStr(Sline, "=") > 1 Then Sini(Trim(Left(Sline, InStr(Sline, "=") - 1))) = Mid(Sline, InStr(Sline, "=") + 1)
        Next
    End Sub

    ''' <summary>
    ''' Callers pass Integer, Boolean or Single defaults, which VB turns into their text form.
    ''' </summary>
    Private Function IniGet(ByVal Skey As String, ByVal Sdef As String) As String
        If Sini.ContainsKey(Skey) Then Sdef = Sini(Skey)
        ' A Nothing default becomes "".
        Return If(Sdef, "").Replace("%DATA%", mainB.SinfoDir)
    End Function

    'カンマ区切りの値を配列に入れる(足りない要素は元の値のまま)
    Private Sub IniList(ByVal Skey As String, ByVal Aval As Array)
        ' An absent key leaves the array exactly as it was, defaults included.
        If Sini.ContainsKey(Skey) = False Then Exit Sub
        Dim Sa() As String = Split(IniGet(Skey, ""), ",")
        ' Only the shorter of the list and the array is copied. "Spr_name=A,B" gives
        ' {"A","B","","","",""}, and extra items beyond the array are ignored.
        For i As Integer = 0 To Math.Min(UBound(Sa), Aval.GetUpperBound(0))
            ' The element type comes from the array itself, so one routine serves String, Integer
            ' and Long arrays.
            Aval.SetValue(Convert.ChangeType(Sa(i), Aval.GetType.GetElementType), i)
        Next
    End Sub
End Module
