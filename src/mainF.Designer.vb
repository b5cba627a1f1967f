<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mainF
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents menuMS As System.Windows.Forms.MenuStrip
    Friend WithEvents jobM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbPrepareM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbYouhouM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbDrugM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbSougoM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbCopyM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbRekiM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbYouhouCopyM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents oqsJobM, oqsM, oqsCustM, oqsCustDataM, oqsKaoM, oqsResM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nsipsIniM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nsipsM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents qrM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents loginM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents endM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents drugImportM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents drugUpdateM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents labelM, yakutaiM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents epsM, QRcodeM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents guideSS As System.Windows.Forms.StatusStrip
    Friend WithEvents guideL As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sougoM, sougoRekiM, sougoDrugM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cons_custCO0, cons_drugCO0, cons_drugCO2, cons_drugCO3 As System.Windows.Forms.ComboBox
    Friend WithEvents custL As System.Windows.Forms.Label
    Friend WithEvents kaoFitLI As System.Windows.Forms.ListBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.menuMS = New System.Windows.Forms.MenuStrip
        Me.jobM = New System.Windows.Forms.ToolStripMenuItem
        Me.dbM = New System.Windows.Forms.ToolStripMenuItem
        Me.dbPrepareM = New System.Windows.Forms.ToolStripMenuItem
        Me.dbYouhouM = New System.Windows.Forms.ToolStripMenuItem
        Me.dbDrugM = New System.Windows.Forms.ToolStripMenuItem
        Me.dbSougoM = New System.Windows.Forms.ToolStripMenuItem
        Me.dbCopyM = New System.Windows.Forms.ToolStripMenuItem
        Me.dbRekiM = New System.Windows.Forms.ToolStripMenuItem
        Me.dbYouhouCopyM = New System.Windows.Forms.ToolStripMenuItem
        Me.oqsJobM = New System.Windows.Forms.ToolStripMenuItem
        Me.oqsM = New System.Windows.Forms.ToolStripMenuItem
        Me.oqsCustM = New System.Windows.Forms.ToolStripMenuItem
        Me.oqsCustDataM = New System.Windows.Forms.ToolStripMenuItem
        Me.oqsKaoM = New System.Windows.Forms.ToolStripMenuItem
        Me.oqsResM = New System.Windows.Forms.ToolStripMenuItem
        Me.nsipsIniM = New System.Windows.Forms.ToolStripMenuItem
        Me.nsipsM = New System.Windows.Forms.ToolStripMenuItem
        Me.qrM = New System.Windows.Forms.ToolStripMenuItem
        Me.loginM = New System.Windows.Forms.ToolStripMenuItem
        Me.endM = New System.Windows.Forms.ToolStripMenuItem
        Me.drugImportM = New System.Windows.Forms.ToolStripMenuItem
        Me.drugUpdateM = New System.Windows.Forms.ToolStripMenuItem
        Me.epsM = New System.Windows.Forms.ToolStripMenuItem
        Me.QRcodeM = New System.Windows.Forms.ToolStripMenuItem
        Me.labelM = New System.Windows.Forms.ToolStripMenuItem
        Me.yakutaiM = New System.Windows.Forms.ToolStripMenuItem
        Me.guideSS = New System.Windows.Forms.StatusStrip
        Me.guideL = New System.Windows.Forms.ToolStripStatusLabel
        Me.sougoM = New System.Windows.Forms.ToolStripMenuItem
        Me.sougoRekiM = New System.Windows.Forms.ToolStripMenuItem
        Me.sougoDrugM = New System.Windows.Forms.ToolStripMenuItem
        Me.cons_custCO0 = New System.Windows.Forms.ComboBox
        Me.cons_drugCO0 = New System.Windows.Forms.ComboBox
        Me.cons_drugCO2 = New System.Windows.Forms.ComboBox
        Me.cons_drugCO3 = New System.Windows.Forms.ComboBox
        Me.custL = New System.Windows.Forms.Label
        Me.kaoFitLI = New System.Windows.Forms.ListBox
        Me.menuMS.SuspendLayout()
        Me.guideSS.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuMS
        '
        Me.menuMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.jobM, Me.dbM})
        Me.menuMS.Name = "menuMS"
        '
        'jobM
        '
        Me.jobM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sougoM, Me.sougoRekiM, Me.sougoDrugM, Me.qrM, Me.loginM, Me.drugImportM, Me.drugUpdateM, Me.labelM, Me.yakutaiM, Me.nsipsIniM, Me.nsipsM, Me.oqsJobM, Me.epsM, Me.QRcodeM, Me.endM})
        Me.jobM.Name = "jobM"
        Me.jobM.Text = "業務"
        '
        'nsipsIniM, nsipsM (its items are made at load)
        '
        Me.nsipsIniM.Name = "nsipsIniM"
        Me.nsipsIniM.Text = "NSIPS・資格確認設定"
        Me.nsipsM.Name = "nsipsM"
        Me.nsipsM.Text = "NSIPS送信"
        '
        'sougoM, sougoRekiM, sougoDrugM
        '
        Me.sougoM.Name = "sougoM"
        Me.sougoM.Text = "相互作用の確認"
        Me.sougoRekiM.Name = "sougoRekiM"
        Me.sougoRekiM.Text = "相互作用の確認（過去1年の調剤を含む）"
        Me.sougoDrugM.Name = "sougoDrugM"
        Me.sougoDrugM.Text = "医薬品の相互作用"
        '
        'drugImportM
        '
        Me.drugImportM.Name = "drugImportM"
        Me.drugImportM.Text = "新薬価品インポート"
        '
        'drugUpdateM
        '
        Me.drugUpdateM.Name = "drugUpdateM"
        Me.drugUpdateM.Text = "医薬品データベース更新"
        '
        'qrM
        '
        Me.qrM.Name = "qrM"
        Me.qrM.Text = "処方箋QRコード"
        '
        'loginM
        '
        Me.loginM.Name = "loginM"
        Me.loginM.Text = "記録者ログイン"
        '
        'oqsJobM
        '
        Me.oqsJobM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.oqsM, Me.oqsCustM, Me.oqsCustDataM, Me.oqsKaoM, Me.oqsResM})
        Me.oqsJobM.Name = "oqsJobM"
        Me.oqsJobM.Text = "オンライン資格確認"
        Me.oqsM.Name = "oqsM"
        Me.oqsM.Text = "資格確認・照会番号・一括照会・薬剤情報・特定健診"
        Me.oqsCustM.Name = "oqsCustM"
        Me.oqsCustM.Text = "現在の患者の資格確認（更新）"
        Me.oqsCustDataM.Name = "oqsCustDataM"
        Me.oqsCustDataM.Text = "現在の患者の資格確認（患者データへ）"
        Me.oqsKaoM.Name = "oqsKaoM"
        Me.oqsKaoM.Text = "顔認証の結果を取り込む"
        Me.oqsResM.Name = "oqsResM"
        Me.oqsResM.Text = "資格確認の結果を取り込む"
        '
        'epsM, QRcodeM
        '
        Me.epsM.Name = "epsM"
        Me.epsM.Text = "電子処方箋"
        Me.QRcodeM.Name = "QRcodeM"
        Me.QRcodeM.Text = "処方箋QRコード入力"
        '
        'labelM, yakutaiM
        '
        Me.labelM.Name = "labelM"
        Me.labelM.Text = "ラベル印刷"
        Me.yakutaiM.Name = "yakutaiM"
        Me.yakutaiM.Text = "薬袋参照"
        '
        'endM
        '
        Me.endM.Name = "endM"
        Me.endM.Text = "終了"
        '
        'dbM
        '
        Me.dbM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.dbPrepareM, Me.dbYouhouM, Me.dbDrugM, Me.dbSougoM, Me.dbCopyM, Me.dbRekiM, Me.dbYouhouCopyM})
        Me.dbM.Name = "dbM"
        Me.dbM.Text = "データベース"
        Me.dbPrepareM.Name = "dbPrepareM"
        Me.dbPrepareM.Text = "調剤データベースの作成"
        Me.dbYouhouM.Name = "dbYouhouM"
        Me.dbYouhouM.Text = "用法データベースの作成"
        Me.dbDrugM.Name = "dbDrugM"
        Me.dbDrugM.Text = "医薬品データベースの作成"
        Me.dbSougoM.Name = "dbSougoM"
        Me.dbSougoM.Text = "相互作用データベースの作成"
        Me.dbCopyM.Name = "dbCopyM"
        Me.dbCopyM.Text = "調剤データのインポート"
        Me.dbRekiM.Name = "dbRekiM"
        Me.dbRekiM.Text = "薬歴データのコピー"
        Me.dbYouhouCopyM.Name = "dbYouhouCopyM"
        Me.dbYouhouCopyM.Text = "用法データのコピー"
        '
        'guideSS
        '
        Me.guideSS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.guideL})
        Me.guideSS.Name = "guideSS"
        '
        'guideL
        '
        Me.guideL.Name = "guideL"
        '
        'cons_custCO0 (patient), custL (the current patient), kaoFitLI (OQS candidates), cons_drugCO0/2/3 (drug, ingredient, general names)
        '
        Me.cons_custCO0.Location = New System.Drawing.Point(12, 32)
        Me.cons_custCO0.Name = "cons_custCO0"
        Me.cons_custCO0.Size = New System.Drawing.Size(240, 20)
        Me.custL.Location = New System.Drawing.Point(12, 58)
        Me.custL.Name = "custL"
        Me.custL.Size = New System.Drawing.Size(616, 200)
        Me.kaoFitLI.Location = New System.Drawing.Point(258, 32)
        Me.kaoFitLI.Name = "kaoFitLI"
        Me.kaoFitLI.Size = New System.Drawing.Size(370, 100)
        Me.kaoFitLI.Visible = False
        Me.cons_drugCO0.Location = New System.Drawing.Point(12, 264)
        Me.cons_drugCO0.Name = "cons_drugCO0"
        Me.cons_drugCO0.Size = New System.Drawing.Size(200, 20)
        Me.cons_drugCO2.Location = New System.Drawing.Point(220, 264)
        Me.cons_drugCO2.Name = "cons_drugCO2"
        Me.cons_drugCO2.Size = New System.Drawing.Size(200, 20)
        Me.cons_drugCO3.Location = New System.Drawing.Point(428, 264)
        Me.cons_drugCO3.Name = "cons_drugCO3"
        Me.cons_drugCO3.Size = New System.Drawing.Size(200, 20)
        '
        'mainF
        '
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.kaoFitLI)
        Me.Controls.Add(Me.cons_custCO0)
        Me.Controls.Add(Me.custL)
        Me.Controls.Add(Me.cons_drugCO0)
        Me.Controls.Add(Me.cons_drugCO2)
        Me.Controls.Add(Me.cons_drugCO3)
        Me.Controls.Add(Me.guideSS)
        Me.Controls.Add(Me.menuMS)
        Me.MainMenuStrip = Me.menuMS
        Me.Name = "mainF"
        Me.Text = "調剤支援v16"
        Me.menuMS.ResumeLayout(False)
        Me.menuMS.PerformLayout()
        Me.guideSS.ResumeLayout(False)
        Me.guideSS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
