Partial Module PrintB
    ''' <summary>
    ''' Draws data as a QR code (QRCoder; the text as Shift_JIS bytes, error correction M, with its
    ''' quiet zone) on e.Graphics with its top left at x, y and each module n wide, in the page unit
    ''' the caller set (pixels or millimetres). Returns the code's width in pixels, which pictureF
    ''' sizes the picture and the form by.
    ''' </summary>
    Public Function QRcood_PrintPic(ByVal e As PaintEventArgs, ByVal data As String, ByVal x As Single, ByVal y As Single, ByVal n As Single) As Single
        Dim Omatrix As List(Of BitArray) = New QRCoder.QRCodeGenerator().CreateQrCode(System.Text.Encoding.GetEncoding("shift_jis").GetBytes(data), QRCoder.QRCodeGenerator.ECCLevel.M).ModuleMatrix
        For Iy As Integer = 0 To Omatrix.Count - 1
            For Ix As Integer = 0 To Omatrix.Count - 1
                If Omatrix(Iy)(Ix) Then e.Graphics.FillRectangle(Brushes.Black, x + Ix * n, y + Iy * n, n, n)
            Next
        Next
        ' libgdiplus has no TransformPoints: millimetres (pictureF's unit) are turned into pixels here.
        Return Omatrix.Count * n * e.Graphics.PageScale * If(e.Graphics.PageUnit = GraphicsUnit.Millimeter, e.Graphics.DpiX / 25.4F, 1)
    End Function
End Module
