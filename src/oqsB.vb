' Builds request XML for insurance qualification queries from comma-separated master files,
' watches a folder for the matching response file, parses that response into a table of values,
' and uses the values to find, compare, add or update customers in an OleDb database and on the
' customer form. ReadXmlMasterXml loads a master into SxlmMaster, one row per element with its
' nesting levels, display name and tag name. MakeXml walks those rows with XML_Level and
' XML_Change to nest the values placed in SxlmData. ReadXml, XML_yomi and XML_Return walk the rows
' the other way to fill SlevelData, one column per repeated record. DIoqs_kou_val maps display
' names to master rows so the customer code can read SlevelData by name; these module-level arrays
' carry the state between calls, and ReadOqsCode and ReadEpsCode must run before any code-label
' lookup.
Imports System.Data.OleDb

Module oqsB
    ''' <summary>
    ''' Nothing means no watch is running; FileCheckStartOQS does nothing while this is set, and
    ''' FileCheckStopOQS sets it back to Nothing after disposing it.
    ''' </summary>
    Public oqsFSW As System.IO.FileSystemWatcher = Nothing
    ''' <summary>
    ''' Selects the branch taken in Cust_SyoriOQS. OQSCustSyori sets it to 3 when exactly one
    ''' customer matched and to 4 when none did, before showing oqsCustF.
    ''' </summary>
    Public IoqsCall As Integer = 0

    ''' <summary>
    ''' Full path of the request file just written. oqsFSW_Changed derives the expected response
    ''' path from it by removing IniB.Sout_folderOQS and swapping OQSsiquc01req for OQSsiquc01res,
    ''' so it must be set before the response arrives.
    ''' </summary>
    Public Ssiquc01OutFilename As String = ""

    Public Const C_XML_start_tab As Integer = 1 '1行ごとに1スペースを入れる
    Public Const C_XML_tab As Integer = 1


    'XMLコードはSoqs1_codeから
    Public Soqs1_code(1, 1) As String
    ''' <summary>
    ''' Each SoqsN_code table, like Soqs1_code above, holds pairs: row 0 is the code as it appears
    ''' in the XML and row 1 its label. The second bound is the pair count minus one, so a table
    ''' declared (1, 0) holds one pair. ReadOqsCode fills them and ConvCodeOQS searches them in
    ''' either direction; until ReadOqsCode runs, every entry is Nothing.
    ''' </summary>
    Public Soqs2_code(1, 1) As String
    Public Soqs3_code(1, 2) As String
    Public Soqs4_code(1, 1) As String
    Public Soqs5_code(1, 1) As String
    Public Soqs6_code(1, 5) As String
    Public Soqs7_code(1, 2) As String
    Public Soqs8_code(1, 3) As String
    Public Soqs9_code(1, 1) As String
    Public Soqs10_code(1, 7) As String
    Public Soqs11_code(1, 2) As String
    Public Soqs12_code(1, 15) As String
    Public Soqs13_code(1, 2) As String
    Public Soqs14_code(1, 1) As String
    Public Soqs15_code(1, 0) As String
    Public Soqs16_code(1, 2) As String
    Public Soqs17_code(1, 1) As String
    Public Soqs18_code(1, 1) As String
    Public Soqs19_code(1, 4) As String
    Public Soqs20_code(1, 1) As String
    Public Soqs21_code(1, 1) As String
    Public Soqs22_code(1, 0) As String
    Public Soqs23_code(1, 1) As String
    Public Soqs24_code(1, 1) As String
    Public Soqs25_code(1, 1) As String
    Public Soqs26_code(1, 1) As String
    Public Soqs27_code(1, 0) As String
    Public Soqs28_code(1, 2) As String
    Public Soqs29_code(1, 1) As String
    Public Soqs30_code(1, 1) As String
    Public Soqs31_code(1, 3) As String
    Public Soqs32_code(1, 1) As String
    Public Soqs33_code(1, 1) As String
    Public Soqs34_code(1, 1) As String
    Public Soqs35_code(1, 1) As String
    Public Soqs36_code(1, 4) As String
    Public Soqs37_code(1, 1) As String
    Public Soqs38_code(1, 3) As String
    Public Soqs39_code(1, 1) As String


    ''' <summary>
    ''' Same code-label layout as the Soqs tables, filled by ReadEpsCode and read through
    ''' ConvBusinessCodeEPS.
    ''' </summary>
    Public Seps1_code(1, 1) As String
    Public Seps2_code(1, 4) As String
    Public Seps3_code(1, 1) As String
    Public Seps4_code(1, 1) As String
    Public Seps5_code(1, 2) As String
    Public Seps6_code(1, 3) As String
    Public Seps7_code(1, 1) As String
    Public Seps8_code(1, 1) As String


    ''' <summary>
    ''' Element layout loaded by ReadXmlMasterXml, indexed (column, row). Columns 0 to 17 come from
    ''' the file and column 18 is the computed depth. Column 8 is the display name, column 9 the tag
    ''' name, columns 1 to 7 the level numbers that XML_Level compares, and columns 13 to 15 hold
    ''' "-" on rows that only group other elements. When parsing, Izure shifts the tag and marker
    ''' columns.
    ''' </summary>
    Public SxlmMaster(,) As String = {{""}, {""}}
    ''' <summary>
    ''' Values to write, indexed (master row, 0). The Make request functions size it to the master
    ''' row count and fill fixed row positions, so those positions must match the row order of the
    ''' master file.
    ''' </summary>
    Public SxlmData(,) As String = {{""}, {""}}

    ''' <summary>
    ''' Row 0 holds the level number recorded at each open depth and row 1 the master row that
    ''' opened it. XML_Level writes both rows, and MakeXml reads row 1 to find the tag that closes a
    ''' depth.
    ''' </summary>
    Private IlevelNo(1, 7) As Integer
    ''' <summary>
    ''' Current nesting depth of MakeXml. It is not reset per call: a call that runs to the last
    ''' master row ends back at 0, because XML_Level returns -Ilevel there, and the next call relies
    ''' on that.
    ''' </summary>
    Private Ilevel As Integer = 0
    ''' <summary>
    ''' Text built so far at each depth. When a depth closes, its text is wrapped in its group's tag
    ''' and moved to the depth above.
    ''' </summary>
    Private SlevelText(7) As String
    ''' <summary>
    ''' Count of opening tags found by ReadTagCount for each master row, in SxlmMaster row order.
    ''' </summary>
    Public ItagCount() As Integer

    ''' <summary>
    ''' Parsed response values, indexed (master row, record). ReadXml adds one record column per
    ''' pass over a repeated group, and XML_yomi fills the cells.
    ''' </summary>
    Public SlevelData(,) As String = {{""}, {""}}

    ''' <summary>
    ''' Maps the display name in master column 8 to its row, so callers read
    ''' SlevelData(DIoqs_kou_val(name), record). Looking up a name the master lacks throws
    ''' KeyNotFoundException.
    ''' </summary>
    Public DIoqs_kou_val As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' Reading state per depth: row 0 holds the master row as text, row 1 the tag name, and row 2
    ''' the part of that element's text not yet consumed. Depths 0 and 1 both start with the whole
    ''' XmlMsg content, and depth 0 is never consumed.
    ''' </summary>
    Private SlevelYomiText(2, 8) As String


    ''' <summary>
    ''' Fills every Soqs table with its code-label pairs. It has to run before ConvBusinessCodeOQS,
    ''' or before AcquKindFtanOQS and AcquGendoOQS, which look labels up through it.
    ''' </summary>
    Public Sub ReadOqsCode()


        ' Codes are strings compared exactly with the XML text, so "01" and "1" are different
        ' codes.
        Soqs1_code(0, 0) = "0"
        Soqs1_code(1, 0) = "未同意"
        Soqs1_code(0, 1) = "1"
        Soqs1_code(1, 1) = "同意"

        Soqs2_code(0, 0) = "1"
        Soqs2_code(1, 0) = "マイナンバーカード"
        Soqs2_code(0, 1) = "2"
        Soqs2_code(1, 1) = "被保険者証情報"

        Soqs3_code(0, 0) = "1"
        Soqs3_code(1, 0) = "正常終了"
        Soqs3_code(0, 1) = "2"
        Soqs3_code(1, 1) = "処理中"
        Soqs3_code(0, 2) = "9"
        Soqs3_code(1, 2) = "異常終了報"

        Soqs4_code(0, 0) = "1"
        Soqs4_code(1, 0) = "正常終了"
        Soqs4_code(0, 1) = "2"
        Soqs4_code(1, 1) = "エラー"

        Soqs5_code(0, 0) = "0"
        Soqs5_code(1, 0) = "UTF-8"
        Soqs5_code(0, 1) = "1"
        Soqs5_code(1, 1) = "Shift_JIS"

        Soqs6_code(0, 0) = "1"
        Soqs6_code(1, 0) = "有効"
        Soqs6_code(0, 1) = "2"
        Soqs6_code(1, 1) = "無効"
        Soqs6_code(0, 2) = "3"
        Soqs6_code(1, 2) = "無効（新しい資格あり）"
        Soqs6_code(0, 3) = "4"
        Soqs6_code(1, 3) = "該当資格なし"
        Soqs6_code(0, 4) = "5"
        Soqs6_code(1, 4) = "複数該当"
        Soqs6_code(0, 5) = "6"
        Soqs6_code(1, 5) = "有効（未登録）"

        Soqs7_code(0, 0) = "1"
        Soqs7_code(1, 0) = "男"
        Soqs7_code(0, 1) = "2"
        Soqs7_code(1, 1) = "女"
        Soqs7_code(0, 2) = "3"
        Soqs7_code(1, 2) = "未設定"

        Soqs8_code(0, 0) = "01"
        Soqs8_code(1, 0) = "死亡"
        Soqs8_code(0, 1) = "02"
        Soqs8_code(1, 1) = "生活保護受給開始"
        Soqs8_code(0, 2) = "03"
        Soqs8_code(1, 2) = "医療保険等の資格取得"
        Soqs8_code(0, 3) = "99"
        Soqs8_code(1, 3) = "その他"

        Soqs9_code(0, 0) = "1"
        Soqs9_code(1, 0) = "本人"
        Soqs9_code(0, 1) = "2"
        Soqs9_code(1, 1) = "家族"

        ' Codes in this table mix digits and letters, as A1 shows, so none of these lookups treats
        ' them as numbers.
        Soqs10_code(0, 0) = "01"
        Soqs10_code(1, 0) = "被保険者証（一般）"
        Soqs10_code(0, 1) = "02"
        Soqs10_code(1, 1) = "被保険者証（退職）"
        Soqs10_code(0, 2) = "03"
        Soqs10_code(1, 2) = "短期被保険者証（一般）"
        Soqs10_code(0, 3) = "04"
        Soqs10_code(1, 3) = "短期被保険者証（退職）"
        Soqs10_code(0, 4) = "05"
        Soqs10_code(1, 4) = "被保険者資格証明書"
        Soqs10_code(0, 5) = "06"
        Soqs10_code(1, 5) = "特例退職被保険者証"
        Soqs10_code(0, 6) = "07"
        Soqs10_code(1, 6) = "自衛官診療証"
        Soqs10_code(0, 7) = "A1"
        Soqs10_code(1, 7) = "医療扶助"

        Soqs11_code(0, 0) = "01"
        Soqs11_code(1, 0) = "限度額適用区分認定証"
        Soqs11_code(0, 1) = "02"
        Soqs11_code(1, 1) = "限度額適用・標準負担額減額認定証"
        Soqs11_code(0, 2) = "03"
        Soqs11_code(1, 2) = "標準負担額減額認定証"

        ' The B09 and B10 pairs sit ahead of B04. The lookup matches exactly, so this order does
        ' not change any result.
        Soqs12_code(0, 0) = "A01"
        Soqs12_code(1, 0) = "ア"
        Soqs12_code(0, 1) = "A02"
        Soqs12_code(1, 1) = "イ"
        Soqs12_code(0, 2) = "A03"
        Soqs12_code(1, 2) = "ウ"
        Soqs12_code(0, 3) = "A04"
        Soqs12_code(1, 3) = "エ"
        Soqs12_code(0, 4) = "A05"
        Soqs12_code(1, 4) = "オ"
        Soqs12_code(0, 5) = "A06"
        Soqs12_code(1, 5) = "オ（境）"
        Soqs12_code(0, 6) = "B01"
        Soqs12_code(1, 6) = "現役並みⅢ"
        Soqs12_code(0, 7) = "B02"
        Soqs12_code(1, 7) = "現役並みⅡ"
        Soqs12_code(0, 8) = "B03"
        Soqs12_code(1, 8) = "現役並みⅠ"
        Soqs12_code(0, 9) = "B09"
        Soqs12_code(1, 9) = "一般Ⅱ"
        Soqs12_code(0, 10) = "B10"
        Soqs12_code(1, 10) = "一般Ⅰ"
        Soqs12_code(0, 11) = "B04"
        Soqs12_code(1, 11) = "一般"
        Soqs12_code(0, 12) = "B05"
        Soqs12_code(1, 12) = "低所得Ⅱ"
        Soqs12_code(0, 13) = "B06"
        Soqs12_code(1, 13) = "低所得Ⅰ"
        Soqs12_code(0, 14) = "B07"
        Soqs12_code(1, 14) = "低所得Ⅰ（老福）"
        Soqs12_code(0, 15) = "B08"
        Soqs12_code(1, 15) = "低所得Ⅰ（境）"

        Soqs13_code(0, 0) = "1"
        Soqs13_code(1, 0) = "人工透析を必要とする慢性腎不全"
        Soqs13_code(0, 1) = "2"
        Soqs13_code(1, 1) = "先天性血液凝固因子障害（第VIII因子、第IX因子）"
        Soqs13_code(0, 2) = "3"
        Soqs13_code(1, 2) = "血液凝固因子製剤の投与に起因するHIV感染症"

        Soqs14_code(0, 0) = "0"
        Soqs14_code(1, 0) = "変更なし"
        Soqs14_code(0, 1) = "1"
        Soqs14_code(1, 1) = "変更あり　または　判定不能"

        Soqs15_code(0, 0) = "1"
        Soqs15_code(1, 0) = "未就学該当"

        Soqs16_code(0, 0) = "0"
        Soqs16_code(1, 0) = "同意なし"
        Soqs16_code(0, 1) = "1"
        Soqs16_code(1, 1) = "同意あり"
        Soqs16_code(0, 2) = "2"
        Soqs16_code(1, 2) = "同意有効期限切れ"


        Soqs17_code(0, 0) = "1"
        Soqs17_code(1, 0) = "電子処方箋"
        Soqs17_code(0, 1) = "2"
        Soqs17_code(1, 1) = "紙の処方箋"


        Soqs18_code(0, 0) = "01"
        Soqs18_code(1, 0) = "医療券"
        Soqs18_code(0, 1) = "02"
        Soqs18_code(1, 1) = "調剤券"

        Soqs19_code(0, 0) = "01"
        Soqs19_code(1, 0) = "入院"
        Soqs19_code(0, 1) = "02"
        Soqs19_code(1, 1) = "入院外"
        Soqs19_code(0, 2) = "03"
        Soqs19_code(1, 2) = "歯科"
        Soqs19_code(0, 3) = "04"
        Soqs19_code(1, 3) = "調剤"
        Soqs19_code(0, 4) = "05"
        Soqs19_code(1, 4) = "訪問看護"

        Soqs20_code(0, 0) = "01"
        Soqs20_code(1, 0) = "単独"
        Soqs20_code(0, 1) = "02"
        Soqs20_code(1, 1) = "併用"

        Soqs21_code(0, 0) = "01"
        Soqs21_code(1, 0) = "あり"
        Soqs21_code(0, 1) = "02"
        Soqs21_code(1, 1) = "なし"

        Soqs22_code(0, 0) = "1"
        Soqs22_code(1, 0) = "不整合あり"

        Soqs23_code(0, 0) = "01"
        Soqs23_code(1, 0) = "あり"
        Soqs23_code(0, 1) = "02"
        Soqs23_code(1, 1) = "なし"

        Soqs24_code(0, 0) = "01"
        Soqs24_code(1, 0) = "あり"
        Soqs24_code(0, 1) = "02"
        Soqs24_code(1, 1) = "なし"

        Soqs25_code(0, 0) = "01"
        Soqs25_code(1, 0) = "あり"
        Soqs25_code(0, 1) = "02"
        Soqs25_code(1, 1) = "なし"

        Soqs26_code(0, 0) = "0"
        Soqs26_code(1, 0) = "一致"
        Soqs26_code(0, 1) = "1"
        Soqs26_code(1, 1) = "不一致"

        Soqs27_code(0, 0) = "1"
        Soqs27_code(1, 0) = "同一個人あり"

        Soqs28_code(0, 0) = "1"
        Soqs28_code(1, 0) = "外来"
        Soqs28_code(0, 1) = "2"
        Soqs28_code(1, 1) = "訪問診療等"
        Soqs28_code(0, 2) = "3"
        Soqs28_code(1, 2) = "オンライン診療等"

        ' These two codes also appear in Soqs36_code, which holds further entries.
        Soqs29_code(0, 0) = "TKK"
        Soqs29_code(1, 0) = "特定健診情報"
        Soqs29_code(0, 1) = "YZK"
        Soqs29_code(1, 1) = "薬剤情報等"

        Soqs30_code(0, 0) = "0"
        Soqs30_code(1, 0) = "表示しない"
        Soqs30_code(0, 1) = "1"
        Soqs30_code(1, 1) = "表示する"

        Soqs31_code(0, 0) = "0"
        Soqs31_code(1, 0) = "診療形態毎に異なるため、３．コード定義に関する補足を参照"
        Soqs31_code(0, 1) = "1"
        Soqs31_code(1, 1) = "医療機関による同意取り消し"
        Soqs31_code(0, 2) = "2"
        Soqs31_code(1, 2) = "患者による同意取り消し"
        Soqs31_code(0, 3) = "3"
        Soqs31_code(1, 3) = "用途変更による同意取り消し"

        Soqs32_code(0, 0) = "0"
        Soqs32_code(1, 0) = "一致"
        Soqs32_code(0, 1) = "1"
        Soqs32_code(1, 1) = "不一致"

        Soqs33_code(0, 0) = "2"
        Soqs33_code(1, 0) = "訪問診療等"
        Soqs33_code(0, 1) = "3"
        Soqs33_code(1, 1) = "オンライン診療等"

        Soqs34_code(0, 0) = "1"
        Soqs34_code(1, 0) = "PDF形式"
        Soqs34_code(0, 1) = "2"
        Soqs34_code(1, 1) = "PNG形式"

        Soqs35_code(0, 0) = "0"
        Soqs35_code(1, 0) = "変更しない"
        Soqs35_code(0, 1) = "1"
        Soqs35_code(1, 1) = "変更する"

        Soqs36_code(0, 0) = "TSR"
        Soqs36_code(1, 0) = "特定疾病療養受療証情報"
        Soqs36_code(0, 1) = "TKK"
        Soqs36_code(1, 1) = "特定健診情報"
        Soqs36_code(0, 2) = "YZK"
        Soqs36_code(1, 2) = "薬剤情報"
        Soqs36_code(0, 3) = "SRJ"
        Soqs36_code(1, 3) = "診療情報"
        Soqs36_code(0, 4) = "SHJ"
        Soqs36_code(1, 4) = "手術情報"

        Soqs37_code(0, 0) = "0"
        Soqs37_code(1, 0) = "利用しない"
        Soqs37_code(0, 1) = "1"
        Soqs37_code(1, 1) = "利用する"

        Soqs38_code(0, 0) = "0"
        Soqs38_code(1, 0) = "利用しない"
        Soqs38_code(0, 1) = "1"
        Soqs38_code(1, 1) = "電子処方箋のみ"
        Soqs38_code(0, 2) = "2"
        Soqs38_code(1, 2) = "電子処方箋+紙の処方箋併用"
        Soqs38_code(0, 3) = "3"
        Soqs38_code(1, 3) = "紙の処方箋のみ"

        Soqs39_code(0, 0) = "1"
        Soqs39_code(1, 0) = "資格確認時以外で確認する"
        Soqs39_code(0, 1) = "2"
        Soqs39_code(1, 1) = "資格確認時に確認する"


    End Sub


    ''' <summary>
    ''' Fills the eight Seps tables used by ConvBusinessCodeEPS. As with ReadOqsCode, lookups made
    ''' before it runs find no label.
    ''' </summary>
    Public Sub ReadEpsCode()


        Seps1_code(0, 0) = "1"
        Seps1_code(1, 0) = "同一処方箋発行医療機関のデータをチェック対象にしない"
        Seps1_code(0, 1) = "2"
        Seps1_code(1, 1) = "同一処方箋発行医療機関のデータをチェック対象にする"

        Seps2_code(0, 0) = "0"
        Seps2_code(1, 0) = "成功"
        Seps2_code(0, 1) = "1"
        Seps2_code(1, 1) = "警告付き成功"
        Seps2_code(0, 2) = "2"
        Seps2_code(1, 2) = "警告"
        Seps2_code(0, 3) = "3"
        Seps2_code(1, 3) = "失敗"
        Seps2_code(0, 4) = "4"
        Seps2_code(1, 4) = "未検証"

        Seps3_code(0, 0) = "1"
        Seps3_code(1, 0) = "次の診療までに医師に伝達したい事項無し"
        Seps3_code(0, 1) = "2"
        Seps3_code(1, 1) = "次の診療までに医師に伝達したい事項有り"


        ' Only codes 0 and 3 exist in this table, so any other status converts to an empty string.
        Seps4_code(0, 0) = "0"
        Seps4_code(1, 0) = "成功"
        Seps4_code(0, 1) = "3"
        Seps4_code(1, 1) = "失敗"

        Seps5_code(0, 0) = "0"
        Seps5_code(1, 0) = "有効期限内"
        Seps5_code(0, 1) = "1"
        Seps5_code(1, 1) = "有効期限切れ、有効期間後"
        Seps5_code(0, 2) = "2"
        Seps5_code(1, 2) = "有効期間前"

        Seps6_code(0, 0) = "1"
        Seps6_code(1, 0) = "調剤結果（有効）"
        Seps6_code(0, 1) = "2"
        Seps6_code(1, 1) = "調剤結果（無効）"
        Seps6_code(0, 2) = "3"
        Seps6_code(1, 2) = "処方箋回収"
        Seps6_code(0, 3) = "4"
        Seps6_code(1, 3) = "調剤中"

        Seps7_code(0, 0) = "0"
        Seps7_code(1, 0) = "口頭等による同意なし"
        Seps7_code(0, 1) = "1"
        Seps7_code(1, 1) = "口頭等による同意あり"

        Seps8_code(0, 0) = "0"
        Seps8_code(1, 0) = "リフィル未対応の医療機関・薬局"
        Seps8_code(0, 1) = "1"
        Seps8_code(1, 1) = "リフィル対応済みの医療機関・薬局"

    End Sub


    ''' <summary>
    ''' Starts one watch on Sfolder for *.xml files created or deleted directly in it. A second call
    ''' while a watch exists returns at once, so Sfolder is ignored until FileCheckStopOQS has run.
    ''' </summary>
    Public Sub FileCheckStartOQS(ByVal Sfolder As String)

        If oqsFSW IsNot Nothing Then
            Exit Sub
        End If

        oqsFSW = New System.IO.FileSystemWatcher
        oqsFSW.Path = Sfolder
        ' Watching only file names raises Created and Deleted events; writes to a file's content
        ' are not reported.
        oqsFSW.NotifyFilter = System.IO.NotifyFilters.FileName
        oqsFSW.IncludeSubdirectories = False
        oqsFSW.Filter = "*.xml"
        AddHandler oqsFSW.Created, New System.IO.FileSystemEventHandler(AddressOf oqsFSW_Changed)
        ' Deleted goes to the same handler, where its case does nothing.
        AddHandler oqsFSW.Deleted, New System.IO.FileSystemEventHandler(AddressOf oqsFSW_Changed)
        oqsFSW.EnableRaisingEvents = True
    End Sub


    ''' <summary>
    ''' Stops and disposes the watch and clears oqsFSW so that FileCheckStartOQS can start a new
    ''' one. It expects a watch to exist when called.
    ''' </summary>
    Public Sub FileCheckStopOQS()
        oqsFSW.EnableRaisingEvents = False
        oqsFSW.Dispose()
        oqsFSW = Nothing
    End Sub

    ''' <summary>
    ''' On a created file, ignores e's path and looks for the single response file expected for
    ''' Ssiquc01OutFilename. If that file is absent or ReadResOQS rejects it, the handler returns
    ''' and the watch stays on for the next event. After a successful read it copies the file to the
    ''' OQSbackup folder, deletes it and stops the watch; the caught exceptions also end with the
    ''' watch stopped, unless the retry returns early.
    ''' </summary>
    Public Sub oqsFSW_Changed(ByVal source As Object, ByVal e As System.IO.FileSystemEventArgs)
        '戻り受け取りテスト用  保険証情報照会
        Dim Sin_filename As String = ""

        ' Lets pending UI messages run before the work starts; the same call appears before each
        ' read attempt.
        System.Windows.Forms.Application.DoEvents()
        Select Case e.ChangeType
            Case IO.WatcherChangeTypes.Changed

            Case IO.WatcherChangeTypes.Created
                ' Example: with Ssiquc01OutFilename = Sout_folderOQS & "OQSsiquc01req_0001.xml",
                ' the expected file is Sin_folderOQS & "OQSsiquc01res_0001.xml".
                Sin_filename = IniB.Sin_folderOQS + Ssiquc01OutFilename.Replace(IniB.Sout_folderOQS, "").Replace("OQSsiquc01req", "OQSsiquc01res")
                Try
                    System.Windows.Forms.Application.DoEvents()

                    If My.Computer.FileSystem.FileExists(Sin_filename) Then
                    Else
                        Exit Sub
                    End If
                    ' ReadResOQS catches no error from reading the response file itself, so a read
                    ' failure surfaces in the handlers below instead of as a False result.
                    If ReadResOQS(Sin_filename) Then
                    Else
                        Exit Sub
                    End If
                    ' The backup name is SinfoDir\OQSbackup\ plus the current yyyyMM plus the part
                    ' of the path after Sin_folderOQS, and an existing backup with that name is
                    ' overwritten. The copy comes before the delete, so the file is removed only
                    ' once it has been saved.
                    My.Computer.FileSystem.CopyFile(Sin_filename, mainB.SinfoDir & "\OQSbackup\" & Format(Now(), "yyyyMM") & RightStr(Sin_filename, IniB.Sin_folderOQS), True)
                    My.Computer.FileSystem.DeleteFile(Sin_filename)
                Catch ex As System.IO.FileNotFoundException
                    ' FileNotFoundException is caught ahead of IOException, its base class, so a
                    ' missing file is reported rather than retried.
                    MsgBox(ex.Message)
                Catch ex As System.IO.IOException
                    ' The writer may still hold the file when the event fires, so the same steps
                    ' are tried once more; a second failure is shown as the last Catch does.
                    System.Windows.Forms.Application.DoEvents()
                    Try
                        If My.Computer.FileSystem.FileExists(Sin_filename) Then
                        Else
                            Exit Sub
                        End If
                        If ReadResOQS(Sin_filename) Then
                        Else
                            Exit Sub
                        End If
                        My.Computer.FileSystem.CopyFile(Sin_filename, mainB.SinfoDir & "\OQSbackup\" & Format(Now(), "yyyyMM") & RightStr(Sin_filename, IniB.Sin_folderOQS), True)
                        My.Computer.FileSystem.DeleteFile(Sin_filename)
                    Catch ex2 As Exception
                        MsgBox(ex2.Message)
                    End Try
                Catch ex As System.UnauthorizedAccessException
                    '対象ファイルをアクセス中
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                ' Reached after a successful read and after each handler above, so one handled
                ' response ends the watch.
                FileCheckStopOQS()

            Case IO.WatcherChangeTypes.Renamed

            Case IO.WatcherChangeTypes.Deleted

        End Select
    End Sub


    ''' <summary>
    ''' Loads a master file into SxlmMaster, one row per line whose first comma field is numeric, so
    ''' header lines are skipped. Each kept line gives 18 fields, and column 18 gets the count of
    ''' columns 1 to 7 whose value is above zero, which the module uses as the row's depth. It
    ''' returns False after showing the message on any exception. A file with no numeric-led line
    ''' leaves SxlmMaster as Nothing.
    ''' </summary>
    Public Function ReadXmlMasterXml(ByVal Sxlm_name As String) As Boolean
        Dim Sline As String = ""
        Dim SlineArray() As String
        Dim Scolumn As String = ""
        Dim Sdata As String = ""
        Dim Icou As Integer = 0
        Dim Ilin As Integer = 0

        ReadXmlMasterXml = False
        ' Erase sets SxlmMaster to Nothing, so no row from an earlier master remains. A read that
        ' fails partway still keeps the rows loaded before the failure.
        Erase SxlmMaster
        Try


            Dim utf8Enc As System.Text.Encoding 'Encodeオブジェクトの作成
            ' UTF8Encoding(False) only controls writing a byte order mark; ReadAllLines still
            ' detects one when reading.
            utf8Enc = New System.Text.UTF8Encoding(False)

            SlineArray = System.IO.File.ReadAllLines(Sxlm_name, utf8Enc)
            For Each Sline In SlineArray
                Scolumn = Sline
                If IsNumeric(LeftStr(Scolumn, ",")) Then
                    ' ReDim Preserve can only grow the last dimension, which is why rows are the
                    ' second index here and throughout the module.
                    ReDim Preserve SxlmMaster(18, Ilin)
                    Dim Ihitnum As Integer = 0
                    Icou = 0
                    Do
                        Sdata = LeftStr(Scolumn, ",")
                        Scolumn = RightStr(Scolumn, ",")
                        SxlmMaster(Icou, Ilin) = Sdata
                        ' Example: for the line "3,1,2,0,0,0,0,0,...", fields 1 to 7 are 1, 2, 0,
                        ' 0, 0, 0, 0, so two are above zero and column 18 becomes "2".
                        If Icou > 0 And Icou < 8 Then
                            If Val(Sdata) > 0 Then
                                Ihitnum += 1
                            End If
                        End If
                        Icou += 1
                    Loop Until Icou > 17
                    SxlmMaster(18, Ilin) = Format(Ihitnum)
                    ' Keeps the UI responding while a long file loads.
                    System.Windows.Forms.Application.DoEvents()
                    Ilin += 1
                End If
            Next
            ReadXmlMasterXml = True
        Catch ex As Exception
            ReadXmlMasterXml = False
            MsgBox(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Wraps Sdata, which must already be element text, in an XML declaration and the XmlMsg root.
    ''' The declaration names UTF-8, so the text has to be written out in that encoding. On an
    ''' exception it shows the message and returns an empty string.
    ''' </summary>
    Public Function MakeMainXml(ByVal Sdata As String) As String
        Dim Ret As String = ""
        Dim Sxml As String = ""

        MakeMainXml = ""
        Try
            Ret = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "no" & Chr(34) & "?>" & vbCrLf
            Ret += "<XmlMsg>" & vbCrLf
            Ret += Sdata
            Ret += "</XmlMsg>"
            Sxml = Ret
            MakeMainXml = Sxml
        Catch ex As Exception
            MakeMainXml = ""
            MsgBox(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Builds element text for master rows Istart to Iende from the values in SxlmData, nesting by
    ''' the results of XML_Level. For each row, 1 opens a depth, 0 adds the row's element at the
    ''' current depth, and a negative value adds the element and then closes that many depths,
    ''' wrapping each closed depth's text in the tag of the row that opened it. Rows with empty
    ''' values produce no element, and a group with empty content is not written. The result is the
    ''' text at the depth reached at the end, which is depth 0 when Iende is the last row.
    ''' </summary>
    Public Function MakeXml(ByVal Istart As Integer, ByVal Iende As Integer) As String
        Dim Ihit As Integer = 0
        Dim Ino As Integer
        Dim Ilev As Integer
        Dim Stext As String = ""
        Dim Ssaki As String

        MakeXml = ""
        For Ilev = 0 To 1
            For Ino = 0 To 7
                IlevelNo(Ilev, Ino) = 0
            Next
        Next
        For Ino = 0 To 7
            SlevelText(Ino) = ""
        Next

        Try

            For Ino = Istart To Iende
                Ihit = XML_Level(IlevelNo, Ino)
                If Ihit = 1 Then '新しいタグ

                    ' The opening row's own value is not written; its tag is used only when this
                    ' depth closes.
                    Ilevel += 1

                ElseIf Ihit = 0 Then 'タグ同レベル
                    ' The Len check keeps an unset field from leaving an empty element behind.
                    If Len(SxlmData(Ino, 0)) > 0 Then
                        SlevelText(Ilevel) += XML_Change(SxlmMaster(9, Ino), SxlmData(Ino, 0), Ilevel, 1)
                    End If

                ElseIf Ihit < 0 Then

                    If Len(SxlmData(Ino, 0)) > 0 Then
                        SlevelText(Ilevel) += XML_Change(SxlmMaster(9, Ino), SxlmData(Ino, 0), Ilevel, 1)
                    End If
                    Ssaki = SlevelText(Ilevel)
                    ' Runs once per level to close: Ihit -2 gives Ilev 0 and -1, so two passes.
                    ' Each wrapped group but the last joins the text of the level above it, which
                    ' the next pass wraps in turn.
                    For Ilev = 0 To Ihit + 1 Step -1
                        If Len(SlevelText(Ilevel)) > 0 Then
                            ' IlevelNo(1, Ilevel - 1) is the row that opened the depth being
                            ' closed, because XML_Level records the opener at the depth it was on
                            ' before MakeXml raised Ilevel. Example: a group opened at depth 0 has
                            ' its children at depth 1, so closing depth 1 uses the tag of
                            ' IlevelNo(1, 0).
                            Ssaki = XML_Change(SxlmMaster(9, IlevelNo(1, Ilevel - 1)), SlevelText(Ilevel), Ilevel - 1, 1)
                            SlevelText(Ilevel) = ""
                        End If
                        Ilevel -= 1
                        If Ilev > Ihit + 1 Then SlevelText(Ilevel) += Ssaki
                    Next
                    ' After the last pass, the wrapped group joins the depth that is now current,
                    ' where later siblings will be appended after it.
                    SlevelText(Ilevel) += Ssaki

                End If

            Next

            ' Trace with Ilevel 2 at the last row: XML_Level returns -2, the row's element joins
            ' depth 2, depth 2 is wrapped into depth 1, depth 1 is wrapped into depth 0, and
            ' SlevelText(0) is returned.
            MakeXml = SlevelText(Ilevel)
        Catch ex As Exception
            MakeXml = ""
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Decides for row Ino, at the module depth Ilevel, whether the row opens a group (1), stays at
    ''' the same depth (0), or is followed by a shallower row (minus the number of depths to close).
    ''' It decides by comparing level columns Ilevel + 1 and Ilevel + 2 of this row and the next.
    ''' Ilev is IlevelNo, which it updates. On the last row it returns -Ilevel, so every open depth
    ''' closes.
    ''' </summary>
    Public Function XML_Level(ByRef Ilev(,) As Integer, ByVal Ino As Integer) As Integer
        'コード番号を返す
        '0　同じタグ
        '1   新しいタグ
        Dim Iret As Integer = 0
        Dim Ihit As Integer
        Dim Ilev2 As Integer

        ' Each branch below reads row Ino + 1, so the last row is handled separately.
        If SxlmMaster.GetUpperBound(1) > Ino Then
            ' A row opens a group when nothing is open at the next depth, it has no level at the
            ' next column, and the next row has one. Example at depth 0: row 0 has columns 1 and 2
            ' equal to 1 and 0, and row 1 has 1 and 1, so the result is 1, recording level 1 and
            ' row 0 at depth 0.
            If (Ilev(0, Ilevel) < 1 Or Ilev(0, Ilevel) <= Val(SxlmMaster(Ilevel + 1, Ino + 1))) AndAlso Ilev(0, Ilevel + 1) < 1 _
                AndAlso Val(SxlmMaster(Ilevel + 2, Ino)) < 1 AndAlso Val(SxlmMaster(Ilevel + 2, Ino + 1)) > 0 Then
                Ilev(0, Ilevel) = Val(SxlmMaster(Ilevel + 1, Ino))
                Ilev(1, Ilevel) = Ino
                Iret = 1
            ElseIf Val(SxlmMaster(Ilevel + 1, Ino + 1)) < 1 Then
                'タグを戻す
                Ihit = 0
                ' Counts each open depth, from the current one down to 0, where the next row has
                ' no level, and clears it; depths where the next row still has a level stay open.
                ' Example: depths 1 and 0 are open at level 1, and the next row has columns 1 and
                ' 2 equal to 2 and 0, so depth 1 closes, depth 0 stays open, and the result is -1.
                For Ilev2 = Ilevel To 0 Step -1
                    If Ilev(0, Ilev2) > 0 Then
                        If Val(SxlmMaster(Ilev2 + 1, Ino + 1)) < 1 Then
                            Ihit -= 1
                            Ilev(0, Ilev2) = 0
                        End If
                    End If
                Next
                Iret = Ihit
            Else
                ' At the same depth, the row's level is recorded so that the group test on the
                ' following row can compare it with the next row's level.
                Ilev(0, Ilevel) = Val(SxlmMaster(Ilevel + 1, Ino))
                Iret = 0
            End If
        Else
            Iret = -Ilevel
        End If
        XML_Level = Iret
    End Function
    ''' <summary>
    ''' Builds one element around Sdata in the layout chosen by Iflug. Itab produces Itab + 1 tab
    ''' characters, because the loop runs from 0 to Itab inclusive. A flag outside 1 to 6 returns an
    ''' empty string. Every call in this module passes flag 1, which adds no line breaks or tabs.
    ''' </summary>
    Public Function XML_Change(ByVal Stag As String, ByVal Sdata As String, ByVal Itab As Integer, ByVal Iflug As Integer) As String
        Dim Ilev As Integer = 0
        Dim Stab As String = ""
        Dim StagText As String = ""

        For Ilev = 0 To Itab
            Stab += vbTab
        Next

        Select Case Iflug
            Case 1 '<item>a,a</item>
                StagText = "<" & Stag & ">" & Sdata & "</" & Stag & ">"
            Case 2 '<item>a,a</item>\r\n
                StagText = "<" & Stag & ">" & Sdata & "</" & Stag & ">" & vbCrLf
            Case 3 '<item>\r\naaaa,b\r\n</item>\r\n
                StagText = "<" & Stag & ">" & vbCrLf & Sdata & vbCrLf & "</" & Stag & ">" & vbCrLf
            Case 4 'aaa	<item>a,a</item>
                StagText = Stab & "<" & Stag & ">" & Sdata & "</" & Stag & ">" & vbCrLf
            Case 5 'aaa	<item>\r\naaaa,b\r\naaa</item>\r\n
                StagText = Stab & "<" & Stag & ">" & vbCrLf & Sdata & Stab & "</" & Stag & ">" & vbCrLf
            Case 6 'aaa	<item>\r\naaaa,b\r\naaa</item>\r\n
                StagText = Stab & "<" & Stag & ">" & vbCrLf & Sdata & vbCrLf & Stab & "</" & Stag & ">" & vbCrLf
        End Select

        XML_Change = StagText
    End Function
    ''' <summary>
    ''' Counts, for each master row, how often its opening tag from column 9 appears in SxmlMizi,
    ''' storing the count at the same index in ItagCount. It needs SxlmMaster loaded; otherwise
    ''' GetUpperBound throws, and it shows the message and returns False.
    ''' </summary>
    Public Function ReadTagCount(ByRef SxmlMizi As String) As Boolean
        Dim Ino As Integer
        ReadTagCount = False
        Erase ItagCount
        Try
            ReDim ItagCount(SxlmMaster.GetUpperBound(1))
            For Ino = 0 To SxlmMaster.GetUpperBound(1)
                ItagCount(Ino) = StrPartCount(SxmlMizi, "<" & SxlmMaster(9, Ino) & ">")
            Next

            ReadTagCount = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Parses a response into SlevelData, one column per record, using the master tag names at
    ''' column 9 + Izure. Each pass from L0 scans the master rows, takes the first occurrence of
    ''' each group tag from the text of the current parent depth, reads its items through XML_yomi,
    ''' and cuts the element out of the parent text, so the next pass finds the next occurrence of a
    ''' repeated group. Passes continue while some depth from 1 to 7 still holds child elements and
    ''' the record index is at most 5000. The local Ilevel is the record number and hides the module
    ''' field.
    ''' </summary>
    Public Function ReadXml(ByRef SxmlMizi As String, ByVal Izure As Integer) As Boolean
        Dim SyomiLine As String = ""
        Dim SyomiOut As String = ""

        Dim IlastSakiFlug As Boolean = False
        Dim Ilevel As Integer = 0
        Dim ItagNum As Integer = 0

        Dim Ino As Integer
        Dim Inum As Integer

        Dim Ilev As Integer

        Dim IlevelMax As Integer = 0
        Dim IlevelFuruiZenMax As Integer
        Dim Jagain As Boolean = False
        Dim Istrlevel() As Boolean
        ReDim Istrlevel(7)
        Dim Syomi As String = ""

        ReadXml = False
        ' DIoqs_kou_val is cleared only together with SlevelData, then rebuilt below from the
        ' master just loaded.
        If SlevelData IsNot Nothing Then
            Erase SlevelData
            DIoqs_kou_val.Clear()
        End If
        Try

            For Ilev = 0 To 1
                For Inum = 0 To 8
                    SlevelYomiText(Ilev, Inum) = ""
                Next
            Next

            For Ino = 0 To SxlmMaster.GetUpperBound(1)
                ' Assigning by key keeps the last row when two rows share a display name.
                DIoqs_kou_val(SxlmMaster(8, Ino)) = Ino
            Next

            ' Depths 0 and 1 both start as the content of XmlMsg. Parsing consumes depth 1 and
            ' leaves depth 0 whole, which is why the checks below count depths from 1 upward.
            SlevelYomiText(0, ItagNum) = "XmlMsg"
            SlevelYomiText(1, ItagNum) = "XmlMsg"
            SlevelYomiText(2, ItagNum) = XML_Return(SxmlMizi, SlevelYomiText(1, ItagNum), SyomiLine, SyomiOut)
            ItagNum = 1
            SlevelYomiText(0, ItagNum) = "XmlMsg"
            SlevelYomiText(1, ItagNum) = "XmlMsg"
            SlevelYomiText(2, ItagNum) = XML_Return(SxmlMizi, SlevelYomiText(1, ItagNum), SyomiLine, SyomiOut)
L0:
            'header 部分
            ReDim Preserve SlevelData(SxlmMaster.GetUpperBound(1), Ilevel)
            ' The new record column starts with every cell empty, so items absent from this record
            ' read as empty strings.
            For Inum = 0 To SxlmMaster.GetUpperBound(1)
                SlevelData(Inum, Ilevel) = ""
            Next
            For Ino = 0 To SxlmMaster.GetUpperBound(1)
                ' A group row's depth is its column 18 value plus one; for example, a group with
                ' one nonzero level column reads into depth 2.
                If SxlmMaster(13 + Izure, Ino) = "-" And SxlmMaster(14 + Izure, Ino) = "-" And SxlmMaster(15 + Izure, Ino) = "-" Then
                    If InStr(SlevelYomiText(2, ItagNum), SxlmMaster(9 + Izure, Ino)) > 0 Then
                        IlevelMax = CInt(SxlmMaster(18, Ino)) + 1
                        Syomi = SxlmMaster(9 + Izure, Ino)
                        SlevelYomiText(0, IlevelMax) = Format(Ino)
                        SlevelYomiText(1, IlevelMax) = SxlmMaster(9 + Izure, Ino)
                        SlevelYomiText(2, IlevelMax) = XML_Return(SlevelYomiText(2, ItagNum), Syomi, SyomiLine, SyomiOut)
                        ' XML_yomi runs only when the group's text contains a closing tag, that
                        ' is, when it holds child elements. XML_yomi returns the last row it read,
                        ' so the For loop resumes after that row.
                        If InStr(SlevelYomiText(2, IlevelMax), "</") > 0 Then
                            Ino = XML_yomi(IlevelMax, Ilevel, Ino + 1, SxlmMaster.GetUpperBound(1), Izure)
                        End If
                        ' SyomiLine and SyomiOut still hold the text around the extracted group
                        ' from XML_Return above, because XML_yomi uses its own variables; joining
                        ' them removes that occurrence from the parent.
                        SlevelYomiText(2, ItagNum) = SyomiLine & SyomiOut
                    End If
                End If

                IlevelFuruiZenMax = 0
                For Ilev = 0 To 7
                    If InStr(SlevelYomiText(2, Ilev), "</") > 0 Then
                        Istrlevel(Ilev) = True
                        If Ilev > 0 Then
                            IlevelFuruiZenMax += 1
                        End If
                    Else
                        Istrlevel(Ilev) = False
                    End If
                Next
                ' A pass ends early when all of these hold: exactly one depth above 0 still has
                ' elements, that depth is the current parent, the next depth's group row has been
                ' passed, and the parent still contains that group's tag. Together they mean
                ' another occurrence of the same group is waiting for a new record.
                If IlevelFuruiZenMax = 1 And Istrlevel(ItagNum) And Val(SlevelYomiText(0, ItagNum + 1)) <= Ino _
                    And InStr(SlevelYomiText(2, ItagNum), SlevelYomiText(1, ItagNum + 1)) > 0 Then
                    Jagain = False
                Else
                    Jagain = True
                End If
                If Jagain = False Then
                    Exit For
                End If
            Next
            Ilevel += 1

            IlastSakiFlug = False
            ' The deepest depth that still holds elements becomes the parent for the next pass.
            For Ilev = 1 To 7
                If InStr(SlevelYomiText(2, Ilev), "</") > 0 Then
                    IlastSakiFlug = True
                    ItagNum = Ilev
                End If
            Next
            ' The 5000 limit bounds the GoTo loop if the text never runs out of elements.
            If IlastSakiFlug AndAlso Ilevel <= 5000 Then
                GoTo L0
            End If

            ReadXml = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads the items of a group opened at depth Icla into record Iid, over master rows Istart to
    ''' Iend. An item row whose tag occurs in the current depth's text, and whose column 18 equals
    ''' that depth, stores its value in SlevelData and is cut from the text; a nested group row
    ''' moves reading one depth down. When the current depth has no elements left, reading climbs
    ''' back toward Icla. Once no depth from Icla to the current one has elements, the function
    ''' returns the row where it stopped. Any exception ends the walk silently, returning the value
    ''' last set.
    ''' </summary>
    Private Function XML_yomi(ByVal Icla As Integer, ByVal Iid As Integer, ByVal Istart As Integer, ByVal Iend As Integer, ByVal Izure As Integer) As Integer


        Dim Ino As Integer = 0
        Dim Ilev As Integer = 0

        Dim row As Integer = 0
        Dim Sno As String = ""
        Dim Zikai As Boolean = False
        Dim SyomiLineZen As String = ""
        Dim SyomiOutZen As String = ""
        Dim SyomiLineMae As String = ""
        Dim SyomiOutMae As String = ""


        Try
            row = Icla
            Sno = SxlmMaster(9 + Izure, Istart - 1)
            ' Iend is returned when the rows run out before the group is exhausted.
            XML_yomi = Iend
            For Ino = Istart To Iend
                If SxlmMaster(13 + Izure, Ino) <> "-" And SxlmMaster(15 + Izure, Ino) <> "-" Then
                    ' Requiring column 18 to equal the depth keeps an item that has the same tag
                    ' name but belongs to a group at another depth from being read here.
                    If InStr(SlevelYomiText(2, row), SxlmMaster(9 + Izure, Ino)) > 0 And Val(SxlmMaster(18, Ino)) = row Then

                        SlevelData(Ino, Iid) = XML_Return(SlevelYomiText(2, row), SxlmMaster(9 + Izure, Ino), SyomiLineZen, SyomiOutZen)

                        SlevelYomiText(2, row) = SyomiLineZen & SyomiOutZen
                    End If
                    ' Climbs one depth at a time while the text at the current depth holds no
                    ' closing tag, never going above Icla.
                    Do While InStr(SlevelYomiText(2, row), "</") < 1
                        If Icla < row Then
                            row -= 1
                            Sno = SlevelYomiText(1, row)
                        Else
                            Exit Do
                        End If
                    Loop

                ElseIf SxlmMaster(13 + Izure, Ino) = "-" And SxlmMaster(14 + Izure, Ino) = "-" And SxlmMaster(15 + Izure, Ino) = "-" Then
                    If InStr(SlevelYomiText(2, row), SxlmMaster(9 + Izure, Ino)) > 0 Then
                        ' A nested group whose column 18 is n reads into depth n + 1 and takes its
                        ' text out of depth n, its parent.
                        row = CInt(SxlmMaster(18, Ino)) + 1

                        Sno = SxlmMaster(9 + Izure, Ino)
                        SlevelYomiText(0, row) = Format(Ino)
                        SlevelYomiText(1, row) = SxlmMaster(9 + Izure, Ino)
                        SlevelYomiText(2, row) = XML_Return(SlevelYomiText(2, CInt(SxlmMaster(18, Ino))), Sno, SyomiLineMae, SyomiOutMae)
                        SlevelYomiText(2, CInt(SxlmMaster(18, Ino))) = SyomiLineMae & SyomiOutMae
                    End If
                End If

                Zikai = False
                ' The group is done once none of the depths opened since Icla still holds an
                ' element.
                For Ilev = Icla To row
                    If InStr(SlevelYomiText(2, Ilev), "</") > 0 Then
                        Zikai = True
                    End If
                Next
                If Zikai = False Then
                    XML_yomi = Ino
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Splits Sdata around the first pair of Stag tags. It returns the text between &lt;Stag&gt;
    ''' and &lt;/Stag&gt;, sets Sleft to the text before the opening tag and Sright to the text
    ''' after the closing tag, so Sleft &amp; Sright is Sdata with that element removed. The opening
    ''' tag is matched literally, so a tag carrying attributes is not found.
    ''' </summary>
    Public Function XML_Return(ByVal Sdata As String, ByVal Stag As String, ByRef Sleft As String, ByRef Sright As String) As String
        Dim Ilevel As Integer = 0
        Dim SxmlKaigyou As String
        Dim StagMae As String = ""
        Dim SxmlText As String = ""

        Sleft = LeftStr(Sdata, "<" & Stag & ">")
        SxmlKaigyou = RightStr(Sdata, "<" & Stag & ">")
        SxmlText = LeftStr(SxmlKaigyou, "</" & Stag & ">")
        Sright = RightStr(SxmlKaigyou, "</" & Stag & ">")

        Return SxmlText
    End Function
    ''' <summary>
    ''' Picks the Soqs table for the field title Stitle and converts through ConvCodeOQS: Bflug True
    ''' maps a code to its label, and False maps a label to its code. A title that is not listed
    ''' returns Smozi unchanged, while a listed title with no matching entry returns an empty
    ''' string. Example: ("性別", "2", True) gives "女", and ("性別", "女", False) gives "2".
    ''' </summary>
    Public Function ConvBusinessCodeOQS(ByVal Stitle As String, ByVal Smozi As String, ByVal Bflug As Boolean) As String
        Dim Sid As String = ""
        Select Case Stitle
            Case "限度額適用認定証提供同意フラグ"
                Sid = ConvCodeOQS(Smozi, Soqs1_code, Bflug)

            Case "照会区分"
                Sid = ConvCodeOQS(Smozi, Soqs2_code, Bflug)

            Case "処理結果区分"
                Sid = ConvCodeOQS(Smozi, Soqs3_code, Bflug)

            Case "処理結果状況"
                Sid = ConvCodeOQS(Smozi, Soqs4_code, Bflug)

            Case "文字コード識別"
                Sid = ConvCodeOQS(Smozi, Soqs5_code, Bflug)

            Case "資格有効性"

                Sid = ConvCodeOQS(Smozi, Soqs6_code, Bflug)

            Case "性別"

                Sid = ConvCodeOQS(Smozi, Soqs7_code, Bflug)

            Case "資格喪失事由"

                Sid = ConvCodeOQS(Smozi, Soqs8_code, Bflug)

            Case "本人・家族区分"

                Sid = ConvCodeOQS(Smozi, Soqs9_code, Bflug)

            Case "被保険者証区分"

                Sid = ConvCodeOQS(Smozi, Soqs10_code, Bflug)

            Case "限度額適用認定証区分"

                Sid = ConvCodeOQS(Smozi, Soqs11_code, Bflug)

            Case "限度額適用認定証適用区分"

                Sid = ConvCodeOQS(Smozi, Soqs12_code, Bflug)

            Case "特定疾病療養受療証認定疾病区分"

                Sid = ConvCodeOQS(Smozi, Soqs13_code, Bflug)

            Case "限度額適用認定証情報変更有無"

                Sid = ConvCodeOQS(Smozi, Soqs14_code, Bflug)

            Case "未就学区分"

                Sid = ConvCodeOQS(Smozi, Soqs15_code, Bflug)

            Case "同意フラグ有無"

                Sid = ConvCodeOQS(Smozi, Soqs16_code, Bflug)

            Case "処方箋発行形態"

                Sid = ConvCodeOQS(Smozi, Soqs17_code, Bflug)

            Case "医療券・調剤券別"

                Sid = ConvCodeOQS(Smozi, Soqs18_code, Bflug)

            Case "診療別"

                Sid = ConvCodeOQS(Smozi, Soqs19_code, Bflug)

            Case "単独・併用別"

                Sid = ConvCodeOQS(Smozi, Soqs20_code, Bflug)

            Case "社会保険状況"

                Sid = ConvCodeOQS(Smozi, Soqs21_code, Bflug)

            Case "社会保険状況の整合性フラグ"

                Sid = ConvCodeOQS(Smozi, Soqs22_code, Bflug)

            Case "感染症の予防及び感染症の患者に対する医療に関する法律第37条の2の該当状況"

                Sid = ConvCodeOQS(Smozi, Soqs23_code, Bflug)

            Case "後期高齢者医療の該当状況"

                Sid = ConvCodeOQS(Smozi, Soqs24_code, Bflug)

            Case "都道府県費の該当状況"

                Sid = ConvCodeOQS(Smozi, Soqs25_code, Bflug)

            Case "指定医療機関確認フラグ"

                Sid = ConvCodeOQS(Smozi, Soqs26_code, Bflug)

            Case "同一個人有無フラグ"

                Sid = ConvCodeOQS(Smozi, Soqs27_code, Bflug)

            Case "診療区分"

                Sid = ConvCodeOQS(Smozi, Soqs28_code, Bflug)

            Case "医療情報種別"

                Sid = ConvCodeOQS(Smozi, Soqs29_code, Bflug)

            Case "情報表示区分"

                Sid = ConvCodeOQS(Smozi, Soqs30_code, Bflug)

            Case "同意有効期限切れ理由"

                Sid = ConvCodeOQS(Smozi, Soqs31_code, Bflug)

            Case "資格情報変更確認フラグ"

                Sid = ConvCodeOQS(Smozi, Soqs32_code, Bflug)

            Case "URL取得区分1"

                Sid = ConvCodeOQS(Smozi, Soqs33_code, Bflug)

            Case "URL取得区分2"

                Sid = ConvCodeOQS(Smozi, Soqs34_code, Bflug)

            Case "URL取得区分3"

                Sid = ConvCodeOQS(Smozi, Soqs35_code, Bflug)

            Case "閲覧同意情報種別"

                Sid = ConvCodeOQS(Smozi, Soqs36_code, Bflug)

            Case "利用設定区分"

                Sid = ConvCodeOQS(Smozi, Soqs37_code, Bflug)

            Case "電子処方箋利用区分"

                Sid = ConvCodeOQS(Smozi, Soqs38_code, Bflug)

            Case "処方箋発行形態選択タイミング"

                Sid = ConvCodeOQS(Smozi, Soqs39_code, Bflug)

            Case Else
                Sid = Smozi
        End Select
        Return Sid
    End Function

    ''' <summary>
    ''' Same lookup as ConvBusinessCodeOQS over the Seps tables, passing unknown titles through
    ''' unchanged and returning an empty string for an unmatched value.
    ''' </summary>
    Public Function ConvBusinessCodeEPS(ByVal Stitle As String, ByVal Smozi As String, ByVal Bflug As Boolean) As String
        Dim Sid As String = ""
        Select Case Stitle
            Case "同一処方箋発行医療機関チェックフラグ"
                Sid = ConvCodeOQS(Smozi, Seps1_code, Bflug)

            Case "署名検証ステータス"
                Sid = ConvCodeOQS(Smozi, Seps2_code, Bflug)

            Case "伝達事項フラグ"
                Sid = ConvCodeOQS(Smozi, Seps3_code, Bflug)

            Case "署名生成結果ステータス"
                Sid = ConvCodeOQS(Smozi, Seps4_code, Bflug)

            Case "処方箋有効期限フラグ"
                Sid = ConvCodeOQS(Smozi, Seps5_code, Bflug)

            Case "調剤結果リスト種別"
                Sid = ConvCodeOQS(Smozi, Seps6_code, Bflug)

            Case "口頭同意区分"
                Sid = ConvCodeOQS(Smozi, Seps7_code, Bflug)

            Case "リフィル対応済みフラグ"
                Sid = ConvCodeOQS(Smozi, Seps8_code, Bflug)

            Case Else
                Sid = Smozi
        End Select
        Return Sid
    End Function
    ''' <summary>
    ''' Searches row 0 of Scode (Bflug True) or row 1 (False) in order and returns the other row of
    ''' the first exact match. If nothing matches, it returns an empty string.
    ''' </summary>
    Public Function ConvCodeOQS(ByVal Smozi As String, ByVal Scode(,) As String, ByVal Bflug As Boolean) As String
        Dim Ino As Integer

        ConvCodeOQS = ""
        If Bflug Then
            ' GetUpperBound(1) is the last pair index, so a single-pair table is searched once.
            For Ino = 0 To Scode.GetUpperBound(1)
                If Scode(0, Ino) = Smozi Then
                    ConvCodeOQS = Scode(1, Ino)
                    Exit For
                End If
            Next
        Else
            For Ino = 0 To Scode.GetUpperBound(1)
                If Scode(1, Ino) = Smozi Then
                    ConvCodeOQS = Scode(0, Ino)
                    Exit For
                End If
            Next

        End If
    End Function
    ''' <summary>
    ''' Returns a four-digit sequence number that restarts at 0001 each day, keeping "NNNN_yyyyMMdd"
    ''' in a Shift_JIS state file under SinfoDir\TaData\State. The file is rewritten on every call,
    ''' so each call uses up a number.
    ''' </summary>
    Public Function ContinueNoOQS(ByVal Sfile As String) As String
        Dim SyobiFile As String
        Dim stateFile As String = ""
        Dim Inohit As Integer = 0
        ContinueNoOQS = ""
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\TaData\State\" & Sfile) Then
            SyobiFile = My.Computer.FileSystem.ReadAllText(mainB.SinfoDir & "\TaData\State\" & Sfile, System.Text.Encoding.GetEncoding("shift_jis"))
            ' InStr looks for today's date anywhere in the text, and Val reads the leading digits,
            ' stopping at the underscore. Example: a file holding "0007_" followed by today's date
            ' gives 7, so this call returns "0008".
            If InStr(SyobiFile, Format(Now(), "yyyyMMdd")) > 0 Then
                Inohit = Val(SyobiFile)
                Inohit += 1
                ' Right keeps four characters, so a count of 10000 comes out as "0000", and the
                ' next call that day reads 0 and returns "0001".
                ContinueNoOQS = Right("000" & Format(Inohit), 4)
            Else
                ContinueNoOQS = "0001"
            End If
        Else
            ContinueNoOQS = "0001"
        End If
        stateFile = ContinueNoOQS & "_" & Format(Now(), "yyyyMMdd")
        ' Passing False to WriteAllText replaces the file's content instead of appending.
        My.Computer.FileSystem.WriteAllText(mainB.SinfoDir & "\TaData\State\" & Sfile, stateFile, False, System.Text.Encoding.GetEncoding("shift_jis"))
    End Function

    ''' <summary>
    ''' Builds a qualification query request from the OQSsiquc01req.dat master. Header values go
    ''' into master rows 0 to 3 and become XML in a first MakeXml pass, before the body values go
    ''' into rows 4 to 13. That first pass visits every row, so filling the body first would put the
    ''' body values into the header too. The second pass starts at row 4, so the header rows are not
    ''' repeated.
    ''' </summary>
    Public Function MakeSiquc01reqOQS(ByVal S_QualificationConfirmSearchInfo As String, ByVal S_InsurerNumber As String, ByVal S_InsuredCardSymbol As String, ByVal S_InsuredIdentificationNumber As String, ByVal S_InsuredBranchNumber As String, ByVal S_Birthdate As String, ByVal S_LimitApplicationCertificateRelatedConsFlg As String, ByVal S_ArbitraryIdentifier As String, ByVal S_PrescriptionIssueSelect As String) As String

        'S_QualificationConfirmSearchInfoの内容によっては、ｶｰﾄﾞ照会ができる
        Dim Sstr As String = ""
        Dim SpartText As String = ""
        Dim Smessageheader As String = ""
        Dim Sretmail As String = ""
        MakeSiquc01reqOQS = ""
        ' A missing master shows its path and returns an empty string, the same result as a failed
        ' read.
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Qualifications\OQSsiquc01req.dat") = False Then
            MsgBox(mainB.SinfoDir & "\Qualifications\OQSsiquc01req.datファイルが見つかりませんでした。")
        Else
            If ReadXmlMasterXml(mainB.SinfoDir & "\Qualifications\OQSsiquc01req.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Function
            End If


            'header 部分
            Erase SxlmData
            ' SxlmData needs one row per master row, because MakeXml reads SxlmData(Ino, 0) for
            ' every row it visits.
            ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
            Dim Ino As Integer
            For Ino = 0 To SxlmMaster.GetUpperBound(1)
                SxlmData(Ino, 0) = ""
            Next
            SxlmData(0, 0) = "" 'CNS
            SxlmData(1, 0) = Format(Now(), "yyyyMMdd") 'DateTime
            SxlmData(2, 0) = C_ken & "4" & NumChoice(C_code) 'DeviceCode
            SxlmData(3, 0) = "" 'PhysicianCode

            ' This pass has to end at the last row so that Ilevel is back at 0 when the body pass
            ' starts.
            Smessageheader = MakeXml(0, SxlmMaster.GetUpperBound(1))
            SxlmData(4, 0) = "" 'ExchangeInfo

            SxlmData(5, 0) = S_QualificationConfirmSearchInfo    '1：資格確認情報照会　2：被保険者証等情報照会
            SxlmData(6, 0) = FullStrLeft(S_InsurerNumber, " ", 8)    '保険者番号
            SxlmData(7, 0) = S_InsuredCardSymbol    '被保険者証記号
            SxlmData(8, 0) = S_InsuredIdentificationNumber    '被保険者証番号
            SxlmData(9, 0) = S_InsuredBranchNumber    '被保険者証枝番
            SxlmData(10, 0) = S_Birthdate    '生年月日
            SxlmData(11, 0) = S_LimitApplicationCertificateRelatedConsFlg    '限度額適用認定証関連情報の提供に同意する患者については‘1’
            SxlmData(12, 0) = S_ArbitraryIdentifier    '被保険者データ開始要求項目選択可変長を選択した時は 0101
            SxlmData(13, 0) = S_PrescriptionIssueSelect
            Sstr = MakeXml(4, SxlmMaster.GetUpperBound(1))
            ' When the walk from row 4 has not produced a <MessageBody> element itself, the body
            ' is wrapped in the tag named in column 9 of master row 4.
            If InStr(Sstr, "<MessageBody>") < 1 Then
                SpartText = XML_Change(SxlmMaster(9, 4), Sstr, 0, 1)
            Else
                SpartText = Sstr
            End If
            ' Header and body are joined in that order inside the XmlMsg root.
            MakeSiquc01reqOQS = MakeMainXml(Smessageheader & SpartText)
        End If

    End Function

    ''' <summary>
    ''' Builds the YZK request from its own master. Header values go into rows 0 to 6, with no date
    ''' row, followed by a header pass; body values go into rows 8 to 13, are read from row 8, and
    ''' are always wrapped in the tag of master row 7. These row numbers are fixed, so they must
    ''' match the line order of YZKsiquc01req.dat.
    ''' </summary>
    Public Function MakeSiquc01reqYZK(ByVal S_InsurerNumber As String, ByVal S_InsuredCardSymbol As String, ByVal S_InsuredIdentificationNumber As String, ByVal S_InsuredBranchNumber As String, ByVal S_ArbitraryIdentifier As String, ByVal D_startdate As String, ByVal D_enddate As String, ByVal D_lastdate As String, ByVal S_FileCategory As String, ByVal S_PrDiInfClassification As String, ByVal S_MedicalTreatmentFlag As String) As String

        Dim Sstr As String = ""
        Dim SpartText As String = ""
        Dim Smessageheader As String = ""
        Dim Sretmail As String = ""
        MakeSiquc01reqYZK = ""
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Qualifications\YZKsiquc01req.dat") = False Then
            MsgBox(mainB.SinfoDir & "\Qualifications\YZKsiquc01req.datファイルが見つかりませんでした。")
        Else
            If ReadXmlMasterXml(mainB.SinfoDir & "\Qualifications\YZKsiquc01req.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Function
            End If


            'header 部分
            Erase SxlmData
            ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
            Dim Ino As Integer
            For Ino = 0 To SxlmMaster.GetUpperBound(1)
                SxlmData(Ino, 0) = ""
            Next
            SxlmData(0, 0) = "" 'CNS

            SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) 'DeviceCode
            SxlmData(2, 0) = FullStrLeft(S_InsurerNumber, " ", 8)    '保険者番号
            SxlmData(3, 0) = S_InsuredCardSymbol    '被保険者証記号
            SxlmData(4, 0) = S_InsuredIdentificationNumber    '被保険者証番号
            SxlmData(5, 0) = S_InsuredBranchNumber    '被保険者証枝番
            SxlmData(6, 0) = S_ArbitraryIdentifier    '被保険者データ開始要求項目選択可変長を選択した時は 0101
            Smessageheader = MakeXml(0, SxlmMaster.GetUpperBound(1))
            ' Row 7 stays empty; the body pass starts past it, so its tag serves only as the
            ' wrapper.
            SxlmData(7, 0) = "" 'ExchangeInfo

            SxlmData(8, 0) = D_startdate    '施術期間開始日 
            SxlmData(9, 0) = D_enddate    '施術期間終了日 
            SxlmData(10, 0) = D_lastdate    '最終施術日 
            SxlmData(11, 0) = S_FileCategory    '対象情報区分 
            SxlmData(12, 0) = S_PrDiInfClassification    '事前診断情報区分 
            SxlmData(13, 0) = S_MedicalTreatmentFlag    '施療区分フラグ 

            ' The body pass also runs to the last row, leaving Ilevel at 0 for the next build.
            Sstr = MakeXml(8, SxlmMaster.GetUpperBound(1))
            SpartText = XML_Change(SxlmMaster(9, 7), Sstr, 0, 1)
            MakeSiquc01reqYZK = MakeMainXml(Smessageheader & SpartText)

        End If

    End Function
    ''' <summary>
    ''' Same steps as MakeSiquc01reqYZK over TKKsiquc01req.dat, with only two body values, in rows 8
    ''' and 9.
    ''' </summary>
    Public Function MakeSiquc01reqTKK(ByVal S_InsurerNumber As String, ByVal S_InsuredCardSymbol As String, ByVal S_InsuredIdentificationNumber As String, ByVal S_InsuredBranchNumber As String, ByVal S_ArbitraryIdentifier As String, ByVal S_FileCategory As String, ByVal S_MedicalTreatmentFlag As String) As String

        Dim Sstr As String = ""
        Dim SpartText As String = ""
        Dim Smessageheader As String = ""
        Dim Sretmail As String = ""
        MakeSiquc01reqTKK = ""
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Qualifications\TKKsiquc01req.dat") = False Then
            MsgBox(mainB.SinfoDir & "\Qualifications\TKKsiquc01req.datファイルが見つかりませんでした。")
        Else
            If ReadXmlMasterXml(mainB.SinfoDir & "\Qualifications\TKKsiquc01req.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Function
            End If


            'header 部分
            Erase SxlmData
            ReDim SxlmData(SxlmMaster.GetUpperBound(1), 0)
            Dim Ino As Integer
            For Ino = 0 To SxlmMaster.GetUpperBound(1)
                SxlmData(Ino, 0) = ""
            Next
            SxlmData(0, 0) = "" 'CNS

            SxlmData(1, 0) = C_ken & "4" & NumChoice(C_code) 'DeviceCode
            SxlmData(2, 0) = FullStrLeft(S_InsurerNumber, " ", 8)    '保険者番号
            SxlmData(3, 0) = S_InsuredCardSymbol    '被保険者証記号
            SxlmData(4, 0) = S_InsuredIdentificationNumber    '被保険者証番号
            SxlmData(5, 0) = S_InsuredBranchNumber    '被保険者証枝番
            SxlmData(6, 0) = S_ArbitraryIdentifier    '被保険者データ開始要求項目選択可変長を選択した時は 0101
            Smessageheader = MakeXml(0, SxlmMaster.GetUpperBound(1))
            SxlmData(7, 0) = "" 'ExchangeInfo

            SxlmData(8, 0) = S_FileCategory    'ファイル区分 
            SxlmData(9, 0) = S_MedicalTreatmentFlag    '施療区分フラグ 

            Sstr = MakeXml(8, SxlmMaster.GetUpperBound(1))
            SpartText = XML_Change(SxlmMaster(9, 7), Sstr, 0, 1)
            MakeSiquc01reqTKK = MakeMainXml(Smessageheader & SpartText)

        End If

    End Function

    ''' <summary>
    ''' Parses a file whose name contains OQSsiquc01res into SlevelData, using OQSsiquc01res.dat;
    ''' files with other names are left alone. Errors reading the file itself are not caught here.
    ''' </summary>
    Public Sub ReadSiquc01resOQS(ByVal SfileName As String)
        Dim utf8Enc As System.Text.Encoding 'Encodeオブジェクトの作成
        Dim SfileData As String

        ' Only this name marker is handled here; ReadResOQS covers the other response kinds.
        If InStr(SfileName, "OQSsiquc01res") > 0 Then
            utf8Enc = New System.Text.UTF8Encoding(False)
            SfileData = My.Computer.FileSystem.ReadAllText(SfileName, utf8Enc)

            If ReadXmlMasterXml(mainB.SinfoDir & "\Qualifications\OQSsiquc01res.dat") = False Then
                MsgBox("XMLマスターファイルの読み込みに失敗しました。")
                Exit Sub
            End If
            If ReadXml(SfileData, 0) = False Then
                MsgBox("XMLの復元に失敗しました。")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Parses a response file into SlevelData, choosing the master from the marker in the file
    ''' name. After showing a message, it returns False for an unknown name, a master that fails to
    ''' load, a non-empty ErrorMessage element, or a parse failure. Errors reading the response file
    ''' propagate to the caller, and oqsFSW_Changed retries on them.
    ''' </summary>
    Public Function ReadResOQS(ByVal SfileName As String) As Boolean
        Dim utf8Enc As System.Text.Encoding 'Encodeオブジェクトの作成
        Dim SfileData As String
        Dim SmasterFile As String = ""
        Dim SerSyomi As String
        Dim SerLeft As String
        Dim SerRight As String

        ReadResOQS = False
        If InStr(SfileName, "OQSsiquc01res") > 0 Then
            SmasterFile = mainB.SinfoDir & "\Qualifications\OQSsiquc01res.dat"
        ElseIf InStr(SfileName, "OQSsiimm01res") > 0 Then
            SmasterFile = mainB.SinfoDir & "\Qualifications\OQSsiimm01res.dat"
        ElseIf InStr(SfileName, "OQSmuquc01res") > 0 Then
            SmasterFile = mainB.SinfoDir & "\Qualifications\OQSmuquc01res.dat"
        ElseIf InStr(SfileName, "OQSmuquc02res") > 0 Then
            SmasterFile = mainB.SinfoDir & "\Qualifications\OQSmuquc02res.dat"
        ElseIf InStr(SfileName, "OQSmuimm01res") > 0 Then
            SmasterFile = mainB.SinfoDir & "\Qualifications\OQSmuimm01res.dat"
        ElseIf InStr(SfileName, "OQSmuimm02res") > 0 Then
            SmasterFile = mainB.SinfoDir & "\Qualifications\OQSmuimm02res.dat"
        Else
            MsgBox("資格確認・紹介番号に関わる結果ファイルが見つかりません。")
            Exit Function
        End If

        If ReadXmlMasterXml(SmasterFile) = False Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Function
        End If
        utf8Enc = New System.Text.UTF8Encoding(False)
        SfileData = My.Computer.FileSystem.ReadAllText(SfileName, utf8Enc)
        SerLeft = ""
        SerRight = ""
        SerSyomi = ""
        ' The returned value is the inner text of the first ErrorMessage element; any text there
        ' is shown and the response is not parsed.
        SerLeft = XML_Return(SfileData, "ErrorMessage", SerSyomi, SerRight)
        If Len(SerLeft) > 0 Then
            MsgBox(SerLeft)
            Exit Function
        End If
        ' Izure 0 reads the tag names from master column 9.
        If ReadXml(SfileData, 0) = False Then
            MsgBox("XMLの復元に失敗しました。")
            Exit Function
        End If

        ReadResOQS = True

    End Function


    ''' <summary>
    ''' For record Inum of SlevelData, asks the user field by field whether to replace the customer
    ''' values held in DBin_outB with the response values, changing DBin_outB only on Yes; nothing
    ''' is written to the database here. It stops at once when 資格有効性 is 2, which Soqs6_code labels
    ''' 無効, and with Iflug other than 1 only that check runs. It always returns an empty string. Any
    ''' exception, such as a display name missing from DIoqs_kou_val, ends the comparison and keeps
    ''' the choices made so far.
    ''' </summary>
    Public Function CompareCustOQS(ByVal Inum As Integer, ByVal Iflug As Integer) As String
        Dim Inum1 As Integer
        Dim Skubun2 As String

        CompareCustOQS = ""
        Try

            If Val(SlevelData(DIoqs_kou_val("資格有効性"), Inum)) = 2 Then
                MsgBox("有効な資格結果が得られませんでした。")
                Exit Function
            End If

            If Iflug = 1 Then

                ' Each field follows the same steps: compare, show both values, and copy the
                ' response value into DBin_outB only when the user answers Yes.
                If DBin_outB.ScustS_name <> SlevelData(DIoqs_kou_val("氏名"), Inum) Then
                    If MsgBox("データベースの氏名が" & DBin_outB.ScustS_name & "、資格確認の氏名が" & SlevelData(DIoqs_kou_val("氏名"), Inum) & "と、異なっています。" & vbCrLf & "資格確認の氏名を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.ScustS_name = SlevelData(DIoqs_kou_val("氏名"), Inum)
                    End If
                End If

                If DBin_outB.ScustS_furigana <> SlevelData(DIoqs_kou_val("氏名カナ"), Inum) Then
                    If MsgBox("データベースのふりがなが" & DBin_outB.ScustS_furigana & "、資格確認のふりがなが" & SlevelData(DIoqs_kou_val("氏名カナ"), Inum) & "と、異なっています。" & vbCrLf & "資格確認のふりがなを使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.ScustS_furigana = SlevelData(DIoqs_kou_val("氏名カナ"), Inum)
                    End If
                End If

                If DBin_outB.ScustS_disti <> SlevelData(DIoqs_kou_val("性別1"), Inum) Then
                    If MsgBox("データベースの性別が" & DBin_outB.ScustS_disti & "、資格確認の性別が" & SlevelData(DIoqs_kou_val("性別1"), Inum) & "と、異なっています。" & vbCrLf & "資格確認の性別を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.ScustS_disti = SlevelData(DIoqs_kou_val("性別1"), Inum)
                    End If
                End If

                ' Dates are compared after DateChangeNum, the same form in which OQSCustAdd stores
                ' them.
                If DBin_outB.ScustS_birth <> DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum)) Then
                    If MsgBox("データベースの生年月日が" & DBin_outB.ScustS_birth & "、資格確認の生年月日が" & DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum)) & "と、異なっています。" _
                          & vbCrLf & "資格確認の生年月日を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.ScustS_birth = DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum))
                    End If
                End If


                ' The response codes self or family as 1 or 2, while the database uses 0 or 1, so
                ' 1 is subtracted first. Example: a response value of "2" compares as "1".
                If DBin_outB.ScustS_kubun <> Format((Val(SlevelData(DIoqs_kou_val("本人・家族の別"), Inum)) - 1)) Then
                    If MsgBox("データベースの本人家族が" & DBin_outB.ScustS_kubun & "、資格確認の本人家族が" & Format((Val(SlevelData(DIoqs_kou_val("本人・家族の別"), Inum)) - 1)) & "と、異なっています。" _
                          & vbCrLf & "資格確認の本人家族を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.ScustS_kubun = Format((Val(SlevelData(DIoqs_kou_val("本人・家族の別"), Inum)) - 1))
                    End If
                End If

                ' The kind derivation below follows AcquKindFtanOQS with three differences: it has
                ' no branch for insurer numbers starting with 39, the preschool code applies only
                ' when the age result is 1, and any age result above 4 uses the insured share. A
                ' result outside these branches leaves the kind empty.
                Inum1 = AgeFlugInDa(DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum)))

                Skubun2 = ""
                If Inum1 = 1 And Val(SlevelData(DIoqs_kou_val("未就学区分"), Inum)) = 1 Then
                    Skubun2 = "4"
                ElseIf Inum1 = 2 Then
                    Skubun2 = "6"
                ElseIf (Inum1 = 3 Or Inum1 = 4) Then
                    If Val(SlevelData(DIoqs_kou_val("本人・家族の別"), Inum)) = 1 Then
                        Skubun2 = "2"
                    Else
                        Skubun2 = "6"
                    End If
                ElseIf Inum1 > 4 Then
                    ' A share above 20 gives kind "0", and any other share gives "8"; for example,
                    ' a share of 30 gives "0".
                    If (Val(SlevelData(DIoqs_kou_val("被保険者証一部負担金割合"), Inum)) > 20) Then
                        Skubun2 = "0"
                    Else
                        Skubun2 = "8"
                    End If
                End If

                If DBin_outB.ScustS_kind <> Skubun2 Then
                    If MsgBox("データベースの種別が" & DBin_outB.ScustS_kind & "、資格確認の種別が" & Skubun2 & "と、異なっています。" & vbCrLf & "資格確認の種別を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.ScustS_kind = Skubun2
                    End If
                End If

                If DBin_outB.ScustS_address <> SlevelData(DIoqs_kou_val("住所"), Inum) Then
                    If MsgBox("データベースの住所が" & DBin_outB.ScustS_address & "、資格確認の住所が" & SlevelData(DIoqs_kou_val("住所"), Inum) & "と、異なっています。" & vbCrLf & "資格確認の住所を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.ScustS_address = SlevelData(DIoqs_kou_val("住所"), Inum)
                    End If
                End If


                If DBin_outB.SinsuS_no <> SlevelData(DIoqs_kou_val("保険者番号"), Inum) Then
                    If MsgBox("データベースの保険者番号が" & DBin_outB.SinsuS_no & "、資格確認の保険者番号が" & SlevelData(DIoqs_kou_val("保険者番号"), Inum) & "と、異なっています。" & vbCrLf & "資格確認の保険者番号を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.SinsuS_no = SlevelData(DIoqs_kou_val("保険者番号"), Inum)
                    End If
                End If

                If DBin_outB.SinsuS_kigou <> SlevelData(DIoqs_kou_val("被保険者証記号"), Inum) Then
                    If MsgBox("データベースの被保険者証の記号が" & DBin_outB.SinsuS_kigou & "、資格確認の被保険者証の記号が" & SlevelData(DIoqs_kou_val("被保険者証記号"), Inum) & "と、異なっています。" & vbCrLf & "資格確認の被保険者証の記号を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.SinsuS_kigou = SlevelData(DIoqs_kou_val("被保険者証記号"), Inum)
                    End If
                End If

                ' The database keeps the card number and branch together as "number_branch". Each
                ' half is compared on its own, and the other half is kept when the value is
                ' rebuilt.
                If LeftStrS(DBin_outB.SinsuS_bangou, "_") <> SlevelData(DIoqs_kou_val("被保険者証番号"), Inum) Then
                    If MsgBox("データベースの被保険者証の番号が" & LeftStrS(DBin_outB.SinsuS_bangou, "_") & "、資格確認の被保険者証の番号が" &
                              SlevelData(DIoqs_kou_val("被保険者証番号"), Inum) & "と、異なっています。" & vbCrLf & "資格確認の被保険者証の番号を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.SinsuS_bangou = SlevelData(DIoqs_kou_val("被保険者証番号"), Inum) & "_" & RightStr(DBin_outB.SinsuS_bangou, "_")
                    End If
                End If

                If RightStr(DBin_outB.SinsuS_bangou, "_") <> SlevelData(DIoqs_kou_val("被保険者証枝番"), Inum) Then
                    If MsgBox("データベースの被保険者証の枝番が" & RightStr(DBin_outB.SinsuS_bangou, "_") & "、資格確認の被保険者証の枝番が" &
                              SlevelData(DIoqs_kou_val("被保険者証枝番"), Inum) & "と、異なっています。" & vbCrLf & "資格確認の被保険者証の枝番を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.SinsuS_bangou = LeftStrS(DBin_outB.SinsuS_bangou, "_") & "_" & SlevelData(DIoqs_kou_val("被保険者証枝番"), Inum)
                    End If
                End If

                If DBin_outB.SinsuS_koufu <> DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証交付年月日"), Inum)) Then
                    If MsgBox("データベースの交付年月日が" & DBin_outB.SinsuS_koufu & "、資格確認の交付年月日が" & DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証交付年月日"), Inum)) & "と、異なっています。" & vbCrLf & "資格確認の交付年月日を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.SinsuS_koufu = DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証交付年月日"), Inum))
                    End If
                End If

                If DBin_outB.SinsuS_yuukou <> DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証有効終了年月日"), Inum)) Then
                    If MsgBox("データベースの有効期限が" & DBin_outB.SinsuS_yuukou & "、資格確認の有効期限が" & DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証有効終了年月日"), Inum)) & "と、異なっています。" & vbCrLf & "資格確認の有効期限を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.SinsuS_yuukou = DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証有効終了年月日"), Inum))
                    End If
                End If

                ' The share is compared as an integer after Val, so textual forms of the same
                ' number count as equal.
                If DBin_outB.IinsuS_futan <> CInt(Val(SlevelData(DIoqs_kou_val("被保険者証一部負担金割合"), Inum))) Then
                    If MsgBox("データベースの負担割合が" & Format(DBin_outB.IinsuS_futan) & "、資格確認の負担割合が" & SlevelData(DIoqs_kou_val("被保険者証一部負担金割合"), Inum) & "と、異なっています。" & vbCrLf & "資格確認の負担割合を使用しますか?", vbYesNo) = vbYes Then
                        DBin_outB.IinsuS_futan = Val(SlevelData(DIoqs_kou_val("被保険者証一部負担金割合"), Inum))
                    End If
                End If


            End If

            Exit Function
        Catch ex As Exception
        Finally

        End Try
    End Function

    ''' <summary>
    ''' For IoqsCall 1, a customer already loaded in DBin_outB, shown by a non-empty phone field, is
    ''' first compared with record 0 and then shown from DBin_outB together with the response codes.
    ''' With no customer loaded, the form is filled from record 0 alone. Other IoqsCall values do
    ''' nothing.
    ''' </summary>
    Public Sub Cust_SyoriOQS()
        Select Case IoqsCall
            Case 1 'oqs用

                If Len(DBin_outB.ScustS_tel) > 0 Then
                    Dim S As String = CompareCustOQS(0, 1)
                    CustTextOQS(0, 2)
                Else
                    CustTextOQS(0, 1)
                End If

            Case 2 '更新用

        End Select
    End Sub

    ''' <summary>
    ''' Fills CustDataF from record Inum of SlevelData (Iflug 1) or from DBin_outB (Iflug 2); for
    ''' both values the certificate and limit combos at the end come from the response. A control's
    ''' Text property passed ByRef is copied back to the control after the call, which is how
    ''' AcquKindFtanOQS sets the kind and share boxes.
    ''' </summary>
    Public Sub CustTextOQS(ByVal Inum As Integer, ByVal Iflug As Integer)

        If Iflug = 1 Then
            ' "HH" is the 24-hour clock, so the hour part runs from 00 to 23.
            CustDataF.cust_telT.Text = Format(Now, "yyMMddHHmmss")
            CustDataF.cust_nameT.Text = SlevelData(DIoqs_kou_val("氏名"), Inum)
            CustDataF.cust_furiganaT.Text = SlevelData(DIoqs_kou_val("氏名カナ"), Inum)
            CustDataF.cust_birthT.Text = DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum))
            ' Gender codes other than 1 and 2 leave both buttons as they were.
            If SlevelData(DIoqs_kou_val("性別1"), Inum) = "1" Then
                CustDataF.distiRB0.Checked = True
            ElseIf SlevelData(DIoqs_kou_val("性別1"), Inum) = "2" Then
                CustDataF.distiRB1.Checked = True
            End If

            Dim Sin1, Sin2 As String
            Sin1 = ""
            Sin2 = ""
            Call AcquKindFtanOQS(SlevelData(DIoqs_kou_val("保険者番号"), Inum), DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum)), SlevelData(DIoqs_kou_val("未就学区分"), Inum),
                           SlevelData(DIoqs_kou_val("被保険者証一部負担金割合"), Inum), SlevelData(DIoqs_kou_val("高齢受給者証一部負担金割合"), Inum), SlevelData(DIoqs_kou_val("本人・家族の別"), Inum),
                           CustDataF.cust_kindCO.Text, Sin1, Sin2, CustDataF.insu_futanT.Text)

            Sin1 = ""
            ' Sin2 holds the self or family label from AcquKindFtanOQS, taken either from its 39
            ' or preschool branch or from Soqs9_code; any other label leaves both buttons
            ' unchanged.
            If Sin2 = "本人" Then
                CustDataF.kubunRB0.Checked = True
            ElseIf Sin2 = "家族" Then
                CustDataF.kubunRB1.Checked = True
            End If

            CustDataF.data_custT0.Text = SlevelData(DIoqs_kou_val("住所"), Inum)
            CustDataF.insu_noCO.Text = SlevelData(DIoqs_kou_val("保険者番号"), Inum)
            CustDataF.insu_kigouCO.Text = SlevelData(DIoqs_kou_val("被保険者証記号"), Inum)
            CustDataF.insu_bangouT.Text = SlevelData(DIoqs_kou_val("被保険者証番号"), Inum)
            CustDataF.insu_edabanT.Text = SlevelData(DIoqs_kou_val("被保険者証枝番"), Inum)
            CustDataF.insu_koufuT.Text = DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証交付年月日"), Inum))
            CustDataF.insu_yuukouT.Text = DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証有効終了年月日"), Inum))


        ElseIf Iflug = 2 Then


            CustDataF.cust_nameT.Text = DBin_outB.ScustS_name
            CustDataF.cust_furiganaT.Text = DBin_outB.ScustS_furigana
            CustDataF.cust_birthT.Text = DBin_outB.ScustS_birth
            If DBin_outB.ScustS_disti = "1" Then
                CustDataF.distiRB0.Checked = True
            ElseIf DBin_outB.ScustS_disti = "2" Then
                CustDataF.distiRB1.Checked = True
            End If
            If DBin_outB.ScustS_kubun = "0" Then
                CustDataF.kubunRB0.Checked = True
            ElseIf DBin_outB.ScustS_kubun = "1" Then
                CustDataF.kubunRB1.Checked = True
            End If
            ' The stored kind code becomes combo text through AcquGairaiInsu for today's date, the
            ' same call AcquKindFtanOQS makes.
            CustDataF.cust_kindCO.Text = AcquGairaiInsu(Format(Now, "yyyy/MM/dd"), DBin_outB.ScustS_kind)

            CustDataF.data_custT0.Text = DBin_outB.ScustS_address

            CustDataF.insu_noCO.Text = DBin_outB.SinsuS_no
            CustDataF.insu_kigouCO.Text = DBin_outB.SinsuS_kigou
            CustDataF.insu_bangouT.Text = LeftStrS(DBin_outB.SinsuS_bangou, "_")
            CustDataF.insu_edabanT.Text = RightStr(DBin_outB.SinsuS_bangou, "_")
            CustDataF.insu_koufuT.Text = DBin_outB.SinsuS_koufu
            CustDataF.insu_yuukouT.Text = DBin_outB.SinsuS_yuukou
            CustDataF.insu_futanT.Text = Format(DBin_outB.IinsuS_futan)
            CustDataF.insu_gendoT.Text = Format(DBin_outB.IinsuS_gendo)

        End If

        CustDataF.insu_classCO.Text = ComboKey(CustDataF.insu_classCO, SlevelData(DIoqs_kou_val("被保険者証区分"), Inum))
        CustDataF.limit_consCO.Text = ComboKey(CustDataF.limit_consCO, SlevelData(DIoqs_kou_val("限度額適用認定証提供同意フラグ"), Inum))
        CustDataF.limit_sifiCO.Text = ComboKey(CustDataF.limit_sifiCO, SlevelData(DIoqs_kou_val("限度額適用認定証区分"), Inum))
        CustDataF.limit_appCO.Text = ComboKey(CustDataF.limit_appCO, SlevelData(DIoqs_kou_val("限度額適用認定証適用区分"), Inum))
        ' Rows 66 and 78 are read by position rather than through DIoqs_kou_val, so they depend on
        ' the row order of the master last read by ReadXml.
        CustDataF.spec_cateCO.Text = ComboKey(CustDataF.spec_cateCO, SlevelData(66, Inum))
        CustDataF.referrenceT.Text = SlevelData(78, Inum)

    End Sub


    ''' <summary>
    ''' Returns Scode when it appears in row 0 of Sgyoum and an empty string otherwise, so it serves
    ''' as a membership test on a code table.
    ''' </summary>
    Public Function AcquGyoumOQS(ByRef Sgyoum(,) As String, ByVal Scode As String) As String
        Dim ilop As Integer = 0
        AcquGyoumOQS = ""
        For ilop = 0 To UBound(Sgyoum, 2)
            If Sgyoum(0, ilop) = Scode Then
                AcquGyoumOQS = Scode
                Exit For
            End If
        Next ilop
    End Function

    ''' <summary>
    ''' Derives the kind code (Skin2), its combo text (Skin1), the self or family label (Shon) and
    ''' the share (Sfut) from a response's insurer number, birth date, preschool flag, shares and
    ''' self or family code. An eight-character insurer number starting with 39 is decided by the
    ''' insured share alone; a preschool flag of 1 is checked next; otherwise the age result from
    ''' AgeFlugInDa picks the case. Age results other than 2 to 5 leave Skin2 and Sfut as passed in.
    ''' Outside the first two branches Shon comes from Soqs9_code, so ReadOqsCode must have run.
    ''' </summary>
    Public Sub AcquKindFtanOQS(ByVal Shoken As String, ByVal Sbirth As String, ByVal Sschool As String, ByVal Sfutan As String,
                           ByVal Sfukou As String, ByVal Sku As String, ByRef Skin1 As String, ByRef Skin2 As String, ByRef Shon As String, ByRef Sfut As String)
        Dim Inum1 As Integer

        Inum1 = AgeFlugInDa(Sbirth)
        If Left(Shoken, 2) = "39" And Len(Shoken) = 8 Then
            ' Example: with Sfutan "10" the kind is "8", the share 10 and Shon 本人; with Sfutan
            ' "30" the kind is "0".
            If Val(Sfutan) > 20 Then
                Skin2 = "0"
            Else
                Skin2 = "8"
            End If
            ' Sfut is a String, so Val's result and the numbers assigned below are stored as text,
            ' for example "30".
            Sfut = Val(Sfutan)
            Shon = "本人"
        ElseIf Val(Sschool) = 1 Then
            Skin2 = "4"
            Sfut = 20
            Shon = "家族"
        Else

            If Inum1 = 2 Then
                Skin2 = "6"
                Sfut = 30
            ElseIf (Inum1 = 3 Or Inum1 = 4) Then
                If Val(Sku) = 1 Then
                    Skin2 = "2"
                Else
                    Skin2 = "6"
                End If
                Sfut = 30
            ElseIf Inum1 = 5 Then
                If (Val(Sfukou) > 20) Then
                    Skin2 = "0"
                Else
                    Skin2 = "8"
                End If
                Sfut = Val(Sfukou)
            End If
            Shon = ConvBusinessCodeOQS("本人・家族区分", Sku, True)
        End If

        ' Skin1 is computed from whatever Skin2 holds at this point, including the caller's own
        ' value when no branch set it.
        Skin1 = AcquGairaiInsu(Format(Now(), "yyyy/MM/dd"), Skin2)
    End Sub

    ''' <summary>
    ''' Derives three results from a limit category code such as A01 or B09. Skou_ryou is a group
    ''' label (70才以上, 70才未満 or 後期高齢) followed by the category label. Ssyotoku is the key of the
    ''' first DIzikogen_syotoku entry whose value contains both parts, and Srese is a code chosen by
    ''' the category alone. An empty category leaves Skou_ryou empty and Ssyotoku untouched, and
    ''' Ssyotoku also stays as passed in when no entry matches.
    ''' </summary>
    Public Sub AcquGendoOQS(ByVal Shoken As String, ByVal Sbirth As String, ByVal Sgendokubun As String, ByVal Sfutan As String,
                           ByVal Sfukou As String, ByRef Skou_ryou As String, ByRef Srese As String, ByRef Ssyotoku As String)
        Dim Inum1 As Integer
        Inum1 = AgeFlugInDa(Sbirth)

        Skou_ryou = ""
        Srese = ""

        If Len(Sgendokubun) > 0 Then
            If Left(Shoken, 2) = "39" And Len(Shoken) = 8 Then
                If Val(Sfutan) > 20 Then
                    Skou_ryou = "70才以上"
                Else
                    Skou_ryou = "後期高齢"
                End If
            ElseIf Inum1 = 5 Or InStr(Sgendokubun, "B") > 0 Then
                Skou_ryou = "70才以上"
            Else
                Skou_ryou = "70才未満"
            End If

            Dim Ifit As Integer = 0
            Dim S As String = ConvBusinessCodeOQS("限度額適用認定証適用区分", Sgendokubun, True)
            ' For 後期高齢, the category label is replaced by a share label: 一般Ⅱ becomes 2割負担 and
            ' every other category becomes 1割負担.
            If Skou_ryou = "後期高齢" Then
                If S = "一般Ⅱ" Then
                    S = "2割負担"
                Else
                    S = "1割負担"
                End If
            End If
            For Ifit = 0 To DIzikogen_syotoku.Count - 1
                If InStr(DIzikogen_syotoku.Values(Ifit), Skou_ryou) > 0 Then
                    If InStr(DIzikogen_syotoku.Values(Ifit), S) > 0 Then

                        Ssyotoku = Format(DIzikogen_syotoku.Keys(Ifit))


                        Exit For
                    End If

                End If

            Next Ifit
            ' Example: B09 with an insurer number not starting with 39 gives "70才以上 一般Ⅱ", and
            ' Srese becomes "41".
            Skou_ryou = Skou_ryou & " " & S


        End If

        ' Srese depends only on the code, with paired A and B codes sharing a value, and stays
        ' empty for codes not listed.
        Select Case Sgendokubun
            Case "A01", "B01"
                Srese = "26"
            Case "A02", "B02"
                Srese = "27"
            Case "A03", "B03"
                Srese = "28"
            Case "A04", "B04"
                Srese = "29"
            Case "A05", "A06", "B05", "B06", "B07", "B08"
                Srese = "30"
            Case "B09"
                Srese = "41"
            Case "B10"
                Srese = "42"
            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' Looks up the customer of record Inum in the database with up to six queries, from name,
    ''' address, birth date and insurance numbers together down to birth date alone, stopping at the
    ''' first query that returns rows. Several matches are listed in mainF.kaoFitLI for the user to
    ''' choose from. One match is loaded into DBin_outB and the current record, then oqsCustF is
    ''' shown with IoqsCall 3; no match shows oqsCustF with IoqsCall 4 and refreshes the customer
    ''' combos. It returns True on each of these paths and False after an error.
    ''' </summary>
    Public Function OQSCustSyori(ByRef yr_csCON As OleDbConnection, ByVal Inum As Integer) As Boolean
        Dim yr_csCMD As New OleDbCommand
        Dim yr_csREA As OleDbDataReader
        Dim Sin_cust_name, Sin_insurance, Sin_kigou_no, Sin_bangou, Scus_birth As String
        Dim Sin_address As String
        Dim Icou As Integer
        Dim Ikensuu As Integer = 0
        Dim il As Integer = 0

        Dim Swhere As String = ""
        Dim Shanrei As String = ""

        ' Any runtime error from here on, including those raised by the queries, jumps to err0.
        On Error GoTo err0

        '氏名カナは無視して最初の結果を採用
        Sin_cust_name = LeftStrS(Trim(SlevelData(DIoqs_kou_val("氏名"), Inum)), "_").Replace(" ", "　")
        Scus_birth = DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum))
        Sin_address = SlevelData(DIoqs_kou_val("住所"), Inum)
        Sin_insurance = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("保険者番号"), Inum))))
        Sin_kigou_no = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("被保険者証記号"), Inum))))
        Sin_bangou = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("被保険者証番号"), Inum))))

        OQSCustSyori = False

        DBin_outB.ClearCustInOut(2)

        yr_csCMD.Connection = yr_csCON
        For Icou = 0 To 5
            ' OleDb binds ? parameters by position, not by name, so each case adds its values in
            ' the order of its ? marks.
            yr_csCMD.Parameters.Clear()
            Select Case Icou
                Case 0
                    ' INSTR(...)>0 lets the stored name and address merely contain the response
                    ' values, while case 2 requires the name to be equal.
                    Swhere = "IN_insurance=? AND IN_kigou=? AND IN_bangou=? AND INSTR(IC_customer,?)>0 AND INSTR(IC_address,?)>0 AND IC_birthdate=?"
                    yr_csCMD.Parameters.AddWithValue("@IN_insurance", If(Sin_insurance, ""))
                    yr_csCMD.Parameters.AddWithValue("@IN_kigou", If(Sin_kigou_no, ""))
                    yr_csCMD.Parameters.AddWithValue("@IN_bangou", If(Sin_bangou, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_customer", If(Sin_cust_name, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_address", If(Sin_address, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_birthdate", If(Scus_birth, ""))
                    Shanrei = "患者名・住所・生年月日・保険者番号・記号・番号が等しい"
                Case 1
                    Swhere = "IN_insurance=? AND IN_kigou=? AND IN_bangou=? AND INSTR(IC_customer,?)>0 AND IC_birthdate=?"
                    yr_csCMD.Parameters.AddWithValue("@IN_insurance", If(Sin_insurance, ""))
                    yr_csCMD.Parameters.AddWithValue("@IN_kigou", If(Sin_kigou_no, ""))
                    yr_csCMD.Parameters.AddWithValue("@IN_bangou", If(Sin_bangou, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_customer", If(Sin_cust_name, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_birthdate", If(Scus_birth, ""))
                    Shanrei = "患者名・生年月日・保険者番号・記号・番号が等しい"
                Case 2
                    Swhere = "IN_insurance=? AND IN_bangou=? AND IC_customer=? AND IC_birthdate=?"
                    yr_csCMD.Parameters.AddWithValue("@IN_insurance", If(Sin_insurance, ""))
                    yr_csCMD.Parameters.AddWithValue("@IN_bangou", If(Sin_bangou, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_customer", If(Sin_cust_name, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_birthdate", If(Scus_birth, ""))
                    Shanrei = "患者名・生年月日・保険者番号・番号が等しい"
                Case 3
                    Swhere = "IN_insurance=? AND IN_bangou=? AND IC_birthdate=?"
                    yr_csCMD.Parameters.AddWithValue("@IN_insurance", If(Sin_insurance, ""))
                    yr_csCMD.Parameters.AddWithValue("@IN_bangou", If(Sin_bangou, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_birthdate", If(Scus_birth, ""))
                    Shanrei = "生年月日・保険者番号・番号が等しい"

                Case 4
                    Swhere = "IN_insurance=? AND IC_birthdate=?"
                    yr_csCMD.Parameters.AddWithValue("@IN_insurance", If(Sin_insurance, ""))
                    yr_csCMD.Parameters.AddWithValue("@IC_birthdate", If(Scus_birth, ""))
                    Shanrei = "生年月日・保険者番号が等しい"

                Case 5
                    Swhere = "IC_birthdate=?"
                    yr_csCMD.Parameters.AddWithValue("@IC_birthdate", If(Scus_birth, ""))
                    Shanrei = "生年月日が等しい"
            End Select

            yr_csCMD.CommandText = "SELECT * FROM insu_custs,insurances WHERE insu_custs.IN_ID=insurances.IN_ID AND " & Swhere
            yr_csREA = yr_csCMD.ExecuteReader
            If yr_csREA.HasRows Then
                While yr_csREA.Read
                    ' Rows are only counted here. After the loop, the same command, which still
                    ' holds the matching query, is run again to read them.
                    Ikensuu += 1
                End While
            End If
            If yr_csREA.IsClosed = False Then
                yr_csREA.Close()
            End If
            ' Ikensuu is still 0 whenever the loop continues, so at the end it holds the count for
            ' the first query that returned rows.
            If Ikensuu > 0 Then
                Exit For
            End If
        Next

        ' Any open progress form is closed before the list or dialog below appears.
        If progressF IsNot Nothing Then
            progressF.Close()
        End If
        If Ikensuu > 1 Then
            '該当する患者様が複数
            yr_csREA = yr_csCMD.ExecuteReader
            If yr_csREA.HasRows Then
                mainF.kaoFitLI.Items.Clear()

                While yr_csREA.Read
                    mainF.kaoFitLI.Items.Add(StrCheck(yr_csREA("IC_customer")) & "  " & StrCheck(yr_csREA("IC_birthdate")) & "---" &
                                             StrCheck(yr_csREA("IC_custTelID")))
                End While
            End If
            If yr_csREA.IsClosed = False Then
                yr_csREA.Close()
            End If
            ' On this path no customer is loaded and IoqsCall is left unchanged; the user picks
            ' from the list.
            mainF.kaoFitLI.Visible = True
        ElseIf Ikensuu = 1 Then
            yr_csREA = yr_csCMD.ExecuteReader
            If yr_csREA.HasRows Then
                mainF.kaoFitLI.Items.Clear()

                While yr_csREA.Read
                    DBin_outB.ClearCustInOut(3)
                    ' Each matching row is loaded by its IC_custTelID for today's date and then
                    ' passed to ReplaceCustPresDataInDa with IpresNo.
                    If DBin_outB.DataCustInOut(yr_csCON, StrCheck(yr_csREA("IC_custTelID")), "", Format(Now(), "yyyy/MM/dd"), 2) Then
                        Call ReplaceCustPresDataInDa(IpresNo)

                    End If
                End While
            End If
            If yr_csREA.IsClosed = False Then
                yr_csREA.Close()
            End If

            IoqsCall = 3
            oqsCustF.ShowDialog()

        Else
            IoqsCall = 4
            oqsCustF.ShowDialog()

            ' The combos are refreshed only on forms that FormLoad reports as loaded.
            If FormLoad("mainF") Then
                Call SetCustComboDaHy(mainF.cons_custCO0, False, False, IniB.Bitti_combo, 1, "", 0)
            End If
            If FormLoad("CustDataF") Then
                Call SetCustComboDaHy(CustDataF.cust_nameCO0, False, False, IniB.Bitti_combo, 1, "", 0)
            End If

        End If

        OQSCustSyori = True
        Exit Function
err0:
        Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Error 13 is a type mismatch, and it is reported as an unreadable date.
        If Err.Number = 13 Then
            MsgBox("年月日が認識できません。")
            If yr_csCMD IsNot Nothing Then
                yr_csCMD.Dispose()
            End If
            Exit Function
        Else
            MsgBox(ErrorToString(Err.Number))
        End If

    End Function

    ''' <summary>
    ''' Adds record Inum of SlevelData as a new customer with ID ScuID, deriving kind, self or
    ''' family and share through AcquKindFtanOQS. It writes the same record to the mirror database
    ''' when IniB.Bmirror is set and the mirror file exists. It returns False when either add fails;
    ''' a mirror failure happens after the main record has been written.
    ''' </summary>
    Public Function OQSCustAdd(ByRef yr_caCON As OleDbConnection, ByVal ScuID As String, ByVal Inum As Integer) As Boolean
        Dim yr_caCMD As New OleDbCommand
        Dim Ssetcustomer As String
        Dim Ssetfurigana As String
        Dim SsetSeibetu As String
        Dim SsetBirth As String
        Dim SsetAddress As String
        Dim SsetInsu As String
        Dim SsetKigou As String
        Dim SsetBangou As String
        Dim SsetKoufu As String
        Dim SsetYuukou As String
        Dim SsetKubun As String
        Dim SsetKind As String
        Dim SsetHutan1 As String
        Dim SsetHutan2 As String
        Dim SsetTime As String
        Dim SsetIgara As String
        Dim SsetIgarato As String

        OQSCustAdd = False
        On Error GoTo err0

        ' Half-width spaces in the name become full-width before it is stored.
        Ssetcustomer = Trim(SlevelData(DIoqs_kou_val("氏名"), Inum)).Replace(" ", "　")
        Ssetfurigana = ChrCnd(SlevelData(DIoqs_kou_val("氏名カナ"), Inum))
        SsetBirth = DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum))
        SsetSeibetu = SlevelData(DIoqs_kou_val("性別1"), Inum)
        SsetAddress = SlevelData(DIoqs_kou_val("住所"), Inum)
        SsetInsu = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("保険者番号"), Inum))))   '保険
        SsetKigou = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("被保険者証記号"), Inum))))
        ' The card number and branch are stored as one "number_branch" value, which CompareCustOQS
        ' and CustTextOQS split with LeftStrS and RightStr.
        SsetBangou = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("被保険者証番号"), Inum)))) & "_" &
                      ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("被保険者証枝番"), Inum)))) '保険
        SsetKoufu = DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証交付年月日"), Inum))
        SsetYuukou = DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証有効終了年月日"), Inum))
        SsetKind = ""
        SsetKubun = ""
        SsetHutan1 = ""
        SsetHutan2 = ""

        Call AcquKindFtanOQS(SlevelData(DIoqs_kou_val("保険者番号"), Inum), DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum)), SlevelData(DIoqs_kou_val("未就学区分"), Inum),
                       SlevelData(DIoqs_kou_val("被保険者証一部負担金割合"), Inum), SlevelData(DIoqs_kou_val("高齢受給者証一部負担金割合"), Inum), SlevelData(DIoqs_kou_val("本人・家族の別"), Inum),
                       SsetHutan2, SsetKind, SsetKubun, SsetHutan1)
        SsetHutan2 = ""
        ' The self or family label is stored as 0 or 1; any other label is stored as it is.
        If SsetKubun = "本人" Then
            SsetKubun = "0"
        ElseIf SsetKubun = "家族" Then
            SsetKubun = "1"
        End If


        ' SsetIgara and SsetIgarato start as strings of digits. Each code is padded with Right to
        ' the width passed as NumStrChangeL's third argument, and the fourth argument, which
        ' differs for each field, gives it its own slot.
        SsetTime = "00000000000000000000"
        SsetIgara = "2000000000"
        SsetIgarato = "00000000000000000000"
        ' The two oqsCustF boxes are used only when non-empty, and only the text before an
        ' underscore is taken from box 24.
        If Len(oqsCustF.oqsT(24).Text) > 0 Then
            SsetIgara = NumStrChangeL(SsetIgara, Right("00" & LeftStr(oqsCustF.oqsT(24).Text, "_"), 2), 2, 6)
        End If
        If Len(oqsCustF.oqsT(25).Text) > 0 Then
            SsetIgara = NumStrChangeL(SsetIgara, Right("00" & oqsCustF.oqsT(25).Text, 2), 2, 2)
        End If
        If Len(SlevelData(DIoqs_kou_val("被保険者証区分"), Inum)) > 0 Then
            SsetIgarato = NumStrChangeL(SsetIgarato, Right("00" & SlevelData(DIoqs_kou_val("被保険者証区分"), Inum), 2), 2, 1)
        End If
        If Len(SlevelData(DIoqs_kou_val("限度額適用認定証提供同意フラグ"), Inum)) > 0 Then
            ' This flag is inserted without padding, at width 1.
            SsetIgarato = NumStrChangeL(SsetIgarato, SlevelData(DIoqs_kou_val("限度額適用認定証提供同意フラグ"), Inum), 1, 3)
        End If
        If Len(SlevelData(DIoqs_kou_val("限度額適用認定証区分"), Inum)) > 0 Then
            SsetIgarato = NumStrChangeL(SsetIgarato, Right("00" & SlevelData(DIoqs_kou_val("限度額適用認定証区分"), Inum), 2), 2, 4)
        End If
        If Len(SlevelData(DIoqs_kou_val("限度額適用認定証適用区分"), Inum)) > 0 Then
            SsetIgarato = NumStrChangeL(SsetIgarato, Right("000" & SlevelData(DIoqs_kou_val("限度額適用認定証適用区分"), Inum), 3), 3, 6)
        End If
        If Len(SlevelData(DIoqs_kou_val("特定疾病療養受療証認定疾病区分"), Inum)) > 0 Then
            SsetIgarato = NumStrChangeL(SsetIgarato, Right("0" & SlevelData(DIoqs_kou_val("特定疾病療養受療証認定疾病区分"), Inum), 1), 1, 9)
        End If


        If DBin_outB.AddCustInOut(yr_caCON, ScuID, Ssetcustomer, Ssetfurigana, SsetSeibetu, SsetBirth, SsetKind, SsetKubun, SsetAddress, "", "", "", "", "", "", "", "", "", SsetTime,
                                   SsetIgara, SsetIgarato, "", "", SsetInsu, SsetKigou, SsetBangou, SsetKoufu, SsetYuukou, SsetHutan1, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                   "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "") = False Then
            Exit Function
        End If
        ' The mirror receives the same values through its own connection, opened and closed here.
        If IniB.Bmirror Then
            If My.Computer.FileSystem.FileExists(IniB.Smirror_folder & "Prepare16.mdb") Then
                'ミラーデータベース更新
                Dim yr_caCON2 As New OleDbConnection
                yr_caCON2.ConnectionString = ReadConnectDbMain(IniB.Smirror_folder & "Prepare16.mdb", "")
                yr_caCON2.Open()
                If DBin_outB.AddCustInOut(yr_caCON2, ScuID, Ssetcustomer, Ssetfurigana, SsetSeibetu, SsetBirth, SsetKind, SsetKubun, SsetAddress, "", "", "", "", "", "", "", "", "", SsetTime,
                                       SsetIgara, SsetIgarato, "", "", SsetInsu, SsetKigou, SsetBangou, SsetKoufu, SsetYuukou, SsetHutan1, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                       "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "") = False Then
                    Exit Function
                End If
                If yr_caCON2 IsNot Nothing Then
                    yr_caCON2.Close()
                End If
            Else
                ' Once the user answers Yes, Bmirror_msg stays True and the warning is not shown
                ' again while it does.
                If Bmirror_msg = False Then
                    If MsgBox("ミラーデータベースファイルにアクセスできませんでした。ミラーデータベースは更新できませんでした。" & vbCrLf &
                              "今後、このメッセージを表示しなくしますか?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        Bmirror_msg = True
                    End If
                End If

            End If
        End If

        OQSCustAdd = True
        Exit Function
err0:
        Cursor.Current = System.Windows.Forms.Cursors.Default
        If Err.Number = 13 Then
            MsgBox("年月日が認識できません。")
            If yr_caCMD IsNot Nothing Then
                yr_caCMD.Dispose()
            End If
            Exit Function
        Else
            MsgBox(ErrorToString(Err.Number))
        End If
    End Function


    ''' <summary>
    ''' Updates the current customer record at IpresNo, mixing response values from record Inum with
    ''' stored values according to Iflug. Below 2, the personal fields come from the response;
    ''' otherwise they come from the current record. Values 1, 6 and 7 take the insurance fields
    ''' from the response, and 1, 6 and 8 also rewrite the code strings from it. Example: Iflug 6
    ''' keeps the stored name and address but takes the insurance fields and codes from the
    ''' response. All other fields come from the current record, and Iflug is passed on to
    ''' UpdateCustInOut.
    ''' </summary>
    Public Function OQSCustUpdate(ByRef yr_cuCON As OleDbConnection, ByVal Inum As Integer, ByVal Iflug As Integer) As Boolean
        Dim SsetTime As String
        Dim Ssetcustomer As String
        Dim Ssetfurigana As String
        Dim SsetSeibetu As String
        Dim SsetBirth As String
        Dim SsetAddress As String

        Dim SsetInsu As String
        Dim SsetKigou As String
        Dim SsetBangou As String
        Dim SsetKoufu As String
        Dim SsetYuukou As String
        Dim SsetKubun As String
        Dim SsetKind As String
        Dim SsetHutan1 As String
        OQSCustUpdate = False

        Dim Ssetdaylimit As String
        Dim Ssettool As String

        On Error GoTo err0
        Ssetcustomer = ""
        Ssetfurigana = ""
        SsetBirth = ""
        SsetSeibetu = ""
        SsetAddress = ""
        '同意する人チェックはなし
        If Iflug < 2 Then
            Ssetcustomer = Trim(SlevelData(DIoqs_kou_val("氏名"), Inum)).Replace(" ", "　")
            Ssetfurigana = ChrCnd(SlevelData(DIoqs_kou_val("氏名カナ"), Inum))
            SsetBirth = DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum))
            SsetSeibetu = SlevelData(DIoqs_kou_val("性別1"), Inum)
            SsetAddress = SlevelData(DIoqs_kou_val("住所"), Inum)
        Else
            Ssetcustomer = InsuDataB.Scust_pres_name(IpresNo)
            Ssetfurigana = InsuDataB.Scust_pres_furigana(IpresNo)
            SsetBirth = InsuDataB.Scust_pres_birth(IpresNo)
            SsetSeibetu = InsuDataB.Scust_pres_disti(IpresNo)
            SsetAddress = InsuDataB.Scust_pres_address(IpresNo)

        End If
        ' SsetTime is kept from the current record, whereas OQSCustAdd starts new customers from a
        ' string of zeros.
        SsetTime = InsuDataB.Scust_pres_data(IpresNo)
        SsetInsu = ""
        SsetKigou = ""
        SsetBangou = ""
        SsetKoufu = ""
        SsetYuukou = ""
        SsetKind = ""
        SsetKubun = ""
        SsetHutan1 = ""

        If Iflug = 1 Or Iflug = 6 Or Iflug = 7 Then

            SsetInsu = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("保険者番号"), Inum))))   '保険
            SsetKigou = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("被保険者証記号"), Inum))))
            SsetBangou = ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("被保険者証番号"), Inum)))) & "_" &
                         ClearKaigyou(ClearSpace(ChrCnd(SlevelData(DIoqs_kou_val("被保険者証枝番"), Inum)))) '保険
            SsetKoufu = DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証交付年月日"), Inum))
            SsetYuukou = DateChangeNum(SlevelData(DIoqs_kou_val("被保険者証有効終了年月日"), Inum))

            Dim SsetHutan As String = ""
            Call AcquKindFtanOQS(SlevelData(DIoqs_kou_val("保険者番号"), Inum), DateChangeNum(SlevelData(DIoqs_kou_val("生年月日"), Inum)), SlevelData(DIoqs_kou_val("未就学区分"), Inum),
                           SlevelData(DIoqs_kou_val("被保険者証一部負担金割合"), Inum), SlevelData(DIoqs_kou_val("高齢受給者証一部負担金割合"), Inum), SlevelData(DIoqs_kou_val("本人・家族の別"), Inum),
                           SsetHutan, SsetKind, SsetKubun, SsetHutan1)
            SsetHutan = ""
            If SsetKubun = "本人" Then
                SsetKubun = "0"
            ElseIf SsetKubun = "家族" Then
                SsetKubun = "1"
            End If
        Else


            ' The stored insurance values are passed back unchanged when the response's are not
            ' used.
            SsetInsu = InsuDataB.Sinsu_pres_no(IpresNo)
            SsetKigou = InsuDataB.Sinsu_pres_kigou(IpresNo)
            SsetBangou = InsuDataB.Sinsu_pres_bangou(IpresNo)
            SsetKoufu = InsuDataB.Sinsu_pres_koufu(IpresNo)
            SsetYuukou = InsuDataB.Sinsu_pres_yuukou(IpresNo)
            SsetKind = InsuDataB.Scust_pres_kind(IpresNo)
            SsetKubun = InsuDataB.Scust_pres_kubun(IpresNo)
            SsetHutan1 = Format(InsuDataB.Iinsu_pres_futan(IpresNo))

        End If

        ' Ssetdaylimit and Ssettool start from the stored strings, so only the slots rewritten
        ' below change.
        Ssetdaylimit = InsuDataB.Scust_pres_mode(IpresNo)

        Ssettool = InsuDataB.Scust_pres_quali(IpresNo)
        If Iflug = 1 Or Iflug = 6 Or Iflug = 8 Then

            Dim Iadd As Integer = 0
            ' The age result uses the birth date chosen above, which is the stored one when Iflug
            ' is 2 or more. The two oqsCustF values are written only when that result is above 4.
            Iadd = AgeFlugInDa(SsetBirth)
            If Iadd > 4 Then
                If Len(oqsCustF.oqsT(24).Text) > 0 Then
                    Ssetdaylimit = NumStrChangeL(Ssetdaylimit, Right("00" & LeftStr(oqsCustF.oqsT(24).Text, "_"), 2), 2, 6)
                End If
                If Len(oqsCustF.oqsT(25).Text) > 0 Then
                    Ssetdaylimit = NumStrChangeL(Ssetdaylimit, Right("00" & oqsCustF.oqsT(25).Text, 2), 2, 2)
                End If

            End If

            If Len(SlevelData(DIoqs_kou_val("被保険者証区分"), Inum)) > 0 Then
                Ssettool = NumStrChangeL(Ssettool, Right("00" & SlevelData(DIoqs_kou_val("被保険者証区分"), Inum), 2), 2, 1)
            End If
            If Len(SlevelData(DIoqs_kou_val("限度額適用認定証提供同意フラグ"), Inum)) > 0 Then
                Ssettool = NumStrChangeL(Ssettool, SlevelData(DIoqs_kou_val("限度額適用認定証提供同意フラグ"), Inum), 1, 3)
            End If
            If Len(SlevelData(DIoqs_kou_val("限度額適用認定証区分"), Inum)) > 0 Then
                Ssettool = NumStrChangeL(Ssettool, Right("00" & SlevelData(DIoqs_kou_val("限度額適用認定証区分"), Inum), 2), 2, 4)
            End If
            If Len(SlevelData(DIoqs_kou_val("限度額適用認定証適用区分"), Inum)) > 0 Then
                Ssettool = NumStrChangeL(Ssettool, Right("000" & SlevelData(DIoqs_kou_val("限度額適用認定証適用区分"), Inum), 3), 3, 6)
            End If
            If Len(SlevelData(DIoqs_kou_val("特定疾病療養受療証認定疾病区分"), Inum)) > 0 Then
                Ssettool = NumStrChangeL(Ssettool, Right("0" & SlevelData(DIoqs_kou_val("特定疾病療養受療証認定疾病区分"), Inum), 1), 1, 9)
            End If


        End If
        If DBin_outB.UpdateCustInOut(yr_cuCON, InsuDataB.Scust_pres_tel(IpresNo),
                                     Ssetcustomer, Ssetfurigana, SsetSeibetu, SsetBirth, SsetKind, SsetKubun, SsetAddress,
                                       InsuDataB.Scust_pres_allergy(IpresNo), InsuDataB.Scust_pres_dr_allergy(IpresNo), InsuDataB.Scust_pres_heiyou(IpresNo),
                                     InsuDataB.Scust_pres_otc_heiyou(IpresNo), InsuDataB.Scust_pres_fukusayou(IpresNo), InsuDataB.Scust_pres_taisitu(IpresNo),
                                     InsuDataB.Scust_pres_comment(IpresNo), InsuDataB.Scust_pres_yakkyoku(IpresNo), InsuDataB.Scust_pres_kakari_ya(IpresNo), SsetTime, Ssetdaylimit,
                                     Ssettool, InsuDataB.Scust_pres_reference(IpresNo), InsuDataB.Scust_pres_memo(IpresNo),
                                     SsetInsu, SsetKigou, SsetBangou, SsetKoufu, SsetYuukou, SsetHutan1, "",
                                     InsuDataB.Sinsu_pres_syoku(IpresNo), InsuDataB.Sgen_pres_No(IpresNo), InsuDataB.Sgen_pres_kubun(IpresNo), Format(InsuDataB.Igen_pres_wari(IpresNo)),
                                     Format(InsuDataB.Lgen_pres_kin(IpresNo)), InsuDataB.Spub1_pres_No(IpresNo), InsuDataB.Spub1_pres_zyukyu(IpresNo),
                                     Format(InsuDataB.Ipub1_pres_futan(IpresNo)), InsuDataB.Spub1_pres_nini(IpresNo), Format(InsuDataB.Lpub1_pres_zyou(IpresNo)),
                                     InsuDataB.Spub2_pres_No(IpresNo), InsuDataB.Spub2_pres_zyukyu(IpresNo), Format(InsuDataB.Ipub2_pres_futan(IpresNo)),
                                     InsuDataB.Spub2_pres_nini(IpresNo), Format(InsuDataB.Lpub2_pres_zyou(IpresNo)), InsuDataB.Spub3_pres_No(IpresNo),
                                     InsuDataB.Spub3_pres_zyukyu(IpresNo), Format(InsuDataB.Ipub3_pres_futan(IpresNo)), InsuDataB.Spub3_pres_nini(IpresNo),
                                     Format(InsuDataB.Lpub3_pres_zyou(IpresNo)), InsuDataB.Spub4_pres_No(IpresNo), InsuDataB.Spub4_pres_zyukyu(IpresNo),
                                     Format(InsuDataB.Ipub4_pres_futan(IpresNo)), InsuDataB.Spub4_pres_nini(IpresNo), Format(InsuDataB.Lpub4_pres_zyou(IpresNo)),
                                     InsuDataB.Slo_pres_kigou(IpresNo), InsuDataB.Slo_pres_No(IpresNo), InsuDataB.Slo_pres_zyukyu(IpresNo), Format(InsuDataB.Ilo_pres_futan(IpresNo)),
                                     Format(InsuDataB.Llo_pres_zyougen(IpresNo)), InsuDataB.Slo_pres_mozi(IpresNo), InsuDataB.Scust_pres_tel(IpresNo),
                                     InsuDataB.Scust_pres_name(IpresNo), Iflug) = False Then
            Exit Function
        End If

        OQSCustUpdate = True
        Exit Function
err0:
        Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Error 13 is a type mismatch, and it is reported as an unreadable date.
        If Err.Number = 13 Then
            MsgBox("年月日が認識できません。")
            Exit Function
        Else
            MsgBox(ErrorToString(Err.Number))
        End If

    End Function


End Module
