<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class oqsCustF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(oqsCustF))
        Me.titleL0 = New System.Windows.Forms.Label
        Me.dbT0 = New System.Windows.Forms.TextBox
        Me.oqsT0 = New System.Windows.Forms.TextBox
        Me.oqsUpdateAllB = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.outLI = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.inLI = New System.Windows.Forms.ListBox
        Me.kaoLI = New System.Windows.Forms.ListBox
        Me.inReadB = New System.Windows.Forms.Button
        Me.inDelateB = New System.Windows.Forms.Button
        Me.outDelateB = New System.Windows.Forms.Button
        Me.kaoDelateB = New System.Windows.Forms.Button
        Me.kaoReadB = New System.Windows.Forms.Button
        Me.oqsAddB = New System.Windows.Forms.Button
        Me.oqsReadB = New System.Windows.Forms.Button
        Me.oqsUpdateInsLimB = New System.Windows.Forms.Button
        Me.oqsUpdateLimB = New System.Windows.Forms.Button
        Me.oqsUpdateInsB = New System.Windows.Forms.Button
        Me.oqsEndB = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'titleL0
        '
        Me.titleL0.BackColor = System.Drawing.Color.Transparent
        Me.titleL0.Cursor = System.Windows.Forms.Cursors.Default
        Me.titleL0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.titleL0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.titleL0.Location = New System.Drawing.Point(5, 56)
        Me.titleL0.Name = "titleL0"
        Me.titleL0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.titleL0.Size = New System.Drawing.Size(177, 14)
        Me.titleL0.TabIndex = 235
        Me.titleL0.Text = "処理結果状況"
        Me.titleL0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT0
        '
        Me.dbT0.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dbT0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.dbT0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dbT0.ForeColor = System.Drawing.Color.Black
        Me.dbT0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.dbT0.Location = New System.Drawing.Point(188, 52)
        Me.dbT0.MaxLength = 0
        Me.dbT0.Multiline = True
        Me.dbT0.Name = "dbT0"
        Me.dbT0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dbT0.Size = New System.Drawing.Size(203, 19)
        Me.dbT0.TabIndex = 254
        '
        'oqsT0
        '
        Me.oqsT0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.oqsT0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.oqsT0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsT0.ForeColor = System.Drawing.Color.Black
        Me.oqsT0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.oqsT0.Location = New System.Drawing.Point(397, 52)
        Me.oqsT0.MaxLength = 0
        Me.oqsT0.Multiline = True
        Me.oqsT0.Name = "oqsT0"
        Me.oqsT0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqsT0.Size = New System.Drawing.Size(203, 19)
        Me.oqsT0.TabIndex = 255
        '
        'oqsUpdateAllB
        '
        Me.oqsUpdateAllB.BackColor = System.Drawing.SystemColors.Control
        Me.oqsUpdateAllB.Cursor = System.Windows.Forms.Cursors.Default
        Me.oqsUpdateAllB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsUpdateAllB.ForeColor = System.Drawing.Color.Blue
        Me.oqsUpdateAllB.Location = New System.Drawing.Point(188, 0)
        Me.oqsUpdateAllB.Name = "oqsUpdateAllB"
        Me.oqsUpdateAllB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqsUpdateAllB.Size = New System.Drawing.Size(107, 23)
        Me.oqsUpdateAllB.TabIndex = 256
        Me.oqsUpdateAllB.Text = "全データ更新"
        Me.oqsUpdateAllB.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(236, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(96, 15)
        Me.Label1.TabIndex = 257
        Me.Label1.Text = "患者データ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(430, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(109, 16)
        Me.Label2.TabIndex = 258
        Me.Label2.Text = "資格確認データ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'outLI
        '
        Me.outLI.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.outLI.FormattingEnabled = True
        Me.outLI.ItemHeight = 12
        Me.outLI.Location = New System.Drawing.Point(606, 52)
        Me.outLI.Name = "outLI"
        Me.outLI.Size = New System.Drawing.Size(385, 136)
        Me.outLI.TabIndex = 259
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Maroon
        Me.Label3.Location = New System.Drawing.Point(608, 390)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(96, 15)
        Me.Label3.TabIndex = 260
        Me.Label3.Text = "顔認証読込先"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Maroon
        Me.Label4.Location = New System.Drawing.Point(608, 212)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 261
        Me.Label4.Text = "連携読込先"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Location = New System.Drawing.Point(607, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(96, 15)
        Me.Label5.TabIndex = 262
        Me.Label5.Text = "連携出力先"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'inLI
        '
        Me.inLI.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.inLI.FormattingEnabled = True
        Me.inLI.ItemHeight = 12
        Me.inLI.Location = New System.Drawing.Point(606, 229)
        Me.inLI.Name = "inLI"
        Me.inLI.Size = New System.Drawing.Size(385, 136)
        Me.inLI.TabIndex = 263
        '
        'kaoLI
        '
        Me.kaoLI.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.kaoLI.FormattingEnabled = True
        Me.kaoLI.ItemHeight = 12
        Me.kaoLI.Location = New System.Drawing.Point(606, 406)
        Me.kaoLI.Name = "kaoLI"
        Me.kaoLI.Size = New System.Drawing.Size(385, 136)
        Me.kaoLI.TabIndex = 264
        '
        'inReadB
        '
        Me.inReadB.BackColor = System.Drawing.SystemColors.Control
        Me.inReadB.Cursor = System.Windows.Forms.Cursors.Default
        Me.inReadB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.inReadB.ForeColor = System.Drawing.Color.Blue
        Me.inReadB.Location = New System.Drawing.Point(699, 208)
        Me.inReadB.Name = "inReadB"
        Me.inReadB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.inReadB.Size = New System.Drawing.Size(51, 20)
        Me.inReadB.TabIndex = 265
        Me.inReadB.Text = "読込"
        Me.inReadB.UseVisualStyleBackColor = False
        '
        'inDelateB
        '
        Me.inDelateB.BackColor = System.Drawing.SystemColors.Control
        Me.inDelateB.Cursor = System.Windows.Forms.Cursors.Default
        Me.inDelateB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.inDelateB.ForeColor = System.Drawing.Color.Red
        Me.inDelateB.Location = New System.Drawing.Point(747, 208)
        Me.inDelateB.Name = "inDelateB"
        Me.inDelateB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.inDelateB.Size = New System.Drawing.Size(51, 20)
        Me.inDelateB.TabIndex = 266
        Me.inDelateB.Text = "削除"
        Me.inDelateB.UseVisualStyleBackColor = False
        '
        'outDelateB
        '
        Me.outDelateB.BackColor = System.Drawing.SystemColors.Control
        Me.outDelateB.Cursor = System.Windows.Forms.Cursors.Default
        Me.outDelateB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.outDelateB.ForeColor = System.Drawing.Color.Red
        Me.outDelateB.Location = New System.Drawing.Point(747, 33)
        Me.outDelateB.Name = "outDelateB"
        Me.outDelateB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.outDelateB.Size = New System.Drawing.Size(51, 20)
        Me.outDelateB.TabIndex = 267
        Me.outDelateB.Text = "削除"
        Me.outDelateB.UseVisualStyleBackColor = False
        '
        'kaoDelateB
        '
        Me.kaoDelateB.BackColor = System.Drawing.SystemColors.Control
        Me.kaoDelateB.Cursor = System.Windows.Forms.Cursors.Default
        Me.kaoDelateB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.kaoDelateB.ForeColor = System.Drawing.Color.Red
        Me.kaoDelateB.Location = New System.Drawing.Point(747, 387)
        Me.kaoDelateB.Name = "kaoDelateB"
        Me.kaoDelateB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.kaoDelateB.Size = New System.Drawing.Size(51, 20)
        Me.kaoDelateB.TabIndex = 269
        Me.kaoDelateB.Text = "削除"
        Me.kaoDelateB.UseVisualStyleBackColor = False
        '
        'kaoReadB
        '
        Me.kaoReadB.BackColor = System.Drawing.SystemColors.Control
        Me.kaoReadB.Cursor = System.Windows.Forms.Cursors.Default
        Me.kaoReadB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.kaoReadB.ForeColor = System.Drawing.Color.Blue
        Me.kaoReadB.Location = New System.Drawing.Point(699, 387)
        Me.kaoReadB.Name = "kaoReadB"
        Me.kaoReadB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.kaoReadB.Size = New System.Drawing.Size(51, 20)
        Me.kaoReadB.TabIndex = 268
        Me.kaoReadB.Text = "読込"
        Me.kaoReadB.UseVisualStyleBackColor = False
        '
        'oqsAddB
        '
        Me.oqsAddB.BackColor = System.Drawing.SystemColors.Control
        Me.oqsAddB.Cursor = System.Windows.Forms.Cursors.Default
        Me.oqsAddB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsAddB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.oqsAddB.Location = New System.Drawing.Point(71, 0)
        Me.oqsAddB.Name = "oqsAddB"
        Me.oqsAddB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqsAddB.Size = New System.Drawing.Size(87, 23)
        Me.oqsAddB.TabIndex = 270
        Me.oqsAddB.Text = "データ追加"
        Me.oqsAddB.UseVisualStyleBackColor = False
        '
        'oqsReadB
        '
        Me.oqsReadB.BackColor = System.Drawing.SystemColors.Control
        Me.oqsReadB.Cursor = System.Windows.Forms.Cursors.Default
        Me.oqsReadB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsReadB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.oqsReadB.Location = New System.Drawing.Point(805, 0)
        Me.oqsReadB.Name = "oqsReadB"
        Me.oqsReadB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqsReadB.Size = New System.Drawing.Size(86, 33)
        Me.oqsReadB.TabIndex = 271
        Me.oqsReadB.Text = "読込"
        Me.oqsReadB.UseVisualStyleBackColor = False
        '
        'oqsUpdateInsLimB
        '
        Me.oqsUpdateInsLimB.BackColor = System.Drawing.SystemColors.Control
        Me.oqsUpdateInsLimB.Cursor = System.Windows.Forms.Cursors.Default
        Me.oqsUpdateInsLimB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsUpdateInsLimB.ForeColor = System.Drawing.Color.Blue
        Me.oqsUpdateInsLimB.Location = New System.Drawing.Point(294, 0)
        Me.oqsUpdateInsLimB.Name = "oqsUpdateInsLimB"
        Me.oqsUpdateInsLimB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqsUpdateInsLimB.Size = New System.Drawing.Size(139, 23)
        Me.oqsUpdateInsLimB.TabIndex = 272
        Me.oqsUpdateInsLimB.Text = "保険・限度額更新"
        Me.oqsUpdateInsLimB.UseVisualStyleBackColor = False
        '
        'oqsUpdateLimB
        '
        Me.oqsUpdateLimB.BackColor = System.Drawing.SystemColors.Control
        Me.oqsUpdateLimB.Cursor = System.Windows.Forms.Cursors.Default
        Me.oqsUpdateLimB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsUpdateLimB.ForeColor = System.Drawing.Color.Blue
        Me.oqsUpdateLimB.Location = New System.Drawing.Point(534, 0)
        Me.oqsUpdateLimB.Name = "oqsUpdateLimB"
        Me.oqsUpdateLimB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqsUpdateLimB.Size = New System.Drawing.Size(101, 23)
        Me.oqsUpdateLimB.TabIndex = 273
        Me.oqsUpdateLimB.Text = "限度額更新"
        Me.oqsUpdateLimB.UseVisualStyleBackColor = False
        '
        'oqsUpdateInsB
        '
        Me.oqsUpdateInsB.BackColor = System.Drawing.SystemColors.Control
        Me.oqsUpdateInsB.Cursor = System.Windows.Forms.Cursors.Default
        Me.oqsUpdateInsB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsUpdateInsB.ForeColor = System.Drawing.Color.Blue
        Me.oqsUpdateInsB.Location = New System.Drawing.Point(433, 0)
        Me.oqsUpdateInsB.Name = "oqsUpdateInsB"
        Me.oqsUpdateInsB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqsUpdateInsB.Size = New System.Drawing.Size(101, 23)
        Me.oqsUpdateInsB.TabIndex = 274
        Me.oqsUpdateInsB.Text = "保険更新"
        Me.oqsUpdateInsB.UseVisualStyleBackColor = False
        '
        'oqsEndB
        '
        Me.oqsEndB.BackColor = System.Drawing.SystemColors.Control
        Me.oqsEndB.Cursor = System.Windows.Forms.Cursors.Default
        Me.oqsEndB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.oqsEndB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.oqsEndB.Location = New System.Drawing.Point(908, 0)
        Me.oqsEndB.Name = "oqsEndB"
        Me.oqsEndB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oqsEndB.Size = New System.Drawing.Size(87, 33)
        Me.oqsEndB.TabIndex = 276
        Me.oqsEndB.Text = "終了"
        Me.oqsEndB.UseVisualStyleBackColor = False
        '
        'oqsCustF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(996, 641)
        Me.Controls.Add(Me.oqsEndB)
        Me.Controls.Add(Me.oqsUpdateInsB)
        Me.Controls.Add(Me.oqsUpdateLimB)
        Me.Controls.Add(Me.oqsUpdateInsLimB)
        Me.Controls.Add(Me.oqsReadB)
        Me.Controls.Add(Me.oqsAddB)
        Me.Controls.Add(Me.kaoDelateB)
        Me.Controls.Add(Me.kaoReadB)
        Me.Controls.Add(Me.outDelateB)
        Me.Controls.Add(Me.inDelateB)
        Me.Controls.Add(Me.inReadB)
        Me.Controls.Add(Me.kaoLI)
        Me.Controls.Add(Me.inLI)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.outLI)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.oqsUpdateAllB)
        Me.Controls.Add(Me.oqsT0)
        Me.Controls.Add(Me.dbT0)
        Me.Controls.Add(Me.titleL0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "oqsCustF"
        Me.Text = "資格確認"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents titleL0 As System.Windows.Forms.Label
    Public WithEvents dbT0 As System.Windows.Forms.TextBox
    Public WithEvents oqsT0 As System.Windows.Forms.TextBox
    Public WithEvents oqsUpdateAllB As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents outLI As System.Windows.Forms.ListBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents inLI As System.Windows.Forms.ListBox
    Friend WithEvents kaoLI As System.Windows.Forms.ListBox
    Public WithEvents inReadB As System.Windows.Forms.Button
    Public WithEvents inDelateB As System.Windows.Forms.Button
    Public WithEvents outDelateB As System.Windows.Forms.Button
    Public WithEvents kaoDelateB As System.Windows.Forms.Button
    Public WithEvents kaoReadB As System.Windows.Forms.Button
    Public WithEvents oqsAddB As System.Windows.Forms.Button
    Public WithEvents oqsReadB As System.Windows.Forms.Button
    Public WithEvents oqsUpdateInsLimB As System.Windows.Forms.Button
    Public WithEvents oqsUpdateLimB As System.Windows.Forms.Button
    Public WithEvents oqsUpdateInsB As System.Windows.Forms.Button
    Public WithEvents oqsEndB As System.Windows.Forms.Button
End Class
