' Partial form class that releases its designer component container on disposal and holds a shared
' form reference plus current column and row indices, both starting at zero.
Imports System.IO.File
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class oqsF
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this runs in Finally, the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Shared, so a single reference is seen through every instance of the form.
    ''' </summary>
    Public Shared FormInstance As oqsF

    Dim Icurrent_col As Integer = 0     'oqsDGVからカレントのcolとrowの設定を取得する変数
    Private Icurrent_row As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
