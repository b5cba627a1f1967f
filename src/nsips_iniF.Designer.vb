<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class nsips_iniF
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


    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(nsips_iniF))
        Me.deluxeP = New System.Windows.Forms.Panel()
        Me.opsGB = New System.Windows.Forms.GroupBox()
        Me.oqs_kao_timingCO = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.oqs_kaoT = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.oqs_out_timingCO = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.oqs_in_timingCO = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.oqs_outT = New System.Windows.Forms.TextBox()
        Me.ops_outL = New System.Windows.Forms.Label()
        Me.oqs_inT = New System.Windows.Forms.TextBox()
        Me.ops_inL = New System.Windows.Forms.Label()
        Me.controlGB = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.funRB3 = New System.Windows.Forms.RadioButton()
        Me.funRB2 = New System.Windows.Forms.RadioButton()
        Me.funRB1 = New System.Windows.Forms.RadioButton()
        Me.funRB0 = New System.Windows.Forms.RadioButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.zyouhouP = New System.Windows.Forms.Panel()
        Me.houRB2 = New System.Windows.Forms.RadioButton()
        Me.houRB1 = New System.Windows.Forms.RadioButton()
        Me.houRB0 = New System.Windows.Forms.RadioButton()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.outFolderT = New System.Windows.Forms.TextBox()
        Me.taiL1 = New System.Windows.Forms.Label()
        Me.yubinT = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.indicatorT = New System.Windows.Forms.TextBox()
        Me.yobiCB0 = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.meiCB0 = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.tyouCCB0 = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.tyouBCB0 = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.tyouACB0 = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.ryouCB0 = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tetiCB0 = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.zyouCB0 = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.taiCB0 = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.t_owariC = New System.Windows.Forms.Button()
        Me.locoL = New System.Windows.Forms.Label()
        Me.logoP = New System.Windows.Forms.PictureBox()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.timingCO0 = New System.Windows.Forms.ComboBox()
        Me.baseL14 = New System.Windows.Forms.Label()
        Me.baseL15 = New System.Windows.Forms.Label()
        Me.baseL16 = New System.Windows.Forms.Label()
        Me.baseL17 = New System.Windows.Forms.Label()
        Me.baseL18 = New System.Windows.Forms.Label()
        Me.n_outFBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.deluxeP.SuspendLayout()
        Me.opsGB.SuspendLayout()
        Me.controlGB.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.zyouhouP.SuspendLayout()
        Me.GB2.SuspendLayout()
        CType(Me.logoP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'deluxeP
        '
        Me.deluxeP.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.deluxeP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.deluxeP.Controls.Add(Me.opsGB)
        Me.deluxeP.Controls.Add(Me.controlGB)
        Me.deluxeP.Controls.Add(Me.outFolderT)
        Me.deluxeP.Controls.Add(Me.taiL1)
        Me.deluxeP.Controls.Add(Me.yubinT)
        Me.deluxeP.Controls.Add(Me.Label36)
        Me.deluxeP.Controls.Add(Me.GB2)
        Me.deluxeP.Controls.Add(Me.t_owariC)
        Me.deluxeP.Controls.Add(Me.locoL)
        Me.deluxeP.Controls.Add(Me.logoP)
        Me.deluxeP.Controls.Add(Me.GB1)
        Me.deluxeP.Cursor = System.Windows.Forms.Cursors.Default
        Me.deluxeP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.deluxeP.Location = New System.Drawing.Point(1, 1)
        Me.deluxeP.Name = "deluxeP"
        Me.deluxeP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.deluxeP.Size = New System.Drawing.Size(880, 686)
        Me.deluxeP.TabIndex = 2
        Me.deluxeP.TabStop = True
        '
        'opsGB
        '
        Me.opsGB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.opsGB.Controls.Add(Me.oqs_kao_timingCO)
        Me.opsGB.Controls.Add(Me.Label19)
        Me.opsGB.Controls.Add(Me.oqs_kaoT)
        Me.opsGB.Controls.Add(Me.Label20)
        Me.opsGB.Controls.Add(Me.oqs_out_timingCO)
        Me.opsGB.Controls.Add(Me.Label18)
        Me.opsGB.Controls.Add(Me.oqs_in_timingCO)
        Me.opsGB.Controls.Add(Me.Label17)
        Me.opsGB.Controls.Add(Me.oqs_outT)
        Me.opsGB.Controls.Add(Me.ops_outL)
        Me.opsGB.Controls.Add(Me.oqs_inT)
        Me.opsGB.Controls.Add(Me.ops_inL)
        Me.opsGB.ForeColor = System.Drawing.Color.Yellow
        Me.opsGB.Location = New System.Drawing.Point(10, 474)
        Me.opsGB.Name = "opsGB"
        Me.opsGB.Size = New System.Drawing.Size(859, 201)
        Me.opsGB.TabIndex = 209
        Me.opsGB.TabStop = False
        Me.opsGB.Text = "資格確認"
        '
        'oqs_kao_timingCO
        '
        Me.oqs_kao_timingCO.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqs_kao_timingCO.FormattingEnabled = True
        Me.oqs_kao_timingCO.Location = New System.Drawing.Point(143, 167)
        Me.oqs_kao_timingCO.Name = "oqs_kao_timingCO"
        Me.oqs_kao_timingCO.Size = New System.Drawing.Size(345, 20)
        Me.oqs_kao_timingCO.TabIndex = 206
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(21, 169)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(116, 24)
        Me.Label19.TabIndex = 205
        Me.Label19.Text = "読込タイミング"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label19.Visible = False
        '
        'oqs_kaoT
        '
        Me.oqs_kaoT.AcceptsReturn = True
        Me.oqs_kaoT.BackColor = System.Drawing.SystemColors.Window
        Me.oqs_kaoT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.oqs_kaoT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqs_kaoT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.oqs_kaoT.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.oqs_kaoT.Location = New System.Drawing.Point(143, 141)
        Me.oqs_kaoT.MaxLength = 0
        Me.oqs_kaoT.Name = "oqs_kaoT"
        Me.oqs_kaoT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqs_kaoT.Size = New System.Drawing.Size(298, 20)
        Me.oqs_kaoT.TabIndex = 204
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(6, 145)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(131, 16)
        Me.Label20.TabIndex = 203
        Me.Label20.Text = "顔認証読込先フォルダ"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'oqs_out_timingCO
        '
        Me.oqs_out_timingCO.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqs_out_timingCO.FormattingEnabled = True
        Me.oqs_out_timingCO.Location = New System.Drawing.Point(143, 46)
        Me.oqs_out_timingCO.Name = "oqs_out_timingCO"
        Me.oqs_out_timingCO.Size = New System.Drawing.Size(343, 20)
        Me.oqs_out_timingCO.TabIndex = 202
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(21, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(116, 24)
        Me.Label18.TabIndex = 201
        Me.Label18.Text = "出力タイミング"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label18.Visible = False
        '
        'oqs_in_timingCO
        '
        Me.oqs_in_timingCO.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqs_in_timingCO.FormattingEnabled = True
        Me.oqs_in_timingCO.Location = New System.Drawing.Point(142, 107)
        Me.oqs_in_timingCO.Name = "oqs_in_timingCO"
        Me.oqs_in_timingCO.Size = New System.Drawing.Size(345, 20)
        Me.oqs_in_timingCO.TabIndex = 200
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(20, 109)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(116, 24)
        Me.Label17.TabIndex = 199
        Me.Label17.Text = "読込タイミング"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label17.Visible = False
        '
        'oqs_outT
        '
        Me.oqs_outT.AcceptsReturn = True
        Me.oqs_outT.BackColor = System.Drawing.SystemColors.Window
        Me.oqs_outT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.oqs_outT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqs_outT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.oqs_outT.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.oqs_outT.Location = New System.Drawing.Point(143, 20)
        Me.oqs_outT.MaxLength = 0
        Me.oqs_outT.Name = "oqs_outT"
        Me.oqs_outT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqs_outT.Size = New System.Drawing.Size(298, 20)
        Me.oqs_outT.TabIndex = 198
        '
        'ops_outL
        '
        Me.ops_outL.BackColor = System.Drawing.Color.Transparent
        Me.ops_outL.Cursor = System.Windows.Forms.Cursors.Default
        Me.ops_outL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ops_outL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ops_outL.Location = New System.Drawing.Point(21, 24)
        Me.ops_outL.Name = "ops_outL"
        Me.ops_outL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ops_outL.Size = New System.Drawing.Size(116, 24)
        Me.ops_outL.TabIndex = 197
        Me.ops_outL.Text = "連携出力先フォルダ"
        Me.ops_outL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'oqs_inT
        '
        Me.oqs_inT.AcceptsReturn = True
        Me.oqs_inT.BackColor = System.Drawing.SystemColors.Window
        Me.oqs_inT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.oqs_inT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqs_inT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.oqs_inT.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.oqs_inT.Location = New System.Drawing.Point(142, 81)
        Me.oqs_inT.MaxLength = 0
        Me.oqs_inT.Name = "oqs_inT"
        Me.oqs_inT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqs_inT.Size = New System.Drawing.Size(298, 20)
        Me.oqs_inT.TabIndex = 196
        '
        'ops_inL
        '
        Me.ops_inL.BackColor = System.Drawing.Color.Transparent
        Me.ops_inL.Cursor = System.Windows.Forms.Cursors.Default
        Me.ops_inL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ops_inL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ops_inL.Location = New System.Drawing.Point(20, 85)
        Me.ops_inL.Name = "ops_inL"
        Me.ops_inL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ops_inL.Size = New System.Drawing.Size(116, 24)
        Me.ops_inL.TabIndex = 195
        Me.ops_inL.Text = "連携読込先フォルダ"
        Me.ops_inL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'controlGB
        '
        Me.controlGB.Controls.Add(Me.Panel1)
        Me.controlGB.Controls.Add(Me.zyouhouP)
        Me.controlGB.ForeColor = System.Drawing.Color.Yellow
        Me.controlGB.Location = New System.Drawing.Point(456, 71)
        Me.controlGB.Name = "controlGB"
        Me.controlGB.Size = New System.Drawing.Size(413, 140)
        Me.controlGB.TabIndex = 208
        Me.controlGB.TabStop = False
        Me.controlGB.Text = "コントロール"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel1.Controls.Add(Me.funRB3)
        Me.Panel1.Controls.Add(Me.funRB2)
        Me.Panel1.Controls.Add(Me.funRB1)
        Me.Panel1.Controls.Add(Me.funRB0)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel1.Location = New System.Drawing.Point(7, 58)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(388, 68)
        Me.Panel1.TabIndex = 64
        Me.Panel1.TabStop = True
        '
        'funRB3
        '
        Me.funRB3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.funRB3.Cursor = System.Windows.Forms.Cursors.Default
        Me.funRB3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.funRB3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.funRB3.Location = New System.Drawing.Point(82, 45)
        Me.funRB3.Name = "funRB3"
        Me.funRB3.Size = New System.Drawing.Size(293, 20)
        Me.funRB3.TabIndex = 67
        Me.funRB3.TabStop = True
        Me.funRB3.Text = "自家製剤(錠剤)又は嚥下困難であれば選択"
        Me.funRB3.UseVisualStyleBackColor = False
        '
        'funRB2
        '
        Me.funRB2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.funRB2.Cursor = System.Windows.Forms.Cursors.Default
        Me.funRB2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.funRB2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.funRB2.Location = New System.Drawing.Point(82, 23)
        Me.funRB2.Name = "funRB2"
        Me.funRB2.Size = New System.Drawing.Size(192, 16)
        Me.funRB2.TabIndex = 66
        Me.funRB2.TabStop = True
        Me.funRB2.Text = "自家製剤(錠剤)又は嚥下困難"
        Me.funRB2.UseVisualStyleBackColor = False
        '
        'funRB1
        '
        Me.funRB1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.funRB1.Cursor = System.Windows.Forms.Cursors.Default
        Me.funRB1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.funRB1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.funRB1.Location = New System.Drawing.Point(196, 1)
        Me.funRB1.Name = "funRB1"
        Me.funRB1.Size = New System.Drawing.Size(192, 16)
        Me.funRB1.TabIndex = 64
        Me.funRB1.TabStop = True
        Me.funRB1.Text = "嚥下困難"
        Me.funRB1.UseVisualStyleBackColor = False
        '
        'funRB0
        '
        Me.funRB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.funRB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.funRB0.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.funRB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.funRB0.Location = New System.Drawing.Point(82, -2)
        Me.funRB0.Name = "funRB0"
        Me.funRB0.Size = New System.Drawing.Size(122, 16)
        Me.funRB0.TabIndex = 63
        Me.funRB0.TabStop = True
        Me.funRB0.Text = "自家製剤(錠剤)"
        Me.funRB0.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 16)
        Me.Label12.TabIndex = 65
        Me.Label12.Text = "粉砕"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'zyouhouP
        '
        Me.zyouhouP.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.zyouhouP.Controls.Add(Me.houRB2)
        Me.zyouhouP.Controls.Add(Me.houRB1)
        Me.zyouhouP.Controls.Add(Me.houRB0)
        Me.zyouhouP.Controls.Add(Me.Label54)
        Me.zyouhouP.Cursor = System.Windows.Forms.Cursors.Default
        Me.zyouhouP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.zyouhouP.Location = New System.Drawing.Point(6, 29)
        Me.zyouhouP.Name = "zyouhouP"
        Me.zyouhouP.Size = New System.Drawing.Size(388, 17)
        Me.zyouhouP.TabIndex = 63
        Me.zyouhouP.TabStop = True
        '
        'houRB2
        '
        Me.houRB2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.houRB2.Cursor = System.Windows.Forms.Cursors.Default
        Me.houRB2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.houRB2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.houRB2.Location = New System.Drawing.Point(265, -2)
        Me.houRB2.Name = "houRB2"
        Me.houRB2.Size = New System.Drawing.Size(111, 19)
        Me.houRB2.TabIndex = 66
        Me.houRB2.TabStop = True
        Me.houRB2.Text = "その都度選択"
        Me.houRB2.UseVisualStyleBackColor = False
        '
        'houRB1
        '
        Me.houRB1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.houRB1.Cursor = System.Windows.Forms.Cursors.Default
        Me.houRB1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.houRB1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.houRB1.Location = New System.Drawing.Point(195, 1)
        Me.houRB1.Name = "houRB1"
        Me.houRB1.Size = New System.Drawing.Size(55, 16)
        Me.houRB1.TabIndex = 64
        Me.houRB1.TabStop = True
        Me.houRB1.Text = "よこ"
        Me.houRB1.UseVisualStyleBackColor = False
        '
        'houRB0
        '
        Me.houRB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.houRB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.houRB0.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.houRB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.houRB0.Location = New System.Drawing.Point(106, -2)
        Me.houRB0.Name = "houRB0"
        Me.houRB0.Size = New System.Drawing.Size(59, 16)
        Me.houRB0.TabIndex = 63
        Me.houRB0.TabStop = True
        Me.houRB0.Text = "たて"
        Me.houRB0.UseVisualStyleBackColor = False
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label54.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label54.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label54.Location = New System.Drawing.Point(3, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(61, 16)
        Me.Label54.TabIndex = 65
        Me.Label54.Text = "一包化"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'outFolderT
        '
        Me.outFolderT.AcceptsReturn = True
        Me.outFolderT.BackColor = System.Drawing.SystemColors.Window
        Me.outFolderT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.outFolderT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.outFolderT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.outFolderT.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.outFolderT.Location = New System.Drawing.Point(125, 110)
        Me.outFolderT.MaxLength = 0
        Me.outFolderT.Name = "outFolderT"
        Me.outFolderT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.outFolderT.Size = New System.Drawing.Size(298, 20)
        Me.outFolderT.TabIndex = 194
        '
        'taiL1
        '
        Me.taiL1.BackColor = System.Drawing.Color.Transparent
        Me.taiL1.Cursor = System.Windows.Forms.Cursors.Default
        Me.taiL1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.taiL1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.taiL1.Location = New System.Drawing.Point(36, 114)
        Me.taiL1.Name = "taiL1"
        Me.taiL1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.taiL1.Size = New System.Drawing.Size(89, 16)
        Me.taiL1.TabIndex = 193
        Me.taiL1.Text = "出力先フォルダ"
        Me.taiL1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'yubinT
        '
        Me.yubinT.AcceptsReturn = True
        Me.yubinT.BackColor = System.Drawing.Color.White
        Me.yubinT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.yubinT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.yubinT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.yubinT.Location = New System.Drawing.Point(125, 82)
        Me.yubinT.MaxLength = 0
        Me.yubinT.Name = "yubinT"
        Me.yubinT.Size = New System.Drawing.Size(142, 22)
        Me.yubinT.TabIndex = 191
        Me.yubinT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label36.Location = New System.Drawing.Point(41, 86)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(79, 16)
        Me.Label36.TabIndex = 192
        Me.Label36.Text = "郵便番号"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GB2
        '
        Me.GB2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GB2.Controls.Add(Me.indicatorT)
        Me.GB2.Controls.Add(Me.yobiCB0)
        Me.GB2.Controls.Add(Me.Label35)
        Me.GB2.Controls.Add(Me.meiCB0)
        Me.GB2.Controls.Add(Me.Label34)
        Me.GB2.Controls.Add(Me.tyouCCB0)
        Me.GB2.Controls.Add(Me.Label33)
        Me.GB2.Controls.Add(Me.tyouBCB0)
        Me.GB2.Controls.Add(Me.Label32)
        Me.GB2.Controls.Add(Me.tyouACB0)
        Me.GB2.Controls.Add(Me.Label31)
        Me.GB2.Controls.Add(Me.ryouCB0)
        Me.GB2.Controls.Add(Me.Label30)
        Me.GB2.Controls.Add(Me.tetiCB0)
        Me.GB2.Controls.Add(Me.Label29)
        Me.GB2.Controls.Add(Me.zyouCB0)
        Me.GB2.Controls.Add(Me.Label28)
        Me.GB2.Controls.Add(Me.taiCB0)
        Me.GB2.Controls.Add(Me.Label27)
        Me.GB2.Controls.Add(Me.Label16)
        Me.GB2.Controls.Add(Me.Label15)
        Me.GB2.Controls.Add(Me.Label13)
        Me.GB2.Controls.Add(Me.Label11)
        Me.GB2.Controls.Add(Me.Label10)
        Me.GB2.Controls.Add(Me.Label9)
        Me.GB2.Controls.Add(Me.Label8)
        Me.GB2.Controls.Add(Me.Label7)
        Me.GB2.Controls.Add(Me.Label6)
        Me.GB2.Controls.Add(Me.Label14)
        Me.GB2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GB2.ForeColor = System.Drawing.Color.Yellow
        Me.GB2.Location = New System.Drawing.Point(456, 217)
        Me.GB2.Name = "GB2"
        Me.GB2.Padding = New System.Windows.Forms.Padding(0)
        Me.GB2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GB2.Size = New System.Drawing.Size(413, 251)
        Me.GB2.TabIndex = 37
        Me.GB2.TabStop = False
        Me.GB2.Text = "出力フラグ"
        '
        'indicatorT
        '
        Me.indicatorT.AcceptsReturn = True
        Me.indicatorT.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.indicatorT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.indicatorT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.indicatorT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.indicatorT.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.indicatorT.Location = New System.Drawing.Point(22, 219)
        Me.indicatorT.MaxLength = 0
        Me.indicatorT.Name = "indicatorT"
        Me.indicatorT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.indicatorT.Size = New System.Drawing.Size(134, 20)
        Me.indicatorT.TabIndex = 200
        '
        'yobiCB0
        '
        Me.yobiCB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.yobiCB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.yobiCB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.yobiCB0.Location = New System.Drawing.Point(115, 196)
        Me.yobiCB0.Name = "yobiCB0"
        Me.yobiCB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.yobiCB0.Size = New System.Drawing.Size(12, 17)
        Me.yobiCB0.TabIndex = 199
        Me.yobiCB0.ThreeState = True
        Me.yobiCB0.UseVisualStyleBackColor = False
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label35.Location = New System.Drawing.Point(6, 196)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(103, 17)
        Me.Label35.TabIndex = 198
        Me.Label35.Text = "予備"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'meiCB0
        '
        Me.meiCB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.meiCB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.meiCB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.meiCB0.Location = New System.Drawing.Point(115, 177)
        Me.meiCB0.Name = "meiCB0"
        Me.meiCB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.meiCB0.Size = New System.Drawing.Size(12, 17)
        Me.meiCB0.TabIndex = 197
        Me.meiCB0.ThreeState = True
        Me.meiCB0.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(6, 177)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(103, 17)
        Me.Label34.TabIndex = 196
        Me.Label34.Text = "明細書発行"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tyouCCB0
        '
        Me.tyouCCB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.tyouCCB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.tyouCCB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.tyouCCB0.Location = New System.Drawing.Point(115, 158)
        Me.tyouCCB0.Name = "tyouCCB0"
        Me.tyouCCB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tyouCCB0.Size = New System.Drawing.Size(12, 17)
        Me.tyouCCB0.TabIndex = 195
        Me.tyouCCB0.ThreeState = True
        Me.tyouCCB0.UseVisualStyleBackColor = False
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label33.Location = New System.Drawing.Point(6, 158)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(103, 17)
        Me.Label33.TabIndex = 194
        Me.Label33.Text = "帳票C発行"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tyouBCB0
        '
        Me.tyouBCB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.tyouBCB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.tyouBCB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.tyouBCB0.Location = New System.Drawing.Point(115, 139)
        Me.tyouBCB0.Name = "tyouBCB0"
        Me.tyouBCB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tyouBCB0.Size = New System.Drawing.Size(12, 17)
        Me.tyouBCB0.TabIndex = 193
        Me.tyouBCB0.ThreeState = True
        Me.tyouBCB0.UseVisualStyleBackColor = False
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label32.Location = New System.Drawing.Point(6, 139)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(103, 17)
        Me.Label32.TabIndex = 192
        Me.Label32.Text = "帳票B発行"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tyouACB0
        '
        Me.tyouACB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.tyouACB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.tyouACB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.tyouACB0.Location = New System.Drawing.Point(115, 120)
        Me.tyouACB0.Name = "tyouACB0"
        Me.tyouACB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tyouACB0.Size = New System.Drawing.Size(12, 17)
        Me.tyouACB0.TabIndex = 191
        Me.tyouACB0.ThreeState = True
        Me.tyouACB0.UseVisualStyleBackColor = False
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label31.Location = New System.Drawing.Point(6, 120)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(103, 17)
        Me.Label31.TabIndex = 190
        Me.Label31.Text = "帳票A発行"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ryouCB0
        '
        Me.ryouCB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ryouCB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.ryouCB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ryouCB0.Location = New System.Drawing.Point(115, 101)
        Me.ryouCB0.Name = "ryouCB0"
        Me.ryouCB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ryouCB0.Size = New System.Drawing.Size(12, 17)
        Me.ryouCB0.TabIndex = 189
        Me.ryouCB0.ThreeState = True
        Me.ryouCB0.UseVisualStyleBackColor = False
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(6, 101)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(103, 17)
        Me.Label30.TabIndex = 188
        Me.Label30.Text = "領収書発行"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tetiCB0
        '
        Me.tetiCB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.tetiCB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.tetiCB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.tetiCB0.Location = New System.Drawing.Point(115, 82)
        Me.tetiCB0.Name = "tetiCB0"
        Me.tetiCB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tetiCB0.Size = New System.Drawing.Size(12, 17)
        Me.tetiCB0.TabIndex = 187
        Me.tetiCB0.ThreeState = True
        Me.tetiCB0.UseVisualStyleBackColor = False
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(6, 82)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(103, 17)
        Me.Label29.TabIndex = 186
        Me.Label29.Text = "服薬手帳発行"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'zyouCB0
        '
        Me.zyouCB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.zyouCB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.zyouCB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.zyouCB0.Location = New System.Drawing.Point(115, 63)
        Me.zyouCB0.Name = "zyouCB0"
        Me.zyouCB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.zyouCB0.Size = New System.Drawing.Size(12, 17)
        Me.zyouCB0.TabIndex = 185
        Me.zyouCB0.ThreeState = True
        Me.zyouCB0.UseVisualStyleBackColor = False
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(6, 63)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(103, 17)
        Me.Label28.TabIndex = 184
        Me.Label28.Text = "薬情発行"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'taiCB0
        '
        Me.taiCB0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.taiCB0.Cursor = System.Windows.Forms.Cursors.Default
        Me.taiCB0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.taiCB0.Location = New System.Drawing.Point(115, 43)
        Me.taiCB0.Name = "taiCB0"
        Me.taiCB0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.taiCB0.Size = New System.Drawing.Size(12, 17)
        Me.taiCB0.TabIndex = 183
        Me.taiCB0.ThreeState = True
        Me.taiCB0.UseVisualStyleBackColor = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(6, 44)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(103, 17)
        Me.Label27.TabIndex = 182
        Me.Label27.Text = "薬袋発行"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(304, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(22, 15)
        Me.Label16.TabIndex = 161
        Me.Label16.Text = "10"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(262, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(15, 15)
        Me.Label15.TabIndex = 160
        Me.Label15.Text = "8"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(284, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(15, 15)
        Me.Label13.TabIndex = 159
        Me.Label13.Text = "9"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(241, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(15, 15)
        Me.Label11.TabIndex = 158
        Me.Label11.Text = "7"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(198, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(15, 15)
        Me.Label10.TabIndex = 157
        Me.Label10.Text = "5"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(220, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(15, 15)
        Me.Label9.TabIndex = 156
        Me.Label9.Text = "6"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(156, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(15, 15)
        Me.Label8.TabIndex = 155
        Me.Label8.Text = "3"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(177, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(15, 15)
        Me.Label7.TabIndex = 154
        Me.Label7.Text = "4"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(134, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(15, 15)
        Me.Label6.TabIndex = 153
        Me.Label6.Text = "2"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(113, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(15, 15)
        Me.Label14.TabIndex = 58
        Me.Label14.Text = "1"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        't_owariC
        '
        Me.t_owariC.BackColor = System.Drawing.SystemColors.Control
        Me.t_owariC.Cursor = System.Windows.Forms.Cursors.Default
        Me.t_owariC.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_owariC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.t_owariC.Location = New System.Drawing.Point(500, 25)
        Me.t_owariC.Name = "t_owariC"
        Me.t_owariC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.t_owariC.Size = New System.Drawing.Size(201, 24)
        Me.t_owariC.TabIndex = 36
        Me.t_owariC.Text = "終了"
        Me.t_owariC.UseVisualStyleBackColor = False
        '
        'locoL
        '
        Me.locoL.ForeColor = System.Drawing.Color.Yellow
        Me.locoL.Location = New System.Drawing.Point(61, 25)
        Me.locoL.Name = "locoL"
        Me.locoL.Size = New System.Drawing.Size(443, 38)
        Me.locoL.TabIndex = 35
        Me.locoL.Text = "NSIPSとは、日本薬剤師会が提案する薬局向けコンピュータシステム間の連携システムです。NSIPSは公益社団法人福岡県薬剤師会の登録商標です。（商標登録  第5214610号）"
        '
        'logoP
        '
        Me.logoP.Image = CType(resources.GetObject("logoP.Image"), System.Drawing.Image)
        Me.logoP.Location = New System.Drawing.Point(10, 17)
        Me.logoP.Name = "logoP"
        Me.logoP.Size = New System.Drawing.Size(45, 46)
        Me.logoP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.logoP.TabIndex = 34
        Me.logoP.TabStop = False
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GB1.Controls.Add(Me.Label1)
        Me.GB1.Controls.Add(Me.Label2)
        Me.GB1.Controls.Add(Me.Label3)
        Me.GB1.Controls.Add(Me.Label4)
        Me.GB1.Controls.Add(Me.Label5)
        Me.GB1.Controls.Add(Me.timingCO0)
        Me.GB1.Controls.Add(Me.baseL14)
        Me.GB1.Controls.Add(Me.baseL15)
        Me.GB1.Controls.Add(Me.baseL16)
        Me.GB1.Controls.Add(Me.baseL17)
        Me.GB1.Controls.Add(Me.baseL18)
        Me.GB1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GB1.ForeColor = System.Drawing.Color.Yellow
        Me.GB1.Location = New System.Drawing.Point(10, 164)
        Me.GB1.Name = "GB1"
        Me.GB1.Padding = New System.Windows.Forms.Padding(0)
        Me.GB1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GB1.Size = New System.Drawing.Size(428, 304)
        Me.GB1.TabIndex = 33
        Me.GB1.TabStop = False
        Me.GB1.Text = "出力タイミング"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(49, 15)
        Me.Label1.TabIndex = 162
        Me.Label1.Text = "SIPS6"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(12, 195)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(49, 15)
        Me.Label2.TabIndex = 161
        Me.Label2.Text = "SIPS7"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(12, 222)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(49, 15)
        Me.Label3.TabIndex = 160
        Me.Label3.Text = "SIPS8"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(12, 249)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(49, 15)
        Me.Label4.TabIndex = 159
        Me.Label4.Text = "SIPS9"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(12, 276)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(49, 15)
        Me.Label5.TabIndex = 158
        Me.Label5.Text = "SIPS10"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'timingCO0
        '
        Me.timingCO0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.timingCO0.FormattingEnabled = True
        Me.timingCO0.Location = New System.Drawing.Point(67, 28)
        Me.timingCO0.Name = "timingCO0"
        Me.timingCO0.Size = New System.Drawing.Size(343, 20)
        Me.timingCO0.TabIndex = 142
        '
        'baseL14
        '
        Me.baseL14.BackColor = System.Drawing.Color.Transparent
        Me.baseL14.Cursor = System.Windows.Forms.Cursors.Default
        Me.baseL14.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.baseL14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.baseL14.Location = New System.Drawing.Point(12, 30)
        Me.baseL14.Name = "baseL14"
        Me.baseL14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.baseL14.Size = New System.Drawing.Size(49, 18)
        Me.baseL14.TabIndex = 58
        Me.baseL14.Text = "SIPS1"
        Me.baseL14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'baseL15
        '
        Me.baseL15.BackColor = System.Drawing.Color.Transparent
        Me.baseL15.Cursor = System.Windows.Forms.Cursors.Default
        Me.baseL15.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.baseL15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.baseL15.Location = New System.Drawing.Point(12, 60)
        Me.baseL15.Name = "baseL15"
        Me.baseL15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.baseL15.Size = New System.Drawing.Size(49, 15)
        Me.baseL15.TabIndex = 57
        Me.baseL15.Text = "SIPS2"
        Me.baseL15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'baseL16
        '
        Me.baseL16.BackColor = System.Drawing.Color.Transparent
        Me.baseL16.Cursor = System.Windows.Forms.Cursors.Default
        Me.baseL16.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.baseL16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.baseL16.Location = New System.Drawing.Point(12, 87)
        Me.baseL16.Name = "baseL16"
        Me.baseL16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.baseL16.Size = New System.Drawing.Size(49, 15)
        Me.baseL16.TabIndex = 56
        Me.baseL16.Text = "SIPS3"
        Me.baseL16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'baseL17
        '
        Me.baseL17.BackColor = System.Drawing.Color.Transparent
        Me.baseL17.Cursor = System.Windows.Forms.Cursors.Default
        Me.baseL17.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.baseL17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.baseL17.Location = New System.Drawing.Point(12, 114)
        Me.baseL17.Name = "baseL17"
        Me.baseL17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.baseL17.Size = New System.Drawing.Size(49, 15)
        Me.baseL17.TabIndex = 55
        Me.baseL17.Text = "SIPS4"
        Me.baseL17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'baseL18
        '
        Me.baseL18.BackColor = System.Drawing.Color.Transparent
        Me.baseL18.Cursor = System.Windows.Forms.Cursors.Default
        Me.baseL18.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.baseL18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.baseL18.Location = New System.Drawing.Point(12, 141)
        Me.baseL18.Name = "baseL18"
        Me.baseL18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.baseL18.Size = New System.Drawing.Size(49, 15)
        Me.baseL18.TabIndex = 54
        Me.baseL18.Text = "SIPS5"
        Me.baseL18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'n_outFBD
        '
        Me.n_outFBD.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'nsips_iniF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 699)
        Me.Controls.Add(Me.deluxeP)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "nsips_iniF"
        Me.Text = "NSIPS・資格確認設定"
        Me.deluxeP.ResumeLayout(False)
        Me.deluxeP.PerformLayout()
        Me.opsGB.ResumeLayout(False)
        Me.opsGB.PerformLayout()
        Me.controlGB.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.zyouhouP.ResumeLayout(False)
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        CType(Me.logoP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents deluxeP As System.Windows.Forms.Panel
    Public WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents timingCO0 As System.Windows.Forms.ComboBox
    Public WithEvents baseL14 As System.Windows.Forms.Label
    Public WithEvents baseL15 As System.Windows.Forms.Label
    Public WithEvents baseL16 As System.Windows.Forms.Label
    Public WithEvents baseL17 As System.Windows.Forms.Label
    Public WithEvents baseL18 As System.Windows.Forms.Label
    Public WithEvents t_owariC As System.Windows.Forms.Button
    Friend WithEvents locoL As System.Windows.Forms.Label
    Friend WithEvents logoP As System.Windows.Forms.PictureBox
    Friend WithEvents n_outFBD As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents GB2 As System.Windows.Forms.GroupBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents yobiCB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents meiCB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents tyouCCB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents tyouBCB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents tyouACB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents ryouCB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents tetiCB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents zyouCB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents taiCB0 As System.Windows.Forms.CheckBox
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents indicatorT As System.Windows.Forms.TextBox
    Public WithEvents yubinT As System.Windows.Forms.TextBox
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents outFolderT As System.Windows.Forms.TextBox
    Public WithEvents taiL1 As System.Windows.Forms.Label
    Friend WithEvents controlGB As System.Windows.Forms.GroupBox
    Public WithEvents zyouhouP As System.Windows.Forms.Panel
    Public WithEvents houRB1 As System.Windows.Forms.RadioButton
    Public WithEvents houRB0 As System.Windows.Forms.RadioButton
    Public WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents houRB2 As System.Windows.Forms.RadioButton
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents funRB1 As System.Windows.Forms.RadioButton
    Public WithEvents funRB0 As System.Windows.Forms.RadioButton
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents funRB3 As System.Windows.Forms.RadioButton
    Public WithEvents funRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents opsGB As System.Windows.Forms.GroupBox
    Public WithEvents oqs_outT As System.Windows.Forms.TextBox
    Public WithEvents ops_outL As System.Windows.Forms.Label
    Public WithEvents oqs_inT As System.Windows.Forms.TextBox
    Public WithEvents ops_inL As System.Windows.Forms.Label
    Friend WithEvents oqs_out_timingCO As System.Windows.Forms.ComboBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents oqs_in_timingCO As System.Windows.Forms.ComboBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents oqs_kao_timingCO As System.Windows.Forms.ComboBox
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents oqs_kaoT As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
End Class
