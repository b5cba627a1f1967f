Module InsuB
    ''' <summary>
    ''' A drug's code or name from the drug database (DrugDatas) on con: Ikind 12 its YJ code
    ''' (D_picture, as the prescription's field 4), 2 its other code (D_kizyunCode, field 2), 1 its
    ''' name, each from its D_ID Sdata; 0 the D_ID of the drug named Sdata. "" when there is no such
    ''' drug. B1 is taken as the callers pass it (False).
    ''' </summary>
    Public Function ConvDrugInsu(ByRef con As OleDb.OleDbConnection, ByVal Sdata As String, ByVal Ikind As Integer, ByVal B1 As Boolean) As String
        Dim cmd As New OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        ConvDrugInsu = ""
        cmd.Connection = con
        cmd.CommandText = "SELECT " & If(Ikind = 12, "D_picture", If(Ikind = 2, "D_kizyunCode", If(Ikind = 1, "D_name", "D_ID"))) &
            " FROM DrugDatas WHERE " & If(Ikind = 0, "D_name", "D_ID") & "=?"
        cmd.Parameters.AddWithValue("@data", If(Sdata, ""))
        rd = cmd.ExecuteReader
        If rd.Read Then ConvDrugInsu = StrCheck(rd(0))
        rd.Close()
        cmd.Dispose()
    End Function
End Module
