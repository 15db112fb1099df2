' Stand-in for the vendor's web servers (licence server, demo-computer list, update info), which
' can't be had here. An HTTP proxy on 127.0.0.1 that the program reaches through http_proxy and
' https_proxy: a plain GET for http://HOST/PATH is answered with the file www/PATH (404 when there
' is none); every CONNECT, that is every https request, is refused, so the licence server and the
' demo list always refuse.
' Usage: mono WebStub.exe PORT WWW-FOLDER
Module WebStub

    Sub Main(args As String())
        Dim Port As Integer = CInt(args(0))
        Dim Wurzel As String = Path.GetFullPath(args(1))
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Console.WriteLine("WebStub: 127.0.0.1:{0} -> {1}", Port, Wurzel)
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient()
                Try
                    p_Antworten(Client.GetStream(), Wurzel)
                Catch ex As Exception
                    Console.WriteLine("WebStub: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub p_Antworten(Stream As NetworkStream, Wurzel As String)
        Dim Reader As New StreamReader(Stream, Encoding.ASCII)
        Dim Anfrage() As String = Reader.ReadLine().Split(" "c)
        Do While Reader.ReadLine() <> ""
        Loop
        Console.WriteLine("WebStub: {0} {1}", Anfrage(0), Anfrage(1))

        Dim Status As String = "403 Forbidden"
        Dim Inhalt() As Byte = {}
        If Anfrage(0) = "GET" AndAlso Anfrage(1).StartsWith("http://") Then
            Dim Pfad As String = New Uri(Anfrage(1)).AbsolutePath.TrimStart("/"c)
            Dim Datei As String = Path.GetFullPath(Path.Combine(Wurzel, Uri.UnescapeDataString(Pfad)))
            If Datei.StartsWith(Wurzel) AndAlso File.Exists(Datei) Then
                Status = "200 OK"
                Inhalt = File.ReadAllBytes(Datei)
            Else
                Status = "404 Not Found"
            End If
        End If

        Dim Kopf() As Byte = Encoding.ASCII.GetBytes(String.Format(
            "HTTP/1.1 {0}\r\nContent-Type: text/plain\r\nContent-Length: {1}\r\nConnection: close\r\n\r\n".Replace("\r\n", vbCrLf),
            Status, Inhalt.Length))
        Stream.Write(Kopf, 0, Kopf.Length)
        Stream.Write(Inhalt, 0, Inhalt.Length)
    End Sub

End Module
