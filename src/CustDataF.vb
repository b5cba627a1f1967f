''' <summary>
''' The patient form as far as the OQS code fills it: oqsB.CustTextOQS sets its boxes from a reply
''' or from the loaded patient, and oqsB.OQSCustSyori refreshes its patient box. It holds only the
''' controls those set, in the order CustTextOQS fills them, and the two pairs of option buttons
''' each in a panel of their own. Its class boxes list the OQS code tables (oqsB.ReadOqsCode has run
''' at the start), so ComboKey finds the label of a reply's code.
''' </summary>
Public Class CustDataF
    Inherits System.Windows.Forms.Form

    Friend cust_nameCO0, cust_kindCO, insu_noCO, insu_kigouCO, insu_classCO, limit_consCO, limit_sifiCO, limit_appCO, spec_cateCO As New ComboBox
    Friend cust_telT, cust_nameT, cust_furiganaT, cust_birthT, data_custT0, insu_bangouT, insu_edabanT, insu_koufuT, insu_yuukouT As New TextBox
    Friend insu_futanT, insu_gendoT, referrenceT As New TextBox
    Friend distiRB0 As New RadioButton With {.Text = "男", .Location = New Point(0, 0), .Width = 60}
    Friend distiRB1 As New RadioButton With {.Text = "女", .Location = New Point(70, 0), .Width = 60}
    Friend kubunRB0 As New RadioButton With {.Text = "本人", .Location = New Point(0, 0), .Width = 60}
    Friend kubunRB1 As New RadioButton With {.Text = "家族", .Location = New Point(70, 0), .Width = 60}
    Private distiPA, kubunPA As New Panel

    Public Sub New()
        Dim Octl() As Control = {cust_nameCO0, cust_telT, cust_nameT, cust_furiganaT, cust_birthT, distiPA, cust_kindCO, insu_futanT, kubunPA,
                                 data_custT0, insu_noCO, insu_kigouCO, insu_bangouT, insu_edabanT, insu_koufuT, insu_yuukouT, insu_gendoT,
                                 insu_classCO, limit_consCO, limit_sifiCO, limit_appCO, spec_cateCO, referrenceT}
        Me.SuspendLayout()
        distiPA.Controls.AddRange(New Control() {distiRB0, distiRB1})
        kubunPA.Controls.AddRange(New Control() {kubunRB0, kubunRB1})
        For i As Integer = 0 To UBound(Octl)
            Octl(i).Location = New Point(8 + (i Mod 2) * 250, 8 + (i \ 2) * 26)
            Octl(i).Size = New Size(240, 20)
            Me.Controls.Add(Octl(i))
        Next
        ComboCodeSet(insu_classCO, oqsB.Soqs10_code)
        ComboCodeSet(limit_consCO, oqsB.Soqs1_code)
        ComboCodeSet(limit_sifiCO, oqsB.Soqs11_code)
        ComboCodeSet(limit_appCO, oqsB.Soqs12_code)
        ComboCodeSet(spec_cateCO, oqsB.Soqs13_code)
        Me.ClientSize = New Size(506, 320)
        Me.Name = "CustDataF"
        Me.Text = "患者データ"
        Me.ResumeLayout(False)
    End Sub

    ' Lists a code table as the oqsF class boxes do: the label shown as Key, the code kept as Value.
    Private Sub ComboCodeSet(ByVal Ocombo As ComboBox, ByVal Scode(,) As String)
        Ocombo.DisplayMember = "Key"
        Ocombo.ValueMember = "Value"
        For Id As Integer = 0 To Scode.GetUpperBound(1)
            Ocombo.Items.Add(New DictionaryEntry(Scode(1, Id), Scode(0, Id)))
        Next
    End Sub
End Class
