''' <summary>
''' The guide is the main window: its status bar shows the guide text of the screen in use, and
''' it is disabled while a sub-form that asks for it is open.
''' </summary>
Module GuideB7
    ''' <summary>Enables or disables the main window while the named sub-form is open.</summary>
    Public Sub FormEnabledGuide(ByVal Sform As String, ByVal Benable As Boolean)
        mainF.Enabled = Benable
    End Sub

    ''' <summary>Brings the program's open forms to the front.</summary>
    Public Sub FormZolder()
        For Each frm As Form In Application.OpenForms
            frm.BringToFront()
        Next
    End Sub

    ''' <summary>Brings the guide back when a sub-form closes.</summary>
    Public Sub GuideRelationBackGu(ByVal Sguide1 As String, ByVal Sguide2 As String, ByVal Sguide3 As String)
        mainF.Activate()
    End Sub

    ''' <summary>Shows the key's guide text (guide.mdb, table guides) on the main window's status bar.</summary>
    Public Sub GuideIndicateGu(ByVal Skey As String, ByVal Ino As Integer)
        Dim guideCON As OleDb.OleDbConnection = mainB.OpenNewGuideCON()
        Dim Stext As String = ""
        If guideCON.State = ConnectionState.Open Then
            Dim cmd As New OleDb.OleDbCommand
            cmd.Connection = guideCON
            cmd.CommandText = "SELECT G_text FROM guides WHERE G_key = ? AND G_no = ?"
            cmd.Parameters.AddWithValue("?", Skey)
            cmd.Parameters.AddWithValue("?", Ino)
            Dim rd As OleDb.OleDbDataReader = cmd.ExecuteReader()
            If rd.Read() Then Stext = StrCheck(rd("G_text"))
            rd.Close()
            guideCON.Close()
        End If
        mainF.guideL.Text = Stext
    End Sub

    ''' <summary>Centres the form on the screen.</summary>
    Public Sub Frm_Center(ByVal frm As Form)
        frm.Left = (Screen.PrimaryScreen.WorkingArea.Width - frm.Width) / 2
        frm.Top = (Screen.PrimaryScreen.WorkingArea.Height - frm.Height) / 2
    End Sub
End Module
