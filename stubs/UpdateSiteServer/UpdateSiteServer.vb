' Stand-in for the update web sites that DrugImportF and DrugUpdateF download from
' (http://drugdata.example/…, http://www.update-site.example/…, http://www.mirror-site.example/…),
' which can't be had here. A small HTTP proxy on 127.0.0.1 only: with http_proxy pointed at it, the
' code's own URLs reach it unchanged, and each request's absolute URL is served from the file
' <root>/<host>/<path> (404 when there is none).
' Start: mono UpdateSiteServer.exe <root> [port]   (port 8118 when none is given)
Public Class UpdateSiteServer
    Private listener As Net.Sockets.TcpListener
    Private Sroot As String

    Public Sub New(ByVal Sfolder As String, ByVal Iport As Integer)
        Sroot = Sfolder
        listener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Iport)
        listener.Start()
        Dim th As New Threading.Thread(AddressOf Serve)
        th.IsBackground = True
        th.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    Private Sub Serve()
        Do
            Dim client As Net.Sockets.TcpClient
            Try
                client = listener.AcceptTcpClient()
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                Using client
                    Dim stream As IO.Stream = client.GetStream()
                    Dim reader As New IO.StreamReader(stream, Text.Encoding.ASCII)
                    Dim Sline As String = reader.ReadLine()
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim url As New Uri(Split(Sline, " ")(1))
                    Dim Sfile As String = IO.Path.Combine(Sroot, url.Host, Uri.UnescapeDataString(url.AbsolutePath).TrimStart("/"c))
                    Dim body() As Byte = New Byte() {}
                    Dim Shead As String = "HTTP/1.1 404 Not Found"
                    If IO.File.Exists(Sfile) Then
                        body = IO.File.ReadAllBytes(Sfile)
                        Shead = "HTTP/1.1 200 OK"
                    End If
                    Console.WriteLine(Shead & "  " & url.ToString)
                    Dim head() As Byte = Text.Encoding.ASCII.GetBytes(Shead & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & _
                        "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    stream.Write(head, 0, head.Length)
                    stream.Write(body, 0, body.Length)
                End Using
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Loop
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim server As New UpdateSiteServer(args(0), If(args.Length > 1, CInt(args(1)), 8118))
        Console.WriteLine("Serving " & IO.Path.GetFullPath(args(0)) & " on http://127.0.0.1:" & server.Port & "/ (set http_proxy to it)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Class
