<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class PassWordF
	Inherits System.Windows.Forms.Form
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PassWordF))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.okB = New System.Windows.Forms.Button()
        Me.cancelB = New System.Windows.Forms.Button()
        Me.tatoPA = New System.Windows.Forms.Panel()
        Me.tato_passT = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label0 = New System.Windows.Forms.Label()
        Me.tyouPA = New System.Windows.Forms.Panel()
        Me.tyou_passT = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tyou_writeCO = New System.Windows.Forms.ComboBox()
        Me.tatoPA.SuspendLayout()
        Me.tyouPA.SuspendLayout()
        Me.SuspendLayout()
        '
        'okB
        '
        Me.okB.BackColor = System.Drawing.SystemColors.Control
        Me.okB.Cursor = System.Windows.Forms.Cursors.Default
        Me.okB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.okB.Location = New System.Drawing.Point(106, 82)
        Me.okB.Name = "okB"
        Me.okB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.okB.Size = New System.Drawing.Size(70, 24)
        Me.okB.TabIndex = 1
        Me.okB.Text = "OK"
        Me.okB.UseVisualStyleBackColor = False
        '
        'cancelB
        '
        Me.cancelB.BackColor = System.Drawing.SystemColors.Control
        Me.cancelB.Cursor = System.Windows.Forms.Cursors.Default
        Me.cancelB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cancelB.Location = New System.Drawing.Point(178, 82)
        Me.cancelB.Name = "cancelB"
        Me.cancelB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cancelB.Size = New System.Drawing.Size(70, 24)
        Me.cancelB.TabIndex = 4
        Me.cancelB.Text = "キャンセル"
        Me.cancelB.UseVisualStyleBackColor = False
        '
        'tatoPA
        '
        Me.tatoPA.Controls.Add(Me.tato_passT)
        Me.tatoPA.Controls.Add(Me.Label1)
        Me.tatoPA.Controls.Add(Me.Label0)
        Me.tatoPA.Location = New System.Drawing.Point(0, 0)
        Me.tatoPA.Name = "tatoPA"
        Me.tatoPA.Size = New System.Drawing.Size(248, 80)
        Me.tatoPA.TabIndex = 5
        '
        'tato_passT
        '
        Me.tato_passT.AcceptsReturn = True
        Me.tato_passT.BackColor = System.Drawing.SystemColors.Window
        Me.tato_passT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tato_passT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tato_passT.Location = New System.Drawing.Point(6, 56)
        Me.tato_passT.MaxLength = 0
        Me.tato_passT.Name = "tato_passT"
        Me.tato_passT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tato_passT.Size = New System.Drawing.Size(131, 19)
        Me.tato_passT.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(234, 28)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "デモ版として進める場合はそのまま「ＯＫ」ボタンをクリックして下さい"
        '
        'Label0
        '
        Me.Label0.BackColor = System.Drawing.Color.Transparent
        Me.Label0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label0.Location = New System.Drawing.Point(6, 40)
        Me.Label0.Name = "Label0"
        Me.Label0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label0.Size = New System.Drawing.Size(195, 15)
        Me.Label0.TabIndex = 5
        Me.Label0.Text = "パスワードは半角・大文字です"
        '
        'tyouPA
        '
        Me.tyouPA.Controls.Add(Me.tyou_passT)
        Me.tyouPA.Controls.Add(Me.Label3)
        Me.tyouPA.Controls.Add(Me.Label2)
        Me.tyouPA.Controls.Add(Me.tyou_writeCO)
        Me.tyouPA.Location = New System.Drawing.Point(0, 0)
        Me.tyouPA.Name = "tyouPA"
        Me.tyouPA.Size = New System.Drawing.Size(248, 80)
        Me.tyouPA.TabIndex = 6
        '
        'tyou_passT
        '
        Me.tyou_passT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tyou_passT.Location = New System.Drawing.Point(6, 52)
        Me.tyou_passT.Name = "tyou_passT"
        Me.tyou_passT.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tyou_passT.Size = New System.Drawing.Size(228, 20)
        Me.tyou_passT.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "パスワード"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "記録者"
        '
        'tyou_writeCO
        '
        Me.tyou_writeCO.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tyou_writeCO.FormattingEnabled = True
        Me.tyou_writeCO.Location = New System.Drawing.Point(70, 6)
        Me.tyou_writeCO.Name = "tyou_writeCO"
        Me.tyou_writeCO.Size = New System.Drawing.Size(162, 23)
        Me.tyou_writeCO.TabIndex = 0
        '
        'PassWordF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(248, 106)
        Me.Controls.Add(Me.cancelB)
        Me.Controls.Add(Me.okB)
        Me.Controls.Add(Me.tyouPA)
        Me.Controls.Add(Me.tatoPA)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(692, 207)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PassWordF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "パスワード"
        Me.tatoPA.ResumeLayout(False)
        Me.tatoPA.PerformLayout()
        Me.tyouPA.ResumeLayout(False)
        Me.tyouPA.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents okB As System.Windows.Forms.Button
	Public WithEvents cancelB As System.Windows.Forms.Button
    Friend WithEvents tatoPA As System.Windows.Forms.Panel
    Public WithEvents tato_passT As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents tyouPA As System.Windows.Forms.Panel
    Friend WithEvents tyou_writeCO As System.Windows.Forms.ComboBox
    Friend WithEvents tyou_passT As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
