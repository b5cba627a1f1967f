<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class labelF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(labelF))
        Me.labelRT = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ts_save_fileB = New System.Windows.Forms.ToolStripButton()
        Me.ts_open_fileB = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_printB = New System.Windows.Forms.ToolStripButton()
        Me.ts_previewB = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_fore_colorB = New System.Windows.Forms.ToolStripButton()
        Me.ts_fore_colorT = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_fontCO = New System.Windows.Forms.ToolStripComboBox()
        Me.ts_font_sizeCO = New System.Windows.Forms.ToolStripComboBox()
        Me.ts_font_boldB = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_print_turnCO = New System.Windows.Forms.ToolStripComboBox()
        Me.ts_print_taiB = New System.Windows.Forms.ToolStripButton()
        Me.tackGB = New System.Windows.Forms.GroupBox()
        Me.tack_setT8 = New System.Windows.Forms.TextBox()
        Me.setteiL7 = New System.Windows.Forms.Label()
        Me.tack_setT7 = New System.Windows.Forms.TextBox()
        Me.setteiL6 = New System.Windows.Forms.Label()
        Me.tack_setT1 = New System.Windows.Forms.TextBox()
        Me.tack_setT0 = New System.Windows.Forms.TextBox()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me.tack_setT2 = New System.Windows.Forms.TextBox()
        Me.tack_setT3 = New System.Windows.Forms.TextBox()
        Me.tack_setT4 = New System.Windows.Forms.TextBox()
        Me.tack_setT5 = New System.Windows.Forms.TextBox()
        Me.tack_setT6 = New System.Windows.Forms.TextBox()
        Me.setteiL4 = New System.Windows.Forms.Label()
        Me.setteiL5 = New System.Windows.Forms.Label()
        Me.setteiL2 = New System.Windows.Forms.Label()
        Me.setteiL1 = New System.Windows.Forms.Label()
        Me.colorCD = New System.Windows.Forms.ColorDialog()
        Me.labelOFD = New System.Windows.Forms.OpenFileDialog()
        Me.labelSFD = New System.Windows.Forms.SaveFileDialog()
        Me.labelL = New System.Windows.Forms.Label()
        Me.clearB = New System.Windows.Forms.Button()
        Me.rtf_nameT = New System.Windows.Forms.TextBox()
        Me.rtf_saveB = New System.Windows.Forms.Button()
        Me.rtfLI = New System.Windows.Forms.ListBox()
        Me.labelLI = New System.Windows.Forms.ListBox()
        Me.label_saveB = New System.Windows.Forms.Button()
        Me.label_nameT = New System.Windows.Forms.TextBox()
        Me.rtf_delB = New System.Windows.Forms.Button()
        Me.label_delB = New System.Windows.Forms.Button()
        Me.rtf_clearB = New System.Windows.Forms.Button()
        Me.label_clearB = New System.Windows.Forms.Button()
        Me.commentL = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numberT = New System.Windows.Forms.TextBox()
        Me.scriptGB = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.tackGB.SuspendLayout()
        Me.Picture2.SuspendLayout()
        Me.scriptGB.SuspendLayout()
        Me.SuspendLayout()
        '
        'labelRT
        '
        Me.labelRT.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.labelRT.Location = New System.Drawing.Point(528, 44)
        Me.labelRT.Name = "labelRT"
        Me.labelRT.Size = New System.Drawing.Size(248, 130)
        Me.labelRT.TabIndex = 0
        Me.labelRT.Text = ""
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_save_fileB, Me.ts_open_fileB, Me.ToolStripSeparator2, Me.ts_printB, Me.ts_previewB, Me.ToolStripSeparator3, Me.ts_fore_colorB, Me.ts_fore_colorT, Me.ToolStripSeparator1, Me.ts_fontCO, Me.ts_font_sizeCO, Me.ts_font_boldB, Me.ToolStripSeparator4, Me.ToolStripSeparator5, Me.ts_print_turnCO, Me.ts_print_taiB})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(784, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ts_save_fileB
        '
        Me.ts_save_fileB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ts_save_fileB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_save_fileB.Image = CType(resources.GetObject("ts_save_fileB.Image"), System.Drawing.Image)
        Me.ts_save_fileB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_save_fileB.Name = "ts_save_fileB"
        Me.ts_save_fileB.Size = New System.Drawing.Size(23, 22)
        '
        'ts_open_fileB
        '
        Me.ts_open_fileB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ts_open_fileB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_open_fileB.Image = CType(resources.GetObject("ts_open_fileB.Image"), System.Drawing.Image)
        Me.ts_open_fileB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_open_fileB.Name = "ts_open_fileB"
        Me.ts_open_fileB.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ts_printB
        '
        Me.ts_printB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ts_printB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_printB.Image = CType(resources.GetObject("ts_printB.Image"), System.Drawing.Image)
        Me.ts_printB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_printB.Name = "ts_printB"
        Me.ts_printB.Size = New System.Drawing.Size(23, 22)
        '
        'ts_previewB
        '
        Me.ts_previewB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ts_previewB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_previewB.Image = CType(resources.GetObject("ts_previewB.Image"), System.Drawing.Image)
        Me.ts_previewB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_previewB.Name = "ts_previewB"
        Me.ts_previewB.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ts_fore_colorB
        '
        Me.ts_fore_colorB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ts_fore_colorB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_fore_colorB.Image = CType(resources.GetObject("ts_fore_colorB.Image"), System.Drawing.Image)
        Me.ts_fore_colorB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_fore_colorB.Name = "ts_fore_colorB"
        Me.ts_fore_colorB.Size = New System.Drawing.Size(47, 22)
        Me.ts_fore_colorB.Text = "文字色"
        '
        'ts_fore_colorT
        '
        Me.ts_fore_colorT.Name = "ts_fore_colorT"
        Me.ts_fore_colorT.Size = New System.Drawing.Size(15, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ts_fontCO
        '
        Me.ts_fontCO.Name = "ts_fontCO"
        Me.ts_fontCO.Size = New System.Drawing.Size(121, 25)
        '
        'ts_font_sizeCO
        '
        Me.ts_font_sizeCO.Name = "ts_font_sizeCO"
        Me.ts_font_sizeCO.Size = New System.Drawing.Size(75, 25)
        '
        'ts_font_boldB
        '
        Me.ts_font_boldB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ts_font_boldB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_font_boldB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ts_font_boldB.Image = CType(resources.GetObject("ts_font_boldB.Image"), System.Drawing.Image)
        Me.ts_font_boldB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_font_boldB.Name = "ts_font_boldB"
        Me.ts_font_boldB.Size = New System.Drawing.Size(23, 22)
        Me.ts_font_boldB.Text = "B"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ts_print_turnCO
        '
        Me.ts_print_turnCO.Name = "ts_print_turnCO"
        Me.ts_print_turnCO.Size = New System.Drawing.Size(121, 25)
        '
        'ts_print_taiB
        '
        Me.ts_print_taiB.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ts_print_taiB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ts_print_taiB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_print_taiB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ts_print_taiB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ts_print_taiB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_print_taiB.Margin = New System.Windows.Forms.Padding(1, 1, 1, 2)
        Me.ts_print_taiB.Name = "ts_print_taiB"
        Me.ts_print_taiB.Size = New System.Drawing.Size(95, 22)
        Me.ts_print_taiB.Text = "薬袋参照印刷"
        Me.ts_print_taiB.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'tackGB
        '
        Me.tackGB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tackGB.Controls.Add(Me.tack_setT8)
        Me.tackGB.Controls.Add(Me.setteiL7)
        Me.tackGB.Controls.Add(Me.tack_setT7)
        Me.tackGB.Controls.Add(Me.setteiL6)
        Me.tackGB.Controls.Add(Me.tack_setT1)
        Me.tackGB.Controls.Add(Me.tack_setT0)
        Me.tackGB.Controls.Add(Me.Picture2)
        Me.tackGB.Controls.Add(Me.setteiL5)
        Me.tackGB.Controls.Add(Me.setteiL2)
        Me.tackGB.Controls.Add(Me.setteiL1)
        Me.tackGB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tackGB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tackGB.Location = New System.Drawing.Point(530, 258)
        Me.tackGB.Name = "tackGB"
        Me.tackGB.Padding = New System.Windows.Forms.Padding(0)
        Me.tackGB.Size = New System.Drawing.Size(204, 272)
        Me.tackGB.TabIndex = 178
        Me.tackGB.TabStop = False
        Me.tackGB.Text = "ラベル用紙設定(単位mm)"
        '
        'tack_setT8
        '
        Me.tack_setT8.AcceptsReturn = True
        Me.tack_setT8.BackColor = System.Drawing.SystemColors.Window
        Me.tack_setT8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT8.Location = New System.Drawing.Point(134, 76)
        Me.tack_setT8.MaxLength = 0
        Me.tack_setT8.Name = "tack_setT8"
        Me.tack_setT8.Size = New System.Drawing.Size(61, 20)
        Me.tack_setT8.TabIndex = 93
        Me.tack_setT8.Tag = "1"
        Me.tack_setT8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'setteiL7
        '
        Me.setteiL7.BackColor = System.Drawing.Color.Transparent
        Me.setteiL7.Cursor = System.Windows.Forms.Cursors.Default
        Me.setteiL7.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.setteiL7.ForeColor = System.Drawing.Color.Blue
        Me.setteiL7.Location = New System.Drawing.Point(6, 78)
        Me.setteiL7.Name = "setteiL7"
        Me.setteiL7.Size = New System.Drawing.Size(124, 13)
        Me.setteiL7.TabIndex = 94
        Me.setteiL7.Text = "ラベル間間隔(縦)"
        Me.setteiL7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tack_setT7
        '
        Me.tack_setT7.AcceptsReturn = True
        Me.tack_setT7.BackColor = System.Drawing.SystemColors.Window
        Me.tack_setT7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT7.Location = New System.Drawing.Point(134, 56)
        Me.tack_setT7.MaxLength = 0
        Me.tack_setT7.Name = "tack_setT7"
        Me.tack_setT7.Size = New System.Drawing.Size(61, 20)
        Me.tack_setT7.TabIndex = 91
        Me.tack_setT7.Tag = "1"
        Me.tack_setT7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'setteiL6
        '
        Me.setteiL6.BackColor = System.Drawing.Color.Transparent
        Me.setteiL6.Cursor = System.Windows.Forms.Cursors.Default
        Me.setteiL6.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.setteiL6.ForeColor = System.Drawing.Color.Blue
        Me.setteiL6.Location = New System.Drawing.Point(6, 58)
        Me.setteiL6.Name = "setteiL6"
        Me.setteiL6.Size = New System.Drawing.Size(124, 13)
        Me.setteiL6.TabIndex = 92
        Me.setteiL6.Text = "ラベル間間隔(横)"
        Me.setteiL6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tack_setT1
        '
        Me.tack_setT1.AcceptsReturn = True
        Me.tack_setT1.BackColor = System.Drawing.SystemColors.Window
        Me.tack_setT1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT1.Location = New System.Drawing.Point(134, 36)
        Me.tack_setT1.MaxLength = 0
        Me.tack_setT1.Name = "tack_setT1"
        Me.tack_setT1.Size = New System.Drawing.Size(61, 20)
        Me.tack_setT1.TabIndex = 85
        Me.tack_setT1.Tag = "1"
        Me.tack_setT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tack_setT0
        '
        Me.tack_setT0.AcceptsReturn = True
        Me.tack_setT0.BackColor = System.Drawing.SystemColors.Window
        Me.tack_setT0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT0.Location = New System.Drawing.Point(134, 16)
        Me.tack_setT0.MaxLength = 0
        Me.tack_setT0.Name = "tack_setT0"
        Me.tack_setT0.Size = New System.Drawing.Size(61, 20)
        Me.tack_setT0.TabIndex = 84
        Me.tack_setT0.Tag = "0"
        Me.tack_setT0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.BackgroundImage = CType(resources.GetObject("Picture2.BackgroundImage"), System.Drawing.Image)
        Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture2.Controls.Add(Me.tack_setT2)
        Me.Picture2.Controls.Add(Me.tack_setT3)
        Me.Picture2.Controls.Add(Me.tack_setT4)
        Me.Picture2.Controls.Add(Me.tack_setT5)
        Me.Picture2.Controls.Add(Me.tack_setT6)
        Me.Picture2.Controls.Add(Me.setteiL4)
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Location = New System.Drawing.Point(8, 112)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(181, 153)
        Me.Picture2.TabIndex = 77
        Me.Picture2.TabStop = True
        '
        'tack_setT2
        '
        Me.tack_setT2.AcceptsReturn = True
        Me.tack_setT2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tack_setT2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT2.Location = New System.Drawing.Point(12, 12)
        Me.tack_setT2.MaxLength = 0
        Me.tack_setT2.Name = "tack_setT2"
        Me.tack_setT2.Size = New System.Drawing.Size(37, 19)
        Me.tack_setT2.TabIndex = 82
        Me.tack_setT2.Tag = "2"
        Me.tack_setT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tack_setT3
        '
        Me.tack_setT3.AcceptsReturn = True
        Me.tack_setT3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tack_setT3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT3.Location = New System.Drawing.Point(44, 38)
        Me.tack_setT3.MaxLength = 0
        Me.tack_setT3.Name = "tack_setT3"
        Me.tack_setT3.Size = New System.Drawing.Size(37, 19)
        Me.tack_setT3.TabIndex = 81
        Me.tack_setT3.Tag = "3"
        Me.tack_setT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tack_setT4
        '
        Me.tack_setT4.AcceptsReturn = True
        Me.tack_setT4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tack_setT4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT4.Location = New System.Drawing.Point(54, 104)
        Me.tack_setT4.MaxLength = 0
        Me.tack_setT4.Name = "tack_setT4"
        Me.tack_setT4.Size = New System.Drawing.Size(55, 19)
        Me.tack_setT4.TabIndex = 80
        Me.tack_setT4.Tag = "4"
        Me.tack_setT4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tack_setT5
        '
        Me.tack_setT5.AcceptsReturn = True
        Me.tack_setT5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tack_setT5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT5.Location = New System.Drawing.Point(128, 70)
        Me.tack_setT5.MaxLength = 0
        Me.tack_setT5.Name = "tack_setT5"
        Me.tack_setT5.Size = New System.Drawing.Size(37, 19)
        Me.tack_setT5.TabIndex = 79
        Me.tack_setT5.Tag = "5"
        Me.tack_setT5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tack_setT6
        '
        Me.tack_setT6.AcceptsReturn = True
        Me.tack_setT6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tack_setT6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tack_setT6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tack_setT6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tack_setT6.Location = New System.Drawing.Point(68, 80)
        Me.tack_setT6.MaxLength = 0
        Me.tack_setT6.Name = "tack_setT6"
        Me.tack_setT6.Size = New System.Drawing.Size(37, 19)
        Me.tack_setT6.TabIndex = 78
        Me.tack_setT6.Tag = "6"
        Me.tack_setT6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'setteiL4
        '
        Me.setteiL4.BackColor = System.Drawing.Color.Transparent
        Me.setteiL4.Cursor = System.Windows.Forms.Cursors.Default
        Me.setteiL4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.setteiL4.ForeColor = System.Drawing.Color.Black
        Me.setteiL4.Location = New System.Drawing.Point(40, 66)
        Me.setteiL4.Name = "setteiL4"
        Me.setteiL4.Size = New System.Drawing.Size(76, 16)
        Me.setteiL4.TabIndex = 83
        Me.setteiL4.Text = "文字列の横幅"
        Me.setteiL4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'setteiL5
        '
        Me.setteiL5.BackColor = System.Drawing.Color.Transparent
        Me.setteiL5.Cursor = System.Windows.Forms.Cursors.Default
        Me.setteiL5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.setteiL5.ForeColor = System.Drawing.Color.Blue
        Me.setteiL5.Location = New System.Drawing.Point(8, 98)
        Me.setteiL5.Name = "setteiL5"
        Me.setteiL5.Size = New System.Drawing.Size(182, 14)
        Me.setteiL5.TabIndex = 90
        Me.setteiL5.Text = "ラベルの大きさとオフセット"
        '
        'setteiL2
        '
        Me.setteiL2.BackColor = System.Drawing.Color.Transparent
        Me.setteiL2.Cursor = System.Windows.Forms.Cursors.Default
        Me.setteiL2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.setteiL2.ForeColor = System.Drawing.Color.Blue
        Me.setteiL2.Location = New System.Drawing.Point(6, 38)
        Me.setteiL2.Name = "setteiL2"
        Me.setteiL2.Size = New System.Drawing.Size(124, 13)
        Me.setteiL2.TabIndex = 88
        Me.setteiL2.Text = "縦面数(縦ラベル枚数)"
        Me.setteiL2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'setteiL1
        '
        Me.setteiL1.BackColor = System.Drawing.Color.Transparent
        Me.setteiL1.Cursor = System.Windows.Forms.Cursors.Default
        Me.setteiL1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.setteiL1.ForeColor = System.Drawing.Color.Blue
        Me.setteiL1.Location = New System.Drawing.Point(4, 20)
        Me.setteiL1.Name = "setteiL1"
        Me.setteiL1.Size = New System.Drawing.Size(126, 13)
        Me.setteiL1.TabIndex = 87
        Me.setteiL1.Text = "横面数(横ラベル枚数)"
        Me.setteiL1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labelOFD
        '
        Me.labelOFD.FileName = "OpenFileDialog1"
        '
        'labelL
        '
        Me.labelL.BackColor = System.Drawing.Color.White
        Me.labelL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelL.Location = New System.Drawing.Point(6, 48)
        Me.labelL.Name = "labelL"
        Me.labelL.Size = New System.Drawing.Size(54, 32)
        Me.labelL.TabIndex = 179
        '
        'clearB
        '
        Me.clearB.Location = New System.Drawing.Point(6, 28)
        Me.clearB.Name = "clearB"
        Me.clearB.Size = New System.Drawing.Size(54, 20)
        Me.clearB.TabIndex = 181
        Me.clearB.Text = "クリア"
        Me.clearB.UseVisualStyleBackColor = True
        '
        'rtf_nameT
        '
        Me.rtf_nameT.Location = New System.Drawing.Point(584, 176)
        Me.rtf_nameT.Name = "rtf_nameT"
        Me.rtf_nameT.Size = New System.Drawing.Size(192, 19)
        Me.rtf_nameT.TabIndex = 183
        '
        'rtf_saveB
        '
        Me.rtf_saveB.Location = New System.Drawing.Point(732, 224)
        Me.rtf_saveB.Name = "rtf_saveB"
        Me.rtf_saveB.Size = New System.Drawing.Size(44, 20)
        Me.rtf_saveB.TabIndex = 184
        Me.rtf_saveB.Text = "保存"
        Me.rtf_saveB.UseVisualStyleBackColor = True
        '
        'rtfLI
        '
        Me.rtfLI.FormattingEnabled = True
        Me.rtfLI.ItemHeight = 12
        Me.rtfLI.Location = New System.Drawing.Point(362, 44)
        Me.rtfLI.Name = "rtfLI"
        Me.rtfLI.Size = New System.Drawing.Size(160, 280)
        Me.rtfLI.TabIndex = 186
        '
        'labelLI
        '
        Me.labelLI.FormattingEnabled = True
        Me.labelLI.ItemHeight = 12
        Me.labelLI.Location = New System.Drawing.Point(362, 342)
        Me.labelLI.Name = "labelLI"
        Me.labelLI.Size = New System.Drawing.Size(160, 208)
        Me.labelLI.TabIndex = 187
        '
        'label_saveB
        '
        Me.label_saveB.Location = New System.Drawing.Point(734, 490)
        Me.label_saveB.Name = "label_saveB"
        Me.label_saveB.Size = New System.Drawing.Size(44, 20)
        Me.label_saveB.TabIndex = 189
        Me.label_saveB.Text = "保存"
        Me.label_saveB.UseVisualStyleBackColor = True
        '
        'label_nameT
        '
        Me.label_nameT.Location = New System.Drawing.Point(576, 530)
        Me.label_nameT.Name = "label_nameT"
        Me.label_nameT.Size = New System.Drawing.Size(200, 19)
        Me.label_nameT.TabIndex = 188
        '
        'rtf_delB
        '
        Me.rtf_delB.Location = New System.Drawing.Point(732, 244)
        Me.rtf_delB.Name = "rtf_delB"
        Me.rtf_delB.Size = New System.Drawing.Size(44, 20)
        Me.rtf_delB.TabIndex = 190
        Me.rtf_delB.Text = "削除"
        Me.rtf_delB.UseVisualStyleBackColor = True
        '
        'label_delB
        '
        Me.label_delB.Location = New System.Drawing.Point(734, 510)
        Me.label_delB.Name = "label_delB"
        Me.label_delB.Size = New System.Drawing.Size(44, 20)
        Me.label_delB.TabIndex = 191
        Me.label_delB.Text = "削除"
        Me.label_delB.UseVisualStyleBackColor = True
        '
        'rtf_clearB
        '
        Me.rtf_clearB.Location = New System.Drawing.Point(732, 204)
        Me.rtf_clearB.Name = "rtf_clearB"
        Me.rtf_clearB.Size = New System.Drawing.Size(44, 20)
        Me.rtf_clearB.TabIndex = 192
        Me.rtf_clearB.Text = "クリア"
        Me.rtf_clearB.UseVisualStyleBackColor = True
        '
        'label_clearB
        '
        Me.label_clearB.Location = New System.Drawing.Point(734, 470)
        Me.label_clearB.Name = "label_clearB"
        Me.label_clearB.Size = New System.Drawing.Size(44, 20)
        Me.label_clearB.TabIndex = 193
        Me.label_clearB.Text = "クリア"
        Me.label_clearB.UseVisualStyleBackColor = True
        '
        'commentL
        '
        Me.commentL.BackColor = System.Drawing.Color.Transparent
        Me.commentL.ForeColor = System.Drawing.Color.Red
        Me.commentL.Location = New System.Drawing.Point(8, 520)
        Me.commentL.Name = "commentL"
        Me.commentL.Size = New System.Drawing.Size(318, 28)
        Me.commentL.TabIndex = 194
        Me.commentL.Text = "印刷するラベルを選択するには、選択する左上部をクリックした後、選択する右下部をShiftキーを押しながらクリックしてください。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(76, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 12)
        Me.Label3.TabIndex = 197
        Me.Label3.Text = "No"
        '
        'numberT
        '
        Me.numberT.Location = New System.Drawing.Point(98, 26)
        Me.numberT.Name = "numberT"
        Me.numberT.Size = New System.Drawing.Size(34, 19)
        Me.numberT.TabIndex = 198
        Me.numberT.Text = "1"
        Me.numberT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'scriptGB
        '
        Me.scriptGB.Controls.Add(Me.Label7)
        Me.scriptGB.Controls.Add(Me.Label6)
        Me.scriptGB.Controls.Add(Me.Label5)
        Me.scriptGB.Controls.Add(Me.Label4)
        Me.scriptGB.Controls.Add(Me.Label2)
        Me.scriptGB.Controls.Add(Me.Label1)
        Me.scriptGB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.scriptGB.Location = New System.Drawing.Point(530, 200)
        Me.scriptGB.Name = "scriptGB"
        Me.scriptGB.Size = New System.Drawing.Size(202, 52)
        Me.scriptGB.TabIndex = 203
        Me.scriptGB.TabStop = False
        Me.scriptGB.Text = "印刷スクリプト"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(134, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 208
        Me.Label7.Text = "\ -TEL"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(64, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 12)
        Me.Label6.TabIndex = 207
        Me.Label6.Text = "% -薬剤師名"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(6, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 12)
        Me.Label5.TabIndex = 206
        Me.Label5.Text = "! -薬局名"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(132, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 12)
        Me.Label4.TabIndex = 205
        Me.Label4.Text = "# -患者名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(64, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 204
        Me.Label2.Text = "$ -調剤日"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(6, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 12)
        Me.Label1.TabIndex = 203
        Me.Label1.Text = "* -連番"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(362, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(130, 14)
        Me.Label8.TabIndex = 204
        Me.Label8.Text = "ラベル名リスト(用法)"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(362, 328)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(106, 14)
        Me.Label9.TabIndex = 205
        Me.Label9.Text = "用紙リスト"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(172, 30)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 14)
        Me.Label10.TabIndex = 206
        Me.Label10.Text = "ラベルフォーム"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(526, 534)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 12)
        Me.Label11.TabIndex = 207
        Me.Label11.Text = "用紙名"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(528, 178)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 16)
        Me.Label12.TabIndex = 208
        Me.Label12.Text = "ラベル名"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(532, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(106, 14)
        Me.Label13.TabIndex = 209
        Me.Label13.Text = "描画ボックス"
        '
        'labelF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 557)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.scriptGB)
        Me.Controls.Add(Me.numberT)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.commentL)
        Me.Controls.Add(Me.label_clearB)
        Me.Controls.Add(Me.rtf_clearB)
        Me.Controls.Add(Me.label_delB)
        Me.Controls.Add(Me.rtf_delB)
        Me.Controls.Add(Me.label_saveB)
        Me.Controls.Add(Me.label_nameT)
        Me.Controls.Add(Me.labelLI)
        Me.Controls.Add(Me.rtfLI)
        Me.Controls.Add(Me.rtf_saveB)
        Me.Controls.Add(Me.rtf_nameT)
        Me.Controls.Add(Me.clearB)
        Me.Controls.Add(Me.labelL)
        Me.Controls.Add(Me.tackGB)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.labelRT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "labelF"
        Me.Text = "ラベル印刷"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tackGB.ResumeLayout(False)
        Me.tackGB.PerformLayout()
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me.scriptGB.ResumeLayout(False)
        Me.scriptGB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labelRT As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ts_open_fileB As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_save_fileB As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_fore_colorB As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_fontCO As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ts_font_sizeCO As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ts_printB As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tackGB As System.Windows.Forms.GroupBox
    Public WithEvents tack_setT1 As System.Windows.Forms.TextBox
    Public WithEvents tack_setT0 As System.Windows.Forms.TextBox
    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents tack_setT2 As System.Windows.Forms.TextBox
    Public WithEvents tack_setT3 As System.Windows.Forms.TextBox
    Public WithEvents tack_setT4 As System.Windows.Forms.TextBox
    Public WithEvents tack_setT5 As System.Windows.Forms.TextBox
    Public WithEvents tack_setT6 As System.Windows.Forms.TextBox
    Public WithEvents setteiL4 As System.Windows.Forms.Label
    Public WithEvents setteiL5 As System.Windows.Forms.Label
    Public WithEvents setteiL2 As System.Windows.Forms.Label
    Public WithEvents setteiL1 As System.Windows.Forms.Label
    Friend WithEvents colorCD As System.Windows.Forms.ColorDialog
    Friend WithEvents labelOFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents labelSFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ts_fore_colorT As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ts_font_boldB As System.Windows.Forms.ToolStripButton
    Friend WithEvents labelL As System.Windows.Forms.Label
    Friend WithEvents clearB As System.Windows.Forms.Button
    Friend WithEvents ts_previewB As System.Windows.Forms.ToolStripButton
    Public WithEvents tack_setT8 As System.Windows.Forms.TextBox
    Public WithEvents setteiL7 As System.Windows.Forms.Label
    Public WithEvents tack_setT7 As System.Windows.Forms.TextBox
    Public WithEvents setteiL6 As System.Windows.Forms.Label
    Friend WithEvents rtf_nameT As System.Windows.Forms.TextBox
    Friend WithEvents rtf_saveB As System.Windows.Forms.Button
    Friend WithEvents rtfLI As System.Windows.Forms.ListBox
    Friend WithEvents labelLI As System.Windows.Forms.ListBox
    Friend WithEvents label_saveB As System.Windows.Forms.Button
    Friend WithEvents label_nameT As System.Windows.Forms.TextBox
    Friend WithEvents rtf_delB As System.Windows.Forms.Button
    Friend WithEvents label_delB As System.Windows.Forms.Button
    Friend WithEvents rtf_clearB As System.Windows.Forms.Button
    Friend WithEvents label_clearB As System.Windows.Forms.Button
    Friend WithEvents commentL As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numberT As System.Windows.Forms.TextBox
    Friend WithEvents scriptGB As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ts_print_taiB As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_print_turnCO As System.Windows.Forms.ToolStripComboBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
End Class
