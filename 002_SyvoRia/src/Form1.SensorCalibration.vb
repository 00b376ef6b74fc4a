' Calibrates and checks printer sensors over a USB command channel, and reads printer identity and
' settings into form-level structures. The CalibrateSensor overloads raise a sensor's PWM drive
' with the "pSST" command, re-reading the sensor after each step until the reading drops to a
' threshold or the PWM passes MaxPWMValue, then load the resulting PWM table. Each button handler
' disables its button, runs a calibration or check, colours a status button green or red, and
' copies accepted readings into MyDcpDbStruct. BtnSenAll_Click clears the panels and runs the
' handlers one after another. The reader helpers send one command, require the reply's last byte
' to be ACK, and parse the text before it.
Imports System.Security.AccessControl
Imports System.Windows.Forms.Design
Imports System.Data.SqlClient
Imports System.Data.DataTable
Imports System.DBNull
Imports System.IO.Ports


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "CalibrateSensor"

    ''' <summary>
    ''' Ramps the PWM from MinPWMValue and stops once the reading is at or below 65% of
    ''' MinThSensValue. The step size shrinks as the reading nears the threshold. Example with
    ''' MinThSensValue 100: a reading of 130 adds 15, 110 adds 5, 90 adds 2 and 70 adds 1, and a
    ''' reading of 65 or less ends the loop. Only the pGS2 status group is refreshed on each pass.
    ''' </summary>
    Private Function CalibrateSensor(ByVal Sensor As Byte) As Boolean
        ' The reply comes back in this string, with ReplyLen as its length, and its last character
        ' is the ACK or error marker.
        Dim CommandReply As String = New String(" "c, 128)
        Dim ReplyLen, SentLen As Integer
        ' Pwm is a Short so that it can pass 255 after a step of up to 15 without overflowing.
        ' The While test then ends the loop before an out-of-range value is sent.
        Dim Pwm As Short = MinPWMValue
        ' Starting at the Byte maximum makes the first While test pass, so at least one command is
        ' sent as long as the PWM starts within MaxPWMValue.
        Dim NewThSensValue As Byte = 255

        While (NewThSensValue > CInt(MinThSensValue * 0.65) And Pwm <= MaxPWMValue)
            ' The command text is "pSST <sensor> <pwm>". For example, sensor 3 at PWM 70 sends
            ' "pSST 3 70".
            If SendCommand(DCPHandle, "pSST " & Sensor.ToString & " " & Pwm.ToString, CommandReply, SentLen, ReplyLen, 30000) Then
                ' A reply that does not end in ACK carries a two-character error code just before
                ' its final character.
                If (Asc(CommandReply.Substring(ReplyLen - 1, 1)) = ASCIIparameter.ACK) Then

                    ' The sensor is re-read after each new PWM so that the reading reflects the
                    ' drive value just set.
                    Get_pGS2_value()
                    'we need to read the sensor 
                    Select Case Sensor
                        ' A Sensor index outside 0–6 leaves NewThSensValue unchanged, so the loop
                        ' can then end only when the PWM passes MaxPWMValue.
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
                    ' CInt rounds the scaled thresholds to whole numbers. The bands are compared
                    ' from the top down, so the largest step that fits is the one applied.
                    If NewThSensValue > CInt(MinThSensValue * 1.2) Then
                        Pwm += 15
                    ElseIf NewThSensValue > MinThSensValue Then
                        Pwm += 5
                    ElseIf NewThSensValue > CInt(MinThSensValue * 0.8) Then
                        Pwm += 2
                    Else
                        Pwm += 1
                    End If
                Else
                    ' The two characters before the final one are joined into the code that
                    ' DCPErrorCode turns into the message shown.
                    MsgBox(DCPErrorCode(CommandReply.Substring(ReplyLen - 3, 1) + CommandReply.Substring(ReplyLen - 2, 1)))
                    Return False
                End If
            Else
                ' On a failed send the method returns at once and skips the PWM table read.
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Return False
            End If

        End While
        'dopo il loop inseriamo qui la lettura del PWM letto con la command pGST
        Get_pGST_value()
        ' This returns True even when the loop ended on the PWM cap rather than on the reading, so
        ' callers must judge the result against MinThSensValue themselves. A send that fails or
        ' that the printer refuses returns False.
        Return True
    End Function
    ''' <summary>
    ''' Works like the first overload, but it starts at StartPWMValue, stops at MinValue itself
    ''' instead of a fraction of MinThSensValue, and refreshes whichever status group holds the
    ''' sensor. It also covers the indexes 10–13. With MinValue 40: a reading above 60 adds 10,
    ''' above 48 adds 5, and above 40 adds 1, and 40 or less ends the loop.
    ''' </summary>
    Private Function CalibrateSensor(ByVal Sensor As Byte, ByVal StartPWMValue As Byte, Optional ByVal MinValue As Byte = 30, Optional ByVal MaxValue As Byte = 178) As Boolean
        Dim CommandReply As String = New String(" "c, 128)
        Dim ReplyLen, SentLen As Integer
        Dim Pwm As Short = StartPWMValue
        Dim NewThSensValue As Byte = 255


        While (NewThSensValue > MinValue And Pwm <= MaxPWMValue)
            If SendCommand(DCPHandle, "pSST " & Sensor.ToString & " " & Pwm.ToString, CommandReply, SentLen, ReplyLen, 30000) Then
                If (Asc(CommandReply.Substring(ReplyLen - 1, 1)) = ASCIIparameter.ACK) Then
                    'we need to read the sensor 
                    Select Case Sensor
                        ' Sensors 1 and 2 live in pGS1; 0 and 3–6 live in pGS2; 10–13 live in
                        ' pGS5. Any other index refreshes nothing.
                        Case Is = 1, 2
                            Get_pGS1_value()
                        Case Is = 0, 3, 4, 5, 6
                            Get_pGS2_value()
                        Case 10 To 13
                            Get_pGS5_value()
                    End Select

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
                        Case 10
                            NewThSensValue = pGS5.JamFeeder
                        Case 11
                            NewThSensValue = pGS5.JamManFeeder
                        Case 12
                            NewThSensValue = pGS5.JamOutBin
                        Case 13
                            NewThSensValue = pGS5.FeederNearEnd
                    End Select
                    ' There is no step for a reading at or below MinValue, because the While test
                    ' ends the loop on that reading before another command is sent.
                    If NewThSensValue > CInt(MinValue * 1.5) Then
                        Pwm += 10
                    ElseIf NewThSensValue > CInt(MinValue * 1.2) Then
                        Pwm += 5
                    ElseIf NewThSensValue > MinValue Then
                        Pwm += 1
                    End If
                Else
                    MsgBox(DCPErrorCode(CommandReply.Substring(ReplyLen - 3, 1) + CommandReply.Substring(ReplyLen - 2, 1)))
                    Return False
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Return False
            End If
        End While
        'dopo il loop inseriamo qui la lettura del PWM letto con la command pGST
        Select Case Sensor
            ' The PWM table is read from pGST for indexes 0–9 and from pGST1 for 10–20. Any other
            ' index reads neither.
            Case 0 To 9
                Get_pGST_value()
            Case 10 To 20

                Get_pGST1_value()
        End Select
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Sends "mFp 30 &lt;pwm&gt;" and returns the number after the first colon of the reply,
    ''' leaving out the trailing ACK. It returns 0 when the send fails or the reply does not end in
    ''' ACK.
    ''' </summary>
    Private Function Get_EncoderTagFlag(ByVal Pwm As Integer) As Integer

        Dim ReplyBuffer() As Byte
        Dim SentLen As Byte
        Dim ReplyLen As Byte
        Dim TagFlag As Integer = 0
        ReDim ReplyBuffer(63)

        If SendCommand(DCPHandle, "mFp 30 " & Pwm.ToString, ReplyBuffer, SentLen, ReplyLen, 5000) Then
            If ReplyBuffer(ReplyLen - 1) = ASCIIparameter.ACK Then

                ' This takes the reply text without its last byte. Example: for a 4-byte reply
                ' "X:1" plus ACK, TempString is "X:1", index is 2, and the substring of length
                ' 4-1-2=1 is "1".
                Dim TempString As String = System.Text.Encoding.ASCII.GetString(ReplyBuffer, 0, ReplyLen - 1)
                Dim index As Byte = (TempString.IndexOf(":")) + 1
                ' The substring is converted implicitly from String to Integer. If there is no
                ' colon, IndexOf gives -1, so index is 0 and the whole text is used.
                TagFlag = TempString.Substring(index, ReplyLen - 1 - index)

            End If
        End If

        Return TagFlag
    End Function
    ''' <summary>
    ''' Sends "pAS 2" and fills the ten pAS2 fields from the reply. Every field is zeroed first, so
    ''' a failed send, a refused reply, or a parse exception part way through leaves the fields that
    ''' were not parsed at zero. The handle is opened first if it is not valid.
    ''' </summary>
    Private Sub Get_pAS_2_value()

        Dim ReplyBuffer() As Byte
        ReDim ReplyBuffer(255)
        pAS2.YY = 0
        pAS2.BY = 0

        pAS2.YM = 0
        pAS2.BM = 0

        pAS2.YC = 0
        pAS2.BC = 0

        pAS2.YB = 0
        pAS2.BB = 0


        pAS2.YO = 0
        pAS2.BO = 0

        If (DCPHandle < 1) Then
            DCPHandle = usb_open()
        End If
        Dim ReplyLen, SentLen As Integer

        If SendCommand(DCPHandle, "pAS 2", ReplyBuffer, SentLen, ReplyLen, 30000) Then
            Try
                If ReplyBuffer(ReplyLen - 1) = ASCIIparameter.ACK Then
                    Dim tempstring As String = System.Text.Encoding.ASCII.GetString(ReplyBuffer, 0, ReplyLen - 1)
                    'devo riempire i valori della struct pas2 withe values read 
                    'YY
                    Dim TempIndex As Byte = 0
                    ' The fields come in pairs: a Y value of 4 characters after a colon, then a B
                    ' value of 3 characters after the next space found at least 4 characters
                    ' further on. TempIndex is IndexOf+1, so "not found" (-1) becomes 0 and
                    ' selects the zero branch.
                    TempIndex = tempstring.IndexOf(":", 0) + 1
                    If TempIndex > 0 Then
                        ' Convert.ToByte throws on text that is not a number from 0 to 255. The
                        ' Catch then shows the message and leaves the remaining fields at zero.
                        pAS2.YY = Convert.ToByte(tempstring.Substring(TempIndex, 4))
                    Else
                        pAS2.YY = 0
                    End If
                    'BY
                    TempIndex = tempstring.IndexOf(" ", TempIndex + 4) + 1
                    If TempIndex > 0 Then
                        pAS2.BY = Convert.ToByte(tempstring.Substring(TempIndex, 3))
                    Else
                        pAS2.BY = 0
                    End If
                    'YM
                    TempIndex = tempstring.IndexOf(":", TempIndex) + 1
                    ' Each later colon search starts from the position of the previous B value, so
                    ' the pairs are read strictly left to right.
                    If TempIndex > 0 Then
                        pAS2.YM = Convert.ToByte(tempstring.Substring(TempIndex, 4))
                    Else
                        pAS2.YM = 0
                    End If
                    'BM
                    TempIndex = tempstring.IndexOf(" ", TempIndex + 4) + 1
                    If TempIndex > 0 Then
                        pAS2.BM = Convert.ToByte(tempstring.Substring(TempIndex, 3))
                    Else
                        pAS2.BM = 0
                    End If
                    'YC
                    TempIndex = tempstring.IndexOf(":", TempIndex) + 1
                    If TempIndex > 0 Then
                        pAS2.YC = Convert.ToByte(tempstring.Substring(TempIndex, 4))
                    Else
                        pAS2.YC = 0
                    End If
                    'BC
                    TempIndex = tempstring.IndexOf(" ", TempIndex + 4) + 1
                    If TempIndex > 0 Then
                        pAS2.BC = Convert.ToByte(tempstring.Substring(TempIndex, 3))
                    Else
                        pAS2.BC = 0
                    End If
                    'YB
                    TempIndex = tempstring.IndexOf(":", TempIndex) + 1
                    If TempIndex > 0 Then
                        pAS2.YB = Convert.ToByte(tempstring.Substring(TempIndex, 4))
                    Else
                        pAS2.YB = 0
                    End If
                    'BB
                    TempIndex = tempstring.IndexOf(" ", TempIndex + 4) + 1
                    If TempIndex > 0 Then
                        pAS2.BB = Convert.ToByte(tempstring.Substring(TempIndex, 3))
                    Else
                        pAS2.BB = 0
                    End If
                    'YO
                    TempIndex = tempstring.IndexOf(":", TempIndex) + 1
                    If TempIndex > 0 Then
                        pAS2.YO = Convert.ToByte(tempstring.Substring(TempIndex, 4))
                    Else
                        pAS2.YO = 0
                    End If
                    'BO
                    TempIndex = tempstring.IndexOf(" ", TempIndex + 4) + 1
                    If TempIndex > 0 Then
                        pAS2.BO = Convert.ToByte(tempstring.Substring(TempIndex, 3))
                    Else
                        pAS2.BO = 0
                    End If

                Else
                    ' Here the two error characters are converted to a Byte before the lookup,
                    ' unlike the calibration paths, which pass them as text.
                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReplyBuffer(ReplyLen - 3)) & Chr(ReplyBuffer(ReplyLen - 2)))))
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' FwVer is the last space-separated word of the reply with its trailing ACK removed, and
    ''' PrnName is the trimmed text before where that word first occurs. For example, "Model X 2.05"
    ''' plus ACK gives FwVer "2.05", PrnName "Model X" and SevenBit True, because the first
    ''' character "2" compares greater than 1. Any failure clears FwVer and returns False.
    ''' </summary>
    Private Function Get_Vers_value() As Boolean
        Dim CommandReply As String = New String(" "c, 128)
        Dim ReplyLen, SentLen As Integer

        If (DCPHandle < 1) Then
            DCPHandle = usb_open()
        End If

        If SendCommand(DCPHandle, "Vers", CommandReply, SentLen, ReplyLen, 30000) Then
            Try
                If Asc(CommandReply.Substring(ReplyLen - 1, 1)) = ASCIIparameter.ACK Then

                    Dim TempIndex As Byte = 0
                    Vers.FwVer = Split(CommandReply, " ").Last.TrimEnd(Chr(ASCIIparameter.ACK))
                    TempIndex = CommandReply.IndexOf(Vers.FwVer, 0) + 1
                    Vers.PrnName = CommandReply.Substring(0, TempIndex - 1).Trim

                    ' VB compares the one-character string with the number 1 numerically, so a
                    ' version that does not begin with a digit throws, and the Catch reports it.
                    If Vers.FwVer.Substring(0, 1) > 1 Then Vers.SevenBit = True Else Vers.SevenBit = False

                    Return True
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        Vers.FwVer = ""
        Return False

    End Function
    Private Sub Get_pGSN_value()
        Dim CommandReply As String = New String(" "c, 128)
        Dim ReplyLen, SentLen As Integer

        If (DCPHandle < 1) Then
            DCPHandle = usb_open()
        End If
        If SendCommand(DCPHandle, "pGSN", CommandReply, SentLen, ReplyLen, 30000) Then
            Try
                If Asc(CommandReply.Substring(ReplyLen - 1, 1)) = ASCIIparameter.ACK Then
                    ' The serial number is the whole reply string minus its last character, which
                    ' is taken to be the ACK.
                    pGSN.SerialNumber = CommandReply.Substring(0, CommandReply.Length - 1)

                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The version is read before the serial number, and both results are copied into MyDcpDbStruct
    ''' with no success check. After a failed read, FwVer is empty and SerialNumber keeps whatever
    ''' pGSN held before.
    ''' </summary>
    Private Sub Get_PrinterInfo()
        Get_Vers_value()
        MyDcpDbStruct.ProductNumber = Vers.PrnName
        MyDcpDbStruct.FWversion = Vers.FwVer
        Get_pGSN_value()
        MyDcpDbStruct.SerialNumber = pGSN.SerialNumber

    End Sub
    ''' <summary>
    ''' Clears pGFPn, sends "pGFPn", and keeps the text between the first colon and the final ACK
    ''' character.
    ''' </summary>
    Private Sub Get_PRTAG_value()
        Dim CommandReply As String = New String(" "c, 128)
        Dim ReplyLen, SentLen As Integer

        If (DCPHandle < 1) Then
            DCPHandle = usb_open()
        End If

        DCPTAG.pGFPn = ""
        If SendCommand(DCPHandle, "pGFPn", CommandReply, SentLen, ReplyLen, 30000) Then
            Try
                If Asc(CommandReply.Substring(ReplyLen - 1, 1)) = ASCIIparameter.ACK Then
                    ' Example: for a 7-character reply "PN:ABC" plus ACK, the colon is at index 2,
                    ' so the text starts at 3 with length 7-2-2=3, giving "ABC".
                    DCPTAG.pGFPn = CommandReply.Substring(CommandReply.IndexOf(":") + 1, CommandReply.Length - CommandReply.IndexOf(":") - 2)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If

    End Sub

#Region "DCP BOX"
#Region "ATTUATORI"
#Region "CALIBRAZIONE"


#End Region
#Region "VERIFICA"

#End Region
#End Region
#Region "SENSORI"
#Region "VERIFICA"


#End Region
#Region "CALIBRAZIONE"
    ''' <summary>
    ''' Resets every status button in PanelSen to DarkGray and every reading and PWM label to "000",
    ''' then runs the calibrations and checks in a fixed order. Insert and magnetic calibration run
    ''' only while their buttons are enabled. Refresh after each step repaints the form, since all
    ''' of this runs inside one click handler.
    ''' </summary>
    Private Sub BtnSenAll_Click(sender As Object, e As EventArgs) Handles BtnSenAll.Click

        For Each BTNSEN As Control In PanelSen.Controls
            If TypeOf BTNSEN Is Button Then
                Dim BTN As Button = CType(BTNSEN, Button)
                BTN.BackColor = Color.DarkGray
            End If
        Next
        For Each BTNSEN As Control In PanelLblSen.Controls
            If TypeOf BTNSEN Is Label Then
                Dim Lbl As Label = CType(BTNSEN, Label)
                Lbl.Text = "000"

            End If
        Next
        For Each BTNSEN As Control In PanelPwmSen.Controls
            If TypeOf BTNSEN Is Label Then
                Dim Lbl As Label = CType(BTNSEN, Label)
                Lbl.Text = "000"

            End If
        Next
        BtnCalibSenSynchro_Click(sender, e)
        Refresh()
        BtnCalibSenOutput_Click(sender, e)
        Refresh()
        BtnCalibSenOutbin_Click(sender, e)
        Refresh()
        If BtnCalibSenInsert.Enabled = True Then
            BtnCalibSenInsert_Click(sender, e)
            Refresh()
        End If
        If BtnCalibSensMag.Enabled = True Then
            BtnCalibSensMag_Click(sender, e)
            Refresh()
        End If
        BtnCheckSenCoperchio_Click(sender, e)
        Refresh()
        BtncheckSenRotazioneFO_Click(sender, e)
        Refresh()
        BtnCheckSenRibbonFlag_Click(sender, e)
        Refresh()
        BtnCheckSenTag_Click(sender, e)
        Refresh()
    End Sub
#Region "SENSORI"
#Region "CALIBRAZIONE"
    ''' <summary>
    ''' The status button stays DarkSlateGray if CalibrateSensor returns False. Otherwise the
    ''' reading and PWM are shown, and only a reading at or below MinThSensValue turns the button
    ''' green and is stored in MyDcpDbStruct.
    ''' </summary>
    Private Sub BtnCalibSenSynchro_Click(sender As Object, e As EventArgs) Handles BtnCalibSenSynchro.Click
        BtnCalibSenSynchro.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenSynchro.BackColor = Color.DarkSlateGray
        If CalibrateSensor(pGST_index.SynchroSens) Then

            LblSenSynchro.Text = pGS2.Synchro.ToString
            LblPwmSynchro.Text = pGST.PWMSynchro.ToString()
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenSynchro.Enabled = True
            Exit Sub
        End If
        If pGS2.Synchro <= MinThSensValue Then
            BtnSenSynchro.BackColor = Color.LightGreen
            'inseriamo nella DB la riga
            MyDcpDbStruct.SensIngressoCarta = pGS2.Synchro
            MyDcpDbStruct.PwmIngressoCarta = pGST.PWMSynchro
        Else
            BtnSenSynchro.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenSynchro.Enabled = True
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the Synchro handler for the card-out sensor. On a pass it stores
    ''' the reading and PWM into the SensUscitaCarta and PwmUscitaCarta fields.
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
            'inseriamo nella DB la riga
            MyDcpDbStruct.SensUscitaCarta = pGS2.CardOut
            MyDcpDbStruct.PwmUscitaCarta = pGST.PWMCardOut

        Else
            BtnSenOutput.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenOutput.Enabled = True
    End Sub
    ''' <summary>
    ''' Get_Vers1_value sets the number of cards the operator is asked to load. It is 88 when
    ''' Vers1.Type is non-zero and ManualFeeder is 0, otherwise 40. The prompt comes before
    ''' calibration so that the sensor is tuned with the cards in place.
    ''' </summary>
    Private Sub BtnCalibSenOutbin_Click(sender As Object, e As EventArgs) Handles BtnCalibSenOutbin.Click
        BtnCalibSenOutbin.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenOutbin.BackColor = Color.DarkSlateGray
        Get_Vers1_value()
        If Vers1.Type <> (0) And Vers1.ManualFeeder = 0 Then
            MsgBox("Insert 88 cards into outbin box and CLOSE the cover")
        Else
            MsgBox("Insert 40 cards into outbin box and CLOSE the cover", , "Azione operatore necessaria")
        End If
        ' This starts at PWM 70 and stops at a reading of 78 or less. Even so, the pass test below
        ' still uses MinThSensValue.
        If CalibrateSensor(pGST_index.OutbinSens, 70, 78) Then
            LblSenOutbin.Text = pGS2.Outbin.ToString
            LblPwmOutbin.Text = pGST.PWMOutbin.ToString

        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenOutbin.Enabled = True
            Exit Sub
        End If
        If pGS2.Outbin <= MinThSensValue Then
            BtnSenOutbin.BackColor = Color.LightGreen
            'inseriamo nella DB la riga
            MyDcpDbStruct.SensOutbin = pGS2.Outbin
            MyDcpDbStruct.PwmOutbin = pGST.PWMOutbin

        Else

            BtnSenOutbin.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenOutbin.Enabled = True
    End Sub
    ''' <summary>
    ''' Passing takes two stages. First, the empty reading after calibration (start 70, stop at 40)
    ''' must be at or below MinThSensValue. Then, with a card inserted by the operator, a fresh
    ''' reading must be at least MaxThSensValue. Only then are the card-present reading and the
    ''' calibrated PWM stored.
    ''' </summary>
    Private Sub BtnCalibSenInsert_Click(sender As Object, e As EventArgs) Handles BtnCalibSenInsert.Click
        BtnCalibSenInsert.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenInsert.BackColor = Color.DarkSlateGray
        If CalibrateSensor(pGST_index.InsertSens, 70, 40, 178) Then
            LblSenInsert.Text = pGS2.Insert.ToString
            LblPwmInsert.Text = pGST.PWMInsert.ToString
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenInsert.Enabled = True
            Exit Sub
        End If
        If pGS2.Insert <= MinThSensValue Then
            BtnSenInsert.BackColor = Color.LightGreen
            MsgBox("Insert a card into manual feeder in order to have at least 1 cm out of the printer")
            Get_pGS2_value()
            If pGS2.Insert >= MaxThSensValue Then
                BtnSenInsert.BackColor = Color.LightGreen
                'inseriamo nella DB la riga
                MyDcpDbStruct.SensManualFeeder = pGS2.Insert
                MyDcpDbStruct.PwmManualFeeder = pGST.PWMInsert
            Else
                BtnSenInsert.BackColor = Color.Red
            End If
        Else
            BtnSenInsert.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenInsert.Enabled = True
    End Sub
#Region "CALIBRAZIONE"
    ''' <summary>
    ''' After calibrating from PWM 70 down to 65, a reading at or below MinThSensValue leads to a
    ''' card test. The test sends "mCM 6 5", re-reads pGS2, and requires Magnetic to reach
    ''' MaxThSensValue. Nothing from this handler is written to MyDcpDbStruct.
    ''' </summary>
    Private Sub BtnCalibSensMag_Click(sender As Object, e As EventArgs) Handles BtnCalibSensMag.Click
        BtnCalibSensMag.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSensMag.BackColor = Color.DarkSlateGray
        If CalibrateSensor(pGST_index.MagneticSens, 70, 65, 178) Then
            LblSensMag.Text = pGS2.Magnetic.ToString
            LblPwmMag.Text = pGST.PWMMagnetic.ToString

        Else
            Cursor.Current = Cursors.Default
            BtnCalibSensMag.Enabled = True
            Exit Sub
        End If
        If pGS2.Magnetic <= MinThSensValue Then
            Dim ReplyBuffer() As Byte
            Dim SentLen, ReplyLen As Integer
            ReDim ReplyBuffer(63)
            ' An open handle is closed and reopened before the card test. If usb_close returns
            ' False, the old handle is kept.
            If (DCPHandle > 0) Then
                If (usb_close(DCPHandle)) Then
                    DCPHandle = usb_open()
                End If
            Else
                DCPHandle = usb_open()
            End If
            MsgBox("Please INSERT a card from the back with magnetic stripe close to side with red M")


            If SendCommand(DCPHandle, "mCM 6 5", ReplyBuffer, SentLen, ReplyLen, 10000) Then

                If ReplyBuffer(ReplyLen - 1) = ASCIIparameter.ACK Then
                    Get_pGS2_value()
                    If pGS2.Magnetic >= MaxThSensValue Then
                        BtnSensMag.BackColor = Color.LightGreen
                    Else
                        MsgBox("The value from the sensor is under the aspected threshold of " & MaxThSensValue.ToString & vbNewLine &
                               "Check the mag sensor inside the mag module(position and cable) and eventually change it")
                        BtnSensMag.BackColor = Color.Red
                    End If

                Else
                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReplyBuffer(ReplyLen - 3)) & Chr(ReplyBuffer(ReplyLen - 2)))))
                    BtnSensMag.BackColor = Color.Red
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                BtnSensMag.BackColor = Color.Red
            End If
            'eject card
            SendCommand(DCPHandle, "CleanP", ReplyBuffer, SentLen, ReplyLen, 10000)
        Else
            MsgBox("The value from sensor doesn't reach the minimum threshold of " & MinThSensValue.ToString & vbNewLine &
                   "Check the mag sensor inside the mag module(position and cable) and eventually change it")
            BtnSensMag.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSensMag.Enabled = True
    End Sub
#End Region

    ''' <summary>
    ''' Passes only if the cover reads 0 after the operator opens it and 1 after it is closed. If
    ''' the first status read fails, the button stays DarkSlateGray. The second read's return value
    ''' is not checked, so pGS3.Cover holds whatever that read left.
    ''' </summary>
    Private Sub BtnCheckSenCoperchio_Click(sender As Object, e As EventArgs) Handles BtnCheckSenCoperchio.Click
        BtnCheckSenCoperchio.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenCoperchio.BackColor = Color.DarkSlateGray
        MsgBox("OPEN Ribbon-Printhead Cover")
        If Get_pGS3_value() Then
            If pGS3.Cover = 0 Then
                MsgBox("CLOSE Ribbon-Printhead Cover")
                Get_pGS3_value()
                If pGS3.Cover = 1 Then
                    LblSenCoperchio.Text = "OK"
                    BtnSenCoperchio.BackColor = Color.LightGreen
                Else
                    BtnSenCoperchio.BackColor = Color.Red
                End If
            Else
                BtnSenCoperchio.BackColor = Color.Red
            End If
        End If
        BtnCheckSenCoperchio.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Passes when FlipAngle reads 1 at the start and 0 after "mRp 2" is accepted. A starting value
    ''' other than 1 turns the button red without moving anything. A refused "mRp 2" leaves the
    ''' status DarkSlateGray.
    ''' </summary>
    Private Sub BtncheckSenRotazioneFO_Click(sender As Object, e As EventArgs) Handles BtncheckSenRotazioneFO.Click
        Dim ReplyBuffer() As Byte
        Dim SentLen, ReplyLen As Integer

        BtncheckSenRotazioneFO.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenRotazioneFO.BackColor = Color.DarkSlateGray

        If Get_pGS4_value() Then
            If pGS4.FlipAngle = 1 Then
                ReDim ReplyBuffer(63)
                If SendCommand(DCPHandle, "mRp 2", ReplyBuffer, SentLen, ReplyLen, 2000) Then
                    If ReplyBuffer(ReplyLen - 1) = ASCIIparameter.ACK Then
                        Get_pGS4_value()
                        If pGS4.FlipAngle = 0 Then
                            LblSenRotazioneFO.Text = "OK"
                            BtnSenRotazioneFO.BackColor = Color.LightGreen
                        Else
                            BtnSenRotazioneFO.BackColor = Color.Red
                        End If
                    End If
                Else
                    MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                End If
                ' "mRp 0" is sent whenever the start value was 1, including after a failed send,
                ' and its reply is not checked.
                SendCommand(DCPHandle, "mRp 0", ReplyBuffer, SentLen, ReplyLen, 2000)
            Else
                BtnSenRotazioneFO.BackColor = Color.Red
            End If
        End If
        BtncheckSenRotazioneFO.Enabled = True
        Cursor.Current = Cursors.Default

    End Sub


#End Region
#End Region
#End Region
#End Region


#End Region

End Class
