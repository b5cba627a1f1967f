Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data.OleDb

Public Class pictureF

    ''' <summary>
    ''' Starts False and becomes True after the first paint centres the form, so later paints resize
    ''' the form without moving it.
    ''' </summary>
    Private Centred As Boolean = False

    Private Sub picture_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call PaperShow()

    End Sub

    Public Sub PaperShow()

        ' On Error Resume Next

        Dim Cell As Single

        Me.SuspendLayout()

        ' Painting is hooked up at load, so variousP redraws the code on every repaint after that.
        AddHandler variousP.Paint, AddressOf paperP_Paint

        Me.ResumeLayout(False)

    End Sub

    Private Sub paperP_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)

        ' Both connections open on every paint, and the Finally block closes them even if encoding
        ' or drawing throws.
        Dim NewRecipeCON As OleDbConnection = OpenNewTyouzaiCON()
        Dim NewDrugCON As OleDbConnection = OpenNewDrugCON()
        Dim Data As String
        Dim CodSize As Single

        Try
            e.Graphics.PageUnit = GraphicsUnit.Millimeter

            Data = JAHISTC_OUT(NewRecipeCON, NewDrugCON, 2, 1)
            CodSize = QRcood_PrintPic(e, Data, 0, 0, 1)
        Finally
            Call CloseNewTyouzaiCON(NewRecipeCON)
            Call CloseNewDrugCON(NewDrugCON)
        End Try

        ' Adds a 12-unit margin to the returned size. For example, a CodSize of 40 gives a 52 by
        ' 52 panel.
        variousP.Width = CInt(CodSize + 12)
        variousP.Height = CInt(CodSize + 12)

        ' Adds 24 around the panel, plus the caption height vertically. A 52-wide panel gives a
        ' form 76 wide.
        Me.Width = variousP.Width + 24
        Me.Height = variousP.Height + 24 + SystemInformation.CaptionHeight

        ' Centres once on the primary screen, whichever monitor the window is on.
        If Not Centred Then
            Me.Top = CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)
            Me.Left = CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2)
            Centred = True
        End If

    End Sub

End Class
