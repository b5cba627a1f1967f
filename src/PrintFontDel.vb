' Shortens a text from the right until its measured width in a given font fits a width limit. The
' text, font name, font size and limit are held in fields, filled by either constructor or the
' properties. ChDelString measures with the Graphics of the page being printed. ChDelString
' overwrites the stored text, so Mozi afterwards returns the shortened text.
Imports System.Drawing
Imports System.Drawing.Printing
Public Class PrintFontDel
    Private Smozi As String
    Private Sfont_name As String
    Private Ifont_size As Integer
    Private SIlength As Single
    Public Sub New()
        Smozi = ""
        ' Defaults are empty text, this font at size 10, and a limit of 10 in the Graphics'
        ' current page unit.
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
    Public Function ChDelString(ByVal e As System.Drawing.Printing.PrintPageEventArgs) As String
        Dim sizef1 As SizeF = New SizeF()
        Dim Hfont As Font
        'あらかじめHfontを初期化する
        Dim x1 As Single
        Dim i1 As Integer
        ' The font is built fresh from the fields on every call and disposed before returning, so
        ' nothing is held between calls.
        Hfont = New Font(Sfont_name, Ifont_size)
        sizef1 = e.Graphics.MeasureString(Smozi, Hfont)
        x1 = sizef1.Width
        If x1 > SIlength Then
            ' Counts down from the full length, so the first pass re-measures the unchanged text.
            ' Smozi itself is reassigned, so each Left$ trims the already shortened string.
            ' Example: a limit of 100, with widths of 120 for 10 characters and 98 for 8, stops at
            ' 8 characters.
            For i1 = Len(Smozi) To 0 Step -1
                Smozi = Left$(Smozi, i1)
                sizef1 = e.Graphics.MeasureString(Smozi, Hfont)
                x1 = sizef1.Width
                If x1 <= SIlength Then
                    Exit For
                End If
            Next i1
        End If
        Hfont.Dispose()
        ChDelString = Smozi
    End Function
End Class
