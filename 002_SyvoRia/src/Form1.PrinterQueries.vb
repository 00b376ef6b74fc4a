' Queries a card printer and checks its ports, mostly over USB through DCProutine and once over
' TCP. Each Get_ routine opens the USB handle if DCPHandle is below 1, sends one text command with
' a 30 s timeout, and treats the reply as valid only when its last character, at NbTotalRep - 1,
' is ACK. Values are then read after each ':' in the reply and stored in form-level structures
' such as pGS1, pEth, Vers1 and pGSF. BtnCheckEth_Click depends on Get_Eth_config running first,
' since it connects to the IP address that routine stores in pEth. DCPHandle is shared by every
' routine, so a handle opened by one call is reused by the rest.
Imports System.Text

Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Imports DCProutine   ' for the USB communication with DCP



Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' DCP Communication

    Private Sub BtnCheckEth_Click(sender As Object, e As EventArgs) Handles BtnCheckEth.Click
        ' The button stays disabled and the wait cursor stays up until one of the five exits
        ' below: connect timeout, exception, reply checked, DHCP on with a zero IP, or DHCP off.
        ' Each exit restores both.
        BtnCheckEth.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim client As New TcpClient()
        Dim networkStream As NetworkStream
        ' Two ESC-prefixed, CR-terminated commands go out in a single write. The check below only
        ' looks at the text of the first Read, not at which command it answers.
        Dim sendBytes As [Byte]() = Encoding.ASCII.GetBytes(Chr(ESC) + "Vers" + vbCr + Chr(ESC) + "GTcp" + vbCr)
        ' A single Read fills at most these 64 bytes, so a longer reply is cut at 64.
        Dim readBytes As Byte() = New Byte(63) {}
        ' With lingering off, Close returns at once and does not wait to send queued data.
        Dim Lo As New LingerOption(False, 0)

        Dim result As IAsyncResult
        Dim Lecture As Integer
        Dim Reponse As String = ""
        Dim Trouve As Boolean = False
        Dim Tab_RespTrame As Byte() = New Byte(63) {}

        client.LingerState = Lo
        ' Refreshes pEth over USB before the TCP attempt. If a step in Get_Eth_config fails, pEth
        ' keeps whatever value it held from an earlier call.
        Get_Eth_config()

        If (pEth.DhcpOn = True) Then
            If (pEth.DhcpOn And pEth.IpAdr.ToString() <> "0.0.0.0") Then
                ' The MAC is copied before the connection is tried, so it is stored even when the
                ' connection then fails.
                MyDcpDbStruct.TcpipMAC = pEth.MacAdr
                client.LingerState = Lo
                Try

                    ' The connect runs asynchronously and gets one fixed second. If it is still
                    ' pending after Wait_ms, the socket is closed without EndConnect and the user
                    ' is told to restart the printer.
                    result = client.BeginConnect(pEth.IpAdr, EthPortNb, Nothing, Nothing)
                    Wait_ms(1000)
                    If (Not result.IsCompleted) Then
                        client.Close()
                        MsgBox("Ethernet communication failed. Restart the printer and retry")
                        BtnCheckEth.Enabled = True
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                    ' EndConnect throws a SocketException when the connect completed with an
                    ' error, such as a refused port; the Catch below shows its message and
                    ' closes the socket.
                    client.EndConnect(result)
                    ' The stream is only valid after EndConnect succeeds, which is why it is taken
                    ' here and not before the connect.
                    networkStream = client.GetStream()
                    ' A printer that takes the connection but does not answer ends the Read
                    ' after 2 s with an IOException, shown by the Catch below.
                    client.ReceiveTimeout = 2000
                    ' Flush follows the Write so both commands go out before the Read, which then
                    ' returns whatever bytes have arrived so far.
                    networkStream.Write(sendBytes, 0, sendBytes.Length)
                    networkStream.Flush()
                    Lecture = networkStream.Read(readBytes, 0, readBytes.Length)
                    ' The whole 64-byte buffer is decoded. Bytes past Lecture stay 0 from the
                    ' array's creation, so the Substring below uses Lecture to limit the text to
                    ' what was actually read.
                    Reponse = Encoding.ASCII.GetString(readBytes)
                    ' Keeps the text after the first space up to, but not including, the last byte
                    ' read, then takes its last space-separated word. With Lecture = 20 and the
                    ' first space at 5, Substring(6, 13) covers bytes 6 to 18. An empty last word
                    ' counts as a failed check. A closed connection or a reply without a space
                    ' gives a negative length, and the Catch below shows the failure.
                    Reponse = Split(Reponse.Substring(Reponse.IndexOf(" ") + 1, Lecture - 2 - Reponse.IndexOf(" ")), " ").Last()

                    ' The stream and socket are closed before the result box is shown, so the
                    ' printer's port is released while the user reads the message.
                    networkStream.Close()
                    client.Close()
                    ' Any non-empty last word passes. Its content is not compared with anything.
                    If (Reponse.Length > 0) Then
                        MsgBox("Ethernet Connection OK")
                    Else
                        MsgBox("Ethernet communication failed. Restart the printer and retry.")
                    End If


                Catch ex As Exception
                    ' Every exception in the connect, write, read or parse lands here. The socket
                    ' is closed, and the button is re-enabled after End Try.
                    client.Close()
                    MessageBox.Show(ex.Message)
                End Try
                BtnCheckEth.Enabled = True
                Cursor.Current = Cursors.Default
            Else
                ' Reached when DHCP is reported ON but the stored IP is 0.0.0.0.
                MsgBox("Check ethernet connection failed." + vbLf + vbCr + "Connect the ethernet and usb cable, restart the printer and retry.")
                BtnCheckEth.Enabled = True
                Cursor.Current = Cursors.Default
            End If
        Else
            ' Reached when pGDhcp reported no "ON", or when pEth.DhcpOn was never set to True.
            MsgBox("Check ethernet connection failed." + vbLf + vbCr + "Connect the ethernet and usb cable, restart the printer and retry.")
            BtnCheckEth.Enabled = True
            Cursor.Current = Cursors.Default
        End If


    End Sub

    ''' <summary>
    ''' Checks the printer's USB host port. It switches the port on with "pSPUSB 1", looks for a
    ''' marker file on a pen drive visible from this PC, then switches the port off with "pSPUSB 0".
    ''' </summary>
    Private Sub BtnUsbHost_Click(sender As Object, e As EventArgs) Handles BtnUsbHost.Click
        BtnUsbHost.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim RecByte(63) As [Byte]
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim HostFound As Boolean = False

        ' Opens USB only when no handle is held, so a handle opened earlier by another routine is
        ' reused.
        If (DCPHandle < 1) Then
            DCPHandle = usb_open()
        End If

        ' The message box blocks until dismissed, so the user plugs the drive in before the port
        ' is switched on.
        MsgBox("Please insert a pen drive named " + Chr(34) + "USB DISK" + Chr(34) + " with file " + Chr(34) + "HostUsbCheck.txt" + Chr(34) + " into the root path")
        ' The Boolean result and the reply bytes in RecByte are not checked. The outcome rests
        ' only on the drive scan below.
        SendCommand(DCPHandle, "pSPUSB 1", RecByte, SentLen, ReplyLen, 2000)
        ' Four seconds pass before the scan so the drive has time to appear in the system's drive
        ' list.
        Wait_ms(4000)
        ' Drives that are not ready are skipped, since reading VolumeLabel on them would throw. A
        ' match needs the exact label "USB DISK" and the file at the root; drive.Name ends in a
        ' backslash, so the concatenation gives a root path.
        For Each drive In My.Computer.FileSystem.Drives
            If drive.IsReady Then
                If (drive.VolumeLabel = "USB DISK") And (System.IO.File.Exists(drive.Name + "HostUsbCheck.txt") = True) Then
                    HostFound = True
                End If
            End If
        Next
        ' The port is switched off whether or not the drive was found.
        SendCommand(DCPHandle, "pSPUSB 0", RecByte, SentLen, ReplyLen, 2000)
        If Not HostFound Then
            MsgBox("The USB host port doesn't work or pendrive is unplugged." + vbLf + vbCr + "Please insert the pendrive and press Check Usb Host Port button again.")
        Else
            MsgBox("Usb Host Port communication OK")
        End If
        BtnUsbHost.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads two 3-character values from the "pGS 1" reply. Each step searches for the next ':'
    ''' from idx and moves one past it. If the first ':' is at index 5, idx becomes 6 and
    ''' Substring(6, 3) covers characters 6 to 8.
    ''' </summary>
    Private Sub Get_pGS1_value()
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        Try
            ' A False return shows the USB message and leaves pGS1 unchanged. An exception while
            ' checking or parsing, such as a non-numeric or over-255 value, falls to the Catch,
            ' and fields set before the throw keep their new values.
            If (DCProutine.SendCommand(DCPHandle, "pGS 1", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    Dim idx As Byte
                    idx = 0
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    ' Convert.ToByte accepts surrounding whitespace in the three characters but
                    ' throws on anything above 255 or on non-digits.
                    pGS1.YellowSens = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS1.BlueSens = Convert.ToByte(Rep_pGS.Substring(idx, 3))

                End If
            Else
                'Usb communication failed
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as Get_pGS1_value, with five 3-character fields taken after successive ':'
    ''' characters of the "pGS 2" reply.
    ''' </summary>
    Private Sub Get_pGS2_value()
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        Try
            If (DCProutine.SendCommand(DCPHandle, "pGS 2", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    Dim idx As Byte
                    idx = 0
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS2.Synchro = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS2.CardOut = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS2.Outbin = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS2.Insert = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS2.Magnetic = Convert.ToByte(Rep_pGS.Substring(idx, 3))

                End If
            Else
                'Usb communication failed
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try

    End Sub

    ''' <summary>
    ''' The "pGS 5" values have variable length: each runs from just after a ':' up to the next
    ''' space. So if ':' is at 3 and the next space at 6, idx is 4 and two characters are read.
    ''' </summary>
    Private Sub Get_pGS5_value()
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        Try
            If (DCProutine.SendCommand(DCPHandle, "pGS 5", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    ' A reply with no ':' after index 0 is treated as all counters zero rather
                    ' than as an error.
                    If (Rep_pGS.IndexOf(":") > 0) Then
                        Dim idx As Byte
                        idx = 0
                        idx = Rep_pGS.IndexOf(":", idx) + 1
                        pGS5.JamFeeder = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(" ", idx) - idx))
                        idx = Rep_pGS.IndexOf(":", idx) + 1
                        pGS5.JamManFeeder = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(" ", idx) - idx))
                        idx = Rep_pGS.IndexOf(":", idx) + 1
                        pGS5.JamOutBin = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(" ", idx) - idx))
                        idx = Rep_pGS.IndexOf(":", idx) + 1
                        ' The last value also needs a space after it. Without one, IndexOf gives
                        ' -1, the length goes negative, Substring throws and the Catch shows the
                        ' message.
                        pGS5.FeederNearEnd = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(" ", idx) - idx))
                    Else
                        pGS5.JamFeeder = 0
                        pGS5.JamManFeeder = 0
                        pGS5.JamOutBin = 0
                        pGS5.FeederNearEnd = 0
                    End If

                End If
            Else
                'Usb communication failed
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try

    End Sub


    ''' <summary>
    ''' Returns False only when SendCommand reports failure. A missing ACK or a parse exception
    ''' still returns True, after the Catch shows ex.Message.
    ''' </summary>
    Private Function Get_pGS3_value() As Boolean
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        ' The Try covers only the ACK check and the parsing, not SendCommand itself.
        If (DCProutine.SendCommand(DCPHandle, "pGS 3", Rep_pGS, NbChar, NbTotalRep, 30000)) Then

            'Check if return ACK
            Try
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then

                    Dim idx As Byte
                    idx = 0
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS3.FeederEmpty = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS3.Cover = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS3.RibbonFlag = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGS3.PrintHead = Convert.ToByte(Rep_pGS.Substring(idx, 3))

                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            'Usb communication failed
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads three 3-character values from the "pGS 4" reply. There is no Try here, so an exception
    ''' from the ACK check or a Convert.ToByte call propagates to the caller. True means only that
    ''' SendCommand succeeded.
    ''' </summary>
    Private Function Get_pGS4_value() As Boolean
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        If (DCProutine.SendCommand(DCPHandle, "pGS 4", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
            'Check if return ACK
            If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                Dim idx As Byte
                idx = 0
                idx = Rep_pGS.IndexOf(":", idx) + 1
                pGS4.SmartContact = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                idx = Rep_pGS.IndexOf(":", idx) + 1
                pGS4.FlipCard = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                idx = Rep_pGS.IndexOf(":", idx) + 1
                pGS4.FlipAngle = Convert.ToByte(Rep_pGS.Substring(idx, 3))

            End If
        Else
            'Usb communication failed
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Like Get_pGS5_value, but the space search starts at idx + 1 and the slice is trimmed, so a
    ''' value with one leading space still ends at the following space. With ':' at 5 and characters
    ''' " 12 " after it, idx is 6, the space found is at 9, and " 12" is trimmed to "12".
    ''' </summary>
    Private Sub Get_pGST1_value()
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        Try
            If (DCProutine.SendCommand(DCPHandle, "pGST 1", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    ' As with pGS5, no ':' after index 0 zeroes all four values.
                    If (Rep_pGS.IndexOf(":") > 0) Then
                        Dim idx As Byte
                        idx = 0
                        idx = Rep_pGS.IndexOf(":", idx) + 1
                        pGST1.PWMFeederJam = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(" ", idx + 1) - idx).Trim())
                        idx = Rep_pGS.IndexOf(":", idx) + 1
                        pGST1.PWMManFedJam = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(" ", idx + 1) - idx).Trim())
                        idx = Rep_pGS.IndexOf(":", idx) + 1
                        pGST1.PWMOutBinJam = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(" ", idx + 1) - idx).Trim())
                        idx = Rep_pGS.IndexOf(":", idx) + 1
                        pGST1.PWMFedNearEnd = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(" ", idx + 1) - idx).Trim())
                    Else
                        pGST1.PWMFeederJam = 0
                        pGST1.PWMManFedJam = 0
                        pGST1.PWMOutBinJam = 0
                        pGST1.PWMFedNearEnd = 0
                    End If

                End If
            Else
                'Usb communication failed
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try

    End Sub

    ''' <summary>
    ''' Reads seven fixed-width 3-character values, one after each successive ':' of the "pGST"
    ''' reply, into pGST.
    ''' </summary>
    Private Sub Get_pGST_value()
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        Try
            If (DCProutine.SendCommand(DCPHandle, "pGST", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    Dim idx As Byte
                    idx = 0
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGST.PWMSynchro = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGST.PWMYellow = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGST.PWMBlue = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGST.PWMCardOut = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGST.PWMOutbin = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGST.PWMInsert = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGST.PWMMagnetic = Convert.ToByte(Rep_pGS.Substring(idx, 3))

                End If
            Else
                'Usb communication failed
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try

    End Sub

    ''' <summary>
    ''' Reads four 3-character values from the "pGOC" reply into pGOC, with the same
    ''' ':'-then-three-characters layout as the routines above.
    ''' </summary>
    Private Sub Get_pGOC_value()
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        Try
            If (DCProutine.SendCommand(DCPHandle, "pGOC", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    Dim idx As Byte
                    idx = 0
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGOC.XOffset = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGOC.YOffset = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGOC.EndOffset = Convert.ToByte(Rep_pGS.Substring(idx, 3))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGOC.PeelOffset = Convert.ToByte(Rep_pGS.Substring(idx, 3))

                End If
            Else
                'Usb communication failed
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try

    End Sub


#Region "Get Printer Functional info"

    ''' <summary>
    ''' Returns 1 only after ACK and all five single-character values parse. It returns 0 on send
    ''' failure, missing ACK or an exception, and in the exception case Vers1 may be partly updated.
    ''' </summary>
    Private Function Get_Vers1_value() As Byte

        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        If (DCProutine.SendCommand(DCPHandle, "Vers 1", Rep_pGS, NbChar, NbTotalRep, 30000)) Then

            'Check if return ACK
            Try
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then

                    Dim idx As Byte
                    idx = 0
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    ' Only one character is read per field, so each value must be a single digit 0
                    ' to 9; any other character throws.
                    Vers1.Type = Convert.ToByte(Rep_pGS.Substring(idx, 1))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    Vers1.Magnetic = Convert.ToByte(Rep_pGS.Substring(idx, 1))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    Vers1.Smart = Convert.ToByte(Rep_pGS.Substring(idx, 1))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    Vers1.ManualFeeder = Convert.ToByte(Rep_pGS.Substring(idx, 1))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    Vers1.Flipover = Convert.ToByte(Rep_pGS.Substring(idx, 1))
                    Return 1
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Sends two commands in turn. Each presence flag is True when the reply contains no "not",
    ''' compared case-sensitively. When a send fails or ACK is missing, the flag keeps its earlier
    ''' value and no message is shown.
    ''' </summary>
    Private Sub Get_Wifi_presence()

        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        Try
            If (DCProutine.SendCommand(DCPHandle, "pGSOMD", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    If (Rep_pGS.IndexOf("not", 0) = -1) Then
                        pWiFi.SomPresent = True

                    Else
                        pWiFi.SomPresent = False
                    End If
                End If

            End If
        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try
        ' The second query has its own Try, so a failure in the first still lets this one run.
        Try
            If (DCProutine.SendCommand(DCPHandle, "pGWFD", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    If (Rep_pGS.IndexOf("not", 0) = -1) Then
                        pWiFi.WiFiPresent = True

                    Else
                        pWiFi.WiFiPresent = False
                    End If
                End If

            End If
        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 when ACK is present and the single-digit type parses, otherwise 0.
    ''' PrinterType.Type changes only on success.
    ''' </summary>
    Private Function Get_PrinterType() As Byte

        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        If (DCProutine.SendCommand(DCPHandle, "pGPType", Rep_pGS, NbChar, NbTotalRep, 30000)) Then

            'Check if return ACK
            Try
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then

                    Dim idx As Byte
                    idx = 0
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    PrinterType.Type = Convert.ToByte(Rep_pGS.Substring(idx, 1))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    Return 1
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Fills pEth with three USB queries: DHCP state, then MAC, then IP. Each has its own Try, so
    ''' one failed step does not stop the others. A failed step leaves its pEth field unchanged.
    ''' </summary>
    Private Sub Get_Eth_config()

        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer

        '1ST we check if DHCP is on
        Try

            ' A 500 ms pause comes before each of the three commands.
            Wait_ms(500)
            If (DCProutine.SendCommand(DCPHandle, "pGDhcp", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                'Check if return ACK
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    ' DhcpOn becomes True whenever "ON" appears anywhere in the reply, matched
                    ' case-sensitively.
                    If (Rep_pGS.IndexOf("ON", 0) = -1) Then
                        pEth.DhcpOn = False
                    Else
                        pEth.DhcpOn = True
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("pGDhcp command did not get correct values, Please restart the printer once and retry")
        End Try

        ' Get MAC @
        Try

            Wait_ms(500)
            If (DCProutine.SendCommand(DCPHandle, "pGMcadr", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    Dim idx As Byte
                    ' The MAC text starts two characters past the first ':' and runs up to, but
                    ' not including, the last character of the reply. With ':' at 6 and a length
                    ' of 30, idx is 8 and Substring(8, 21) covers characters 8 to 28.
                    idx = (Rep_pGS.IndexOf(":")) + 2
                    pEth.MacAdr = Rep_pGS.Substring(idx, Rep_pGS.Length - 1 - idx)
                End If
            Else
                'Usb communication failed
            End If
        Catch ex As Exception
            MsgBox("pGMcadr command did not get correct values, Please restart the printer once and retry")
        End Try


        ' Get IP Address
        Try

            Wait_ms(500)
            If (DCProutine.SendCommand(DCPHandle, "pGIpadr", Rep_pGS, NbChar, NbTotalRep, 30000)) Then
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then
                    Dim idx As Byte
                    idx = ((Rep_pGS.IndexOf(":")) + 2)

                    Dim idx1 As Byte
                    ' The four octets are read from fixed offsets 12, 16, 20 and 24, three
                    ' characters each. The reply must keep exactly that layout for the address to
                    ' come out right.
                    idx1 = ((Rep_pGS.IndexOf(":")) + 5)

                    Dim IpBytesAdr(3) As Byte
                    ' The String-to-Byte assignment converts the three characters as a number. An
                    ' octet over 255 or a non-numeric slice throws, the Catch shows the message,
                    ' and pEth.IpAdr keeps its earlier value.
                    IpBytesAdr(0) = Rep_pGS.Substring(12, 3)
                    If IpBytesAdr(0) = 0 Then
                        IpBytesAdr(1) = 0
                        IpBytesAdr(2) = 0
                        IpBytesAdr(3) = 0
                    Else
                        idx = Rep_pGS.IndexOf(" ", idx) + 1
                        IpBytesAdr(1) = Rep_pGS.Substring(16, 3)

                        idx = Rep_pGS.IndexOf(" ", idx) + 2
                        IpBytesAdr(2) = Rep_pGS.Substring(20, 3)

                        idx = Rep_pGS.IndexOf(" ", idx) + 2
                        IpBytesAdr(3) = Rep_pGS.Substring(24, 3)
                    End If


                    ' Four bytes give an IPv4 address, in the order read.
                    pEth.IpAdr = New IPAddress(IpBytesAdr)

                End If
            Else
                'Usb communication failed
            End If
        Catch ex As Exception
            MsgBox("pGIPadr command did not get correct values, Please restart the printer once and retry")
        End Try

    End Sub

    ''' <summary>
    ''' Reads six values that use mixed separators. Search runs from the first ':' to '-'.
    ''' InterpanelNew and InterpanelEnd are the two '-'-separated values after the next ':'.
    ''' PrintNew and PrintEnd follow the next ':', the second ending at ','. PrintBlack runs from
    ''' the last ':' to the character before the reply's end. Returns 1 only if every value parses.
    ''' </summary>
    Private Function Get_pGSF_value() As Byte
        Dim Rep_pGS As String
        Rep_pGS = New String(" ", 128)

        If (DCPHandle < 1) Then
            DCPHandle = DCProutine.usb_open()
        End If
        Dim NbChar As Integer, NbTotalRep As Integer
        If (DCProutine.SendCommand(DCPHandle, "pGSF", Rep_pGS, NbChar, NbTotalRep, 30000)) Then

            'Check if return ACK
            Try
                If (Asc(Rep_pGS.Substring(NbTotalRep - 1, 1)) = ACK) Then

                    Dim idx As Byte
                    idx = 0
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGSF.Search = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf("-", idx) - idx))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    ' The two interpanel values use Int16, so unlike the Byte fields they accept
                    ' negative numbers and values above 255.
                    pGSF.InterpanelNew = Convert.ToInt16(Rep_pGS.Substring(idx, Rep_pGS.IndexOf("-", idx) - idx))
                    ' This step searches for '-' rather than ':', stepping past the separator
                    ' between the New and End values of the same field.
                    idx = Rep_pGS.IndexOf("-", idx) + 1
                    pGSF.InterpanelEnd = Convert.ToInt16(Rep_pGS.Substring(idx, Rep_pGS.IndexOf("-", idx) - idx))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    pGSF.PrintNew = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf("-", idx) - idx))
                    idx = Rep_pGS.IndexOf("-", idx) + 1
                    pGSF.PrintEnd = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.IndexOf(",", idx) - idx))
                    idx = Rep_pGS.IndexOf(":", idx) + 1
                    ' PrintBlack takes everything from idx to the reply's last character,
                    ' excluded. With a length of 40 and idx at 35, Substring(35, 4) covers
                    ' characters 35 to 38.
                    pGSF.PrintBlack = Convert.ToByte(Rep_pGS.Substring(idx, Rep_pGS.Length - 1 - idx))
                    Return 1
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        Return 0
    End Function

#End Region

End Class
