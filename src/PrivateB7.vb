' Reads a three-line data file from the application folder and recovers several values from it.
' Characters are pulled out at fixed positions to build mainB.Slimit_date and a three-character
' id. The id selects mainB.Igrade, and the grade makes SeedPriv set the shared Istart/Iseed
' fields. HukugoukaPriv then uses those fields on each line and interleaves the results into one
' text. BoolKaidokuCodePriv cuts tagged fields from that text into the public C_ variables and
' returns True only when its checks pass.
Imports System.Drawing.Printing
Module PrivateB7
    Public C_addres As String
    Public C_tenmei As String
    Public C_tel As String
    Public C_yakuzai As String
    Public C_kaisetu As String
    Public C_ken As String
    Public C_code As String
    Public C_position As String
    Private Istart_1 As Integer
    Private Istart_2 As Integer
    Private Istart_3 As Integer
    Private Iseed_1 As Integer
    Private Iseed_2 As Integer
    Private Iseed_3 As Integer
    ''' <summary>
    ''' For each line, a block of 10 characters starting after its Istart offset is cut out. The
    ''' character at the Iseed position inside that block is passed to ChrAngou with the rest of the
    ''' line. Example: Istart_1 = 28 and Iseed_1 = 2 cut characters 29 to 38 and take character 30
    ''' as the key. SeedPriv must run first.
    ''' </summary>
    Private Function HukugoukaPriv(ByVal Smozi_1 As String, ByVal Smozi_2 As String, ByVal Smozi_3 As String) As String
        'privateとして本体につけてないもの
        Dim i1 As Integer
        Dim Hwork As String
        Dim Shukugouka As String


        Hwork = Mid$(Smozi_1, Istart_1 + 1, 10)
        Smozi_1 = Left$(Smozi_1, Istart_1) + Mid$(Smozi_1, Istart_1 + 1 + 10)
        Smozi_1 = ChrAngou(Smozi_1, False, Mid$(Hwork, Iseed_1, 1))
        Hwork = Mid$(Smozi_2, Istart_2 + 1, 10)
        Smozi_2 = Left$(Smozi_2, Istart_2) + Mid$(Smozi_2, Istart_2 + 1 + 10)
        Smozi_2 = ChrAngou(Smozi_2, False, Mid$(Hwork, Iseed_2, 1))
        Hwork = Mid$(Smozi_3, Istart_3 + 1, 10)
        Smozi_3 = Left$(Smozi_3, Istart_3) + Mid$(Smozi_3, Istart_3 + 1 + 10)
        Smozi_3 = ChrAngou(Smozi_3, False, Mid$(Hwork, Iseed_3, 1))
        
        Shukugouka = ""
        ' Takes characters round-robin: i1 = 1, 2, 3 give the first character of Smozi_1, Smozi_2
        ' and Smozi_3, and i1 = 4 gives the second of Smozi_1. With equal lengths, every character
        ' is used once.
        For i1 = 1 To Len(Smozi_1 & Smozi_2 & Smozi_3)
            Select Case (i1 Mod 3)
            Case 1
                Shukugouka = Shukugouka & Mid$(Smozi_1, (i1 - 1) \ 3 + 1, 1)
            Case 2
                Shukugouka = Shukugouka & Mid$(Smozi_2, (i1 - 1) \ 3 + 1, 1)
            Case 0
                Shukugouka = Shukugouka & Mid$(Smozi_3, (i1 - 1) \ 3 + 1, 1)
            End Select
        Next i1

        HukugoukaPriv = Shukugouka
    End Function
    Private Function KaidokuPriv(ByVal Sdata As String) As String
        'privateとして本体につけてないもの
        Dim Shukugou As String
        Dim Swork As String
        Dim Smozi_1 As String
        Dim Smozi_2 As String
        Dim Smozi_3 As String
        Swork = Sdata
        Dim Sen_it_id As String
        Smozi_1 = LeftStr(Swork, vbCrLf)
        Swork = RightStr(Swork, vbCrLf)
        Smozi_2 = LeftStr(Swork, vbCrLf)
        Swork = RightStr(Swork, vbCrLf)
        Smozi_3 = LeftStr(Swork, vbCrLf)
        mainB.Slimit_date = ""
        If Mid$(Smozi_2, 57, 1) = "1" Then
        End If
        If Mid$(Smozi_1, 153, 1) = "1" Then
        End If
        If Mid$(Smozi_3, 83, 1) = "1" Then
        End If
        ' Each marker removal shifts later characters left by one. All later fixed positions
        ' therefore refer to the already shortened lines, so this order of steps must be kept.
        Smozi_2 = Left$(Smozi_2, 56) & Mid$(Smozi_2, 58)
        Smozi_1 = Left$(Smozi_1, 152) & Mid$(Smozi_1, 154)
        Smozi_3 = Left$(Smozi_3, 82) & Mid$(Smozi_3, 84)

        ' The date is built as "20" plus two digits, then "/" and two more twice over. Each pair
        ' is read and then deleted before the next pair's positions apply.
        mainB.Slimit_date = "20" & Mid$(Smozi_1, 66, 1) & Mid$(Smozi_3, 145, 1)
        Sen_it_id = Mid$(Smozi_2, 27, 1)
        Smozi_2 = Left$(Smozi_2, 26) & Mid$(Smozi_2, 28)
        Smozi_1 = Left$(Smozi_1, 65) & Mid$(Smozi_1, 67)
        Smozi_3 = Left$(Smozi_3, 144) & Mid$(Smozi_3, 146)
        mainB.Slimit_date = mainB.Slimit_date & "/" & Mid$(Smozi_1, 80, 1) & _
                            Mid$(Smozi_3, 126, 1)
        Sen_it_id = Sen_it_id & Mid$(Smozi_2, 49, 1)
        Smozi_2 = Left$(Smozi_2, 48) & Mid$(Smozi_2, 50)
        Smozi_1 = Left$(Smozi_1, 79) & Mid$(Smozi_1, 81)
        Smozi_3 = Left$(Smozi_3, 125) & Mid$(Smozi_3, 127)
        mainB.Slimit_date = mainB.Slimit_date & "/" & Mid$(Smozi_1, 132, 1) & _
                            Mid$(Smozi_3, 73, 1)

        Sen_it_id = Sen_it_id & Mid$(Smozi_2, 17, 1)
        Smozi_2 = Left$(Smozi_2, 16) & Mid$(Smozi_2, 18)
        Smozi_1 = Left$(Smozi_1, 131) & Mid$(Smozi_1, 133)
        Smozi_3 = Left$(Smozi_3, 72) & Mid$(Smozi_3, 74)
        ' Only these four ids give a grade. Any other id returns an empty string, which makes the
        ' marker check in BoolKaidokuCodePriv fail. In that case mainB.Igrade keeps its previous
        ' value.
        If Sen_it_id = "248" Then
            mainB.Igrade = 1
        ElseIf Sen_it_id = "415" Then
            mainB.Igrade = 2
        ElseIf Sen_it_id = "872" Then
            mainB.Igrade = 3
        ElseIf Sen_it_id = "756" Then
            mainB.Igrade = 4
        Else
            KaidokuPriv = ""
            Exit Function
        End If
        SeedPriv("", mainB.Igrade)
        Shukugou = HukugoukaPriv(Smozi_2, Smozi_1, Smozi_3)
        KaidokuPriv = Shukugou
    End Function
    ''' <summary>
    ''' The first argument is not used. Only values 1 to 4 assign the fields, and any other value
    ''' leaves the previous offsets in place.
    ''' </summary>
    Private Sub SeedPriv(ByVal Smozi As String, ByVal Idata As Integer)
        'privateとして本体につけてないもの
        If Idata = 1 Then
            Istart_1 = 28
            Istart_2 = 17
            Istart_3 = 42
            Iseed_1 = 2
            Iseed_2 = 6
            Iseed_3 = 7
        ElseIf Idata = 2 Then
            Istart_1 = 27
            Istart_2 = 39
            Istart_3 = 14
            Iseed_1 = 3
            Iseed_2 = 6
            Iseed_3 = 7
        ElseIf Idata = 3 Then
            Istart_1 = 29
            Istart_2 = 12
            Istart_3 = 24
            Iseed_1 = 6
            Iseed_2 = 3
            Iseed_3 = 4
        ElseIf Idata = 4 Then
            Istart_1 = 47
            Istart_2 = 12
            Istart_3 = 29
            Iseed_1 = 6
            Iseed_2 = 8
            Iseed_3 = 3
        End If

    End Sub
    Public Function BoolKaidokuCodePriv() As Boolean
        Dim i1 As Integer
        Dim Sline As String
        Dim Skaidoku As String
        Dim Shukugou As String
        Dim Hfile As String
        Dim Swork As String
        Shukugou = ""
        Skaidoku = ""
        Hfile = ""
        Swork = ""
        Sline = ""

        ' Any runtime error from here on, including a failed read, jumps to kaidoku_err and
        ' returns False.
        On Error GoTo kaidoku_err
        If My.Computer.FileSystem.FileExists(mainB.sApplication & "\Private16.dat") Then
            i1 = FreeFile()
            FileOpen(i1, mainB.sApplication & "\Private16.dat", OpenMode.Input)
            ' LineInput drops line endings, so vbCrLf is put back to keep the three lines apart
            ' for KaidokuPriv.
            Do While EOF(i1) <> True
                ' 読込実践
                Hfile = LineInput(i1)
                Sline = Sline & Hfile & vbCrLf
            Loop
            FileClose(i1)
        Else
            BoolKaidokuCodePriv = False
            Exit Function
        End If

        Shukugou = KaidokuPriv(Sline)

        ' 解読後に解読コードの確認を実装
        If InStr(Shukugou, "kEaisetusya") < 1 Or InStr(Shukugou, "zEyuusyo") < 1 Then Return False

        ' Each value is the text between an opening tag and its matching closing tag, with spaces
        ' trimmed.
        C_addres = Trim(LeftStr(RightStr(Shukugou, "zyuusyo"), "zEyuusyo"))
        C_tenmei = Trim(LeftStr(RightStr(Shukugou, "tenmei"), "tEenmei"))
        C_tel = Trim(LeftStr(RightStr(Shukugou, "denwa"), "dEenwa"))
        C_yakuzai = Trim(LeftStr(RightStr(Shukugou, "yakuzaisi"), "yEakuzaisi"))
        C_kaisetu = Trim(LeftStr(RightStr(Shukugou, "kaisetusya"), "kEaisetusya"))
        C_ken = Trim(LeftStr(RightStr(Shukugou, "todoufuken"), "tEodoufuken"))
        C_code = Trim(LeftStr(RightStr(Shukugou, "yakkyoku"), "yEakkyoku"))

        Return True
kaidoku_err:
        Return False
    End Function
End Module
