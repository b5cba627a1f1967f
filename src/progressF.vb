''' <summary>
''' On load, the form centres itself horizontally on the primary screen, or uses Left 0 if it is
''' wider than the screen. It sits one fifth of the spare height from the top, or uses Top 0 if it
''' is taller. Example: 1920x1080 with a 400x300 form gives Left 760 and Top 156. It then passes its
''' handle and bounds to SetWindowPos with -1.
''' </summary>
Friend Class progressF
    Inherits System.Windows.Forms.Form
    Private Sub progressF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        With Me
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width < .Width Then
                .Left = 0
            Else
                .Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - .Width) / 2
            End If
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height < .Height Then
                .Top = 0
            Else
                .Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - .Height) / 5
            End If
        End With
        Call SetWindowPos(Me.Handle.ToInt32, -1, Me.Left, Me.Top, Me.Width, Me.Height, _
                    0)
    End Sub
End Class
