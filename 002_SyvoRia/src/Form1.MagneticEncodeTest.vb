' Runs a repeated magnetic-stripe encoding test on a printer reached over USB. The Button1 click
' handler first sends a fixed series of setup commands, then repeats one card cycle as many times
' as the count in TxtMagCycle. Each exchange goes through SendCommand on the shared DCPHandle and
' reuses one resp string. A reply counts as success when its last character is ACK; otherwise the
' two characters before it form an error code, which DCPErrorCode turns into a message. Each cycle
' sends feed commands, optional random track data, a write command chosen from Vers1.Magnetic, an
' optional read-back compared with the track boxes, and output commands, steered by the form
' fields StopOnMagFail, ByPassMagRead and WriteMagFailed.
Imports System.Net.Sockets
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the whole test on the UI thread, so the form only repaints where Me.Refresh is called.
    ''' Button1 stays disabled until an exit path or the end of the last cycle enables it again,
    ''' which keeps a second click from starting an overlapping run.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' SendCommand sets rniBytesRead on every call, and every reply check indexes resp back
        ' from that count, so each check has to follow its own SendCommand.
        Dim rniBytesWritten As Integer, rniBytesRead As Integer
        Button1.Enabled = False

        Cursor.Current = Cursors.WaitCursor
        ' One reply string, starting as 128 spaces, is passed to every SendCommand, so each reply
        ' overwrites the one before it.
        Dim resp As String = New String(" "c, 128)
        Dim paramstring As String = ""
        Dim Cycle As Integer
        ' A Byte limits the cycle count to 0 to 255, the same range that the TryParse check below
        ' enforces.
        Dim MagCycles As Byte
        Dim CmdPart As Byte = 1


        Button1.BackColor = Control.DefaultBackColor
        Button1.UseVisualStyleBackColor = True
        TxtMagWriteError.Text = "0"
        ' The device is opened only when the stored handle is below 1. A handle from an earlier
        ' click is reused, and opening does not repeat.
        If (Not DCPHandle >= 1) Then
            DCPHandle = usb_open()
        End If
        ' When all three track values are "0", each is set to "70" and the existing set handler is
        ' called with this click's arguments to send them. Any other mix, such as "0", "0", "50",
        ' is left as typed.
        If TxtSSTrack1.Text = "0" And TxtSSTrack2.Text = "0" And TxtSSTrack3.Text = "0" Then
            Me.TxtSSTrack1.Text = "70"
            Me.TxtSSTrack2.Text = "70"
            Me.TxtSSTrack3.Text = "70"
            BtnSetSS_Click(sender, e)

        End If
        ' The checkbox picks the argument: checked sends "pSMC 0" and unchecked sends "pSMC 1".
        If Me.ChkLowCoercitivity.Checked = True Then
            paramstring = "pSMC 0"
        Else
            paramstring = "pSMC 1"
        End If
        ' Reply check shared by every command here. With rniBytesRead = 10, resp(9) is compared
        ' with ACK, and on a mismatch resp(7) and resp(8) form the two-character code. If this
        ' first send returns False, the message is shown and the run goes on to the next command.
        If SendCommand(DCPHandle, paramstring, resp, rniBytesWritten, rniBytesRead, 30000) Then
            If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
            Else

            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")

        End If
        ' From this command on, a False from SendCommand ends the run after its message. A reply
        ' without ACK only shows the decoded error and the run continues.
        If SendCommand(DCPHandle, "pSMS 2800 2800", resp, rniBytesWritten, rniBytesRead, 30000) Then
            If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
            Else

            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Button1.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' The track boxes are reset to white so that green or red marks from an earlier run do not
        ' remain.
        TxtTrack1.BackColor = Color.White
        TxtTrack2.BackColor = Color.White
        TxtTrack3.BackColor = Color.White
        ' Each enabled track box gets a "pSMT" command and then "eMb" with the box text, in that
        ' order. A disabled box skips both commands for its track.
        If TxtTrack1.Enabled Then

            If SendCommand(DCPHandle, "pSMT 1 1", resp, rniBytesWritten, rniBytesRead, 30000) Then
                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                Else

                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button1.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            If SendCommand(DCPHandle, "eMb 1 " + TxtTrack1.Text, resp, rniBytesWritten, rniBytesRead, 30000) Then
                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                Else

                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button1.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

        End If
        If TxtTrack2.Enabled Then
            ' The second argument is twice Vers1.Magnetic. For example, Magnetic = 1 sends "pSMT 2
            ' 2" and Magnetic = 2 sends "pSMT 2 4".
            If SendCommand(DCPHandle, "pSMT 2 " + (Vers1.Magnetic * 2).ToString, resp, rniBytesWritten, rniBytesRead, 30000) Then
                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                Else

                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button1.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            If SendCommand(DCPHandle, "eMb 2 " + TxtTrack2.Text, resp, rniBytesWritten, rniBytesRead, 30000) Then
                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                Else

                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button1.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

        End If
        If TxtTrack3.Enabled Then
            If SendCommand(DCPHandle, "pSMT 3 3", resp, rniBytesWritten, rniBytesRead, 30000) Then
                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                Else

                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button1.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            If SendCommand(DCPHandle, "eMb 3 " + TxtTrack3.Text, resp, rniBytesWritten, rniBytesRead, 30000) Then
                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                Else

                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button1.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

        End If
        ' Builds a two-number command from the two lists. Only index 1 in either list maps to "1"
        ' and every other index, including none selected, maps to "0", so input 1 with output 2
        ' gives "pSCIO 1 0".
        Select Case LstInputSource.SelectedIndex
            Case 1
                paramstring = "pSCIO 1"
            Case Else
                paramstring = "pSCIO 0"

        End Select
        Select Case LstOutputSource.SelectedIndex
            Case 1
                paramstring += " 1"
            Case Else
                paramstring += " 0"
        End Select
        ' A reply without ACK ends the run with a fixed message instead of a decoded code. A False
        ' from SendCommand here is passed over without a message.
        If SendCommand(DCPHandle, paramstring, resp, rniBytesWritten, rniBytesRead, 30000) Then
            If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                MsgBox("Set of input/output source failed, restart the printer and retry")
                Button1.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            Else

            End If
        End If
        ' The count must be a whole number from 0 to 255, else the run ends with a message. "0"
        ' runs no cycles.
        If Not Byte.TryParse(TxtMagCycle.Text, MagCycles) Then
            MsgBox("Please insert a valid number of cycles, from 0 to 255")
            Button1.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' The bound is fixed here from MagCycles. Later changes to TxtMagCycle.Text inside the
        ' loop do not change how many cycles run.
        For Cycle = 1 To MagCycles
            TxtTrack1.BackColor = Color.White
            TxtTrack2.BackColor = Color.White
            TxtTrack3.BackColor = Color.White


            ' Repaints the form so that the white boxes show before the blocking device calls that
            ' follow.
            Me.Refresh()
            ' "mCM 1 2" is used when the first input entry is selected or when the selected item
            ' equals DcpInputSource.SingleFeeder. Every other selection uses "mCM 6 5".
            If LstInputSource.SelectedIndex = 0 Or LstInputSource.SelectedItem = DcpInputSource.SingleFeeder Then
                paramstring = "mCM 1 2"

            Else
                paramstring = "mCM 6 5"

            End If
            ' If this send itself returns False, no message is shown and the cycle goes on to the
            ' write step.
            If SendCommand(DCPHandle, paramstring, resp, rniBytesWritten, rniBytesRead, 15000) Then
                If Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                    ' After the first command is acknowledged, "mCM 2 5" follows. Error code "53"
                    ' on it gets exactly one resend, and any other code ends the run with the
                    ' button red.
                    If SendCommand(DCPHandle, "mCM 2 5", resp, rniBytesWritten, rniBytesRead, 5000) Then
                        If Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then

                        ElseIf resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1) = "53" Then
                            If SendCommand(DCPHandle, "mCM 2 5", resp, rniBytesWritten, rniBytesRead, 5000) Then
                                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                    Button1.BackColor = Color.Red
                                    Button1.Enabled = True
                                    Cursor.Current = Cursors.Default
                                    Exit Sub
                                Else

                                End If
                            End If
                        Else
                            MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                            Button1.BackColor = Color.Red
                            Button1.Enabled = True
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If
                    End If
                Else
                    ' Error code "23" on the first command gets one resend of the same command
                    ' with a 10-second timeout. On ACK the cycle then runs the same "mCM 2 5" step
                    ' with its single "53" retry. Any other code ends the run.
                    If resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1) = "23" Then
                        If SendCommand(DCPHandle, paramstring, resp, rniBytesWritten, rniBytesRead, 10000) Then
                            If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                Button1.BackColor = Color.Red
                                Button1.Enabled = True
                                Cursor.Current = Cursors.Default
                                Exit Sub
                            Else
                                If SendCommand(DCPHandle, "mCM 2 5", resp, rniBytesWritten, rniBytesRead, 5000) Then
                                    If Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then

                                    ElseIf resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1) = "53" Then
                                        If SendCommand(DCPHandle, "mCM 2 5", resp, rniBytesWritten, rniBytesRead, 5000) Then
                                            If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                                MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                                Button1.BackColor = Color.Red
                                                Button1.Enabled = True
                                                Cursor.Current = Cursors.Default
                                                Exit Sub
                                            Else

                                            End If
                                        End If
                                    Else
                                        MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                        Button1.BackColor = Color.Red
                                        Button1.Enabled = True
                                        Cursor.Current = Cursors.Default
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    Else
                        MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                        Button1.BackColor = Color.Red
                        Button1.Enabled = True
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If

                End If

            End If


            ' Chooses the write command. Magnetic 0 ends the run with a red button and no message.
            ' For Magnetic 1, write-mode index 0 gives "eMw 0", index 1 gives "eMw 5", and index 2
            ' or any other index gives "eMw 4". Magnetic 2 always uses "eMw 2".
            Select Case Vers1.Magnetic
                Case 0
                    Button1.BackColor = Color.Red
                    Button1.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                Case 1
                    Select Case LstwriteMode.SelectedIndex
                        Case 0
                            paramstring = "eMw 0"
                        Case 2
                            paramstring = "eMw 4"
                        Case 1
                            paramstring = "eMw 5"
                        Case Else
                            paramstring = "eMw 4"
                    End Select
                Case 2
                    paramstring = "eMw 2"

            End Select


            ' Each command set above holds no ";", so this loop runs once with CmdPart = 0. CmdPart, set
            ' to 1 where it is declared, is only a pass index here. A ";"-separated list would
            ' send each part as its own write, and the success branch would then color only the
            ' track of that pass.
            For CmdPart = 0 To Split(paramstring, ";").Count - 1

                ' With random data on, all three tracks are rebuilt and sent before each write,
                ' whether or not their boxes are enabled. Each string is the serial number, "=",
                ' and random filler sized so that the total is a fixed length. For example, a
                ' 5-character serial on track 1 gets 76 - 5 - 1 = 70 filler characters, making 76
                ' in all.
                If ChkRandomData.Checked Then
                    TxtTrack1.Text = pGSN.SerialNumber + "=" + GenerateRndString(MagChar, 76 - pGSN.SerialNumber.Length - 1)
                    If SendCommand(DCPHandle, "eMb 1 " + TxtTrack1.Text, resp, rniBytesWritten, rniBytesRead, 5000) Then
                        If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                            MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                            Button1.BackColor = Color.Red
                            Button1.Enabled = True
                            Cursor.Current = Cursors.Default
                            Exit Sub

                        End If
                    End If
                    ' Short pauses separate the three "eMb" commands.
                    Wait_ms(10)
                    ' Track 2 totals 37 characters when Magnetic is 1 and 69 otherwise. A
                    ' 5-character serial therefore gets 31 or 63 filler characters from MagNum.
                    TxtTrack2.Text = pGSN.SerialNumber + "=" + GenerateRndString(MagNum, If(Vers1.Magnetic = 1, 37 - pGSN.SerialNumber.Length - 1, 69 - pGSN.SerialNumber.Length - 1))
                    If SendCommand(DCPHandle, "eMb 2 " + TxtTrack2.Text, resp, rniBytesWritten, rniBytesRead, 5000) Then
                        If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                            MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                            Button1.BackColor = Color.Red
                            Button1.Enabled = True
                            Cursor.Current = Cursors.Default
                            Exit Sub

                        End If
                    End If
                    Wait_ms(10)
                    ' Track 3 totals 104 characters, filled from MagNum.
                    TxtTrack3.Text = pGSN.SerialNumber + "=" + GenerateRndString(MagNum, 104 - pGSN.SerialNumber.Length - 1)
                    If SendCommand(DCPHandle, "eMb 3 " + TxtTrack3.Text, resp, rniBytesWritten, rniBytesRead, 5000) Then
                        If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                            MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                            Button1.BackColor = Color.Red
                            Button1.Enabled = True
                            Cursor.Current = Cursors.Default
                            Exit Sub

                        End If
                    End If
                End If
                Me.Refresh()
                ' Sends the write part for this pass. With no ";" in the command, Split returns
                ' the whole string as element 0.
                If SendCommand(DCPHandle, Split(paramstring, ";")(CmdPart), resp, rniBytesWritten, rniBytesRead, 10000) Then
                    ' The late-bound string-minus-integer arithmetic turns "5" into 4. The
                    ' displayed count drops after each write reply, whether or not it held ACK.
                    TxtMagCycle.Text -= 1
                    If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                        ' WriteMagFailed is a form field that the end-of-cycle block reads. When
                        ' SendCommand returns False, the field keeps the value it had before.
                        WriteMagFailed = True
                        ' The write's error code, kept before the card moves below overwrite resp.
                        Dim WriteErrCode As String = resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)
                        ' TxtMagWriteError starts at "0" for each run, and this late-bound
                        ' addition counts the failed writes.
                        TxtMagWriteError.Text += 1
                        Button1.BackColor = Color.Red
                        ' With StopOnMagFail set, the user is asked whether to go on. Answering No
                        ' sends "mCM 5 2" and then "mCM 2 7" and ends the run. Answering Yes falls
                        ' through to the same two commands below.
                        If StopOnMagFail Then

                            If MsgBox("An Error happen during magnetic stripe writing, do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                If SendCommand(DCPHandle, "mCM 5 2", resp, rniBytesWritten, rniBytesRead, 10000) Then
                                    If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                        MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                        Button1.Enabled = True
                                        Cursor.Current = Cursors.Default
                                        Exit Sub
                                    End If
                                End If
                                If SendCommand(DCPHandle, "mCM 2 7", resp, rniBytesWritten, rniBytesRead, 10000) Then
                                    If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                        MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                        Button1.Enabled = True
                                        Cursor.Current = Cursors.Default
                                        Exit Sub
                                    End If
                                End If
                                Button1.Enabled = True
                                Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                        End If
                        ' These two commands run here on a failed write. The end-of-cycle block
                        ' skips them because WriteMagFailed is now True.
                        If SendCommand(DCPHandle, "mCM 5 2", resp, rniBytesWritten, rniBytesRead, 10000) Then
                            If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                Button1.Enabled = True
                                Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                        End If
                        If SendCommand(DCPHandle, "mCM 2 7", resp, rniBytesWritten, rniBytesRead, 10000) Then
                            If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                Button1.Enabled = True
                                Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                        End If
                        ' Without ByPassMagRead a failed write ends the run, showing the write's error.
                        If Not ByPassMagRead Then
                            MsgBox(DCPErrorCode(WriteErrCode))
                            Button1.BackColor = Color.Red
                            Button1.Enabled = True
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If

                    Else
                        ' Marks the tracks green from the write reply alone, before any read-back.
                        ' Magnetic 1 with a single command part marks all three, and with several
                        ' parts only the track for that pass. Any other Magnetic value marks only
                        ' track 2.
                        WriteMagFailed = False
                        If Vers1.Magnetic = 1 Then
                            If Split(paramstring, ";").Count = 1 Then
                                TxtTrack1.BackColor = Color.LightGreen
                                TxtTrack2.BackColor = Color.LightGreen
                                TxtTrack3.BackColor = Color.LightGreen
                            Else
                                Select Case CmdPart
                                    Case 0
                                        TxtTrack1.BackColor = Color.LightGreen
                                    Case 1
                                        TxtTrack2.BackColor = Color.LightGreen
                                    Case 2
                                        TxtTrack3.BackColor = Color.LightGreen
                                End Select
                            End If
                        Else
                            TxtTrack2.BackColor = Color.LightGreen
                        End If

                    End If
                End If
                ' A 200 ms pause separates the write from the read-back.
                Wait_ms(200)
                ' Read-back runs only when ByPassMagRead is off. A failed write without the bypass
                ' has already ended the run, so this step follows an acknowledged write or a write
                ' whose send returned False.
                If Not ByPassMagRead Then
                    Select Case Vers1.Magnetic
                        Case 0
                            Button1.BackColor = Color.Red
                            Button1.Enabled = True
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        Case 1
                            ' For Magnetic 1, "eMr 0" comes first, then "eMbr 1", "eMbr 2" and
                            ' "eMbr 3" each return one track. A reply without ACK marks that track
                            ' red and ends the run.
                            If SendCommand(DCPHandle, "eMr 0", resp, rniBytesWritten, rniBytesRead, 5000) Then
                                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                    Button1.BackColor = Color.Red
                                    Button1.Enabled = True
                                    Cursor.Current = Cursors.Default
                                    Exit Sub
                                End If
                            End If

                            paramstring = "eMbr "

                            For index2 As Integer = 1 To 3
                                If SendCommand(DCPHandle, paramstring + index2.ToString, resp, rniBytesWritten, rniBytesRead, 5000) Then
                                    If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                        MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                        Button1.BackColor = Color.Red
                                        Select Case index2
                                            Case 1
                                                TxtTrack1.BackColor = Color.Red
                                            Case 2
                                                TxtTrack2.BackColor = Color.Red
                                            Case 3
                                                TxtTrack3.BackColor = Color.Red
                                        End Select
                                        Button1.Enabled = True
                                        Cursor.Current = Cursors.Default
                                        Exit Sub
                                    Else
                                        Select Case index2
                                            Case 1
                                                ' The reply is compared after dropping only its last
                                                ' character, so a reply of "ABC" followed by ACK
                                                ' matches a box holding "ABC". A mismatch turns the
                                                ' box red but does not stop the run.
                                                If TxtTrack1.Text = resp.Substring(0, resp.Length - 1) Then
                                                    TxtTrack1.BackColor = Color.LightGreen
                                                Else
                                                    TxtTrack1.BackColor = Color.Red
                                                End If
                                            Case 2
                                                If TxtTrack2.Text = resp.Substring(0, resp.Length - 1) Then
                                                    TxtTrack2.BackColor = Color.LightGreen
                                                Else
                                                    TxtTrack2.BackColor = Color.Red
                                                End If
                                            Case 3
                                                If TxtTrack3.Text = resp.Substring(0, resp.Length - 1) Then
                                                    TxtTrack3.BackColor = Color.LightGreen
                                                Else
                                                    TxtTrack3.BackColor = Color.Red
                                                End If
                                        End Select
                                    End If
                                End If
                            Next
                        ' For Magnetic 2, a single "eMr 2" reply is compared with track 2 only.
                        Case 2
                            paramstring = "eMr 2"
                            If SendCommand(DCPHandle, paramstring, resp, rniBytesWritten, rniBytesRead, 10000) Then
                                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                    Button1.BackColor = Color.Red
                                    TxtTrack2.BackColor = Color.Red
                                    Button1.Enabled = True
                                    Cursor.Current = Cursors.Default
                                    Exit Sub
                                Else
                                    If TxtTrack2.Text = resp.Substring(0, resp.Length - 1) Then
                                        TxtTrack2.BackColor = Color.LightGreen
                                    Else
                                        TxtTrack2.BackColor = Color.Red
                                    End If
                                End If
                            End If
                    End Select

                End If
            Next

            ' Every output choice, including no selection, produces the same "mCM 5 2" command.
            Select Case LstOutputSource.SelectedIndex
                Case 0
                    paramstring = "mCM 5 2"
                Case 1
                    paramstring = "mCM 5 2"
                Case 2
                    paramstring = "mCM 5 2"
                Case Else
                    paramstring = "mCM 5 2"
            End Select
            ' Runs only after a write that did not fail. A failed write already sent these output
            ' commands in its own branch.
            If Not WriteMagFailed Then
                If SendCommand(DCPHandle, paramstring, resp, rniBytesWritten, rniBytesRead, 30000) Then
                    If Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then

                    ElseIf resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1) = "54" Or resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1) = "56" Then
                        ' Error codes "54" and "56" get one resend with a 5-second timeout. Any
                        ' other code ends the run with the button red.
                        If SendCommand(DCPHandle, paramstring, resp, rniBytesWritten, rniBytesRead, 5000) Then
                            If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                Button1.BackColor = Color.Red
                                Button1.Enabled = True
                                Cursor.Current = Cursors.Default
                                Exit Sub
                            Else

                            End If
                        End If
                    Else
                        MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                        Button1.BackColor = Color.Red
                        Button1.Enabled = True
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                End If
                ' Only output choices 0 and 1 also send "mCM 2 7". Choice 2, or no choice, stops after
                ' "mCM 5 2".
                If LstOutputSource.SelectedIndex = 0 Or LstOutputSource.SelectedIndex = 1 Then
                    If SendCommand(DCPHandle, "mCM 2 7", resp, rniBytesWritten, rniBytesRead, 30000) Then
                        If Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then

                        ElseIf resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1) = "24" Then
                            ' Error code "24" on "mCM 2 7" gets one resend. Any other code ends
                            ' the run with the button red.
                            If SendCommand(DCPHandle, "mCM 2 7", resp, rniBytesWritten, rniBytesRead, 5000) Then
                                If Not Asc(resp.Substring(rniBytesRead - 1, 1)) = ACK Then
                                    MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                                    Button1.BackColor = Color.Red
                                    Button1.Enabled = True
                                    Cursor.Current = Cursors.Default
                                    Exit Sub
                                Else

                                End If
                            End If
                        Else
                            MsgBox(DCPErrorCode(resp.Substring(rniBytesRead - 3, 1) + resp.Substring(rniBytesRead - 2, 1)))
                            Button1.BackColor = Color.Red
                            Button1.Enabled = True
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If
                    End If
                End If
            End If
            ' Repaints the form and pauses 300 ms before the next cycle resets the boxes to white.
            Me.Refresh()
            Wait_ms(300)


        Next


        ' Reached after the last cycle, or at once when the count is 0. The button color is left
        ' unchanged, so a red mark from a cycle that continued stays visible.
        Button1.Enabled = True
        Cursor.Current = Cursors.Default

    End Sub

End Class
