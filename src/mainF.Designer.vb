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
    Friend WithEvents nsipsIniM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nsipsM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents endM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents guideSS As System.Windows.Forms.StatusStrip
    Friend WithEvents guideL As System.Windows.Forms.ToolStripStatusLabel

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
        Me.nsipsIniM = New System.Windows.Forms.ToolStripMenuItem
        Me.nsipsM = New System.Windows.Forms.ToolStripMenuItem
        Me.endM = New System.Windows.Forms.ToolStripMenuItem
        Me.guideSS = New System.Windows.Forms.StatusStrip
        Me.guideL = New System.Windows.Forms.ToolStripStatusLabel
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
        Me.jobM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.nsipsIniM, Me.nsipsM, Me.endM})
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
        'mainF
        '
        Me.ClientSize = New System.Drawing.Size(640, 400)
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
