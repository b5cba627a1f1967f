<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DX_sougoF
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DX_sougoF))
        Me.kinkiLI = New System.Windows.Forms.ListBox
        Me.sougoSB = New System.Windows.Forms.VScrollBar
        Me.sougoBunPA = New System.Windows.Forms.Panel
        Me.yakuT0 = New System.Windows.Forms.TextBox
        Me.hitT0 = New System.Windows.Forms.TextBox
        Me.sayouT0 = New System.Windows.Forms.TextBox
        Me.syouzyouT0 = New System.Windows.Forms.TextBox
        Me.sougoTitlePA = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.sougoL2 = New System.Windows.Forms.Label
        Me.endB = New System.Windows.Forms.Button
        Me.sougoL4 = New System.Windows.Forms.Label
        Me.sougoL1 = New System.Windows.Forms.Label
        Me.sougoL0 = New System.Windows.Forms.Label
        Me.sougoBunPA.SuspendLayout()
        Me.sougoTitlePA.SuspendLayout()
        Me.SuspendLayout()
        '
        'kinkiLI
        '
        Me.kinkiLI.BackColor = System.Drawing.SystemColors.Window
        Me.kinkiLI.ColumnWidth = 245
        Me.kinkiLI.Cursor = System.Windows.Forms.Cursors.Default
        Me.kinkiLI.ForeColor = System.Drawing.Color.Red
        Me.kinkiLI.ItemHeight = 12
        Me.kinkiLI.Location = New System.Drawing.Point(3, 79)
        Me.kinkiLI.MultiColumn = True
        Me.kinkiLI.Name = "kinkiLI"
        Me.kinkiLI.Size = New System.Drawing.Size(1091, 232)
        Me.kinkiLI.TabIndex = 23
        '
        'sougoSB
        '
        Me.sougoSB.Location = New System.Drawing.Point(1097, 33)
        Me.sougoSB.Name = "sougoSB"
        Me.sougoSB.Size = New System.Drawing.Size(22, 278)
        Me.sougoSB.TabIndex = 30
        '
        'sougoBunPA
        '
        Me.sougoBunPA.Controls.Add(Me.yakuT0)
        Me.sougoBunPA.Controls.Add(Me.hitT0)
        Me.sougoBunPA.Controls.Add(Me.sayouT0)
        Me.sougoBunPA.Controls.Add(Me.syouzyouT0)
        Me.sougoBunPA.Location = New System.Drawing.Point(1, 37)
        Me.sougoBunPA.Name = "sougoBunPA"
        Me.sougoBunPA.Size = New System.Drawing.Size(1093, 42)
        Me.sougoBunPA.TabIndex = 31
        '
        'yakuT0
        '
        Me.yakuT0.AcceptsReturn = True
        Me.yakuT0.BackColor = System.Drawing.SystemColors.Window
        Me.yakuT0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.yakuT0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.yakuT0.Location = New System.Drawing.Point(834, 5)
        Me.yakuT0.MaxLength = 0
        Me.yakuT0.Multiline = True
        Me.yakuT0.Name = "yakuT0"
        Me.yakuT0.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.yakuT0.Size = New System.Drawing.Size(247, 31)
        Me.yakuT0.TabIndex = 28
        '
        'hitT0
        '
        Me.hitT0.AcceptsReturn = True
        Me.hitT0.BackColor = System.Drawing.SystemColors.Window
        Me.hitT0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.hitT0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.hitT0.Location = New System.Drawing.Point(3, 5)
        Me.hitT0.MaxLength = 0
        Me.hitT0.Multiline = True
        Me.hitT0.Name = "hitT0"
        Me.hitT0.Size = New System.Drawing.Size(323, 31)
        Me.hitT0.TabIndex = 27
        '
        'sayouT0
        '
        Me.sayouT0.AcceptsReturn = True
        Me.sayouT0.BackColor = System.Drawing.SystemColors.Window
        Me.sayouT0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.sayouT0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.sayouT0.Location = New System.Drawing.Point(583, 5)
        Me.sayouT0.MaxLength = 0
        Me.sayouT0.Multiline = True
        Me.sayouT0.Name = "sayouT0"
        Me.sayouT0.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.sayouT0.Size = New System.Drawing.Size(247, 31)
        Me.sayouT0.TabIndex = 26
        '
        'syouzyouT0
        '
        Me.syouzyouT0.AcceptsReturn = True
        Me.syouzyouT0.BackColor = System.Drawing.SystemColors.Window
        Me.syouzyouT0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.syouzyouT0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.syouzyouT0.Location = New System.Drawing.Point(331, 5)
        Me.syouzyouT0.MaxLength = 0
        Me.syouzyouT0.Multiline = True
        Me.syouzyouT0.Name = "syouzyouT0"
        Me.syouzyouT0.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.syouzyouT0.Size = New System.Drawing.Size(249, 31)
        Me.syouzyouT0.TabIndex = 25
        '
        'sougoTitlePA
        '
        Me.sougoTitlePA.Controls.Add(Me.Label4)
        Me.sougoTitlePA.Controls.Add(Me.Label3)
        Me.sougoTitlePA.Controls.Add(Me.Label2)
        Me.sougoTitlePA.Controls.Add(Me.Label1)
        Me.sougoTitlePA.Controls.Add(Me.sougoL2)
        Me.sougoTitlePA.Controls.Add(Me.endB)
        Me.sougoTitlePA.Controls.Add(Me.sougoL4)
        Me.sougoTitlePA.Controls.Add(Me.sougoL1)
        Me.sougoTitlePA.Controls.Add(Me.sougoL0)
        Me.sougoTitlePA.Location = New System.Drawing.Point(0, 0)
        Me.sougoTitlePA.Name = "sougoTitlePA"
        Me.sougoTitlePA.Size = New System.Drawing.Size(1119, 38)
        Me.sougoTitlePA.TabIndex = 32
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(133, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 15)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "原則併用禁忌"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(219, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 15)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "併用注意"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(279, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 15)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "接触注意"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(71, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 15)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "併用禁忌"
        '
        'sougoL2
        '
        Me.sougoL2.BackColor = System.Drawing.Color.Transparent
        Me.sougoL2.Cursor = System.Windows.Forms.Cursors.Default
        Me.sougoL2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sougoL2.Location = New System.Drawing.Point(836, 20)
        Me.sougoL2.Name = "sougoL2"
        Me.sougoL2.Size = New System.Drawing.Size(55, 15)
        Me.sougoL2.TabIndex = 34
        Me.sougoL2.Text = "薬剤名"
        '
        'endB
        '
        Me.endB.BackColor = System.Drawing.SystemColors.Control
        Me.endB.Cursor = System.Windows.Forms.Cursors.Default
        Me.endB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.endB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.endB.Location = New System.Drawing.Point(1003, 3)
        Me.endB.Name = "endB"
        Me.endB.Size = New System.Drawing.Size(113, 25)
        Me.endB.TabIndex = 33
        Me.endB.Text = "閉じる"
        Me.endB.UseVisualStyleBackColor = False
        '
        'sougoL4
        '
        Me.sougoL4.BackColor = System.Drawing.Color.Transparent
        Me.sougoL4.Cursor = System.Windows.Forms.Cursors.Default
        Me.sougoL4.ForeColor = System.Drawing.Color.Black
        Me.sougoL4.Location = New System.Drawing.Point(7, 21)
        Me.sougoL4.Name = "sougoL4"
        Me.sougoL4.Size = New System.Drawing.Size(95, 15)
        Me.sougoL4.TabIndex = 32
        Me.sougoL4.Text = "併用医薬品"
        '
        'sougoL1
        '
        Me.sougoL1.BackColor = System.Drawing.Color.Transparent
        Me.sougoL1.Cursor = System.Windows.Forms.Cursors.Default
        Me.sougoL1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sougoL1.Location = New System.Drawing.Point(585, 21)
        Me.sougoL1.Name = "sougoL1"
        Me.sougoL1.Size = New System.Drawing.Size(55, 15)
        Me.sougoL1.TabIndex = 31
        Me.sougoL1.Text = "作用機序"
        '
        'sougoL0
        '
        Me.sougoL0.BackColor = System.Drawing.Color.Transparent
        Me.sougoL0.Cursor = System.Windows.Forms.Cursors.Default
        Me.sougoL0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sougoL0.Location = New System.Drawing.Point(333, 21)
        Me.sougoL0.Name = "sougoL0"
        Me.sougoL0.Size = New System.Drawing.Size(65, 15)
        Me.sougoL0.TabIndex = 30
        Me.sougoL0.Text = "症状・措置"
        '
        'DX_sougoF
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1120, 317)
        Me.Controls.Add(Me.sougoTitlePA)
        Me.Controls.Add(Me.sougoBunPA)
        Me.Controls.Add(Me.sougoSB)
        Me.Controls.Add(Me.kinkiLI)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DX_sougoF"
        Me.Text = "相互作用"
        Me.sougoBunPA.ResumeLayout(False)
        Me.sougoBunPA.PerformLayout()
        Me.sougoTitlePA.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents kinkiLI As System.Windows.Forms.ListBox
    Friend WithEvents sougoSB As System.Windows.Forms.VScrollBar
    Friend WithEvents sougoBunPA As System.Windows.Forms.Panel
    Public WithEvents yakuT0 As System.Windows.Forms.TextBox
    Public WithEvents hitT0 As System.Windows.Forms.TextBox
    Public WithEvents sayouT0 As System.Windows.Forms.TextBox
    Public WithEvents syouzyouT0 As System.Windows.Forms.TextBox
    Friend WithEvents sougoTitlePA As System.Windows.Forms.Panel
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents sougoL2 As System.Windows.Forms.Label
    Public WithEvents endB As System.Windows.Forms.Button
    Public WithEvents sougoL4 As System.Windows.Forms.Label
    Public WithEvents sougoL1 As System.Windows.Forms.Label
    Public WithEvents sougoL0 As System.Windows.Forms.Label
End Class
