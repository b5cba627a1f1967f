Partial Class epsF
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(epsF))
        Me.oqsPA = New System.Windows.Forms.Panel()
        Me.DIM09resB = New System.Windows.Forms.Button()
        Me.DIM09reqB = New System.Windows.Forms.Button()
        Me.PIR13resB = New System.Windows.Forms.Button()
        Me.PIR13reqB = New System.Windows.Forms.Button()
        Me.DIM10resB = New System.Windows.Forms.Button()
        Me.DIM10reqB = New System.Windows.Forms.Button()
        Me.DIM12resB = New System.Windows.Forms.Button()
        Me.DIM12reqB = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pubRT = New System.Windows.Forms.RichTextBox()
        Me.msgRT = New System.Windows.Forms.RichTextBox()
        Me.sigRT = New System.Windows.Forms.RichTextBox()
        Me.DMP03resB = New System.Windows.Forms.Button()
        Me.DMP03reqB = New System.Windows.Forms.Button()
        Me.DMP01resB = New System.Windows.Forms.Button()
        Me.DMP01reqB = New System.Windows.Forms.Button()
        Me.DIM08resB = New System.Windows.Forms.Button()
        Me.DIM08reqB = New System.Windows.Forms.Button()
        Me.DIM07resB = New System.Windows.Forms.Button()
        Me.DIM07reqB = New System.Windows.Forms.Button()
        Me.PIR11resB = New System.Windows.Forms.Button()
        Me.PIR11reqB = New System.Windows.Forms.Button()
        Me.DIM06resB = New System.Windows.Forms.Button()
        Me.DIM06reqB = New System.Windows.Forms.Button()
        Me.DIM05resB = New System.Windows.Forms.Button()
        Me.DIM05reqB = New System.Windows.Forms.Button()
        Me.DIM04resB = New System.Windows.Forms.Button()
        Me.DIM04reqB = New System.Windows.Forms.Button()
        Me.DIM03resB = New System.Windows.Forms.Button()
        Me.DIM03reqB = New System.Windows.Forms.Button()
        Me.DIM02resB = New System.Windows.Forms.Button()
        Me.DIM02reqB = New System.Windows.Forms.Button()
        Me.DIM01resB = New System.Windows.Forms.Button()
        Me.DIM01reqB = New System.Windows.Forms.Button()
        Me.PIR10resB = New System.Windows.Forms.Button()
        Me.PIR10reqB = New System.Windows.Forms.Button()
        Me.PIR09resB = New System.Windows.Forms.Button()
        Me.PIR09reqB = New System.Windows.Forms.Button()
        Me.PIR07resB = New System.Windows.Forms.Button()
        Me.PIR07reqB = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.oqsBackDTP = New System.Windows.Forms.DateTimePicker()
        Me.oqsFrontDTP = New System.Windows.Forms.DateTimePicker()
        Me.QualificationPA = New System.Windows.Forms.Panel()
        Me.qualClearB = New System.Windows.Forms.Button()
        Me.muimm02resB = New System.Windows.Forms.Button()
        Me.muimm02reqB = New System.Windows.Forms.Button()
        Me.qualLI = New System.Windows.Forms.ListBox()
        Me.yzk01reqB = New System.Windows.Forms.Button()
        Me.yzk01resB = New System.Windows.Forms.Button()
        Me.tkk01reqB = New System.Windows.Forms.Button()
        Me.tkk01resB = New System.Windows.Forms.Button()
        Me.siimm01resB = New System.Windows.Forms.Button()
        Me.siimm01reqB = New System.Windows.Forms.Button()
        Me.siquc01resB = New System.Windows.Forms.Button()
        Me.siquc01reqB = New System.Windows.Forms.Button()
        Me.cust_eps_nameCO0 = New System.Windows.Forms.ComboBox()
        Me.closeB = New System.Windows.Forms.Button()
        Me.cust_eps_nameCO1 = New System.Windows.Forms.ComboBox()
        Me.gridPA = New System.Windows.Forms.Panel()
        Me.eps2DGV = New System.Windows.Forms.DataGridView()
        Me.epsDGV = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.oqsPA.SuspendLayout()
        Me.QualificationPA.SuspendLayout()
        Me.gridPA.SuspendLayout()
        CType(Me.eps2DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'oqsPA
        '
        Me.oqsPA.Controls.Add(Me.Button1)
        Me.oqsPA.Controls.Add(Me.DIM09resB)
        Me.oqsPA.Controls.Add(Me.DIM09reqB)
        Me.oqsPA.Controls.Add(Me.PIR13resB)
        Me.oqsPA.Controls.Add(Me.PIR13reqB)
        Me.oqsPA.Controls.Add(Me.DIM10resB)
        Me.oqsPA.Controls.Add(Me.DIM10reqB)
        Me.oqsPA.Controls.Add(Me.DIM12resB)
        Me.oqsPA.Controls.Add(Me.DIM12reqB)
        Me.oqsPA.Controls.Add(Me.Label12)
        Me.oqsPA.Controls.Add(Me.Label11)
        Me.oqsPA.Controls.Add(Me.Label10)
        Me.oqsPA.Controls.Add(Me.pubRT)
        Me.oqsPA.Controls.Add(Me.msgRT)
        Me.oqsPA.Controls.Add(Me.sigRT)
        Me.oqsPA.Controls.Add(Me.DMP03resB)
        Me.oqsPA.Controls.Add(Me.DMP03reqB)
        Me.oqsPA.Controls.Add(Me.DMP01resB)
        Me.oqsPA.Controls.Add(Me.DMP01reqB)
        Me.oqsPA.Controls.Add(Me.DIM08resB)
        Me.oqsPA.Controls.Add(Me.DIM08reqB)
        Me.oqsPA.Controls.Add(Me.DIM07resB)
        Me.oqsPA.Controls.Add(Me.DIM07reqB)
        Me.oqsPA.Controls.Add(Me.PIR11resB)
        Me.oqsPA.Controls.Add(Me.PIR11reqB)
        Me.oqsPA.Controls.Add(Me.DIM06resB)
        Me.oqsPA.Controls.Add(Me.DIM06reqB)
        Me.oqsPA.Controls.Add(Me.DIM05resB)
        Me.oqsPA.Controls.Add(Me.DIM05reqB)
        Me.oqsPA.Controls.Add(Me.DIM04resB)
        Me.oqsPA.Controls.Add(Me.DIM04reqB)
        Me.oqsPA.Controls.Add(Me.DIM03resB)
        Me.oqsPA.Controls.Add(Me.DIM03reqB)
        Me.oqsPA.Controls.Add(Me.DIM02resB)
        Me.oqsPA.Controls.Add(Me.DIM02reqB)
        Me.oqsPA.Controls.Add(Me.DIM01resB)
        Me.oqsPA.Controls.Add(Me.DIM01reqB)
        Me.oqsPA.Controls.Add(Me.PIR10resB)
        Me.oqsPA.Controls.Add(Me.PIR10reqB)
        Me.oqsPA.Controls.Add(Me.PIR09resB)
        Me.oqsPA.Controls.Add(Me.PIR09reqB)
        Me.oqsPA.Controls.Add(Me.PIR07resB)
        Me.oqsPA.Controls.Add(Me.PIR07reqB)
        Me.oqsPA.Controls.Add(Me.Label9)
        Me.oqsPA.Controls.Add(Me.Label8)
        Me.oqsPA.Controls.Add(Me.oqsBackDTP)
        Me.oqsPA.Controls.Add(Me.oqsFrontDTP)
        Me.oqsPA.Controls.Add(Me.QualificationPA)
        Me.oqsPA.Controls.Add(Me.yzk01reqB)
        Me.oqsPA.Controls.Add(Me.yzk01resB)
        Me.oqsPA.Controls.Add(Me.tkk01reqB)
        Me.oqsPA.Controls.Add(Me.tkk01resB)
        Me.oqsPA.Controls.Add(Me.siimm01resB)
        Me.oqsPA.Controls.Add(Me.siimm01reqB)
        Me.oqsPA.Controls.Add(Me.siquc01resB)
        Me.oqsPA.Controls.Add(Me.siquc01reqB)
        Me.oqsPA.Controls.Add(Me.cust_eps_nameCO0)
        Me.oqsPA.Controls.Add(Me.closeB)
        Me.oqsPA.Controls.Add(Me.cust_eps_nameCO1)
        Me.oqsPA.Location = New System.Drawing.Point(1, 2)
        Me.oqsPA.Name = "oqsPA"
        Me.oqsPA.Size = New System.Drawing.Size(1313, 792)
        Me.oqsPA.TabIndex = 218
        '
        'DIM09resB
        '
        Me.DIM09resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM09resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM09resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM09resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM09resB.Location = New System.Drawing.Point(858, 668)
        Me.DIM09resB.Name = "DIM09resB"
        Me.DIM09resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM09resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM09resB.TabIndex = 278
        Me.DIM09resB.Text = "9 調剤結果ID検索結果"
        Me.DIM09resB.UseVisualStyleBackColor = False
        '
        'DIM09reqB
        '
        Me.DIM09reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM09reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM09reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM09reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM09reqB.Location = New System.Drawing.Point(858, 650)
        Me.DIM09reqB.Name = "DIM09reqB"
        Me.DIM09reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM09reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM09reqB.TabIndex = 277
        Me.DIM09reqB.Text = "9 調剤結果ID検索要求"
        Me.DIM09reqB.UseVisualStyleBackColor = False
        '
        'PIR13resB
        '
        Me.PIR13resB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR13resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR13resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR13resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR13resB.Location = New System.Drawing.Point(858, 627)
        Me.PIR13resB.Name = "PIR13resB"
        Me.PIR13resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR13resB.Size = New System.Drawing.Size(245, 19)
        Me.PIR13resB.TabIndex = 276
        Me.PIR13resB.Text = "13 処方箋ID検索結果"
        Me.PIR13resB.UseVisualStyleBackColor = False
        '
        'PIR13reqB
        '
        Me.PIR13reqB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR13reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR13reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR13reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR13reqB.Location = New System.Drawing.Point(858, 609)
        Me.PIR13reqB.Name = "PIR13reqB"
        Me.PIR13reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR13reqB.Size = New System.Drawing.Size(245, 19)
        Me.PIR13reqB.TabIndex = 275
        Me.PIR13reqB.Text = "13 処方箋ID検索要求"
        Me.PIR13reqB.UseVisualStyleBackColor = False
        '
        'DIM10resB
        '
        Me.DIM10resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM10resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM10resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM10resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM10resB.Location = New System.Drawing.Point(859, 711)
        Me.DIM10resB.Name = "DIM10resB"
        Me.DIM10resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM10resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM10resB.TabIndex = 274
        Me.DIM10resB.Text = "10保管調剤結果登録結果"
        Me.DIM10resB.UseVisualStyleBackColor = False
        '
        'DIM10reqB
        '
        Me.DIM10reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM10reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM10reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM10reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM10reqB.Location = New System.Drawing.Point(859, 692)
        Me.DIM10reqB.Name = "DIM10reqB"
        Me.DIM10reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM10reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM10reqB.TabIndex = 273
        Me.DIM10reqB.Text = "10保管調剤結果登録要求"
        Me.DIM10reqB.UseVisualStyleBackColor = False
        '
        'DIM12resB
        '
        Me.DIM12resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM12resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM12resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM12resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM12resB.Location = New System.Drawing.Point(858, 750)
        Me.DIM12resB.Name = "DIM12resB"
        Me.DIM12resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM12resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM12resB.TabIndex = 272
        Me.DIM12resB.Text = "12保管調剤結果取得(単件)結果"
        Me.DIM12resB.UseVisualStyleBackColor = False
        '
        'DIM12reqB
        '
        Me.DIM12reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM12reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM12reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM12reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM12reqB.Location = New System.Drawing.Point(858, 732)
        Me.DIM12reqB.Name = "DIM12reqB"
        Me.DIM12reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM12reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM12reqB.TabIndex = 271
        Me.DIM12reqB.Text = "12保管調剤結果取得(単件)要求"
        Me.DIM12reqB.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 319)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(26, 12)
        Me.Label12.TabIndex = 270
        Me.Label12.Text = "msg"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 139)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(23, 12)
        Me.Label11.TabIndex = 269
        Me.Label11.Text = "pub"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 12)
        Me.Label10.TabIndex = 268
        Me.Label10.Text = "sig"
        '
        'pubRT
        '
        Me.pubRT.Location = New System.Drawing.Point(27, 113)
        Me.pubRT.Name = "pubRT"
        Me.pubRT.Size = New System.Drawing.Size(799, 87)
        Me.pubRT.TabIndex = 266
        Me.pubRT.Text = ""
        '
        'msgRT
        '
        Me.msgRT.Location = New System.Drawing.Point(27, 234)
        Me.msgRT.Name = "msgRT"
        Me.msgRT.Size = New System.Drawing.Size(799, 200)
        Me.msgRT.TabIndex = 265
        Me.msgRT.Text = ""
        '
        'sigRT
        '
        Me.sigRT.Location = New System.Drawing.Point(27, 15)
        Me.sigRT.Name = "sigRT"
        Me.sigRT.Size = New System.Drawing.Size(799, 87)
        Me.sigRT.TabIndex = 264
        Me.sigRT.Text = ""
        '
        'DMP03resB
        '
        Me.DMP03resB.BackColor = System.Drawing.SystemColors.Control
        Me.DMP03resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DMP03resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DMP03resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DMP03resB.Location = New System.Drawing.Point(858, 493)
        Me.DMP03resB.Name = "DMP03resB"
        Me.DMP03resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DMP03resB.Size = New System.Drawing.Size(245, 19)
        Me.DMP03resB.TabIndex = 263
        Me.DMP03resB.Text = "3 重複投薬等チェック結果"
        Me.DMP03resB.UseVisualStyleBackColor = False
        '
        'DMP03reqB
        '
        Me.DMP03reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DMP03reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DMP03reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DMP03reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DMP03reqB.Location = New System.Drawing.Point(858, 475)
        Me.DMP03reqB.Name = "DMP03reqB"
        Me.DMP03reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DMP03reqB.Size = New System.Drawing.Size(245, 19)
        Me.DMP03reqB.TabIndex = 262
        Me.DMP03reqB.Text = "3 重複投薬等チェック要求(確定前調剤結果情報)"
        Me.DMP03reqB.UseVisualStyleBackColor = False
        '
        'DMP01resB
        '
        Me.DMP01resB.BackColor = System.Drawing.SystemColors.Control
        Me.DMP01resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DMP01resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DMP01resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DMP01resB.Location = New System.Drawing.Point(858, 452)
        Me.DMP01resB.Name = "DMP01resB"
        Me.DMP01resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DMP01resB.Size = New System.Drawing.Size(245, 19)
        Me.DMP01resB.TabIndex = 260
        Me.DMP01resB.Text = "1 重複投薬等チェック事前処理結果"
        Me.DMP01resB.UseVisualStyleBackColor = False
        '
        'DMP01reqB
        '
        Me.DMP01reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DMP01reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DMP01reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DMP01reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DMP01reqB.Location = New System.Drawing.Point(858, 434)
        Me.DMP01reqB.Name = "DMP01reqB"
        Me.DMP01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DMP01reqB.Size = New System.Drawing.Size(245, 19)
        Me.DMP01reqB.TabIndex = 259
        Me.DMP01reqB.Text = "1 重複投薬等チェック事前処理要求"
        Me.DMP01reqB.UseVisualStyleBackColor = False
        '
        'DIM08resB
        '
        Me.DIM08resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM08resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM08resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM08resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM08resB.Location = New System.Drawing.Point(859, 536)
        Me.DIM08resB.Name = "DIM08resB"
        Me.DIM08resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM08resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM08resB.TabIndex = 258
        Me.DIM08resB.Text = "8 調剤済み電子処方箋"
        Me.DIM08resB.UseVisualStyleBackColor = False
        '
        'DIM08reqB
        '
        Me.DIM08reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM08reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM08reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM08reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM08reqB.Location = New System.Drawing.Point(859, 517)
        Me.DIM08reqB.Name = "DIM08reqB"
        Me.DIM08reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM08reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM08reqB.TabIndex = 257
        Me.DIM08reqB.Text = "8 調剤済み電子処方箋要求 (調剤結果ID)"
        Me.DIM08reqB.UseVisualStyleBackColor = False
        '
        'DIM07resB
        '
        Me.DIM07resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM07resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM07resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM07resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM07resB.Location = New System.Drawing.Point(858, 407)
        Me.DIM07resB.Name = "DIM07resB"
        Me.DIM07resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM07resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM07resB.TabIndex = 256
        Me.DIM07resB.Text = "7 調剤済み電子処方箋リスト"
        Me.DIM07resB.UseVisualStyleBackColor = False
        '
        'DIM07reqB
        '
        Me.DIM07reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM07reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM07reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM07reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM07reqB.Location = New System.Drawing.Point(858, 390)
        Me.DIM07reqB.Name = "DIM07reqB"
        Me.DIM07reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM07reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM07reqB.TabIndex = 255
        Me.DIM07reqB.Text = "7 調剤済み電子処方箋リスト要求"
        Me.DIM07reqB.UseVisualStyleBackColor = False
        '
        'PIR11resB
        '
        Me.PIR11resB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR11resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR11resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR11resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR11resB.Location = New System.Drawing.Point(858, 575)
        Me.PIR11resB.Name = "PIR11resB"
        Me.PIR11resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR11resB.Size = New System.Drawing.Size(245, 19)
        Me.PIR11resB.TabIndex = 254
        Me.PIR11resB.Text = "11 処方箋回収UNDO結果"
        Me.PIR11resB.UseVisualStyleBackColor = False
        '
        'PIR11reqB
        '
        Me.PIR11reqB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR11reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR11reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR11reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR11reqB.Location = New System.Drawing.Point(858, 557)
        Me.PIR11reqB.Name = "PIR11reqB"
        Me.PIR11reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR11reqB.Size = New System.Drawing.Size(245, 19)
        Me.PIR11reqB.TabIndex = 253
        Me.PIR11reqB.Text = "11 処方箋回収UNDO要求"
        Me.PIR11reqB.UseVisualStyleBackColor = False
        '
        'DIM06resB
        '
        Me.DIM06resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM06resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM06resB.Enabled = False
        Me.DIM06resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM06resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM06resB.Location = New System.Drawing.Point(925, 367)
        Me.DIM06resB.Name = "DIM06resB"
        Me.DIM06resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM06resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM06resB.TabIndex = 252
        Me.DIM06resB.Text = "6 調剤結果 (処方箋単位)"
        Me.DIM06resB.UseVisualStyleBackColor = False
        '
        'DIM06reqB
        '
        Me.DIM06reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM06reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM06reqB.Enabled = False
        Me.DIM06reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM06reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM06reqB.Location = New System.Drawing.Point(925, 349)
        Me.DIM06reqB.Name = "DIM06reqB"
        Me.DIM06reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM06reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM06reqB.TabIndex = 251
        Me.DIM06reqB.Text = "6 調剤結果要求 (処方箋ID)"
        Me.DIM06reqB.UseVisualStyleBackColor = False
        '
        'DIM05resB
        '
        Me.DIM05resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM05resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM05resB.Enabled = False
        Me.DIM05resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM05resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM05resB.Location = New System.Drawing.Point(925, 325)
        Me.DIM05resB.Name = "DIM05resB"
        Me.DIM05resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM05resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM05resB.TabIndex = 250
        Me.DIM05resB.Text = "5 調剤結果"
        Me.DIM05resB.UseVisualStyleBackColor = False
        '
        'DIM05reqB
        '
        Me.DIM05reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM05reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM05reqB.Enabled = False
        Me.DIM05reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM05reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM05reqB.Location = New System.Drawing.Point(925, 307)
        Me.DIM05reqB.Name = "DIM05reqB"
        Me.DIM05reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM05reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM05reqB.TabIndex = 249
        Me.DIM05reqB.Text = "5 調剤結果要求 (調剤結果ID)"
        Me.DIM05reqB.UseVisualStyleBackColor = False
        '
        'DIM04resB
        '
        Me.DIM04resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM04resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM04resB.Enabled = False
        Me.DIM04resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM04resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM04resB.Location = New System.Drawing.Point(925, 282)
        Me.DIM04resB.Name = "DIM04resB"
        Me.DIM04resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM04resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM04resB.TabIndex = 248
        Me.DIM04resB.Text = "4 調剤結果リスト"
        Me.DIM04resB.UseVisualStyleBackColor = False
        '
        'DIM04reqB
        '
        Me.DIM04reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM04reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM04reqB.Enabled = False
        Me.DIM04reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM04reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM04reqB.Location = New System.Drawing.Point(925, 264)
        Me.DIM04reqB.Name = "DIM04reqB"
        Me.DIM04reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM04reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM04reqB.TabIndex = 247
        Me.DIM04reqB.Text = "4 調剤結果リスト要求"
        Me.DIM04reqB.UseVisualStyleBackColor = False
        '
        'DIM03resB
        '
        Me.DIM03resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM03resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM03resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM03resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM03resB.Location = New System.Drawing.Point(859, 239)
        Me.DIM03resB.Name = "DIM03resB"
        Me.DIM03resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM03resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM03resB.TabIndex = 246
        Me.DIM03resB.Text = "3 調剤結果変更結果"
        Me.DIM03resB.UseVisualStyleBackColor = False
        '
        'DIM03reqB
        '
        Me.DIM03reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM03reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM03reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM03reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM03reqB.Location = New System.Drawing.Point(859, 221)
        Me.DIM03reqB.Name = "DIM03reqB"
        Me.DIM03reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM03reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM03reqB.TabIndex = 245
        Me.DIM03reqB.Text = "3 調剤結果変更要求"
        Me.DIM03reqB.UseVisualStyleBackColor = False
        '
        'DIM02resB
        '
        Me.DIM02resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM02resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM02resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM02resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM02resB.Location = New System.Drawing.Point(858, 196)
        Me.DIM02resB.Name = "DIM02resB"
        Me.DIM02resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM02resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM02resB.TabIndex = 244
        Me.DIM02resB.Text = "2 調剤結果取消結果"
        Me.DIM02resB.UseVisualStyleBackColor = False
        '
        'DIM02reqB
        '
        Me.DIM02reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM02reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM02reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM02reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM02reqB.Location = New System.Drawing.Point(858, 178)
        Me.DIM02reqB.Name = "DIM02reqB"
        Me.DIM02reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM02reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM02reqB.TabIndex = 243
        Me.DIM02reqB.Text = "2 調剤結果取消要求"
        Me.DIM02reqB.UseVisualStyleBackColor = False
        '
        'DIM01resB
        '
        Me.DIM01resB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM01resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM01resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM01resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM01resB.Location = New System.Drawing.Point(858, 154)
        Me.DIM01resB.Name = "DIM01resB"
        Me.DIM01resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM01resB.Size = New System.Drawing.Size(245, 19)
        Me.DIM01resB.TabIndex = 242
        Me.DIM01resB.Text = "1 調剤結果登録結果"
        Me.DIM01resB.UseVisualStyleBackColor = False
        '
        'DIM01reqB
        '
        Me.DIM01reqB.BackColor = System.Drawing.SystemColors.Control
        Me.DIM01reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DIM01reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DIM01reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DIM01reqB.Location = New System.Drawing.Point(858, 136)
        Me.DIM01reqB.Name = "DIM01reqB"
        Me.DIM01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DIM01reqB.Size = New System.Drawing.Size(245, 19)
        Me.DIM01reqB.TabIndex = 241
        Me.DIM01reqB.Text = "1 調剤結果登録要求"
        Me.DIM01reqB.UseVisualStyleBackColor = False
        '
        'PIR10resB
        '
        Me.PIR10resB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR10resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR10resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR10resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR10resB.Location = New System.Drawing.Point(858, 111)
        Me.PIR10resB.Name = "PIR10resB"
        Me.PIR10resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR10resB.Size = New System.Drawing.Size(245, 19)
        Me.PIR10resB.TabIndex = 240
        Me.PIR10resB.Text = "10 処方箋回収結果"
        Me.PIR10resB.UseVisualStyleBackColor = False
        '
        'PIR10reqB
        '
        Me.PIR10reqB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR10reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR10reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR10reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR10reqB.Location = New System.Drawing.Point(858, 93)
        Me.PIR10reqB.Name = "PIR10reqB"
        Me.PIR10reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR10reqB.Size = New System.Drawing.Size(245, 19)
        Me.PIR10reqB.TabIndex = 239
        Me.PIR10reqB.Text = "10 処方箋回収要求"
        Me.PIR10reqB.UseVisualStyleBackColor = False
        '
        'PIR09resB
        '
        Me.PIR09resB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR09resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR09resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR09resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR09resB.Location = New System.Drawing.Point(858, 68)
        Me.PIR09resB.Name = "PIR09resB"
        Me.PIR09resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR09resB.Size = New System.Drawing.Size(245, 19)
        Me.PIR09resB.TabIndex = 238
        Me.PIR09resB.Text = "9 処方箋受付取消結果"
        Me.PIR09resB.UseVisualStyleBackColor = False
        '
        'PIR09reqB
        '
        Me.PIR09reqB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR09reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR09reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR09reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR09reqB.Location = New System.Drawing.Point(858, 50)
        Me.PIR09reqB.Name = "PIR09reqB"
        Me.PIR09reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR09reqB.Size = New System.Drawing.Size(245, 19)
        Me.PIR09reqB.TabIndex = 237
        Me.PIR09reqB.Text = "9 処方箋受付取消要求"
        Me.PIR09reqB.UseVisualStyleBackColor = False
        '
        'PIR07resB
        '
        Me.PIR07resB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR07resB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR07resB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR07resB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR07resB.Location = New System.Drawing.Point(858, 27)
        Me.PIR07resB.Name = "PIR07resB"
        Me.PIR07resB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR07resB.Size = New System.Drawing.Size(245, 19)
        Me.PIR07resB.TabIndex = 236
        Me.PIR07resB.Text = "7 処方箋受付結果"
        Me.PIR07resB.UseVisualStyleBackColor = False
        '
        'PIR07reqB
        '
        Me.PIR07reqB.BackColor = System.Drawing.SystemColors.Control
        Me.PIR07reqB.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIR07reqB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PIR07reqB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIR07reqB.Location = New System.Drawing.Point(858, 9)
        Me.PIR07reqB.Name = "PIR07reqB"
        Me.PIR07reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIR07reqB.Size = New System.Drawing.Size(245, 19)
        Me.PIR07reqB.TabIndex = 235
        Me.PIR07reqB.Text = "7 処方箋受付要求"
        Me.PIR07reqB.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(1158, 341)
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
        Me.Label8.Location = New System.Drawing.Point(1142, 385)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 61)
        Me.Label8.TabIndex = 233
        Me.Label8.Text = "～"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'oqsBackDTP
        '
        Me.oqsBackDTP.CalendarFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsBackDTP.Checked = False
        Me.oqsBackDTP.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsBackDTP.Location = New System.Drawing.Point(1156, 385)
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
        Me.oqsFrontDTP.Location = New System.Drawing.Point(1156, 360)
        Me.oqsFrontDTP.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.oqsFrontDTP.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.oqsFrontDTP.Name = "oqsFrontDTP"
        Me.oqsFrontDTP.Size = New System.Drawing.Size(154, 22)
        Me.oqsFrontDTP.TabIndex = 231
        '
        'QualificationPA
        '
        Me.QualificationPA.BackColor = System.Drawing.SystemColors.Control
        Me.QualificationPA.Controls.Add(Me.qualClearB)
        Me.QualificationPA.Controls.Add(Me.muimm02resB)
        Me.QualificationPA.Controls.Add(Me.muimm02reqB)
        Me.QualificationPA.Controls.Add(Me.qualLI)
        Me.QualificationPA.Location = New System.Drawing.Point(1160, 517)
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
        Me.yzk01reqB.Location = New System.Drawing.Point(1158, 408)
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
        Me.yzk01resB.Location = New System.Drawing.Point(1158, 429)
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
        Me.tkk01reqB.Location = New System.Drawing.Point(1158, 457)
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
        Me.tkk01resB.Location = New System.Drawing.Point(1158, 479)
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
        Me.siimm01resB.Location = New System.Drawing.Point(1156, 302)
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
        Me.siimm01reqB.Location = New System.Drawing.Point(1156, 282)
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
        Me.siquc01resB.Location = New System.Drawing.Point(1156, 258)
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
        Me.siquc01reqB.Location = New System.Drawing.Point(1156, 238)
        Me.siquc01reqB.Name = "siquc01reqB"
        Me.siquc01reqB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.siquc01reqB.Size = New System.Drawing.Size(145, 19)
        Me.siquc01reqB.TabIndex = 219
        Me.siquc01reqB.Text = "資格確認要求"
        Me.siquc01reqB.UseVisualStyleBackColor = False
        '
        'cust_eps_nameCO0
        '
        Me.cust_eps_nameCO0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cust_eps_nameCO0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cust_eps_nameCO0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cust_eps_nameCO0.Font = New System.Drawing.Font("ＭＳ 明朝", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cust_eps_nameCO0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cust_eps_nameCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.cust_eps_nameCO0.Location = New System.Drawing.Point(1147, 38)
        Me.cust_eps_nameCO0.Name = "cust_eps_nameCO0"
        Me.cust_eps_nameCO0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cust_eps_nameCO0.Size = New System.Drawing.Size(145, 194)
        Me.cust_eps_nameCO0.TabIndex = 218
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
        'cust_eps_nameCO1
        '
        Me.cust_eps_nameCO1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cust_eps_nameCO1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cust_eps_nameCO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cust_eps_nameCO1.Font = New System.Drawing.Font("ＭＳ 明朝", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cust_eps_nameCO1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cust_eps_nameCO1.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.cust_eps_nameCO1.Location = New System.Drawing.Point(1148, 38)
        Me.cust_eps_nameCO1.Name = "cust_eps_nameCO1"
        Me.cust_eps_nameCO1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cust_eps_nameCO1.Size = New System.Drawing.Size(145, 194)
        Me.cust_eps_nameCO1.TabIndex = 230
        '
        'gridPA
        '
        Me.gridPA.Controls.Add(Me.eps2DGV)
        Me.gridPA.Controls.Add(Me.epsDGV)
        Me.gridPA.Location = New System.Drawing.Point(4, 5)
        Me.gridPA.Name = "gridPA"
        Me.gridPA.Size = New System.Drawing.Size(849, 775)
        Me.gridPA.TabIndex = 213
        '
        'eps2DGV
        '
        Me.eps2DGV.BackgroundColor = System.Drawing.Color.White
        Me.eps2DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.eps2DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.eps2DGV.Location = New System.Drawing.Point(492, 10)
        Me.eps2DGV.Name = "eps2DGV"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.eps2DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.eps2DGV.RowTemplate.Height = 21
        Me.eps2DGV.Size = New System.Drawing.Size(343, 753)
        Me.eps2DGV.TabIndex = 75
        '
        'epsDGV
        '
        Me.epsDGV.BackgroundColor = System.Drawing.Color.White
        Me.epsDGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.epsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.epsDGV.Location = New System.Drawing.Point(10, 10)
        Me.epsDGV.Name = "epsDGV"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.epsDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.epsDGV.RowTemplate.Height = 21
        Me.epsDGV.Size = New System.Drawing.Size(476, 753)
        Me.epsDGV.TabIndex = 74
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.Enabled = False
        Me.Button1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(196, 504)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(245, 19)
        Me.Button1.TabIndex = 279
        Me.Button1.Text = "署名を検証する"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'epsF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1300, 806)
        Me.Controls.Add(Me.gridPA)
        Me.Controls.Add(Me.oqsPA)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "epsF"
        Me.Text = "epsF"
        Me.oqsPA.ResumeLayout(False)
        Me.oqsPA.PerformLayout()
        Me.QualificationPA.ResumeLayout(False)
        Me.gridPA.ResumeLayout(False)
        CType(Me.eps2DGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
