''' <summary>
''' The QR input screen: qrT holds the text of a prescription's QR code. epsF puts a decoded
''' PrescriptionDocument here after opening it through mainF.QRcodeM_Click.
''' </summary>
Public Class PrescriptionF
    Inherits System.Windows.Forms.Form

    Friend WithEvents qrT As System.Windows.Forms.TextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.qrT = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        Me.qrT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.qrT.Multiline = True
        Me.qrT.Name = "qrT"
        Me.qrT.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ClientSize = New System.Drawing.Size(560, 400)
        Me.Controls.Add(Me.qrT)
        Me.Name = "PrescriptionF"
        Me.Text = "処方箋QRコード入力"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
