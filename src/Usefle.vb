Module Usefle
    '文字列・コントロールの共通ルーチン

    ' Cuts Sdata at the first Skey. Bleft gives the part before it, else the part after it; Bkeep
    ' keeps Skey with the part; where Skey is absent Bwhole gives the whole of Sdata, else "".
    Private Function CutStr(ByVal Sdata As String, ByVal Skey As String, ByVal Bleft As Boolean, ByVal Bkeep As Boolean, ByVal Bwhole As Boolean) As String
        Dim Ipos As Integer = InStr(Sdata, Skey)
        If Ipos = 0 Then Return If(Bwhole, Sdata, "")
        If Bleft Then Return Left(Sdata, Ipos - 1 + If(Bkeep, Len(Skey), 0))
        Return Mid(Sdata, Ipos + If(Bkeep, 0, Len(Skey)))
    End Function
    Public Function LeftStr(ByVal Sdata As String, ByVal Skey As String) As String
        Return CutStr(Sdata, Skey, True, False, False)
    End Function
    Public Function RightStr(ByVal Sdata As String, ByVal Skey As String) As String
        Return CutStr(Sdata, Skey, False, False, False)
    End Function
    Public Function LeftStrS(ByVal Sdata As String, ByVal Skey As String) As String
        Return CutStr(Sdata, Skey, True, False, True)
    End Function
    Public Function RightStrS(ByVal Sdata As String, ByVal Skey As String) As String
        Return CutStr(Sdata, Skey, False, False, True)
    End Function
    Public Function LeftStrC(ByVal Sdata As String, ByVal Skey As String) As String
        Return CutStr(Sdata, Skey, True, True, False)
    End Function
    Public Function RightStrC(ByVal Sdata As String, ByVal Skey As String) As String
        Return CutStr(Sdata, Skey, False, True, False)
    End Function
    Public Function LeftStrSC(ByVal Sdata As String, ByVal Skey As String) As String
        Return CutStr(Sdata, Skey, True, True, True)
    End Function
    ' The part before the last Skey ("" where Skey is absent).
    Public Function LeftRight(ByVal Sdata As String, ByVal Skey As String) As String
        Dim Ipos As Integer = InStrRev(Sdata, Skey)
        Return If(Ipos = 0, "", Left(Sdata, Ipos - 1))
    End Function
    ' The field after the Ino-th Skey, up to the next Skey ("" past the last field).
    Public Function SeekStrRight(ByVal Sdata As String, ByVal Skey As String, ByVal Ino As Integer) As String
        Dim Sfield() As String = Split(Sdata, Skey)
        Return If(Ino <= UBound(Sfield), Sfield(Ino), "")
    End Function
    ' The field before the Ino-th Skey, i.e. field Ino counted from 1.
    Public Function SeekStrLeft(ByVal Sdata As String, ByVal Skey As String, ByVal Ino As Integer) As String
        Return SeekStrRight(Sdata, Skey, Ino - 1)
    End Function

    Public Function NumChoice(ByVal Sdata As String) As String
        Return New String((Sdata & "").Where(Function(c) c >= "0"c AndAlso c <= "9"c).ToArray())
    End Function
    ' Hiragana, full-width and half-width katakana (with ー and the sound marks).
    Public Function KanaChoice(ByVal Sdata As String) As String
        Return New String((Sdata & "").Where(Function(c) (AscW(c) >= &H3041 AndAlso AscW(c) <= &H30FF) OrElse (AscW(c) >= &HFF66 AndAlso AscW(c) <= &HFF9F)).ToArray())
    End Function
    ' Everything that has a half-width form (alphanumerics, symbols, space, katakana) to half-width.
    Public Function ChrCnd(ByVal Sdata As String) As String
        Return StrConv(Sdata & "", VbStrConv.Narrow)
    End Function
    ' Full-width alphanumerics and symbols (U+FF01-FF5E) to ASCII; kana and kanji stay as they are.
    Public Function ChrCndA(ByVal Sdata As String) As String
        Return New String((Sdata & "").Select(Function(c) If(AscW(c) >= &HFF01 AndAlso AscW(c) <= &HFF5E, ChrW(AscW(c) - &HFEE0), c)).ToArray())
    End Function
    ' Hiragana and katakana to half-width katakana, the form furigana are kept in (ﾅｲｶ).
    Public Function ChrCndK(ByVal Sdata As String) As String
        Return StrConv(StrConv(Sdata & "", VbStrConv.Katakana), VbStrConv.Narrow)
    End Function
    Public Function ClearSpace(ByVal Sdata As String) As String
        Return Replace(Replace(Sdata, " ", ""), "　", "")
    End Function
    Public Function ClearKaigyou(ByVal Sdata As String) As String
        Return Replace(Replace(Sdata, vbCr, ""), vbLf, "")
    End Function
    ' Pads Sdata on the left with Spad up to Iwidth characters.
    Public Function FullStrLeft(ByVal Sdata As String, ByVal Spad As String, ByVal Iwidth As Integer) As String
        Return StrDup(Math.Max(0, Iwidth - Len(Sdata)), Spad) & Sdata
    End Function
    Public Function StrPartCrea(ByVal Sdata As String, ByVal Spart As String) As String
        Return Replace(Sdata, Spart, "")
    End Function
    Public Function StrPartCount(ByVal Sdata As String, ByVal Spart As String) As Integer
        Return (Len(Sdata) - Len(Replace(Sdata, Spart, ""))) \ Len(Spart)
    End Function
    ' Shift_JIS byte length.
    Public Function LenB(ByVal Sdata As String) As Integer
        Return System.Text.Encoding.GetEncoding("shift_jis").GetByteCount(Sdata & "")
    End Function
    Public Function LenMozi(ByVal Sdata As String) As Integer
        Return LenB(Sdata)
    End Function
    ' 1 for a half-width character, 2 for a full-width one.
    Public Function CheckZenHan(ByVal Smozi As String) As Integer
        Return LenB(Smozi)
    End Function
    ' Writes Svalue, padded with "0" on the left to Iwidth, over Sbase from position Ipos (1-based).
    Public Function NumStrChangeL(ByVal Sbase As String, ByVal Svalue As String, ByVal Iwidth As Integer, ByVal Ipos As Integer) As String
        Return Left(Sbase, Ipos - 1) & Right(StrDup(Iwidth, "0") & Svalue, Iwidth) & Mid(Sbase, Ipos + Iwidth)
    End Function
    ' yyyyMMdd to yyyy/MM/dd; any other text comes back unchanged.
    Public Function DateChangeNum(ByVal Sdata As String) As String
        If Len(Sdata) <> 8 Then Return Sdata
        Return Left(Sdata, 4) & "/" & Mid(Sdata, 5, 2) & "/" & Right(Sdata, 2)
    End Function
    ' The sex label for the stored code (1 男, 2 女, 3 未設定, as oqsB's Soqs7_code). Both callers pass
    ' Bflug False.
    Public Function ConvSeibetuMG(ByVal Bflug As Boolean, ByVal Scode As String) As String
        Select Case Scode
            Case "1" : Return "男"
            Case "2" : Return "女"
            Case "3" : Return "未設定"
        End Select
        Return ""
    End Function

    Public Function StrCheck(ByVal Odata As Object) As String
        If Odata Is Nothing OrElse IsDBNull(Odata) Then Return ""
        Return CStr(Odata)
    End Function
    Public Function ValCheck(ByVal Odata As Object) As Double
        If Odata Is Nothing OrElse IsDBNull(Odata) Then Return 0
        Return Val(Odata)
    End Function
    ' True when Sdata is in Sarray along dimension Idim (1 or 2), the other index being Ino.
    Public Function SameElement(ByVal Sarray(,) As String, ByVal Sdata As String, ByVal Ino As Integer, ByVal Idim As Integer) As Boolean
        For k As Integer = 0 To Sarray.GetUpperBound(Idim - 1)
            If If(Idim = 2, Sarray(Ino, k), Sarray(k, Ino)) = Sdata Then Return True
        Next
        Return False
    End Function

    Public Sub SelCtlCo(ByVal Ocombo As ComboBox)
        Ocombo.SelectAll()
    End Sub
    ' The Key (label) of the DictionaryEntry item whose Value is Scode.
    Public Function ComboKey(ByVal Ocombo As ComboBox, ByVal Scode As String) As String
        For Each Oitem As DictionaryEntry In Ocombo.Items
            If Oitem.Value = Scode Then Return Oitem.Key
        Next
        Return ""
    End Function
    Public Function GetIndex(ByVal sender As Object, ByVal Octl() As Control) As Integer
        Return Array.IndexOf(Octl, sender)
    End Function
    ' The CtlCopyArray routines give Cnew the look of the template Ctemp and place it at Ileft, Itop.
    Private Sub CtlCopyLook(ByVal Ctemp As Control, ByVal Cnew As Control, ByVal Ileft As Integer, ByVal Itop As Integer)
        Cnew.Size = Ctemp.Size
        Cnew.Font = Ctemp.Font
        Cnew.ForeColor = Ctemp.ForeColor
        Cnew.BackColor = Ctemp.BackColor
        Cnew.Cursor = Ctemp.Cursor
        Cnew.ImeMode = Ctemp.ImeMode
        Cnew.Location = New Point(Ileft, Itop)
    End Sub
    Public Sub CtlCopyArrayTxt(ByVal Ctemp As TextBox, ByVal Cnew As TextBox, ByVal Ileft As Integer, ByVal Itop As Integer)
        Cnew.Multiline = Ctemp.Multiline
        Cnew.AcceptsReturn = Ctemp.AcceptsReturn
        Cnew.ScrollBars = Ctemp.ScrollBars
        CtlCopyLook(Ctemp, Cnew, Ileft, Itop)
    End Sub
    Public Sub CtlCopyArrayLbl(ByVal Ctemp As Label, ByVal Cnew As Label, ByVal Ileft As Integer, ByVal Itop As Integer)
        Cnew.TextAlign = Ctemp.TextAlign
        CtlCopyLook(Ctemp, Cnew, Ileft, Itop)
    End Sub
    Public Sub CtlCopyArrayCmb(ByVal Ctemp As ComboBox, ByVal Cnew As ComboBox, ByVal Ileft As Integer, ByVal Itop As Integer)
        Cnew.DropDownStyle = Ctemp.DropDownStyle
        CtlCopyLook(Ctemp, Cnew, Ileft, Itop)
    End Sub
    Public Sub CtlCopyArrayChc(ByVal Ctemp As CheckBox, ByVal Cnew As CheckBox, ByVal Ileft As Integer, ByVal Itop As Integer)
        Cnew.ThreeState = Ctemp.ThreeState
        Cnew.UseVisualStyleBackColor = Ctemp.UseVisualStyleBackColor
        CtlCopyLook(Ctemp, Cnew, Ileft, Itop)
    End Sub
    ' Fills the combo with the installed font names. The one caller passes Bflug False.
    Public Sub SetFontTSCombo(ByVal Ocombo As ToolStripComboBox, ByVal Bflug As Boolean)
        For Each Ofamily As FontFamily In FontFamily.Families
            Ocombo.Items.Add(Ofamily.Name)
        Next
    End Sub
    ' True while a form named Sname is open.
    Public Function FormLoad(ByVal Sname As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = Sname)
    End Function
    Public Function Font10() As Font
        Return New Font("ＭＳ ゴシック", 10)
    End Function
    Public Function FontBold20() As Font
        Return New Font("ＭＳ ゴシック", 20, FontStyle.Bold)
    End Function

    ' The licence file's cipher (PrivateB7.HukugoukaPriv). It decodes nothing: it always returns "",
    ' so PrivateB7.BoolKaidokuCodePriv finds no markers and keeps refusing.
    Public Function ChrAngou(ByVal Sdata As String, ByVal Bflug As Boolean, ByVal Skey As String) As String
        Return ""
    End Function
    ' The two members of PassWordF.TatoOk's activation-password check (which nothing calls). The check
    ' stays in force: they decode nothing and make no password, so no input matches.
    ' The activation file's cipher (TatoOk: mode 4 on ttkeep.dat): decodes nothing, returns "".
    Public Function ShareFile(ByVal Sdata As String, ByVal Skey As String, ByVal Iflug As Integer) As String
        Return ""
    End Function
    ' The 8-character activation password: makes none. It returns a lone space, which TatoOk's
    ' Trim(tato_passT.Text) can never equal, so no typed text matches, the empty one included.
    Public Function MAKE_8_PASS(ByVal Sdata As String) As String
        Return " "
    End Function
End Module
