' DCProutine against the printer stand-in: replies, refusals, the String overload, timeouts, refused downloads.
Public Class DcpRoutineTests

    ''' <summary>
    ''' xUnit makes a new instance for every test, so every test opens its own handle on a fresh
    ''' program, an empty scene and a reset printer.
    ''' </summary>
    Private ReadOnly Handle As Integer

    Public Sub New()
        UseProgram("001_TalroVo")
        Handle = TalroVo.DCProutine.usb_open()
    End Sub

    <Fact>
    Public Sub CommandIsAnsweredWithAck()
        Dim reply(63) As Byte, sent, len As Integer
        Assert.True(TalroVo.DCProutine.SendCommand(Handle, "pGS 2", reply, sent, len))
        Assert.Equal(&H6, CInt(reply(len - 1)))
        ' ESC, the five characters and CR give 1 + 5 + 1 = 7 bytes.
        Assert.Equal(7, sent)
    End Sub

    <Fact>
    Public Sub RefusalCarriesItsErrorNumberBeforeNak()
        Dim reply(63) As Byte, sent, len As Integer
        Assert.True(TalroVo.DCProutine.SendCommand(Handle, "pSMSP 300 10 10", reply, sent, len))
        Assert.Equal(&H15, CInt(reply(len - 1)))
        Assert.Equal("02", Text.Encoding.ASCII.GetString(reply, len - 3, 2))
    End Sub

    <Fact>
    Public Sub StringReplyHoldsExactlyTheReply()
        Dim reply As String = New String(" "c, 128), sent, len As Integer
        Assert.True(TalroVo.DCProutine.SendCommand(Handle, "pGSN", reply, sent, len))
        Assert.Equal(len, reply.Length)
        Assert.Equal(ChrW(6), reply.Last())
    End Sub

    <Fact>
    Public Sub SilentPrinterTimesOut()
        Dim reply(63) As Byte, sent, len As Integer
        ' Power goes off after the handle was opened, so Write takes the bytes but queues no
        ' reply, and the 300 ms wait for one ends empty.
        Scene("Power=0")
        Assert.False(TalroVo.DCProutine.SendCommand(Handle, "Vers", reply, sent, len, 300))
        Assert.Equal(-1, TalroVo.DCProutine.usb_open())
    End Sub

    <Fact>
    Public Sub FirmwareFrameWithBadChecksumIsRefused()
        Dim payload() As Byte = Text.Encoding.ASCII.GetBytes("DCP 9.99.99")
        Dim frame As New List(Of Byte)({27})
        frame.AddRange(Text.Encoding.ASCII.GetBytes("DCODE "))
        ' The length as four bytes with the count last: 0, 0, 0, 11 here.
        frame.AddRange({0, 0, 0, CByte(payload.Length)})
        frame.AddRange(payload)
        frame.Add(0) ' wrong XOR of the payload
        frame.Add(13)
        Dim sent As Integer
        ' The zero bytes make CommandFrames give Nothing, so Write handles the frame as a raw
        ' download and returns 0 when the download is refused.
        Assert.Equal(0, TalroVo.DCProutine.SendFileToUsb(Handle, frame.ToArray(), frame.Count, sent, 5000))
    End Sub

End Class
