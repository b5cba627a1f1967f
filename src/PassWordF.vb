Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class PassWordF
    ''' <summary>
    ''' True when the chosen entry has a stored password of 5 to 15 characters, so OK must check it
    ''' through TyouOk; False lets OK log that entry in without a password.
    ''' </summary>
    Private Bpass As Boolean

    Private Sub PassWordF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Both boxes are emptied on closing so typed text does not stay in the controls.
        tyou_passT.Text = ""
        tyou_writeCO.Text = ""

    End Sub

    Private Sub PassWordF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Frm_Center(Me)

        tyouPA.BringToFront()

        ' A non-empty Sreki_entry_log means someone is already logged in, so the name box is
        ' locked to that name and only the password is asked for; otherwise the name box is filled
        ' from Sreki_entry_n, skipping blank names.
        If Len(Sreki_entry_log) > 0 Then
            ' Ireki_entry_No is 1-based, so entry 1 reads element 0. A stored password counts as
            ' set only at 5 to 15 characters, so a 4-character one is treated as unset.
            If Len(Sreki_entry_p(Ireki_entry_No - 1)) > 4 And Len(Sreki_entry_p(Ireki_entry_No - 1)) < 16 Then
                tyou_writeCO.Enabled = False
                tyou_writeCO.Text = Sreki_entry_log
                Bpass = True
                tyou_passT.Enabled = True
                tyou_passT.Focus()
            Else
                Bpass = False
                MsgBox("パスワードが設定されていません。")
            End If

        Else
            tyou_passT.Enabled = False
            tyou_passT.Text = ""
            tyou_writeCO.Enabled = True
            tyou_writeCO.Items.Clear()
            If Sreki_entry_n Is Nothing Then
            Else
                For si As Integer = 0 To UBound(Sreki_entry_n)
                    If Len(Sreki_entry_n(si)) > 0 Then
                        tyou_writeCO.Items.Add(Sreki_entry_n(si))
                    End If
                Next
            End If
        End If


    End Sub

    Private Sub tyou_writeCO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tyou_writeCO.Click


    End Sub

    Private Sub tyou_writeCO_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles tyou_writeCO.SelectionChangeCommitted

        If tyou_writeCO.SelectedIndex < 0 Then Exit Sub
        ' Choosing the first item gives Ireki_entry_No 1, which later reads element 0 of
        ' Sreki_entry_p and Sreki_entry_n.
        Ireki_entry_No = tyou_writeCO.SelectedIndex + 1

        If Len(Sreki_entry_p(Ireki_entry_No - 1)) > 4 And Len(Sreki_entry_p(Ireki_entry_No - 1)) < 16 Then
            Bpass = True
            tyou_passT.Enabled = True
            tyou_passT.Focus()

        Else
            Bpass = False
            MsgBox("パスワードが設定されていません。")
        End If

    End Sub
    Private Sub tyou_passT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tyou_passT.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' Enter moves focus to OK only when the typed text is 5 to 15 characters, the same range
        ' used for stored passwords.
        If KeyAscii = 13 Then
            KeyAscii = 0

            If Len(tyou_passT.Text) > 4 And Len(tyou_passT.Text) < 16 Then
                okB.Focus()
            End If

        End If
    End Sub

    Private Sub okC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles okB.Click
        ' Nobody is logged in and no recorder is chosen: Ireki_entry_No still holds an earlier choice.
        If Len(Sreki_entry_log) = 0 And tyou_writeCO.SelectedIndex < 0 Then Exit Sub
        ' With a password, TyouOk returns True on a mismatch and the form stays open; without one,
        ' the selected name is logged in directly.
        If Bpass = True Then
            If TyouOk() = True Then Exit Sub
        Else
            Breki_open = True
            Sreki_entry_log = Sreki_entry_n(Ireki_entry_No - 1)
        End If
        RekiAccessLog(RekiLogFilename(), "ログイン", 1)
        Close()
    End Sub
    Private Sub TatoOk()
        Dim STcom As String = ""
        Dim STpass As String = ""
        STcom = Trim(tato_passT.Text)
        ' pass.dat is overwritten with the trimmed input before the check, whether or not it
        ' matches.
        My.Computer.FileSystem.WriteAllText(SinfoDir & "\pass.dat", STcom, False, System.Text.Encoding.GetEncoding("shift_jis"))

        If My.Computer.FileSystem.FileExists(SinfoDir & "\ttkeep.dat") Then
            STpass = My.Computer.FileSystem.ReadAllText(SinfoDir & "\ttkeep.dat", System.Text.Encoding.GetEncoding("shift_jis"))
            ' The stored text goes through ShareFile with mode 4 and then MAKE_8_PASS before it is
            ' compared with the input.
            STpass = ShareFile(STpass, "", 4)
        End If

        If STcom = MAKE_8_PASS(STpass) Then
            MsgBox("プログラムを一度終了して、再度立ち上げて下さい。")
        Else
            MsgBox("パスワードが異なります。")
        End If
        tato_passT.Text = ""
    End Sub
    ''' <summary>
    ''' Returns True on failure so the caller can stop; on a match it sets Breki_open and records
    ''' the entry's name as logged in.
    ''' </summary>
    Private Function TyouOk() As Boolean
        TyouOk = False
        If Sreki_entry_p(Ireki_entry_No - 1) = tyou_passT.Text Then
            Breki_open = True
            Sreki_entry_log = Sreki_entry_n(Ireki_entry_No - 1)

        Else
            MsgBox("パスワードが異なります。")
            TyouOk = True
            tyou_passT.Text = ""
            tyou_passT.Focus()
        End If
    End Function
    Private Sub cancelB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelB.Click
        ' Clears Breki_open before closing, the opposite of what a successful login sets.
        Breki_open = False
        Me.Close()
    End Sub
End Class
