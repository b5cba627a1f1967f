' Fits a text into a width limit by shrinking the font size rather than cutting the text. Both
' functions run the same loop. ChSiseFont measures on a print page and ChSiseFontPic on a
' control's paint Graphics. The returned Font is left undisposed for the caller to use and
' release. Ifont_size is lowered in place, so a later call starts from the reduced size.
Imports System.Drawing
Imports System.Drawing.Printing
Public Class PrintFontLen
    Private Smozi As String
    Private Sfont_name As String
    Private Ifont_size As Integer
    Private SIlength As Single
    Public Sub New()
        Smozi = ""
        Sfont_name = "ＭＳ Ｐゴシック"
        Ifont_size = 10
        SIlength = 10
    End Sub
    Public Sub New(ByVal mozi1 As String, ByVal font_name1 As String, ByVal font_size1 As Integer, ByVal length1 As Single)
        Smozi = mozi1
        Sfont_name = font_name1
        Ifont_size = font_size1
        SIlength = length1
    End Sub
    Public Property Mozi() As String
        Get
            Return Smozi
        End Get
        Set(ByVal mozi1 As String)
            Smozi = mozi1
        End Set
    End Property
    Public Property Font_name() As String
        Get
            Return Sfont_name
        End Get
        Set(ByVal font_name1 As String)
            Sfont_name = font_name1
        End Set
    End Property
    Public Property Font_size() As Integer
        Get
            Return Ifont_size
        End Get
        Set(ByVal font_size1 As Integer)
            Ifont_size = font_size1
        End Set
    End Property
    Public Property Length() As Single
        Get
            Return SIlength
        End Get
        Set(ByVal length1 As Single)
            SIlength = length1
        End Set
    End Property
    Public Function ChSiseFont(ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Font
        Dim sizef1 As SizeF = New SizeF()
        Dim Hfont As Font
        'あらかじめHfontを初期化する
        Dim x1 As Single

        ' The starting font uses the stored size. When the text already fits, it is returned
        ' unchanged.
        Hfont = New Font(Sfont_name, Ifont_size)
        sizef1 = e.Graphics.MeasureString(Smozi, Hfont)
        x1 = sizef1.Width
        ' Lowers the size one point per pass and re-measures. Example: size 10 at width 130
        ' against a limit of 100 tries 9, then 8, and so on, until the width is 100 or less.
        While x1 > SIlength
            Ifont_size = Ifont_size - 1 '文字の大きさを調整
            ' Each rejected font is disposed before it is replaced, so only the returned font
            ' stays alive.
            Hfont.Dispose()
            Hfont = New Font(Sfont_name, Ifont_size)
            sizef1 = e.Graphics.MeasureString(Smozi, Hfont)
            x1 = sizef1.Width
            ' The floor is checked after measuring, so the loop can end at size 4 with text that
            ' is still too wide. The returned font is then never smaller than 4 when the start
            ' size is at least 5.
            If Ifont_size < 5 Then
                Exit While
            End If
        End While
        ChSiseFont = Hfont
    End Function
    Public Function ChSiseFontPic(ByVal e As System.Windows.Forms.PaintEventArgs) As Font
        Dim sizef1 As SizeF = New SizeF()
        Dim Hfont As Font
        'あらかじめHfontを初期化する
        Dim x1 As Single

        Hfont = New Font(Sfont_name, Ifont_size)
        sizef1 = e.Graphics.MeasureString(Smozi, Hfont)
        x1 = sizef1.Width
        ' Same shrink loop as ChSiseFont. It also exits at size 4 even if the text still
        ' overflows.
        While x1 > SIlength
            Ifont_size = Ifont_size - 1 '文字の大きさを調整
            Hfont.Dispose()
            Hfont = New Font(Sfont_name, Ifont_size)
            sizef1 = e.Graphics.MeasureString(Smozi, Hfont)
            x1 = sizef1.Width
            If Ifont_size < 5 Then
                Exit While
            End If
        End While
        ChSiseFontPic = Hfont
    End Function
End Class
