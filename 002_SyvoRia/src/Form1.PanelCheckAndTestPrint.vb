' Tests a printer from a form: it reads the ribbon sensors for five ribbon panels, downloads a
' print file over USB and runs a step-by-step print-and-eject sequence. Labels and buttons turn
' green or red by the outcome. Every printer exchange goes through SendCommand with the shared
' DCPHandle, a 64-byte reply buffer and a timeout. A reply is judged by its last byte; a rejected
' reply carries a two-digit ASCII error code just before it. Sensor values are not read from the
' reply: after each accepted command, Get_pGS1_value refreshes pGS1, whose YellowSens and BlueSens
' are compared against MinThSensValue and MaxThSensValue. In this file BtnPrint1 is enabled only
' after a successful download in BtnSendFileToPrint1_Click, so printing follows that step.
Imports System.IO.Ports
Imports System.IO
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Controls"
#End Region

#Region "Check Yellow Blue Sensor"
    ''' <summary>
    ''' Reads both sensors for panels 0 to 4 in turn with "mFp n" and writes each pair of values
    ''' into the labels whose suffix follows the order Y, M, C, K, O. It runs the same sequence as
    ''' BtnCheckLed_Click but has no calibration prompt, no label reset and no ribbon prompt. An
    ''' error reply ends the sequence after restoring the cursor and BtnCheckLed. On success neither
    ''' is touched here, so the caller keeps that state.
    ''' </summary>
    Private Sub Check_Yellow_And_Blue_Sensor()
        MsgBox("Checking yellow and blue sensors as the yellow sensor value is 0")

        Dim RxData(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        ' Each panel command waits up to 15000 ms. When SendCommand returns False the exchange
        ' itself failed: both labels turn red with no message, and the sequence moves on to the
        ' next panel.
        If SendCommand(DCPHandle, "mFp 0", RxData, SentLen, ReplyLen, 15000) = True Then
            ' A reply counts as accepted only when the byte just before ReplyLen is ASCII ACK
            ' (&H6). The error path reads ReplyLen - 3, so it relies on at least three reply
            ' bytes before ReplyLen.
            If RxData(ReplyLen - 1) = ACK Then
                ' The reply to "mFp 0" is not parsed here. Get_pGS1_value fills pGS1 afterwards,
                ' so it runs after the ACK check and before either label is written, and each
                ' panel reads fresh values.
                Get_pGS1_value()
                LblYY.Text = pGS1.YellowSens.ToString

                ' Panel 0 passes yellow when the reading is at most MinThSensValue, and passes
                ' blue when the reading is at least MaxThSensValue. For example, with
                ' MinThSensValue 50 and MaxThSensValue 200, readings of 40 and 230 both turn
                ' green, but a yellow reading of 60 turns LblYY red.
                If (pGS1.YellowSens > MinThSensValue) Then '(for yellow the sens value is lower) 
                    LblYY.BackColor = Color.Red
                Else
                    LblYY.BackColor = Color.LightGreen
                End If

                LblBY.Text = pGS1.BlueSens.ToString

                If (pGS1.BlueSens < MaxThSensValue) Then
                    LblBY.BackColor = Color.Red
                Else
                    LblBY.BackColor = Color.LightGreen
                End If

            Else
                ' The printer's error code is the two ASCII characters just before ReplyLen.
                ' They are joined into a string and parsed as a decimal number to index
                ' DCPErrorCode. For example, bytes "1" and "2" give "12", which shows
                ' DCPErrorCode(12). Characters that are not digits make Convert.ToByte throw a
                ' FormatException.
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            ' A failed exchange leaves the label text unchanged and only colours it red.
            LblYY.BackColor = Color.Red
            LblBY.BackColor = Color.Red
        End If

        ' Processes pending window messages so the labels just coloured repaint before the next
        ' command blocks for up to 15 seconds. Other queued input is also handled in between.
        Application.DoEvents()

        '------------------
        If SendCommand(DCPHandle, "mFp 1", RxData, SentLen, ReplyLen, 15000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYM.Text = pGS1.YellowSens.ToString

                ' On panel 1 both readings must reach MaxThSensValue to pass; any value below it
                ' turns the label red.
                If (pGS1.YellowSens < MaxThSensValue) Then
                    LblYM.BackColor = Color.Red
                Else
                    LblYM.BackColor = Color.LightGreen
                End If
                '----

                LblBM.Text = pGS1.BlueSens.ToString

                If (pGS1.BlueSens < MaxThSensValue) Then
                    LblBM.BackColor = Color.Red
                Else
                    LblBM.BackColor = Color.LightGreen
                End If

            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYM.BackColor = Color.Red
            LblBM.BackColor = Color.Red
        End If
        Application.DoEvents()
        '-------------------
        If SendCommand(DCPHandle, "mFp 2", RxData, SentLen, ReplyLen, 15000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYC.Text = pGS1.YellowSens.ToString

                ' Panel 2 mixes the two rules: yellow must reach MaxThSensValue, while blue passes
                ' only at or below MinThSensValue.
                If (pGS1.YellowSens < MaxThSensValue) Then
                    LblYC.BackColor = Color.Red
                Else
                    LblYC.BackColor = Color.LightGreen
                End If

                LblBC.Text = pGS1.BlueSens.ToString

                If (pGS1.BlueSens > MinThSensValue) Then
                    LblBC.BackColor = Color.Red
                Else
                    LblBC.BackColor = Color.LightGreen
                End If

            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYC.BackColor = Color.Red
            LblBC.BackColor = Color.Red
        End If
        Application.DoEvents()
        '----------
        If SendCommand(DCPHandle, "mFp 3", RxData, SentLen, ReplyLen, 15000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYK.Text = pGS1.YellowSens.ToString

                ' Panel 3 uses the same rule as panel 1 for both readings.
                If (pGS1.YellowSens < MaxThSensValue) Then
                    LblYK.BackColor = Color.Red
                Else
                    LblYK.BackColor = Color.LightGreen
                End If

                LblBK.Text = pGS1.BlueSens.ToString

                If (pGS1.BlueSens < MaxThSensValue) Then
                    LblBK.BackColor = Color.Red
                Else
                    LblBK.BackColor = Color.LightGreen
                End If

            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYK.BackColor = Color.Red
            LblBK.BackColor = Color.Red
        End If
        Application.DoEvents()
        '-------
        If SendCommand(DCPHandle, "mFp 4", RxData, SentLen, ReplyLen, 15000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYO.Text = pGS1.YellowSens.ToString
                ' On panel 4 both readings pass only at or below MinThSensValue, the reverse of
                ' panel 3.
                If (pGS1.YellowSens > MinThSensValue) Then
                    LblYO.BackColor = Color.Red
                Else
                    LblYO.BackColor = Color.LightGreen
                End If

                LblBO.Text = pGS1.BlueSens.ToString
                If (pGS1.BlueSens > MinThSensValue) Then
                    LblBO.BackColor = Color.Red
                Else
                    LblBO.BackColor = Color.LightGreen
                End If

            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
            End If
        Else
            LblYO.BackColor = Color.Red
            LblBO.BackColor = Color.Red
        End If

    End Sub
#End Region
#Region "Calibrate Panel Sensor Button"

    ''' <summary>
    ''' Checks the sensors on all five ribbon panels. BtnCheckLed stays disabled with a wait cursor
    ''' until the sequence ends or an error reply returns early.
    ''' </summary>
    Private Sub BtnCheckLed_Click(sender As Object, e As EventArgs) Handles BtnCheckLed.Click
        BtnCheckLed.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim RxData(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim Res As MsgBoxResult
        Dim Ctrl As Control

        ' The colour of a button stands for calibration state. If the auto-calibration button is
        ' green, the LED buttons are not checked. Otherwise, a non-green BtnSenYellowLed or
        ' BtnSenBlueLed brings up a Yes/No prompt, and No restores the cursor and the button
        ' before leaving.
        If BtnAutoCalibPanelSensor.BackColor = Color.LightGreen Then

        Else
            If BtnSenYellowLed.BackColor <> Color.LightGreen Or BtnSenBlueLed.BackColor <> Color.LightGreen Then
                Res = MsgBox("The leds are NOT calibrated, would you check the led anyway?", MsgBoxStyle.YesNo)
                If Res = MsgBoxResult.No Then
                    Cursor.Current = Cursors.Default
                    BtnCheckLed.Enabled = True
                    Exit Sub
                End If
            End If

        End If

        'Reset leds
        For Each Ctrl In PanelSenLed.Controls  ' Enumerate Controls in the panel
            ' Every label in PanelSenLed goes back to "000" on dark grey, so a panel skipped by an
            ' early exit never shows a value from an earlier run. Other kinds of control in the
            ' panel are left alone.
            If TypeOf Ctrl Is Label Then   ' is it a label?
                With CType(Ctrl, Label)
                    .Text = "000"
                    .BackColor = Color.DarkGray
                End With
            End If
        Next

        ' The message box is modal, so no command is sent until the operator closes it after
        ' loading the ribbon.
        MsgBox("INSERT the ribbon support with an YMCKO ribbon")
        '---------------
        If SendCommand(DCPHandle, "mFp 0", RxData, SentLen, ReplyLen, 15000) = True Then
            ' The thresholds for each panel below match Check_Yellow_And_Blue_Sensor label for
            ' label. A change to one rule has to be made in both methods, or the two checks will
            ' disagree.
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYY.Text = pGS1.YellowSens.ToString

                If (pGS1.YellowSens > MinThSensValue) Then '(for yellow the sens value is lower) 
                    LblYY.BackColor = Color.Red
                Else
                    LblYY.BackColor = Color.LightGreen
                End If

                LblBY.Text = pGS1.BlueSens.ToString

                If (pGS1.BlueSens < MaxThSensValue) Then
                    LblBY.BackColor = Color.Red
                Else
                    LblBY.BackColor = Color.LightGreen
                End If
            Else
                ' After a rejection the decoded message is shown and the remaining panels are not
                ' tested; their labels stay at "000" on grey.
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYY.BackColor = Color.Red
            LblBY.BackColor = Color.Red
        End If

        ' Lets the panel 0 result repaint before the panel 1 command blocks.
        Application.DoEvents()


        '------------------
        If SendCommand(DCPHandle, "mFp 1", RxData, SentLen, ReplyLen, 15000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYM.Text = pGS1.YellowSens.ToString

                If (pGS1.YellowSens < MaxThSensValue) Then
                    LblYM.BackColor = Color.Red
                Else
                    LblYM.BackColor = Color.LightGreen
                End If
                '----

                LblBM.Text = pGS1.BlueSens.ToString

                If (pGS1.BlueSens < MaxThSensValue) Then
                    LblBM.BackColor = Color.Red
                Else
                    LblBM.BackColor = Color.LightGreen
                End If
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYM.BackColor = Color.Red
            LblBM.BackColor = Color.Red
        End If
        Application.DoEvents()
        '-------------------
        If SendCommand(DCPHandle, "mFp 2", RxData, SentLen, ReplyLen, 15000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYC.Text = pGS1.YellowSens.ToString

                If (pGS1.YellowSens < MaxThSensValue) Then
                    LblYC.BackColor = Color.Red
                Else
                    LblYC.BackColor = Color.LightGreen
                End If

                LblBC.Text = pGS1.BlueSens.ToString

                ' On panel 2 blue passes at or below MinThSensValue, the same rule as in
                ' Check_Yellow_And_Blue_Sensor.
                If (pGS1.BlueSens > MinThSensValue) Then
                    LblBC.BackColor = Color.Red
                Else
                    LblBC.BackColor = Color.LightGreen
                End If
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYC.BackColor = Color.Red
            LblBC.BackColor = Color.Red
        End If
        Application.DoEvents()
        '----------
        If SendCommand(DCPHandle, "mFp 3", RxData, SentLen, ReplyLen, 15000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYK.Text = pGS1.YellowSens.ToString

                If (pGS1.YellowSens < MaxThSensValue) Then
                    LblYK.BackColor = Color.Red
                Else
                    LblYK.BackColor = Color.LightGreen
                End If

                LblBK.Text = pGS1.BlueSens.ToString

                If (pGS1.BlueSens < MaxThSensValue) Then
                    LblBK.BackColor = Color.Red
                Else
                    LblBK.BackColor = Color.LightGreen
                End If
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYK.BackColor = Color.Red
            LblBK.BackColor = Color.Red
        End If
        Application.DoEvents()
        '-------
        If SendCommand(DCPHandle, "mFp 4", RxData, SentLen, ReplyLen, 15000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                Get_pGS1_value()
                LblYO.Text = pGS1.YellowSens.ToString

                ' Panel 4 uses MinThSensValue for both readings. The test is strictly greater, so
                ' with MinThSensValue 50 a reading of 50 shows green and 51 shows red.
                If (pGS1.YellowSens > MinThSensValue) Then
                    LblYO.BackColor = Color.Red
                Else
                    LblYO.BackColor = Color.LightGreen
                End If

                LblBO.Text = pGS1.BlueSens.ToString
                If (pGS1.BlueSens > MinThSensValue) Then
                    LblBO.BackColor = Color.Red
                Else
                    LblBO.BackColor = Color.LightGreen
                End If
            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                Cursor.Current = Cursors.Default
                BtnCheckLed.Enabled = True
                Exit Sub
            End If
        Else
            LblYO.BackColor = Color.Red
            LblBO.BackColor = Color.Red
        End If

        ' Reached only when no panel returned an error reply. Transport failures do not stop the
        ' sequence, so the button comes back even if every label is red.
        Cursor.Current = Cursors.Default
        BtnCheckLed.Enabled = True

    End Sub
#End Region

#Region "Send File To Print Button"
    ''' <summary>
    ''' Downloads the file named by MarginsPrnFile over USB and enables printing if that succeeds.
    ''' Both the file button and the print button are disabled first, so BtnPrint1 stays off unless
    ''' this download succeeds.
    ''' </summary>
    Private Sub BtnSendFileToPrint1_Click(sender As Object, e As EventArgs) Handles BtnSendFileToPrint1.Click
        BtnSendFileToPrint1.Enabled = False
        BtnPrint1.Enabled = False

        Cursor.Current = Cursors.WaitCursor

        ' A DCPHandle of zero or below counts as no open USB connection. In that case PrintEnabled
        ' is cleared and no file is read.
        If DCPHandle > 0 Then
            ' A zero result from Get_Vers1_value only produces a warning; the download still goes
            ' ahead.
            If Get_Vers1_value() = 0 Then
                MsgBox("Printer type not detected correctly. Press Open USB Communication after power OFF/ON and retry")
            End If

            Dim ofde As New OpenFileDialog
            Dim fs As FileStream
            Dim binaryread As BinaryReader
            Dim FileBuf() As Byte
            Dim SentLen As Integer
            ofde.InitialDirectory = Application.StartupPath

            ' The file opened is whatever MarginsPrnFile names. A relative name resolves against
            ' the current directory of the process.
            ofde.FileName = MarginsPrnFile

            fs = New FileStream(ofde.FileName, FileMode.Open, FileAccess.Read)
            binaryread = New BinaryReader(fs)
            ' The whole file is read into memory in one call. CInt(fs.Length) limits the size to
            ' the Integer range; a longer file makes CInt throw OverflowException.
            FileBuf = binaryread.ReadBytes(CInt(fs.Length))


            ' SendFileToUsb gets the full buffer and a 60000 ms timeout. A return of 0 counts as
            ' failure; any other value counts as success, which enables BtnPrint1 and sets
            ' PrintEnabled. On failure PrintEnabled keeps its previous value.
            If SendFileToUsb(DCPHandle, FileBuf, FileBuf.Count, SentLen, 60000) = 0 Then
                MsgBox("File download failed, power OFF/ON the printer and retry")
            Else
                BtnPrint1.Enabled = True
                PrintEnabled = True
            End If

            ' The reader and the stream are closed after the send in both outcomes, before the
            ' buttons are restored.
            binaryread.Close()
            fs.Close()
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            PrintEnabled = False
        End If

        Cursor.Current = Cursors.Default
        BtnSendFileToPrint1.Enabled = True
    End Sub
#End Region

#Region "Print Button"

    ''' <summary>
    ''' Runs one print job: it sets resolution values, may start a job, feeds a card, prints the
    ''' ribbon panels and ejects the card. Each card step is nested inside the ACK of the step
    ''' before it, so the first failure stops the chain. A rejected reply shows a hint and enables
    ''' BtnCleanPath1; a failed exchange only turns BtnPrint1 red. BtnPrint1 is not re-enabled here,
    ''' so another print needs another successful download.
    ''' </summary>
    Private Sub BtnPrint1_Click(sender As Object, e As EventArgs) Handles BtnPrint1.Click

        BtnPrint1.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim RxData(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        'SET xresXconfig AND yresXconfig
        If SendCommand(DCPHandle, "pSCc 0 15 15", RxData, SentLen, ReplyLen, 2000) = True Then
            ' The two setup commands and STJOB sit outside the chain: an error is only reported,
            ' and the card sequence still runs.
            If RxData(ReplyLen - 1) = ACK Then

            Else
                ' Uses the same two-digit decoding as the sensor checks. For example, reply bytes
                ' "0" and "5" before ReplyLen show DCPErrorCode(5).
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If

        If SendCommand(DCPHandle, "pSBc 0 15", RxData, SentLen, ReplyLen, 2000) = True Then
            If RxData(ReplyLen - 1) = ACK Then

            Else
                MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If

        ' STJOB is sent only when SendSTJOB is True. Its timeout is 5000 ms, against 2000 ms for
        ' the setup commands.
        If SendSTJOB = True Then
            If SendCommand(DCPHandle, "STJOB 0", RxData, SentLen, ReplyLen, 5000) = True Then
                If RxData(ReplyLen - 1) = ACK Then

                Else
                    ' The error code is decoded and compared before anything is shown. Code 2
                    ' produces no message; any other code, for example "07", goes on to display
                    ' DCPErrorCode(7).
                    If (Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2))) <> 2) Then ' printer busy but the cmd was accepted (trying to resend the job) so ignore the error
                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(RxData(ReplyLen - 3)) + Chr(RxData(ReplyLen - 2)))))
                    End If
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        End If

        ' First step of the chain. A rejection of "mCM 1 2" is reported as a card-feed problem,
        ' panel printing is never attempted, and the CLEAN Path hint is given.
        If SendCommand(DCPHandle, "mCM 1 2", RxData, SentLen, ReplyLen, 5000) = True Then
            If RxData(ReplyLen - 1) = ACK Then
                If SendCommand(DCPHandle, "mCM 2 5", RxData, SentLen, ReplyLen, 2000) = True Then
                    If RxData(ReplyLen - 1) = ACK Then
                        ' When Vers1.Type is 4 or 5 the Else branch runs, which sends only "Prp 0
                        ' 3". Every other type sends "Prp 0 0" to "Prp 0 4" in order, each with a
                        ' 10000 ms timeout.
                        If (Not (Vers1.Type = 4) And Not (Vers1.Type = 5)) Then
                            If SendCommand(DCPHandle, "Prp 0 0", RxData, SentLen, ReplyLen, 10000) = True Then 'yellow 
                                If RxData(ReplyLen - 1) = ACK Then
                                    If SendCommand(DCPHandle, "Prp 0 1", RxData, SentLen, ReplyLen, 10000) = True Then ' Magenta
                                        If RxData(ReplyLen - 1) = ACK Then
                                            If SendCommand(DCPHandle, "Prp 0 2", RxData, SentLen, ReplyLen, 10000) = True Then ' Cyan
                                                If RxData(ReplyLen - 1) = ACK Then
                                                    If SendCommand(DCPHandle, "Prp 0 3", RxData, SentLen, ReplyLen, 10000) = True Then  'Black
                                                        If RxData(ReplyLen - 1) = ACK Then
                                                            If SendCommand(DCPHandle, "Prp 0 4", RxData, SentLen, ReplyLen, 10000) = True Then ' Overlay
                                                                If RxData(ReplyLen - 1) = ACK Then
                                                                    ' The reply to "mCM 5 2" is not checked: whether it
                                                                    ' is rejected or fails, the code goes on to "mCM 2
                                                                    ' 7". Only an ACK to "mCM 2 7" turns BtnPrint1
                                                                    ' green.
                                                                    If SendCommand(DCPHandle, "mCM 5 2", RxData, SentLen, ReplyLen, 10000) = True Then
                                                                        If RxData(ReplyLen - 1) = ACK Then
                                                                        End If
                                                                    End If
                                                                    If SendCommand(DCPHandle, "mCM 2 7", RxData, SentLen, ReplyLen, 10000) = True Then
                                                                        If RxData(ReplyLen - 1) = ACK Then
                                                                            BtnPrint1.BackColor = System.Drawing.Color.LightGreen
                                                                        Else
                                                                            ' An eject rejection is the only failure after
                                                                            ' printing that offers CLEAN Path.
                                                                            MsgBox("Card not correctly ejected, press CLEAN Path button and retry")
                                                                            BtnCleanPath1.Enabled = True
                                                                            BtnPrint1.BackColor = System.Drawing.Color.Red
                                                                        End If
                                                                    Else
                                                                        BtnPrint1.BackColor = System.Drawing.Color.Red
                                                                    End If
                                                                Else
                                                                    MsgBox("Print on overlay panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                                                    BtnCleanPath1.Enabled = True
                                                                    BtnPrint1.BackColor = System.Drawing.Color.Red
                                                                End If
                                                            Else
                                                                BtnPrint1.BackColor = System.Drawing.Color.Red
                                                            End If
                                                        Else
                                                            MsgBox("Print on black panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                                            BtnCleanPath1.Enabled = True
                                                            BtnPrint1.BackColor = System.Drawing.Color.Red
                                                        End If
                                                    Else
                                                        BtnPrint1.BackColor = System.Drawing.Color.Red
                                                    End If
                                                Else
                                                    MsgBox("Print on cyan panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                                    BtnCleanPath1.Enabled = True
                                                    BtnPrint1.BackColor = System.Drawing.Color.Red
                                                End If
                                            Else
                                                BtnPrint1.BackColor = System.Drawing.Color.Red
                                            End If
                                        Else
                                            MsgBox("Print on magenta panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                            BtnCleanPath1.Enabled = True
                                            BtnPrint1.BackColor = System.Drawing.Color.Red
                                        End If
                                    Else
                                        BtnPrint1.BackColor = System.Drawing.Color.Red
                                    End If
                                Else
                                    MsgBox("Print on yellow panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                    BtnCleanPath1.Enabled = True
                                    BtnPrint1.BackColor = System.Drawing.Color.Red
                                End If
                            Else
                                BtnPrint1.BackColor = System.Drawing.Color.Red
                            End If
                        Else

                            ' Single-panel path with the same structure as the five-panel chain,
                            ' starting at the "Prp 0 3" step; its eject and colour handling are
                            ' the same.
                            If SendCommand(DCPHandle, "Prp 0 3", RxData, SentLen, ReplyLen, 10000) = True Then
                                If RxData(ReplyLen - 1) = ACK Then
                                    If SendCommand(DCPHandle, "mCM 5 2", RxData, SentLen, ReplyLen, 10000) = True Then
                                        If RxData(ReplyLen - 1) = ACK Then
                                        End If
                                    End If
                                    If SendCommand(DCPHandle, "mCM 2 7", RxData, SentLen, ReplyLen, 10000) = True Then
                                        If RxData(ReplyLen - 1) = ACK Then
                                            BtnPrint1.BackColor = System.Drawing.Color.LightGreen
                                        Else
                                            MsgBox("Card not correctly ejected, press CLEAN Path button and retry")
                                            BtnCleanPath1.Enabled = True
                                            BtnPrint1.BackColor = System.Drawing.Color.Red
                                        End If
                                    Else
                                        BtnPrint1.BackColor = System.Drawing.Color.Red
                                    End If
                                Else
                                    MsgBox("Print on black panel failed, check if ribbon is not sticked and then press CLEAN Path button")
                                    BtnCleanPath1.Enabled = True
                                    BtnPrint1.BackColor = System.Drawing.Color.Red
                                End If
                            Else
                                BtnPrint1.BackColor = System.Drawing.Color.Red
                            End If

                        End If

                    Else
                        ' A rejection of "mCM 2 5" is reported as a card stuck between the
                        ' flipover and the card path.
                        MsgBox("Card between FLIPOVER and CARD PATH. If CLEANING ROLLER is mounted and correctly inserted try to clean the path pressing CLEAN Path button")
                        BtnCleanPath1.Enabled = True
                        BtnPrint1.BackColor = System.Drawing.Color.Red
                    End If
                Else
                    BtnPrint1.BackColor = System.Drawing.Color.Red
                End If
            Else
                MsgBox("Card not browsed, insert card if feeder is empty. Check the feeder weight position and tickness regulation." + vbLf + vbCr + "If card is between feeder and flipover try to remove it and then press CLEAN Path button")
                BtnCleanPath1.Enabled = True
                BtnPrint1.BackColor = System.Drawing.Color.Red
            End If
        Else
            ' A transport failure on the first card command shows no message, unlike the setup
            ' commands above.
            BtnPrint1.BackColor = System.Drawing.Color.Red
        End If

        ' Only the cursor is restored at the end.
        Cursor.Current = Cursors.Default

    End Sub

#End Region
End Class
