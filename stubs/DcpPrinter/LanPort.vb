' Stand-in (not the real product): the simulated DCP printer's LAN port, 127.0.0.1:9100 (loopback
' only). Same command frames as over USB; all frames that arrive together are answered together
' in one write (e.g. ESC Vers CR ESC GTcp CR -> "DCP 1.00.05<ACK>TCP:1<ACK>"). With Power=0 in the
' scene a connection is dropped at its first command.
Friend Class LanPort

    Private Const Port As Integer = 9100
    Private Shared Listener As TcpListener
    Friend Shared Clients As Integer ' open connections, reported by GTcp

    ' Started by the first UsbDriver.Open; a busy port leaves the printer without LAN.
    Friend Shared Sub Start()
        SyncLock UsbDriver.Gate
            If Listener IsNot Nothing Then Exit Sub
            Listener = New TcpListener(IPAddress.Loopback, Port)
            Try
                Listener.Start()
            Catch ex As SocketException
                Exit Sub
            End Try
        End SyncLock
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Shared Sub AcceptLoop()
        Do
            Dim c As TcpClient = Listener.AcceptTcpClient()
            Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
            t.Start(c)
        Loop
    End Sub

    Private Shared Sub Serve(o As Object)
        Dim c As TcpClient = CType(o, TcpClient)
        Interlocked.Increment(Clients)
        Try
            Using s As NetworkStream = c.GetStream()
                Dim pending As New List(Of Byte)
                Dim buf(4095) As Byte
                Do
                    Dim n As Integer = s.Read(buf, 0, buf.Length)
                    If n <= 0 Then Exit Do
                    pending.AddRange(buf.Take(n))
                    Dim e As Integer = pending.LastIndexOf(CByte(13))
                    If e < 0 Then Continue Do
                    Dim d() As Byte = pending.GetRange(0, e + 1).ToArray()
                    pending.RemoveRange(0, e + 1)
                    Dim reply As New Text.StringBuilder()
                    SyncLock UsbDriver.Gate
                        UsbDriver.ThePrinter.Scene.Load()
                        Dim frames As List(Of String) = UsbDriver.CommandFrames(d)
                        If Not UsbDriver.ThePrinter.Scene.PowerOn Then Exit Do ' switched off: the link drops
                        If frames Is Nothing Then Continue Do
                        For Each f As String In frames
                            reply.Append(UsbDriver.ThePrinter.Execute(f))
                        Next
                    End SyncLock
                    Dim r() As Byte = Encoding.ASCII.GetBytes(reply.ToString())
                    s.Write(r, 0, r.Length)
                Loop
            End Using
        Catch ex As IOException
        Finally
            Interlocked.Decrement(Clients)
            c.Close()
        End Try
    End Sub

End Class
