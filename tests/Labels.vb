Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection

' Label printing: labelF and DX_yakutaiF opened from mainF's menu. Prints go through a
' PreviewPrintController on mainB.PrinDocu; under Mono even a preview needs an installed printer
' (cups with printer-driver-cups-pdf). The preview pages are 96 pixels to the inch.
Public Class LabelsTests
    Implements IDisposable
    Private Shared ReadOnly Blue As Color = Color.FromArgb(255, 0, 0, 255)

    Private Shared Function OpenLabel() As labelF
        TestStart.MainForm().labelM.PerformClick()
        Application.DoEvents()
        Return 調剤支援v16.My.MyProject.Forms.labelF
    End Function

    Private Shared Function Cells(ByVal f As labelF) As Label(,)
        Return GetType(labelF).GetField("OBlabelL", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ' A click on a cell or list; Bshift holds Shift down in Mono's X11 keyboard state.
    Private Shared Sub Click(ByVal c As Control, Optional ByVal Bshift As Boolean = False)
        Dim kb As Object = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim keys As Byte() = kb.GetType().GetField("key_state_table", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(kb)
        keys(16) = If(Bshift, &H80, 0)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        keys(16) = 0
    End Sub

    ' Types a sheet layout into the nine boxes.
    Private Shared Sub Layout(ByVal f As labelF, ByVal ParamArray Svalue() As String)
        For i As Integer = 0 To 8
            f.Controls.Find("tack_setT" & i, True)(0).Text = Svalue(i)
        Next
    End Sub

    ' Marks cells (column, row) of the grid after clearing it.
    Private Shared Sub Mark(ByVal f As labelF, ByVal ParamArray Icell() As Integer)
        f.clearB.PerformClick()
        For i As Integer = 0 To UBound(Icell) Step 2
            Click(Cells(f)(Icell(i), Icell(i + 1)))
        Next
    End Sub

    ' A preview that ends the job after Imax pages, so that a job that never ends fails instead of hanging.
    Private Class PageLimit
        Inherits PreviewPrintController
        Public Imax As Integer
        Private Ipage As Integer
        Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
            MyBase.OnEndPage(document, e)
            Ipage += 1
            e.Cancel = Ipage >= Imax
        End Sub
    End Class

    Private Shared Function Pages(ByVal b As ToolStripButton, Optional ByVal Imax As Integer = 10) As Bitmap()
        Assert.True(PrinterSettings.InstalledPrinters.Count > 0, "no printer (cups, printer-driver-cups-pdf)")
        Dim pc As New PageLimit With {.Imax = Imax}
        mainB.PrinDocu.PrintController = pc
        b.PerformClick()
        Return pc.GetPreviewPageInfo().Select(Function(p) CType(p.Image, Bitmap)).ToArray()
    End Function

    ' A print that fails for want of a printer draws nothing, and leaves nothing of the job on the
    ' shared document: printing it afterwards gives a blank page.
    Private Shared Sub FailedPrintLeavesNothing(ByVal b As ToolStripButton)
        Dim Sprinter As String = mainB.PrinDocu.PrinterSettings.PrinterName
        mainB.PrinDocu.PrinterSettings.PrinterName = ""
        Dialogs.Answer("OK", "OK")
        Assert.Empty(Pages(b))
        Assert.Equal("ラベルの印刷に失敗しました。", Dialogs.Shown.Last())
        mainB.PrinDocu.PrinterSettings.PrinterName = Sprinter
        Dim pc As New PreviewPrintController
        mainB.PrinDocu.PrintController = pc
        mainB.PrinDocu.Print()
        Assert.Equal(0, Ink(pc.GetPreviewPageInfo()(0).Image, 0, 0, 200, 280))
    End Sub

    ' The pixel columns that hold ink (or, given Fpixel, a pixel it takes) in a rectangle given in
    ' millimetres.
    Private Shared Function Ink(ByVal bmp As Bitmap, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, Optional ByVal Fpixel As Func(Of Color, Boolean) = Nothing) As Integer
        Dim n As Integer = 0
        For px As Integer = x * 96 / 25.4 To (x + w) * 96 / 25.4
            For py As Integer = y * 96 / 25.4 To (y + h) * 96 / 25.4
                Dim c As Color = bmp.GetPixel(px, py)
                If If(Fpixel Is Nothing, c.GetBrightness() < 0.9, Fpixel(c)) Then n += 1 : Exit For
            Next
        Next
        Return n
    End Function

    ' Ink in cell (i, j) of the 65面 sheet, portrait.
    Private Shared Function Cell65(ByVal bmp As Bitmap, ByVal i As Integer, ByVal j As Integer) As Integer
        Return Ink(bmp, 4.9 + 40.6 * i, 13.2 + 21.25 * j, 38.1, 21.25)
    End Function

    Private Shared Function Sheet65(ByVal Sstamp As String) As labelF
        Dim f As labelF = OpenLabel()
        Layout(f, "5", "13", "4.9", "13.2", "38.1", "21.25", "36", "2.5", "0")
        f.labelRT.Text = Sstamp
        f.labelRT.SelectAll()
        f.labelRT.SelectionFont = New Font("ＭＳ ゴシック", 20)
        f.ts_print_turnCO.Text = "縦向き印刷"
        Return f
    End Function

    <Fact>
    Public Sub RichTextTemplateIsSavedOpenedDeletedAndToolbarComesBack()
        TestStart.MainForm()
        File.Delete(mainB.SinfoDir & "/TaData/State/LabelStete.dat")
        Dim f As labelF = OpenLabel()
        Dim Sfile As String = mainB.SinfoDir & "/Label/rtf/試験用.rtf"
        ' ASCII only: Mono's RTF writer spoils characters past U+00FF.
        f.labelRT.Text = "Rx *"
        f.labelRT.SelectAll()
        f.ts_font_sizeCO.SelectedItem = 14
        f.ts_font_boldB.PerformClick()
        ' What the colour dialog sets; Mono raises no BackColorChanged for a hosted text box, so the
        ' colour is put on the text here.
        f.ts_fore_colorT.BackColor = Color.Red
        f.labelRT.SelectionColor = Color.Red
        Assert.Equal(14, f.labelRT.SelectionFont.Size)
        Assert.True(f.labelRT.SelectionFont.Bold)
        Assert.Equal(Color.Red.ToArgb, f.labelRT.SelectionColor.ToArgb)
        f.rtf_nameT.Text = "試験用"
        f.rtf_saveB.PerformClick()
        Assert.True(File.Exists(Sfile))
        ' Under Mono the list shows "/試験用" (Directory.GetFiles joins the "\"-ended folder with "/").
        Dim Sitem As String = f.rtfLI.Items.Cast(Of String).Single(Function(s) s.EndsWith("試験用"))
        f.rtf_clearB.PerformClick()
        Assert.Equal("", f.labelRT.Text & f.rtf_nameT.Text)
        f.rtfLI.SelectedItem = Sitem
        Click(f.rtfLI)
        Assert.Equal("Rx *", f.labelRT.Text.TrimEnd())
        f.labelRT.Select(0, 1)
        Assert.True(f.labelRT.SelectionFont.Bold)
        Assert.Equal(Color.Red.ToArgb, f.labelRT.SelectionColor.ToArgb)
        ' A mouse-down on a selection of two fonts (it has no one SelectionFont) leaves the toolbar working.
        f.labelRT.Select(2, 2)
        f.labelRT.SelectionFont = New Font("ＭＳ ゴシック", 14)
        f.labelRT.Select(1, 2)
        GetType(labelF).GetMethod("labelRT_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.labelRT, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        f.labelRT.Select(0, 1)
        f.ts_font_sizeCO.SelectedItem = 20
        Assert.Equal(20, f.labelRT.SelectionFont.Size)
        f.ts_font_sizeCO.SelectedItem = 14
        f.rtf_delB.PerformClick()
        Assert.False(File.Exists(Sfile))
        Assert.DoesNotContain(Sitem, f.rtfLI.Items.Cast(Of String))
        ' A click on the list with no name chosen opens nothing.
        f.rtfLI.ClearSelected()
        Click(f.rtfLI)
        Assert.Equal("Rx *", f.labelRT.Text.TrimEnd())
        f.ts_print_turnCO.Text = "横向き印刷"
        f.Close()
        f = OpenLabel()
        Assert.Equal("14", f.ts_font_sizeCO.Text)
        Assert.Equal(Color.Red.ToArgb, f.ts_fore_colorT.BackColor.ToArgb)
        Assert.Equal("横向き印刷", f.ts_print_turnCO.Text)
    End Sub

    ' Typing a layout redraws the grid once every box is valid; choosing a saved
    ' one over another loads all of it; Form.dat is read back in the encoding it was written in.
    <Fact>
    Public Sub TypedSheetLayoutRedrawsIsSavedChosenAndDeleted()
        Dim f As labelF = OpenLabel()
        f.label_clearB.PerformClick()
        f.label_nameT.Text = "試験12面"
        Layout(f, "3", "4", "10", "20", "60", "40", "56", "5", "2")
        Assert.Equal(2, Cells(f).GetUpperBound(0))
        Assert.Equal(3, Cells(f).GetUpperBound(1))
        Layout(f, "3", "0", "10", "20", "60", "40", "56", "5", "2")
        Assert.Equal(3, Cells(f).GetUpperBound(1))
        Layout(f, "3", "4", "10", "20", "60", "40", "56", "5", "2")
        f.label_saveB.PerformClick()
        Assert.Contains("試験12面,3,4,10,20,60,40,56,5,2,", File.ReadAllText(mainB.SinfoDir & "/Label/label/Form.dat"))
        Assert.Contains("試験12面", f.labelLI.Items.Cast(Of String))
        Layout(f, "5", "13", "4.9", "13.2", "38.1", "21.25", "36", "2.5", "0")
        f.labelLI.SelectedItem = "試験12面"
        Click(f.labelLI)
        Assert.Equal("3 4 10 20 60 40 56 5 2", String.Join(" ", Enumerable.Range(0, 9).Select(Function(i) f.Controls.Find("tack_setT" & i, True)(0).Text)))
        Assert.Equal(3, Cells(f).GetUpperBound(1))
        f.label_delB.PerformClick()
        Assert.DoesNotContain("試験12面", f.labelLI.Items.Cast(Of String))
        ' Saving the emptied boxes writes no record.
        Dim Sform As String = File.ReadAllText(mainB.SinfoDir & "/Label/label/Form.dat")
        f.label_clearB.PerformClick()
        f.label_saveB.PerformClick()
        Assert.Equal(Sform, File.ReadAllText(mainB.SinfoDir & "/Label/label/Form.dat"))
    End Sub

    ' A click toggles one cell; a shift-click marks the rectangle from the last click, either way.
    <Fact>
    Public Sub CellsAreMarkedByClickAndShiftClick()
        Dim f As labelF = Sheet65("*")
        Dim c As Label(,) = Cells(f)
        Mark(f, 2, 1, 2, 1)
        Assert.NotEqual(Blue, c(2, 1).BackColor)
        Click(c(2, 1))
        Click(c(3, 3), True)
        Click(c(1, 5))
        Click(c(0, 4), True)
        For i As Integer = 0 To 4
            For j As Integer = 0 To 12
                Assert.Equal((i >= 2 And i <= 3 And j >= 1 And j <= 3) Or (i <= 1 And j >= 4 And j <= 5), c(i, j).BackColor = Blue)
            Next
        Next
        Assert.Equal("14", c(1, 0).Text)
    End Sub

    ' The marked cells are numbered down the columns from the start number: 8 and 9 in the first
    ' column, 10 (wider) at the top of the second. Landscape turns the sheet: column 0 lies at the
    ' bottom of a page wider than it is tall.
    <Fact>
    Public Sub PrintNumbersMarkedCellsDownTheColumnsPortraitAndLandscape()
        Dim f As labelF = Sheet65("*")
        Mark(f, 0, 0, 0, 1, 1, 0)
        f.numberT.Text = "8"
        Dim p() As Bitmap = Pages(f.ts_printB)
        Assert.Single(p)
        Assert.True(Cell65(p(0), 1, 0) > Cell65(p(0), 0, 1) * 1.5)
        Assert.True(Cell65(p(0), 0, 0) > 0)
        Assert.Equal(0, Cell65(p(0), 1, 1))
        FailedPrintLeavesNothing(f.ts_printB)
        f.ts_print_turnCO.Text = "横向き印刷"
        p = Pages(f.ts_printB)
        Assert.True(p(0).Width > p(0).Height)
        Assert.True(Ink(p(0), 13.2, 167, 21.25, 38.1) > 0)
        Assert.Equal(0, Ink(p(0), 13.2, 13.2, 100, 100))
    End Sub

    ' Unlicensed, the printer named in the settings is not taken (with none chosen, nothing
    ' prints and the failure is reported); with grade 2 it is taken and the label prints.
    <Fact>
    Public Sub PrinterChoiceFollowsTheLicenceGate()
        Dim Sprinter As String = PrinterSettings.InstalledPrinters(0)
        Dim f As labelF = Sheet65("*")
        Mark(f, 0, 0)
        Try
            IniB.Spr_name(5) = Sprinter
            mainB.PrinDocu.PrinterSettings.PrinterName = ""
            Dialogs.Answer("OK", "OK")
            Assert.Empty(Pages(f.ts_printB))
            Assert.Equal("ラベルの印刷に失敗しました。", Dialogs.Shown.Last())
            Assert.Equal("", mainB.PrinDocu.PrinterSettings.PrinterName)
            mainB.Igrade = 2
            Assert.Single(Pages(f.ts_printB))
            Assert.Equal(Sprinter, mainB.PrinDocu.PrinterSettings.PrinterName)
        Finally
            mainB.Igrade = 0
            IniB.Spr_name(5) = ""
            mainB.PrinDocu.PrinterSettings.PrinterName = Sprinter
        End Try
    End Sub

    ' The current prescription: 山田花子 chosen on the main window (TestDb), whose latest
    ' consultation has RPs 1日1回朝食後 (内服 14日), 1日3回毎食後 (内服) and 患部に塗布 (外用, 25g);
    ' the drug-bag reference opened from the menu; a template "*" named after RP 0's 用法.
    Private Shared Function DrugBag(ByVal f As labelF) As DX_yakutaiF
        TestDb.Make()
        Dim m As mainF = TestStart.MainForm()
        DataHyouziB.SetCustComboDaHy(m.cons_custCO0, False, False, IniB.Bitti_combo, 1, "", 0)
        m.cons_custCO0.SelectedItem = "山田花子"
        m.cons_custCO0.GetType().GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m.cons_custCO0, {EventArgs.Empty})
        m.yakutaiM.PerformClick()
        Application.DoEvents()
        Dim y As DX_yakutaiF = 調剤支援v16.My.MyProject.Forms.DX_yakutaiF
        f.rtf_nameT.Text = y.y_youhouT(0).Text
        f.rtf_saveB.PerformClick()
        Return y
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        TestDb.Restore()
        File.Delete(mainB.SinfoDir & "/Label/rtf/1日1回朝食後.rtf")
        調剤支援v16.My.MyProject.Forms.labelF.Close()
        調剤支援v16.My.MyProject.Forms.DX_yakutaiF.Close()
    End Sub

    ' Dosage mode draws one label per checked row from the first marked cell, row by row, with
    ' "見本です" (more ink) while unlicensed; divided-dose mode prints the row's template on as many
    ' cells as its days.
    <Fact>
    Public Sub DrugBagLabelsPrintFromTheCheckedRows()
        Dim f As labelF = Sheet65("*")
        Dim y As DX_yakutaiF = DrugBag(f)
        Assert.Equal("山田花子", y.kihonT0.Text)
        Assert.Equal("2024/05/20", y.kihonT1.Text)
        Assert.Equal("内服 1日1回朝食後 14", y.y_zaiT(0).Text & " " & y.y_youhouT(0).Text & " " & y.y_suuT(0).Text)
        Assert.Equal("外用 25g", y.y_zaiT(2).Text & " " & y.y_okiT(2).Text)
        Assert.Equal(3, UBound(y.l_youyouCH))
        Mark(f, 1, 0)
        y.l_youyouCH(0).Checked = True
        y.l_youyouCH(2).Checked = True
        Dim p() As Bitmap = Pages(f.ts_print_taiB)
        Assert.Single(p)
        Assert.True(Cell65(p(0), 1, 0) > 0 And Cell65(p(0), 2, 0) > 0)
        Assert.Equal(0, Cell65(p(0), 3, 0) + Cell65(p(0), 1, 1))
        ' A 湯薬 row is an internal medicine too: no external-use red in its label.
        y.y_zaiT(0).Text = "湯薬"
        Assert.Equal(0, Ink(Pages(f.ts_print_taiB)(0), 4.9 + 40.6, 13.2, 38.1, 21.25, Function(c) c.R > 150 And c.G < 80 And c.B < 80))
        y.y_zaiT(0).Text = "内服"
        mainB.NoPrivate = False
        Dim Plicensed() As Bitmap = Pages(f.ts_print_taiB)
        mainB.NoPrivate = True
        Assert.True(Ink(p(0), 0, 0, 210, 100) > Ink(Plicensed(0), 0, 0, 210, 100))
        y.l_youyouCH(0).Checked = False
        y.l_youyouCH(2).Checked = False
        y.l_bunhouCH(0).Checked = True
        y.y_suuT(0).Text = "3"
        Mark(f, 3, 0)
        p = Pages(f.ts_print_taiB)
        Assert.Single(p)
        Assert.True(Cell65(p(0), 3, 0) > 0 And Cell65(p(0), 4, 0) > 0 And Cell65(p(0), 0, 1) > 0)
        Assert.Equal(0, Cell65(p(0), 1, 1) + Cell65(p(0), 2, 0))
        FailedPrintLeavesNothing(f.ts_print_taiB)
    End Sub

    ' A page ends at the sheet's last cell: dosage labels go on at the first cell of the next page,
    ' and a divided-dose row longer than the sheet carries its remaining cells over.
    <Fact>
    Public Sub DrugBagLabelsBreakPagesAtTheLastCell()
        Dim f As labelF = Sheet65("*")
        Dim y As DX_yakutaiF = DrugBag(f)
        Mark(f, 4, 12)
        y.l_youyouCH(0).Checked = True
        y.l_youyouCH(1).Checked = True
        Dim p() As Bitmap = Pages(f.ts_print_taiB)
        Assert.Equal(2, p.Length)
        Assert.True(Cell65(p(0), 4, 12) > 0 And Cell65(p(1), 0, 0) > 0)
        Assert.Equal(0, Cell65(p(0), 0, 0) + Cell65(p(1), 1, 0))
        y.l_youyouCH(0).Checked = False
        y.l_youyouCH(1).Checked = False
        y.l_bunhouCH(0).Checked = True
        y.y_suuT(0).Text = "68"
        Mark(f, 0, 0)
        p = Pages(f.ts_print_taiB)
        Assert.Equal(2, p.Length)
        Assert.True(Cell65(p(0), 4, 12) > 0 And Cell65(p(1), 2, 0) > 0)
        Assert.Equal(0, Cell65(p(1), 3, 0) + Cell65(p(1), 0, 1))
        ' Without its template the row still ends after its 68 cells, on the second page.
        File.Delete(mainB.SinfoDir & "/Label/rtf/1日1回朝食後.rtf")
        Mark(f, 0, 0)
        Dialogs.Answer("OK", "OK", "OK")
        p = Pages(f.ts_print_taiB, 3)
        Dialogs.Answer()
        Assert.Equal(2, p.Length)
    End Sub

    ' PrintFontLen shrinks the font until the text fits the width; PrintFontDel cuts characters
    ' from the right instead, and leaves a text that fits as it is.
    <Fact>
    Public Sub FontLenShrinksAndFontDelCutsToTheWidth()
        Dim d As New PrintDocument With {.PrintController = New PreviewPrintController}
        Dim Hfont As Font = Nothing
        Dim SIw As Single
        Dim Scut As String = ""
        Dim Sfit As String = ""
        AddHandler d.PrintPage, Sub(s, e)
                                    Hfont = New PrintFontLen("あいうえおかきくけこ", "ＭＳ ゴシック", 20, 100).ChSiseFont(e)
                                    SIw = e.Graphics.MeasureString("あいうえおかきくけこ", Hfont).Width
                                    Scut = New PrintFontDel("あいうえおかきくけこ", "ＭＳ ゴシック", 20, 100).ChDelString(e)
                                    Sfit = New PrintFontDel("あい", "ＭＳ ゴシック", 20, 100).ChDelString(e)
                                End Sub
        d.Print()
        Assert.True(Hfont.Size < 20 And SIw <= 100)
        Assert.True(Scut.Length > 0 And Scut.Length < 10)
        Assert.StartsWith(Scut, "あいうえおかきくけこ")
        Assert.Equal("あい", Sfit)
    End Sub
End Class
