' Reads electronic prescription XML responses into shared string tables, using the master table
' SxlmMaster as a map of tags, parent levels and attribute rows. ReadResEPS picks a master .dat
' file from the response file name, has ReadXmlMasterXml load it, then passes the UTF-8 response
' text to ReadXml. ReadPreXml walks the master rows and cuts each group's text into level slots of
' SlevelYomiPreText. It hands nested groups to XML_PREyomi, which uses XML_PreReturn,
' XML_PreAttribute and XmlReadCPC. All of these share SlevelYomiPreText, which ReadPreXml resets
' first. Separate RSA helpers create keys, encrypt, decrypt through named key containers, and sign
' or verify SHA-256 digests of UTF-8 text.
Imports System.Security.Cryptography
Imports System.Text

Module epsB
    ''' <summary>
    ''' Its upper bound sizes the second dimension of every ReDim below, so the Iloop passed to
    ''' ReadPreXml or XmlReadCPC must not exceed it.
    ''' </summary>
    Public SprescriptData() As String = {""}
    ''' <summary>
    ''' Indexed as (master row, Iloop, repeat count): the third index is the pass number ReadPreXml
    ''' counts in ItableCount.
    ''' </summary>
    Public SlevelPreData(,,) As String = {{{""}, {""}, {""}}}
    ''' <summary>
    ''' Filled by XmlReadCPC with layout 1: slot 0 holds the master row as text, slots 1 and 2 hold
    ''' the two child values.
    ''' </summary>
    Public SconversionPharmaData(,,) As String = {{{""}, {""}, {""}}}
    ''' <summary>
    ''' Filled by XmlReadCPC with layout 3: slot 0 is the master row, slots 1 and 2 are attribute
    ''' values, and slots 3 and 4 are child values.
    ''' </summary>
    Public SconversionChPharmaData(,,) As String = {{{""}, {""}, {""}}}
    ''' <summary>
    ''' For each level (second index), slot 0 holds the master row number as text, slot 1 the tag
    ''' name and slot 2 the text still unread at that level; a row's level is its column 18 value
    ''' plus one.
    ''' </summary>
    Dim SlevelYomiPreText(2, 8) As String
    ''' <summary>
    ''' Set by XML_PreReturn to the master row of the element it last opened.
    ''' </summary>
    Private Itag_id As Integer = 0

    Public Function ReadResEPS(ByVal SfileName As String) As Boolean
        ReadResEPS = False
        Dim SreadMasterFile As String = ""

        ' The checks run in order; the 07 and 08 responses share the 07 master, and DMP02 and
        ' DMP03 share the DMP02 master.
        If InStr(SfileName, "EPSsiPIR07res") > 0 Or InStr(SfileName, "EPSsiPIR08res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiPIR07res.dat"
        ElseIf InStr(SfileName, "EPSsiPIR09res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiPIR09res.dat"
        ElseIf InStr(SfileName, "EPSsiPIR10res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiPIR10res.dat"
        ElseIf InStr(SfileName, "EPSsiPIR11res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiPIR11res.dat"
        ElseIf InStr(SfileName, "EPSsiPIR13res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiPIR13res.dat"
        ElseIf InStr(SfileName, "EPSsiDIM01res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDIM01res.dat"
        ElseIf InStr(SfileName, "EPSsiDIM02res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDIM02res.dat"
        ElseIf InStr(SfileName, "EPSsiDIM03res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDIM03res.dat"
        ElseIf InStr(SfileName, "EPSsiDIM07res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDIM07res.dat"
        ElseIf InStr(SfileName, "EPSsiDIM08res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDIM08res.dat"
        ElseIf InStr(SfileName, "EPSsiDIM09res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDIM09res.dat"
        ElseIf InStr(SfileName, "EPSsiDIM10res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDIM10res.dat"
        ElseIf InStr(SfileName, "EPSsiDIM12res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDIM12res.dat"
        ElseIf InStr(SfileName, "EPSsiDMP01res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDMP01res.dat"
        ElseIf InStr(SfileName, "EPSsiDMP02res") > 0 Or InStr(SfileName, "EPSsiDMP03res") > 0 Then
            SreadMasterFile = mainB.SinfoDir & "\Prescription\EPSsiDMP02res.dat"
        Else
            MsgBox("電子処方箋に関わるマスターファイルが見つかりません。")
            Exit Function
        End If
        ' The master must be loaded before ReadXml runs, since the parse is driven by its rows.
        If Not ReadXmlMasterXml(SreadMasterFile) Then
            MsgBox("XMLマスターファイルの読み込みに失敗しました。")
            Exit Function
        End If
        Dim Encoding As System.Text.Encoding = New System.Text.UTF8Encoding(False)
        Dim Sxml As String = My.Computer.FileSystem.ReadAllText(SfileName, Encoding)
        If Not ReadXml(Sxml, 0) Then
            MsgBox("XMLの復元に失敗しました。")
            Exit Function
        End If
        ' True is returned only after both the master and the response were read; every earlier
        ' exit leaves the False set at the start.
        Return True
    End Function
    Public Function ReadPreXml(ByRef SxmlMizi As String, ByVal Iloop As Integer) As Boolean
        Dim SdataHeader As String = "", SdataRecord As String = ""
        Dim Dend As Boolean = False, Slop As Boolean = False, ItableCount As Integer = 0, Imaxid As Integer = 0, Ichildid As Integer = 0, Stag As String = ""
        Dim Sclose(7) As Boolean
        Dim Iclose As Boolean = False
        Dim I_id As Integer, J_id As Integer
        Try
            For I_id = 0 To 2
                For J_id = 0 To 7
                    SlevelYomiPreText(I_id, J_id) = ""
                Next J_id
            Next I_id

            ' Levels 0 and 1 are seeded identically; parsing starts on level Imaxid = 1 while
            ' level 0 keeps the seed.
            SlevelYomiPreText(0, Imaxid) = "0"
            SlevelYomiPreText(1, Imaxid) = "?xml version='1.0' encoding='UTF-8'?"
            SlevelYomiPreText(2, Imaxid) = RightStr(SxmlMizi, ">")

            Imaxid = 1
            SlevelYomiPreText(0, Imaxid) = "0"
            SlevelYomiPreText(1, Imaxid) = "?xml version='1.0' encoding='UTF-8'?"
            SlevelYomiPreText(2, Imaxid) = RightStr(SxmlMizi, ">")
RIREKISTART:
            ' ReDim Preserve may only resize the last dimension, so the master row count and the
            ' SprescriptData bound must not change between passes, or this line throws.
            ReDim Preserve SlevelPreData(SxlmMaster.GetUpperBound(1), SprescriptData.GetUpperBound(0), ItableCount)
            Dim Iopen As Integer = 0
            For Icount As Integer = 0 To SxlmMaster.GetUpperBound(1)
                ' Rows with "-" in columns 13, 14 and 15 are treated as groups, found by their
                ' opening tag either closed directly by ">" or followed by a space and attributes.
                If SxlmMaster(13, Icount) = "-" And SxlmMaster(14, Icount) = "-" And SxlmMaster(15, Icount) = "-" Then
                    If InStr(SlevelYomiPreText(2, Imaxid), "<" & SxlmMaster(8, Icount) & ">") > 0 Or InStr(SlevelYomiPreText(2, Imaxid), "<" & SxlmMaster(8, Icount) & " ") > 0 Then
                        Ichildid = CInt(SxlmMaster(18, Icount)) + 1
                        Stag = SxlmMaster(8, Icount)
                        SlevelYomiPreText(0, Ichildid) = Format(Icount, "")
                        SlevelYomiPreText(1, Ichildid) = SxlmMaster(8, Icount)
                        ' XML_PreReturn returns the group's inner text and puts the text before
                        ' and after it into SdataHeader and SdataRecord; joining those two
                        ' afterwards removes the group from its parent level.
                        SlevelYomiPreText(2, Ichildid) = XML_PreReturn(SlevelYomiPreText(2, Imaxid), Stag, ItableCount, Icount, SdataHeader, SdataRecord, Iloop)
                        If InStr(SlevelYomiPreText(2, Ichildid), "</") > 0 Then
                            ' When the cut group still holds closing tags, XML_PREyomi reads its
                            ' children and returns the row to resume from; assigning the loop
                            ' variable makes the For skip the rows it consumed.
                            Icount = XML_PREyomi(Ichildid, ItableCount, Icount, SxlmMaster.GetUpperBound(1), Iloop)
                        End If
                        SlevelYomiPreText(2, Imaxid) = SdataHeader & SdataRecord
                    End If
                End If
                ' Counts the levels above 0 that still hold a closing tag.
                Iopen = 0
                For I_id = 0 To 7
                    If InStr(SlevelYomiPreText(2, I_id), "</") > 0 Then
                        Sclose(I_id) = True
                        If I_id > 0 Then Iopen = Iopen + 1
                    Else
                        Sclose(I_id) = False
                    End If
                Next I_id
                ' The pass ends early when exactly one level is open, the current level still has
                ' text, the next level's stored row is at or before Icount, and the current text
                ' contains that level's tag again, meaning another repeat of the group follows.
                If Iopen = 1 And Sclose(Imaxid) = True And Val(SlevelYomiPreText(0, Imaxid + 1)) <= Icount And InStr(SlevelYomiPreText(2, Imaxid), SlevelYomiPreText(1, Imaxid + 1)) > 0 Then
                    Slop = False
                Else
                    Slop = True
                End If
                If Slop = False Then Exit For
            Next Icount
            ' Each pass fills one slice of the third dimension.
            ItableCount = ItableCount + 1
            Dend = False
            ' A leftover level holding no closing tag of any master row is cleared. Otherwise the
            ' next pass restarts from it, and since the loop runs upward, the highest such level
            ' wins.
            For I_id = 1 To 7
                If InStr(SlevelYomiPreText(2, I_id), "</") > 0 Then
                    Dim Sclos2 As Boolean = True
                    Dim II_id As Integer = 0
                    For II_id = 0 To SxlmMaster.GetUpperBound(1)
                        If InStr(SlevelYomiPreText(2, I_id), "</" & SxlmMaster(8, II_id) & ">") > 0 Then Sclos2 = False
                    Next II_id
                    If Sclos2 Then
                        SlevelYomiPreText(2, I_id) = ""
                    Else
                        Dend = True
                        Imaxid = I_id
                    End If
                End If
            Next I_id
            ' ItableCount is raised before this test, so at most 101 passes run, using indices 0
            ' to 100.
            If Dend = True And ItableCount <= 100 Then GoTo RIREKISTART
            Iclose = True
        Catch er As Exception
            MsgBox(er.Message)
        End Try
        Return Iclose
    End Function
    ''' <summary>
    ''' Reads the rows after Istart up to Iend under the group held in level Icla into
    ''' SlevelPreData(row, Iloop, Iid), as oqsB.XML_yomi does for replies: a leaf ("-" in column 9)
    ''' of the current level is cut out of its text, a nested group opens the level below its
    ''' parent, and a ConversionPharmaceuticalCode goes to XmlReadCPC (with attributes into
    ''' SconversionChPharmaData, without into SconversionPharmaData). Returns Iend, or the row at
    ''' which no level from Icla on has elements left, so ReadPreXml resumes there.
    ''' </summary>
    Private Function XML_PREyomi(ByVal Icla As Integer, ByVal Iid As Integer, ByVal Istart As Integer, ByVal Iend As Integer, ByVal Iloop As Integer) As Integer
        Dim Ino As Integer, Irow As Integer, I_id As Integer = Icla, Iup As Integer, Zikai As Boolean
        Dim Stag As String, Sleft As String = "", Sright As String = ""
        XML_PREyomi = Iend
        For Ino = Istart + 1 To Iend
            Stag = SxlmMaster(8, Ino)
            Irow = Ino
            If SxlmMaster(13, Ino) = "-" And SxlmMaster(14, Ino) = "-" And SxlmMaster(15, Ino) = "-" Then
                Iup = CInt(SxlmMaster(18, Ino))
                ' The parent's text is searched, and the group takes the level one below it.
                If InStr(SlevelYomiPreText(2, Iup), "<" & Stag & ">") > 0 Or InStr(SlevelYomiPreText(2, Iup), "<" & Stag & " ") > 0 Then
                    I_id = Iup + 1
                    SlevelYomiPreText(0, I_id) = Format(Ino, "")
                    SlevelYomiPreText(1, I_id) = Stag
                    SlevelYomiPreText(2, I_id) = XML_PreReturn(SlevelYomiPreText(2, Iup), Stag, Iid, Ino, Sleft, Sright, Iloop)
                    SlevelYomiPreText(2, Iup) = Sleft & Sright
                End If
            ElseIf Stag = "ConversionPharmaceuticalCode" And InStr(SlevelYomiPreText(2, I_id), "<" & Stag) > 0 Then
                If InStr(SlevelYomiPreText(2, I_id), "<" & Stag & " ") > 0 Then
                    SlevelYomiPreText(2, I_id) = XmlReadCPC(SlevelYomiPreText(2, I_id), SconversionChPharmaData, 3, Ino, Iloop)
                    ' Skipping 4 rows passes the two attribute rows and two child rows XmlReadCPC
                    ' filled; the plain form has 2 child rows, and the For then adds one more.
                    Ino = Ino + 4
                Else
                    SlevelYomiPreText(2, I_id) = XmlReadCPC(SlevelYomiPreText(2, I_id), SconversionPharmaData, 1, Ino, Iloop)
                    Ino = Ino + 2
                End If
            ElseIf SxlmMaster(9, Ino) = "-" And Val(SxlmMaster(18, Ino)) = I_id And (InStr(SlevelYomiPreText(2, I_id), "<" & Stag & ">") > 0 Or InStr(SlevelYomiPreText(2, I_id), "<" & Stag & " ") > 0) Then
                ' A leaf with attributes fills the attribute rows too and moves Ino past them.
                SlevelPreData(Irow, Iloop, Iid) = XML_PreReturn(SlevelYomiPreText(2, I_id), Stag, Iid, Ino, Sleft, Sright, Iloop)
                SlevelYomiPreText(2, I_id) = Sleft & Sright
            End If
            ' Moves I_id back toward Icla past levels that have run out of tags.
            XML_Kaisou_Down(SlevelYomiPreText(2, I_id), I_id, Icla)
            Zikai = False
            ' If no level from Icla to I_id still holds a closing tag, the group is exhausted and
            ' Ino is returned.
            For Iup = Icla To I_id
                If InStr(SlevelYomiPreText(2, Iup), "</") > 0 Then Zikai = True
            Next
            If Zikai = False Then
                XML_PREyomi = Ino
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Steps I_id down while its level holds neither "&lt;/" nor "/&gt;", stopping at I_cl. For
    ''' example, with I_id 4 empty, level 3 open and I_cl 2, I_id becomes 3 and True is returned.
    ''' </summary>
    Private Function XML_Kaisou_Down(ByVal Sdata As String, ByRef I_id As Integer, ByVal I_cl As Integer) As Boolean
        XML_Kaisou_Down = False
        While InStr(SlevelYomiPreText(2, I_id), "</") < 1 And InStr(SlevelYomiPreText(2, I_id), "/>") < 1
            If I_cl >= I_id Then Exit While
            I_id = I_id - 1
            XML_Kaisou_Down = True
        End While
    End Function
    ''' <summary>
    ''' Reads each occurrence of the code element into a new slot of SconvData and returns the text
    ''' left over, which the caller stores back into its level. IcpcSuu selects the layout, and both
    ''' given calls keep it fixed per array.
    ''' </summary>
    Public Function XmlReadCPC(ByRef SxmlMizi As String, ByRef SconvData(,,) As String, ByVal IcpcSuu As Integer, ByVal IitemNo As Integer, ByVal Iloop As Integer) As String
        Dim SdataHeader As String = "", SdataRecord As String = ""
        Dim Sdata As String = SxmlMizi
        Dim Sreturn As String = ""
        Dim ItableCount As Integer = 0

RIREKISTART:
        ' The first dimension is IcpcSuu + 1, giving slots 0 to 2 for layout 1 and 0 to 4 for
        ' layout 3.
        ReDim Preserve SconvData(IcpcSuu + 1, SprescriptData.GetUpperBound(0), ItableCount)
        Dim Iopen As Integer = 0
        Dim Sleft As String = ""

        If IcpcSuu = 1 Then
            ' Sleft gets the element's content and Sdata keeps the rest. Each child read then
            ' removes the child before it, so the rows after IitemNo must be in document order.
            Sleft = XML_Return(Sdata, SxlmMaster(8, IitemNo), SdataHeader, SdataRecord)
            Sdata = SdataHeader & SdataRecord
            SconvData(0, Iloop, ItableCount) = Format(IitemNo, "")
            SconvData(1, Iloop, ItableCount) = XML_Return(Sleft, SxlmMaster(8, IitemNo + 1), SdataHeader, SdataRecord)
            Sleft = SdataHeader & SdataRecord
            SconvData(2, Iloop, ItableCount) = XML_Return(Sleft, SxlmMaster(8, IitemNo + 2), SdataHeader, SdataRecord)
        ElseIf IcpcSuu = 3 Then
            Dim Sstr As String = "", Sdate As String = ""
            ' Sstr is the attribute text of the opening tag, Sdate the element content, and Sdata
            ' becomes the text after the closing tag.
            Sstr = LeftStrC(RightStrC(Sdata, "<" & SxlmMaster(8, IitemNo) & " "), ">")
            Sdate = LeftStr(RightStr(Sdata, Sstr), "</" & SxlmMaster(8, IitemNo) & ">")
            Sdata = RightStr(Sdata, "</" & SxlmMaster(8, IitemNo) & ">")
            SconvData(0, Iloop, ItableCount) = Format(IitemNo, "")
            SconvData(1, Iloop, ItableCount) = XML_1_PreAttribute(Sstr, IitemNo + 1)
            SconvData(2, Iloop, ItableCount) = XML_1_PreAttribute(Sstr, IitemNo + 2)
            SconvData(3, Iloop, ItableCount) = XML_Return(Sdate, SxlmMaster(8, IitemNo + 3), SdataHeader, SdataRecord)
            Sdate = SdataHeader & SdataRecord
            SconvData(4, Iloop, ItableCount) = XML_Return(Sdate, SxlmMaster(8, IitemNo + 4), SdataHeader, SdataRecord)
        End If

        ItableCount = ItableCount + 1
        ' Repeats while the tag name still appears in the remaining text, capped like ReadPreXml
        ' at 101 passes.
        If InStr(Sdata, SxlmMaster(8, IitemNo)) > 0 And ItableCount <= 100 Then
            GoTo RIREKISTART
        Else
            Sreturn = Sdata
        End If
        XmlReadCPC = Sreturn
    End Function

    ''' <summary>
    ''' Returns the inner text of the first Stag element, putting the text before its opening tag
    ''' into Sleft and the text after it into Sright. For an opening tag with attributes, Isuffix
    ''' moves forward past the attribute rows.
    ''' </summary>
    Public Function XML_PreReturn(ByVal Sdata As String, ByVal Stag As String, ByVal Iid As Integer, ByRef Isuffix As Integer, ByRef Sleft As String, ByRef Sright As String, ByVal Iloop As Integer) As String
        Dim Iend As Integer = 0, II_id As Integer = 0, Snext As Boolean = False, Sedit As String = "", Sst As String = "", Ssd As String = "", Scut As String = "", Send As String = ""
        XML_PreReturn = ""
        If InStr(Sdata, "<" & Stag & ">") > 0 Then
            Sst = "<" & Stag & ">"
            Itag_id = Isuffix
        ElseIf InStr(Sdata, "<" & Stag & " ") > 0 Then
            Sedit = RightStrC(Sdata, "<" & Stag & " ")
            Sst = LeftStrC(Sedit, ">")
            Itag_id = Isuffix
            ' Example: Isuffix 10 with attribute rows 11 and 12 and a leaf at 13. XML_PreAttribute
            ' returns 13 and Isuffix becomes 12, so the caller's For continues at 13.
            Isuffix = XML_PreAttribute(Sst, Iid, Isuffix + 1, Iloop)
            Isuffix = Isuffix - 1
        End If

        Sleft = LeftStr(Sdata, Sst)
        Send = RightStr(Sdata, Sst)
        ' A matching closing tag lets the element be split directly.
        If InStr(Send, "</" & Stag & ">") > 0 Then
            Scut = LeftStr(Send, "</" & Stag & ">")
            Sright = RightStr(Send, "</" & Stag & ">")
            GoTo EXTGIRI
        End If
        Snext = False
        ' Only the row after Isuffix is checked, since both branches exit the loop.
        If Isuffix < SxlmMaster.GetUpperBound(1) Then
            For II_id = Isuffix + 1 To SxlmMaster.GetUpperBound(1)
                If InStr(Send, SxlmMaster(8, II_id)) <= 0 Then
                    Exit For
                Else
                    Snext = True
                    Exit For
                End If
            Next II_id
        End If

        ' If the next row's tag follows, the element is taken as having no content of its own;
        ' Scut is empty and all of Send is kept for the next rows.
        If Snext = True Then
            Scut = ""
            Sright = Send
            GoTo EXTGIRI
        Else
            Scut = LeftStr(Send, "</" & Stag & ">")
            Sright = RightStr(Send, "</" & Stag & ">")
        End If
EXTGIRI:
        XML_PreReturn = Scut
    End Function
    ''' <summary>
    ''' Writes attribute values into SlevelPreData from row Istart on. It stops at the first later
    ''' row that has a tag name and "-" in column 9, and returns that row.
    ''' </summary>
    Public Function XML_PreAttribute(ByVal Sdata As String, ByVal Iid As Integer, ByVal Istart As Integer, ByVal Iloop As Integer) As Integer
        Dim II_id As Integer = 0, Sstr As String = "", Sdate As String = "", Sedit As String = ""
        XML_PreAttribute = 0
        For II_id = Istart To SxlmMaster.GetUpperBound(1)
            SlevelPreData(II_id, Iloop, Iid) = XML_1_PreAttribute(Sdata, II_id)
            If (II_id <> Istart AndAlso Len(SxlmMaster(8, II_id)) > 0) And SxlmMaster(9, II_id) = "-" Then
                XML_PreAttribute = II_id
                Exit For
            End If
        Next II_id
    End Function

    ''' <summary>
    ''' The attribute name is taken from column 9 after "@"; the quoted value after name= is
    ''' returned, or an empty string when the column has no name or the name is absent.
    ''' </summary>
    Public Function XML_1_PreAttribute(ByVal Sdata As String, ByVal I_id As Integer) As String
        Dim Sstr As String = "", Sdate As String = "", Sedit As String = ""
        XML_1_PreAttribute = ""
        Sstr = RightStr(SxlmMaster(9, I_id), "@")
        If Len(Sstr) > 0 Then
            If InStr(Sdata, Sstr) > 0 Then
                Sdate = RightStr(Sdata, Sstr & "=")
                Sedit = SeekStrRight(Sdate, """", 1)
            End If
        End If
        XML_1_PreAttribute = Sedit
    End Function
    ''' <summary>
    ''' Creates a new 2048-bit key pair that is not kept in a container; the private XML includes
    ''' the private parameters needed by CreateDigitalSignature.
    ''' </summary>
    Public Sub CreateKeys(ByRef publicKey As String, ByRef privateKey As String)
        ' 鍵を作成する
        Using rsa As New RSACryptoServiceProvider(2048)
        publicKey = rsa.ToXmlString(False)
        privateKey = rsa.ToXmlString(True)
        End Using
    End Sub
    ''' <summary>
    ''' Uses PKCS#1 v1.5 padding, so with a 2048-bit key the UTF-8 input may be at most 256 - 11 =
    ''' 245 bytes, and longer input throws.
    ''' </summary>
    Public Function Encrypt2(ByVal str As String, ByVal publicKey As String) As String
        Using rsa As New RSACryptoServiceProvider()
        ' XML形式の公開鍵を読み込む
        rsa.FromXmlString(publicKey)
        ' 文字列をバイト型配列に変換する
        Dim data As Byte() = Encoding.UTF8.GetBytes(str)
        ' 暗号化する
        Dim encryptData As Byte() = rsa.Encrypt(data, False)
        ' BASE64でデータを戻す
        Return Convert.ToBase64String(encryptData)
        End Using
    End Function
    ''' <summary>
    ''' Opening a named container creates or loads a key kept under that name, and only the public
    ''' part is returned. Decrypt must use the same name to reach the matching private key.
    ''' </summary>
    Public Function CreateKeys2(ByVal containerName As String) As String
        Dim cp As New CspParameters()
        cp.KeyContainerName = containerName
        Using rsa As New RSACryptoServiceProvider(cp)
            Return rsa.ToXmlString(False)
        End Using
    End Function
    ''' <summary>
    ''' The padding flag must match Encrypt2, and a key from another container fails to decrypt.
    ''' </summary>
    Public Function Decrypt(ByVal str As String, ByVal containerName As String) As String
        ' 鍵コンテナを指定する
        Dim cp As New CspParameters()
        cp.KeyContainerName = containerName
        Using rsa As New RSACryptoServiceProvider(cp)
        ' Base64形式の文字列をバイト配列に戻す
        Dim data As Byte() = Convert.FromBase64String(str)
        ' 復号化する
        Dim decryptData As Byte() = rsa.Decrypt(data, False)
        ' バイト配列を文字列に戻す
        Return Encoding.UTF8.GetString(decryptData)
        End Using
    End Function
    ''' <summary>
    ''' Turning off persistence and then calling Clear removes the container's key, so later
    ''' CreateKeys2 calls with this name create a new pair.
    ''' </summary>
    Public Sub DeleteKeys(ByVal containerName As String)
        Dim cp As New CspParameters()
        cp.KeyContainerName = containerName
        ' 既存のKeyContainerに対応するRSACryptoServiceProviderオブジェクトを作成する
        Dim rsa As New RSACryptoServiceProvider(cp)
        ' 鍵をコンピュータから削除する
        rsa.PersistKeyInCsp = False
        ' アンマネージドリソースを解放する
        rsa.Clear()
    End Sub
    ''' <summary>
    ''' Returns a Base64 PKCS#1 v1.5 signature over the SHA-256 digest of the message's UTF-8 bytes.
    ''' </summary>
    Public Function CreateDigitalSignature(ByVal message As String, ByVal privateKey As String) As String
        ' バイト列に変換
        Dim data As Byte() = Encoding.UTF8.GetBytes(message)
        ' ハッシュ値を計算する
        Dim sha256 As New SHA256Managed()
        Dim hash As Byte() = sha256.ComputeHash(data)
        Using rsa As New RSACryptoServiceProvider()
        '秘密鍵を指定
        rsa.FromXmlString(privateKey)
        ' The hash is computed separately, so the name given to SetHashAlgorithm must match the
        ' SHA256 used above. Verification must hash the same UTF-8 bytes.
        Dim rsaFormatter As New RSAPKCS1SignatureFormatter(rsa)
        'SHA256アルゴリズムを指定
        rsaFormatter.SetHashAlgorithm("SHA256")
        ' デジタル署名を作成
        Dim signature As Byte() = rsaFormatter.CreateSignature(hash)
        'Base64形式に変換
        Return Convert.ToBase64String(signature)
        End Using
    End Function
    ''' <summary>
    ''' Returns False when the message, signature or key do not match; a signature that is not valid
    ''' Base64 throws instead.
    ''' </summary>
    Public Function VerifyDigitalSignature(ByVal message As String, ByVal signature As String, ByVal publicKey As String) As Boolean
        ' バイト列に変換
        Dim data As Byte() = Encoding.UTF8.GetBytes(message)
        ' ハッシュ値を計算する
        Dim sha256 As New SHA256Managed()
        Dim hash As Byte() = sha256.ComputeHash(data)
        Using rsa As New RSACryptoServiceProvider()
        '公開鍵を指定
        rsa.FromXmlString(publicKey)
        '署名検証の設定をする
        Dim rsaDeformatter As New RSAPKCS1SignatureDeformatter(rsa)
        'SHA256アルゴリズムを指定
        rsaDeformatter.SetHashAlgorithm("SHA256")
        'Base64形式からバイト型配列に変換し、検証する
        Return rsaDeformatter.VerifySignature(hash, Convert.FromBase64String(signature))
        End Using
    End Function
    ''' <summary>
    ''' Runs a sign-and-verify round trip with a fresh key pair and writes the outcome to the
    ''' console.
    ''' </summary>
    Public Sub AddSighn()
        Dim message As String = "あいうえお"
        Dim privateKey As String = ""
        ' 秘密鍵と公開鍵を設定
        Dim publicKey As String = ""
        CreateKeys(publicKey, privateKey)
        ' デジタル署名を作成する
        Dim signature As String = CreateDigitalSignature(message, privateKey)
        '検証する
        If VerifyDigitalSignature(message, signature, publicKey) Then
            Console.WriteLine("検証成功")
        Else
            Console.WriteLine("検証失敗")
        End If
    End Sub
    Public Sub testEPS()

    End Sub
End Module
