' Runs the double-sided card movement test and the related browse, clean-path, USB-reopen and
' tab-navigation buttons of the test wizard. Button13 feeds up to ten cards through a fixed chain
' of DCP commands over DCPHandle. BtnBrowseAll chains the back, front and double-side tests. Every
' exchange goes through SendCommand with a 64-byte receive buffer: the last reply byte is compared
' with ACK, and on a NACK the two ASCII digits before it give the error number. Button background
' colors act as shared pass/fail state that later handlers read. The Next and Finish handlers move
' TabControlDCP forward and add the same amount to TabSelected.
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Double-side movement test. It checks the feeder, then loops until ten cards have passed or
    ''' one step fails. Each command is sent only after the one before it was acknowledged.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Dim retString As String
        ' Disabling the button stops a second click from starting another run while the printer is
        ' busy. Each exit path below enables it again, including the fall-through after the Catch.
        Button13.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        ' Resetting to DarkGray is needed because the card loop stops as soon as the color is Red.
        ' A red left over from an earlier run would end the loop before any card moved.
        Button13.BackColor = Color.DarkGray
        ' The text is rebuilt from scratch here, and each later pass or fail branch overwrites it
        ' with a short result line instead of appending.
        retString = vbCrLf & "Double side card movement Test result for 0.25mm card:  " & vbCrLf & "Tested on:  " & CStr(DateTime.Today) & " " & TimeString
        ' One receive buffer serves every command in this handler. The code reads the reply's last
        ' byte at index DCPbufferRXTot - 1 and, on a NACK, the error digits at the two bytes
        ' before it.
        Dim DCPbufferRX(63) As Byte
        Dim DCPbufferRXLen As Integer
        Dim DCPbufferRXTot As Integer
        ' Counts down from 10 only when a card reaches the output with an ACK, so a retried or
        ' failed card does not use up the count.
        Dim CardsLeft As Byte = 10
        ' Get_pGS3_value must succeed before pGS3.FeederEmpty is read. If it fails, the test is
        ' abandoned with the button enabled and the default cursor restored.
        If Not Get_pGS3_value() Then
            Button13.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        Else

            If pGS3.FeederEmpty = False Then
                ' Only MC310 and MC320 require an empty feeder before starting; other printer
                ' types go straight to the insert-cards prompt.
                If printer_type.SelectedItem = "MC310" Or printer_type.SelectedItem = "MC320" Then
                    If MessageBox.Show("FEEDER is NOT empty." & vbLf & vbCr & "Remove all cards from feeder and repeat the test", "", MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.Cancel Then
                        Button13.Enabled = True
                        Exit Sub
                    End If
                    ' Pressing OK does not retry. The test is recorded as failed and the handler
                    ' leaves, so the user must click again after emptying the feeder. Cancel
                    ' leaves without changing the color.
                    Button13.BackColor = Color.Red
                    retString = "Double side card movement: failed:feeder not empty"
                    Button13.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
            ' The prompt shows the starting CardsLeft value of 10. Cancel ends the test before any
            ' command is sent.
            If MessageBox.Show("INSERT " & CardsLeft & " cards into FEEDER and Then Press OK", "", MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.Cancel Then
                Button13.Enabled = True
                Exit Sub
            End If

            ' Get_Vers1_value is called once here, before the loop, and Vers1.Type is then read on
            ' every pass to choose between the flip path and the plain output path.
            Get_Vers1_value()
            Try
                ' The pause comes before the first command. Its reply must be an ACK, or no card
                ' is moved at all.
                Wait_ms(500)
                If SendCommand(DCPHandle, "pSCIO 0 0", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 2000) Then 'Here if ACK or NACK is returned
                    ' SendCommand returning True only means a reply arrived; this last-byte test
                    ' decides between ACK and NACK.
                    If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                        ' The loop ends when ten cards have been counted or when any step paints
                        ' the button red. Every red step that got a reply also enables
                        ' BtnCleanPath2 so the card path can be cleared.
                        Do While CardsLeft > 0 And Button13.BackColor <> Color.Red

                            ' Each pass sends mCM 1 2, mCM 2 5 and mCM 5 2 in that order. A step
                            ' is sent only if the previous reply ended in ACK, so a failure stops
                            ' the chain at that point.
                            If SendCommand(DCPHandle, "mCM 1 2", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                    If SendCommand(DCPHandle, "mCM 2 5", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                        If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                            If SendCommand(DCPHandle, "mCM 5 2", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                                If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                                    ' With double-side browsing enabled and a nonzero
                                                    ' Vers1.Type, the card goes through pSFOO 99, the
                                                    ' mRp 1 flip and a second trip to the contact
                                                    ' station and back before output. Otherwise it goes
                                                    ' straight to output with mCM 2 7.
                                                    If EnableDSbrowse = True And Vers1.Type <> 0 Then
                                                        'SEND COMMAND TO SET TO CONTRACT SIDE (EJECT SIDE) 
                                                        If SendCommand(DCPHandle, "pSFOO 99", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                                            ' Each NACK branch below decodes the error and shows
                                                            ' it. Each branch where SendCommand returned False
                                                            ' sets only the generic failure text, since there is
                                                            ' no reply to decode.
                                                            If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                                                'SEND COMMAND TO FLIP BACK
                                                                If SendCommand(DCPHandle, "mRp 1", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                                                    If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                                                        'SEND COMMAND TO MOVE FROM OPTIONAL ENCODING STATION TO CONTACT STATION
                                                                        If SendCommand(DCPHandle, "mCM 2 5", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                                                            If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                                                                'SEND COMMAND TO MOVE FROM CONTACT STATION TO ENCODING STATION
                                                                                If SendCommand(DCPHandle, "mCM 5 2", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                                                                    If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                                                                    Else
                                                                                        ' A NACK carries a two-digit ASCII error number just
                                                                                        ' before the last byte. For example, bytes '0' and
                                                                                        ' '7' make the string 07, which Convert.ToByte turns
                                                                                        ' into 7 for DCPErrorCode. A non-digit there makes
                                                                                        ' Convert.ToByte throw, and the Catch at the end
                                                                                        ' reports it.
                                                                                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                                                                        Button13.BackColor = Color.Red
                                                                                        retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                                                                        BtnCleanPath2.Enabled = True
                                                                                    End If
                                                                                Else
                                                                                    ' SendCommand returned False, so there is no reply
                                                                                    ' to decode and only the generic failure text is
                                                                                    ' set.
                                                                                    Button13.BackColor = Color.Red
                                                                                    retString = "Double side card movement: failed"
                                                                                    BtnCleanPath2.Enabled = True
                                                                                End If
                                                                            Else
                                                                                MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                                                                Button13.BackColor = Color.Red
                                                                                retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                                                                BtnCleanPath2.Enabled = True
                                                                            End If
                                                                        Else
                                                                            Button13.BackColor = Color.Red
                                                                            retString = "Double side card movement: failed"
                                                                            BtnCleanPath2.Enabled = True
                                                                        End If
                                                                    Else
                                                                        ' A NACK to the flip command marks the test red but
                                                                        ' does not skip the output move below, because that
                                                                        ' move depends only on mRp 1 having returned a
                                                                        ' reply.
                                                                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                                                        Button13.BackColor = Color.Red
                                                                        retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                                                        BtnCleanPath2.Enabled = True
                                                                    End If
                                                                    'SEND COMMAND TO MOVE FROM ENCODING STATION TO OUTPUT
                                                                    If SendCommand(DCPHandle, "mCM 2 7", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                                                        If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                                                            ' A failure of the flip steps above stays: the card goes out, but is not counted.
                                                                            If Button13.BackColor <> Color.Red Then
                                                                                Button13.BackColor = Color.LightGreen
                                                                                retString = "Double side card movement: passed"
                                                                                CardsLeft -= 1
                                                                            End If
                                                                        Else
                                                                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                                                            Button13.BackColor = Color.Red
                                                                            retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                                                            BtnCleanPath2.Enabled = True
                                                                        End If
                                                                    End If
                                                                Else
                                                                    Button13.BackColor = Color.Red
                                                                    retString = "Double side card movement: failed"
                                                                    BtnCleanPath2.Enabled = True
                                                                End If
                                                            Else
                                                                MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                                                Button13.BackColor = Color.Red
                                                                retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                                                BtnCleanPath2.Enabled = True
                                                            End If
                                                        Else
                                                            Button13.BackColor = Color.Red
                                                            retString = "Double side card movement: failed"
                                                            BtnCleanPath2.Enabled = True
                                                        End If
                                                    Else
                                                        'SEND COMMAND TO MOVE FROM ENCODING STATION TO OUTPUT
                                                        If SendCommand(DCPHandle, "mCM 2 7", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                                            If DCPbufferRX(DCPbufferRXTot - 1) = ACK Then 'is an ACK
                                                                Button13.BackColor = Color.LightGreen
                                                                retString = "Double side card movement: passed"
                                                                CardsLeft -= 1
                                                            Else
                                                                MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                                                Button13.BackColor = Color.Red
                                                                retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                                                BtnCleanPath2.Enabled = True
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    ' A NACK to mCM 5 2 fails the card before either
                                                    ' output path is tried, so the card stays in the
                                                    ' printer for Clean Path.
                                                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                                    Button13.BackColor = Color.Red
                                                    retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                                    BtnCleanPath2.Enabled = True
                                                End If
                                            Else
                                                Button13.BackColor = Color.Red
                                                retString = "Double side card movement: failed"
                                                BtnCleanPath2.Enabled = True
                                            End If
                                        Else
                                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                            Button13.BackColor = Color.Red
                                            retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                            BtnCleanPath2.Enabled = True
                                        End If
                                    Else
                                        Button13.BackColor = Color.Red
                                        retString = "Double side card movement: failed"
                                        BtnCleanPath2.Enabled = True
                                    End If

                                    'check for an NACK 23
                                ElseIf Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)) = "23" Then
                                    ' On NACK 23 from the first move, mCM 1 2 is sent once more.
                                    ' An ACK or a missing reply leaves the color unchanged, so the
                                    ' loop runs again without counting a card. A second NACK fails
                                    ' the test.
                                    If SendCommand(DCPHandle, "mCM 1 2", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 10000) Then 'Here if ACK or NACK is returned
                                        If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                            Button13.BackColor = Color.Red
                                            ' A fixed text is used here instead of the decoded
                                            ' one, although the message box above still shows the
                                            ' decoded code.
                                            retString = "Double side card movement: failed: eRROR CODE 23: INPUT CARD ERROR IN FLIPOVER STATION"
                                            BtnCleanPath2.Enabled = True
                                        End If
                                    End If
                                Else
                                    ' Any NACK code other than 23 on the first move fails at once,
                                    ' with no retry.
                                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                                    Button13.BackColor = Color.Red
                                    retString = "Double side card movement: failed: " & DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2))))
                                    BtnCleanPath2.Enabled = True
                                End If
                            Else
                                Button13.BackColor = Color.Red
                                retString = "Double side card movement: failed"
                                BtnCleanPath2.Enabled = True
                            End If
                        Loop

                        ' The feeder is read again after the loop, whatever ended it. A failed
                        ' read leaves without restoring any state beyond the button and cursor.
                        If Not Get_pGS3_value() Then
                            Button13.Enabled = True
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If
                        ' After the loop, a not-empty feeder on MC310 or MC320 is treated as a
                        ' blocked lever and turns even a passed run red. BtnCleanPath2 is not
                        ' enabled here.
                        If pGS3.FeederEmpty = False Then
                            If printer_type.SelectedItem = "MC310" Or printer_type.SelectedItem = "MC320" Then
                                MsgBox("FEEDER is NOT empty. Feeder empty lever could be blocked", , "User operation needed")
                                Button13.BackColor = Color.Red
                                retString = "Double side card movement: failed:feeder is not empty,feeder lever could be blocked"
                            End If
                        End If

                    Else
                        ' A NACK to pSCIO 0 0 fails the test before any card moves. Its error code
                        ' is not decoded.
                        Button13.BackColor = Color.Red
                        retString = "Double side card movement: failed"
                        BtnCleanPath2.Enabled = True
                    End If
                Else
                    ' SendCommand returning False for the first command is reported as a lost USB
                    ' link, and the button keeps its DarkGray color.
                    MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                End If
            Catch ex As Exception
                ' Any exception in the command chain, including a failed digit parse, lands here.
                ' The run ends without changing the button color.
                MsgBox(ex.Message & vbLf & vbCr & "Press Open USB Communication after power OFF/ON")
            End Try
            Button13.Enabled = True
            Cursor.Current = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Runs the browse tests one after another by calling their click handlers directly on the UI
    ''' thread, so each one finishes before the next starts. The colors are reset first so results
    ''' from an earlier run do not show.
    ''' </summary>
    Private Sub BtnBrowseAll_Click(sender As Object, e As EventArgs) Handles BtnBrowseAll.Click
        BtnBrowseToBack.BackColor = Color.DarkGray
        BtnBrowseToFront.BackColor = Color.DarkGray
        Button13.BackColor = Color.DarkGray
        ' MC110 skips the back-side test; the front and double-side tests run for every printer
        ' type.
        If printer_type.SelectedItem <> "MC110" Then
            BtnBrowseToBack_Click(sender, e)
        End If
        BtnBrowseToFront_Click(sender, e)
        Button13_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Sends CleanP and, on a NACK, sends it once more. An ACK from either try enables
    ''' BtnBrowseToBack, and only a second NACK shows its decoded error. The button is enabled again
    ''' on every path, so it can be pressed repeatedly.
    ''' </summary>
    Private Sub BtnCleanPath2_Click(sender As Object, e As EventArgs) Handles BtnCleanPath2.Click
        Dim retString As String
        BtnCleanPath2.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim DCPbufferRX(63) As Byte
        Dim DCPbufferRXLen As Integer
        Dim DCPbufferRXTot As Integer
        retString = "BROWSE TEST Tab: Clean Path clicked on: " & DateTime.Today & " " & TimeString
        ' DCPHandle > 0 is taken to mean an open connection. Otherwise the user is told to reopen
        ' USB and no command is sent.
        If DCPHandle > 0 Then
            If SendCommand(DCPHandle, "CleanP", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 5000) Then 'Here if ACK or NACK is returned
                If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                    If SendCommand(DCPHandle, "CleanP", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 5000) Then 'Here if ACK or NACK is returned
                        If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                        Else
                            BtnBrowseToBack.Enabled = True
                        End If
                    End If
                Else
                    BtnBrowseToBack.Enabled = True
                End If
            Else
                ' If the first send gets no reply, no retry is made; the handler just enables the
                ' button again and leaves.
                BtnCleanPath2.Enabled = True
                Exit Sub
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
        BtnCleanPath2.Enabled = True
    End Sub

    ''' <summary>
    ''' Moves the wizard past the print test page. When TabLocked is set, it first requires a green
    ''' PRINT button.
    ''' </summary>
    Private Sub ButtonNxtFinalTest_Click(sender As Object, e As EventArgs) Handles ButtonNxtFinalTest.Click
        ButtonNxtFinalTest.Enabled = False
        Dim controlk As Control
        Dim PrintSuccess As Boolean
        If TabLocked = True Then
            ' Scans TabPage7 for controls whose text is PRINT; each such control must be a Button
            ' because of the cast. Later buttons override earlier ones: a red PRINT button
            ' followed by a green one ends with PrintSuccess True. A button of any other color
            ' leaves the earlier value.
            For Each controlk In TabPage7.Controls
                If controlk.Text = "PRINT" Then
                    With CType(controlk, Button)
                        If .BackColor = Color.LightGreen Then
                            PrintSuccess = True
                        ElseIf CType(controlk, Button).BackColor = Color.Red Then
                            PrintSuccess = False
                        End If

                    End With

                End If
            Next
            ' If no PRINT button is green or red, PrintSuccess stays False and the page does not
            ' advance.
            If PrintSuccess = True Then
                ' The jump depends on the two check boxes: both checked +1, chip only +2, magnetic
                ' only +1, neither +3. For example, from index 5 with neither checked the page
                ' goes to index 8. TabSelected gets the same amount. Only the chip-only branch
                ' paints the button green.
                If ChkEspressoChip.Checked = True And ChkEspressoMagnetic.Checked = True Then
                    TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                    TabSelected += 1
                ElseIf ChkEspressoChip.Checked = True And ChkEspressoMagnetic.Checked = False Then
                    TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 2
                    TabSelected += 2
                    ButtonNxtFinalTest.BackColor = Color.LightGreen
                ElseIf ChkEspressoMagnetic.Checked = True And ChkEspressoChip.Checked = False Then
                    TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                    TabSelected += 1
                Else
                    TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 3
                    TabSelected += 3
                End If
            ElseIf PrintSuccess = False Then
                ' A red last PRINT button, or no colored PRINT button at all, blocks moving on and
                ' paints this button red.
                MsgBox("Some Prints have failed or undone. Try to PRINT again the red one and retry", , "User operation needed")
                ButtonNxtFinalTest.BackColor = Color.Red
            End If

        Else
            ' Same jump table as the locked case, but without the PRINT check or any color change.
            If ChkEspressoChip.Checked = True And ChkEspressoMagnetic.Checked = True Then
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected += 1
            ElseIf ChkEspressoChip.Checked = True And ChkEspressoMagnetic.Checked = False Then
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 2
                TabSelected += 2
            ElseIf ChkEspressoMagnetic.Checked = True And ChkEspressoChip.Checked = False Then
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected += 1
            Else
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 3
                TabSelected += 3
            End If
        End If


        If PrintSuccess = True Then

        End If
        ' Re-enabled on every path, including after a blocked advance, so the user can retry after
        ' printing again.
        ButtonNxtFinalTest.Enabled = True
    End Sub

    ''' <summary>
    ''' Both non-red branches advance by exactly one tab, so the chip box has no effect. Only a red
    ''' Button1 blocks moving on.
    ''' </summary>
    Private Sub ButtonNxtMag_Click(sender As Object, e As EventArgs) Handles ButtonNxtMag.Click
        If Button1.BackColor <> Color.Red And ChkEspressoChip.Checked = True Then
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected += 1
        ElseIf Button1.BackColor <> Color.Red And ChkEspressoChip.Checked = False Then
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected += 1
        Else
            MsgBox("write/read mag failed, Please retry to proceed to next tab")
        End If
    End Sub

    ''' <summary>
    ''' Advances one tab with no result check, keeping TabSelected in step.
    ''' </summary>
    Private Sub ButtonNxtSmart_Click(sender As Object, e As EventArgs) Handles ButtonNxtSmart.Click
        TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
        TabSelected += 1
    End Sub

    ''' <summary>
    ''' WriteOk starts False, so BtnNext1 is enabled only when WriteOk is True after
    ''' DCP_DefaultSettings returns.
    ''' </summary>
    Private Sub BtnWriteSettings_Click(sender As Object, e As EventArgs) Handles BtnWriteSettings.Click
        Dim WriteOk As Boolean
        DCP_DefaultSettings(WriteOk)
        ' As in 001, Next is enabled once the settings are written.
        If WriteOk Then BtnNext1.Enabled = True
    End Sub


    ''' <summary>
    ''' Finish moves one tab forward and keeps TabSelected in step; it checks no result.
    ''' </summary>
    Private Sub ButtonFinish_Click(sender As Object, e As EventArgs) Handles ButtonFinish.Click
        TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
        TabSelected += 1
    End Sub

    ''' <summary>
    ''' Clean Path for the configure tab. It uses the same one-retry CleanP exchange as
    ''' BtnCleanPath2, but enables nothing on success and does nothing when the first send gets no
    ''' reply. Only a second NACK is shown.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Cursor.Current = Cursors.WaitCursor
        Dim DCPbufferRX(63) As Byte
        Dim DCPbufferRXLen As Integer
        Dim DCPbufferRXTot As Integer
        Dim retstring As String
        retstring = "Configure TEST Tab: Clean Path clicked on: " & DateTime.Today & " " & TimeString
        If DCPHandle > 0 Then
            If SendCommand(DCPHandle, "CleanP", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 5000) Then 'Here if ACK or NACK is returned
                If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                    If SendCommand(DCPHandle, "CleanP", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 5000) Then 'Here if ACK or NACK is returned
                        If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                        Else

                        End If
                    Else

                    End If
                Else

                End If
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Reopens the USB link. An open handle is closed and, only if closing succeeds, replaced by a
    ''' new usb_open handle; if closing fails, the old handle is kept. With no handle, it opens one
    ''' and clears PrintEnabled, which the reopen path leaves unchanged.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            Else

            End If
        Else

            DCPHandle = usb_open()
            PrintEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clean Path for the print test tab, with the same one-retry CleanP exchange as Button14. Only
    ''' a second NACK is shown.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        Cursor.Current = Cursors.WaitCursor
        Dim DCPbufferRX(63) As Byte
        Dim DCPbufferRXLen As Integer
        Dim DCPbufferRXTot As Integer
        Dim retstring As String
        retstring = "PRINT TEST Tab: Clean Path clicked on: " & DateTime.Today & " " & TimeString
        If DCPHandle > 0 Then
            If SendCommand(DCPHandle, "CleanP", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 5000) Then 'Here if ACK or NACK is returned
                If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                    If SendCommand(DCPHandle, "CleanP", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 5000) Then 'Here if ACK or NACK is returned
                        If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                        Else

                        End If
                    Else

                    End If
                Else

                End If
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Same reopen logic as Button15: close, then open only if the close succeeded. PrintEnabled is
    ''' cleared only when no handle was open.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            Else

            End If
        Else

            DCPHandle = usb_open()
            PrintEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same reopen logic as Button15 for another tab. A failed close leaves DCPHandle unchanged.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            Else

            End If
        Else

            DCPHandle = usb_open()
            PrintEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clean Path for the color panel LED tab, with the same one-retry CleanP exchange as Button14.
    ''' The wait cursor is set but not reset here.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Cursor.Current = Cursors.WaitCursor
        Dim DCPbufferRX(63) As Byte
        Dim DCPbufferRXLen As Integer
        Dim DCPbufferRXTot As Integer
        Dim retstring As String
        retstring = "COLOR PANEL LED TEST Tab: Clean Path clicked on: " & DateTime.Today & " " & TimeString
        If DCPHandle > 0 Then
            If SendCommand(DCPHandle, "CleanP", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 5000) Then 'Here if ACK or NACK is returned
                If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                    If SendCommand(DCPHandle, "CleanP", DCPbufferRX, DCPbufferRXLen, DCPbufferRXTot, 5000) Then 'Here if ACK or NACK is returned
                        If DCPbufferRX(DCPbufferRXTot - 1) <> ACK Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(DCPbufferRX(DCPbufferRXTot - 3)) & Chr(DCPbufferRX(DCPbufferRXTot - 2)))))
                        Else

                        End If
                    Else

                    End If
                Else

                End If
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub
End Class
