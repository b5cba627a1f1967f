' Stands in for My.Computer.FileSystem, whose CopyFile(source, destination, UIOption,
' UICancelOption) fails under Mono (its proxy calls CopyDirectory). My.Computer.FileSystem is
' shadowed by a class with exactly the members the program calls, each handing on to
' Microsoft.VisualBasic.FileIO.FileSystem unchanged.
Namespace My

    Partial Friend Class MyComputer
        ''' <summary>
        ''' Shadowing hides the framework's FileSystem, so a member not defined here, which
        ''' My.Computer.FileSystem would offer, is a compile error rather than a call into the
        ''' library.
        ''' </summary>
        Public Shadows ReadOnly Property FileSystem As New MyFileSystem
    End Class

    Friend Class MyFileSystem
        Public Sub CopyFile(ByVal sourceFileName As String, ByVal destinationFileName As String, ByVal showUI As FileIO.UIOption, ByVal onUserCancel As FileIO.UICancelOption)
            FileIO.FileSystem.CopyFile(sourceFileName, destinationFileName, showUI, onUserCancel)
        End Sub

        Public Sub CopyFile(ByVal sourceFileName As String, ByVal destinationFileName As String, ByVal overwrite As Boolean)
            FileIO.FileSystem.CopyFile(sourceFileName, destinationFileName, overwrite)
        End Sub

        Public Sub CreateDirectory(ByVal directory As String)
            FileIO.FileSystem.CreateDirectory(directory)
        End Sub

        Public Sub DeleteFile(ByVal file As String)
            FileIO.FileSystem.DeleteFile(file)
        End Sub

        Public Function DirectoryExists(ByVal directory As String) As Boolean
            Return FileIO.FileSystem.DirectoryExists(directory)
        End Function

        Public Function FileExists(ByVal file As String) As Boolean
            Return FileIO.FileSystem.FileExists(file)
        End Function

        Public Function ReadAllText(ByVal file As String, ByVal encoding As Text.Encoding) As String
            Return FileIO.FileSystem.ReadAllText(file, encoding)
        End Function

        Public Sub WriteAllText(ByVal file As String, ByVal text As String, ByVal append As Boolean, ByVal encoding As Text.Encoding)
            FileIO.FileSystem.WriteAllText(file, text, append, encoding)
        End Sub
    End Class

End Namespace
