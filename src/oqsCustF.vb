' Shows a customer's stored insurance record next to an eligibility-check response read from XML,
' highlights where they differ, and can write the response back to the database. On load it builds
' 27 rows, each a label and two text boxes cloned from template controls. The left column (dbT) is
' filled from InsuDataB at index IpresNo. When oqsB.IoqsCall is below 3, a request XML is also
' written to the out folder. A response file picked from the in or face-auth folder lists is
' parsed into oqsB.SlevelData, copied into the right column (oqsT) by WriteOQS and checked row by
' row by OQS_Compare. ENABLED_Control_OqsCust decides which add and update buttons are usable, and
' the text of oqsT(0) also feeds that choice through oqsT_TextChanged.
Imports System.Data.OleDb



Public Class oqsCustF

    Public Shared FormInstance As oqsCustF

    ''' <summary>
    ''' Hides mainF.kaoFitLI and drops the parsed response, so oqsReadB on a later opening of this
    ''' form finds SlevelData empty instead of showing the previous response.
    ''' </summary>
    Private Sub oqsCustF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If mainF.kaoFitLI.Visible Then
            mainF.kaoFitLI.Visible = False
        End If
        If Not oqsB.SlevelData Is Nothing Then
            oqsB.SlevelData = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The order matters: the control arrays must exist before OQS_Title and WriteDB write into
    ''' titleL and dbT, and the file lists and request come after the rows are built.
    ''' </summary>
    Private Sub oqsCustF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        oqsUpdateAllB.Enabled = False
        ReadTitle()
        OQS_ControleLoad()
        OQS_Title()
        WriteDB()

        ' The request file is written only for call modes below 3. At 3 or above, the file lists
        ' stay empty and the delete and read buttons keep their designer state until oqsReadB is
        ' pressed.
        If oqsB.IoqsCall < 3 Then
            OQS_OUTfileShow()
            OQS_INfileShow()
            OQS_KAOfileShow()
            Enebled_outB(False)
            Enebled_inB(False)
            Enebled_kaoB(False)

            Dim SOqs As String = ""
            ' The request is built from the current prescription: the insurer number, the symbol,
            ' the two sides of Sinsu_pres_bangou around "_", and the birth date as yyyyMMdd (empty
            ' when it is not a valid date). It also takes the third character of Scust_pres_quali
            ' and an identifier made of "TAsiquc", NumChoice of the phone number and the current
            ' timestamp.
            SOqs = oqsB.MakeSiquc01reqOQS("", InsuDataB.Sinsu_pres_no(InsuDataB.IpresNo), InsuDataB.Sinsu_pres_kigou(InsuDataB.IpresNo), LeftStrS(InsuDataB.Sinsu_pres_bangou(InsuDataB.IpresNo), "_"), RightStr(InsuDataB.Sinsu_pres_bangou(InsuDataB.IpresNo), "_"), Format(If(IsDate(InsuDataB.Scust_pres_birth(InsuDataB.IpresNo)), Format(CDate(InsuDataB.Scust_pres_birth(InsuDataB.IpresNo)), "yyyyMMdd"), ""), ""), Mid(InsuDataB.Scust_pres_quali(InsuDataB.IpresNo), 3, 1), "TAsiquc" & NumChoice(InsuDataB.Scust_pres_tel(InsuDataB.IpresNo)) & Format(Now, "yyyyMMddHHmmss"), "")

            ' An empty request string means no file is written.
            If Len(SOqs) > 0 Then
                oqsB.FileCheckStartOQS(IniB.Sin_folderOQS)
                ' The file name is the out folder plus "\OQSsiquc01req_", today's date as
                ' yyyyMMdd, the counter ContinueNoOQS returns for "OQSsiquc01reqNo.dat", and
                ' ".xml".
                oqsB.Ssiquc01OutFilename = IniB.Sout_folderOQS & "\OQSsiquc01req_" & Format(Now, "yyyyMMdd") & oqsB.ContinueNoOQS("OQSsiquc01reqNo.dat") & ".xml"
                ' UTF8Encoding(False) writes the file with no byte-order mark, and passing False
                ' to WriteAllText overwrites any file with the same name.
                Dim enc As New System.Text.UTF8Encoding(False)
                My.Computer.FileSystem.WriteAllText(oqsB.Ssiquc01OutFilename, SOqs, False, enc)
            End If
        End If
        ' Mode 0 leaves only read and close usable until a response has been loaded.
        ENABLED_Control_OqsCust(0)

    End Sub


#Region "コントロールカスタム資格確認  ------------------------------------------------------------------"
    ''' <summary>
    ''' Holds 27 item titles, indexes 0 to 26. Its upper bound sizes all three control arrays, so
    ''' adding an item means extending this array, WriteDB and WriteOQS together.
    ''' </summary>
    Dim Stitle(26) As String                            '//項目名の配列
    ''' <summary>
    ''' Generated title labels, one per Stitle entry. All three arrays are indexed in parallel, so
    ''' the same index is the same item in every column.
    ''' </summary>
    Public titleL() As Label                            '//
    ''' <summary>
    ''' Database-side text boxes, filled by WriteDB.
    ''' </summary>
    Public dbT() As TextBox                             '//
    ''' <summary>
    ''' Response-side text boxes, filled by WriteOQS. Each one raises oqsT_TextChanged.
    ''' </summary>
    Public oqsT() As TextBox                            '//

    '//資格確認項目タイトル読み込みを行うルーチンです--------------------------------------------------------------
    Private Sub ReadTitle()

        Stitle(0) = "処理結果状況"
        Stitle(1) = "資格有効性"
        Stitle(2) = "資格喪失事由"
        Stitle(3) = "氏名"
        Stitle(4) = "フリガナ"
        Stitle(5) = "性別"
        Stitle(6) = "生年月日"
        Stitle(7) = "住所"
        Stitle(8) = "被保険者証区分"
        Stitle(9) = "保険者番号"
        Stitle(10) = "記号"
        Stitle(11) = "番号"
        Stitle(12) = "枝番"
        Stitle(13) = "交付年月日"
        Stitle(14) = "有効期限"
        Stitle(15) = "一部負担金割合"
        Stitle(16) = "本人家族"
        Stitle(17) = "種別"
        Stitle(18) = "保険者名称"
        Stitle(19) = "限度額適用認定証提供同意フラグ"
        Stitle(20) = "限度額適用認定証提供同意日時"
        Stitle(21) = "限度額適用認定証区分"
        Stitle(22) = "限度額適用認定証適用区分"
        Stitle(23) = "特定疾病療養受療証提供同意フラグ"
        Stitle(24) = "高額療養費所得区分"
        Stitle(25) = "特記事項"
        Stitle(26) = "照会番号"

    End Sub

    '//資格確認項目コントロールクリアを行うルーチンです--------------------------------------------------------------
    Private Sub OQS_ControleClear()

        ' Shrinks the form back to the height of the template row before the generated rows are
        ' removed and rebuilt.
        Me.Height = (dbT0.Top + dbT0.Height * 2)

        If Not titleL Is Nothing Then
            ' Takes every generated control off the form. The arrays are then set to Nothing so
            ' OQS_ControleLoad can ReDim them from scratch.
            For ii As Integer = UBound(titleL) To 0 Step -1
                Me.Controls.Remove(titleL(ii))
                Me.Controls.Remove(dbT(ii))
                Me.Controls.Remove(oqsT(ii))
            Next
        End If
        titleL = Nothing
        dbT = Nothing
        oqsT = Nothing

        ' The template controls stay on the form; only their text is cleared.
        titleL0.Text = ""
        dbT0.Text = ""
        dbT0.Text = ""
        oqsT0.Text = ""

    End Sub

    '//資格確認項目コントロールロードを行うルーチンです--------------------------------------------------------------
    Private Sub OQS_ControleLoad()

        ' Leaves a 1-pixel gap between rows.
        Dim Spitch As Integer = 1
        Dim i As Integer

        Me.SuspendLayout()
        Call OQS_ControleClear()

        ReDim titleL(Stitle.GetUpperBound(0))
        ReDim dbT(Stitle.GetUpperBound(0))
        ReDim oqsT(Stitle.GetUpperBound(0))
        ' Each row is one template height plus the gap. For example, a template 20 pixels high
        ' gives Spos 21, so row i starts 21*i pixels below the template, up to row 7.
        Dim Spos As Integer = (dbT0.Height + Spitch)
        Dim Htop As Integer
        For i = 0 To Stitle.GetUpperBound(0)
            titleL(i) = New Label
            ' Each copy is placed at the template's left edge and the template's top plus Htop.
            ' Row 0 therefore sits exactly on top of the template.
            Call CtlCopyArrayLbl(titleL0, titleL(i), titleL0.Left, titleL0.Top + Htop)
            Me.Controls.Add(titleL(i))

            dbT(i) = New TextBox
            Call CtlCopyArrayTxt(dbT0, dbT(i), dbT0.Left, dbT0.Top + Htop)
            Me.Controls.Add(dbT(i))

            oqsT(i) = New TextBox
            Call CtlCopyArrayTxt(oqsT0, oqsT(i), oqsT0.Left, oqsT0.Top + Htop)
            ' The handler is attached to every response box, but only index 0 acts on it.
            AddHandler oqsT(i).TextChanged, AddressOf oqsT_TextChanged
            Me.Controls.Add(oqsT(i))
            Htop = Htop + Spos
            ' The address row (index 7) is made three rows tall, and the rows after it are pushed
            ' down by two extra steps. With Spos 21, row 7 starts at 147 and row 8 at 147 + 21 +
            ' 42 = 210.
            If i = 7 Then
                Htop = Htop + (Spos * 2)
                dbT(i).Height = dbT(i).Height * 3
                oqsT(i).Height = oqsT(i).Height * 3
            End If
        Next i

        ' Row 0 overlaps the template controls, so it is brought to the front to stay visible.
        titleL(0).BringToFront()
        dbT(0).BringToFront()
        oqsT(0).BringToFront()

        ' The form height is the caption, the template's top and one row height plus everything
        ' Htop accumulated.
        Me.Height = System.Windows.Forms.SystemInformation.CaptionHeight + dbT0.Top + dbT0.Height + Htop

        ' False skips an immediate layout pass after the controls are added.
        Me.ResumeLayout(False)

    End Sub

    '//資格確認項目コントロールタイトル表示を行うルーチンです---------------------------------------------------
    Private Sub OQS_Title()
        ' Requires titleL, so it must run after OQS_ControleLoad.
        Dim i As Integer
        For i = 0 To Stitle.GetUpperBound(0)
            titleL(i).Text = Stitle(i)
        Next i
    End Sub

    '//OQSopen連携out出力ファイル表示を行うルーチンです---------------------------------------------------
    Private Sub OQS_OUTfileShow()
        Dim i As Integer       'OQSデータレベルカウンター
        ' Errors are suppressed here, so an unreadable out folder does not stop the form loading.
        ' The in and face-auth listings below have no such trap.
        On Error Resume Next    'エラートラップ
        Dim sT() As String = System.IO.Directory.GetFiles(IniB.Sout_folderOQS, "*", System.IO.SearchOption.TopDirectoryOnly)
        outLI.Items.Clear()
        ' Only file names are listed. The delete and read handlers rebuild the full path by
        ' joining the folder, "\" and the selected name.
        For i = 0 To sT.GetUpperBound(0)
            outLI.Items.Add(System.IO.Path.GetFileName(sT(i)))
        Next
    End Sub

    '//OQSopen連携in出力ファイル表示を行うルーチンです---------------------------------------------------
    Private Sub OQS_INfileShow()
        Dim i As Integer
        Dim sT() As String = System.IO.Directory.GetFiles(IniB.Sin_folderOQS, "*", System.IO.SearchOption.TopDirectoryOnly)
        inLI.Items.Clear()
        For i = 0 To sT.GetUpperBound(0)
            inLI.Items.Add(System.IO.Path.GetFileName(sT(i)))
        Next
    End Sub

    '//OQSopen顔認証In出力ファイル表示を行うルーチンです---------------------------------------------------
    Private Sub OQS_KAOfileShow()
        Dim i As Integer
        Dim sT() As String = System.IO.Directory.GetFiles(IniB.Skao_folderOQS, "*", System.IO.SearchOption.TopDirectoryOnly)
        kaoLI.Items.Clear()
        For i = 0 To sT.GetUpperBound(0)
            kaoLI.Items.Add(System.IO.Path.GetFileName(sT(i)))
        Next
    End Sub

    ''' <summary>
    ''' The out list has only a delete button to toggle.
    ''' </summary>
    Private Sub Enebled_outB(ByVal Bflug As Boolean)            '//削除ボタン有効設定---------------------------------------------------------
        outDelateB.Enabled = Bflug
    End Sub
    ''' <summary>
    ''' The in and face-auth lists toggle both delete and read.
    ''' </summary>
    Private Sub Enebled_inB(ByVal Bflug As Boolean)            '//in 削除ボタン有効設定---------------------------------------------------------
        inDelateB.Enabled = Bflug
        inReadB.Enabled = Bflug
    End Sub
    Private Sub Enebled_kaoB(ByVal Bflug As Boolean)            '//kao 削除ボタン有効設定---------------------------------------------------------
        kaoDelateB.Enabled = Bflug
        kaoReadB.Enabled = Bflug
    End Sub

    '//データベース上の内容をコントロール表示を行うルーチンです---------------------------------------------------
    Private Sub WriteDB()
        ' 0:処理結果状況省略
        ' 1:資格有効性省略
        ' 2:資格喪失事由省略
        dbT(0).Text = ""
        ' Items 0 to 2 come only from the response, so their database boxes stay empty and
        ' OQS_Compare starts at index 3.
        dbT(1).Text = ""
        dbT(2).Text = ""
        ' 3:氏名
        dbT(3).Text = InsuDataB.Scust_pres_name(InsuDataB.IpresNo)
        ' 4:フリガナ
        dbT(4).Text = InsuDataB.Scust_pres_furigana(InsuDataB.IpresNo)
        ' 5:性別
        dbT(5).Text = ConvSeibetuMG(False, InsuDataB.Scust_pres_disti(InsuDataB.IpresNo))
        ' 6:生年月日
        dbT(6).Text = InsuDataB.Scust_pres_birth(InsuDataB.IpresNo)
        ' 7:住所
        dbT(7).Text = InsuDataB.Scust_pres_address(InsuDataB.IpresNo)
        ' 8:被保険者証区分
        dbT(8).Text = oqsB.ConvCodeOQS(Mid$(InsuDataB.Scust_pres_quali(InsuDataB.IpresNo), 1, 2), oqsB.Soqs10_code, True)
        ' 9:保険者番号
        dbT(9).Text = InsuDataB.Sinsu_pres_no(InsuDataB.IpresNo)
        ' 10:被保険者証記号
        dbT(10).Text = InsuDataB.Sinsu_pres_kigou(InsuDataB.IpresNo)
        ' 11:被保険者証番号
        dbT(11).Text = LeftStrS(InsuDataB.Sinsu_pres_bangou(InsuDataB.IpresNo), "_")
        ' 12:被保険者証枝番
        dbT(12).Text = FullStrLeft(RightStr(InsuDataB.Sinsu_pres_bangou(InsuDataB.IpresNo), "_"), "0", 2)
        ' 13:被保険者証交付年月日
        dbT(13).Text = InsuDataB.Sinsu_pres_koufu(InsuDataB.IpresNo)
        ' 14:被保険者証有効終了年月日
        dbT(14).Text = InsuDataB.Sinsu_pres_yuukou(InsuDataB.IpresNo)
        ' 15:一部負担金割合
        dbT(15).Text = Format(InsuDataB.Iinsu_pres_futan(InsuDataB.IpresNo), "")
        ' 16:本人家族の別 0,本人 1, 家族
        If InsuDataB.Scust_pres_kubun(InsuDataB.IpresNo) = "0" Then
            ' A kubun of "0" is shown as 本人 and "1" as 家族. Any other value leaves the box empty.
            dbT(16).Text = "本人"
        ElseIf InsuDataB.Scust_pres_kubun(InsuDataB.IpresNo) = "1" Then
            dbT(16).Text = "家族"
        Else
            dbT(16).Text = ""
        End If
        ' 17:種別
        dbT(17).Text = InsuDataB.Scust_pres_kind(InsuDataB.IpresNo)
        ' 18:保険者名称省略
        dbT(18).Text = ""
        ' 19:限度額適用認定証提供同意フラグ
        dbT(19).Text = oqsB.ConvCodeOQS(Mid$(InsuDataB.Scust_pres_quali(InsuDataB.IpresNo), 3, 1), oqsB.Soqs1_code, True)
        ' 20:限度額適用認定証提供同意日時省略
        dbT(20).Text = ""
        ' 21:限度額適用認定証区分
        dbT(21).Text = oqsB.ConvCodeOQS(Mid$(InsuDataB.Scust_pres_quali(InsuDataB.IpresNo), 4, 2), oqsB.Soqs11_code, True)
        ' 22:限度額適用認定証適用区分
        dbT(22).Text = oqsB.ConvCodeOQS(Mid$(InsuDataB.Scust_pres_quali(InsuDataB.IpresNo), 6, 3), oqsB.Soqs12_code, True)
        ' 23:特定疾病療養受療証提供同意フラグ
        dbT(23).Text = oqsB.ConvCodeOQS(Mid$(InsuDataB.Scust_pres_quali(InsuDataB.IpresNo), 9, 1), oqsB.Soqs13_code, True)
        ' 24:高額療養費所得区分
        dbT(24).Text = DIzikogen_syotoku(CInt(Val(Mid$(InsuDataB.Scust_pres_mode(InsuDataB.IpresNo), 6, 2))))
        ' Builds the special-remarks value from characters 2-3 and 4-5 of Scust_pres_mode, keeping
        ' each pair only when its numeric value is above 1. For example, "x0305" gives "0305", and
        ' "x0105" gives "05".
        Dim Stoku As String = ""
        If Val(Mid$(InsuDataB.Scust_pres_mode(InsuDataB.IpresNo), 2, 2)) > 1 Then
            Stoku = Mid$(InsuDataB.Scust_pres_mode(InsuDataB.IpresNo), 2, 2)
        End If
        If Val(Mid$(InsuDataB.Scust_pres_mode(InsuDataB.IpresNo), 4, 2)) > 1 Then
            Stoku = Stoku & Mid$(InsuDataB.Scust_pres_mode(InsuDataB.IpresNo), 4, 2)
        End If
        dbT(25).Text = Stoku
        ' 26:照会番号
        dbT(26).Text = InsuDataB.Scust_pres_reference(InsuDataB.IpresNo)
    End Sub

    ''' <summary>
    ''' Every value is row 0 of SlevelData at the column that DIoqs_kou_val returns for the item
    ''' name. Coded items go through ConvCodeOQS or ConvBusinessCodeOQS with True.
    ''' </summary>
    Public Sub WriteOQS()
        ' With errors resumed, an item that cannot be found or converted leaves its box as it was
        ' and the remaining items are still filled.
        On Error Resume Next    'エラートラップ
        ' 0:処理結果状況
        oqsT(0).Text = oqsB.ConvCodeOQS(oqsB.SlevelData(oqsB.DIoqs_kou_val("処理結果状況"), 0), oqsB.Soqs4_code, True)
        ' 1:資格有効性
        oqsT(1).Text = oqsB.ConvCodeOQS(oqsB.SlevelData(oqsB.DIoqs_kou_val("資格有効性"), 0), oqsB.Soqs6_code, True)
        ' 2:資格喪失事由
        oqsT(2).Text = oqsB.ConvCodeOQS(oqsB.SlevelData(oqsB.DIoqs_kou_val("資格喪失事由"), 0), oqsB.Soqs8_code, True)
        ' 3:氏名
        oqsT(3).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0)
        ' 4:フリガナ
        oqsT(4).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名カナ"), 0)
        ' 5:性別
        oqsT(5).Text = oqsB.ConvBusinessCodeOQS("性別", oqsB.SlevelData(oqsB.DIoqs_kou_val("性別1"), 0), True)
        ' 6:生年月日
        oqsT(6).Text = DateChangeNum(oqsB.SlevelData(oqsB.DIoqs_kou_val("生年月日"), 0))
        ' 7:住所
        oqsT(7).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("住所"), 0)
        ' 8:被保険者証区分
        oqsT(8).Text = oqsB.ConvBusinessCodeOQS("被保険者証区分", oqsB.SlevelData(oqsB.DIoqs_kou_val("被保険者証区分"), 0), True)
        ' 9:保険者番号
        oqsT(9).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("保険者番号"), 0)
        ' 10:被保険者証記号
        oqsT(10).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("被保険者証記号"), 0)
        ' 11:被保険者証番号
        oqsT(11).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("被保険者証番号"), 0)
        ' 12:被保険者証枝番
        oqsT(12).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("被保険者証枝番"), 0)
        ' 13:被保険者証交付年月日
        oqsT(13).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("被保険者証交付年月日"), 0)
        ' 14:被保険者証有効終了年月日
        oqsT(14).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("被保険者証有効終了年月日"), 0)
        ' 15:一部負担金割合 16:本人家族の別 17:種別
        Dim Soku As String = ""
        ' Rows 15 to 17 are filled by whatever AcquKindFtanOQS leaves in the Text arguments it is
        ' given, based on the insurer number, the converted birth date, the preschool flag, the
        ' two burden ratios and the self/family value.
        oqsB.AcquKindFtanOQS(oqsB.SlevelData(oqsB.DIoqs_kou_val("保険者番号"), 0), DateChangeNum(oqsB.SlevelData(oqsB.DIoqs_kou_val("生年月日"), 0)), oqsB.SlevelData(oqsB.DIoqs_kou_val("未就学区分"), 0), _
                                             oqsB.SlevelData(oqsB.DIoqs_kou_val("被保険者証一部負担金割合"), 0), oqsB.SlevelData(oqsB.DIoqs_kou_val("高齢受給者証一部負担金割合"), 0), _
                                             oqsB.SlevelData(oqsB.DIoqs_kou_val("本人・家族の別"), 0), _
                                             oqsT(17).Text, Soku, oqsT(16).Text, oqsT(15).Text)
        ' The value returned in Soku is not displayed.
        Soku = ""
        ' Normalises the burden ratio through Val. For example, "030" becomes "30", and
        ' non-numeric text becomes "0".
        oqsT(15).Text = Format(Val(oqsT(15).Text), "")
        oqsT(16).Text = oqsT(16).Text
        oqsT(17).Text = oqsT(17).Text
        ' 18:保険者名称
        oqsT(18).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("保険者名称"), 0)
        ' 19:限度額適用認定証提供同意フラグ
        oqsT(19).Text = oqsB.ConvBusinessCodeOQS("限度額適用認定証提供同意フラグ", oqsB.SlevelData(oqsB.DIoqs_kou_val("限度額適用認定証提供同意フラグ"), 0), True)
        ' 20:限度額適用認定証提供同意日時
        oqsT(20).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("限度額適用認定証提供同意日時"), 0)
        ' 21:限度額適用認定証区分
        oqsT(21).Text = oqsB.ConvBusinessCodeOQS("限度額適用認定証区分", oqsB.SlevelData(oqsB.DIoqs_kou_val("限度額適用認定証区分"), 0), True)
        ' 22:限度額適用認定証適用区分
        oqsT(22).Text = oqsB.ConvBusinessCodeOQS("限度額適用認定証適用区分", oqsB.SlevelData(oqsB.DIoqs_kou_val("限度額適用認定証適用区分"), 0), True)
        ' 23:特定疾病療養受療証提供同意フラグ
        oqsT(23).Text = oqsB.ConvBusinessCodeOQS("特定疾病療養受療証認定疾病区分", oqsB.SlevelData(oqsB.DIoqs_kou_val("特定疾病療養受療証認定疾病区分"), 0), True)
        ' 24:高額療養費所得区分
        Dim Stoku As String = ""
        Dim Sgendo As String = ""
        Dim Slevi As String = ""
        ' AcquGendoOQS derives the income class, the limit text and the level from the insurer
        ' number, the birth date, the limit category and the two burden ratios.
        oqsB.AcquGendoOQS(oqsB.SlevelData(oqsB.DIoqs_kou_val("保険者番号"), 0), DateChangeNum(oqsB.SlevelData(oqsB.DIoqs_kou_val("生年月日"), 0)), _
                          oqsB.SlevelData(oqsB.DIoqs_kou_val("限度額適用認定証適用区分"), 0), _
                          oqsB.SlevelData(oqsB.DIoqs_kou_val("被保険者証一部負担金割合"), 0), _
                          oqsB.SlevelData(oqsB.DIoqs_kou_val("高齢受給者証一部負担金割合"), 0), _
                          Stoku, Sgendo, Slevi)
        ' Row 24 shows the level and the income class joined by "_". Row 25 receives the limit
        ' text.
        oqsT(24).Text = Slevi & "_" & Stoku
        ' 25:特記事項
        oqsT(25).Text = Sgendo
        ' 26:照会番号
        oqsT(26).Text = oqsB.SlevelData(oqsB.DIoqs_kou_val("照会番号"), 0)
    End Sub

    ''' <summary>
    ''' Rows 0 to 2 are skipped because the database side has no values for them.
    ''' </summary>
    Private Sub OQS_Compare()
        Dim i As Integer          'カウンター
        Dim SdbT As String = ""
        Dim SoqsT As String = ""
        For i = 3 To UBound(oqsT)
            SdbT = ""
            SoqsT = ""
            Select Case i
                ' Kana, address, insurer number, symbol, number, branch and burden ratio are
                ' compared after ChrCnd, ClearSpace and ClearKaigyou. Differences those helpers
                ' remove therefore do not count.
                Case 4, 7, 9, 10, 11, 12, 15
                    SdbT = ClearKaigyou(ClearSpace(ChrCnd(dbT(i).Text)))
                    SoqsT = ClearKaigyou(ClearSpace(ChrCnd(oqsT(i).Text)))
                ' The three date rows are compared only after NumChoice on both sides.
                Case 6, 13, 14
                    SdbT = NumChoice(dbT(i).Text)
                    SoqsT = NumChoice(oqsT(i).Text)
                Case Else
                    SdbT = dbT(i).Text
                    SoqsT = oqsT(i).Text
            End Select
            ' Mismatched rows are tinted light red. Nothing here resets the colour, so a row stays
            ' tinted after a later response that matches.
            If SdbT <> SoqsT Then
                dbT(i).BackColor = Color.FromArgb(255, 255, 200, 200)
                oqsT(i).BackColor = Color.FromArgb(255, 255, 200, 200)
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Adds the response as a new customer, passing a yyMMddHHmmss timestamp to OQSCustAdd.
    ''' </summary>
    Private Sub oqsAddB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oqsAddB.Click        '//oqsaddボタンがクリックされた場合の処理-------------------------------------------------
        'フォーカスな人の情報追加
        Dim oqsAccess As Data.OleDb.OleDbConnection

        oqsAccess = OpenNewTyouzaiCON()
        Dim HStr As String = Format(Now, "yyMMddHHmmss")
        ' On failure the connection is closed and no message is shown.
        If oqsB.OQSCustAdd(oqsAccess, HStr, 0) = False Then
            CloseNewTyouzaiCON(oqsAccess)
            Return
        End If
        MsgBox(Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0)) & " 様のデータを登録しました。" & vbCrLf & Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0)) & " 様を患者コンボから選択して入力を進めてください。")
        CloseNewTyouzaiCON(oqsAccess)
        ' Returns to mode 0 so the add cannot be pressed twice for the same response.
        ENABLED_Control_OqsCust(0)

    End Sub

    ''' <summary>
    ''' All four update handlers follow the same path and differ only in the mode passed to
    ''' OQSCustUpdate (1, 6, 7 or 8) and in the message. Each exit path must close the connection.
    ''' </summary>
    Private Sub oqsUpdateAllB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oqsUpdateAllB.Click        '//oqsUpdateAllボタンがクリックされた場合の処理-------------------------------------------------
        Dim oqsAccess As Data.OleDb.OleDbConnection

        oqsAccess = OpenNewTyouzaiCON()

        If oqsB.OQSCustUpdate(oqsAccess, 0, 1) = False Then
            CloseNewTyouzaiCON(oqsAccess)
            Return
        End If
        MsgBox(Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0)) & " 様のデータを更新しました。")
        ' After the update, the customer is reloaded by the response name. Then
        ' ReplaceCustPresDataInDa and HyouziCustDaHy refresh the main display on the same open
        ' connection.
        If mainF.CUST_YOMIKOMI(oqsAccess, Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0))) = False Then
            ' If the reload fails, the cursor is reset and the connection closed, but the button
            ' mode is left unchanged.
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            CloseNewTyouzaiCON(oqsAccess)
            Exit Sub
        End If
        InsuDataB.ReplaceCustPresDataInDa(InsuDataB.IpresNo)
        DataHyouziB.HyouziCustDaHy(oqsAccess, InsuDataB.IpresNo)

        CloseNewTyouzaiCON(oqsAccess)
        ENABLED_Control_OqsCust(0)


    End Sub

    ''' <summary>
    ''' Mode 6; the message reports that both the insurance and the limit data were updated.
    ''' </summary>
    Private Sub oqsUpdateInsLimB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oqsUpdateInsLimB.Click        '//保限度更新
        Dim oqsAccess As Data.OleDb.OleDbConnection

        oqsAccess = OpenNewTyouzaiCON()

        If oqsB.OQSCustUpdate(oqsAccess, 0, 6) = False Then
            CloseNewTyouzaiCON(oqsAccess)
            Return
        End If
        MsgBox(Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0)) & " 様の保険と限度額のデータを更新しました。")
        If mainF.CUST_YOMIKOMI(oqsAccess, Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0))) = False Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            CloseNewTyouzaiCON(oqsAccess)
            Exit Sub
        End If
        InsuDataB.ReplaceCustPresDataInDa(InsuDataB.IpresNo)
        DataHyouziB.HyouziCustDaHy(oqsAccess, InsuDataB.IpresNo)
        CloseNewTyouzaiCON(oqsAccess)
        ENABLED_Control_OqsCust(0)
    End Sub

    ''' <summary>
    ''' Mode 7; the message reports that the insurance data was updated.
    ''' </summary>
    Private Sub oqsUpdateInsB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oqsUpdateInsB.Click        '//oqsUpdateInsボタンがクリックされた場合の処理-------------------------------------------------
        Dim oqsAccess As Data.OleDb.OleDbConnection

        oqsAccess = OpenNewTyouzaiCON()

        If oqsB.OQSCustUpdate(oqsAccess, 0, 7) = False Then
            CloseNewTyouzaiCON(oqsAccess)
            Return
        End If
        MsgBox(Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0)) & " 様の保険のデータを更新しました。")
        If mainF.CUST_YOMIKOMI(oqsAccess, Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0))) = False Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            CloseNewTyouzaiCON(oqsAccess)
            Exit Sub
        End If
        InsuDataB.ReplaceCustPresDataInDa(InsuDataB.IpresNo)
        DataHyouziB.HyouziCustDaHy(oqsAccess, InsuDataB.IpresNo)
        CloseNewTyouzaiCON(oqsAccess)
        ENABLED_Control_OqsCust(0)
    End Sub

    ''' <summary>
    ''' Mode 8; the message reports that the limit data was updated.
    ''' </summary>
    Private Sub oqsUpdateLimB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oqsUpdateLimB.Click        '//oqsUpdateLimボタンがクリックされた場合の処理-------------------------------------------------
        Dim oqsAccess As Data.OleDb.OleDbConnection

        oqsAccess = OpenNewTyouzaiCON()

        If oqsB.OQSCustUpdate(oqsAccess, 0, 8) = False Then
            CloseNewTyouzaiCON(oqsAccess)
            Return
        End If
        MsgBox(Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0)) & " 様の限度額のデータを更新しました。")
        If mainF.CUST_YOMIKOMI(oqsAccess, Trim(oqsB.SlevelData(oqsB.DIoqs_kou_val("氏名"), 0))) = False Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            CloseNewTyouzaiCON(oqsAccess)
            Exit Sub
        End If
        InsuDataB.ReplaceCustPresDataInDa(InsuDataB.IpresNo)
        DataHyouziB.HyouziCustDaHy(oqsAccess, InsuDataB.IpresNo)
        CloseNewTyouzaiCON(oqsAccess)
        ENABLED_Control_OqsCust(0)
    End Sub

    ''' <summary>
    ''' Delete is enabled only when the selected name contains "xml".
    ''' </summary>
    Private Sub outLI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles outLI.Click
        If InStr(outLI.Text, "xml") > 0 Then
            Enebled_outB(True)
        End If
    End Sub
    ''' <summary>
    ''' Read and delete are enabled only when the selected name contains "xml".
    ''' </summary>
    Private Sub inLI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles inLI.Click
        If InStr(inLI.Text, "xml") > 0 Then
            Enebled_inB(True)
        End If
    End Sub
    ''' <summary>
    ''' Same rule as the in list, for the face-auth folder.
    ''' </summary>
    Private Sub kaoLI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles kaoLI.Click
        If InStr(kaoLI.Text, "xml") > 0 Then
            Enebled_kaoB(True)
        End If
    End Sub

    ''' <summary>
    ''' If the file is gone, nothing happens and the button stays enabled. Otherwise the list is
    ''' rebuilt and the selection and buttons are reset.
    ''' </summary>
    Private Sub outDelateB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles outDelateB.Click
        If My.Computer.FileSystem.FileExists(IniB.Sout_folderOQS & "\" & outLI.Text) Then
            My.Computer.FileSystem.DeleteFile(IniB.Sout_folderOQS & "\" & outLI.Text)
            OQS_OUTfileShow()
            outLI.ClearSelected()
            Enebled_outB(False)
        End If
    End Sub
    ''' <summary>
    ''' Same as the out delete, for the in folder.
    ''' </summary>
    Private Sub inDelateB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles inDelateB.Click
        If My.Computer.FileSystem.FileExists(IniB.Sin_folderOQS & "\" & inLI.Text) Then
            My.Computer.FileSystem.DeleteFile(IniB.Sin_folderOQS & "\" & inLI.Text)
            OQS_INfileShow()
            inLI.ClearSelected()
            Enebled_inB(False)
        End If
    End Sub
    ''' <summary>
    ''' Same as the out delete, for the face-auth folder.
    ''' </summary>
    Private Sub kaoDelateB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles kaoDelateB.Click
        If My.Computer.FileSystem.FileExists(IniB.Skao_folderOQS & "\" & kaoLI.Text) Then
            My.Computer.FileSystem.DeleteFile(IniB.Skao_folderOQS & "\" & kaoLI.Text)
            OQS_KAOfileShow()
            kaoLI.ClearSelected()
            Enebled_kaoB(False)
        End If
    End Sub

    ''' <summary>
    ''' ReadResOQS parses the selected file into SlevelData. A response with fewer than 21 entries
    ''' in its first dimension is rejected silently.
    ''' </summary>
    Private Sub inReadB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles inReadB.Click
        If Not oqsB.ReadResOQS(IniB.Sin_folderOQS & "\" & inLI.Text) Then
            Exit Sub
        End If
        If oqsB.SlevelData Is Nothing Then Exit Sub
        If oqsB.SlevelData.GetUpperBound(0) < 20 Then
            Exit Sub
        End If
        ' Only result status 1 is accepted here; any other or missing status is ignored without
        ' a message.
        If Val(oqsB.SlevelData(oqsB.DIoqs_kou_val("処理結果状況"), 0)) = 1 Then
            ' WriteOQS changes oqsT(0), which triggers oqsT_TextChanged. The mode-3 call after it
            ' then overrides whatever that handler chose.
            WriteOQS()
            OQS_Compare()
            ENABLED_Control_OqsCust(3)
        End If
    End Sub

    Private Sub kaoReadB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles kaoReadB.Click
        ' Same checks as the in-folder read, except that a status other than 1 is reported and the
        ' buttons drop back to mode 0.
        If Not oqsB.ReadResOQS(IniB.Skao_folderOQS & "\" & kaoLI.Text) Then
            Exit Sub
        End If
        If oqsB.SlevelData Is Nothing Then Exit Sub
        If oqsB.SlevelData.GetUpperBound(0) < 20 Then
            Exit Sub
        End If
        If Val(oqsB.SlevelData(oqsB.DIoqs_kou_val("処理結果状況"), 0)) = 1 Then
            Call WriteOQS()
            OQS_Compare()
            ENABLED_Control_OqsCust(3)
        Else
            MsgBox("処理結果状況にエラーが発生しました")
            ENABLED_Control_OqsCust(0)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes all three file lists. It can also redisplay a response that is already parsed but
    ''' not yet shown.
    ''' </summary>
    Private Sub oqsReadB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oqsReadB.Click
        OQS_OUTfileShow()
        OQS_INfileShow()
        OQS_KAOfileShow()

        If oqsB.SlevelData Is Nothing Then
            Exit Sub
        End If
        ' A response that is already displayed is not written again.
        If Len(oqsT(0).Text) > 0 Then Exit Sub
        If oqsB.SlevelData.GetUpperBound(0) < 20 Then
            Exit Sub
        End If
        ' Unlike the file readers, this path does not force mode 3, so the button mode is whatever
        ' oqsT_TextChanged chose.
        If Val(oqsB.SlevelData(oqsB.DIoqs_kou_val("処理結果状況"), 0)) = 1 Then
            WriteOQS()
            OQS_Compare()
        Else
            MsgBox("処理結果状況にエラーが発生しました")
        End If
    End Sub

    Private Sub oqsEndB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oqsEndB.Click        '//oqsEndボタンがクリックされた場合の処理-------------------------------------------------
        If Not (Me Is Nothing) Then
            Me.Close()          '//サブフォームを閉じる
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Mode 0 allows only read, 1 only add, 2 only the updates, and 3 add and updates together.
    ''' Close stays enabled in every mode, and any other value changes nothing.
    ''' </summary>
    Private Sub ENABLED_Control_OqsCust(ByVal Iflug1 As Integer)
        Dim Sheader As String = "資格確認"
        Select Case Iflug1
            Case 0
                Me.Text = Sheader & "ファイル出力"
                oqsReadB.Enabled = True
                oqsEndB.Enabled = True
                oqsAddB.Enabled = False
                oqsUpdateAllB.Enabled = False
                oqsUpdateInsLimB.Enabled = False
                oqsUpdateInsB.Enabled = False
                oqsUpdateLimB.Enabled = False
            Case 1
                Me.Text = Sheader & "ファイル追加"
                oqsReadB.Enabled = False
                oqsEndB.Enabled = True
                oqsAddB.Enabled = True
                oqsUpdateAllB.Enabled = False
                oqsUpdateInsLimB.Enabled = False
                oqsUpdateInsB.Enabled = False
                oqsUpdateLimB.Enabled = False
            Case 2
                Me.Text = Sheader & "ファイル更新"
                oqsReadB.Enabled = False
                oqsEndB.Enabled = True
                oqsAddB.Enabled = False
                oqsUpdateAllB.Enabled = True
                oqsUpdateInsLimB.Enabled = True
                oqsUpdateInsB.Enabled = True
                oqsUpdateLimB.Enabled = True
            Case 3
                Me.Text = Sheader & "ファイル追加・更新"
                oqsReadB.Enabled = False
                oqsEndB.Enabled = True
                oqsAddB.Enabled = True
                oqsUpdateAllB.Enabled = True
                oqsUpdateInsLimB.Enabled = True
                oqsUpdateInsB.Enabled = True
                oqsUpdateLimB.Enabled = True
        End Select

    End Sub


    ''' <summary>
    ''' GetIndex finds the sender's position in oqsT. Only row 0 showing "正常終了" acts: call mode 2 or
    ''' 3 enables the updates, and mode 4 enables add. Any other call mode leaves the buttons as
    ''' they are.
    ''' </summary>
    Private Sub oqsT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim I As Integer = GetIndex(sender, oqsT)
        If I = 0 Then
            If oqsT(I).Text = "正常終了" Then
                If oqsB.IoqsCall = 2 Or oqsB.IoqsCall = 3 Then
                    ENABLED_Control_OqsCust(2)
                ElseIf oqsB.IoqsCall = 4 Then
                    ENABLED_Control_OqsCust(1)
                End If
            End If
        End If
    End Sub

End Class
