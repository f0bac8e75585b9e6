' Stand-in for the station's stream server: on 127.0.0.1 it serves /listen/main/live.mp3 as a live
' stream, the bytes of a file looped at 128 kbit/s, with the current title as ICY metadata every
' MetaInt bytes when the request asks for it.
Public Class StreamServer
    Public Const MetaInt As Integer = 8000
    Private Const BytesPerTenthSecond As Integer = 1600
    Private ReadOnly listener As TcpListener
    Private ReadOnly audio As Byte()
    Public Property Title As String

    Public Sub New(port As Integer, audio As Byte(), title As String)
        listener = New TcpListener(IPAddress.Loopback, port)
        Me.audio = audio
        Me.Title = title
    End Sub

    Public Sub Start()
        listener.Start()
        Call New Thread(AddressOf Accept) With {.IsBackground = True}.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    Private Sub Accept()
        Try
            Do
                Dim client = listener.AcceptTcpClient()
                Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
            Loop
        Catch ex As SocketException
            ' The listener was stopped.
        End Try
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Try
                Dim stream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim request = reader.ReadLine().Split(" "c)
                Dim icy = False
                Dim header = reader.ReadLine()
                While header <> ""
                    If header.Replace(" ", "").ToLower() = "icy-metadata:1" Then icy = True
                    header = reader.ReadLine()
                End While
                Dim head = If(request(1) <> "/listen/main/live.mp3", "HTTP/1.0 404 Not Found" & vbCrLf,
                    "HTTP/1.0 200 OK" & vbCrLf & "Content-Type: audio/mpeg" & vbCrLf & If(icy, "icy-metaint: " & MetaInt & vbCrLf, ""))
                Dim bytes = Encoding.ASCII.GetBytes(head & vbCrLf)
                stream.Write(bytes, 0, bytes.Length)
                If request(0) = "HEAD" OrElse request(1) <> "/listen/main/live.mp3" Then Return
                Dim position = 0, sinceMeta = 0
                Do
                    Dim chunk As New MemoryStream
                    For i = 1 To BytesPerTenthSecond
                        chunk.WriteByte(audio(position))
                        position = (position + 1) Mod audio.Length
                        sinceMeta += 1
                        If icy AndAlso sinceMeta = MetaInt Then
                            Dim meta = Encoding.UTF8.GetBytes("StreamTitle='" & Title & "';")
                            Dim blocks = (meta.Length + 15) \ 16
                            Array.Resize(meta, blocks * 16)
                            chunk.WriteByte(CByte(blocks))
                            chunk.Write(meta, 0, meta.Length)
                            sinceMeta = 0
                        End If
                    Next
                    stream.Write(chunk.ToArray(), 0, CInt(chunk.Length))
                    Thread.Sleep(100)
                Loop
            Catch ex As Exception
                ' The listener hung up, or the request was not HTTP.
            End Try
        End Using
    End Sub
End Class

Module Program
    ' Station.exe PORT FILE "Artist - Title": each line read on standard input becomes the title.
    Sub Main(args As String())
        Dim server As New StreamServer(CInt(args(0)), File.ReadAllBytes(args(1)), If(args.Length > 2, args(2), ""))
        server.Start()
        Console.WriteLine("Serving http://127.0.0.1:" & args(0) & "/listen/main/live.mp3")
        Dim line = Console.ReadLine()
        While line IsNot Nothing
            server.Title = line
            line = Console.ReadLine()
        End While
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
