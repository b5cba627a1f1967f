''' <summary>
''' SELECT texts on the drug database for the search modes the callers use. The value comes
''' already quoted and escaped by the caller ("'" &amp; Replace(s, "'", "''") &amp; "'").
''' </summary>
Module SqlB
    ''' <summary>
    ''' DrugDatas: mode 1 by the code (D_ID); mode 5 the drugs whose YJ code (D_picture or
    ''' D_kizyunCode) begins with the value, a 9-character interaction code (DX_sougoF).
    ''' </summary>
    Public Function DrugSQL(ByVal Scolumns As String, ByVal Svalue As String, ByVal Imode As Integer) As String
        If Imode = 1 Then Return "SELECT " & Scolumns & " FROM DrugDatas WHERE D_ID = " & Svalue
        Dim Slike As String = Left(Svalue, Len(Svalue) - 1) & "%'"
        Return "SELECT " & Scolumns & " FROM DrugDatas WHERE D_picture LIKE " & Slike & " OR D_kizyunCode LIKE " & Slike
    End Function

    ''' <summary>DrugGenerals by the 12-character general-name code (G_ID), mode 1.</summary>
    Public Function GeneralSQL(ByVal Scolumns As String, ByVal Svalue As String, ByVal Imode As Integer) As String
        Return "SELECT " & Scolumns & " FROM DrugGenerals WHERE G_ID = " & Svalue
    End Function
End Module
