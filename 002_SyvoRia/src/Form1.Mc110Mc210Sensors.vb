' Event handlers for the sensor tab that calibrate and check printer sensors one at a time. They
' guide the operator with message boxes and show each result as a green or red status button plus
' value labels. Calibration handlers call CalibrateSensor with an index from pGST_index, then read
' the calibrated level from pGS2 and the PWM from pGST, and most copy both into MyDcpDbStruct on a
' pass. Check handlers read state through Get_pGS3_value, Get_pGS4_value or Get_pGPCard_val and
' exchange text commands with the device through SendCommand on the shared DCPHandle, treating a
' final ACK byte as success. The calibrate-all handler runs the single handlers in a fixed order,
' and the printer-type handler rearranges tabs and shows or hides the MC210 controls.
Imports System.IO
Imports System.Text
Imports SyvoRia.Db
Imports SyvoRia.DCProutine



Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "USER FUNCTION SENSOR TAB"

    ''' <summary>
    ''' Calibration of card path input sensor Mc110
    ''' </summary>
    Private Sub BtnCalibSenSynchro_MC110_Click(sender As Object, e As EventArgs) Handles BtnCalibSenSynchro_MC110.Click

        ' The trigger button stays disabled for the whole run so a second click cannot start an
        ' overlapping calibration; every exit path re-enables it and restores the cursor.
        BtnCalibSenSynchro_MC110.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        ' Dark slate grey marks a test in progress; if calibration fails the handler exits early
        ' and leaves this colour, so neither green nor red is shown.
        BtnSenSynchro_MC110.BackColor = Color.DarkSlateGray

        Dim stringa As String = vbCrLf & "SENSORS Tab :"
        stringa = vbCrLf + "Card Path Input Test:" + vbCrLf +
                  "Tested on:  " & Date.Today & " " & TimeString


        ' New calibration version
        If CalibrateSensor(pGST_index.SynchroSens) Then
            ' CalibrateSensor returned True, so pGS2 and pGST hold the values it settled on; they
            ' are shown in the labels before the threshold test.
            LblSenSynchro_MC110.Text = pGS2.Synchro.ToString
            LblPwmSynchro_MC110.Text = pGST.PWMSynchro.ToString
            stringa = "Sensor Value:" & LblSenSynchro_MC110.Text
            stringa = "PWM Used:" & LblPwmSynchro_MC110.Text
        Else
            ' On a failed calibration the labels keep their previous text and nothing is written
            ' to MyDcpDbStruct.
            Cursor.Current = Cursors.Default
            BtnCalibSenSynchro_MC110.Enabled = True
            Exit Sub
        End If

        ' The sensor passes when its calibrated reading is at or below MinThSensValue; only a
        ' passing reading and its PWM are saved, so a failure leaves the earlier stored values
        ' untouched.
        If pGS2.Synchro <= MinThSensValue Then
            BtnSenSynchro_MC110.BackColor = Color.LightGreen
            MyDcpDbStruct.SensIngressoCarta = pGS2.Synchro
            MyDcpDbStruct.PwmIngressoCarta = pGST.PWMSynchro
            stringa = "Sensors Tab: card path input sensor passed"
        Else
            BtnSenSynchro_MC110.BackColor = Color.Red
            stringa = "Sensors tab: card path input sensor Test failed"
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenSynchro_MC110.Enabled = True
    End Sub

    ''' <summary>
    ''' Calibration of single feeder sensor Mc110
    ''' </summary>
    Private Sub BtnCalibSenInsert_MC110_Click(sender As Object, e As EventArgs) Handles BtnCalibSenInsert_MC110.Click

        BtnCalibSenInsert_MC110.Enabled = False
        Cursor.Current = Cursors.WaitCursor


        BtnSenInsert_MC110.BackColor = Color.DarkSlateGray
        Dim stringa As String = vbCrLf & "Sensors tab: Single Feeder Sensor values and result:" + vbCrLf +
                  "Tested on:  " & Date.Today & " " & TimeString

        ' New calibration version
        If CalibrateSensor(pGST_index.InsertSens, 70, 40, 178) Then
            ' This calibration passes the extra arguments 70, 40 and 178 to CalibrateSensor; the
            ' outbin and magnetic handlers use 70 and 178 too, with 78 and 65 as the second value.
            LblSenInsert_MC110.Text = pGS2.Insert.ToString
            LblPwmInsert_MC110.Text = pGST.PWMInsert.ToString
            stringa = "Sensor Value:" & LblSenInsert_MC110.Text
            stringa = "PWM Used:" & LblPwmInsert_MC110.Text
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenInsert_MC110.Enabled = True
            Exit Sub
        End If

        ' Two-phase test: the calibrated reading taken first must be at or below MinThSensValue,
        ' then the operator adds a card and a fresh reading must reach MaxThSensValue.
        If pGS2.Insert <= MinThSensValue Then 'Check whether card present on tray when calibration starts
            ' Green here is only an interim state shown while the operator is prompted; the second
            ' reading overwrites it with the final result.
            BtnSenInsert_MC110.BackColor = Color.LightGreen
            MsgBox("Please insert a card in autofeeder and push it towards flipover", MsgBoxStyle.OkOnly, "User operation needed")
            Get_pGS2_value() 'Read the sensor values again

            ' The decision uses pGS2.Insert as it stands after the re-read, while the PWM saved
            ' below is still the one chosen by the calibration.
            If pGS2.Insert >= MaxThSensValue Then
                BtnSenInsert_MC110.BackColor = Color.LightGreen
                ' The stored sensor value is the card-present reading, not the calibrated value
                ' shown in LblSenInsert_MC110.
                MyDcpDbStruct.SensManualFeeder = pGS2.Insert
                MyDcpDbStruct.PwmManualFeeder = pGST.PWMInsert
                stringa = "Sensors tab: Single Feeder sensor passed"
            Else
                BtnSenInsert_MC110.BackColor = Color.Red
                stringa = "Sensors tab:Single Feeder sensor failed"
            End If

        Else 'Check whether card present on tray when calibration starts
            ' A first reading above MinThSensValue fails at once; the operator is never asked for
            ' a card and nothing is stored.
            BtnSenInsert_MC110.BackColor = Color.Red
            stringa = "Sensors tab: Single Feeder sensor failed"
        End If

        Cursor.Current = Cursors.Default
        BtnCalibSenInsert_MC110.Enabled = True

    End Sub

    ''' <summary>
    ''' Check of cover sensor Mc110
    ''' </summary>
    Private Sub BtnCheckSenCoperchio_MC110_Click(sender As Object, e As EventArgs) Handles BtnCheckSenCoperchio_MC110.Click

        BtnCheckSenCoperchio_MC110.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        BtnSenCoperchio_MC110.BackColor = Color.DarkSlateGray

        Dim stringa As String = vbCrLf & "Sensors tab: Check Cover Sensor Test:" + vbCrLf +
                  "Tested on:  " & Date.Today & " " & TimeString

        ' The sequence expects Cover to read 0 after the operator opens the door and 1 after
        ' closing it; both readings must match for a pass.
        MsgBox("Please OPEN the printhead/ribbon COVER DOOR", MsgBoxStyle.OkOnly, "User operation needed")
        ' If this first read fails, no colour is set and the button stays dark slate grey.
        If Get_pGS3_value() Then
            If pGS3.Cover = 0 Then
                MsgBox("Please CLOSE the printhead/ribbon COVER DOOR", MsgBoxStyle.OkOnly, "User operation needed")
                ' The decision that follows uses pGS3.Cover as it stands after this call.
                Get_pGS3_value()
                stringa = "Sensor Tab: Check cover sensor: Please CLOSE the printhead/ribbon COVER DOOR"
                If pGS3.Cover = 1 Then
                    ' The label shows "OK" rather than a number because this check compares only
                    ' against 0 and 1.
                    LblSenCoperchio_MC110.Text = "OK"
                    stringa = "Sensor Value:" & LblSenCoperchio_MC110.Text
                    BtnSenCoperchio_MC110.BackColor = Color.LightGreen
                    stringa = "Check Cover sensor passed"
                Else
                    BtnSenCoperchio_MC110.BackColor = Color.Red
                    stringa = "Check Cover sensor failed:Head cover not closed when prompted to the user"
                End If
            Else
                BtnSenCoperchio_MC110.BackColor = Color.Red
                stringa = "Check Cover sensor failed: Head cover not opened when prompted to the user"
            End If
        End If
        BtnCheckSenCoperchio_MC110.Enabled = True
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Check of flipover rotation
    ''' </summary>
    Private Sub BtncheckSenRotazioneFO_MC110_Click(sender As Object, e As EventArgs) Handles BtncheckSenRotazioneFO_MC110.Click

        BtncheckSenRotazioneFO_MC110.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        BtnSenRotazioneFO_MC110.BackColor = Color.DarkSlateGray
        Dim stringa As String = vbCrLf & "Sensors tab: Check Flip Over rotation Test:" + vbCrLf +
                  "Tested on:  " & Date.Today & " " & TimeString

        ' The rotation test requires FlipAngle to be 1 beforehand; any other starting value marks
        ' the test red without sending any command.
        If Get_pGS4_value() Then
            If pGS4.FlipAngle = 1 Then
                ' by is the 64-element receive buffer that SendCommand fills and iRxSize the count
                ' of bytes received, so by(iRxSize - 1) is the last byte of the reply.
                Dim by(63) As Byte
                Dim iReply As Integer
                Dim iRxSize As Integer
                ' After "mRp 2" is acknowledged, FlipAngle must have changed from 1 to 0 for a
                ' pass.
                If Not SendCommand(DCPHandle, "mRp 2", by, iReply, iRxSize, 2000) Then
                    MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Else
                    ' A reply whose last byte is not ACK leaves the colour dark slate grey.
                    If by(iRxSize - 1) = ACK Then
                        Get_pGS4_value()
                        If pGS4.FlipAngle = 0 Then
                            LblSenRotazioneFO_MC110.Text = "OK"
                            stringa = "Sensor Value:" & LblSenRotazioneFO_MC110.Text
                            BtnSenRotazioneFO_MC110.BackColor = Color.LightGreen
                            stringa = "Flip Over rotation passed"
                        Else
                            BtnSenRotazioneFO_MC110.BackColor = Color.Red
                            stringa = "Flip Over rotation failed"
                        End If
                    End If
                End If
                ' "mRp 0" is sent on every path once "mRp 2" has been attempted, whether the send
                ' failed, the test failed or it passed.
                SendCommand(DCPHandle, "mRp 0", by, iReply, iRxSize, 2000)
            Else
                BtnSenRotazioneFO_MC110.BackColor = Color.Red
            End If
        End If
        BtncheckSenRotazioneFO_MC110.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Check of Ribbon
    ''' </summary>

    Private Sub BtnCheckSenRibbonFlag_MC110_Click(sender As Object, e As EventArgs) Handles BtnCheckSenRibbonFlag_MC110.Click

        BtnCheckSenRibbonFlag_MC110.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim by(63) As Byte

        BtnSenRibbonFlag_MC110.BackColor = Color.DarkSlateGray
        Dim stringa As String = vbCrLf & "Sensors tab: Check Ribbon Test:" + vbCrLf +
                            "Tested on:  " & Date.Today & " " & TimeString
        ' Reset to "000" so a reply from an earlier run is not left on screen if this run never
        ' reads one.
        LblSenRibbonFlag_MC110.Text = "000"


        MsgBox("Please INSERT a BLACK Tagged ribbon and CLOSE the cover", MsgBoxStyle.OkOnly, "User operation needed")
        Dim iReply As Integer
        Dim iRxSize As Integer

        ' Only a closed cover (Cover not 0) lets the ribbon check go on; an open cover prompts a
        ' retry and a failed read does nothing, both leaving the button dark slate grey.
        If Get_pGS3_value() Then
            If pGS3.Cover = 0 Then
                MsgBox("Cover NOT closed, CLOSE the printhead/ribbon cover and RETRY", MsgBoxStyle.OkOnly, "User operation needed") ' Cover open
            Else
                If SendCommand(DCPHandle, "pGTF", by, iReply, iRxSize, 2000) Then ' Sends command to mc110
                    If by(iRxSize - 1) = ACK Then
                        ' The reply text is every byte before the trailing ACK, decoded as ASCII.
                        Dim dcpreply As String = Encoding.ASCII.GetString(by, 0, iRxSize - 1)
                        stringa = "Sensor Value:" & dcpreply
                        ' "Untagged" must be tested before "Tagged" because InStr would also find
                        ' "Tagged" inside "Untagged"; InStr returns a position, and any non-zero
                        ' position counts as True.
                        If InStr(dcpreply, "Untagged") Then
                            BtnSenRibbonFlag_MC110.BackColor = Color.Red
                            stringa = "Ribbon check failed"
                        ElseIf InStr(dcpreply, "Tagged") Then
                            BtnSenRibbonFlag_MC110.BackColor = Color.LightGreen
                            stringa = "Ribbon check passed"
                        Else
                            ' A reply containing neither word counts as a failure.
                            BtnSenRibbonFlag_MC110.BackColor = Color.Red
                        End If

                        LblSenRibbonFlag_MC110.Text = dcpreply
                        stringa = "Ribbon :" & LblSenRibbonFlag_MC110.Text
                    Else
                        BtnSenRibbonFlag_MC110.BackColor = Color.Red
                        stringa = "Ribbon check failed"
                    End If
                Else
                    MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                End If

                ' Does ribbon advance encoder look ok?
                If BtnSenRibbonFlag_MC110.BackColor <> Color.Red Then
                    ' Compares Get_EncoderTagFlag(150) with 1.4 times Get_EncoderTagFlag(100); the
                    ' check fails unless the first is larger. For example, 40 from the second call
                    ' gives a limit of 56, so 56 fails and 57 passes.
                    If (Get_EncoderTagFlag(150) <= (Get_EncoderTagFlag(100) * 1.4)) Then
                        MsgBox("Number of transition on ribbon ENCODER FLAG KO. Change the ribbon encoder board/cable and RETRY", MsgBoxStyle.OkOnly, "User operation needed")
                        BtnSenRibbonFlag_MC110.BackColor = Color.Red
                        stringa = "Ribbon check failed"
                    End If
                End If


                ' Is ribbon FAN on?
                If BtnSenRibbonFlag_MC110.BackColor <> Color.Red Then
                    ' Like the encoder check, this step runs whenever the colour is not red, which
                    ' includes the dark slate grey left when the pGTF send failed. After "DEBC 5"
                    ' is acknowledged, the pass rests only on the operator's Yes/No answer; a
                    ' reply without ACK leaves the colour as it was.
                    If SendCommand(DCPHandle, "DEBC 5", by, iReply, iRxSize, 2000) Then ' Sends command to mc110
                        If by(iRxSize - 1) = ACK Then
                            If MsgBox("Is the FAN ON?", MsgBoxStyle.YesNo, "User operation needed") = MsgBoxResult.Yes Then
                                BtnSenRibbonFlag_MC110.BackColor = Color.LightGreen
                            Else
                                BtnSenRibbonFlag_MC110.BackColor = Color.Red
                            End If
                        End If
                    End If
                End If

            End If
        End If
        BtnCheckSenRibbonFlag_MC110.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Calibrates the card path output sensor with the same flow as the input sensor: calibrate,
    ''' show values, pass at or below MinThSensValue, and on a pass store the reading and PWM in
    ''' MyDcpDbStruct.
    ''' </summary>
    Private Sub BtnCalibSenOutput_MC210_Click(sender As Object, e As EventArgs) Handles BtnCalibSenOutput_MC210.Click

        BtnCalibSenOutput_MC210.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        BtnSenOutput_MC210.BackColor = Color.DarkSlateGray
        Dim stringa As String = vbCrLf & "Sensors tab: Card Path Output Sensor Test:" + vbCrLf +
                  "Tested on:  " & Date.Today & " " & TimeString

        ' New calibration version
        If CalibrateSensor(pGST_index.CardOutSens) Then
            LblSenOutput_MC210.Text = pGS2.CardOut.ToString
            LblPwmOutput_MC210.Text = pGST.PWMCardOut.ToString
            stringa = "Sensor Value:" & LblSenOutput_MC210.Text
            stringa = "PWM Used:" & LblPwmOutput_MC210.Text
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenOutput_MC210.Enabled = True
            Exit Sub
        End If

        If pGS2.CardOut <= MinThSensValue Then
            BtnSenOutput_MC210.BackColor = Color.LightGreen
            MyDcpDbStruct.SensUscitaCarta = pGS2.CardOut
            MyDcpDbStruct.PwmUscitaCarta = pGST.PWMCardOut
            stringa = "Sensors Tab: card path output sensor passed"
        Else
            BtnSenOutput_MC210.BackColor = Color.Red
            stringa = "Sensors Tab: card path output sensor failed"
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenOutput_MC210.Enabled = True

    End Sub


    ''' <summary>
    ''' Outbin calibration is not part of the calibrate-all sequence, and
    ''' printer_type_SelectedIndexChanged hides its controls for both MC110 and MC210.
    ''' </summary>
    Private Sub BtnCalibSenOutbin_MC210_Click(sender As Object, e As EventArgs) Handles BtnCalibSenOutbin_MC210.Click

        BtnCalibSenOutbin_MC210.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        BtnSenOutbin_MC210.BackColor = Color.DarkSlateGray

        Dim stringa As String = vbCrLf & "Sensors tab: Outbin 30/80 Sensor Test:" + vbCrLf +
                  "Tested on:  " & Date.Today & " " & TimeString
        ' CalibrateSensor runs only after this prompt is dismissed, so the calibration is taken
        ' with the cards in place; the message suggests adding one or two cards if it fails.
        MsgBox("Please insert 40 cards into FRONT OUTBIN box and CLOSE it. If calibration fails try with one/two card more", MsgBoxStyle.OkOnly, "User operation needed")

        ' New calibration version
        If CalibrateSensor(pGST_index.OutbinSens, 70, 78, 178) Then
            LblSenOutbin_MC210.Text = pGS2.Outbin.ToString
            LblPwmOutbin_MC210.Text = pGST.PWMOutbin.ToString
            stringa = "Sensor Value:" & LblSenOutbin_MC210.Text
            stringa = "PWM Used:" & LblPwmOutbin_MC210.Text
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenOutbin_MC210.Enabled = True
            Exit Sub
        End If

        If pGS2.Outbin <= MinThSensValue Then
            BtnSenOutbin_MC210.BackColor = Color.LightGreen
            ' A pass stores the calibrated reading and PWM in SensOutbin and PwmOutbin.
            MyDcpDbStruct.SensOutbin = pGS2.Outbin
            MyDcpDbStruct.PwmOutbin = pGST.PWMOutbin
            stringa = "Sensors tab: Outbin 30/80 sensor passed"
        Else
            BtnSenOutbin_MC210.BackColor = Color.Red
            stringa = "Sensors tab : Outbin 30/80 sensor failed"
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenOutbin_MC210.Enabled = True
    End Sub

    ''' <summary>
    ''' Calibration of magnetic sensor in Mc210
    ''' </summary>
    Private Sub BtnCalibSenMag_MC210_Click(sender As Object, e As EventArgs) Handles BtnCalibSenMag_MC210.Click

        BtnCalibSenMag_MC210.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        BtnSenMag_MC210.BackColor = Color.DarkSlateGray

        Dim stringa As String = vbCrLf & "Magnetic Sensor values and result:" + vbCrLf +
                  "Tested on:  " & Date.Today & " " & TimeString


        ' New calibration version
        If CalibrateSensor(pGST_index.MagneticSens, 70, 65, 178) Then
            LblSenMag_MC210.Text = pGS2.Magnetic.ToString
            LblPwmMag_MC210.Text = pGST.PWMMagnetic.ToString
            stringa = "Sensor Value:" & LblSenMag_MC210.Text
            stringa = "PWM Used:" & LblPwmMag_MC210.Text
        Else
            Cursor.Current = Cursors.Default
            BtnCalibSenMag_MC210.Enabled = True
            Exit Sub
        End If

        ' A calibrated reading at or below MinThSensValue leads to a second phase with a card fed
        ' from the back; a higher reading fails at once with advice about the sensor position.
        If pGS2.Magnetic <= MinThSensValue Then 'Test if we are under the sensor min common value

            Dim by(63) As Byte
            Dim iReply As Integer
            Dim iRxSize As Integer
            ' The USB link is reopened before the card move. A positive handle is closed and
            ' reopened only if usb_close succeeds; otherwise a new handle is opened directly.
            If DCPHandle > 0 Then
                If usb_close(DCPHandle) Then
                    DCPHandle = usb_open()
                End If
            Else
                DCPHandle = usb_open()
            End If
            MsgBox("Please insert a card from the back and press enter", MsgBoxStyle.OkOnly, "User operation needed")
            ' "mCM 6 5" gets a 10000 ms timeout, against 2000 ms for the other commands in the
            ' sensor checks.
            If SendCommand(DCPHandle, "mCM 6 5", by, iReply, iRxSize, 10000) Then
                If by(iRxSize - 1) = ACK Then

                    Get_pGS2_value()
                    ' A pass requires the reading with the card present to reach MaxThSensValue;
                    ' unlike the other calibrations, no value is written to MyDcpDbStruct here.
                    If pGS2.Magnetic >= MaxThSensValue Then
                        BtnSenMag_MC210.BackColor = Color.LightGreen
                        stringa = "Magnetic sensor passed"
                    Else    ' Fail if mag sensor is not over the CSD value
                        MsgBox("The value of mag sensor is not over " & MaxThSensValue.ToString _
                               & vbCrLf & "Check the trasparence of reflective element mounted into the card path and eventually change it", MsgBoxStyle.OkOnly, "User operation needed")
                        BtnSenMag_MC210.BackColor = Color.Red
                        stringa = "Magnetic sensor failed"
                    End If
                Else
                    ' On a reply without ACK, the two bytes before the last are taken as
                    ' characters and parsed as a decimal number for DCPErrorCode. For example, '0'
                    ' and '7' give "07" and code 7; Convert.ToByte throws if they are not digits
                    ' or exceed 255.
                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(by(iRxSize - 3)) & Chr(by(iRxSize - 2)))))
                    BtnSenMag_MC210.BackColor = Color.Red
                    stringa = "Magnetic sensor failed"
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                BtnSenMag_MC210.BackColor = Color.Red
                stringa = "Magnetic sensor failed"
            End If
            ' "CleanP" is sent on every path of the second phase, pass or fail.
            SendCommand(DCPHandle, "CleanP", by, iReply, iRxSize, 10000)

        Else ' Test if we are under the sensor min common value
            MsgBox("The value of the mag sensor do not go under " & MinThSensValue.ToString _
                   & vbCrLf & "Check the position of the sensor mounted on mag module and eventually change it", MsgBoxStyle.OkOnly, "USB communication KO. Press Open USB Communication after power OFF/ON")
            BtnSenMag_MC210.BackColor = Color.Red
            stringa = "Magnetic sensor failed"

        End If ' Test if we are under the sensor min common value
        Cursor.Current = Cursors.Default
        BtnCalibSenMag_MC210.Enabled = True

    End Sub

    ''' <summary>
    ''' Calibration of all sensor
    ''' </summary>
    Private Sub BtnSenAll_MC110_Click(sender As Object, e As EventArgs) Handles BtnSenAll_MC110.Click

        Dim stringa As String = "Calibrate All selected:"

        ' Reset the view of sensor result checking
        For Each C As Control In PanelSen.Controls
            ' Status buttons in PanelSen turn dark grey and every label in PanelLblSen and
            ' PanelPwmSen goes back to "000", clearing results from earlier runs before the
            ' sequence starts.
            If TypeOf (C) Is Button Then
                Dim Btn As Button = DirectCast(C, Button)
                Btn.BackColor = Color.DarkGray
            End If
        Next C
        For Each C As Control In PanelLblSen.Controls
            If TypeOf (C) Is Label Then
                Dim Lbl As Label = DirectCast(C, Label)
                Lbl.Text = "000"
            End If
        Next C
        For Each C As Control In PanelPwmSen.Controls
            If TypeOf (C) Is Label Then
                Dim Lbl As Label = DirectCast(C, Label)
                Lbl.Text = "000"
            End If
        Next C

        ' The handlers are called directly on the UI thread, one after another, with the same
        ' sender and e. Me.Refresh after each repaints the form so its colours and values show
        ' before the next step's message boxes appear.
        BtnCalibSenSynchro_MC110_Click(sender, e)
        Me.Refresh()
        ' The feeder and magnetic steps run only if their buttons are enabled, so a button
        ' disabled elsewhere drops that step. Each handler re-enables its own button before
        ' returning.
        If BtnCalibSenInsert_MC110.Enabled Then
            BtnCalibSenInsert_MC110_Click(sender, e)
            Me.Refresh()
        End If

        BtnCheckSenCoperchio_MC110_Click(sender, e)
        Me.Refresh()

        BtncheckSenRotazioneFO_MC110_Click(sender, e)
        Me.Refresh()

        BtnCheckSenRibbonFlag_MC110_Click(sender, e)
        Me.Refresh()

        ' The MC210 steps are chosen from printer_type's current selection; the outbin calibration
        ' is not included.
        If (printer_type.SelectedItem = "MC210") Then
            BtnCalibSenOutput_MC210_Click(sender, e)
            Me.Refresh()

            If BtnCalibSenMag_MC210.Enabled Then
                BtnCalibSenMag_MC210_Click(sender, e)
                Me.Refresh()
            End If
        End If


    End Sub

#End Region

#Region "END USER OF SENSOR TAB"
    ''' <summary>
    ''' Printer selection from human interface
    ''' </summary>
    Private Sub printer_type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles printer_type.SelectedIndexChanged

        ' Each branch first removes TabPage2, TabPage3 and TabPage9 and then re-inserts pages at
        ' fixed indexes, so the layout follows only the current selection, not the previous one.
        ' For MC110 only the sensor page comes back, at index 6, and the MC210 controls and
        ' BtnBrowseToBack are hidden.
        If printer_type.SelectedItem = "MC110" Then

            TabPage9.Text = "Sensors_MC110"

            TabControlDCP.TabPages.Remove(TabPage2)
            TabControlDCP.TabPages.Remove(TabPage3)
            TabControlDCP.TabPages.Remove(TabPage9)

            TabControlDCP.TabPages.Insert(6, TabPage9)

            BtnCalibSenOutput_MC210.Hide()
            BtnCalibSenOutbin_MC210.Hide()
            BtnCalibSenMag_MC210.Hide()
            BtnSenOutput_MC210.Hide()
            BtnSenOutbin_MC210.Hide()
            BtnSenMag_MC210.Hide()
            LblPwmOutbin_MC210.Hide()
            LblPwmMag_MC210.Hide()
            LblSenOutbin_MC210.Hide()
            LblSenMag_MC210.Hide()
            LblSenOutput_MC210.Hide()
            LblPwmOutput_MC210.Hide()
            BtnBrowseToBack.Hide()
            Label25.Hide()
        ElseIf printer_type.SelectedItem = "MC210" Then
            ' MC210 puts TabPage3 at index 3 and the sensor page at index 6, and shows the output
            ' and magnetic controls while the outbin ones stay hidden.
            TabPage9.Text = "Sensors_MC210"
            TabControlDCP.TabPages.Remove(TabPage2)
            TabControlDCP.TabPages.Remove(TabPage3)
            TabControlDCP.TabPages.Remove(TabPage9)

            TabControlDCP.TabPages.Insert(3, TabPage3)
            TabControlDCP.TabPages.Insert(6, TabPage9)

            BtnCalibSenOutput_MC210.Show()
            BtnCalibSenOutbin_MC210.Hide()
            BtnCalibSenMag_MC210.Show()
            BtnSenOutput_MC210.Show()
            BtnSenOutbin_MC210.Hide()
            BtnSenMag_MC210.Show()
            BtnSenMag_MC210.Show()
            LblPwmOutbin_MC210.Hide()
            LblPwmMag_MC210.Show()
            LblSenOutbin_MC210.Hide()
            LblSenMag_MC210.Show()
            LblSenOutput_MC210.Show()
            LblPwmOutput_MC210.Show()
            BtnBrowseToBack.Show()
            Label25.Show()
        Else
            ' Any other selection brings back TabPage3 and TabPage2 instead of the sensor page and
            ' leaves control visibility as it was.
            TabControlDCP.TabPages.Remove(TabPage2)
            TabControlDCP.TabPages.Remove(TabPage3)
            TabControlDCP.TabPages.Remove(TabPage9)

            TabControlDCP.TabPages.Insert(3, TabPage3)
            TabControlDCP.TabPages.Insert(6, TabPage2)
        End If

    End Sub


#Region "FORCE CARD FROM TRAY TO FIR_TUNNEL MC110 SENSOR TAB"


    ''' <summary>
    ''' Used to insert a card from input to flipover
    ''' </summary>
    Private Sub Button66_MC110_Click(sender As Object, e As EventArgs) Handles Button66_MC110.Click

        Button66_MC110.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Button66_MC110.BackColor = Color.DarkGray

        Dim stringa As String = vbCrLf & "Input card from feeder to flipover clicked: Card movement from Feeder to flipover: " + vbCrLf +
                  "Tested on:  " & Date.Today & " " & TimeString

        Dim by(63) As Byte
        Dim iReply As Integer
        Dim iRxSize As Integer
        Dim MyNbCardToBrowse As Byte

        MyNbCardToBrowse = NbCardToBrowse

        MsgBox("Please add a card into the feeder")
        Try
            ' After the prompt the handler waits 500 ms and sends "pSCIO 0 0"; only when that is
            ' acknowledged does it send "mCM 1 2" with a 10000 ms timeout, whose ACK decides green
            ' or red.
            Wait_ms(500)
            If SendCommand(DCPHandle, "pSCIO 0 0", by, iReply, iRxSize, 2000) Then
                If by(iRxSize - 1) = ACK Then

                    If SendCommand(DCPHandle, "mCM 1 2", by, iReply, iRxSize, 10000) Then
                        If by(iRxSize - 1) = ACK Then
                            Button66_MC110.BackColor = Color.LightGreen
                        Else
                            Button66_MC110.BackColor = Color.Red
                        End If
                        Button66_MC110.Enabled = True
                    End If
                Else
                    ' The error code is parsed from the two bytes before the last, as in the
                    ' magnetic test; here any exception from the parse or the indexing is caught
                    ' below and its message shown.
                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(by(iRxSize - 3)) & Chr(by(iRxSize - 2)))))
                    Button66_MC110.BackColor = Color.Red
                End If
            End If
        Catch ex As Exception
            MsgBox(" " & vbCrLf & ex.Message)
        End Try
        ' Re-enabled on every path, including after an exception.
        Button66_MC110.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Card_detection_flipover_MC110_Click(sender As Object, e As EventArgs) Handles Card_detection_flipover_MC110.Click
        ' Green when pGPCard.Flipover is 1 and red when it is 0; any other value leaves the colour
        ' unchanged.
        Get_pGPCard_val()
        If pGPCard.Flipover = 1 Then
            Card_detection_flipover_MC110.BackColor = Color.LightGreen
        ElseIf pGPCard.Flipover = 0 Then
            Card_detection_flipover_MC110.BackColor = Color.Red
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Sends "CleanP" with a 5000 ms timeout and retries once if the last reply byte is not ACK. An
    ''' error code appears only when the retry also lacks ACK, a failed send shows nothing, and the
    ''' USB message appears only when DCPHandle is not positive.
    ''' </summary>
    Private Sub Button65_Click(sender As Object, e As EventArgs) Handles Button65.Click
        Cursor.Current = Cursors.WaitCursor

        Dim by(63) As Byte
        Dim iReply As Integer
        Dim iRxSize As Integer

        Dim stringa As String = "SENSOR TEST Tab: Clean Path clicked on: " + Date.Today & " " & TimeString
        If DCPHandle > 0 Then
            If SendCommand(DCPHandle, "CleanP", by, iReply, iRxSize, 5000) Then
                If by(iRxSize - 1) = ACK Then
                Else
                    If SendCommand(DCPHandle, "CleanP", by, iReply, iRxSize, 5000) Then
                        If by(iRxSize - 1) = ACK Then
                        Else
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(by(iRxSize - 3)) & Chr(by(iRxSize - 2)))))
                        End If
                    End If
                End If

            End If


        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    Private Sub Button64_Click(sender As Object, e As EventArgs) Handles Button64.Click
        ' This is the reverse of the flipover detection check: green when Flipover reads 0 and red
        ' when it reads 1.
        Get_pGPCard_val()
        If pGPCard.Flipover = 0 Then
            Button64.BackColor = Color.LightGreen
        ElseIf pGPCard.Flipover = 1 Then
            Button64.BackColor = Color.Red
        End If
    End Sub
#End Region


End Class
