''' <summary>
''' Receipt (レセプト) master look-ups (…Rese).
''' </summary>
Module ReseB
    ''' <summary>
    ''' Column Icol (1-based) of the fee code's row in the dispensing-act master
    ''' SinfoDir\TaData\TyouMast.csv (Shift_JIS, laid out as the receipt masters: change kind,
    ''' master kind, code, name length, name, ...), so Icol 5 is the fee's name; "" for a code the
    ''' master lacks.
    ''' </summary>
    Public Function AcquTyouMastRese(ByVal Scode As String, ByVal Icol As Integer) As String
        For Each Sline As String In System.IO.File.ReadAllLines(mainB.SinfoDir & "\TaData\TyouMast.csv", System.Text.Encoding.GetEncoding("shift_jis"))
            Dim Sfield() As String = Split(Replace(Sline, """", ""), ",")
            If UBound(Sfield) >= Icol - 1 AndAlso Sfield(2) = Scode Then Return Sfield(Icol - 1)
        Next
        Return ""
    End Function
End Module
