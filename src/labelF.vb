' Edits label text and label-sheet layouts, and prints either free-form RTF labels or dispensing
' labels onto chosen cells of a sheet. Nine layout fields (column and row counts, offsets, cell
' and text sizes, gaps) are kept in step with nine text boxes: DataKaki writes the fields into the
' boxes, and tack_setT_TextChanged validates the boxes, then calls DataYomi and SheetShow, which
' rebuilds the clickable grid OBlabelL. Cells painted blue in that grid are the ones every print
' path fills. Printing attaches a PrintPage handler to mainB.PrinDocu for one job only, and
' multi-page jobs carry their position between pages in the counter fields. Layouts are stored in
' Form.dat, one comma-separated line per named layout, and RTF templates are stored in the
' Label\rtf folder.
Option Explicit On
Imports System.IO
Imports System.Drawing.Printing

Public Class labelF
    ''' <summary>
    ''' Layout record fields, read by DataYomi and LabelFormRead and written by label_saveB. The
    ''' defaults describe 5 columns by 13 rows, which is 65 cells. Widths, heights, offsets and gaps
    ''' go straight into the print coordinate arithmetic.
    ''' </summary>
    Dim Slabel_name As [String] = "65面"
    Dim SH_Lsuu_x As Integer = 5
    Dim SH_Lsuu_y As Integer = 13
    Dim SI_offset_x As Single = 4.9
    Dim SI_offset_y As Single = 13.2
    Dim SI_Lmen_width As Single = 38.1
    Dim SI_Lmen_height As Single = 21.25
    ''' <summary>
    ''' Printable width inside a cell. Half the difference between cell width and text width is used
    ''' as the left inset, so the defaults give (38.1 − 36) / 2 = 1.05.
    ''' </summary>
    Dim SI_Ltext_width As Single = 36
    Dim SI_space_x As Single = 2.5
    Dim SI_space_y As Single = 0
    ''' <summary>
    ''' Current formatting that FontSet applies to labelRT's selection. Load fills these from
    ''' LabelStete.dat or from defaults, and FormClosed writes the toolbar values back.
    ''' </summary>
    Dim Ssel_font_name As String
    Dim SIsel_font_size As Single
    Dim Bsel_font_bold As Boolean
    Dim Csel_font_color As System.Drawing.Color
    ''' <summary>
    ''' True while labelRT_MouseDown copies the selection's formatting into the toolbar, so the
    ''' change handlers ignore the events that this copying raises.
    ''' </summary>
    Dim BchangeFlug As Boolean = False
    Dim Sprint As String
    ''' <summary>
    ''' Grid selection anchors as (column, row). A plain click sets both id1 and id2; a Shift click
    ''' sets only id2. OBlabelL_Click fills the rectangle between them.
    ''' </summary>
    Dim SH_id1_x As Integer = 0
    Dim SH_id1_y As Integer = 0
    Dim SH_id2_x As Integer = 0
    Dim SH_id2_y As Integer = 0
    ''' <summary>
    ''' Print mode: 1 is plain RTF labels, 2 and 3 are the two dispensing-label layouts, and 10 is
    ''' added to each for the landscape choice. Values above 10 select landscape paper in the
    ''' Handler methods and swapped or mirrored coordinates in the page code.
    ''' </summary>
    Dim SHpri_flug As Integer
    ''' <summary>
    ''' Position carried between PrintPage calls of one dispensing-label job: the next row to print
    ''' for each layout, the labels already printed for a row split across pages, and the cell to
    ''' start at on the next page. LabelHandlerTaiPrint resets all five before each job.
    ''' </summary>
    Dim Iyou_ch_count As Integer = 0
    Dim Ibun_ch_count As Integer = 0
    Dim Ilbl_count As Integer = 0
    Dim Ix_count As Integer = 0
    Dim Iy_count As Integer = 0

    ''' <summary>
    ''' Preview grid built by SheetShow, indexed (column, row). A cell whose BackColor is exactly
    ''' ARGB 255,0,0,255 counts as selected for printing; white means unselected. The print code
    ''' compares this exact colour.
    ''' </summary>
    Dim OBlabelL(,) As Label
    ''' <summary>
    ''' Held from Load to FormClosed. It is named after the product name, so every running copy of
    ''' the application shares it.
    ''' </summary>
    Dim appMutex As System.Threading.Mutex

    Private Sub labelF_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        GuideB7.GuideIndicateGu("PrDiInLa2", 1)
    End Sub

    Private Sub labelF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releasing it lets the next copy's Load acquire the mutex. Load stores it here only when
        ' it acquired it, so only a copy that owns the mutex releases it.
        If appMutex IsNot Nothing Then
            appMutex.ReleaseMutex()
            appMutex.Close()
            appMutex = Nothing
        End If
        '終了処理
        Dim fore_color As String = ""
        ' The state line has a leading ST tag followed by font name, size, bold flag, ARGB colour
        ' and orientation, each ended by a comma. Load reads fields 1 to 5 in this same order.
        ' Opaque black, for example, is written as -16777216.
        fore_color = "ST," & ts_fontCO.Text & ","
        fore_color &= ts_font_sizeCO.Text & ","

        fore_color &= Bsel_font_bold & ","
        fore_color &= Format(ts_fore_colorT.BackColor.ToArgb, "") & ","
        fore_color &= ts_print_turnCO.Text & ","
        ' Saved as shift_jis, the same encoding Load reads with, so non-ASCII font names
        ' round-trip.
        My.Computer.FileSystem.WriteAllText(mainB.SinfoDir & "\TaData\State\LabelStete.dat", fore_color, False, System.Text.Encoding.GetEncoding("shift_jis"))
    End Sub

    Private Sub labelF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' WaitOne(0) tests ownership without waiting. False means another copy already holds the
        ' mutex, and this copy exits.
        Dim mutex As New System.Threading.Mutex(False, System.Windows.Forms.Application.ProductName)
        '既に起動しているか、ミューテックスの所有権を要求する
        If mutex.WaitOne(0, False) = False Then
            MsgBox("二重起動はできません。")
            GuideB7.FormZolder()
            System.Windows.Forms.Application.Exit()
            mutex.Close()
        Else
            appMutex = mutex
        End If

        ts_print_turnCO.Items.Add("縦向き印刷")
        ts_print_turnCO.Items.Add("横向き印刷")

        ' Indices 1 to 5 skip the ST tag written by FormClosed. Val turns the saved ARGB text back
        ' into the same integer, and Bsel_font_bold takes the written True or False text.
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\TaData\State\LabelStete.dat") = True Then
            Dim Sfore_color As String = My.Computer.FileSystem.ReadAllText(mainB.SinfoDir & "\TaData\State\LabelStete.dat", System.Text.Encoding.GetEncoding("shift_jis"))
            Ssel_font_name = Usefle.SeekStrRight(Sfore_color, ",", 1)
            SIsel_font_size = Val(Usefle.SeekStrRight(Sfore_color, ",", 2))
            Bsel_font_bold = Usefle.SeekStrRight(Sfore_color, ",", 3)
            Csel_font_color = Color.FromArgb(Val(Usefle.SeekStrRight(Sfore_color, ",", 4)))
            ts_print_turnCO.Text = Usefle.SeekStrRight(Sfore_color, ",", 5)
        Else
            ' Defaults used when no state file exists: size 10, not bold, opaque black, portrait.
            Ssel_font_name = "ＭＳ ゴシック"
            SIsel_font_size = 10
            Bsel_font_bold = False
            Csel_font_color = Color.FromArgb(255, 0, 0, 0)
            ts_print_turnCO.Text = "縦向き印刷"
        End If

        ' The font and size combos are filled before their Text is set, so the saved values match
        ' existing items.
        Usefle.SetFontTSCombo(ts_fontCO, False)
        ts_fontCO.Text = Ssel_font_name
        Dim c As Integer
        ' Sizes offered run from 7 to 50. A saved size outside that range still shows as typed
        ' text.
        For c = 7 To 50
            ts_font_sizeCO.Items.Add(c)
        Next
        ts_font_sizeCO.Text = Format(SIsel_font_size, "")
        ts_fore_colorT.BackColor = Csel_font_color
        ' The bold toggle keeps its state in its own BackColor. ts_font_boldB_Click compares
        ' against the pale yellow off colour, so both colours must stay in step with that handler
        ' and with labelRT_MouseDown.
        If Bsel_font_bold = True Then
            ts_font_boldB.BackColor = Color.FromArgb(255, 100, 255, 0)
            ts_font_boldB.Font = New Font("MS ゴシック", 11, FontStyle.Bold)
        Else
            ts_font_boldB.BackColor = Color.FromArgb(255, 255, 255, 192)
            ts_font_boldB.Font = New Font("MS ゴシック", 11)
        End If

        '初期設定とリスト作成
        MakeRtfList()
        ' Fills the layout list only. The template list was filled by the preceding MakeRtfList.
        LabelFormRead("", False)

        '初期設定
        FontSet()
        ' Order matters here. SheetShow builds the grid from the default fields, then DataKaki
        ' pushes those fields into the boxes, and their TextChanged events rebuild the grid from
        ' the boxes.
        SheetShow()
        DataKaki()
    End Sub

    Private Sub ts_fore_colorB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_fore_colorB.Click
        ' Static keeps the custom colours for the life of this form, so colours added in one
        ' dialog appear in the next one despite the Reset at the end.
        Static aryCustomColor() As Integer = New Integer() {RGB(255, 0, 0), RGB(0, 255, 0), RGB(0, 0, 255)}

        Try
            ' Accepting the dialog sets ts_fore_colorT.BackColor, and that control's change
            ' handler applies the colour to the selected text.
            With colorCD
                ' 選択されている色
                .Color = ts_fore_colorT.ForeColor

                ' ユーザー定義の色を設定
                .CustomColors = aryCustomColor

                ' ユーザー定義の色の作成をコントロールが可能なように設定する
                .AllowFullOpen = True

                ' いかなる色も選択可能にする
                .AnyColor = True

                ' 作成したカスタムカラーを表示
                .FullOpen = False

                ' 単色だけを選択可能にする
                .SolidColorOnly = True

                ' [ヘルプ]ボタンを表示
                .ShowHelp = True

                ' ダイアログの表示
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' 選択された色を、クライアント領域でのテキストの色とする
                    ts_fore_colorT.BackColor = .Color

                    ' ユーザー定義の色を更新する
                    aryCustomColor = .CustomColors
                End If

                ' カラー ダイアログボックスのカスタム色を、既定の一連の色に変更する
                colorCD.Reset()
            End With
        Catch ex As Exception
            ' エラーメッセージを表示する
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Loads any chosen file into labelRT. A load failure, such as a file that is not RTF, reaches
    ''' the outer handler and is shown as a message.
    ''' </summary>
    Private Sub ts_open_fileB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_open_fileB.Click
        Try
            With labelOFD
                .CheckFileExists = True                                                         '存在しないファイルが指定されたときに警告を表示する
                .CheckPathExists = True                                                         '存在しないパスが指定されたときに警告を表示する
                .DefaultExt = "rtf"                                                 'ファイル名の拡張子を指定する
                .DereferenceLinks = True                                                        'ショートカットをたどるようにする
                .Filter = "リッチテキストファイル (*.rtf)|*.rtf|すべてのファイル|*.*"
                .Multiselect = False                                                            '複数のファイルを選択できないようにする
                .RestoreDirectory = True                                                        '現在のディレクトリを復元するようにする
                .ShowHelp = False                                                               'ヘルプボタンを表示しない
                .ShowReadOnly = False                                                           '読み取り専用ファイルとして開くチェックボックスを表示しない
                .ReadOnlyChecked = False                                                        '読み取り専用ファイルとして開くチェックボックスをオフにする
                .Title = "ファイルを開く"
                .ValidateNames = True                                                           'ファイル名として有効なファイル名だけ受け付ける
                'ダイアログボックスを表示する
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    'ファイル選択されたときにファイル名を取得する
                    Try
                        Dim FileName As String = .FileName
                        ' The inner handler rethrows, so the outer Catch is the one that shows the
                        ' message.
                        labelRT.LoadFile(FileName)
                    Catch ex As Exception
                        Throw ex
                    End Try
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Saves labelRT as RTF to any chosen path. This is separate from the named templates kept in
    ''' the Label\rtf folder.
    ''' </summary>
    Private Sub ts_save_fileB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_save_fileB.Click
        Try
            With labelSFD
                .AddExtension = True                                 'ユーザーが拡張子を省略したとき、拡張子を自動的につけるか
                .CheckPathExists = True                              '存在しないパスが指定されたときに警告するか
                .CreatePrompt = False                                '存在しないファイルが指定されたとき新規作成するか問い合わせるか
                .OverwritePrompt = True                              '既存のファイル名を保存しようとしたときに上書き経問い合わせるか
                .ValidateNames = True                                'ファイル名として有効なファイル名だけ受け付けるか
                .ShowHelp = False                                    'ヘルプボタンを表示するか
                .DefaultExt = "rtf"                                  'ファイル名の拡張子
                .Filter = "リッチテキストファイル (*.rtf)|*.rtf|すべてのファイル|*.*"
                .FilterIndex = 1                                 '初期選択するファイルにインデックスを指定する
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    labelRT.SaveFile(.FileName, RichTextBoxStreamType.RichText)
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' The colour, font, size and bold handlers share one pattern. They ignore changes raised while
    ''' labelRT_MouseDown syncs the toolbar, and they ignore changes when no text is selected.
    ''' Otherwise they update the matching field and let FontSet apply all four fields to the
    ''' selection.
    ''' </summary>
    Private Sub ts_fore_colorT_BackColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_fore_colorT.BackColorChanged
        If BchangeFlug = True Then
            Exit Sub
        Else
            ' With no selection the field is not updated either, yet FormClosed still saves the
            ' value the toolbar shows.
            If labelRT.SelectionLength < 1 Then
                Exit Sub
            End If
            Csel_font_color = ts_fore_colorT.BackColor
            FontSet()
        End If
    End Sub

    Private Sub ts_fontCO_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_fontCO.SelectedIndexChanged
        If BchangeFlug = True Then
            Exit Sub
        Else
            If labelRT.SelectionLength < 1 Then
                Exit Sub
            End If
            Ssel_font_name = ts_fontCO.Text
            FontSet()
        End If
    End Sub

    Private Sub ts_font_sizeCO_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_font_sizeCO.SelectedIndexChanged
        If BchangeFlug = True Then
            Exit Sub
        Else
            If labelRT.SelectionLength < 1 Then
                Exit Sub
            End If
            SIsel_font_size = ts_font_sizeCO.Text
            FontSet()
        End If
    End Sub

    Private Sub ts_font_boldB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_font_boldB.Click
        If BchangeFlug = True Then
            Exit Sub
        Else
            If labelRT.SelectionLength < 1 Then
                Exit Sub
            End If
            ' Toggles by comparing the current BackColor with the off colour; any other colour
            ' counts as on.
            If ts_font_boldB.BackColor = Color.FromArgb(255, 255, 255, 192) Then
                ts_font_boldB.BackColor = Color.FromArgb(255, 100, 255, 0)
                ts_font_boldB.Font = New Font("MS ゴシック", 11, FontStyle.Bold)
                Bsel_font_bold = True
            Else
                ts_font_boldB.BackColor = Color.FromArgb(255, 255, 255, 192)
                ts_font_boldB.Font = New Font("MS ゴシック", 11)
                Bsel_font_bold = False
            End If

            FontSet()
        End If
    End Sub

    ''' <summary>
    ''' Copies the formatting at the selection into the toolbar. BchangeFlug is set for the duration
    ''' so the change handlers do not apply those values back to the text. A selection of several
    ''' fonts has no SelectionFont and leaves the toolbar as it is.
    ''' </summary>
    Private Sub labelRT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles labelRT.MouseDown
        If labelRT.SelectionFont Is Nothing Then Exit Sub
        BchangeFlug = True
        ts_fontCO.Text = labelRT.SelectionFont.Name
        ts_font_sizeCO.Text = labelRT.SelectionFont.Size
        ts_fore_colorT.BackColor = labelRT.SelectionColor
        SIsel_font_size = ts_font_sizeCO.Text
        Ssel_font_name = ts_fontCO.Text
        Csel_font_color = ts_fore_colorT.BackColor

        ' The button gets the same colour pair that Load and ts_font_boldB_Click use, so the next
        ' bold click flips from the selection's real state.
        If labelRT.SelectionFont.Bold = True Then
            ts_font_boldB.BackColor = Color.FromArgb(255, 100, 255, 0)
            ts_font_boldB.Font = New Font("MS ゴシック", 11, FontStyle.Bold)
            Bsel_font_bold = True
        Else
            ts_font_boldB.BackColor = Color.FromArgb(255, 255, 255, 192)
            ts_font_boldB.Font = New Font("MS ゴシック", 11)
            Bsel_font_bold = False
        End If
        BchangeFlug = False
    End Sub

    ''' <summary>
    ''' Rebuilds the grid only when all nine boxes are valid. Counts and sizes (boxes 0, 1, 4, 5, 6)
    ''' must be positive; offsets and gaps (boxes 2, 3, 7, 8) need only be numeric, so zero or
    ''' negative values are allowed there. The first failing box ends the handler quietly.
    ''' </summary>
    Private Sub tack_setT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tack_setT0.TextChanged, tack_setT1.TextChanged, tack_setT2.TextChanged, tack_setT3.TextChanged, tack_setT4.TextChanged, tack_setT5.TextChanged, tack_setT6.TextChanged, tack_setT7.TextChanged, tack_setT8.TextChanged

        Dim i As Integer
        For i = 0 To 8
            Select Case i
                Case 0, 1
                    ' Boxes are looked up by name in the container that holds them: tackGB for 0,
                    ' 1, 7 and 8, and Picture2 for 2 to 6. Controls(name) searches direct children
                    ' only, so moving a box to another container means changing this lookup.
                    If Val(tackGB.Controls("tack_setT" & i.ToString()).Text) <= 0 Then
                        Exit Sub
                    End If
                Case 4, 5, 6
                    If Val(Picture2.Controls("tack_setT" & i.ToString()).Text) <= 0 Then
                        Exit Sub
                    End If
                Case 2, 3
                    If IsNumeric(Picture2.Controls("tack_setT" & i.ToString()).Text) = False Then
                        Exit Sub
                    End If
                Case 7, 8
                    If IsNumeric(tackGB.Controls("tack_setT" & i.ToString()).Text) = False Then
                        Exit Sub
                    End If
            End Select
        Next
        'データ読み込み  
        DataYomi()
        '提示ラベルシート描画
        SheetShow()
    End Sub

    ''' <summary>
    ''' The three print buttons map to PrintStart modes: 1 prints, 2 previews, 3 prints dispensing
    ''' labels.
    ''' </summary>
    Private Sub ts_printB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_printB.Click
        PrintStart(1)
    End Sub

    Private Sub ts_previewB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_previewB.Click
        PrintStart(2)
    End Sub

    Private Sub ts_print_taiB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_print_taiB.Click
        PrintStart(3)
    End Sub

    Private Sub clearB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearB.Click
        ' Resets both selection anchors to the top-left cell and whitens every cell; label
        ' numbering restarts at 1.
        SH_id1_x = 0
        SH_id1_y = 0
        SH_id2_x = 0
        SH_id2_y = 0
        Dim i As Integer
        Dim j As Integer
        ' Loop bounds come from the count fields, which must match the size of the grid SheetShow
        ' last built.
        For i = 0 To CShort(SH_Lsuu_x - 1)
            For j = 0 To CShort(SH_Lsuu_y - 1)
                OBlabelL(i, j).BackColor = Color.FromArgb(255, 255, 255, 255)
            Next j
        Next i
        numberT.Text = "1"
    End Sub

    Private Sub rtf_clearB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtf_clearB.Click
        labelRT.Clear()
        rtf_nameT.Text = ""
    End Sub

    Private Sub rtf_delB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtf_delB.Click
        ' Deletes the template named in rtf_nameT and then refreshes the list. A name with no
        ' matching file does nothing.
        If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Label\rtf\" & rtf_nameT.Text & ".rtf") = True Then
            My.Computer.FileSystem.DeleteFile(mainB.SinfoDir & "\Label\rtf\" & rtf_nameT.Text & ".rtf")
            MakeRtfList()
        End If
    End Sub

    Private Sub rtf_saveB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtf_saveB.Click
        ' Overwrites any template of the same name without asking. The list is rebuilt so that a
        ' new name appears.
        labelRT.SaveFile(mainB.SinfoDir & "\Label\rtf\" & rtf_nameT.Text & ".rtf", RichTextBoxStreamType.RichText)
        MakeRtfList()
    End Sub

    Private Sub rtfLI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtfLI.Click
        If rtfLI.SelectedItem Is Nothing Then Exit Sub
        ' List items are bare names, so the folder and extension are added back here. rtf_nameT
        ' then holds the name that save and delete use.
        labelRT.LoadFile(mainB.SinfoDir & "\Label\rtf\" & rtfLI.SelectedItem & ".rtf")
        rtf_nameT.Text = rtfLI.SelectedItem
    End Sub

    Private Sub label_clearB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles label_clearB.Click
        DataClear()
    End Sub

    Private Sub label_delB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles label_delB.Click
        ' Removes the record whose name equals Slabel_name, the name last read from the boxes, and
        ' then reloads the list.
        LabelFile(Slabel_name, "", 3)
        LabelFormRead("", False)
    End Sub

    Private Sub label_saveB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles label_saveB.Click
        Dim Sdata As String = ""
        Dim Srireki As String = ""

        ' Nothing is saved while a box is not a number (emptied by label_clearB, for one).
        For Each t As TextBox In New TextBox() {tack_setT0, tack_setT1, tack_setT2, tack_setT3, tack_setT4, tack_setT5, tack_setT6, tack_setT7, tack_setT8}
            If IsNumeric(t.Text) = False Then Exit Sub
        Next
        ' DataYomi first copies all boxes into the fields, including the name box, so the record
        ' matches what is on screen.
        DataYomi()
        ' Record layout: name, columns, rows, x and y offset, cell width and height, text width, x
        ' and y gap, each followed by a comma. LabelFormRead reads fields 1 to 9 in the same
        ' order. The defaults, for example, give 65面,5,13,4.9,13.2,38.1,21.25,36,2.5,0, as the
        ' line.
        Sdata = Slabel_name & ","
        Sdata = Sdata & Format(SH_Lsuu_x, "") & ","
        Sdata = Sdata & Format(SH_Lsuu_y, "") & ","
        Sdata = Sdata & Format(SI_offset_x, "") & ","
        Sdata = Sdata & Format(SI_offset_y, "") & ","
        Sdata = Sdata & Format(SI_Lmen_width, "") & ","
        Sdata = Sdata & Format(SI_Lmen_height, "") & ","
        Sdata = Sdata & Format(SI_Ltext_width, "") & ","
        Sdata = Sdata & Format(SI_space_x, "") & ","
        Sdata = Sdata & Format(SI_space_y, "") & ","

        ' Mode 1 replaces the line with the same name, or appends a new one; the list is then
        ' reloaded to show it.
        LabelFile(Slabel_name, Sdata, 1)
        LabelFormRead("", False)
    End Sub

    Private Sub labelLI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labelLI.Click
        ' Loads the fields of the first line whose name equals the clicked item and redraws the
        ' grid. The list itself is left as it is.
        LabelFormRead(labelLI.SelectedItem, True)
    End Sub

    ''' <summary>
    ''' Reverse of DataKaki. Callers check the boxes first, because CShort and the implicit Single
    ''' conversions throw on text that is not a number.
    ''' </summary>
    Private Sub DataYomi()
        ' Trimmed, so surrounding spaces never become part of the record key.
        Slabel_name = Trim(label_nameT.Text)
        ' CShort limits the counts to the Short range; larger numbers throw.
        SH_Lsuu_x = CShort(tack_setT0.Text)
        SH_Lsuu_y = CShort(tack_setT1.Text)
        SI_offset_x = tack_setT2.Text
        SI_offset_y = tack_setT3.Text
        SI_Lmen_width = tack_setT4.Text
        SI_Lmen_height = tack_setT5.Text
        SI_Ltext_width = tack_setT6.Text
        SI_space_x = tack_setT7.Text
        SI_space_y = tack_setT8.Text
    End Sub

    Private Sub DataKaki()
        label_nameT.Text = Slabel_name
        ' Each assignment raises tack_setT_TextChanged. Once all nine boxes hold valid values, the
        ' grid is rebuilt from a mix of new and old fields after each one. label_nameT is set
        ' first so that DataYomi reads the new name.
        ' The last box is emptied first, so that DataYomi (which reads every box back into the
        ' fields) runs only at its assignment, with the whole new record in the boxes.
        tack_setT8.Text = ""
        tack_setT0.Text = SH_Lsuu_x
        tack_setT1.Text = SH_Lsuu_y
        tack_setT2.Text = SI_offset_x
        tack_setT3.Text = SI_offset_y
        tack_setT4.Text = SI_Lmen_width
        tack_setT5.Text = SI_Lmen_height
        tack_setT6.Text = SI_Ltext_width
        tack_setT7.Text = SI_space_x
        tack_setT8.Text = SI_space_y
    End Sub

    ''' <summary>
    ''' Zeroes the fields and empties every box. Empty boxes fail the check in
    ''' tack_setT_TextChanged, so the grid on screen is kept, and label_saveB refuses to save until
    ''' new numbers are typed.
    ''' </summary>
    Private Sub DataClear()
        Slabel_name = ""
        SH_Lsuu_x = 0
        SH_Lsuu_y = 0
        SI_offset_x = 0
        SI_offset_y = 0
        SI_Lmen_width = 0
        SI_Lmen_height = 0
        SI_Ltext_width = 0
        SI_space_x = 0
        SI_space_y = 0
        label_nameT.Text = ""
        tack_setT0.Text = ""
        tack_setT1.Text = ""
        tack_setT2.Text = ""
        tack_setT3.Text = ""
        tack_setT4.Text = ""
        tack_setT5.Text = ""
        tack_setT6.Text = ""
        tack_setT7.Text = ""
        tack_setT8.Text = ""
    End Sub

    ''' <summary>
    ''' With Bflug False, lists the first field of every line of Form.dat in labelLI. With Bflug
    ''' True, finds the first line whose first field equals Sname, loads its nine values into the
    ''' fields, writes them to the boxes and redraws the grid. When Form.dat does not exist nothing
    ''' changes, and any exception is discarded.
    ''' </summary>
    Sub LabelFormRead(ByVal Sname As String, ByVal Bflug As Boolean)
        Try
            Dim i As Integer
            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Label\label\Form.dat") = False Then
                Exit Sub
            End If

            ' The list is cleared and batch-updated only in list mode; load mode leaves it
            ' untouched.
            If Bflug = False Then
                labelLI.Items.Clear()
                labelLI.BeginUpdate()
            End If
            ' FreeFile supplies an unused file number for this read.
            i = FreeFile()
            FileOpen(i, mainB.SinfoDir & "\Label\label\Form.dat", OpenMode.Input)
            Do Until EOF(i)
                Dim Sdata As String = LineInput(i)
                Dim Sitem0 As String = Usefle.LeftStr(Sdata, ",")
                ' Exit Do ends the scan at the first match, so a later line with the same name is
                ' never loaded.
                If Bflug And Sname = Sitem0 Then
                    Slabel_name = Sitem0
                    SH_Lsuu_x = CShort(Usefle.SeekStrRight(Sdata, ",", 1))
                    SH_Lsuu_y = CShort(Usefle.SeekStrRight(Sdata, ",", 2))
                    SI_offset_x = Usefle.SeekStrRight(Sdata, ",", 3)
                    SI_offset_y = Usefle.SeekStrRight(Sdata, ",", 4)
                    SI_Lmen_width = Usefle.SeekStrRight(Sdata, ",", 5)
                    SI_Lmen_height = Usefle.SeekStrRight(Sdata, ",", 6)
                    SI_Ltext_width = Usefle.SeekStrRight(Sdata, ",", 7)
                    SI_space_x = Usefle.SeekStrRight(Sdata, ",", 8)
                    SI_space_y = Usefle.SeekStrRight(Sdata, ",", 9)
                    DataKaki()
                    SheetShow()
                    Exit Do
                ElseIf Bflug = False Then
                    labelLI.Items.Add(Sitem0)
                End If

            Loop
            FileClose(i)
            If Bflug = False Then
                labelLI.EndUpdate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds Form.dat in memory and writes it back. Lines with another first field are copied
    ''' unchanged. For a line whose first field equals Sname, Iflug 1 puts Smozi in its place and
    ''' then empties Smozi; any other Iflug drops the line. If no line matched, Smozi is appended.
    ''' Example: with lines A and B, saving B gives A then the new B; saving C gives A, B, C.
    ''' </summary>
    Private Sub LabelFile(ByVal Sname As String, ByVal Smozi As String, ByVal Iflug As Integer)
        Dim ffn As Int32
        Dim Sitem0 As String
        Dim Sdata As String = ""
        Try

            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Label\label\Form.dat") = True Then
                ffn = FreeFile()
                FileOpen(ffn, mainB.SinfoDir & "\Label\label\Form.dat", OpenMode.Input)
                Do Until EOF(ffn)
                    Sitem0 = LineInput(ffn)
                    If Sname = Usefle.LeftStr(Sitem0, ",") Then
                        If Iflug = 1 Then
                            Sdata = Sdata & Smozi & vbCrLf
                        End If
                        Smozi = ""
                    Else
                        Sdata = Sdata & Sitem0 & vbCrLf
                    End If
                Loop
                FileClose(ffn)
            End If
            ' Smozi is still non-empty only when no line matched, which turns this into an append.
            If Len(Smozi) > 0 Then
                Sdata = Sdata & Smozi & vbCrLf
            End If
            If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Label\label\Form.dat") = True Then
                My.Computer.FileSystem.DeleteFile(mainB.SinfoDir & "\Label\label\Form.dat")
            End If
            ' Written as UTF-8 without a byte order mark. The whole file is replaced on every save
            ' and every delete.
            My.Computer.FileSystem.WriteAllText(mainB.SinfoDir & "\Label\label\Form.dat", Sdata, False, New System.Text.UTF8Encoding(False))

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        Finally
            FileClose(ffn)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every .rtf file in the templates folder by bare name. If the folder cannot be read,
    ''' the exception is swallowed before the list is cleared, so the old list stays.
    ''' </summary>
    Private Sub MakeRtfList()
        Dim K As Integer
        Dim SdirPass As String = mainB.SinfoDir & "\Label\rtf\"
        Dim FILENAMES As String()
        Try
            FILENAMES = System.IO.Directory.GetFiles(SdirPass, "*.rtf")
            rtfLI.Items.Clear()
            rtfLI.BeginUpdate()
            For K = 0 To FILENAMES.Length - 1
                ' The part before "." as returned by Usefle.LeftStr, with the folder prefix
                ' removed, so ...\Label\rtf\Sample.rtf is listed as Sample. This is the form
                ' rtfLI_Click and rtf_nameT expect.
                rtfLI.Items.Add(Replace(Usefle.LeftStr(FILENAMES(K), "."), mainB.SinfoDir & "\Label\rtf\", ""))
            Next
            rtfLI.EndUpdate()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies the four formatting fields to labelRT's selection, or to the insertion point when
    ''' nothing is selected. It quits when the font box is empty or the size text is not numeric.
    ''' Bold is the only style set, so other styles on the selection are replaced.
    ''' </summary>
    Private Sub FontSet()
        If Len(ts_fontCO.Text) < 1 Or IsNumeric(ts_font_sizeCO.Text) = False Then
            Exit Sub
        End If
        labelRT.SelectionColor = Csel_font_color
        If Bsel_font_bold = True Then
            labelRT.SelectionFont = New Font(Ssel_font_name, SIsel_font_size, FontStyle.Bold)
        Else
            labelRT.SelectionFont = New Font(Ssel_font_name, SIsel_font_size)
        End If
    End Sub

    ''' <summary>
    ''' Sets SHpri_flug from the mode and the orientation combo, then starts the job. Modes 1 and 2
    ''' print the selected cells with the RTF text; mode 3 prints dispensing labels from
    ''' DX_yakutaiF.
    ''' </summary>
    Private Sub PrintStart(ByVal SHflug As Integer)
        If SHflug = 1 Then
            If ts_print_turnCO.Text = "横向き印刷" Then
                SHpri_flug = 11
            Else
                SHpri_flug = 1
            End If
            LabelHandlerPrint(mainB.PrinDocu, False)
        ElseIf SHflug = 2 Then
            If ts_print_turnCO.Text = "横向き印刷" Then
                SHpri_flug = 11
            Else
                SHpri_flug = 1
            End If
            LabelHandlerPrint(mainB.PrinDocu, True)
        ElseIf SHflug = 3 Then
            Dim i As Integer
            ' The layout comes from the first row with either check set, testing l_youyouCH before
            ' l_bunhouCH; later rows do not change it. With no checked row, SHpri_flug keeps its
            ' previous value.
            For i = 0 To UBound(DX_yakutaiF.l_youyouCH)
                If DX_yakutaiF.l_youyouCH(i) IsNot Nothing Then
                    If DX_yakutaiF.l_youyouCH(i).Checked = True Then
                        If ts_print_turnCO.Text = "横向き印刷" Then
                            SHpri_flug = 12
                        Else
                            SHpri_flug = 2
                        End If
                        Exit For
                    ElseIf DX_yakutaiF.l_bunhouCH(i).Checked = True Then
                        If ts_print_turnCO.Text = "横向き印刷" Then
                            SHpri_flug = 13
                        Else
                            SHpri_flug = 3
                        End If
                        Exit For
                    End If
                End If
            Next
            LabelHandlerTaiPrint(mainB.PrinDocu, False)
        End If
    End Sub

    ''' <summary>
    ''' Prepares printer and paper, then runs one job with LabelPrint as the page handler. When
    ''' mainB.Igrade is above 1, IniB.Spr_name(5) is passed to PrintB.SetPrinterPrint; when it is
    ''' exactly 4, IniB.Ipr_PaperSource(5) is also set. PapersSizePrint receives True for landscape
    ''' modes.
    ''' </summary>
    Private Sub LabelHandlerPrint(ByRef P_obj As System.Drawing.Printing.PrintDocument, ByVal Bpreview As Boolean)

        If mainB.Igrade > 1 Then
            PrintB.SetPrinterPrint(IniB.Spr_name(5))
        End If
        If mainB.Igrade = 4 Then
            PrintB.SetPaperSourcePrint(IniB.Ipr_PaperSource(5))
        End If
        If SHpri_flug > 10 Then
            PrintB.PapersSizePrint(1, True)
        Else
            PrintB.PapersSizePrint(1, False)
        End If
        ' The handler is added just before the job and removed after it, including on failure,
        ' because mainB.PrinDocu belongs to mainB rather than to this form. A handler left
        ' attached would run again in a later job, and a second AddHandler would draw every page
        ' twice.
        With P_obj
            Try
                '印刷ドキュメントオブジェクトが指定されているとき                                                                       
                If TypeOf P_obj Is System.Drawing.Printing.PrintDocument Then
                    'PRINTオブジェクトが指定されたとき
                    If Bpreview = True Then
                        'プレビューダイアログオブジェクト作成
                        'プレビューで印刷する場合
                        Dim objPrintPreviewDialog As PrintPreviewDialog = New PrintPreviewDialog
                        'PRINTページイベントにLabelPrintイベントプロシージャを設定
                        AddHandler mainB.PrinDocu.PrintPage, AddressOf LabelPrint
                        'プレビューダイアログの表示位置とサイズを設定する
                        objPrintPreviewDialog.Top = 0
                        objPrintPreviewDialog.Left = 0
                        objPrintPreviewDialog.Height = 600
                        objPrintPreviewDialog.Width = 800
                        'プレビューダイアログの表示倍率を設定する（省略可能）
                        objPrintPreviewDialog.PrintPreviewControl.Zoom = 1.0
                        'プレビューダイアログをを表示した際に
                        'フォームの背景色を設定する（省略可能）
                        objPrintPreviewDialog.BackColor = System.Drawing.Color.FromArgb(255, 200, 200, 255)
                        'プレビュー対象のドキュメントオブジェクトを設定する
                        objPrintPreviewDialog.Document = mainB.PrinDocu
                        'プレビューダイアログを表示する
                        objPrintPreviewDialog.ShowDialog()
                        'PRINTページイベントからLabelPrintイベントプロシージャを削除
                        RemoveHandler mainB.PrinDocu.PrintPage, AddressOf LabelPrint
                    Else
                        'PRINTページイベントにLabelPrintイベントプロシージャを設定
                        AddHandler mainB.PrinDocu.PrintPage, AddressOf LabelPrint
                        'ドキュメントオブジェクトのPrint()メソッドの実行
                        mainB.PrinDocu.Print()
                        'PRINTページイベントからLabelPrintイベントプロシージャを削除
                        RemoveHandler mainB.PrinDocu.PrintPage, AddressOf LabelPrint
                    End If
                End If
            Catch ex As Exception
                ' Detaching here keeps the next attempt from running LabelPrint twice per page.
                RemoveHandler mainB.PrinDocu.PrintPage, AddressOf LabelPrint
                MessageBox.Show(ex.Message())
                MsgBox("ラベルの印刷に失敗しました。")
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Same printer setup as LabelHandlerPrint, but for the dispensing-label job with
    ''' LabelSparePrint as the page handler. Before the job, the carried counters are reset and the
    ''' start cell becomes the first selected cell found. With no selected cell, the job starts at
    ''' (0, 0).
    ''' </summary>
    Private Sub LabelHandlerTaiPrint(ByRef P_obj As System.Drawing.Printing.PrintDocument, ByVal Bpreview As Boolean)

        If mainB.Igrade > 1 Then
            PrintB.SetPrinterPrint(IniB.Spr_name(5))
        End If
        If mainB.Igrade = 4 Then
            PrintB.SetPaperSourcePrint(IniB.Ipr_PaperSource(5))
        End If
        If SHpri_flug > 10 Then
            PrintB.PapersSizePrint(1, True)
        Else
            PrintB.PapersSizePrint(1, False)
        End If
        Dim i As Integer
        Dim j As Integer
        Dim Bfind As Boolean
        Iyou_ch_count = 0
        Ibun_ch_count = 0
        Ilbl_count = 0
        Ix_count = 0
        Iy_count = 0
        ' Scans column by column, so among several selected cells the leftmost column wins, and
        ' within that column the top row.
        For i = 0 To UBound(OBlabelL)
            For j = 0 To UBound(OBlabelL, 2)
                If OBlabelL(i, j).BackColor = Color.FromArgb(255, 0, 0, 255) Then
                    Ix_count = i
                    Iy_count = j
                    Bfind = True
                    ' Exit For leaves only the inner loop, so Bfind is what ends the outer one.
                    Exit For
                End If
            Next
            If Bfind Then
                Exit For
            End If
        Next
        With P_obj
            Try
                '印刷ドキュメントオブジェクトが指定されているとき                                                                       
                If TypeOf P_obj Is System.Drawing.Printing.PrintDocument Then
                    'PRINTオブジェクトが指定されたとき
                    If Bpreview = True Then
                        'プレビューダイアログオブジェクト作成
                        'プレビューで印刷する場合
                        Dim objPrintPreviewDialog As PrintPreviewDialog = New PrintPreviewDialog
                        'PRINTページイベントにLabelSparePrintイベントプロシージャを設定
                        AddHandler mainB.PrinDocu.PrintPage, AddressOf LabelSparePrint
                        'プレビューダイアログの表示位置とサイズを設定する
                        objPrintPreviewDialog.Top = 0
                        objPrintPreviewDialog.Left = 0
                        objPrintPreviewDialog.Height = 600
                        objPrintPreviewDialog.Width = 850
                        'プレビューダイアログの表示倍率を設定する（省略可能）
                        objPrintPreviewDialog.PrintPreviewControl.Zoom = 1.0
                        'プレビューダイアログをを表示した際に
                        'フォームの背景色を設定する（省略可能）
                        objPrintPreviewDialog.BackColor = System.Drawing.Color.FromArgb(255, 200, 200, 255)
                        objPrintPreviewDialog.UseAntiAlias = True
                        'プレビュー対象のドキュメントオブジェクトを設定する
                        objPrintPreviewDialog.Document = mainB.PrinDocu
                        'プレビューダイアログを表示する
                        objPrintPreviewDialog.ShowDialog()
                        'PRINTページイベントからLabelSparePrintイベントプロシージャを削除
                        RemoveHandler mainB.PrinDocu.PrintPage, AddressOf LabelSparePrint
                    Else
                        'PRINTページイベントにLabelSparePrintイベントプロシージャを設定
                        AddHandler mainB.PrinDocu.PrintPage, AddressOf LabelSparePrint
                        'ドキュメントオブジェクトのPrint()メソッドの実行
                        mainB.PrinDocu.Print()
                        'PRINTページイベントからLabelSparePrintイベントプロシージャを削除
                        RemoveHandler mainB.PrinDocu.PrintPage, AddressOf LabelSparePrint
                    End If
                End If
            Catch ex As Exception
                RemoveHandler mainB.PrinDocu.PrintPage, AddressOf LabelSparePrint
                MessageBox.Show(ex.Message())
                MsgBox("ラベルの印刷に失敗しました。")
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Called once per page; the e.HasMorePages value set by the chosen layout decides whether it
    ''' is called again. The page unit is millimetres, so the layout fields are taken as millimetres
    ''' here.
    ''' </summary>
    Private Sub LabelSparePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ' Modes 2 and 12 draw one dispensing label per l_youyouCH row; modes 3 and 13 print RTF
        ' runs per l_bunhouCH row. Any other value draws nothing.
        If SHpri_flug = 2 Or SHpri_flug = 12 Then
            LabelYouhouTaiPrint(e)
        ElseIf SHpri_flug = 3 Or SHpri_flug = 13 Then
            LabelBunhouTaiPrint(e)
        End If
    End Sub

    ''' <summary>
    ''' Prints each checked l_bunhouCH row as a run of labels, as many as Val of its y_suuT, filling
    ''' cells left to right and then down from (Ix_count, Iy_count). The run is marked blue in the
    ''' grid and printed with the row's RTF template through RichBoxPrint. A run that reaches the
    ''' last cell ends the page; a shorter run leaves the next row to start in the following cell.
    ''' </summary>
    Private Sub LabelBunhouTaiPrint(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ch As Boolean
        Dim i As Integer
        Dim ibuncount As Integer
        Dim Ilast_x As Integer
        Dim Ilast_y As Integer
        Dim j As Integer
        Dim k As Integer

        ' Ibun_ch_count holds the row in progress so that the next page resumes at it. The first
        ' Nothing entry is treated as the end of the rows and the job.
        For i = Ibun_ch_count To UBound(DX_yakutaiF.l_bunhouCH)
            If DX_yakutaiF.l_bunhouCH(i) Is Nothing Then
                e.HasMorePages = False
                Exit For
            Else
                Ibun_ch_count = i
                If DX_yakutaiF.l_bunhouCH(i).Checked = True Then
                    Dim itaiibn As Integer = Val(DX_yakutaiF.y_suuT(i).Text)
                    ch = False
                    ' Only a page that starts at (0, 0) can continue a row split across pages, so
                    ' only then does the count resume from Ilbl_count. Example: a quantity of 70
                    ' on a 65-cell sheet fills all 65 cells; the next page starts with ibuncount
                    ' at 65 and fills 5 more, numbered 66 to 70.
                    If Ix_count = 0 And Iy_count = 0 Then
                        ibuncount = Ilbl_count
                    Else
                        ibuncount = 0
                    End If

                    ' The first row of the scan starts at column Ix_count. Once a cell is marked,
                    ' ch lets every later cell be used, starting from column 0 on later rows.
                    For j = Iy_count To UBound(OBlabelL, 2)
                        For k = 0 To UBound(OBlabelL, 1)
                            If ch = True Then
                                If ibuncount < itaiibn Then
                                    OBlabelL(k, j).BackColor = Color.FromArgb(255, 0, 0, 255)
                                    ibuncount += 1
                                    Ilast_x = k
                                    Ilast_y = j
                                End If
                            Else
                                If k >= Ix_count Then
                                    If ibuncount < itaiibn Then
                                        ch = True
                                        OBlabelL(k, j).BackColor = Color.FromArgb(255, 0, 0, 255)
                                        ibuncount += 1
                                        Ilast_x = k
                                        Ilast_y = j
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' The template named after the row's 用法 text is loaded into labelRT. This
                    ' replaces whatever the user had in the editor. If the file is missing, the
                    ' cells stay marked but nothing is printed for this row; its count still
                    ' advances over them, as RichBoxPrint would advance it.
                    If My.Computer.FileSystem.FileExists(mainB.SinfoDir & "\Label\rtf\" & DX_yakutaiF.y_youhouT(i).Text & ".rtf") = True Then
                        labelRT.LoadFile(mainB.SinfoDir & "\Label\rtf\" & DX_yakutaiF.y_youhouT(i).Text & ".rtf")
                        ' RichBoxPrint advances Ilbl_count ByRef by one per marked cell, and
                        ' numbers the labels from Ilbl_count + 1.
                        RichBoxPrint(e, Ilbl_count)
                    Else
                        MsgBox(DX_yakutaiF.y_youhouT(i).Text & ".rtf が見つかりません")
                        Ilbl_count = ibuncount
                    End If
                    ' Cells are marked in reading order, so the bottom-right cell is marked only
                    ' when the run filled the sheet.
                    If OBlabelL(UBound(OBlabelL), UBound(OBlabelL, 2)).BackColor = Color.FromArgb(255, 0, 0, 255) Then
                        ' Ilbl_count was advanced ByRef by RichBoxPrint, or set above for a missing
                        ' template. It equals the quantity only when the whole row fit on this
                        ' sheet. Otherwise the same row continues on the next page, starting at (0,0).
                        If Ilbl_count = itaiibn Then
                            Ibun_ch_count += 1
                            Ilbl_count = 0
                        End If
                        Ix_count = 0
                        Iy_count = 0
                        For j = 0 To UBound(OBlabelL)
                            For k = 0 To UBound(OBlabelL, 2)
                                OBlabelL(j, k).BackColor = Color.FromArgb(255, 255, 255, 255)
                            Next
                        Next
                        If DX_yakutaiF.l_bunhouCH(Ibun_ch_count) Is Nothing Then
                            e.HasMorePages = False
                        Else
                            e.HasMorePages = True
                        End If
                        Exit Sub
                    Else
                        ' The run ended mid-sheet, so the next run starts after its last cell,
                        ' wrapping to column 0 of the next row. With 5 columns, a last cell of (4,
                        ' 2) gives a start of (0, 3), and (2, 2) gives (3, 2). The grid is cleared
                        ' so the next run's cells are the only ones marked.
                        Ilbl_count = 0
                        If Ilast_x = UBound(OBlabelL) Then
                            Ix_count = 0
                            Iy_count = Ilast_y + 1
                        Else
                            Ix_count = Ilast_x + 1
                            Iy_count = Ilast_y
                        End If
                        For j = 0 To UBound(OBlabelL)
                            For k = 0 To UBound(OBlabelL, 2)
                                OBlabelL(j, k).BackColor = Color.FromArgb(255, 255, 255, 255)
                            Next
                        Next
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prints one label per checked l_youyouCH row, placing them in reading order from (Ix_count,
    ''' Iy_count). Portrait uses LabelYouhouTatePrint with the cell's text width and height;
    ''' landscape uses LabelYouhouYokoPrint with the column position measured back from the paper
    ''' size.
    ''' </summary>
    Private Sub LabelYouhouTaiPrint(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim Ikaishi_x As Integer = 0
        Dim Ikaishi_y As Integer = 0
        Ikaishi_x = Ix_count
        Ikaishi_y = Iy_count
        ' An unchecked row takes no cell.
        For i = Iyou_ch_count To UBound(DX_yakutaiF.l_youyouCH)
            If DX_yakutaiF.l_youyouCH(i) Is Nothing Then
                e.HasMorePages = False
                Exit For
            ElseIf DX_yakutaiF.l_youyouCH(i).Checked = True Then
                Dim SIx As Single
                Dim SIy As Single
                Dim Next_y As Single
                e.Graphics.PageUnit = GraphicsUnit.Millimeter
                If SHpri_flug > 10 Then
                    ' Landscape: the horizontal position is measured back from IniB.SIx_PaperSize,
                    ' so column 0 sits at the far edge. With the defaults, column 0 subtracts 36 +
                    ' 1.05 + 4.9 = 41.95 from the paper size, then the printer offset.
                    SIx = IniB.SIx_PaperSize - (((SI_Lmen_width + SI_space_x) * Ikaishi_x) + SI_Ltext_width + ((SI_Lmen_width - SI_Ltext_width) / 2) + SI_offset_x) - IniB.SIx_PrinterOffset
                    ' For y offsets above 1, a further 0.3/42.3 of the cell height is subtracted,
                    ' about 0.15 for the default 21.25. Smaller offsets subtract only the printer
                    ' offset.
                    If SI_offset_y > 1 Then
                        SIy = ((SI_Lmen_height + SI_space_y) * Ikaishi_y) + (SI_offset_y - IniB.SIy_PrinterOffset - ((SI_Lmen_height * 0.3) / 42.3))
                    Else
                        SIy = ((SI_Lmen_height + SI_space_y) * Ikaishi_y) + (SI_offset_y - IniB.SIy_PrinterOffset)
                    End If
                    ' Arguments are passed swapped: the computed y goes in as the layout's x, the
                    ' cell height as its width, and the text width as its height, which sets the
                    ' scale (36 / 70 ≈ 0.51 with the defaults).
                    Next_y = LabelYouhouYokoPrint(e, SIy, SIx, SI_Lmen_height, SI_Ltext_width, i)
                    ' The position advances across and then down. Using the bottom-right cell ends
                    ' the page, and rows after i continue on the next page from (0, 0).
                    If Ikaishi_x = UBound(OBlabelL) And Ikaishi_y = UBound(OBlabelL, 2) Then
                        Ix_count = 0
                        Iy_count = 0
                        If i = UBound(DX_yakutaiF.l_youyouCH) Then
                            e.HasMorePages = False
                        Else
                            Iyou_ch_count = i + 1
                            e.HasMorePages = True
                        End If
                        Exit Sub
                    Else
                        If Ikaishi_x = UBound(OBlabelL) Then
                            Ikaishi_x = 0
                            Ikaishi_y += 1
                        Else
                            Ikaishi_x += 1
                            Ikaishi_y = Ikaishi_y
                        End If
                    End If
                Else
                    ' Portrait: cell origin plus centring inset plus x offset. With the defaults,
                    ' column 1 gives 40.6 + 1.05 + 4.9 = 46.55, less the printer x offset.
                    SIx = ((SI_Lmen_width + SI_space_x) * Ikaishi_x) + ((SI_Lmen_width - SI_Ltext_width) / 2) + SI_offset_x - IniB.SIx_PrinterOffset
                    ' With an offset above 1 the printer's y offset is subtracted; otherwise it is
                    ' not. Both branches add 1/42.3 of the cell height, about 0.5 for 21.25.
                    If SI_offset_y > 1 Then
                        SIy = ((SI_Lmen_height + SI_space_y) * Ikaishi_y) + SI_offset_y - IniB.SIy_PrinterOffset + ((SI_Lmen_height * 1) / 42.3)
                    Else
                        SIy = ((SI_Lmen_height + SI_space_y) * Ikaishi_y) + SI_offset_y + ((SI_Lmen_height * 1) / 42.3)
                    End If

                    ' The text width and cell height become the layout's width and scale; the
                    ' scale is 21.25 / 42.3 ≈ 0.50 with the defaults.
                    Next_y = LabelYouhouTatePrint(e, SIx, SIy, SI_Ltext_width, SI_Lmen_height, i)
                    If Ikaishi_x = UBound(OBlabelL) And Ikaishi_y = UBound(OBlabelL, 2) Then
                        Ix_count = 0
                        Iy_count = 0
                        If i = UBound(DX_yakutaiF.l_youyouCH) Then
                            e.HasMorePages = False
                        Else
                            Iyou_ch_count = i + 1
                            e.HasMorePages = True
                        End If
                        Exit Sub
                    Else
                        If Ikaishi_x = UBound(OBlabelL) Then
                            Ikaishi_x = 0
                            Ikaishi_y += 1
                        Else
                            Ikaishi_x += 1
                            Ikaishi_y = Ikaishi_y
                        End If
                    End If
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Plain job: a single page, with each selected cell numbered onward from the value in numberT.
    ''' The count is passed as an expression, so RichBoxPrint's increments are not kept.
    ''' </summary>
    Private Sub LabelPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        RichBoxPrint(e, CInt(numberT.Text) - 1)
    End Sub

    ''' <summary>
    ''' Prints labelRT's content into every selected cell, column by column (all rows of column 0
    ''' first). Each cell gets label number Icount + 1, and then Icount is incremented, which the
    ''' caller sees through ByRef. In landscape the roles swap: the column gives y, measured back
    ''' from the paper size, and the row gives x.
    ''' </summary>
    Private Sub RichBoxPrint(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef Icount As Integer)
        Dim i As Integer
        Dim j As Integer
        For i = 0 To UBound(OBlabelL)
            For j = 0 To UBound(OBlabelL, 2)
                If OBlabelL(i, j).BackColor = Color.FromArgb(255, 0, 0, 255) Then
                    Dim SIx As Single
                    Dim SIy As Single
                    If SHpri_flug > 10 Then
                        SIy = IniB.SIx_PaperSize - (((SI_Lmen_width + SI_space_x) * i) + SI_Ltext_width + ((SI_Lmen_width - SI_Ltext_width) / 2) + SI_offset_x) - IniB.SIx_PrinterOffset + ((SI_Lmen_width * 2) / 70)
                        If SI_offset_y > 1 Then
                            SIx = ((SI_Lmen_height + SI_space_y) * j) + SI_offset_y - IniB.SIy_PrinterOffset + ((SI_Lmen_height * 2) / 42.3)
                        Else
                            SIx = ((SI_Lmen_height + SI_space_y) * j) + SI_offset_y + ((SI_Lmen_height * 2) / 42.3)
                        End If
                    Else
                        ' Portrait cell box: column origin, centring inset and x offset, minus the
                        ' printer offset, plus 2/70 of the cell width. With the defaults, column 1
                        ' gives 40.6 + 1.05 + 4.9 + 1.09 ≈ 47.64, and row 0 with a y offset of
                        ' 13.2 gives 13.2 + 1.00 ≈ 14.20, each before the printer offset.
                        SIx = ((SI_Lmen_width + SI_space_x) * i) + ((SI_Lmen_width - SI_Ltext_width) / 2) + SI_offset_x - IniB.SIx_PrinterOffset + ((SI_Lmen_width * 2) / 70)
                        If SI_offset_y > 1 Then
                            SIy = ((SI_Lmen_height + SI_space_y) * j) + SI_offset_y - IniB.SIy_PrinterOffset + ((SI_Lmen_height * 2) / 42.3)
                        Else
                            SIy = ((SI_Lmen_height + SI_space_y) * j) + SI_offset_y + ((SI_Lmen_height * 2) / 42.3)
                        End If
                    End If

                    ' The box is the text width wide and the cell height tall from (SIx, SIy). The
                    ' remaining numeric arguments are passed unchanged to PrintB.PrintRichTextBox.
                    PrintB.PrintRichTextBox(e, labelRT, Format(Icount + 1, ""), SIx, SIy, SIx + SI_Ltext_width, SIy + SI_Lmen_height, 0.5, 1, 2)
                    Icount += 1
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Draws one portrait dispensing label for row Iyouyou_id of DX_yakutaiF into a box at (SIx,
    ''' SIy) of width SIw. Every font size and step is a multiple of SIsize = SIh / 42.3, so a
    ''' 42.3-high cell draws at scale 1 and the default 21.25 at about 0.50. Lines run downward:
    ''' category heading and rule, name, y_youhouT, quantity, then date with C_tenmei.
    ''' </summary>
    Private Function LabelYouhouTatePrint(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal SIx As Single, _
                        ByVal SIy As Single, ByVal SIw As Single, ByVal SIh As Single, ByVal Iyouyou_id As Integer) As Single

        Dim lupy As Single = 0
        Dim tmpSI_x As Single
        Dim K3SI_y As Single
        Dim Smozi As String = ""
        Dim Smozi2 As String
        Dim myBrush As New System.Drawing.SolidBrush(Color.FromArgb(255, 0, 0, 200))
        Dim myPen As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(255, 0, 0, 0), 0.1)
        Dim SIsize As Single
        Dim sifont As Font
        Dim PrintFont As PrintFontLen = New PrintFontLen
        ' Error 9 (subscript out of range) abandons the rest of the label. Any other error skips
        ' only the failing statement, and drawing goes on.
        On Error GoTo err1
        '内服薬
        With e.Graphics
            Dim dx As Single = 1440 / .DpiX '96
            Dim dy As Single = 1440 / .DpiY  '96
            Dim hx As Single = 56.7
            Dim lx As Single = hx / dx   '19mm 
            Dim ly As Single = hx / dy

            SIsize = SIh / 42.3
            Smozi = DX_yakutaiF.y_zaiT(Iyouyou_id).Text
            ' The six strings in this test put the row into the first category, 屯服 is the second,
            ' and anything else, including an empty y_zaiT, falls into the third. The same
            ' three-way test is repeated for every colour and for the quantity text, so a new
            ' value must be added to each copy.
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                Smozi2 = "内用薬"
                myPen.Color = Color.FromArgb(255, 0, 0, 200)
                myBrush.Color = Color.FromArgb(255, 0, 0, 200)
            ElseIf Smozi = "屯服" Then
                Smozi2 = "屯用薬"
                myPen.Color = Color.FromArgb(255, 0, 200, 0)
                myBrush.Color = Color.FromArgb(255, 0, 200, 0)
            Else
                Smozi2 = "外用薬"
                myPen.Color = Color.FromArgb(255, 200, 0, 0)
                myBrush.Color = Color.FromArgb(255, 200, 0, 0)
            End If
            ' The heading font is 22 × SIsize bold, about 11 at the default scale. The other lines
            ' take their font from PrintFontLen, given the text, a base size and the width.
            sifont = New Font(IniB.Spr_font(5), 22 * SIsize, FontStyle.Bold)
            tmpSI_x = PrintB.CenterX(e, Smozi2, sifont, SIx, SIw + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)

            ' lupy is the running offset below SIy: the rule goes at 8, then name, usage, quantity
            ' and date at 9, 16, 23.6 and 31.6 times SIsize. The last of these is the return
            ' value.
            lupy += 8 * SIsize
            .DrawLine(myPen, (2 * SIsize) + SIx, lupy + SIy, (SIw - (2 * SIsize)) + SIx, lupy + SIy)
            lupy += (1 * SIsize)
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                ' Each text line uses its own index into the category's IniB colour table: 0 for
                ' name, 1 for usage, 2 for quantity, 5 for date. The values are OLE colours
                ' converted with ColorTranslator.
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(0))
            ElseIf Smozi = "屯服" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(0))
            Else
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(0))
            End If
            Smozi2 = DX_yakutaiF.kihonT0.Text & " 様"
            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 18 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.RightX(e, Smozi2, sifont, (SIw - (4 * SIsize)) + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            lupy += 7 * SIsize

            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(1))
            ElseIf Smozi = "屯服" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(1))
            Else
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(1))
            End If
            Smozi2 = DX_yakutaiF.y_youhouT(Iyouyou_id).Text
            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 22 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.CenterX(e, Smozi2, sifont, SIx, SIw + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            lupy += 7.6 * SIsize
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(2))
            ElseIf Smozi = "屯服" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(2))
            Else
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(2))
            End If
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                ' The quantity reads as days for the first category and as doses for the second,
                ' both taken from y_suuT; the third category shows y_okiT instead.
                Smozi2 = DX_yakutaiF.y_suuT(Iyouyou_id).Text & "日分"
            ElseIf Smozi = "屯服" Then
                Smozi2 = DX_yakutaiF.y_suuT(Iyouyou_id).Text & "回分"
            Else
                Smozi2 = DX_yakutaiF.y_okiT(Iyouyou_id).Text
            End If

            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 22 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.RightX(e, Smozi2, sifont, (SIw - (2)) + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            lupy += 8 * SIsize
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(5))
            ElseIf Smozi = "屯服" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(5))
            Else
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(5))
            End If
            ' CDate needs a date in kihonT1; when it fails, the error handler skips this
            ' statement.
            Smozi2 = Format(CDate(DX_yakutaiF.kihonT1.Text), "yyyy/M/d") & "　" & PrivateB7.C_tenmei
            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 18 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.CenterX(e, Smozi2, sifont, SIx, SIw + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            LabelYouhouTatePrint = lupy
            ' When mainB.NoPrivate is set, a sample marker is drawn twice: at the box's top-left
            ' corner, and again 10 × SIsize across and 20 × SIsize down.
            If mainB.NoPrivate = True Then
                Smozi2 = "見本です"
                sifont = New Font(IniB.Spr_font(5), 15 * SIsize, FontStyle.Bold)
                tmpSI_x = SIx
                K3SI_y = SIy
                .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
                tmpSI_x = SIx + (10 * SIsize)
                K3SI_y = SIy + (20 * SIsize)
                .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            End If
        End With
        ' Exit Function keeps normal completion from running into the error handler below.
        Exit Function
err1:
        If Err.Number = 9 Then
            Exit Function
        Else
            Resume Next
        End If
    End Function

    ''' <summary>
    ''' Landscape counterpart of LabelYouhouTatePrint, drawing into a box SIw wide at scale SIsize =
    ''' SIh / 70. When memoriCO and senCO for the row both hold numbers, spacing tightens and two
    ''' extra lines are added. y_youhouT is split into two centred lines. The returned offset is 59
    ''' × SIsize without the extra lines and 63.5 × SIsize with them.
    ''' </summary>
    Private Function LabelYouhouYokoPrint(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal SIx As Single, _
                        ByVal SIy As Single, ByVal SIw As Single, ByVal SIh As Single, ByVal Iyouyou_id As Integer) As Single

        Dim memori_B As Boolean

        Dim lupy As Single = 0
        Dim tmpSI_x As Single
        Dim K3SI_y As Single
        Dim Smozi As String = ""
        Dim Smozi2 As String
        Dim Smozi3 As String
        Dim myBrush As New System.Drawing.SolidBrush(Color.FromArgb(255, 0, 0, 200))
        Dim myPen As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(255, 0, 0, 0), 1)
        Dim SIsize As Single
        Dim sifont As Font
        Dim PrintFont As PrintFontLen = New PrintFontLen
        memori_B = False
        On Error GoTo err1
        '内服薬
        With e.Graphics
            Dim dx As Single = 1440 / .DpiX '96
            Dim dy As Single = 1440 / .DpiY  '96
            Dim hx As Single = 56.7
            Dim lx As Single = hx / dx   '19mm 
            Dim ly As Single = hx / dy

            SIsize = SIh / 70
            ' Both combos must be numeric; a number in only one of them drops the extra lines.
            If IsNumeric(DX_yakutaiF.memoriCO(Iyouyou_id).Text) = True And IsNumeric(DX_yakutaiF.senCO(Iyouyou_id).Text) = True Then
                memori_B = True
            End If

            ' The plain layout starts 3 × SIsize down; the layout with extra lines starts at the
            ' top.
            If memori_B = True Then
                lupy = 0
            Else
                lupy += 3 * SIsize
            End If
            Smozi = DX_yakutaiF.y_zaiT(Iyouyou_id).Text
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                Smozi2 = "内用薬"
                myPen.Color = Color.FromArgb(255, 0, 0, 200)
                myBrush.Color = Color.FromArgb(255, 0, 0, 200)
            ElseIf Smozi = "屯服" Then
                Smozi2 = "屯用薬"
                myPen.Color = Color.FromArgb(255, 0, 200, 0)
                myBrush.Color = Color.FromArgb(255, 0, 200, 0)
            Else
                Smozi2 = "外用薬"
                myPen.Color = Color.FromArgb(255, 200, 0, 0)
                myBrush.Color = Color.FromArgb(255, 200, 0, 0)
            End If
            ' The heading is 18 × SIsize bold, about 9.3 at the default 36 / 70 scale.
            sifont = New Font(IniB.Spr_font(5), 18 * SIsize, FontStyle.Bold)
            tmpSI_x = PrintB.CenterX(e, Smozi2, sifont, SIx, SIw + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)

            lupy += 8 * SIsize
            myPen.Width = 1 * SIsize
            ' Rule under the heading, inset by 1 on each side, with a thickness of 1 × SIsize.
            .DrawLine(myPen, 1 + SIx, lupy + SIy, (SIw - 1) + SIx, lupy + SIy)
            If memori_B = True Then
                lupy += 2 * SIsize
            Else
                lupy += 3 * SIsize
            End If
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(0))
            ElseIf Smozi = "屯服" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(0))
            Else
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(0))
            End If
            Smozi2 = DX_yakutaiF.kihonT0.Text & " 様"
            ' The name is fitted into the width less 4 × SIsize and right-aligned to that same
            ' inner edge.
            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 15 * SIsize, SIw - 4 * SIsize)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.RightX(e, Smozi2, sifont, (SIw - 4 * SIsize) + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            If memori_B = True Then
                lupy += 7 * SIsize
            Else
                lupy += 8 * SIsize
            End If
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(1))
            ElseIf Smozi = "屯服" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(1))
            Else
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(1))
            End If
            ' y_youhouT is split around 回 when it contains one, otherwise around a full-width
            ' space. Usefle.LeftStrSC and Usefle.RightStr give the two halves drawn on successive
            ' lines.
            If InStr(DX_yakutaiF.y_youhouT(Iyouyou_id).Text, "回") > 0 Then
                Smozi2 = Usefle.LeftStrSC(DX_yakutaiF.y_youhouT(Iyouyou_id).Text, "回")
                Smozi3 = Usefle.RightStr(DX_yakutaiF.y_youhouT(Iyouyou_id).Text, "回")
            Else
                Smozi2 = Usefle.LeftStrSC(DX_yakutaiF.y_youhouT(Iyouyou_id).Text, "　")
                Smozi3 = Usefle.RightStr(DX_yakutaiF.y_youhouT(Iyouyou_id).Text, "　")
            End If

            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 18 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.CenterX(e, Smozi2, sifont, SIx, SIw + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            If memori_B = True Then
                lupy += 7.5 * SIsize
            Else
                lupy += 8 * SIsize
            End If
            PrintFont = New PrintFontLen(Smozi3, IniB.Spr_font(5), 18 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.CenterX(e, Smozi3, sifont, SIx, SIw + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi3, sifont, myBrush, tmpSI_x, K3SI_y)
            If memori_B = True Then
                lupy += 8 * SIsize
            Else
                lupy += 9 * SIsize
            End If
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(2))
            ElseIf Smozi = "屯服" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(2))
            Else
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(2))
            End If
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                Smozi2 = DX_yakutaiF.y_suuT(Iyouyou_id).Text & "日分"
            ElseIf Smozi = "屯服" Then
                Smozi2 = DX_yakutaiF.y_suuT(Iyouyou_id).Text & "回分"
            Else
                Smozi2 = DX_yakutaiF.y_okiT(Iyouyou_id).Text
            End If
            ' Quantity is right-aligned 2 × SIsize in from the right edge. As in the portrait
            ' layout, it comes from y_suuT for the first two categories and from y_okiT for the
            ' third.
            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 19 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.RightX(e, Smozi2, sifont, (SIw - (2 * SIsize)) + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            If memori_B = True Then
                lupy += 9 * SIsize
                If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                        Or Smozi = "内滴" Or Smozi = "浸煎" Then
                    myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(1))
                ElseIf Smozi = "屯服" Then
                    myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(1))
                Else
                    myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(1))
                End If
                ' The two extra lines show the memoriCO and senCO numbers in the usage colour, 6 ×
                ' SIsize apart.
                Smozi2 = DX_yakutaiF.memoriCO(Iyouyou_id).Text & " の目盛を "
                PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 13 * SIsize, SIw)
                sifont = PrintFont.ChSiseFont(e)
                tmpSI_x = PrintB.RightX(e, Smozi2, sifont, (SIw - (2 * SIsize)) + SIx)
                K3SI_y = lupy + SIy
                .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
                lupy += 6 * SIsize
                Smozi2 = DX_yakutaiF.senCO(Iyouyou_id).Text & " 線づつ服用 "
                PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 13 * SIsize, SIw)
                sifont = PrintFont.ChSiseFont(e)
                tmpSI_x = PrintB.RightX(e, Smozi2, sifont, (SIw - (2 * SIsize)) + SIx)
                K3SI_y = lupy + SIy
                .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
                lupy += 7 * SIsize
            Else
                lupy += 10 * SIsize
            End If
            ' The lower rule is half as thick as the heading rule and sits above the date lines.
            myPen.Width = 0.5 * SIsize
            .DrawLine(myPen, 1 + SIx, lupy + SIy, (SIw - 1) + SIx, lupy + SIy)

            If memori_B = True Then
                lupy += 2 * SIsize
            Else
                lupy += 3 * SIsize
            End If
            If Smozi = "内服" Or Smozi = "一包" Or Smozi = "内服_1" Or Smozi = "湯薬" _
                    Or Smozi = "内滴" Or Smozi = "浸煎" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_nai(5))
            ElseIf Smozi = "屯服" Then
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_ton(5))
            Else
                myBrush.Color = ColorTranslator.FromOle(IniB.Lcolor_gai(5))
            End If
            ' Date and C_tenmei get separate lines here, whereas the portrait layout joins them on
            ' one.
            Smozi2 = Format(CDate(DX_yakutaiF.kihonT1.Text), "yyyy年M月d日")
            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 15 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.CenterX(e, Smozi2, sifont, SIx, SIw + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            lupy += 7 * SIsize
            Smozi2 = PrivateB7.C_tenmei
            PrintFont = New PrintFontLen(Smozi2, IniB.Spr_font(5), 15 * SIsize, SIw)
            sifont = PrintFont.ChSiseFont(e)
            tmpSI_x = PrintB.CenterX(e, Smozi2, sifont, SIx, SIw + SIx)
            K3SI_y = lupy + SIy
            .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)

            LabelYouhouYokoPrint = lupy
            If mainB.NoPrivate = True Then
                Smozi2 = "見本です"
                sifont = New Font(IniB.Spr_font(5), 20 * SIsize, FontStyle.Bold)
                tmpSI_x = SIx
                K3SI_y = SIy
                .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
                tmpSI_x = SIx + (10 * SIsize)
                K3SI_y = SIy + (20 * SIsize)
                .DrawString(Smozi2, sifont, myBrush, tmpSI_x, K3SI_y)
            End If
        End With
        Exit Function
err1:
        ' Same rule as the portrait layout: error 9 stops drawing, and any other error skips one
        ' statement.
        If Err.Number = 9 Then
            Exit Function
        Else
            Resume Next
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the on-screen sheet. It removes the previous cells, sizes the array to columns ×
    ''' rows, and creates one Label per cell copied from the template labelL at 1.5 times the layout
    ''' dimensions. Cells are numbered down each column first, so cell (i, j) shows i × rows + j +
    ''' 1; with 13 rows, (1, 0) shows 14. New cells take the template's colour, so any selection is
    ''' lost.
    ''' </summary>
    Sub SheetShow()
        Dim i As Integer
        Dim j As Integer
        Dim n As Integer = 0
        ' The template's design position is captured on the first call and used as the grid's
        ' origin. The template itself is then moved off-screen to (-100, -100).
        Static Labelleft As Integer
        Static Labeltop As Integer
        ' Errors anywhere in the rebuild are skipped statement by statement.
        On Error Resume Next
        ' The layout list is disabled during the rebuild, so a click on it cannot start another
        ' load, and it is enabled again at the end.
        labelLI.Enabled = False
        If Labelleft < 1 Then
            Labelleft = labelL.Left
            Labeltop = labelL.Top
            labelL.Left = -100
            labelL.Top = -100
        End If
        ' Sizes are 1.5 times the layout fields, rounded to whole pixels: the defaults give 38.1 ×
        ' 1.5 = 57.15 → 57 wide and 21.25 × 1.5 = 31.875 → 32 high.
        labelL.Height = SI_Lmen_height * 1.5
        labelL.Width = SI_Lmen_width * 1.5
        Me.SuspendLayout()
        Dim x, y As Integer
        If OBlabelL IsNot Nothing Then
            ' Old cells are taken off the form before the array is resized; ReDim without Preserve
            ' then discards them from the array too.
            For i = UBound(OBlabelL) To 0 Step -1
                For j = UBound(OBlabelL, 2) To 0 Step -1
                    Me.Controls.Remove(OBlabelL(i, j))
                Next
            Next
        End If

        ' DoEvents lets pending window messages run before the new cells are created.
        My.Application.DoEvents()
        ReDim OBlabelL(SH_Lsuu_x - 1, SH_Lsuu_y - 1)
        For i = 0 To SH_Lsuu_x - 1
            For j = 0 To SH_Lsuu_y - 1
                n += 1
                ' The step between cells adds 1.5 times the gap: (57 + 3.75) × 1 = 60.75, stored
                ' as 61 in the Integer x.
                x = (labelL.Width + (SI_space_x * 1.5)) * i
                y = (labelL.Height + (SI_space_y * 1.5)) * j
                OBlabelL(i, j) = New Label
                OBlabelL(i, j).Height = labelL.Height
                OBlabelL(i, j).Width = labelL.Width
                OBlabelL(i, j).Left = Labelleft + x
                OBlabelL(i, j).Top = Labeltop + y
                OBlabelL(i, j).BorderStyle = labelL.BorderStyle
                OBlabelL(i, j).BackColor = labelL.BackColor
                OBlabelL(i, j).Text = n
                ' Every cell uses OBlabelL_Click, which finds the clicked cell by searching the
                ' array.
                AddHandler OBlabelL(i, j).Click, AddressOf OBlabelL_Click

            Next j
        Next i

        ' Cells are added only after all are built, inside SuspendLayout, so the form lays them
        ' out once.
        For i = 0 To SH_Lsuu_x - 1
            For j = 0 To SH_Lsuu_y - 1
                Me.Controls.Add(OBlabelL(i, j))
            Next
        Next
        Me.ResumeLayout(False)
        labelLI.Enabled = True
    End Sub

    ''' <summary>
    ''' Selects cells for printing. A plain click moves both anchors to the clicked cell and toggles
    ''' it between blue and white. A Shift click moves only the second anchor and paints the whole
    ''' inclusive rectangle between the anchors blue; it clears nothing outside the rectangle and
    ''' unpaints nothing inside it.
    ''' </summary>
    Private Sub OBlabelL_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim j As Integer
        If My.Computer.Keyboard.ShiftKeyDown = True Then
            For i = 0 To UBound(OBlabelL)
                For j = 0 To UBound(OBlabelL, 2)
                    If Sender Is OBlabelL(i, j) Then
                        SH_id2_x = CShort(i)
                        SH_id2_y = CShort(j)
                    End If
                Next j
            Next i
        Else
            For i = 0 To UBound(OBlabelL)
                For j = 0 To UBound(OBlabelL, 2)
                    If Sender Is OBlabelL(i, j) Then
                        SH_id1_x = CShort(i)
                        SH_id1_y = CShort(j)
                        SH_id2_x = CShort(i)
                        SH_id2_y = CShort(j)
                    End If
                Next j
            Next i
        End If
        ' Equal anchors, as after a plain click or a Shift click on the anchor cell, toggle that
        ' one cell.
        If SH_id1_x = SH_id2_x And SH_id1_y = SH_id2_y Then
            For i = 0 To UBound(OBlabelL)
                For j = 0 To UBound(OBlabelL, 2)
                    If SH_id1_x = i And SH_id1_y = j Then
                        If OBlabelL(i, j).BackColor = Color.FromArgb(255, 0, 0, 255) Then
                            OBlabelL(i, j).BackColor = Color.FromArgb(255, 255, 255, 255)
                        Else
                            OBlabelL(i, j).BackColor = Color.FromArgb(255, 0, 0, 255)
                        End If
                    End If
                Next j
            Next i
        ElseIf SH_id1_x <= SH_id2_x And SH_id1_y <= SH_id2_y Then
            ' The four remaining branches cover the four positions of the second anchor relative
            ' to the first; each tests i and j against the anchors ordered from low to high.
            For i = 0 To UBound(OBlabelL)
                For j = 0 To UBound(OBlabelL, 2)
                    If SH_id1_x <= i And SH_id1_y <= j And SH_id2_x >= i And SH_id2_y >= j Then
                        OBlabelL(i, j).BackColor = Color.FromArgb(255, 0, 0, 255)
                    End If
                Next j
            Next i
        ElseIf SH_id1_x <= SH_id2_x And SH_id1_y > SH_id2_y Then
            ' Example: with the anchor at (1, 2), a Shift click on (3, 0) lands here and paints
            ' columns 1 to 3 of rows 0 to 2, nine cells.
            For i = 0 To UBound(OBlabelL)
                For j = 0 To UBound(OBlabelL, 2)
                    If SH_id1_x <= i And SH_id1_y >= j And SH_id2_x >= i And SH_id2_y <= j Then
                        OBlabelL(i, j).BackColor = Color.FromArgb(255, 0, 0, 255)
                    End If
                Next j
            Next i
        ElseIf SH_id1_x > SH_id2_x And SH_id1_y <= SH_id2_y Then
            For i = 0 To UBound(OBlabelL)
                For j = 0 To UBound(OBlabelL, 2)
                    If SH_id1_x >= i And SH_id1_y <= j And SH_id2_x <= i And SH_id2_y >= j Then
                        OBlabelL(i, j).BackColor = Color.FromArgb(255, 0, 0, 255)
                    End If
                Next j
            Next i
        ElseIf SH_id1_x > SH_id2_x And SH_id1_y > SH_id2_y Then
            For i = 0 To UBound(OBlabelL)
                For j = 0 To UBound(OBlabelL, 2)
                    If SH_id1_x >= i And SH_id1_y >= j And SH_id2_x <= i And SH_id2_y <= j Then
                        OBlabelL(i, j).BackColor = Color.FromArgb(255, 0, 0, 255)
                    End If
                Next j
            Next i
        End If
    End Sub

End Class
