Partial Class oqsF
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(oqsF))
        Me.oqsPA = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.oqsBackDTP = New System.Windows.Forms.DateTimePicker
        Me.oqsFrontDTP = New System.Windows.Forms.DateTimePicker
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.limi_changCO = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.refe_classCO = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.reas_lossCO = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.qual_validCO = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chara_codeCO = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.proc_resultCO = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.segm_resultCO = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.referrenceT = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.spec_cateCO = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.limit_appCO = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.limit_sifiCO = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.limit_consCO = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.insu_classCO = New System.Windows.Forms.ComboBox
        Me.QualificationPA = New System.Windows.Forms.Panel
        Me.qualClearB = New System.Windows.Forms.Button
        Me.muimm02resB = New System.Windows.Forms.Button
        Me.muimm02reqB = New System.Windows.Forms.Button
        Me.muimm01resB = New System.Windows.Forms.Button
        Me.muimm01reqB = New System.Windows.Forms.Button
        Me.muquc02resB = New System.Windows.Forms.Button
        Me.muquc02reqB = New System.Windows.Forms.Button
        Me.muquc01resB = New System.Windows.Forms.Button
        Me.muquc01reqB = New System.Windows.Forms.Button
        Me.qualLI = New System.Windows.Forms.ListBox
        Me.yzk01reqB = New System.Windows.Forms.Button
        Me.yzk01resB = New System.Windows.Forms.Button
        Me.tkk01reqB = New System.Windows.Forms.Button
        Me.tkk01resB = New System.Windows.Forms.Button
        Me.siimm01resB = New System.Windows.Forms.Button
        Me.siimm01reqB = New System.Windows.Forms.Button
        Me.siquc01resB = New System.Windows.Forms.Button
        Me.siquc01reqB = New System.Windows.Forms.Button
        Me.cust_oqs_nameCO0 = New System.Windows.Forms.ComboBox
        Me.closeB = New System.Windows.Forms.Button
        Me.gridPA = New System.Windows.Forms.Panel
        Me.oqsDGV = New System.Windows.Forms.DataGridView
        Me.cust_oqs_nameCO1 = New System.Windows.Forms.ComboBox
        Me.multiPA = New System.Windows.Forms.Panel
        Me.reternB = New System.Windows.Forms.Button
        Me.muDGV = New System.Windows.Forms.DataGridView
        Me.oqsPA.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.QualificationPA.SuspendLayout()
        Me.gridPA.SuspendLayout()
        CType(Me.oqsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.multiPA.SuspendLayout()
        CType(Me.muDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'oqsPA
        '
        Me.oqsPA.Controls.Add(Me.Label9)
        Me.oqsPA.Controls.Add(Me.Label8)
        Me.oqsPA.Controls.Add(Me.oqsBackDTP)
        Me.oqsPA.Controls.Add(Me.oqsFrontDTP)
        Me.oqsPA.Controls.Add(Me.Panel2)
        Me.oqsPA.Controls.Add(Me.Panel1)
        Me.oqsPA.Controls.Add(Me.QualificationPA)
        Me.oqsPA.Controls.Add(Me.yzk01reqB)
        Me.oqsPA.Controls.Add(Me.yzk01resB)
        Me.oqsPA.Controls.Add(Me.tkk01reqB)
        Me.oqsPA.Controls.Add(Me.tkk01resB)
        Me.oqsPA.Controls.Add(Me.siimm01resB)
        Me.oqsPA.Controls.Add(Me.siimm01reqB)
        Me.oqsPA.Controls.Add(Me.siquc01resB)
        Me.oqsPA.Controls.Add(Me.siquc01reqB)
        Me.oqsPA.Controls.Add(Me.cust_oqs_nameCO0)
        Me.oqsPA.Controls.Add(Me.closeB)
        Me.oqsPA.Controls.Add(Me.gridPA)
        Me.oqsPA.Controls.Add(Me.cust_oqs_nameCO1)
        Me.oqsPA.Location = New System.Drawing.Point(0, 1)
        Me.oqsPA.Name = "oqsPA"
        Me.oqsPA.Size = New System.Drawing.Size(1313, 756)
        Me.oqsPA.TabIndex = 217
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(1157, 564)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(74, 19)
        Me.Label9.TabIndex = 234
        Me.Label9.Text = "参照期間"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.CausesValidation = False
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(1141, 608)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 25)
        Me.Label8.TabIndex = 233
        Me.Label8.Text = "～"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'oqsBackDTP
        '
        Me.oqsBackDTP.CalendarFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsBackDTP.Checked = False
        Me.oqsBackDTP.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsBackDTP.Location = New System.Drawing.Point(1155, 608)
        Me.oqsBackDTP.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.oqsBackDTP.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.oqsBackDTP.Name = "oqsBackDTP"
        Me.oqsBackDTP.Size = New System.Drawing.Size(154, 22)
        Me.oqsBackDTP.TabIndex = 232
        '
        'oqsFrontDTP
        '
        Me.oqsFrontDTP.CalendarFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsFrontDTP.Checked = False
        Me.oqsFrontDTP.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsFrontDTP.Location = New System.Drawing.Point(1155, 583)
        Me.oqsFrontDTP.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.oqsFrontDTP.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.oqsFrontDTP.Name = "oqsFrontDTP"
        Me.oqsFrontDTP.Size = New System.Drawing.Size(154, 22)
        Me.oqsFrontDTP.TabIndex = 231
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.limi_changCO)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.refe_classCO)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.reas_lossCO)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.qual_validCO)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.chara_codeCO)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.proc_resultCO)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.segm_resultCO)
        Me.Panel2.Location = New System.Drawing.Point(727, 589)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(408, 154)
        Me.Panel2.TabIndex = 229
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(10, 127)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(177, 16)
        Me.Label7.TabIndex = 238
        Me.Label7.Text = "限度額適用認定証情報変更有無"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'limi_changCO
        '
        Me.limi_changCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.limi_changCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.limi_changCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.limi_changCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.limi_changCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.limi_changCO.Location = New System.Drawing.Point(189, 124)
        Me.limi_changCO.Name = "limi_changCO"
        Me.limi_changCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.limi_changCO.Size = New System.Drawing.Size(216, 21)
        Me.limi_changCO.TabIndex = 237
        Me.limi_changCO.Text = "limi_changCO"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(101, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(85, 19)
        Me.Label1.TabIndex = 236
        Me.Label1.Text = "照会区分"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'refe_classCO
        '
        Me.refe_classCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.refe_classCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.refe_classCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.refe_classCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.refe_classCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.refe_classCO.Location = New System.Drawing.Point(188, -2)
        Me.refe_classCO.Name = "refe_classCO"
        Me.refe_classCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.refe_classCO.Size = New System.Drawing.Size(216, 21)
        Me.refe_classCO.TabIndex = 235
        Me.refe_classCO.Text = "refe_classCO"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(10, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(177, 16)
        Me.Label2.TabIndex = 234
        Me.Label2.Text = "資格喪失事由"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'reas_lossCO
        '
        Me.reas_lossCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.reas_lossCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.reas_lossCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.reas_lossCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.reas_lossCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.reas_lossCO.Location = New System.Drawing.Point(189, 103)
        Me.reas_lossCO.Name = "reas_lossCO"
        Me.reas_lossCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.reas_lossCO.Size = New System.Drawing.Size(216, 21)
        Me.reas_lossCO.TabIndex = 233
        Me.reas_lossCO.Text = "reas_lossCO"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(10, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(177, 16)
        Me.Label3.TabIndex = 232
        Me.Label3.Text = "資格有効性"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'qual_validCO
        '
        Me.qual_validCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.qual_validCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.qual_validCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.qual_validCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.qual_validCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.qual_validCO.Location = New System.Drawing.Point(189, 82)
        Me.qual_validCO.Name = "qual_validCO"
        Me.qual_validCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.qual_validCO.Size = New System.Drawing.Size(216, 21)
        Me.qual_validCO.TabIndex = 231
        Me.qual_validCO.Text = "qual_validCO"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(10, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(177, 16)
        Me.Label4.TabIndex = 230
        Me.Label4.Text = "文字コード識別"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chara_codeCO
        '
        Me.chara_codeCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chara_codeCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.chara_codeCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chara_codeCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chara_codeCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.chara_codeCO.Location = New System.Drawing.Point(189, 61)
        Me.chara_codeCO.Name = "chara_codeCO"
        Me.chara_codeCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chara_codeCO.Size = New System.Drawing.Size(216, 21)
        Me.chara_codeCO.TabIndex = 229
        Me.chara_codeCO.Text = "chara_codeCO"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(9, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(177, 16)
        Me.Label5.TabIndex = 228
        Me.Label5.Text = "処理結果区分"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'proc_resultCO
        '
        Me.proc_resultCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.proc_resultCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.proc_resultCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.proc_resultCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.proc_resultCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.proc_resultCO.Location = New System.Drawing.Point(189, 40)
        Me.proc_resultCO.Name = "proc_resultCO"
        Me.proc_resultCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.proc_resultCO.Size = New System.Drawing.Size(216, 21)
        Me.proc_resultCO.TabIndex = 227
        Me.proc_resultCO.Text = "proc_resultCO"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(9, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(177, 14)
        Me.Label6.TabIndex = 226
        Me.Label6.Text = "処理結果状況"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'segm_resultCO
        '
        Me.segm_resultCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.segm_resultCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.segm_resultCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.segm_resultCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.segm_resultCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.segm_resultCO.Location = New System.Drawing.Point(189, 19)
        Me.segm_resultCO.Name = "segm_resultCO"
        Me.segm_resultCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.segm_resultCO.Size = New System.Drawing.Size(216, 21)
        Me.segm_resultCO.TabIndex = 225
        Me.segm_resultCO.Text = "segm_resultCO"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.referrenceT)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.spec_cateCO)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.limit_appCO)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.limit_sifiCO)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.limit_consCO)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.insu_classCO)
        Me.Panel1.Location = New System.Drawing.Point(727, 453)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(408, 130)
        Me.Panel1.TabIndex = 228
        '
        'referrenceT
        '
        Me.referrenceT.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.referrenceT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.referrenceT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.referrenceT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.referrenceT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.referrenceT.Location = New System.Drawing.Point(189, 1)
        Me.referrenceT.MaxLength = 0
        Me.referrenceT.Name = "referrenceT"
        Me.referrenceT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.referrenceT.Size = New System.Drawing.Size(216, 20)
        Me.referrenceT.TabIndex = 236
        Me.referrenceT.Text = "referrenceT"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(129, 5)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(59, 15)
        Me.Label25.TabIndex = 235
        Me.Label25.Text = "照会番号"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(10, 108)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(177, 16)
        Me.Label24.TabIndex = 234
        Me.Label24.Text = "特定疾病療養受療証認定疾病区分"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'spec_cateCO
        '
        Me.spec_cateCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spec_cateCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.spec_cateCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spec_cateCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.spec_cateCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.spec_cateCO.Location = New System.Drawing.Point(189, 105)
        Me.spec_cateCO.Name = "spec_cateCO"
        Me.spec_cateCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spec_cateCO.Size = New System.Drawing.Size(216, 21)
        Me.spec_cateCO.TabIndex = 233
        Me.spec_cateCO.Text = "spec_cateCO"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(10, 87)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(177, 16)
        Me.Label23.TabIndex = 232
        Me.Label23.Text = "限度額適用認定証適用区分"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'limit_appCO
        '
        Me.limit_appCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.limit_appCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.limit_appCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.limit_appCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.limit_appCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.limit_appCO.Location = New System.Drawing.Point(189, 84)
        Me.limit_appCO.Name = "limit_appCO"
        Me.limit_appCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.limit_appCO.Size = New System.Drawing.Size(216, 21)
        Me.limit_appCO.TabIndex = 231
        Me.limit_appCO.Text = "limit_appCO"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(10, 66)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(177, 16)
        Me.Label22.TabIndex = 230
        Me.Label22.Text = "限度額適用認定証区分"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'limit_sifiCO
        '
        Me.limit_sifiCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.limit_sifiCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.limit_sifiCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.limit_sifiCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.limit_sifiCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.limit_sifiCO.Location = New System.Drawing.Point(189, 63)
        Me.limit_sifiCO.Name = "limit_sifiCO"
        Me.limit_sifiCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.limit_sifiCO.Size = New System.Drawing.Size(216, 21)
        Me.limit_sifiCO.TabIndex = 229
        Me.limit_sifiCO.Text = "limit_sifiCO"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(8, 25)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(177, 16)
        Me.Label21.TabIndex = 228
        Me.Label21.Text = "被保険者証区分"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'limit_consCO
        '
        Me.limit_consCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.limit_consCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.limit_consCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.limit_consCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.limit_consCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.limit_consCO.Location = New System.Drawing.Point(189, 42)
        Me.limit_consCO.Name = "limit_consCO"
        Me.limit_consCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.limit_consCO.Size = New System.Drawing.Size(216, 21)
        Me.limit_consCO.TabIndex = 227
        Me.limit_consCO.Text = "limit_consCO"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(9, 47)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(177, 14)
        Me.Label20.TabIndex = 226
        Me.Label20.Text = "限度額適用認定証提供同意フラグ"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'insu_classCO
        '
        Me.insu_classCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.insu_classCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.insu_classCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.insu_classCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.insu_classCO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.insu_classCO.Location = New System.Drawing.Point(189, 21)
        Me.insu_classCO.Name = "insu_classCO"
        Me.insu_classCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.insu_classCO.Size = New System.Drawing.Size(216, 21)
        Me.insu_classCO.TabIndex = 225
        Me.insu_classCO.Text = "insu_classCO"
        '
        'QualificationPA
        '
        Me.QualificationPA.BackColor = System.Drawing.SystemColors.Control
        Me.QualificationPA.Controls.Add(Me.qualClearB)
        Me.QualificationPA.Controls.Add(Me.muimm02resB)
        Me.QualificationPA.Controls.Add(Me.muimm02reqB)
        Me.QualificationPA.Controls.Add(Me.muimm01resB)
        Me.QualificationPA.Controls.Add(Me.muimm01reqB)
        Me.QualificationPA.Controls.Add(Me.muquc02resB)
        Me.QualificationPA.Controls.Add(Me.muquc02reqB)
        Me.QualificationPA.Controls.Add(Me.muquc01resB)
        Me.QualificationPA.Controls.Add(Me.muquc01reqB)
        Me.QualificationPA.Controls.Add(Me.qualLI)
        Me.QualificationPA.Location = New System.Drawing.Point(886, 6)
        Me.QualificationPA.Name = "QualificationPA"
        Me.QualificationPA.Size = New System.Drawing.Size(264, 440)
        Me.QualificationPA.TabIndex = 227
        '
        'qualClearB
        '
        Me.qualClearB.BackColor = System.Drawing.SystemColors.Control
        Me.qualClearB.Cursor = System.Windows.Forms.Cursors.Default
        Me.qualClearB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.qualClearB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.qualClearB.Location = New System.Drawing.Point(161, 15)
        Me.qualClearB.Name = "qualClearB"
        Me.qualClearB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.qualClearB.Size = New System.Drawing.Size(97, 19)
        Me.qualClearB.TabIndex = 212
        Me.qualClearB.Text = "リストのクリア"
        Me.qualClearB.UseVisualStyleBackColor = False
        '
        'muimm02resB
        '
        Me.muimm02resB.BackColor = System.Drawing.SystemColors.Control
        Me.muimm02resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.muimm02resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.muimm02resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.muimm02resB.Location = New System.Drawing.Point(13, 413)
        Me.muimm02resB.Name = "muimm02resB"
        Me.muimm02resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.muimm02resB.Size = New System.Drawing.Size(245, 19)
        Me.muimm02resB.TabIndex = 211
        Me.muimm02resB.Text = "照会番号一括登録結果読込"
        Me.muimm02resB.UseVisualStyleBackColor = False
        '
        'muimm02reqB
        '
        Me.muimm02reqB.BackColor = System.Drawing.SystemColors.Control
        Me.muimm02reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.muimm02reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.muimm02reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.muimm02reqB.Location = New System.Drawing.Point(13, 394)
        Me.muimm02reqB.Name = "muimm02reqB"
        Me.muimm02reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.muimm02reqB.Size = New System.Drawing.Size(245, 19)
        Me.muimm02reqB.TabIndex = 210
        Me.muimm02reqB.Text = "照会番号一括登録ダウンロード要求"
        Me.muimm02reqB.UseVisualStyleBackColor = False
        '
        'muimm01resB
        '
        Me.muimm01resB.BackColor = System.Drawing.SystemColors.Control
        Me.muimm01resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.muimm01resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.muimm01resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.muimm01resB.Location = New System.Drawing.Point(13, 375)
        Me.muimm01resB.Name = "muimm01resB"
        Me.muimm01resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.muimm01resB.Size = New System.Drawing.Size(245, 19)
        Me.muimm01resB.TabIndex = 209
        Me.muimm01resB.Text = "照会番号一括登録アップロード結果読込"
        Me.muimm01resB.UseVisualStyleBackColor = False
        '
        'muimm01reqB
        '
        Me.muimm01reqB.BackColor = System.Drawing.SystemColors.Control
        Me.muimm01reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.muimm01reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.muimm01reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.muimm01reqB.Location = New System.Drawing.Point(13, 356)
        Me.muimm01reqB.Name = "muimm01reqB"
        Me.muimm01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.muimm01reqB.Size = New System.Drawing.Size(245, 19)
        Me.muimm01reqB.TabIndex = 208
        Me.muimm01reqB.Text = "照会番号一括登録要求"
        Me.muimm01reqB.UseVisualStyleBackColor = False
        '
        'muquc02resB
        '
        Me.muquc02resB.BackColor = System.Drawing.SystemColors.Control
        Me.muquc02resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.muquc02resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.muquc02resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.muquc02resB.Location = New System.Drawing.Point(13, 331)
        Me.muquc02resB.Name = "muquc02resB"
        Me.muquc02resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.muquc02resB.Size = New System.Drawing.Size(245, 19)
        Me.muquc02resB.TabIndex = 207
        Me.muquc02resB.Text = "資格確認一括照会結果読込"
        Me.muquc02resB.UseVisualStyleBackColor = False
        '
        'muquc02reqB
        '
        Me.muquc02reqB.BackColor = System.Drawing.SystemColors.Control
        Me.muquc02reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.muquc02reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.muquc02reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.muquc02reqB.Location = New System.Drawing.Point(13, 312)
        Me.muquc02reqB.Name = "muquc02reqB"
        Me.muquc02reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.muquc02reqB.Size = New System.Drawing.Size(245, 19)
        Me.muquc02reqB.TabIndex = 206
        Me.muquc02reqB.Text = "資格確認一括照会ダウンロード要求"
        Me.muquc02reqB.UseVisualStyleBackColor = False
        '
        'muquc01resB
        '
        Me.muquc01resB.BackColor = System.Drawing.SystemColors.Control
        Me.muquc01resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.muquc01resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.muquc01resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.muquc01resB.Location = New System.Drawing.Point(13, 293)
        Me.muquc01resB.Name = "muquc01resB"
        Me.muquc01resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.muquc01resB.Size = New System.Drawing.Size(245, 19)
        Me.muquc01resB.TabIndex = 205
        Me.muquc01resB.Text = "資格確認一括照会アップロード結果読込"
        Me.muquc01resB.UseVisualStyleBackColor = False
        '
        'muquc01reqB
        '
        Me.muquc01reqB.BackColor = System.Drawing.SystemColors.Control
        Me.muquc01reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.muquc01reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.muquc01reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.muquc01reqB.Location = New System.Drawing.Point(13, 274)
        Me.muquc01reqB.Name = "muquc01reqB"
        Me.muquc01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.muquc01reqB.Size = New System.Drawing.Size(245, 19)
        Me.muquc01reqB.TabIndex = 204
        Me.muquc01reqB.Text = "資格確認一括照会要求"
        Me.muquc01reqB.UseVisualStyleBackColor = False
        '
        'qualLI
        '
        Me.qualLI.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.qualLI.FormattingEnabled = True
        Me.qualLI.ItemHeight = 12
        Me.qualLI.Location = New System.Drawing.Point(13, 36)
        Me.qualLI.Name = "qualLI"
        Me.qualLI.Size = New System.Drawing.Size(245, 232)
        Me.qualLI.TabIndex = 0
        '
        'yzk01reqB
        '
        Me.yzk01reqB.BackColor = System.Drawing.SystemColors.Control
        Me.yzk01reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.yzk01reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.yzk01reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.yzk01reqB.Location = New System.Drawing.Point(1157, 631)
        Me.yzk01reqB.Name = "yzk01reqB"
        Me.yzk01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.yzk01reqB.Size = New System.Drawing.Size(145, 19)
        Me.yzk01reqB.TabIndex = 226
        Me.yzk01reqB.Text = "薬剤情報閲覧要求"
        Me.yzk01reqB.UseVisualStyleBackColor = False
        '
        'yzk01resB
        '
        Me.yzk01resB.BackColor = System.Drawing.SystemColors.Control
        Me.yzk01resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.yzk01resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.yzk01resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.yzk01resB.Location = New System.Drawing.Point(1157, 652)
        Me.yzk01resB.Name = "yzk01resB"
        Me.yzk01resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.yzk01resB.Size = New System.Drawing.Size(145, 19)
        Me.yzk01resB.TabIndex = 225
        Me.yzk01resB.Text = "薬剤情報閲覧結果"
        Me.yzk01resB.UseVisualStyleBackColor = False
        '
        'tkk01reqB
        '
        Me.tkk01reqB.BackColor = System.Drawing.SystemColors.Control
        Me.tkk01reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.tkk01reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tkk01reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tkk01reqB.Location = New System.Drawing.Point(1157, 680)
        Me.tkk01reqB.Name = "tkk01reqB"
        Me.tkk01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tkk01reqB.Size = New System.Drawing.Size(145, 19)
        Me.tkk01reqB.TabIndex = 224
        Me.tkk01reqB.Text = "特定健診情報閲覧要求"
        Me.tkk01reqB.UseVisualStyleBackColor = False
        '
        'tkk01resB
        '
        Me.tkk01resB.BackColor = System.Drawing.SystemColors.Control
        Me.tkk01resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.tkk01resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tkk01resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tkk01resB.Location = New System.Drawing.Point(1157, 702)
        Me.tkk01resB.Name = "tkk01resB"
        Me.tkk01resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tkk01resB.Size = New System.Drawing.Size(145, 19)
        Me.tkk01resB.TabIndex = 223
        Me.tkk01resB.Text = "特定健診情報閲覧結果"
        Me.tkk01resB.UseVisualStyleBackColor = False
        '
        'siimm01resB
        '
        Me.siimm01resB.BackColor = System.Drawing.SystemColors.Control
        Me.siimm01resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.siimm01resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.siimm01resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.siimm01resB.Location = New System.Drawing.Point(1155, 525)
        Me.siimm01resB.Name = "siimm01resB"
        Me.siimm01resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.siimm01resB.Size = New System.Drawing.Size(145, 19)
        Me.siimm01resB.TabIndex = 222
        Me.siimm01resB.Text = "照会番号登録結果読込"
        Me.siimm01resB.UseVisualStyleBackColor = False
        '
        'siimm01reqB
        '
        Me.siimm01reqB.BackColor = System.Drawing.SystemColors.Control
        Me.siimm01reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.siimm01reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.siimm01reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.siimm01reqB.Location = New System.Drawing.Point(1155, 505)
        Me.siimm01reqB.Name = "siimm01reqB"
        Me.siimm01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.siimm01reqB.Size = New System.Drawing.Size(145, 19)
        Me.siimm01reqB.TabIndex = 221
        Me.siimm01reqB.Text = "照会番号登録要求"
        Me.siimm01reqB.UseVisualStyleBackColor = False
        '
        'siquc01resB
        '
        Me.siquc01resB.BackColor = System.Drawing.SystemColors.Control
        Me.siquc01resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.siquc01resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.siquc01resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.siquc01resB.Location = New System.Drawing.Point(1155, 481)
        Me.siquc01resB.Name = "siquc01resB"
        Me.siquc01resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.siquc01resB.Size = New System.Drawing.Size(145, 19)
        Me.siquc01resB.TabIndex = 220
        Me.siquc01resB.Text = "資格確認結果読込"
        Me.siquc01resB.UseVisualStyleBackColor = False
        '
        'siquc01reqB
        '
        Me.siquc01reqB.BackColor = System.Drawing.SystemColors.Control
        Me.siquc01reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.siquc01reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.siquc01reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.siquc01reqB.Location = New System.Drawing.Point(1155, 461)
        Me.siquc01reqB.Name = "siquc01reqB"
        Me.siquc01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.siquc01reqB.Size = New System.Drawing.Size(145, 19)
        Me.siquc01reqB.TabIndex = 219
        Me.siquc01reqB.Text = "資格確認要求"
        Me.siquc01reqB.UseVisualStyleBackColor = False
        '
        'cust_oqs_nameCO0
        '
        Me.cust_oqs_nameCO0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cust_oqs_nameCO0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cust_oqs_nameCO0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cust_oqs_nameCO0.Font = New System.Drawing.Font("ＭＳ 明朝", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cust_oqs_nameCO0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cust_oqs_nameCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.cust_oqs_nameCO0.Location = New System.Drawing.Point(1156, 38)
        Me.cust_oqs_nameCO0.Name = "cust_oqs_nameCO0"
        Me.cust_oqs_nameCO0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cust_oqs_nameCO0.Size = New System.Drawing.Size(145, 415)
        Me.cust_oqs_nameCO0.TabIndex = 218
        '
        'closeB
        '
        Me.closeB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.closeB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.closeB.Location = New System.Drawing.Point(1183, 6)
        Me.closeB.Name = "closeB"
        Me.closeB.Size = New System.Drawing.Size(74, 22)
        Me.closeB.TabIndex = 217
        Me.closeB.Text = "終了"
        Me.closeB.UseVisualStyleBackColor = True
        '
        'gridPA
        '
        Me.gridPA.Controls.Add(Me.oqsDGV)
        Me.gridPA.Location = New System.Drawing.Point(3, 6)
        Me.gridPA.Name = "gridPA"
        Me.gridPA.Size = New System.Drawing.Size(718, 737)
        Me.gridPA.TabIndex = 213
        '
        'oqsDGV
        '
        Me.oqsDGV.BackgroundColor = System.Drawing.Color.White
        Me.oqsDGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.oqsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.oqsDGV.Location = New System.Drawing.Point(10, 10)
        Me.oqsDGV.Name = "oqsDGV"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.oqsDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.oqsDGV.RowTemplate.Height = 21
        Me.oqsDGV.Size = New System.Drawing.Size(697, 723)
        Me.oqsDGV.TabIndex = 74
        '
        'cust_oqs_nameCO1
        '
        Me.cust_oqs_nameCO1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cust_oqs_nameCO1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cust_oqs_nameCO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cust_oqs_nameCO1.Font = New System.Drawing.Font("ＭＳ 明朝", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cust_oqs_nameCO1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cust_oqs_nameCO1.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.cust_oqs_nameCO1.Location = New System.Drawing.Point(1156, 38)
        Me.cust_oqs_nameCO1.Name = "cust_oqs_nameCO1"
        Me.cust_oqs_nameCO1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cust_oqs_nameCO1.Size = New System.Drawing.Size(145, 415)
        Me.cust_oqs_nameCO1.TabIndex = 230
        '
        'multiPA
        '
        Me.multiPA.Controls.Add(Me.reternB)
        Me.multiPA.Controls.Add(Me.muDGV)
        Me.multiPA.Location = New System.Drawing.Point(0, 1)
        Me.multiPA.Name = "multiPA"
        Me.multiPA.Size = New System.Drawing.Size(1313, 753)
        Me.multiPA.TabIndex = 218
        '
        'reternB
        '
        Me.reternB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.reternB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.reternB.Location = New System.Drawing.Point(1226, 11)
        Me.reternB.Name = "reternB"
        Me.reternB.Size = New System.Drawing.Size(74, 22)
        Me.reternB.TabIndex = 218
        Me.reternB.Text = "戻る"
        Me.reternB.UseVisualStyleBackColor = True
        '
        'muDGV
        '
        Me.muDGV.BackgroundColor = System.Drawing.Color.White
        Me.muDGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.muDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.muDGV.Location = New System.Drawing.Point(6, 34)
        Me.muDGV.Name = "muDGV"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.muDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.muDGV.RowTemplate.Height = 21
        Me.muDGV.Size = New System.Drawing.Size(1304, 709)
        Me.muDGV.TabIndex = 75
        '
        'oqsF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1312, 752)
        Me.Controls.Add(Me.oqsPA)
        Me.Controls.Add(Me.multiPA)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "oqsF"
        Me.Text = "オンライン資格確認"
        Me.oqsPA.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.QualificationPA.ResumeLayout(False)
        Me.gridPA.ResumeLayout(False)
        CType(Me.oqsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.multiPA.ResumeLayout(False)
        CType(Me.muDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
