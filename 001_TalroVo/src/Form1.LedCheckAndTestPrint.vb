' Event handlers on the main form that drive a card printer over the USB handle DCPHandle. Most
' steps send text commands with SendCommand and judge each reply by whether its last byte is ACK,
' and when it is not, by a two-digit code in the two bytes before it. The operator flow runs from
' panel-sensor calibration and an LED check against a YMCKO ribbon, through sending the file at
' OffsetFile and a five-panel test print, to reading and nudging the X, Y and end offsets. State
' passes between handlers through control properties: button back colours mark calibration and
' print results, and within this file BtnPrint1 is re-enabled only by a successful file send or
' path clean, while any offset nudge disables it. Each handler disables its own button and shows a
' wait cursor while the printer is busy.
Imports System
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.Ports
Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Runs the panel-sensor auto calibration. After the operator confirms the ribbon is in,
    ''' Get_pAS_2_value fills pAS2, and a non-zero pAS2.YY is taken as success. On success the PWM
    ''' values from pGST and the readings in pAS2 are copied into the labels and marked green. On
    ''' failure only the button turns red and the labels keep their old values.
    ''' </summary>
    Private Sub BtnAutoCalibPanelSensor_Click(sender As Object, e As EventArgs) Handles BtnAutoCalibPanelSensor.Click
        BtnAutoCalibPanelSensor.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnAutoCalibPanelSensor.BackColor = Color.DarkSlateGray
        ' MsgBox is modal, so the read below starts only after the operator has loaded the ribbon
        ' and dismissed the prompt.
        MsgBox("INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031) and CLOSE the cover")
        Get_pAS_2_value()

        ' This single test on pAS2.YY decides the outcome for all ten readings; no other field is
        ' checked for zero.
        If (pAS2.YY <> 0) Then
            Get_pGST_value()
            ' Label Text is assigned numeric fields directly, relying on VB's implicit conversion
            ' to String.
            LblPwmYellowLed.Text = pGST.PWMYellow
            LblPwmBlueLed.Text = pGST.PWMBlue
            ' The yellow and blue "Sen" labels repeat pAS2.YY and pAS2.BC, the same values shown
            ' below in LblYY and LblBC.
            LblSenYellowLed.Text = pAS2.YY
            LblSenBlueLed.Text = pAS2.BC
            BtnAutoCalibPanelSensor.BackColor = Color.LightGreen
            LblYY.Text = pAS2.YY
            LblYM.Text = pAS2.YM
            LblYC.Text = pAS2.YC
            LblYK.Text = pAS2.YB
            LblYO.Text = pAS2.YO
            LblYY.BackColor = Color.LightGreen
            LblYM.BackColor = Color.LightGreen
            LblYC.BackColor = Color.LightGreen
            LblYK.BackColor = Color.LightGreen
            LblYO.BackColor = Color.LightGreen
            LblBY.Text = pAS2.BY
            LblBM.Text = pAS2.BM
            LblBC.Text = pAS2.BC
            LblBK.Text = pAS2.BB
            LblBO.Text = pAS2.BO
            LblBY.BackColor = Color.LightGreen
            LblBM.BackColor = Color.LightGreen
            LblBC.BackColor = Color.LightGreen
            LblBK.BackColor = Color.LightGreen
            LblBO.BackColor = Color.LightGreen
        Else
            BtnAutoCalibPanelSensor.BackColor = Color.Red
            MsgBox("Auto calibration failed, try manually calibration of Yellow and Blue sensor separately")
        End If

        ' Re-enabled on both outcomes so the operator can run calibration again.
        BtnAutoCalibPanelSensor.Enabled = True
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Checks the sensor LEDs by moving the ribbon to each of five panels with "mFp 0" to "mFp 4"
    ''' and reading both sensors through Get_pGS1_value after each move. Each panel has its own
    ''' expected direction per sensor: where a reading should be low it must stay at or below
    ''' MinThSensValue, and where it should be high it must be at or above MaxThSensValue. A label
    ''' turns red when its reading falls on the wrong side.
    ''' </summary>
    Private Sub BtnCheckLed_Click(sender As Object, e As EventArgs) Handles BtnCheckLed.Click
        BtnCheckLed.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim SentLen As Int32
        Dim ReplyLen As Int32
        Dim ReceiveBuffer(0 To 63) As Byte
        Dim c As Byte = 5


        'verifica che i led siano stati calibrati
        If BtnSenYellowLed.BackColor <> Color.LightGreen Or BtnSenBlueLed.BackColor <> Color.LightGreen Then
            If (MsgBox("The leds are NOT calibrated, would you check the led anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        End If
        ' Blanks every label in PanelSenLed before the run, so readings from a previous check
        ' can't be mistaken for new ones.
        For Each ctl As Control In PanelSenLed.Controls
            If TypeOf ctl Is Label Then
                Dim l As Label = DirectCast(ctl, Label)
                l.Text = "000"
                l.BackColor = Color.DarkGray
            End If
        Next
        MsgBox("INSERT the ribbon support with an YMCKO ribbon")
        'verifica leggendo i sensori del pannello e comparando i valori col max, se i led sono accesi o no. Se ok p-led-cycle ok
        If (SendCommand(DCPHandle, "mFp 0", ReceiveBuffer, SentLen, ReplyLen, 15000)) Then

            ' On failure the two bytes before the last hold an error code as two ASCII digits. For
            ' example, bytes '1' and '2' concatenate to "12", Convert.ToByte turns that into 12,
            ' and DCPErrorCode maps it to the message shown.
            If (ReceiveBuffer(ReplyLen - 1) = ACK) Then
                Get_pGS1_value()
                LblYY.Text = pGS1.YellowSens.ToString
                ' On panel 0 the yellow reading must be low (at most MinThSensValue) and the blue
                ' reading high (at least MaxThSensValue); a yellow reading one above
                ' MinThSensValue turns LblYY red.
                If (pGS1.YellowSens > MinThSensValue) Then LblYY.BackColor = Color.Red Else LblYY.BackColor = Color.LightGreen
                LblBY.Text = pGS1.BlueSens.ToString
                If (pGS1.BlueSens < MaxThSensValue) Then LblBY.BackColor = Color.Red Else LblBY.BackColor = Color.LightGreen
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReceiveBuffer(ReplyLen - 3)) + Chr(ReceiveBuffer(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYY.BackColor = Color.Red
            LblBY.BackColor = Color.Red
        End If
        ' DoEvents lets the form repaint the labels set so far before the next blocking command,
        ' which can wait up to 15 seconds.
        Application.DoEvents()
        If (SendCommand(DCPHandle, "mFp 1", ReceiveBuffer, SentLen, ReplyLen, 15000)) Then

            If (ReceiveBuffer(ReplyLen - 1) = ACK) Then
                Get_pGS1_value()
                LblYM.Text = pGS1.YellowSens.ToString
                ' On panel 1 both sensors must read high, at least MaxThSensValue.
                If (pGS1.YellowSens < MaxThSensValue) Then LblYM.BackColor = Color.Red Else LblYM.BackColor = Color.LightGreen
                LblBM.Text = pGS1.BlueSens.ToString
                If (pGS1.BlueSens < MaxThSensValue) Then LblBM.BackColor = Color.Red Else LblBM.BackColor = Color.LightGreen
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReceiveBuffer(ReplyLen - 3)) + Chr(ReceiveBuffer(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYM.BackColor = Color.Red
            LblBM.BackColor = Color.Red
        End If
        Application.DoEvents()
        If (SendCommand(DCPHandle, "mFp 2", ReceiveBuffer, SentLen, ReplyLen, 15000)) Then

            If (ReceiveBuffer(ReplyLen - 1) = ACK) Then
                Get_pGS1_value()
                LblYC.Text = pGS1.YellowSens.ToString
                ' On panel 2 yellow must read high and blue must read low.
                If (pGS1.YellowSens < MaxThSensValue) Then LblYC.BackColor = Color.Red Else LblYC.BackColor = Color.LightGreen
                LblBC.Text = pGS1.BlueSens.ToString
                If (pGS1.BlueSens > MinThSensValue) Then LblBC.BackColor = Color.Red Else LblBC.BackColor = Color.LightGreen
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReceiveBuffer(ReplyLen - 3)) + Chr(ReceiveBuffer(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYC.BackColor = Color.Red
            LblBC.BackColor = Color.Red
        End If
        Application.DoEvents()
        If (SendCommand(DCPHandle, "mFp 3", ReceiveBuffer, SentLen, ReplyLen, 15000)) Then

            If (ReceiveBuffer(ReplyLen - 1) = ACK) Then
                Get_pGS1_value()
                LblYK.Text = pGS1.YellowSens.ToString
                ' On panel 3 both sensors must read high.
                If (pGS1.YellowSens < MaxThSensValue) Then LblYK.BackColor = Color.Red Else LblYK.BackColor = Color.LightGreen
                LblBK.Text = pGS1.BlueSens.ToString
                If (pGS1.BlueSens < MaxThSensValue) Then LblBK.BackColor = Color.Red Else LblBK.BackColor = Color.LightGreen
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReceiveBuffer(ReplyLen - 3)) + Chr(ReceiveBuffer(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYK.BackColor = Color.Red
            LblBK.BackColor = Color.Red
        End If
        Application.DoEvents()
        If (SendCommand(DCPHandle, "mFp 4", ReceiveBuffer, SentLen, ReplyLen, 15000)) Then

            If (ReceiveBuffer(ReplyLen - 1) = ACK) Then
                Get_pGS1_value()
                LblYO.Text = pGS1.YellowSens.ToString
                ' On panel 4 both sensors must read low, at most MinThSensValue.
                If (pGS1.YellowSens > MinThSensValue) Then LblYO.BackColor = Color.Red Else LblYO.BackColor = Color.LightGreen
                LblBO.Text = pGS1.BlueSens.ToString
                If (pGS1.BlueSens > MinThSensValue) Then LblBO.BackColor = Color.Red Else LblBO.BackColor = Color.LightGreen
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReceiveBuffer(ReplyLen - 3)) + Chr(ReceiveBuffer(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYO.BackColor = Color.Red
            LblBO.BackColor = Color.Red
        End If
        ' Reached after all five panels whether or not each one passed; the label colours carry
        ' the per-panel result.
        Cursor.Current = Cursors.Default
        BtnCheckLed.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads the whole file named by OffsetFile into memory and sends it to the printer with
    ''' SendFileToUsb. A successful send unlocks the print test by enabling BtnPrint1 and setting
    ''' PrintEnabled.
    ''' </summary>
    Private Sub BtnSendFileToPrint1_Click(sender As Object, e As EventArgs) Handles BtnSendFileToPrint1.Click
        BtnSendFileToPrint1.Enabled = False
        ' BtnPrint1 stays disabled after this handler unless the send succeeds.
        BtnPrint1.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim byFile2 As Byte()
        Dim bytesSent As Int32
        Dim fs As FileStream
        Dim br2 As BinaryReader
        Dim ofd As OpenFileDialog

        ' A handle of zero or below means the USB link is not open, so nothing is read or sent and
        ' printing is marked unavailable.
        If DCPHandle > 0 Then

            ofd = New OpenFileDialog()
            ofd.InitialDirectory = Application.StartupPath
            ' The path read is OffsetFile; FileStream resolves a relative path against the
            ' process's current directory.
            ofd.FileName = OffsetFile

            fs = New FileStream(ofd.FileName, FileMode.Open, FileAccess.Read)
            br2 = New BinaryReader(fs)
            ' ReadBytes takes the full file length, so the entire file goes out as one buffer of
            ' byFile2.Count bytes with a 5 second timeout.
            byFile2 = br2.ReadBytes(fs.Length)
            If SendFileToUsb(DCPHandle, byFile2, byFile2.Count, bytesSent, 5000) = False Then
                MsgBox("File download failed, power OFF/ON the printer and retry")
            Else
                BtnPrint1.Enabled = True
                PrintEnabled = True
            End If

            ' The reader and stream are closed on both outcomes of the send.
            br2.Close()
            fs.Close()
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            PrintEnabled = False
        End If
        Cursor.Current = Cursors.Default
        BtnSendFileToPrint1.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs the test print as a chain of commands, each sent only if the previous one answered ACK.
    ''' The chain is "mCM 1 2", "mCM 2 5", then "Prp 0 0" to "Prp 0 4" for the yellow, magenta,
    ''' cyan, black and overlay panels as the messages name them, and finally "mCM 5 6". A non-ACK
    ''' reply shows a step-specific message and enables BtnCleanPath1, while a False from
    ''' SendCommand only turns the button red.
    ''' </summary>
    Private Sub BtnPrint1_Click(sender As Object, e As EventArgs) Handles BtnPrint1.Click
        BtnPrint1.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim SentLen As Int32
        Dim ReplyLen As Int32
        Dim receiveBuffer(0 To 63) As Byte

        ' The result of "pSCc 0 15 15" does not gate the chain: a failure is reported and the
        ' print sequence still starts.
        If (SendCommand(DCPHandle, "pSCc 0 15 15", receiveBuffer, SentLen, ReplyLen, 2000) = True) Then
            If (receiveBuffer(ReplyLen - 1) <> ACK) Then
                ' Shows the numeric code parsed from the two digit bytes, not its DCPErrorCode
                ' text.
                MsgBox(Convert.ToByte(Chr(receiveBuffer(ReplyLen - 3)) + Chr(receiveBuffer(ReplyLen - 2))))
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
        If (SendCommand(DCPHandle, "mCM 1 2", receiveBuffer, SentLen, ReplyLen, 5000)) Then
            If (receiveBuffer(ReplyLen - 1) = ACK) Then
                If (SendCommand(DCPHandle, "mCM 2 5", receiveBuffer, SentLen, ReplyLen, 2000)) Then
                    If (receiveBuffer(ReplyLen - 1) = ACK) Then
                        If (SendCommand(DCPHandle, "Prp 0 0", receiveBuffer, SentLen, ReplyLen, 10000)) Then
                            If (receiveBuffer(ReplyLen - 1) = ACK) Then
                                If (SendCommand(DCPHandle, "Prp 0 1", receiveBuffer, SentLen, ReplyLen, 10000)) Then
                                    If (receiveBuffer(ReplyLen - 1) = ACK) Then
                                        If (SendCommand(DCPHandle, "Prp 0 2", receiveBuffer, SentLen, ReplyLen, 10000)) Then
                                            If (receiveBuffer(ReplyLen - 1) = ACK) Then
                                                If (SendCommand(DCPHandle, "Prp 0 3", receiveBuffer, SentLen, ReplyLen, 10000)) Then
                                                    If (receiveBuffer(ReplyLen - 1) = ACK) Then

                                                        If (SendCommand(DCPHandle, "Prp 0 4", receiveBuffer, SentLen, ReplyLen, 10000)) Then
                                                            If (receiveBuffer(ReplyLen - 1) = ACK) Then
                                                                ' Only an ACK to this last command, after all five
                                                                ' panels, turns the button green.
                                                                If (SendCommand(DCPHandle, "mCM 5 6", receiveBuffer, SentLen, ReplyLen, 10000)) Then
                                                                    If (receiveBuffer(ReplyLen - 1) = ACK) Then
                                                                        BtnPrint1.BackColor = Color.LightGreen
                                                                    Else
                                                                        MsgBox("Card not correctly ejected, press CLEAN Path button and retry")
                                                                        BtnCleanPath1.Enabled = True
                                                                        BtnPrint1.BackColor = Color.Red
                                                                    End If
                                                                Else
                                                                    BtnPrint1.BackColor = Color.Red
                                                                End If
                                                            Else
                                                                MsgBox("Print on overlay panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                                                BtnCleanPath1.Enabled = True
                                                                BtnPrint1.BackColor = Color.Red
                                                            End If
                                                        Else
                                                            BtnPrint1.BackColor = Color.Red
                                                        End If
                                                    Else
                                                        MsgBox("Print on black panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                                        BtnCleanPath1.Enabled = True
                                                        BtnPrint1.BackColor = Color.Red
                                                    End If
                                                Else
                                                    BtnPrint1.BackColor = Color.Red
                                                End If
                                            Else
                                                MsgBox("Print on cyan panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                                BtnCleanPath1.Enabled = True
                                                BtnPrint1.BackColor = Color.Red
                                            End If
                                        Else
                                            BtnPrint1.BackColor = Color.Red
                                        End If
                                    Else
                                        MsgBox("Print on magenta panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                        BtnCleanPath1.Enabled = True
                                        BtnPrint1.BackColor = Color.Red
                                    End If
                                Else
                                    BtnPrint1.BackColor = Color.Red
                                End If
                            Else
                                MsgBox("Print on yellow panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                BtnCleanPath1.Enabled = True
                                BtnPrint1.BackColor = Color.Red
                            End If
                        Else
                            BtnPrint1.BackColor = Color.Red
                        End If
                    Else
                        MsgBox("Card between FLIPOVER and CARD PATH. If CLEANING ROLLER is mounted and correctly inserted try to clean the path pressing CLEAN Path button")
                        BtnCleanPath1.Enabled = True
                        BtnPrint1.BackColor = Color.Red
                    End If
                Else
                    BtnPrint1.BackColor = Color.Red
                End If
            Else
                MsgBox("Card not browsed, insert card if feeder is empty. Check the feeder weight position and tickness regulation." & ControlChars.Lf & ControlChars.Cr & "If card is between feeder and flipover try to remove it and then press CLEAN Path button")
                BtnCleanPath1.Enabled = True
                BtnPrint1.BackColor = Color.Red
            End If
        Else
            BtnPrint1.BackColor = Color.Red
        End If

        ' BtnPrint1 is not re-enabled here, so another print needs a successful file send or path
        ' clean first.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sends "CleanP" to clear the card path, retrying once when the first reply is not ACK. An ACK
    ''' on either attempt restores BtnStartSmart to its default look and enables it; a second
    ''' non-ACK shows the decoded error.
    ''' </summary>
    Private Sub BtnCleanPath2_1_Click(sender As Object, e As EventArgs) Handles BtnCleanPath2_1.Click
        BtnCleanPath2_1.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim SentLen As Int32
        Dim ReplyLen As Int32
        Dim ReceiveBuffer(0 To 63) As Byte
        ' Nothing is sent and no message is shown when the handle is zero or below.
        If (DCPHandle > 0) Then
            If SendCommand(DCPHandle, "CleanP", ReceiveBuffer, SentLen, ReplyLen, 5000) = True Then
                If (ReceiveBuffer(ReplyLen - 1) <> ACK) Then
                    If (SendCommand(DCPHandle, "CleanP", ReceiveBuffer, SentLen, ReplyLen, 5000) = True) Then
                        If (ReceiveBuffer(ReplyLen - 1) <> ACK) Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReceiveBuffer(ReplyLen - 3)) + Chr(ReceiveBuffer(ReplyLen - 2)))))
                        Else
                            ' Setting UseVisualStyleBackColor after resetting BackColor returns
                            ' the button to the system look, clearing the red or green left by an
                            ' earlier result.
                            BtnStartSmart.BackColor = DefaultBackColor
                            BtnStartSmart.UseVisualStyleBackColor = True
                            BtnStartSmart.Enabled = True
                        End If
                    End If
                Else
                    BtnStartSmart.BackColor = DefaultBackColor
                    BtnStartSmart.UseVisualStyleBackColor = True
                    BtnStartSmart.Enabled = True
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same retry-once "CleanP" logic as BtnCleanPath2_1_Click, but on success it resets
    ''' and enables BtnPrint1, which is how a failed test print becomes repeatable.
    ''' </summary>
    Private Sub BtnCleanPath1_Click(sender As Object, e As EventArgs) Handles BtnCleanPath1.Click
        BtnCleanPath1.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim SentLen As Int32
        Dim ReplyLen As Int32
        Dim ReceiveBuffer(0 To 63) As Byte
        If (DCPHandle > 0) Then
            If SendCommand(DCPHandle, "CleanP", ReceiveBuffer, SentLen, ReplyLen, 5000) = True Then
                If (ReceiveBuffer(ReplyLen - 1) <> ACK) Then
                    If (SendCommand(DCPHandle, "CleanP", ReceiveBuffer, SentLen, ReplyLen, 5000) = True) Then
                        If (ReceiveBuffer(ReplyLen - 1) <> ACK) Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(ReceiveBuffer(ReplyLen - 3)) + Chr(ReceiveBuffer(ReplyLen - 2)))))
                        Else
                            BtnPrint1.BackColor = DefaultBackColor
                            BtnPrint1.UseVisualStyleBackColor = True
                            BtnPrint1.Enabled = True
                        End If
                    End If
                Else
                    BtnPrint1.BackColor = DefaultBackColor
                    BtnPrint1.UseVisualStyleBackColor = True
                    BtnPrint1.Enabled = True
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the printer's current offsets through Get_pGOC_value and shows them twice: in the
    ''' "Actual" boxes as a reference, and in the editable boxes that the offset buttons change.
    ''' </summary>
    Private Sub BtnLoadOffset_Click(sender As Object, e As EventArgs) Handles BtnLoadOffset.Click
        BtnLoadOffset.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Get_pGOC_value()
        TxtActualXoffset.Text = pGOC.XOffset
        TxtActualYoffset.Text = pGOC.YOffset
        TxtActualENDoffset.Text = pGOC.EndOffset
        ' The editable boxes are copied from the actual ones, so nudging starts from the printer's
        ' values.
        TxtXoffset.Text = TxtActualXoffset.Text
        TxtYoffset.Text = TxtActualYoffset.Text
        TxtEndOffset.Text = TxtActualENDoffset.Text
        BtnLoadOffset.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Shifts left by subtracting the correction from both the X and end offsets, which keeps the
    ''' distance between them unchanged.
    ''' </summary>
    Private Sub BtnOffsetLeft_Click(sender As Object, e As EventArgs) Handles BtnOffsetLeft.Click
        Try
            ' With default overflow checking, Byte minus Byte yields a Byte, so results must stay
            ' in 0 to 255. For example, X 10 with correction 15 throws, the message is shown and
            ' the text keeps its old value; non-numeric text throws a FormatException and is
            ' reported the same way.
            TxtXoffset.Text = Convert.ToByte(TxtXoffset.Text) - Convert.ToByte(TxtOffsetCorrection.Text)
            ' If this line throws, TxtXoffset has already been updated while TxtEndOffset has not,
            ' and BtnPrint1 keeps its state.
            TxtEndOffset.Text = Convert.ToByte(TxtEndOffset.Text) - Convert.ToByte(TxtOffsetCorrection.Text)
            ' Any offset change disables printing, so BtnPrint1 comes back only through a
            ' successful file send or path clean.
            BtnPrint1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors the left shift by adding the correction to the X and end offsets, so a sum above 255
    ''' throws and is reported.
    ''' </summary>
    Private Sub BtnOffsetRight_Click(sender As Object, e As EventArgs) Handles BtnOffsetRight.Click

        Try
            TxtXoffset.Text = Convert.ToByte(TxtXoffset.Text) + Convert.ToByte(TxtOffsetCorrection.Text)
            TxtEndOffset.Text = Convert.ToByte(TxtEndOffset.Text) + Convert.ToByte(TxtOffsetCorrection.Text)
            BtnPrint1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Moves up by lowering the Y offset only; the X and end offsets are untouched.
    ''' </summary>
    Private Sub BtnOffsetUp_Click(sender As Object, e As EventArgs) Handles BtnOffsetUp.Click

        Try
            TxtYoffset.Text = Convert.ToByte(TxtYoffset.Text) - Convert.ToByte(TxtOffsetCorrection.Text)
            BtnPrint1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves down by raising the Y offset, with the same 0 to 255 limit on the result.
    ''' </summary>
    Private Sub BtnOffsetDown_Click(sender As Object, e As EventArgs) Handles BtnOffsetDown.Click

        Try
            TxtYoffset.Text = Convert.ToByte(TxtYoffset.Text) + Convert.ToByte(TxtOffsetCorrection.Text)
            BtnPrint1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
