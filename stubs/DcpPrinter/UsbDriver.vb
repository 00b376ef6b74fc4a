' Stand-in (not the real product): the DCP printer's USB driver, with the simulated printer at the
' end of the cable (Printer, Scene) and its LAN port (LanPort). One Write is one command frame
' (ESC text CR) or one raw download; the printer queues its reply, and Read hands it out.
Public Class UsbDriver

    Friend Shared ReadOnly Gate As New Object() ' guards the printer, the handles and their replies
    Friend Shared ThePrinter As New Printer()
    Private Shared ReadOnly Replies As New Dictionary(Of Integer, List(Of Byte))
    Private Shared LastHandle As Integer = 1000

    ''' <summary>A handle above 0, or -1 when no printer answers (scene Power=0).</summary>
    Public Shared Function Open() As Integer
        LanPort.Start()
        SyncLock Gate
            ThePrinter.Scene.Load()
            If Not ThePrinter.Scene.PowerOn Then Return -1
            LastHandle += 1
            Replies(LastHandle) = New List(Of Byte)
            Return LastHandle
        End SyncLock
    End Function

    Public Shared Function Close(handle As Integer) As Boolean
        SyncLock Gate
            Monitor.PulseAll(Gate)
            Return Replies.Remove(handle)
        End SyncLock
    End Function

    ''' <summary>Bytes taken; 0 for a bad handle or a refused firmware/LCD/font frame.</summary>
    Public Shared Function Write(handle As Integer, data As Byte(), count As Integer) As Integer
        SyncLock Gate
            If Not Replies.ContainsKey(handle) OrElse data Is Nothing OrElse count <= 0 OrElse count > data.Length Then Return 0
            Dim d(count - 1) As Byte
            Array.Copy(data, d, count)
            ThePrinter.Scene.Load()
            If Not ThePrinter.Scene.PowerOn Then Return count ' nobody at the end of the cable
            Dim frames As List(Of String) = CommandFrames(d)
            If frames Is Nothing Then Return If(ThePrinter.Download(d), count, 0)
            For Each f As String In frames
                Replies(handle).AddRange(Encoding.ASCII.GetBytes(ThePrinter.Execute(f)))
            Next
            Monitor.PulseAll(Gate)
            Return count
        End SyncLock
    End Function

    ''' <summary>Copies up to count reply bytes; waits up to timeoutMs for some; 0 = none came.</summary>
    Public Shared Function Read(handle As Integer, buffer As Byte(), offset As Integer, count As Integer, timeoutMs As Integer) As Integer
        Dim until As DateTime = DateTime.Now.AddMilliseconds(Math.Max(0, timeoutMs))
        SyncLock Gate
            Do While Replies.ContainsKey(handle) AndAlso Replies(handle).Count = 0
                Dim left As Integer = CInt((until - DateTime.Now).TotalMilliseconds)
                If left <= 0 Then Return 0
                Monitor.Wait(Gate, left)
            Loop
            If Not Replies.ContainsKey(handle) Then Return 0
            Dim n As Integer = Math.Min(count, Replies(handle).Count)
            Replies(handle).CopyTo(0, buffer, offset, n)
            Replies(handle).RemoveRange(0, n)
            Return n
        End SyncLock
    End Function

    ''' <summary>Test-only: a fresh printer (settings and cards as at power-up from the factory).</summary>
    Public Shared Sub Reset()
        SyncLock Gate
            ThePrinter = New Printer()
            For Each r As List(Of Byte) In Replies.Values
                r.Clear()
            Next
        End SyncLock
    End Sub

    ' The texts of the command frames (ESC printable-text CR, one or more back to back) that make up
    ' d, or Nothing when d is something else (a raw download).
    Friend Shared Function CommandFrames(d() As Byte) As List(Of String)
        Dim frames As New List(Of String)
        Dim i As Integer = 0
        Do While i < d.Length
            If d(i) <> 27 Then Return Nothing
            Dim e As Integer = Array.IndexOf(d, CByte(13), i)
            If e < 0 Then Return Nothing
            For k As Integer = i + 1 To e - 1
                If d(k) < 32 OrElse d(k) > 126 Then Return Nothing
            Next
            frames.Add(Encoding.ASCII.GetString(d, i + 1, e - i - 1))
            i = e + 1
        Loop
        Return frames
    End Function

End Class
