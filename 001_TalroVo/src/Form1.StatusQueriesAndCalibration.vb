' Queries a card printer over USB with short text commands, parses the fields of each reply into
' shared status structures, and uses those readings to calibrate the printer's optical sensors.
' Each query opens the USB handle on demand, sends one command through SendCommand, checks that
' the reply ends with ACK, then walks the reply from separator to separator converting fixed-width
' fields. CalibrateSensor raises a sensor's PWM drive step by step with "pSST", re-reading the
' sensor after each step, and finally refreshes the PWM table with Get_pGST_value. The button
' handlers run a calibration, show the reading and PWM, colour a status button, and store accepted
' values in MyDcpDbStruct; BtnSenAll_Click chains them in a fixed order.
Imports System.Text
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads five sensor values from the "pGS 2" reply. Each value is the three characters after
    ''' the next colon, taken in the order Synchro, CardOut, Outbin, Insert, Magnetic. If the reply
    ''' is not ACK, every pGS2 field keeps its previous value. There is no Try here, so a field that
    ''' does not convert raises to the caller.
    ''' </summary>
    Private Sub Get_pGS2_value()
        ' The reply buffer starts as 128 spaces. Only the first DCPReplyLen characters are treated
        ' as the reply, which is why the ACK test indexes with DCPReplyLen rather than the string
        ' length.
        Dim DCPReply As String = New String(" ", 128)
        Dim SentLen As Integer
        Dim DCPReplyLen As Integer

        ' A handle below 1 is taken to mean no open connection, so the device is opened lazily
        ' before the first command.
        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        If SendCommand(DCPHandle, "pGS 2", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                Dim offset As Byte
                offset = 0
                ' Each IndexOf starts just past the previous colon, so fields are read strictly
                ' left to right. For a reply such as "S:012 C:034", the first search finds the
                ' colon at index 1, so offset becomes 2 and "012" converts to 12. The next search
                ' starts from 2, finds the colon at 7, and reads "034".
                offset = DCPReply.IndexOf(":", offset) + 1
                pGS2.Synchro = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGS2.CardOut = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGS2.Outbin = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGS2.Insert = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGS2.Magnetic = Convert.ToByte(DCPReply.Substring(offset, 3))
            End If
        Else
            ' Shown only when SendCommand itself reports failure; a completed exchange with a
            ' non-ACK reply is silent.
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Same parsing pattern for "pGS 3", with four fields. Returns False only when the send fails.
    ''' A non-ACK reply, or a conversion error caught and shown below, still returns True.
    ''' </summary>
    Private Function Get_pGS3_value() As Boolean
        Dim DCPReply As String = New String(" ", 128)
        Dim SentLen As Integer
        Dim DCPReplyLen As Integer

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        If SendCommand(DCPHandle, "pGS 3", DCPReply, SentLen, DCPReplyLen) Then
            ' Conversion errors are shown to the user instead of propagating, and the pGS3 fields
            ' read before the error keep their new values.
            Try
                If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                    Dim offset As Byte
                    offset = 0
                    offset = DCPReply.IndexOf(":", offset) + 1
                    pGS3.FeederEmpty = Convert.ToByte(DCPReply.Substring(offset, 3))
                    offset = DCPReply.IndexOf(":", offset) + 1
                    pGS3.Cover = Convert.ToByte(DCPReply.Substring(offset, 3))
                    offset = DCPReply.IndexOf(":", offset) + 1
                    pGS3.RibbonFlag = Convert.ToByte(DCPReply.Substring(offset, 3))
                    offset = DCPReply.IndexOf(":", offset) + 1
                    pGS3.PrintHead = Convert.ToByte(DCPReply.Substring(offset, 3))
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads three fields from "pGS 4". Unlike Get_pGS3_value it has no Try, so a bad field raises
    ''' to the caller. It also returns True after any successful send, even when the reply is not
    ''' ACK.
    ''' </summary>
    Private Function Get_pGS4_value() As Boolean
        Dim DCPReply As String = New String(" ", 128)
        Dim SentLen As Integer
        Dim DCPReplyLen As Integer

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        If SendCommand(DCPHandle, "pGS 4", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                Dim offset As Byte
                offset = 0
                offset = DCPReply.IndexOf(":", offset) + 1
                pGS4.SmartContact = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGS4.FlipCard = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGS4.FlipAngle = Convert.ToByte(DCPReply.Substring(offset, 3))
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the seven PWM drive values from "pGST" into pGST. Both calibration routines call it
    ''' last, so the button handlers can display the PWM the printer ended on. A failed send is
    ''' silent and leaves pGST unchanged.
    ''' </summary>
    Private Sub Get_pGST_value()
        Dim DCPReply As String = New String(" ", 128)
        Dim SentLen As Integer
        Dim DCPReplyLen As Integer

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        If SendCommand(DCPHandle, "pGST", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                Dim offset As Byte
                offset = 0
                offset = DCPReply.IndexOf(":", offset) + 1
                pGST.PWMSynchro = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGST.PWMYellow = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGST.PWMBlue = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGST.PWMCardOut = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGST.PWMOutbin = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGST.PWMInsert = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGST.PWMMagnetic = Convert.ToByte(DCPReply.Substring(offset, 3))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads four offsets from "pGOC" into pGOC. A failed send or a non-ACK reply leaves the fields
    ''' unchanged and shows no message.
    ''' </summary>
    Private Sub Get_pGOC_value()
        Dim DCPReply As String = New String(" ", 128)
        Dim SentLen As Integer
        Dim DCPReplyLen As Integer

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        If SendCommand(DCPHandle, "pGOC", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                Dim offset As Byte
                offset = 0
                offset = DCPReply.IndexOf(":", offset) + 1
                pGOC.XOffset = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGOC.YOffset = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGOC.EndOffset = Convert.ToByte(DCPReply.Substring(offset, 3))
                offset = DCPReply.IndexOf(":", offset) + 1
                pGOC.PeelOffset = Convert.ToByte(DCPReply.Substring(offset, 3))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads five capability flags from "Vers 1". BtnCalibSenOutbin_Click relies on Type and
    ''' ManualFeeder to pick the card count it asks the operator to load.
    ''' </summary>
    Private Sub Get_Vers1_value()
        Dim DCPReply As String = New String(" ", 128)
        Dim SentLen As Integer
        Dim DCPReplyLen As Integer

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        If SendCommand(DCPHandle, "Vers 1", DCPReply, SentLen, DCPReplyLen) Then
            Try
                If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                    Dim offset As Byte
                    offset = 0
                    offset = DCPReply.IndexOf(":", offset) + 1
                    ' Here each field is a single character after the colon, so each flag can only
                    ' be 0 to 9. The status replies above use three characters instead.
                    Vers1.Type = Convert.ToByte(DCPReply.Substring(offset, 1))
                    offset = DCPReply.IndexOf(":", offset) + 1
                    Vers1.Magnetic = Convert.ToByte(DCPReply.Substring(offset, 1))
                    offset = DCPReply.IndexOf(":", offset) + 1
                    Vers1.Smart = Convert.ToByte(DCPReply.Substring(offset, 1))
                    offset = DCPReply.IndexOf(":", offset) + 1
                    Vers1.ManualFeeder = Convert.ToByte(DCPReply.Substring(offset, 1))
                    offset = DCPReply.IndexOf(":", offset) + 1
                    Vers1.Flipover = Convert.ToByte(DCPReply.Substring(offset, 1))
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Decides module presence from whether the reply text contains "not". The search is
    ''' case-sensitive, so any reply without that exact lowercase word counts as present.
    ''' </summary>
    Private Sub Get_Wifi_presence()
        Dim DCPReply As String = New String(" ", 128)
        Dim SentLen As Integer
        Dim DCPReplyLen As Integer

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If
        If SendCommand(DCPHandle, "pGSOMD", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                If DCPReply.IndexOf("not", 0) = -1 Then
                    pWiFi.SomPresent = True
                Else
                    pWiFi.SomPresent = False
                End If
            End If
        End If
        ' This second query runs even if the first send failed. In that case pWiFi.SomPresent
        ' simply keeps its previous value.
        If SendCommand(DCPHandle, "pGWFD", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                If DCPReply.IndexOf("not", 0) = -1 Then
                    pWiFi.WiFiPresent = True
                Else
                    pWiFi.WiFiPresent = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills pEth from three queries: the DHCP state, the MAC address as text, and the IP address
    ''' built from four decimal fields. Each query is independent, so a failure leaves only its own
    ''' field unchanged.
    ''' </summary>
    Private Sub Get_Eth_config()
        Dim DCPReply As String = New String(" ", 128)
        Dim SentLen As Integer
        Dim DCPReplyLen As Integer

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If
        If SendCommand(DCPHandle, "pGDhcp", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                ' The search for "ON" is case-sensitive: a reply without "ON" in capitals is
                ' recorded as DHCP off.
                If DCPReply.IndexOf("ON", 0) = -1 Then
                    pEth.DhcpOn = False
                Else
                    pEth.DhcpOn = True
                End If
            End If
        End If
        If SendCommand(DCPHandle, "pGMcadr", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                Dim offset As Byte
                ' Adding 2 skips the colon and the one character after it.
                offset = DCPReply.IndexOf(":") + 2
                ' Copies from offset up to, but not including, the final character of the DCPReply
                ' string.
                pEth.MacAdr = DCPReply.Substring(offset, DCPReply.Length - 1 - offset)
            End If
        End If
        If SendCommand(DCPHandle, "pGIpadr", DCPReply, SentLen, DCPReplyLen) Then
            If Asc(DCPReply.Substring(DCPReplyLen - 1, 1)) = ACK Then
                Dim offset As Byte
                ' Declaring myIpByte(3) gives four elements, indices 0 to 3, which is the array
                ' length IPAddress needs for an IPv4 address.
                Dim myIpByte(3) As Byte

                offset = DCPReply.IndexOf(":") + 2
                ' Assigning a String to a Byte relies on VB's implicit conversion, which requires
                ' Option Strict Off. "192" becomes 192, while a non-numeric field or one above 255
                ' throws.
                myIpByte(0) = DCPReply.Substring(offset, 3)
                ' A first octet of 0 is treated as no address: the remaining fields are not parsed
                ' and the result is 0.0.0.0.
                If myIpByte(0) = 0 Then
                    myIpByte(1) = 0
                    myIpByte(2) = 0
                    myIpByte(3) = 0
                Else
                    ' The second octet starts one character after the next space, and the third
                    ' and fourth start two characters after theirs. These steps fix the field
                    ' spacing that the parser accepts.
                    offset = DCPReply.IndexOf(" ", offset) + 1
                    myIpByte(1) = DCPReply.Substring(offset, 3)
                    offset = DCPReply.IndexOf(" ", offset) + 2
                    myIpByte(2) = DCPReply.Substring(offset, 3)
                    offset = DCPReply.IndexOf(" ", offset) + 2
                    ' The last octet takes everything up to the string's final character, so it
                    ' may be shorter than three digits.
                    myIpByte(3) = DCPReply.Substring(offset, DCPReply.Length - 1 - offset)
                End If
                ' A four-byte array makes this an IPv4 address.
                pEth.IpAdr = New System.Net.IPAddress(myIpByte)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raises the drive for one sensor, starting at MinPWMValue. Each step sends "pSST
    ''' &lt;sensor&gt; &lt;pwm&gt;", reads the sensors back with Get_pGS2_value and picks the field
    ''' matching the Sensor index. The step size shrinks as the reading approaches MinThSensValue.
    ''' </summary>
    Private Function CalibrateSensor(Sensor As Byte) As Boolean
        Dim DCPReply As String = New String(" ", 128)
        Dim LenDCPReply As Integer
        Dim SentLen As Integer
        Dim Pwm As Short

        Dim NewThSensValue As Byte
        Pwm = MinPWMValue
        NewThSensValue = 255
        ' Stops once the reading falls to 65% of MinThSensValue or the drive passes MaxPWMValue.
        ' Because NewThSensValue starts at 255, the reading never ends the loop before the first
        ' pass: 65% of any Byte is at most 166.
        While NewThSensValue > CInt(MinThSensValue * 0.65) And Pwm <= MaxPWMValue
            ' The command text is the sensor index and PWM joined by spaces; sensor 3 at PWM 40
            ' sends "pSST 3 40".
            If SendCommand(DCPHandle, "pSST " + Sensor.ToString + " " + Pwm.ToString, DCPReply, SentLen, LenDCPReply) Then
                If Asc(DCPReply.Substring(LenDCPReply - 1, 1)) = ACK Then
                    Get_pGS2_value()
                    Select Case Sensor
                        Case 0
                            NewThSensValue = pGS2.Synchro
                        Case 1
                            NewThSensValue = pGS1.YellowSens
                        Case 2
                            NewThSensValue = pGS1.BlueSens
                        Case 3
                            NewThSensValue = pGS2.CardOut
                        Case 4
                            NewThSensValue = pGS2.Outbin
                        Case 5
                            NewThSensValue = pGS2.Insert
                        Case 6
                            NewThSensValue = pGS2.Magnetic
                    End Select
                    ' With MinThSensValue = 100, a reading above 120 adds 15, 101 to 120 adds 5,
                    ' 81 to 100 adds 2, and 80 or below adds 1. The loop then exits once the
                    ' reading is 65 or lower. Pwm is a Short, so these additions cannot overflow
                    ' near 255.
                    If NewThSensValue > CInt(MinThSensValue * 1.2) Then
                        Pwm = Pwm + 15
                    Else
                        If NewThSensValue > MinThSensValue Then
                            Pwm = Pwm + 5
                        Else
                            If NewThSensValue > CInt(MinThSensValue * 0.8) Then
                                Pwm = Pwm + 2
                            Else
                                Pwm = Pwm + 1
                            End If
                        End If
                    End If
                Else
                    ' On a non-ACK reply, the two characters just before the final one are parsed
                    ' as a decimal error code and shown through DCPErrorCode. For example, a reply
                    ' ending in "12" and then its final character yields code 12.
                    MsgBox(DCPErrorCode(Convert.ToByte(DCPReply.Substring(LenDCPReply - 3, 2))))
                    Return False
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Return False
            End If
        End While
        Get_pGST_value()
        ' Returns False only when a send fails or the printer refuses a step. Reaching MaxPWMValue
        ' without hitting the target still returns True.
        Return True
    End Function

    ''' <summary>
    ''' Variant with a caller-chosen starting PWM and target reading. The loop stops once the
    ''' reading is at or below MinValue, or once Pwm passes MaxPWMValue. With MinValue = 78 (the
    ''' outbin case), the limits are 117 and 94: a reading of 130 adds 20, 100 adds 5, and 90 adds
    ''' 1. A reading at or below 78 adds nothing and ends the loop.
    ''' </summary>
    Private Function CalibrateSensor(Sensor As Byte, StartPWMValue As Byte, Optional MinValue As Byte = 30, Optional ByVal MaxValue As Byte = 178) As Boolean
        Dim DCPReply As String = New String(" ", 128)
        Dim LenDCPReply As Integer
        Dim SentLen As Integer
        Dim Pwm As Short

        Dim NewThSensValue As Byte
        Pwm = StartPWMValue
        NewThSensValue = 255
        While NewThSensValue > MinValue And Pwm <= MaxPWMValue
            If SendCommand(DCPHandle, "pSST " + Sensor.ToString + " " + Pwm.ToString, DCPReply, SentLen, LenDCPReply) Then
                If Asc(DCPReply.Substring(LenDCPReply - 1, 1)) = ACK Then
                    ' Sensors 1 and 2 report through pGS1, so they are re-read with
                    ' Get_pGS1_value. Every other sensor is re-read through pGS2.
                    If Sensor = 1 Or Sensor = 2 Then
                        Get_pGS1_value()
                    Else
                        Get_pGS2_value()
                    End If
                    Select Case Sensor
                        Case 0
                            NewThSensValue = pGS2.Synchro
                        Case 1
                            NewThSensValue = pGS1.YellowSens
                        Case 2
                            NewThSensValue = pGS1.BlueSens
                        Case 3
                            NewThSensValue = pGS2.CardOut
                        Case 4
                            NewThSensValue = pGS2.Outbin
                        Case 5
                            NewThSensValue = pGS2.Insert
                        Case 6
                            NewThSensValue = pGS2.Magnetic
                    End Select
                    If NewThSensValue > CInt(MinValue * 1.5) Then
                        Pwm = Pwm + 20
                    Else
                        If NewThSensValue > CInt(MinValue * 1.2) Then
                            Pwm = Pwm + 5
                        Else
                            If NewThSensValue > MinValue Then
                                Pwm = Pwm + 1
                            End If
                        End If
                    End If
                Else
                    MsgBox(DCPErrorCode(Convert.ToByte(DCPReply.Substring(LenDCPReply - 3, 2))))
                    Return False
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Return False
            End If
        End While
        Get_pGST_value()
        Return True
    End Function

    ''' <summary>
    ''' Sends "mFp 30 &lt;pwm&gt;" through the byte-buffer SendCommand overload with a 5000 timeout.
    ''' Returns the number after the colon in the reply, or 0 when the send fails or the reply is
    ''' not ACK.
    ''' </summary>
    Private Function Get_EncoderTagFlag(ByVal Pwm As Byte) As Integer
        Dim ReplyLen As Byte
        Dim SentLen As Byte
        Dim myReplyBuffer(63) As Byte
        Dim DcpReply As String
        Dim pos As Byte
        Dim EncoderTagFlag As Integer = 0

        If SendCommand(DCPHandle, "mFp 30 " + Pwm.ToString, myReplyBuffer, SentLen, ReplyLen, 5000) Then
            If myReplyBuffer(ReplyLen - 1) = ACK Then
                ' Decodes every byte except the final ACK as ASCII, so the parsed text excludes
                ' the acknowledgement.
                DcpReply = Encoding.ASCII.GetString(myReplyBuffer, 0, ReplyLen - 1)
                pos = DcpReply.IndexOf(":") + 1
                ' Takes the text from just after the colon to the end of the decoded reply and
                ' converts it implicitly to Integer; non-numeric text throws.
                EncoderTagFlag = DcpReply.Substring(pos, ReplyLen - 1 - pos)
            End If
        End If
        Return EncoderTagFlag
    End Function

    ''' <summary>
    ''' Reads five pairs of values from "pAS 2", allowing a 30000 timeout. All ten fields are zeroed
    ''' first, so a failed, refused or partial query leaves zeros rather than stale values. Each
    ''' pair is a four-character field after a colon (the Y value), followed by a three-character
    ''' field after the next space (the B value).
    ''' </summary>
    Private Sub Get_pAS_2_value()
        Dim ReplyLen As Integer
        Dim SentLen As Integer
        Dim myReplyBuffer(255) As Byte
        Dim DcpReply As String

        pAS2.YY = 0 : pAS2.BY = 0 : pAS2.YM = 0 : pAS2.BM = 0
        pAS2.YC = 0 : pAS2.BC = 0 : pAS2.YB = 0 : pAS2.BB = 0
        pAS2.YO = 0 : pAS2.BO = 0

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        If SendCommand(DCPHandle, "pAS 2", myReplyBuffer, SentLen, ReplyLen, 30000) Then
            Try
                If myReplyBuffer(ReplyLen - 1) = ACK Then
                    Dim pos As Byte

                    DcpReply = Encoding.ASCII.GetString(myReplyBuffer, 0, ReplyLen - 1)

                    pos = 0
                    ' IndexOf returns -1 when the character is absent, so adding 1 gives 0. Every
                    ' "pos > 0" test below uses that 0 to mean not found.
                    pos = DcpReply.IndexOf(":", 0) + 1
                    If pos > 0 Then
                        ' A four-character field such as " 045" still converts, because
                        ' Convert.ToByte accepts surrounding whitespace. A value above 255 throws
                        ' and is reported by the Catch.
                        pAS2.YY = Convert.ToByte(DcpReply.Substring(pos, 4))
                    Else
                        pAS2.YY = 0
                    End If
                    ' The search starts four characters past pos so it skips the Y field just read
                    ' before looking for the space that precedes the B field.
                    pos = DcpReply.IndexOf(" ", pos + 4) + 1
                    If pos > 0 Then
                        pAS2.BY = Convert.ToByte(DcpReply.Substring(pos, 3))
                    Else
                        pAS2.BY = 0
                    End If
                    pos = DcpReply.IndexOf(":", pos) + 1
                    If pos > 0 Then
                        pAS2.YM = Convert.ToByte(DcpReply.Substring(pos, 4))
                    Else
                        pAS2.YM = 0
                    End If
                    pos = DcpReply.IndexOf(" ", pos + 4) + 1
                    If pos > 0 Then
                        pAS2.BM = Convert.ToByte(DcpReply.Substring(pos, 3))
                    Else
                        pAS2.BM = 0
                    End If
                    pos = DcpReply.IndexOf(":", pos) + 1
                    If pos > 0 Then
                        pAS2.YC = Convert.ToByte(DcpReply.Substring(pos, 4))
                    Else
                        pAS2.YC = 0
                    End If
                    pos = DcpReply.IndexOf(" ", pos + 4) + 1
                    If pos > 0 Then
                        pAS2.BC = Convert.ToByte(DcpReply.Substring(pos, 3))
                    Else
                        pAS2.BC = 0
                    End If
                    pos = DcpReply.IndexOf(":", pos) + 1
                    If pos > 0 Then
                        pAS2.YB = Convert.ToByte(DcpReply.Substring(pos, 4))
                    Else
                        pAS2.YB = 0
                    End If
                    pos = DcpReply.IndexOf(" ", pos + 4) + 1
                    If pos > 0 Then
                        pAS2.BB = Convert.ToByte(DcpReply.Substring(pos, 3))
                    Else
                        pAS2.BB = 0
                    End If
                    pos = DcpReply.IndexOf(":", pos) + 1
                    If pos > 0 Then
                        pAS2.YO = Convert.ToByte(DcpReply.Substring(pos, 4))
                    Else
                        pAS2.YO = 0
                    End If
                    pos = DcpReply.IndexOf(" ", pos + 4) + 1
                    If pos > 0 Then
                        pAS2.BO = Convert.ToByte(DcpReply.Substring(pos, 3))
                    Else
                        pAS2.BO = 0
                    End If
                Else
                    ' A refused command is reported by parsing the two bytes before the last one
                    ' as a decimal error code.
                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(myReplyBuffer(ReplyLen - 3)) + Chr(myReplyBuffer(ReplyLen - 2)))))
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each radio button enables its own group, so only the selected option's controls can be
    ''' edited.
    ''' </summary>
    Private Sub RBtnEspresso_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnEspresso.CheckedChanged
        GrpEspresso.Enabled = RBtnEspresso.Checked
    End Sub

    Private Sub RBtnMoca_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnMoca.CheckedChanged
        GrpMoca.Enabled = RBtnMoca.Checked
    End Sub

    ''' <summary>
    ''' Resets every indicator to grey and every value label to "000", then runs each calibration
    ''' and check handler in sequence. Insert and magnetic calibration run only when their buttons
    ''' are enabled. Me.Refresh after each step repaints the results while the handlers keep the UI
    ''' thread busy.
    ''' </summary>
    Private Sub BtnSenAll_Click(sender As Object, e As EventArgs) Handles BtnSenAll.Click
        Dim Ctrl As Control

        For Each Ctrl In PanelSen.Controls
            If TypeOf (Ctrl) Is Button Then
                DirectCast(Ctrl, Button).BackColor = Color.DarkGray
            End If
        Next
        For Each Ctrl In PanelLblSen.Controls
            If TypeOf (Ctrl) Is Label Then
                DirectCast(Ctrl, Label).Text = "000"
            End If
        Next
        For Each Ctrl In PanelPwmSen.Controls
            If TypeOf (Ctrl) Is Label Then
                DirectCast(Ctrl, Label).Text = "000"
            End If
        Next
        ' The handlers are called directly, so they receive BtnSenAll's sender and arguments.
        BtnCalibSenSynchro_Click(sender, e)
        Me.Refresh()
        BtnCalibSenOutput_Click(sender, e)
        Me.Refresh()
        BtnCalibSenOutbin_Click(sender, e)
        Me.Refresh()
        If BtnCalibSenInsert.Enabled Then
            BtnCalibSenInsert_Click(sender, e)
            Me.Refresh()
        End If
        If BtnCalibSensMag.Enabled Then
            BtnCalibSensMag_Click(sender, e)
            Me.Refresh()
        End If
        BtnCheckSenCoperchio_Click(sender, e)
        Me.Refresh()
        BtncheckSenRotazioneFO_Click(sender, e)
        Me.Refresh()
        BtnCheckSenRibbonFlag_Click(sender, e)
        Me.Refresh()
        BtnCheckSenTag_Click(sender, e)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Disables the button and shows dark slate grey while calibration runs. On success, a reading
    ''' at or below MinThSensValue turns the indicator green and stores the reading and PWM; a
    ''' higher reading turns it red. If CalibrateSensor fails, the indicator stays dark slate grey
    ''' and nothing is stored.
    ''' </summary>
    Private Sub BtnCalibSenSynchro_Click(sender As Object, e As EventArgs) Handles BtnCalibSenSynchro.Click
        BtnCalibSenSynchro.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenSynchro.BackColor = Color.DarkSlateGray
        If CalibrateSensor(pGST_index.SynchroSens) Then
            LblSenSynchro.Text = pGS2.Synchro.ToString
            LblPwmSynchro.Text = pGST.PWMSynchro.ToString
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenSynchro.Enabled = True
            Exit Sub
        End If
        ' Only accepted calibrations are written to MyDcpDbStruct; a red result leaves the
        ' previously stored values in place.
        If pGS2.Synchro <= MinThSensValue Then
            BtnSenSynchro.BackColor = Color.LightGreen
            MyDcpDbStruct.SensIngressoCarta = pGS2.Synchro
            MyDcpDbStruct.PwmIngressoCarta = pGST.PWMSynchro
        Else
            BtnSenSynchro.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenSynchro.Enabled = True
    End Sub

    ''' <summary>
    ''' Same sequence as the synchro calibration, applied to the card-output sensor and its
    ''' pGS2.CardOut and pGST.PWMCardOut values.
    ''' </summary>
    Private Sub BtnCalibSenOutput_Click(sender As Object, e As EventArgs) Handles BtnCalibSenOutput.Click
        BtnCalibSenOutput.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenOutput.BackColor = Color.DarkSlateGray
        If CalibrateSensor(pGST_index.CardOutSens) Then
            LblSenOutput.Text = pGS2.CardOut.ToString
            LblPwmOutput.Text = pGST.PWMCardOut.ToString
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenOutput.Enabled = True
            Exit Sub
        End If
        If pGS2.CardOut <= MinThSensValue Then
            BtnSenOutput.BackColor = Color.LightGreen
            MyDcpDbStruct.SensUscitaCarta = pGS2.CardOut
            MyDcpDbStruct.PwmUscitaCarta = pGST.PWMCardOut
        Else
            BtnSenOutput.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenOutput.Enabled = True
    End Sub

    ''' <summary>
    ''' Asks the operator to load the outbin before calibrating. The card count is 88 when
    ''' Vers1.Type is non-zero and ManualFeeder is 0, and 33 otherwise.
    ''' </summary>
    Private Sub BtnCalibSenOutbin_Click(sender As Object, e As EventArgs) Handles BtnCalibSenOutbin.Click
        BtnCalibSenOutbin.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenOutbin.BackColor = Color.DarkSlateGray
        Get_Vers1_value()
        If Vers1.Type <> 0 And Vers1.ManualFeeder = 0 Then
            MsgBox("Insert 88 cards into outbin box and CLOSE the cover")
        Else
            MsgBox("Insert 33 cards into outbin box and CLOSE the cover", MsgBoxStyle.OkOnly, "Azione operatore necessaria")
        End If
        ' Uses the variant calibration starting at PWM 70 with a target reading of 78, and the
        ' default MaxValue.
        If CalibrateSensor(pGST_index.OutbinSens, 70, 78) Then
            LblSenOutbin.Text = pGS2.Outbin.ToString
            LblPwmOutbin.Text = pGST.PWMOutbin.ToString
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenOutbin.Enabled = True
            Exit Sub
        End If
        ' Acceptance compares against MinThSensValue, not the 78 used as the loop target, so the
        ' two thresholds are set independently.
        If pGS2.Outbin <= MinThSensValue Then
            BtnSenOutbin.BackColor = Color.LightGreen
            MyDcpDbStruct.SensOutbin = pGS2.Outbin
            MyDcpDbStruct.PwmOutbin = pGST.PWMOutbin
        Else
            BtnSenOutbin.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenOutbin.Enabled = True
    End Sub

End Class
