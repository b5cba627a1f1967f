' Stand-in for My.Computer.Network.DownloadFile(…, showUI:=True, …), which throws a
' NullReferenceException under Mono (its progress dialog): the same download, done by the
' VB runtime's own Network.DownloadFile without the dialog. Only the member the program calls.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Network As New MyNetwork
    End Class

    Friend Class MyNetwork
        Public Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean, ByVal onUserCancel As FileIO.UICancelOption)
            Call New Microsoft.VisualBasic.Devices.Network().DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite, onUserCancel)
        End Sub
    End Class
End Namespace
