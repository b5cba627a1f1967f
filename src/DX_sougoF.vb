' Lists drugs related to the current prescription entry and shows details for the one the user
' selects. On load, if the entry's first field is empty, the list box is filled. At grade above 3,
' generic rows are loaded from a CSV file or a database, then each row is searched by drug name.
' At grade 2 or 3, KINKI_ALL fills the list. Otherwise the form collapses. IsougoListID maps each
' list position back to its generic column, and the Bcheck field tells the selection handler
' whether any real hits exist.
Imports System.Data.OleDb
Public Class DX_sougoF

    ''' <summary>
    ''' Form height less 2, recorded only in the collapsed branch of Load.
    ''' </summary>
    Dim Lheight As Integer

    Dim Icheck_suu As Integer

    ''' <summary>
    ''' Set only at the end of a successful KINKI_VD_ALL. At grade above 3 the selection handler
    ''' returns at once while it is False, so the placeholder line is never looked up.
    ''' </summary>
    Dim Bcheck As Boolean

    ''' <summary>
    ''' For each column of Ssougo_generic, queries drugs by the name in row 1, with single quotes
    ''' doubled for the SQL literal. Each returned row becomes a list item "name_row3", and that
    ''' column's index is stored at the same position in IsougoListID, so the list and the array
    ''' stay parallel.
    ''' </summary>
    Private Sub KINKI_VD_ALL(ByRef dr_koCON As OleDbConnection)  'Add
        ' Shadows the field and is copied to it only after the loop, so an exception leaves the
        ' field at its earlier value.
        Dim Bcheck As Boolean = False
        Dim dr_com As OleDbCommand
        Dim dr_read As OleDbDataReader
        Dim ireccnt As Integer
        Dim ibuncnt As Integer
        Dim ilistcnt As Integer = 0
        Try
            'データリーダーオブジェクト定義
            dr_com = New OleDbCommand
            dr_com.Connection = dr_koCON

            ' Owner drawing hands item painting to DataHyouziB.ListBox_DrawItem.
            If (mainB.Igrade > 3) Then
                Me.kinkiLI.DrawMode = DrawMode.OwnerDrawFixed
                AddHandler kinkiLI.DrawItem, AddressOf DataHyouziB.ListBox_DrawItem
            End If

            'レコードカウント送信
            ireccnt = Ssougo_generic.GetUpperBound(Ssougo_generic.Rank - 1)

            'ProgressBarを表示
            progressF.indicateP.Left = -progressF.baseP.Width
            progressF.Show()

            Me.kinkiLI.Items.Clear()
            For ibuncnt = 0 To ireccnt
                '商品名から検索
                dr_com.CommandText = DrugSQL("D_name", "'" & Replace(Ssougo_generic(1, ibuncnt), "'", "''") & "'", 5)
                dr_read = dr_com.ExecuteReader()
                If dr_read.HasRows Then
                    ' Ends up holding the last column that produced at least one hit.
                    IsougoNo = ibuncnt
                    Do While (dr_read.Read())
                        Me.kinkiLI.Items.Add(StrCheck(dr_read("D_name")) & "_" & Ssougo_generic(3, ibuncnt))
                        ' Grows by one slot per hit so the array index matches the list item
                        ' index.
                        ReDim Preserve IsougoListID(ilistcnt)
                        IsougoListID(ilistcnt) = ibuncnt
                        Bcheck = True
                        ilistcnt += 1
                    Loop
                End If
                ' The reader is closed before the next ExecuteReader, because an OleDb connection
                ' allows only one open reader.
                If Not dr_read.IsClosed Then
                    dr_read.Close()
                End If

                'ProgressBarをカウントアップする
                If ireccnt > 0 Then
                    ' Slides the indicator from fully hidden to fully shown. With a base width of
                    ' 200 and ireccnt 4, step 2 gives -200 + 200*2/4 = -100, which is half
                    ' visible. The guard avoids dividing by zero when there is only one column.
                    progressF.indicateP.Left = -progressF.baseP.Width + progressF.baseP.Width * ibuncnt / ireccnt
                End If
                ' Lets the progress form repaint during the blocking loop.
                Windows.Forms.Application.DoEvents()
            Next ibuncnt
            If dr_com IsNot Nothing Then
                dr_com.Dispose()
            End If

            'Progressクローズ
            If progressF IsNot Nothing Then
                'progressFが削除していない場合、削除する
                progressF.Close()
            End If
            Me.Bcheck = Bcheck
            If Bcheck = False Then
                Me.kinkiLI.Items.Add("該当する医薬品はありませんでした。")
            End If
        Catch ex As Exception
            If progressF IsNot Nothing Then
                progressF.Close()
            End If
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the dynamically created controls at indexes 1 to Iindex in three arrays, then
    ''' blanks the four base text boxes and resets them to opaque white. Load passes 0, so only the
    ''' reset runs.
    ''' </summary>
    Private Sub HIT_CLEAR(ByRef Iindex As Integer)

        Dim ibun_cnt As Integer = 1

        For ibun_cnt = 1 To Iindex
            hitT_ctr(ibun_cnt).Dispose()
            syouzyouT_ctr(ibun_cnt).Dispose()
            sayouT_ctr(ibun_cnt).Dispose()
        Next
        hitT0.Text = ""
        hitT0.BackColor = Color.FromArgb(255, 255, 255, 255)
        syouzyouT0.Text = ""
        syouzyouT0.BackColor = Color.FromArgb(255, 255, 255, 255)
        sayouT0.Text = ""
        sayouT0.BackColor = Color.FromArgb(255, 255, 255, 255)
        yakuT0.Text = ""
        yakuT0.BackColor = Color.FromArgb(255, 255, 255, 255)

    End Sub

    Private Sub endC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me IsNot Nothing Then
            Me.Close()
        End If
    End Sub

    Private Sub DX_sougo_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub

    Private Sub DX_sougo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' An empty first field selects listing mode; anything else collapses the form.
        If Len(Spres_drug(IpresNo, 1, 0)) = 0 Then
            Me.kinkiLI.Visible = True
            HIT_CLEAR(0)
            Windows.Forms.Application.DoEvents()
            If (mainB.Igrade > 3) Then
                Dim srhdata As String = ""
                Dim dr_koCON As OleDbConnection
                Dim dr_drugCON As OleDbConnection

                ' The search key is field 2 when field 4 is empty, otherwise the first 12
                ' characters of field 4. The CSV search uses only the first 9 characters of the
                ' key.
                If Len(Sdrug_pres_Data(IpresNo, 4, 0)) < 1 Then
                    srhdata = Sdrug_pres_Data(IpresNo, 2, 0)
                Else
                    srhdata = Sdrug_pres_Data(IpresNo, 4, 0).Substring(0, 12)
                End If

                ' IsougoKind 1 reads generics from a CSV file, and only if the file exists; the
                ' read result is not acted on. Any other value reads from the database.
                If IsougoKind = 1 Then
                    If My.Computer.FileSystem.FileExists(Ssougo_folder & "Generic_Name.csv") = True Then
                        If SougoGenericReadCSV(Ssougo_folder & "Generic_Name.csv", Ssougo_folder & "Generic_Name.csv", srhdata.Substring(0, 9), 0) = False Then
                        End If
                    End If
                Else
                    SougoGenericReadDB(srhdata, 3)
                End If

                'NewDrug.mdb OpenCON
                dr_drugCON = OpenNewDrugCON()
                Call KINKI_VD_ALL(dr_drugCON)
                CloseNewDrugCON(dr_drugCON)

            ElseIf (mainB.Igrade > 1) Then
                Dim dr_koCON As OleDbConnection
                'NewDrug.mdb OpenCON
                dr_koCON = OpenNewDrugCON()
                Call KINKI_ALL(dr_koCON)
                'NewDrug.mdb CloseCon
                CloseNewDrugCON(dr_koCON)
            End If
        Else
            ' Collapsed view: the list is hidden and the panel is set to the same 37 offset that
            ' sougoSB_Change uses as its base.
            Me.Height = 2
            Lheight = Me.Height - 2
            Me.kinkiLI.Visible = False
            sougoBunPA.Top = 37
        End If

        GuideIndicateGu("PrIn9_1", 1)

        ' Values 2 and 4 keep the form topmost. Values above 2 also disable the guide form, and
        ' FormClosing re-enables it under the same test.
        If IsougoShow = 2 Or IsougoShow = 4 Then
            'Form表示（常に手前）
            SetWindowPos(Me.Handle.ToInt32, HWND_TOPMOST, Me.Left, Me.Top, Me.Width, Me.Height, Nothing)
        End If
        If IsougoShow > 2 Then
            'Form使用不可
            FormEnabledGuide("DX_sougoF", False)
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub DX_sougo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Chooses the guide indicator by the same empty-field test that Load used.
        If Len(Spres_drug(IpresNo, 1, 0)) = 0 Then
            GuideIndicateGu("PrIn5_1", 1)
        Else
            GuideIndicateGu("PrIn10", 1)
        End If

        If IsougoShow > 2 Then
            'Form使用可
            FormEnabledGuide("DX_sougoF", True)
        End If

    End Sub

    ''' <summary>
    ''' At grade above 3, the detail lookup goes through IsougoListID. At grade 2 or 3, each item
    ''' must be a DictionaryEntry whose Value indexes rows 1 and 2 of Ssymptom.
    ''' </summary>
    Private Sub kinkiLI_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kinkiLI.SelectedIndexChanged
        Dim rowitem As DictionaryEntry

        If (mainB.Igrade > 3) Then
            If Not Bcheck Then
                Exit Sub
            End If
            If IsougoKind = 1 Then
                Call ChangeLI_CSV()
            Else
                Call ChangeLI_DB()
            End If
        ElseIf (mainB.Igrade > 1) Then
            rowitem = Me.kinkiLI.SelectedItem
            hitT0.Text = Sdrug_pres_Data(IpresNo, 1, 0) & vbCrLf & Me.kinkiLI.Text
            syouzyouT0.Text = Ssymptom(1, rowitem.Value)
            sayouT0.Text = Ssymptom(2, rowitem.Value)

        End If
    End Sub

    ''' <summary>
    ''' Scans Ssougo_honbun columns for the first one whose rows 0, 1 and 2 equal rows 2, 3 and 4 of
    ''' the selected generic column. Val compares them numerically, so "01" matches "1". If nothing
    ''' matches, the detail boxes stay blank.
    ''' </summary>
    Private Sub ChangeLI_CSV()

        hitT0.Text = Sdrug_pres_Data(IpresNo, 1, 0) & vbCrLf & Me.kinkiLI.Text
        syouzyouT0.Text = ""
        sayouT0.Text = ""
        yakuT0.Text = ""

        Dim ibuncnt As Integer = 0
        Dim ireccnt As Integer = 0

        ireccnt = Ssougo_honbun.GetUpperBound(Ssougo_honbun.Rank - 1)

        For ibuncnt = 0 To ireccnt
            If Val(Ssougo_generic(2, IsougoListID(Me.kinkiLI.SelectedIndex))) = Val(Ssougo_honbun(0, ibuncnt)) Then
                If Val(Ssougo_generic(3, IsougoListID(Me.kinkiLI.SelectedIndex))) = Val(Ssougo_honbun(1, ibuncnt)) Then
                    If Val(Ssougo_generic(4, IsougoListID(Me.kinkiLI.SelectedIndex))) = Val(Ssougo_honbun(2, ibuncnt)) Then
                        syouzyouT0.Text = Ssougo_honbun(3, ibuncnt)
                        sayouT0.Text = Ssougo_honbun(4, ibuncnt)
                        yakuT0.Text = Ssougo_honbun(5, ibuncnt)
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the same three-key match as a query. Hon_kanri is compared as quoted text and the other
    ''' two as numbers. If several rows match, the last row read fills the boxes.
    ''' </summary>
    Private Sub ChangeLI_DB()

        hitT0.Text = Sdrug_pres_Data(IpresNo, 1, 0) & vbCrLf & Me.kinkiLI.Text
        syouzyouT0.Text = ""
        sayouT0.Text = ""
        yakuT0.Text = ""

        'SoguTable.mdb OpenCON
        Dim dr_sougoCON As OleDbConnection = OpenNewSougoCON()

        Dim dr_com As New OleDbCommand
        Dim dr_read As OleDbDataReader

        dr_com.Connection = dr_sougoCON

        dr_com.CommandText = "SELECT * FROM SougoHonbuns WHERE Hon_kanri='" & _
                       Replace(Ssougo_generic(2, IsougoListID(kinkiLI.SelectedIndex)), "'", "''") & "' AND " & _
                                      "Hon_keisai=" & Val(Ssougo_generic(3, IsougoListID(kinkiLI.SelectedIndex))) & " AND " & _
                                      "Hon_kisai=" & Val(Ssougo_generic(4, IsougoListID(kinkiLI.SelectedIndex)))


        dr_read = dr_com.ExecuteReader()
        If dr_read.HasRows Then
            Do While (dr_read.Read())
                syouzyouT0.Text = StrCheck(dr_read("Hon_syouzyou"))
                sayouT0.Text = StrCheck(dr_read("Hon_kizyo"))
                yakuT0.Text = StrCheck(dr_read("Hon_yakuzai"))
            Loop
        End If
        If Not (dr_read.IsClosed) Then
            dr_read.Close()
        End If
        If Not dr_com Is Nothing Then
            dr_com.Dispose()
        End If

        'SoguTable.mdb CloseCon
        CloseNewSougoCON(dr_sougoCON)

    End Sub

    ''' <summary>
    ''' Moves the panel only when a scroll ends, not on every intermediate step.
    ''' </summary>
    Private Sub sougoSB_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles sougoSB.Scroll
        Select Case e.Type
            Case ScrollEventType.EndScroll
                Call sougoSB_Change(e.NewValue)
        End Select
    End Sub

    ''' <summary>
    ''' The position fraction f is the value divided by (Maximum + 1 - LargeChange). The offset is
    ''' the negation of value + (LargeChange - 340*f)*f, added to 37. With Maximum 99 and
    ''' LargeChange 10, value 45 gives f 0.5 and offset -(45 - 80) = 35, so Top is 72; value 0 gives
    ''' Top 37.
    ''' </summary>
    Private Sub sougoSB_Change(ByVal newScrollValue As Integer)

        Dim scrCompare As Double  'スクロールバーのいち
        Dim scrHenka As Integer

        scrCompare = newScrollValue / (sougoSB.Maximum + 1 - sougoSB.LargeChange)

        scrHenka = -Val(newScrollValue + (sougoSB.LargeChange - 340 * scrCompare) * scrCompare)
        sougoBunPA.Top = scrHenka + 37

    End Sub

    ''' <summary>
    ''' Closing the form raises FormClosing, which restores the guide state.
    ''' </summary>
    Private Sub endB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles endB.Click
        If Me IsNot Nothing Then
            Me.Close()
        End If
    End Sub

End Class
