''' <summary>
''' The two members of PassWordF.TatoOk's activation-password check (which nothing calls). The
''' check stays in force: they decode nothing and make no password, so no input matches.
''' </summary>
Partial Module Usefle
    ''' <summary>The activation file's cipher (TatoOk: mode 4 on ttkeep.dat): decodes nothing, returns "".</summary>
    Public Function ShareFile(ByVal Sdata As String, ByVal Skey As String, ByVal Iflug As Integer) As String
        ShareFile = ""
    End Function
    ''' <summary>
    ''' The 8-character activation password: makes none. It returns a lone space, which TatoOk's
    ''' Trim(tato_passT.Text) can never equal, so no typed text matches, the empty one included.
    ''' </summary>
    Public Function MAKE_8_PASS(ByVal Sdata As String) As String
        MAKE_8_PASS = " "
    End Function
End Module
