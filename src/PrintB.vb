''' <summary>
''' Printing helpers of the label printing (labelF): the printer, paper source and paper of the
''' shared mainB.PrinDocu, x positions for centred and right-aligned text, and the label's rich text.
''' </summary>
Partial Module PrintB

    ''' <summary>Chooses the installed printer of that name; a name not installed (or none set) keeps the printer as it is.</summary>
    Public Sub SetPrinterPrint(ByVal Sname As String)
        If Printing.PrinterSettings.InstalledPrinters.Cast(Of String).Contains(Sname) Then mainB.PrinDocu.PrinterSettings.PrinterName = Sname
    End Sub

    ''' <summary>Takes the printer's paper source number Isource (0 is the first); a printer that lists fewer keeps its own.</summary>
    Public Sub SetPaperSourcePrint(ByVal Isource As Integer)
        If Isource < mainB.PrinDocu.PrinterSettings.PaperSources.Count Then
            mainB.PrinDocu.DefaultPageSettings.PaperSource = mainB.PrinDocu.PrinterSettings.PaperSources(Isource)
        End If
    End Sub

    ''' <summary>
    ''' Sets the paper. Ipaper 1 is A4, the label sheets' paper and the only one the callers use
    ''' (sizes in hundredths of an inch). Landscape gives the sheet as it lies, 297 mm across, which
    ''' the printer and Mono's print preview (it ignores PageSettings.Landscape) both take as it is.
    ''' Mono's print preview leaves its controller in the document, where every later print and
    ''' preview would go: the document gets a plain one back.
    ''' </summary>
    Public Sub PapersSizePrint(ByVal Ipaper As Integer, ByVal Blandscape As Boolean)
        If TypeOf mainB.PrinDocu.PrintController Is PrintControllerWithStatusDialog Then mainB.PrinDocu.PrintController = New Printing.StandardPrintController
        If Blandscape Then
            mainB.PrinDocu.DefaultPageSettings.PaperSize = New Printing.PaperSize("A4", 1169, 827)
        Else
            mainB.PrinDocu.DefaultPageSettings.PaperSize = New Printing.PaperSize("A4", 827, 1169)
        End If
    End Sub

    ''' <summary>The x at which Smozi in Hfont is centred between SIx1 and SIx2, in the page's units.</summary>
    Public Function CenterX(ByVal e As Printing.PrintPageEventArgs, ByVal Smozi As String, ByVal Hfont As Font, ByVal SIx1 As Single, ByVal SIx2 As Single) As Single
        Return SIx1 + (SIx2 - SIx1 - e.Graphics.MeasureString(Smozi, Hfont).Width) / 2
    End Function

    ''' <summary>The x at which Smozi in Hfont ends at SIx2, in the page's units.</summary>
    Public Function RightX(ByVal e As Printing.PrintPageEventArgs, ByVal Smozi As String, ByVal Hfont As Font, ByVal SIx2 As Single) As Single
        Return SIx2 - e.Graphics.MeasureString(Smozi, Hfont).Width
    End Function

    ''' <summary>
    ''' Draws the rich text of RTB into the rectangle (SIx1, SIy1)-(SIx2, SIy2) in millimetres, each
    ''' character in its own font and colour, from SIleft and SItop inside the top left corner,
    ''' wrapping SIright before the right edge; lines are as high as their largest font, and what
    ''' passes the rectangle is cut. The marks of labelF's legend are replaced: * Sno (the serial),
    ''' $ the dispensing date and # the patient's name (the current prescription, InsuDataB), ! the
    ''' pharmacy, % the pharmacist and \ the telephone (the licence's, empty while unlicensed).
    ''' Mono's RichTextBox has no Win32 formatting message, and Mono's DrawString and MeasureString
    ''' ignore the page unit: the characters are filled as outlines in millimetres, measured on a
    ''' pixel surface.
    ''' </summary>
    Public Sub PrintRichTextBox(ByVal e As Printing.PrintPageEventArgs, ByVal RTB As RichTextBox, ByVal Sno As String, ByVal SIx1 As Single, ByVal SIy1 As Single, _
                                ByVal SIx2 As Single, ByVal SIy2 As Single, ByVal SIleft As Single, ByVal SItop As Single, ByVal SIright As Single)
        Dim RT As New RichTextBox
        Dim Gpixel As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        Dim SF As StringFormat = StringFormat.GenericTypographic
        Dim SIx As Single = SIx1 + SIleft
        Dim SIy As Single = SIy1 + SItop
        Dim SIh As Single = 0
        Dim i As Integer
        RT.Rtf = RTB.Rtf
        SF.FormatFlags = SF.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        e.Graphics.SetClip(New RectangleF(SIx1, SIy1, SIx2 - SIx1, SIy2 - SIy1))
        For i = 0 To RT.TextLength - 1
            RT.Select(i, 1)
            Dim Smozi As String = RT.SelectedText
            Dim Hfont As Font = RT.SelectionFont
            Dim Hbrush As New SolidBrush(RT.SelectionColor)
            SIh = Math.Max(SIh, Hfont.GetHeight(e.Graphics))
            If Smozi = vbLf Then
                SIx = SIx1 + SIleft
                SIy += SIh
                SIh = 0
                Continue For
            End If
            Select Case Smozi
                Case "*"
                    Smozi = Sno
                Case "$"
                    Smozi = InsuDataB.Scons_pres_date(InsuDataB.IpresNo)
                Case "#"
                    Smozi = InsuDataB.Scust_pres_name(InsuDataB.IpresNo)
                Case "!"
                    Smozi = PrivateB7.C_tenmei
                Case "%"
                    Smozi = PrivateB7.C_yakuzai
                Case "\"
                    Smozi = PrivateB7.C_tel
            End Select
            For Each c As Char In Smozi & ""
                Dim SIw As Single = Gpixel.MeasureString(c, Hfont, 0, SF).Width * 25.4 / Gpixel.DpiX
                Dim Hpath As New Drawing2D.GraphicsPath
                If SIx + SIw > SIx2 - SIright Then
                    SIx = SIx1 + SIleft
                    SIy += SIh
                    SIh = Hfont.GetHeight(e.Graphics)
                End If
                Hpath.AddString(c, Hfont.FontFamily, Hfont.Style, Hfont.SizeInPoints * 25.4 / 72, New PointF(SIx, SIy), SF)
                e.Graphics.FillPath(Hbrush, Hpath)
                SIx += SIw
            Next
        Next
        e.Graphics.ResetClip()
        RT.Dispose()
    End Sub
End Module
