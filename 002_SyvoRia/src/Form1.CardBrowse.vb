' Two button handlers repeatedly move cards through a card printer over the DCP command link. Each
' asks the operator to load ten cards, then moves them one at a time with chained "mCM" commands:
' to the rear outbin for one button, to the front outbin for the other. Both read printer status
' through Get_pGS3_value and pGS3 before and after the run, and on MC310 or MC320 models they stop
' when the feeder-empty flag is 0. Each reply counts as good only if its last byte is ACK;
' otherwise the two bytes before it are read as a two-digit ASCII error number and shown through
' DCPErrorCode. The button's back colour doubles as the test state: dark grey while running, light
' green after each good card, and red on failure, which also stops the card loop.
Imports System.Runtime.InteropServices
Imports SyvoRia.DCProutine
Imports SyvoRia.EzUsb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "variables"

    'variables
#End Region

#Region "Middle Roller Movement"
    ''' <summary>
    ''' Runs the feeder-to-rear-outbin test. After the operator confirmations and a status check it
    ''' sends "pSCIO 0 0" once. Then for each card it sends "mCM 1 2", "mCM 2 5" and "mCM 5 6" in
    ''' that order, each only after the previous one was ACKed. A card counts as passed only when
    ''' all three stages ACK, so j goes from 10 to 0 after ten clean passes, and any red result ends
    ''' the loop early.
    ''' </summary>
    Private Sub BtnBrowseToBack_Click(sender As Object, e As EventArgs) Handles BtnBrowseToBack.Click

        ' Cancel here returns before the button is disabled or recoloured, so nothing needs
        ' restoring.
        Dim result As DialogResult = MessageBox.Show("Set the thickness selector wheel to 0.76mm position", "", MessageBoxButtons.OKCancel)
        If result = DialogResult.Cancel Then
            Exit Sub
        End If
        BtnBrowseToBack.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnBrowseToBack.BackColor = Color.DarkGray
        ' Holds the text of the latest result; each outcome below overwrites it rather than
        ' appending.
        Dim myOutput As String
        ' Number of cards the operator is asked to load and that must pass; j counts down from it
        ' in the loop below.
        Dim cardnumber As Byte = 10
        myOutput = vbCrLf & "Feeder to Rear outbin Test result for 0.25mm card: " & vbCrLf & "Tested on:  " & DateTime.Today & " " & TimeString
        ' 64-byte reply buffer reused by every SendCommand call; numOfBytesRead tells how much of
        ' it the latest reply filled, and the status byte sits at numOfBytesRead - 1.
        Dim answerBuffer(63) As Byte
        Dim numOfBytesRead As Integer
        Dim SentLen As Integer
        Dim j As Byte = cardnumber
        Dim result_dialog As DialogResult
        ' Refreshes pGS3 from the printer; if that read fails the test is abandoned before any
        ' card moves.
        If Get_pGS3_value() = False Then
            BtnBrowseToBack.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' FeederEmpty = 0 means cards are still in the feeder. The check applies only to MC310 and
        ' MC320; on other models the test goes on with whatever the feeder holds.
        If pGS3.FeederEmpty = 0 Then
            If printer_type.SelectedItem = "MC310" Or printer_type.SelectedItem = "MC320" Then
                ' Either answer ends the handler. Cancel just re-enables the button; OK also marks
                ' the test red. Either way the operator must empty the feeder and press the button
                ' again.
                result = MessageBox.Show("FEEDER is NOT empty." & vbLf & vbCr & "Remove all cards from feeder and repeat the test", "", MessageBoxButtons.OKCancel)
                If result = DialogResult.Cancel Then
                    BtnBrowseToBack.Enabled = True
                    Exit Sub
                Else
                    BtnBrowseToBack.BackColor = Color.Red
                    myOutput = "Feeder ro rear outbin failed: Feeder is not Empty"
                    BtnBrowseToBack.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
        End If
        ' The prompt shows the value of cardnumber, so changing that one value keeps the prompt
        ' and the loop count in step.
        result_dialog = MessageBox.Show("INSERT " & cardnumber & " cards into FEEDER and Then Press OK", "", MessageBoxButtons.OKCancel)
        If result_dialog = DialogResult.Cancel Then
            BtnBrowseToBack.Enabled = True
            Exit Sub
        End If
        Try
            ' Short pause after the operator's OK before the first command is sent.
            Wait_ms(500)

            ' SendCommand returning False means the exchange itself failed, which is handled by
            ' the USB message further down. True with a non-ACK last byte means the printer
            ' answered with an error. "pSCIO 0 0" must be ACKed before any card moves, and it has
            ' a 2000 ms timeout while each move gets 10000 ms.
            If DCProutine.SendCommand(DCPHandle, "pSCIO 0 0", answerBuffer, SentLen, numOfBytesRead, 2000) Then
                ' Command execution OK.
                If answerBuffer(numOfBytesRead - 1) = ACK Then

                    ' The loop stops after ten cards pass or when any branch paints the button
                    ' red. The colour is the only failure flag, so any new failure path must set
                    ' Color.Red or the loop keeps going.
                    While ((j > 0) And (BtnBrowseToBack.BackColor <> Color.Red))
                        ' First stage of one card. Its reply, like every later one, overwrites
                        ' answerBuffer and numOfBytesRead, so error bytes are read from the reply
                        ' just received.
                        If DCProutine.SendCommand(DCPHandle, "mCM 1 2", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                            ' Command execution OK.
                            If answerBuffer(numOfBytesRead - 1) = ACK Then

                                If DCProutine.SendCommand(DCPHandle, "mCM 2 5", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                    ' Command execution OK.
                                    If answerBuffer(numOfBytesRead - 1) = ACK Then

                                        If DCProutine.SendCommand(DCPHandle, "mCM 5 6", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                            ' Command execution OK.
                                            If answerBuffer(numOfBytesRead - 1) = ACK Then
                                                ' Green is set after every good card, so it survives
                                                ' only if no later card fails; j - 1 is the only
                                                ' place progress is counted.
                                                BtnBrowseToBack.BackColor = Color.LightGreen
                                                myOutput = "Feeder to Rear outbin: passed"
                                                j = j - 1

                                            Else
                                                ' The printer's error number is two ASCII digits
                                                ' just before the final status byte. Example: a
                                                ' reply ending in '4', '1' and a non-ACK byte gives
                                                ' the string "41", which Convert.ToByte turns into
                                                ' 41 for DCPErrorCode to look up. Non-digit bytes
                                                ' make Convert.ToByte throw, which lands in the
                                                ' Catch below.
                                                MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                                BtnBrowseToBack.BackColor = Color.Red
                                                myOutput = "Feeder to Rear outbin:failed "
                                                BtnCleanPath2.Enabled = True

                                            End If
                                        Else
                                            ' A failed exchange at this stage turns the test red
                                            ' without a message box and enables BtnCleanPath2, as
                                            ' every failure inside the loop does.
                                            BtnBrowseToBack.BackColor = Color.Red
                                            myOutput = "Feeder to Rear outbin:failed"
                                            BtnCleanPath2.Enabled = True
                                        End If

                                    Else
                                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                        BtnBrowseToBack.BackColor = Color.Red
                                        myOutput = "Feeder to Rear outbin:failed: " & (DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))).ToString
                                        BtnCleanPath2.Enabled = True
                                    End If

                                Else
                                    BtnBrowseToBack.BackColor = Color.Red
                                    myOutput = "Feeder to Rear outbin:failed"
                                    BtnCleanPath2.Enabled = True
                                End If
                            Else
                                ' Error 23 on the first stage leads to a retry rather than a
                                ' failure: "mCM 1 2" is sent once more. If that retry ACKs, or its
                                ' exchange itself fails, nothing turns red and j is not
                                ' decremented. The loop then starts the same card again from "mCM
                                ' 1 2".
                                If ((Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))) = "23") Then

                                    If DCProutine.SendCommand(DCPHandle, "mCM 1 2", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                        ' Command execution OK.
                                        If answerBuffer(numOfBytesRead - 1) <> ACK Then
                                            ' Only a second non-ACK reply fails the test. The
                                            ' message box shows the error from this second reply,
                                            ' while the result text names code 23.
                                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                            BtnBrowseToBack.BackColor = Color.Red
                                            myOutput = "Feeder to Rear outbin: failed :Error code 23: INPUT CARD ERROR IN FLIPOVER STATION"
                                            BtnCleanPath2.Enabled = True
                                        End If
                                    End If
                                Else
                                    ' Any first-stage error code other than 23 fails the test at
                                    ' once.
                                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                    BtnBrowseToBack.BackColor = Color.Red
                                    myOutput = "Feeder to Rear outbin:failed " & (DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))).ToString
                                    BtnCleanPath2.Enabled = True
                                End If
                            End If

                        Else
                            BtnBrowseToBack.BackColor = Color.Red
                            myOutput = "Feeder to Rear outbin:failed"
                            BtnCleanPath2.Enabled = True
                        End If

                    End While
                    ' Status is read again after the loop, whether it ended after ten passes or on
                    ' a red failure.
                    If Get_pGS3_value() = False Then
                        BtnBrowseToBack.Enabled = True
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                    ' With all loaded cards taken, FeederEmpty still 0 on MC310/MC320 turns the
                    ' result red even if every card passed.
                    If (printer_type.SelectedItem = "MC310" Or printer_type.SelectedItem = "MC320") Then
                        If pGS3.FeederEmpty = 0 Then
                            MsgBox("FEEDER is NOT empty. Feeder empty lever could be blocked", , "User operation needed")
                            BtnBrowseToBack.BackColor = Color.Red
                            myOutput = "Feeder to Rear outbin: failed:FEEDER is NOT empty. Feeder empty lever could be blocked "

                        End If
                    End If
                Else
                    ' Reached when "pSCIO 0 0" is answered without ACK; no card has been moved
                    ' yet.
                    BtnBrowseToBack.BackColor = Color.Red
                    myOutput = "Feeder to Rear outbin: failed"
                    BtnCleanPath2.Enabled = True
                End If
            Else
                ' The exchange for "pSCIO 0 0" failed, so the colour stays dark grey.
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Catch ex As Exception
            ' Exceptions from any command or from parsing an error code end the test here, with
            ' the colour left as it was.
            MsgBox(ex.Message & vbLf & vbCr & "Press Open USB Communication after power OFF/ON")
        End Try
        ' Runs on every path that reaches the end, including after the Catch, so the button is
        ' usable again.
        BtnBrowseToBack.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region "Front Roller Movement"
    ''' <summary>
    ''' Follows the same flow as the rear test but has no thickness-wheel prompt, and each card
    ''' takes four stages: "mCM 1 2", "mCM 2 5", "mCM 5 2" and "mCM 2 7". Each stage is sent only
    ''' after the previous one was ACKed. A card counts as passed, and j drops by one, only when the
    ''' fourth stage ACKs.
    ''' </summary>
    Private Sub BtnBrowseToFront_Click(sender As Object, e As EventArgs) Handles BtnBrowseToFront.Click

        BtnBrowseToFront.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnBrowseToFront.BackColor = Color.DarkGray
        Dim myOutput As String
        ' Overwritten by each outcome below, like the rear test's result text.
        myOutput = vbCrLf & "Feeder to Front Outbin Test result for 0.25mm card: " & " " & vbCrLf & "Tested on:  " & DateTime.Today & " " & TimeString
        Dim answerBuffer(63) As Byte
        Dim numOfBytesRead As Integer
        Dim SentLen As Integer
        Dim cardnumber As Byte = 10
        ' j starts at the card count of 10 and reaches 0 after ten cards pass all four stages.
        Dim j As Byte = cardnumber
        Dim result As DialogResult
        If Get_pGS3_value() = False Then
            BtnBrowseToFront.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' Same feeder guard as the rear test. On MC310/MC320 a non-empty feeder ends the handler,
        ' turning the button red on OK and leaving it dark grey on Cancel.
        If pGS3.FeederEmpty = 0 Then
            If printer_type.SelectedItem = "MC310" Or printer_type.SelectedItem = "MC320" Then
                result = MessageBox.Show("FEEDER is NOT empty." & vbLf & vbCr & "Remove all cards from feeder and repeat the test", "", MessageBoxButtons.OKCancel)
                If result = DialogResult.Cancel Then
                    BtnBrowseToFront.Enabled = True
                    Exit Sub
                Else
                    BtnBrowseToFront.BackColor = Color.Red
                    myOutput = "Feeder to Front outbin: failed feeder is not empty"
                    BtnBrowseToFront.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
        End If
        ' Reuses result for the load prompt; Cancel exits with the button still dark grey.
        result = MessageBox.Show("INSERT " & cardnumber & " cards into FEEDER and Then Press OK", "", MessageBoxButtons.OKCancel)
        If result = DialogResult.Cancel Then
            BtnBrowseToFront.Enabled = True
            Exit Sub
        End If
        Try
            Wait_ms(500)

            ' The card loop runs only if "pSCIO 0 0" is ACKed within 2000 ms.
            If DCProutine.SendCommand(DCPHandle, "pSCIO 0 0", answerBuffer, SentLen, numOfBytesRead, 2000) Then
                ' Command execution OK.
                If answerBuffer(numOfBytesRead - 1) = ACK Then

                    ' Color.Red is the stop signal here too; a failure branch that does not set it
                    ' makes the loop go on with the same j.
                    While ((j > 0) And (Not (BtnBrowseToFront.BackColor = Color.Red)))
                        If DCProutine.SendCommand(DCPHandle, "mCM 1 2", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                            ' Command execution OK.
                            If answerBuffer(numOfBytesRead - 1) = ACK Then
                                If DCProutine.SendCommand(DCPHandle, "mCM 2 5", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                    ' Command execution OK.
                                    If answerBuffer(numOfBytesRead - 1) = ACK Then
                                        ' The third and fourth stages replace the rear test's
                                        ' single "mCM 5 6" and must both ACK for the card to pass.
                                        If DCProutine.SendCommand(DCPHandle, "mCM 5 2", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                            ' Command execution OK.
                                            If answerBuffer(numOfBytesRead - 1) = ACK Then

                                                If DCProutine.SendCommand(DCPHandle, "mCM 2 7", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                                    ' Command execution OK.
                                                    If answerBuffer(numOfBytesRead - 1) = ACK Then
                                                        ' Green after each passing card; a later failure
                                                        ' repaints it red and ends the loop.
                                                        BtnBrowseToFront.BackColor = Color.LightGreen
                                                        myOutput = "Feeder to Front outbin: passed"
                                                        j = j - 1
                                                    Else
                                                        Dim ErrStr As Byte = Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))
                                                        Dim b As String = DCPErrorCode(ErrStr)
                                                        ' Shows the fourth stage's error. The code is parsed
                                                        ' again from the same two ASCII bytes each time it
                                                        ' is used, so all three parses give the same value.
                                                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))

                                                        BtnBrowseToFront.BackColor = Color.Red
                                                        myOutput = "Feeder to Front outbin: failed :" & DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))
                                                        BtnCleanPath2.Enabled = True
                                                    End If
                                                Else
                                                    BtnBrowseToFront.BackColor = Color.Red
                                                    myOutput = "Feeder to Front outbin: failed"
                                                    BtnCleanPath2.Enabled = True
                                                End If
                                            Else
                                                MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                                BtnBrowseToFront.BackColor = Color.Red
                                                myOutput = "Feeder to Front outbin: failed :" & DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))
                                                BtnCleanPath2.Enabled = True
                                            End If
                                        Else
                                            BtnBrowseToFront.BackColor = Color.Red
                                            myOutput = "Feeder to Front outbin: failed"
                                            BtnCleanPath2.Enabled = True

                                        End If
                                    Else
                                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                        BtnBrowseToFront.BackColor = Color.Red
                                        myOutput = "Feeder to Front outbin: failed :" & DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))
                                        BtnCleanPath2.Enabled = True
                                    End If
                                Else
                                    BtnBrowseToFront.BackColor = Color.Red
                                    myOutput = "Feeder to Front outbin: failed"
                                    BtnCleanPath2.Enabled = True
                                End If
                            Else
                                ' Error 23 on the first stage triggers one retry of "mCM 1 2". If
                                ' the retry succeeds, the same card restarts from the first stage
                                ' with j unchanged.
                                If ((Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))) = "23") Then
                                    If DCProutine.SendCommand(DCPHandle, "mCM 1 2", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                        ' Command execution OK.
                                        If answerBuffer(numOfBytesRead - 1) <> ACK Then
                                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                            BtnBrowseToFront.BackColor = Color.Red
                                            myOutput = "Feeder to Front outbin: failed: Error code 23: INPUT CARD ERROR IN FLIPOVER STATION"
                                            BtnCleanPath2.Enabled = True
                                        End If
                                    End If

                                Else
                                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                    BtnBrowseToFront.BackColor = Color.Red
                                    myOutput = "Feeder to Front outbin: failed: " & DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))
                                    BtnCleanPath2.Enabled = True
                                End If

                            End If
                        Else
                            BtnBrowseToFront.BackColor = Color.Red
                            myOutput = "Feeder to Front outbin: failed"
                            BtnCleanPath2.Enabled = True
                        End If

                    End While

                    While ((j > 0) And (Not (BtnBrowseToFront.BackColor = Color.Red)))
                        If DCProutine.SendCommand(DCPHandle, "mCM 1 2", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                            ' Command execution OK.
                            If answerBuffer(numOfBytesRead - 1) = ACK Then
                                If DCProutine.SendCommand(DCPHandle, "mCM 2 5", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                    ' Command execution OK.
                                    If answerBuffer(numOfBytesRead - 1) = ACK Then
                                        If DCProutine.SendCommand(DCPHandle, "mCM 5 2", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                            ' Command execution OK.
                                            If answerBuffer(numOfBytesRead - 1) = ACK Then

                                                If DCProutine.SendCommand(DCPHandle, "mCM 2 7", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                                    ' Command execution OK.
                                                    If answerBuffer(numOfBytesRead - 1) = ACK Then
                                                        BtnBrowseToFront.BackColor = Color.LightGreen
                                                        myOutput = "Feeder to Front outbin: passed"
                                                        j = j - 1
                                                    Else
                                                        Dim ErrStr As Byte = Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))
                                                        Dim b As String = DCPErrorCode(ErrStr)
                                                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                                        BtnBrowseToFront.BackColor = Color.Red
                                                        myOutput = "Feeder to Front outbin: failed :" & DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))
                                                        BtnCleanPath2.Enabled = True
                                                    End If
                                                End If
                                            End If
                                        Else
                                            BtnBrowseToFront.BackColor = Color.Red
                                            myOutput = "Feeder to Front outbin: failed"
                                            BtnCleanPath2.Enabled = True

                                        End If
                                    Else

                                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                        BtnBrowseToFront.BackColor = Color.Red
                                        myOutput = "Feeder to Front outbin: failed :" & DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))
                                        BtnCleanPath2.Enabled = True
                                    End If
                                Else
                                    BtnBrowseToFront.BackColor = Color.Red
                                    myOutput = "Feeder to Front outbin: failed"
                                    BtnCleanPath2.Enabled = True
                                End If
                            Else
                                If ((Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))) = "23") Then
                                    If DCProutine.SendCommand(DCPHandle, "mCM 1 2", answerBuffer, SentLen, numOfBytesRead, 10000) Then
                                        ' Command execution OK.
                                        If answerBuffer(numOfBytesRead - 1) <> ACK Then
                                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                            BtnBrowseToFront.BackColor = Color.Red
                                            myOutput = "Feeder to Front outbin: failed: Error code 23: INPUT CARD ERROR IN FLIPOVER STATION"
                                            BtnCleanPath2.Enabled = True
                                        End If
                                    End If

                                Else
                                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2)))))
                                    BtnBrowseToFront.BackColor = Color.Red
                                    myOutput = "Feeder to Front outbin: failed: " & DCPErrorCode(Convert.ToByte(Chr(answerBuffer(numOfBytesRead - 3)) & Chr(answerBuffer(numOfBytesRead - 2))))
                                    BtnCleanPath2.Enabled = True
                                End If

                            End If
                        Else

                            BtnBrowseToFront.BackColor = Color.Red
                            myOutput = "Feeder to Front outbin: failed"
                            BtnCleanPath2.Enabled = True
                        End If
                    End While
                    ' Status is re-read after the card loop. A failed read skips the feeder check
                    ' and leaves the colour as the loop left it.
                    If Get_pGS3_value() = False Then
                        BtnBrowseToFront.Enabled = True
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                    ' Post-run feeder check for MC310/MC320, turning the result red, as in the
                    ' rear test, when the flag is still 0.
                    If (printer_type.SelectedItem = "MC310" Or printer_type.SelectedItem = "MC320") Then
                        If pGS3.FeederEmpty = 0 Then
                            MsgBox("FEEDER is NOT empty. Feeder empty lever could be blocked", , "User operation needed")
                            BtnBrowseToFront.BackColor = Color.Red
                            myOutput = "Feeder to Front outbin: failed: FEEDER is NOT empty. Feeder empty lever could be blocked"
                        End If
                    End If
                Else
                    ' "pSCIO 0 0" was not ACKed, so the test fails before any card moves.
                    BtnBrowseToFront.BackColor = Color.Red
                    myOutput = "Feeder to Front outbin: failed"
                    BtnCleanPath2.Enabled = True
                End If
            Else
                ' The exchange for "pSCIO 0 0" failed, so the colour stays dark grey.
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbLf & vbCr & "Press Open USB Communication after power OFF/ON")
        End Try
        ' Restores the button and cursor on every path that reaches the end, including after the
        ' Catch.
        BtnBrowseToFront.Enabled = True
        Cursor.Current = Cursors.Default

    End Sub

#End Region

End Class
