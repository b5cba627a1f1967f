Partial Class DX_sougoF
    ' The texts of KINKI_ALL's items by their Value: (1, n) 症状・措置, (2, n) 作用機序.
    Dim Ssymptom(,) As String

    ''' <summary>
    ''' Lists the interaction partners of the drug in row 0 of the slot (grades 2-3), from the drug
    ''' database on dr_koCON: SKs pairs the drug (SK_sID) with each partner (SK_kID), whose texts are
    ''' the Warnings row SK_kNo (W_contents 症状・措置, W_outline 作用機序). Each item is a
    ''' DictionaryEntry, the partner's name and the index of its texts in Ssymptom.
    ''' </summary>
    Private Sub KINKI_ALL(ByRef dr_koCON As OleDb.OleDbConnection)
        Dim dr_com As New OleDb.OleDbCommand
        Dim dr_read As OleDb.OleDbDataReader
        Dim ilistcnt As Integer = 0
        dr_com.Connection = dr_koCON
        dr_com.CommandText = "SELECT k.D_name, W_contents, W_outline FROM SKs, DrugDatas AS s, DrugDatas AS k, Warnings " &
            "WHERE s.D_name=? AND SK_sID=s.D_ID AND SK_kID=k.D_ID AND SK_kNo=W_ID"
        dr_com.Parameters.AddWithValue("@name", If(Sdrug_pres_Data(IpresNo, 1, 0), ""))
        dr_read = dr_com.ExecuteReader()
        Me.kinkiLI.Items.Clear()
        Me.kinkiLI.DisplayMember = "Key"
        ReDim Ssymptom(2, 0)
        Do While dr_read.Read()
            ReDim Preserve Ssymptom(2, ilistcnt)
            Ssymptom(1, ilistcnt) = StrCheck(dr_read(1))
            Ssymptom(2, ilistcnt) = StrCheck(dr_read(2))
            Me.kinkiLI.Items.Add(New DictionaryEntry(StrCheck(dr_read(0)), ilistcnt))
            ilistcnt += 1
        Loop
        dr_read.Close()
        dr_com.Dispose()
        If ilistcnt = 0 Then Me.kinkiLI.Items.Add(New DictionaryEntry("該当する医薬品はありませんでした。", 0))
    End Sub
End Class
