''' <summary>
''' The drug-bag reference (薬袋参照) that labelF's 薬袋参照印刷 prints from: one row per RP of the
''' current prescription (InsuDataB, slot IpresNo). l_youyouCH marks a row for a drawn dosage
''' label, l_bunhouCH for its divided-dose template (the .rtf named after its 用法) on the sheet's
''' cells. y_zaiT is the RP's kind (CR_kata), y_youhouT its 用法 name, y_suuT its days (its times
''' for 屯服), y_okiT what a 外用 label shows instead (the RP's first drug's quantity and unit),
''' memoriCO and senCO a liquid measure's scale and lines. kihonT0 is the patient's name, kihonT1
''' the dispensing date. Each array holds one entry more than the rows: labelF stops at the first
''' entry that is Nothing.
''' </summary>
Public Class DX_yakutaiF
    Inherits Form
    Public kihonT0 As New TextBox
    Public kihonT1 As New TextBox
    Public l_youyouCH(0), l_bunhouCH(0) As CheckBox
    Public y_zaiT(0), y_youhouT(0), y_suuT(0), y_okiT(0) As TextBox
    Public memoriCO(0), senCO(0) As ComboBox

    Private Sub DX_yakutaiF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim n As Integer = InsuDataB.IpresNo
        Dim Irp As Integer = InsuDataB.Izai_array_suu(n)
        Dim i, d, y As Integer
        Me.Text = "薬袋参照"
        Me.ClientSize = New Size(640, 48 + 24 * (Irp + 1))
        kihonT0.SetBounds(8, 8, 160, 19)
        kihonT0.Text = InsuDataB.Scust_pres_name(n)
        kihonT1.SetBounds(176, 8, 90, 19)
        kihonT1.Text = InsuDataB.Scons_pres_date(n)
        Controls.AddRange(New Control() {kihonT0, kihonT1})
        ReDim l_youyouCH(Irp + 1), l_bunhouCH(Irp + 1), y_zaiT(Irp + 1), y_youhouT(Irp + 1), y_suuT(Irp + 1), y_okiT(Irp + 1), memoriCO(Irp + 1), senCO(Irp + 1)
        For i = 0 To Irp
            y = 40 + 24 * i
            l_youyouCH(i) = New CheckBox With {.Text = "用法", .Bounds = New Rectangle(8, y, 52, 20)}
            l_bunhouCH(i) = New CheckBox With {.Text = "分包", .Bounds = New Rectangle(60, y, 52, 20)}
            y_zaiT(i) = New TextBox With {.Text = InsuDataB.Spres_zai(n, 6, i), .Bounds = New Rectangle(116, y, 56, 19)}
            y_youhouT(i) = New TextBox With {.Text = Usefle.SeekStrRight(InsuDataB.Spres_zai(n, 7, i), ",", 1), .Bounds = New Rectangle(176, y, 200, 19)}
            y_suuT(i) = New TextBox With {.Text = InsuDataB.Spres_zai(n, If(y_zaiT(i).Text = "屯服", 8, 5), i), .Bounds = New Rectangle(380, y, 40, 19)}
            y_okiT(i) = New TextBox With {.Bounds = New Rectangle(424, y, 100, 19)}
            memoriCO(i) = New ComboBox With {.Bounds = New Rectangle(528, y, 50, 20)}
            senCO(i) = New ComboBox With {.Bounds = New Rectangle(582, y, 50, 20)}
            For d = InsuDataB.Idrug_array_suu(n) To 0 Step -1
                If InsuDataB.Spres_drug(n, 0, d) = InsuDataB.Spres_zai(n, 0, i) Then y_okiT(i).Text = InsuDataB.Spres_drug(n, 2, d) & InsuDataB.Sdrug_pres_Data(n, 3, d)
            Next
            Controls.AddRange(New Control() {l_youyouCH(i), l_bunhouCH(i), y_zaiT(i), y_youhouT(i), y_suuT(i), y_okiT(i), memoriCO(i), senCO(i)})
        Next
    End Sub
End Class
