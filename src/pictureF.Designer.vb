<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pictureF
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pictureF))
        Me.variousP = New System.Windows.Forms.PictureBox()
        CType(Me.variousP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'variousP
        '
        Me.variousP.BackColor = System.Drawing.Color.White
        Me.variousP.Location = New System.Drawing.Point(10, 10)
        Me.variousP.Name = "variousP"
        Me.variousP.Size = New System.Drawing.Size(685, 684)
        Me.variousP.TabIndex = 0
        Me.variousP.TabStop = False
        '
        'pictureF
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(707, 706)
        Me.Controls.Add(Me.variousP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "pictureF"
        Me.Text = "QR"
        CType(Me.variousP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents variousP As System.Windows.Forms.PictureBox
End Class
