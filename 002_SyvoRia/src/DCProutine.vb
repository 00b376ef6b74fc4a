''' <summary>
''' Link to the printer (DCP) through its USB driver: open/close, commands, raw downloads, link
''' recovery, the smart module test and the print sequence both programs share. Each program adds
''' its own PrintFile in DCProutine.Print.vb.
''' </summary>
Module DCProutine

    ''' <summary>
    ''' Reply terminators: ACK for an accepted command, two decimal digits + NAK for a refusal,
    ''' two digits + EOT for the errors of pGFV and Clean.
    ''' </summary>
    Public Enum ASCIIparameter As Byte
        EOT = &H4
        ACK = &H6
        NAK = &H15
    End Enum
    Public Const ASCII_ACK As Byte = ASCIIparameter.ACK

    ''' <summary>
    ''' Where the card comes from: the feeder (mCM 1 2), the single card feeder (same path) or the
    ''' rear slot (mCM 6 5).
    ''' </summary>
    Public Enum DcpInputSource
        Feeder
        SingleFeeder
        RearSlot
    End Enum

    ''' <summary>
    ''' Where the card goes: the rear bin (mCM 5 6), or out at the front through the flip-over
    ''' (mCM 5 2, mCM 2 7).
    ''' </summary>
    Public Enum DcpOutputSource
        RearBin
        FrontSlot
        OutBin
    End Enum

    ''' <summary>
    ''' The refusal codes' texts, by code (NN of NN + NAK), for both programs' Form1. Empty strings
    ''' hold their places so each later message stays at its position. Do not remove or reorder
    ''' entries.
    ''' </summary>
    Public ReadOnly DCPErrorCode() As String = {
        "Unknown Error", "Command Error", "Parameter Error", "Coordinates Error",
        "Number of parameters Error", "Font Error", "Flash memory Error", "Security memory Error",
        "Manual Insertion Error", "Absent Option Error", "Sensor Error", "Feeder is empty",
        "WiFi communication Error", "Out of ribbon Error", "Ribbon detection Error", "No Ribbon Error",
        "Magnetic communication Error", "Auth Auth Error", "Tag Read Error", "Tag Write Error",
        "Tag Lock Error", "Tag Wrong Ribbon Error", "Tag End Ribbon Error", "Input card error in flipover station",
        "Output card error in flipover station", "Tag project code error", "", "", "",
        "", "", "", "", "Input card error in contact station",
        "Output card error in contact station", "", "", "", "",
        "", "", "", "", "", "", "", "", "",
        "", "", "", "", "", "Input card error in print station",
        "Output card error in print station", "Edge input card error in print module", "Move back card error in print module", "Print head cover open error",
          "Temperature error in print module", "Head transportation error in print module", "",
          "", "", "Input card error in laminator station", "Output card error in laminator station", "",
          "Move back card error in laminator module", "", "", "",
          "", "", "", "", "Rotation error in flip-over module",
        "Contact error in contact module", "", "", "", "",
        "", "Magnetic card detection error in encoder module", "Magnetic card reading error in encoder module", "Magnetic card writing error in encoder module",
          "Output hopper full Error", "Bitmap timeout Error", "Special tag Error", "Forbidenn ribbon Error", "Unknown ribbon Error", "Fw version Error"
    }

    Private Const DefaultTimeout_ms As Integer = 5000

    ''' <summary>
    ''' Returns the handle of the printer (greater than 0), or -1 when no printer answers.
    ''' </summary>
    Public Function usb_open() As Integer
        Return DcpPrinter.UsbDriver.Open()
    End Function

    Public Function usb_close(ByVal handle As Integer) As Boolean
        Return DcpPrinter.UsbDriver.Close(handle)
    End Function

    ''' <summary>
    ''' Sends ESC text CR and reads the reply into reply() from index 0 up to its terminator (ACK,
    ''' or NN + NAK / EOT). sent = bytes written, replyLen = reply bytes with the terminator.
    ''' True when a reply came back, False on timeout or broken link.
    ''' </summary>
    Public Function SendCommand(ByVal handle As Integer, ByVal text As String, ByVal reply() As Byte, ByRef sent As Integer, ByRef replyLen As Integer, Optional ByVal timeout_ms As Integer = DefaultTimeout_ms) As Boolean
        Dim frame() As Byte = System.Text.Encoding.ASCII.GetBytes(Chr(27) & text & Chr(13))
        Dim n As Integer
        replyLen = 0
        sent = DcpPrinter.UsbDriver.Write(handle, frame, frame.Length)
        If sent = 0 Then Return False
        Do While replyLen < reply.Length
            n = DcpPrinter.UsbDriver.Read(handle, reply, replyLen, reply.Length - replyLen, timeout_ms)
            If n = 0 Then Return False
            replyLen += n
            Select Case reply(replyLen - 1)
                Case ASCIIparameter.ACK, ASCIIparameter.NAK, ASCIIparameter.EOT
                    Return True
            End Select
        Loop
        ' buffer full without a terminator
        Return False
    End Function

    ''' <summary>
    ''' The same with the reply as text: reply becomes exactly the replyLen characters received.
    ''' </summary>
    Public Function SendCommand(ByVal handle As Integer, ByVal text As String, ByRef reply As String, ByRef sent As Integer, ByRef replyLen As Integer, Optional ByVal timeout_ms As Integer = DefaultTimeout_ms) As Boolean
        Dim buffer(255) As Byte
        SendCommand = SendCommand(handle, text, buffer, sent, replyLen, timeout_ms)
        reply = System.Text.Encoding.ASCII.GetString(buffer, 0, replyLen)
    End Function

    ''' <summary>
    ''' Writes raw bytes (firmware, font, .prn, .k). Returns the bytes taken, 0 when the download
    ''' failed. The driver write has no timeout of its own.
    ''' </summary>
    Public Function SendFileToUsb(ByVal handle As Integer, ByVal data() As Byte, ByVal count As Integer, ByRef sent As Integer, ByVal timeout_ms As Integer) As Integer
        sent = DcpPrinter.UsbDriver.Write(handle, data, count)
        Return sent
    End Function

    ''' <summary>
    ''' Gets the link back: closes and reopens it. True when the printer answered the open.
    ''' </summary>
    Public Function Recovery(ByRef handle As Integer) As Boolean
        usb_close(handle)
        handle = usb_open()
        Return handle > 0
    End Function

    ''' <summary>
    ''' Sends one step of a sequence: 0 on ACK, -1 when no reply came, otherwise the error number NN.
    ''' </summary>
    Private Function SendStep(ByVal handle As Integer, ByVal text As String, ByVal timeout_ms As Integer) As Integer
        Dim reply(63) As Byte, sent As Integer, replyLen As Integer
        If Not SendCommand(handle, text, reply, sent, replyLen, timeout_ms) Then Return -1
        If reply(replyLen - 1) = ASCIIparameter.ACK Then Return 0
        Return CInt(Val(Chr(reply(replyLen - 3)) & Chr(reply(replyLen - 2))))
    End Function

    ''' <summary>
    ''' Smart module test: for each insertion, feeds a card to the smart station (mCM 1 2, mCM 2 3),
    ''' waits wait_ms, reads the ATR through the PC/SC reader readerName, checks it against the
    ''' first one (unless byPassATR) and takes the card out (mCM 3 2, mCM 2 5, mCM 5 2, mCM 2 7).
    ''' mode: 0 contact, 1 contactless (pSPSC 1 mode). atr gets the last ATR in hex.
    ''' </summary>
    Public Function TestSmartModule(ByVal handle As Integer, ByVal readerName As String, ByVal wait_ms As Integer, ByVal insertions As Integer, ByRef atr As String, ByVal mode As Integer, ByVal byPassATR As Boolean) As Boolean
        Dim context As IntPtr
        Dim firstAtr As String = Nothing
        Dim i, idx, atrLen As Integer
        Dim passed As Boolean = True

        If SendStep(handle, "pSPSC 1 " & mode.ToString, 2000) = -1 Then Return False
        If SmartCardApi.SCEstablishContext(context) <> SmartCardApi.SCARD_SUCCESS Then Return False
        For i = 1 To insertions
            If SendStep(handle, "mCM 1 2", 10000) <> 0 OrElse SendStep(handle, "mCM 2 3", 5000) <> 0 Then Return False
            Threading.Thread.Sleep(wait_ms)
            Dim bAtr(31) As Byte
            atrLen = 0
            If SmartCardApi.SCconnect(context, readerName) = SmartCardApi.SCARD_SUCCESS Then
                SmartCardApi.SCStatus(readerName, bAtr)
                atrLen = SmartCardApi.SCATRCount(readerName, bAtr, atrLen)
                SmartCardApi.SCDisconnect()
            End If
            atr = ""
            For idx = 0 To Math.Min(atrLen, 32) - 1
                atr = atr & Hex(bAtr(idx)).PadLeft(2, "0"c)
            Next
            If firstAtr Is Nothing Then firstAtr = atr
            passed = passed And atrLen > 0 And (byPassATR Or atr = firstAtr)
            If SendStep(handle, "mCM 3 2", 5000) <> 0 OrElse SendStep(handle, "mCM 2 5", 10000) <> 0 OrElse
               SendStep(handle, "mCM 5 2", 10000) <> 0 OrElse SendStep(handle, "mCM 2 7", 10000) <> 0 Then Return False
        Next
        Return passed
    End Function

    ''' <summary>
    ''' Stores the record: one ODBC insert of its fields (table DcpDB, one column per field, by
    ''' name) through the connection string strSQL.
    ''' </summary>
    Public Sub WriteToDb(ByVal strSQL As String, ByVal record As DcpDBStruct)
        Dim fields() As Reflection.FieldInfo = GetType(DcpDBStruct).GetFields()
        Using conn As New Odbc.OdbcConnection(strSQL), cmd As New Odbc.OdbcCommand()
            cmd.Connection = conn
            cmd.CommandText = "INSERT INTO DcpDB (" & String.Join(", ", fields.Select(Function(f) f.Name)) & ") VALUES (" & String.Join(", ", fields.Select(Function(f) "?")) & ")"
            For Each f As Reflection.FieldInfo In fields
                cmd.Parameters.AddWithValue(f.Name, If(f.GetValue(record), DBNull.Value))
            Next
            conn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Prints one card. For each side (index = side, 0 front, 1 back): downloads files(side)
    ''' (missing/unreadable file or refused download: -2), sends pSCc side contrast brightness,
    ''' feeds the card from the input (side 0) or turns it over through the flip-over
    ''' (mCM 5 2, mRp 1, mCM 2 5), then Prp side n for each panel n (0 Y, 1 M, 2 C, 3 K, 4 O) set in
    ''' panels(side, n). Ejects to the output when eject is set.
    ''' Returns 0, -1 when the printer does not answer, or the error number NN of the first
    ''' refused step (11 feeder empty).
    ''' </summary>
    Friend Function PrintCard(ByVal handle As Integer, ByVal files() As String, ByVal panels(,) As Boolean, ByVal contrast() As Byte, ByVal brightness() As Byte, ByVal input As DcpInputSource, ByVal output As DcpOutputSource, ByVal eject As Boolean) As Integer
        Dim side, n, sent As Integer
        Dim moves As New List(Of String)
        Dim fileBytes() As Byte

        For side = 0 To files.Length - 1
            Try
                fileBytes = IO.File.ReadAllBytes(IO.Path.Combine(Application.StartupPath, files(side)))
            Catch ex As Exception
                Return -2
            End Try
            If SendFileToUsb(handle, fileBytes, fileBytes.Length, sent, 5000) = 0 Then Return -2
            moves.Clear()
            moves.Add("pSCc " & side & " " & contrast(side) & " " & brightness(side))
            If side = 0 Then
                If input = DcpInputSource.RearSlot Then moves.Add("mCM 6 5") Else moves.AddRange({"mCM 1 2", "mCM 2 5"})
            Else
                moves.AddRange({"mCM 5 2", "mRp 1", "mCM 2 5"})
            End If
            For n = 0 To 4
                If panels(side, n) Then moves.Add("Prp " & side & " " & n)
            Next
            For Each m As String In moves
                n = SendStep(handle, m, 10000)
                If n <> 0 Then Return n
            Next
        Next
        If Not eject Then Return 0
        moves.Clear()
        If output = DcpOutputSource.RearBin Then moves.Add("mCM 5 6") Else moves.AddRange({"mCM 5 2", "mCM 2 7"})
        For Each m As String In moves
            n = SendStep(handle, m, 10000)
            If n <> 0 Then Return n
        Next
        Return 0
    End Function

End Module
