' Stands in for the update server that check_for_updates (src/Module1.vb) asks for version files
' (http://updates.example/solvavo/download/NAME.txt), which cannot be had here. It answers each
' HTTP GET on the loopback address with the file of the same NAME from a folder (404 when there is
' none). Run it as UpdateServer.exe (stubs/UpdateServer/): mono UpdateServer.exe FOLDER [PORT]
' (port 80 by default) and point the code's host at it with the hosts line "127.0.0.1 updates.example".

Namespace StandIns

    Public Module UpdateServer

        Public Sub Main(ByVal args As String())
            Dim listener = Start(args(0), If(args.Length > 1, CInt(args(1)), 80))
            Console.WriteLine("Serving " & args(0) & " on http://" & listener.LocalEndpoint.ToString & "/")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Sub

        ''' <summary>Serves the folder on 127.0.0.1:port in the background until the listener is stopped.</summary>
        Public Function Start(ByVal folder As String, ByVal port As Integer) As Net.Sockets.TcpListener
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, port)
            listener.Start()
            Dim t As New Threading.Thread(Sub() Serve(listener, folder))
            t.IsBackground = True
            t.Start()
            Return listener
        End Function

        Private Sub Serve(ByVal listener As Net.Sockets.TcpListener, ByVal folder As String)
            Do
                Dim client As Net.Sockets.TcpClient
                Try
                    client = listener.AcceptTcpClient()
                Catch ex As Net.Sockets.SocketException
                    Return ' stopped
                End Try
                Using client
                    Dim stream = client.GetStream()
                    Dim reader As New IO.StreamReader(stream)
                    ' "GET /solvavo/download/NAME.txt HTTP/1.1", then headers up to a blank line.
                    Dim request = (reader.ReadLine() & "  ").Split(" "c)
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim file = IO.Path.Combine(folder, IO.Path.GetFileName(request(1)))
                    Dim found = request(0) = "GET" AndAlso IO.File.Exists(file)
                    Dim body = If(found, IO.File.ReadAllBytes(file), New Byte() {})
                    Dim head = Text.Encoding.ASCII.GetBytes(If(found, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                                                            "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf &
                                                            "Connection: close" & vbCrLf & vbCrLf)
                    stream.Write(head, 0, head.Length)
                    stream.Write(body, 0, body.Length)
                End Using
            Loop
        End Sub

    End Module

End Namespace
