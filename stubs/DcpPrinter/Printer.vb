' Stand-in (not the real product): the simulated DCP card printer at the end of the USB cable and
' of the LAN port. It answers the command frames the test tools send, from its own state, in the
' formats their parsers read; it refuses with two digits + NAK (pGFV and Clean 0/1: + EOT).
' Card stations: 1 feeder, 2 flip-over, 3 contact (smart), 5 print/encode, 6 rear slot/bin,
' 7 front out. Sensor reading = 230 - PWM (at least 0), plus 200 (at most 255) when something
' covers the sensor. Firmware download: the new version is the text of digits and dots at the
' start of the DCODE payload (e.g. a payload starting "1.00.07"); without one the version stays.
Friend Class Printer

    Private Const ACK As Char = ChrW(6), NAK As Char = ChrW(21), EOT As Char = ChrW(4), CR As Byte = 13
    Private Const Model As String = "DCP"
    Private Const PanelOrder As String = "YMCKO" ' mFp n, Prp side n and pAS 2 panel index

    ' A refusal: Answer throws it, Execute turns it into NN + NAK/EOT.
    Private Class Refusal
        Inherits Exception
        Friend ReadOnly Code As Integer
        Friend Sub New(code As Integer)
            Me.Code = code
        End Sub
    End Class

    ' A card in the printer; Tracks(1..3) is what is written on its magnetic stripe (at most Holds(t)
    ' characters a track: the rest of a longer buffer does not fit on it).
    Private Class Card
        Friend Tracks() As String = {"", "", "", ""}
    End Class

    Friend ReadOnly Scene As New Scene()

    ' Kept settings (the printer's flash).
    Private Pwm(23) As Integer ' by pSST sensor number: 0..6, 10..13; 20..23 jam thresholds
    Private Offsets() As Integer = {0, 0, 0, 0} ' X Y End Peel
    Private Sentinels() As Integer = {37, 59, 59}
    Private RibbonSetup() As Integer = {130, 1045, 1052, 80, 66, 92} ' pSSF
    Private Serial As String = "0000000", ProjectCode As String = "00000000"
    Private FwVersion As String = Nothing ' Nothing: the scene's FwVersion
    Private ProductType As Integer = -1 ' -1: the scene's PType

    ' Working state (lost at a cold reset).
    Private Stations(7) As Card
    Private Rotation As Integer ' flip-over: 0 home, 1 turned over (180), 2 across the path (90)
    Private Panel As Integer ' ribbon panel under the sensors
    Private WriteBuf() As String = {"", "", "", ""}, ReadBuf() As String = {"", "", "", ""}
    Private InputSource As Integer ' pSCIO: 0 feeder, 1 manual feeder (its output value is not modelled)
    Private Image As Byte() ' the last print image downloaded

    Friend Sub New()
        For s As Integer = 0 To 23
            Pwm(s) = 128
        Next
    End Sub

    Private Sub ColdReset()
        Stations = New Card(7) {}
        Rotation = 0
        Panel = 0
        WriteBuf = {"", "", "", ""}
        ReadBuf = {"", "", "", ""}
    End Sub

    ' One command frame's text (without ESC and CR) -> the reply with its terminator.
    Friend Function Execute(text As String) As String
        Dim a() As String = text.Split(" "c)
        Dim fault As String = Scene.Str("Refuse", "") ' a fault at the printer: "NN text" refuses the commands starting with text
        Try
            Need(fault.Length < 4 OrElse Not text.StartsWith(fault.Substring(3)), CInt(Val(fault)))
            Return Answer(a, text) & ACK
        Catch r As Refusal
            Return r.Code.ToString("00") & If(a(0) = "pGFV" OrElse a(0) = "Clean", EOT, NAK)
        End Try
    End Function

    Private Function Answer(a() As String, text As String) As String
        Dim v() As Integer
        Select Case a(0)
            Case "Vers"
                If a.Length = 1 Then Return Model & " " & If(FwVersion, Scene.Str("FwVersion", "1.00.05"))
                Nums(a, 1, 1, 1)
                Return String.Format("Type:{0} Mag:{1} Smart:{2} MFeed:{3} Flip:{4}", Opt("Type"), Opt("Magnetic"), Opt("Smart"), Opt("ManualFeeder"), Opt("Flipover"))
            Case "GTcp"
                Return "TCP:" & LanPort.Clients
            Case "RCold"
                ColdReset()
            Case "pGS"
                Select Case Nums(a, 1, 1, 5)(0)
                    Case 1 : Return String.Format("Y:{0:000} B:{1:000}", Reading(1), Reading(2))
                    Case 2 : Return String.Format("Sync:{0:000} Out:{1:000} Bin:{2:000} Ins:{3:000} Mag:{4:000}", Reading(0), Reading(3), Reading(4), Reading(5), Reading(6))
                    Case 3 : Return String.Format("Feed:{0:000} Cover:{1:000} Rib:{2:000} Head:001", If(CardsIn() > 0, 0, 1), If(Scene.CoverOpen, 0, 1), If(Scene.RibbonPanels = "", 0, 1))
                    Case 4 : Return String.Format("Smart:{0:000} FlipCard:{1:000} FlipAngle:{2:000}", Has(3), Has(2), If(Rotation = 2, 0, 1))
                    Case 5 : Return String.Format("FJam:{0:000} MJam:{1:000} OJam:{2:000} NearEnd:{3:000} ", Reading(10), Reading(11), Reading(12), Reading(13))
                End Select
            Case "pGST"
                If a.Length = 1 Then Return String.Format("Sync:{0:000} Yel:{1:000} Blu:{2:000} Out:{3:000} Bin:{4:000} Ins:{5:000} Mag:{6:000}", Pwm(0), Pwm(1), Pwm(2), Pwm(3), Pwm(4), Pwm(5), Pwm(6))
                Nums(a, 1, 1, 1)
                Return String.Format("FJam:{0:000} MJam:{1:000} OJam:{2:000} NearEnd:{3:000} ", Pwm(10), Pwm(11), Pwm(12), Pwm(13))
            Case "pSST"
                v = Nums(a, 2, 0, 255)
                Need(v(0) <= 6 OrElse (v(0) >= 10 AndAlso v(0) <= 13) OrElse v(0) >= 20 AndAlso v(0) <= 23, 2)
                Pwm(v(0)) = v(1)
            Case "pAS"
                Nums(a, 1, 2, 2)
                Need(Scene.RibbonPanels <> "", 15)
                Need(Not Scene.CoverOpen, 57)
                Pwm(1) = 180 : Pwm(2) = 180 ' a clear sensor then reads 50
                Dim r As New Text.StringBuilder()
                For i As Integer = 0 To 4
                    Panel = i
                    r.AppendFormat("{0}: {1:000} {2:000} ", PanelOrder(i), Reading(1), Reading(2))
                Next
                Return r.ToString().TrimEnd()
            Case "mFp"
                If a.Length = 3 AndAlso a(1) = "30" Then Return "Enc:" & Math.Max(0, Nums(a, 2, 0, 100000)(1) - 50)
                v = Nums(a, 1, 0, 4)
                Need(Scene.RibbonPanels <> "", 15)
                Need(Scene.RibbonPanels.Contains(PanelOrder(v(0))), 14)
                Panel = v(0)
            Case "pGOC"
                Return String.Format("X:{0:000} Y:{1:000} End:{2:000} Peel:{3:000}", Offsets(0), Offsets(1), Offsets(2), Offsets(3))
            Case "pSOC"
                Offsets = Nums(a, 4, 0, 255)
            Case "pGMSP"
                Return String.Format("SS:{0} {1} {2} ", Sentinels(0), Sentinels(1), Sentinels(2))
            Case "pSMSP"
                Sentinels = Nums(a, 3, 0, 255)
            Case "pGMCode"
                Return "MCode:" & ProjectCode
            Case "pSMCode"
                ProjectCode = Digits(a, 8)
            Case "pSSNUL"
                ' unlocks the serial; pSSNISO is taken locked or not (one tool sends it without)
            Case "pSSNISO"
                Serial = Digits(a, 7)
            Case "pGSN"
                Return Serial
            Case "pSHKN"
                Digits(a, 12) ' the printhead's serial: nothing reads it back
            Case "pSSF"
                v = Nums(a, 6, 0, 9999)
                Need(v(0) <= 255 AndAlso v(3) <= 255 AndAlso v(4) <= 255 AndAlso v(5) <= 255, 2)
                RibbonSetup = v
            Case "pGSF"
                Return String.Format("S:{0}- I:{1}-{2}- P:{3}-{4}, K:{5}", RibbonSetup(0), RibbonSetup(1), RibbonSetup(2), RibbonSetup(3), RibbonSetup(4), RibbonSetup(5))
            Case "pSPType"
                ProductType = Nums(a, 1, 0, 9)(0)
            Case "pGPType"
                Return "PType:" & If(ProductType < 0, Scene.Int("PType", 1), ProductType)
            Case "pGSOMD"
                Return If(Scene.Int("SOM", 0) <> 0, "SOM detected", "SOM not detected")
            Case "pGWFD"
                Return If(Scene.Int("WiFi", 0) <> 0, "WiFi detected", "WiFi not detected")
            Case "pGDhcp"
                Return If(Scene.Int("Dhcp", 1) <> 0, "DHCP:ON", "DHCP:OFF")
            Case "pGMcadr"
                Return "MAC: " & Scene.Str("MAC", "00:11:22:33:44:55")
            Case "pGIpadr"
                Dim ip As Net.IPAddress = Nothing
                If Not Net.IPAddress.TryParse(Scene.Str("IP", "127.0.0.1"), ip) Then ip = Net.IPAddress.Any
                Dim o() As Byte = ip.GetAddressBytes()
                Return String.Format("IP address: {0:000} {1:000} {2:000} {3:000}", o(0), o(1), o(2), o(3))
            Case "pGFV"
                Need(Scene.Int("JamBoardFw", 12) > 0, 9)
                Return "FV:" & Scene.Int("JamBoardFw", 12).ToString("00")
            Case "pGFMO"
                Return "FMO:" & If(Opt("ManualFeeder") > 0, 1, 0) & " "
            Case "pGTF"
                Need(Scene.RibbonPanels <> "", 15)
                Return If(Scene.Str("RibbonTag", "000031") = "", "Ribbon Untagged", "Ribbon Tagged")
            Case "pGFPn"
                Need(Scene.RibbonPanels <> "", 15)
                Return "PN:" & Scene.Str("RibbonTag", "000031")
            Case "pGPCard"
                Return String.Format("Prn:{0} Flip:{1} Smart:{2}", Has(5), Has(2), Has(3))
            Case "mCM"
                v = Nums(a, 2, 1, 7)
                MoveCard(v(0), v(1))
            Case "mRp"
                Need(Opt("Flipover") > 0, 9)
                Rotation = Nums(a, 1, 0, 2)(0)
            Case "CleanP"
                Stations = New Card(7) {}
                Rotation = 0
            Case "Clean"
                Nums(a, 1, 0, 1)
                Need(Not Scene.CoverOpen, 57)
                Need(Scene.RibbonPanels = "", 14)
                Need(Scene.Left("BackCard", 0) > 0, 8)
                Scene.Take("BackCard") ' the cleaning card runs through and out
            Case "pSCIO"
                InputSource = Nums(a, 2, 0, 1)(0)
            Case "pSCc", "pSBc", "STJOB", "DEBC", "pSPUSB", "pSFOO", "pSCPISO"
                ' settings and actions whose result no command reads: their parameters are checked
                Nums(a, Arity(a(0)), 0, 255)
            Case "pSPSC", "pSOSM"
                Need(Opt("Smart") > 0, 9)
                Nums(a, Arity(a(0)), 0, 1)
            Case "pSMC", "pSMS", "pSMT"
                Need(Opt("Magnetic") > 0, 9)
                Nums(a, Arity(a(0)), 0, 9999)
            Case "eMb"
                Need(Opt("Magnetic") > 0, 9)
                Need(a.Length >= 2, 4)
                WriteBuf(Nums({a(0), a(1)}, 1, 1, 3)(0)) = If(a.Length > 2, text.Substring(a(0).Length + a(1).Length + 2), "")
            Case "eMw"
                Need(Opt("Magnetic") > 0, 9)
                Dim t As Integer = Nums(a, 1, 0, 9)(0)
                Need(Stations(5) IsNot Nothing, 81)
                For k As Integer = 1 To 3
                    If t = k OrElse t = 0 OrElse t > 3 Then Stations(5).Tracks(k) = Strings.Left(WriteBuf(k), Holds(k))
                Next
            Case "eMr"
                Need(Opt("Magnetic") > 0, 9)
                Dim t As Integer = Nums(a, 1, 0, 3)(0)
                Need(Stations(5) IsNot Nothing, 81)
                If t > 0 Then
                    Need(Stations(5).Tracks(t) <> "", 82)
                    Return Stations(5).Tracks(t)
                End If
                Need(String.Concat(Stations(5).Tracks) <> "", 82)
                ReadBuf = CType(Stations(5).Tracks.Clone(), String())
            Case "eMbr"
                Need(Opt("Magnetic") > 0, 9)
                Return ReadBuf(Nums(a, 1, 1, 3)(0))
            Case "Prp"
                v = Nums(a, 2, 0, 4)
                Need(v(0) <= 1, 2)
                Need(Image IsNot Nothing, 85)
                Need(Scene.RibbonPanels <> "", 15)
                Need(Scene.RibbonPanels.Contains(PanelOrder(v(1))), 14)
                Need(Not Scene.CoverOpen, 57)
                Need(Stations(5) IsNot Nothing, 53)
            Case Else
                Throw New Refusal(1)
        End Select
        Return ""
    End Function

    ' A raw download (one Write that is not a command frame). False = refused (bad frame).
    Friend Function Download(d() As Byte) As Boolean
        If StartsWith(d, ChrW(27) & "DCODE ") OrElse StartsWith(d, ChrW(27) & "DCLCD ") Then
            ' ESC tag(6) length(4, big-endian) payload checksum(XOR of payload) CR
            If d.Length < 13 OrElse d.Length <> 13 + BigEndian(d, 7) OrElse d(d.Length - 1) <> CR Then Return False
            Dim payload(d.Length - 14) As Byte, cks As Byte = 0
            Array.Copy(d, 11, payload, 0, payload.Length)
            For Each b As Byte In payload
                cks = cks Xor b
            Next
            If cks <> d(d.Length - 2) Then Return False
            If d(2) = AscW("C"c) Then ' DCODE: the printer restarts with the new firmware
                Dim ver As String = ""
                Do While ver.Length < payload.Length AndAlso (Char.IsDigit(ChrW(payload(ver.Length))) OrElse payload(ver.Length) = AscW("."c))
                    ver &= ChrW(payload(ver.Length))
                Loop
                If ver <> "" AndAlso Char.IsDigit(ver(0)) Then FwVersion = ver
                ColdReset()
            End If ' DCLCD: the LCD firmware, nothing reads it back
        ElseIf StartsWith(d, "DFONT ") Then
            ' 9 header bytes, length L (4, big-endian), L payload bytes, CR
            If d.Length < 14 OrElse d.Length <> 14 + BigEndian(d, 9) OrElse d(d.Length - 1) <> CR Then Return False
        Else
            Image = d ' a print image (.prn / .k), printed by Prp
        End If
        Return True
    End Function

    ' --- helpers ---

    Private Shared Sub Need(ok As Boolean, code As Integer)
        If Not ok Then Throw New Refusal(code)
    End Sub

    ' The count numbers after the command word, each lo..hi: else 04 (how many) or 02 (value).
    Private Shared Function Nums(a() As String, count As Integer, lo As Integer, hi As Integer) As Integer()
        Need(a.Length - 1 = count, 4)
        Dim v(count - 1) As Integer
        For i As Integer = 0 To count - 1
            Need(Integer.TryParse(a(i + 1), Globalization.NumberStyles.None, Nothing, v(i)) AndAlso v(i) >= lo AndAlso v(i) <= hi, 2)
        Next
        Return v
    End Function

    ' One parameter of 1..max digits.
    Private Shared Function Digits(a() As String, max As Integer) As String
        Need(a.Length = 2, 4)
        Need(a(1).Length >= 1 AndAlso a(1).Length <= max AndAlso a(1).All(AddressOf Char.IsDigit), 2)
        Return a(1)
    End Function

    ' How many parameters the commands without a reply text take.
    Private Shared Function Arity(cmd As String) As Integer
        Select Case cmd
            Case "pSCPISO" : Return 0
            Case "pSCc" : Return 3
            Case "pSBc", "pSPSC", "pSMS", "pSMT" : Return 2
        End Select
        Return 1
    End Function

    ' Characters a stripe track holds: ISO tracks 1-3 76 / 37 / 104; the JIS track (Magnetic=2) 69.
    Private Function Holds(track As Integer) As Integer
        Return If(track = 1, 76, If(track = 3, 104, If(Opt("Magnetic") = 2, 69, 37)))
    End Function

    Private Function Opt(key As String) As Integer
        Return Scene.Int(key, 1)
    End Function

    Private Function Has(station As Integer) As Integer
        Return If(Stations(station) Is Nothing, 0, 1)
    End Function

    ' Cards waiting at the input chosen by pSCIO: 0 feeder, 1 manual feeder.
    Private Function CardsIn() As Integer
        Return If(InputSource = 1, Scene.Left("ManualFeederCard", 0), Scene.Left("FeederCards", 100))
    End Function

    Private Function Reading(sensor As Integer) As Integer
        Dim clear As Integer = Math.Max(0, 230 - Pwm(sensor))
        Return If(Covered(sensor), Math.Min(255, clear + 200), clear)
    End Function

    Private Function Covered(sensor As Integer) As Boolean
        Dim p As Char = If(Scene.RibbonPanels.Contains(PanelOrder(Panel)), PanelOrder(Panel), " "c)
        Select Case sensor
            Case 0 : Return Stations(2) IsNot Nothing ' synchro, at the flip-over entrance
            Case 1 : Return "MCK".IndexOf(p) >= 0 ' yellow LED sensor: passes through Y and O
            Case 2 : Return "YMK".IndexOf(p) >= 0 ' blue LED sensor: passes through C and O
            Case 5 : Return Scene.Left("ManualFeederCard", 0) > 0 ' insert: a card in the manual feeder
            Case 6 : Return Stations(5) IsNot Nothing ' magnetic: a card at the encoder
        End Select
        Return False
    End Function

    ' mCM src dst. No card to move: 11 feeder empty, 08 manual/back insertion, s4 output error
    ' of station s (24, 34, 54). Station taken: d3 input error of station d (23, 33, 53); a card
    ' waiting in the flip-over is sent out to the out bin as the move is refused with 23, so the
    ' same move sent again goes through.
    Private Sub MoveCard(src As Integer, dst As Integer)
        Need(src <> dst AndAlso "12356".Contains(CStr(src)) AndAlso "23567".Contains(CStr(dst)), 2)
        Need(Not Scene.CoverOpen, 57)
        Need(dst <> 3 OrElse Opt("Smart") > 0, 9)
        Need((src <> 2 AndAlso dst <> 2) OrElse Rotation <> 2, 74)
        Dim taken As Boolean = dst <= 5 AndAlso Stations(dst) IsNot Nothing
        If taken AndAlso dst = 2 Then Stations(2) = Nothing
        Need(Not taken, dst * 10 + 3)
        Dim c As Card
        Select Case src
            Case 1
                Need(CardsIn() > 0, If(InputSource = 1, 8, 11))
                Scene.Take(If(InputSource = 1, "ManualFeederCard", "FeederCards"))
                c = New Card()
            Case 6
                Need(Scene.Left("BackCard", 0) > 0, 8)
                Scene.Take("BackCard")
                c = New Card()
            Case Else
                c = Stations(src)
                Need(c IsNot Nothing, src * 10 + 4)
                Stations(src) = Nothing
        End Select
        If dst <= 5 Then Stations(dst) = c ' 6 and 7: the card leaves the printer
    End Sub

    Private Shared Function StartsWith(d() As Byte, tag As String) As Boolean
        If d.Length < tag.Length Then Return False
        For i As Integer = 0 To tag.Length - 1
            If d(i) <> AscW(tag(i)) Then Return False
        Next
        Return True
    End Function

    Private Shared Function BigEndian(d() As Byte, at As Integer) As Long
        Return (CLng(d(at)) << 24) Or (CLng(d(at + 1)) << 16) Or (CLng(d(at + 2)) << 8) Or d(at + 3)
    End Function

End Class
