<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class epsF
    Inherits System.Windows.Forms.Form

    Public Shared FormInstance As epsF

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents oqsPA As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents oqsBackDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents oqsFrontDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents QualificationPA As System.Windows.Forms.Panel
    Friend WithEvents qualLI As System.Windows.Forms.ListBox
    Friend WithEvents closeB As System.Windows.Forms.Button
    Friend WithEvents gridPA As System.Windows.Forms.Panel
    Friend WithEvents epsDGV As System.Windows.Forms.DataGridView
    Friend WithEvents eps2DGV As System.Windows.Forms.DataGridView
    Friend WithEvents pubRT As System.Windows.Forms.RichTextBox
    Friend WithEvents msgRT As System.Windows.Forms.RichTextBox
    Friend WithEvents sigRT As System.Windows.Forms.RichTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
