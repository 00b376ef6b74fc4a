' Runs a ribbon motor speed test when BtnRibbonSpeed is clicked. It sends a fixed command five
' times over the DCProutine USB link, then reads the motor speed at each of the four PWM values
' shown in LblRibbonPwm1 to LblRibbonPwm4 and colours each result label green or red against its
' minimum. The label colours in PanelRibbonSpeed then decide the next step. If all of them are
' green, the speeds are also checked against an upper limit. Otherwise CalibratoRibbonSpeed
' searches a PWM range for each motor, and the values it finds can be written back as a pSSF
' command.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub BtnRibbonSpeed_Click(sender As Object, e As EventArgs) Handles BtnRibbonSpeed.Click
        Dim ctrl As Object
        Dim myLabel As Label
        Dim Speed As Integer
        Dim ribbonspeed(3) As Integer
        Dim ribbonpwm(3) As Integer
        Dim rx As String
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim ris As Boolean
        Const TIMEOUT_MOTOR_SPEED As Integer = 10000

        ' The button stays disabled while the test runs, and every exit path below enables it
        ' again, so a second click cannot start an overlapping run.
        BtnRibbonSpeed.Enabled = False

        ' Resetting the colours matters because the panel check after the measurements reads
        ' BackColor. A green left over from an earlier run would count as a pass.
        LblRibbonSpeed1.BackColor = Control.DefaultBackColor
        LblRibbonSpeed2.BackColor = Control.DefaultBackColor
        LblRibbonSpeed3.BackColor = Control.DefaultBackColor
        LblRibbonSpeed4.BackColor = Control.DefaultBackColor
        LblRibbonSpeed1.ResetText()
        LblRibbonSpeed2.ResetText()
        LblRibbonSpeed3.ResetText()
        LblRibbonSpeed4.ResetText()

        ' Pre-sized reply buffer that SendCommand fills. ReplyLen gives the number of meaningful
        ' characters.
        rx = New String(" ", 128)
        ' The loop does not exit on a good reply, so the command is sent five times when every
        ' send succeeds. A failed send reopens the USB handle and the loop continues with the next
        ' attempt.
        For i As Integer = 1 To 5
            If DCProutine.SendCommand(DCPHandle, "mFp 30 255", rx, SentLen, ReplyLen, 10000) = True Then
                ' A good reply ends in ACK (6) at position ReplyLen - 1. Otherwise the two characters
                ' before it form a decimal index into DCPErrorCode, so "...12" gives entry 12.
                ' Both characters must be digits for CInt.
                If Asc(rx.Substring(ReplyLen - 1, 1)) <> Ack Then
                    MsgBox(DCPErrorCode(CInt(rx.Substring(ReplyLen - 3, 1) & rx.Substring(ReplyLen - 2, 1))))

                    Me.BtnRibbonSpeed.BackColor = Drawing.Color.Red
                    Me.BtnRibbonSpeed.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            Else
                ' A positive handle is closed before reopening. A negative result from usb_open
                ' means the device could not be opened, so the test stops.
                If DCPHandle > 0 Then DCProutine.usb_close(DCPHandle)
                DCPHandle = DCProutine.usb_open()
                If DCPHandle < 0 Then
                    MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")

                    Me.BtnRibbonSpeed.BackColor = Drawing.Color.Red
                    Me.BtnRibbonSpeed.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
        Next

        ' Cancel enables the button again and leaves the cleared labels as they are.
        If MsgBox("Please Insert the special ribbon support used for speed measure and do NOT close the cover." & vbNewLine &
                  "Otherwise use a new YMCKO 250 prints ribbon or rewind an used one", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            Me.Refresh()
            Cursor.Current = Cursors.WaitCursor
            ' The first PWM is measured twice and the two readings are averaged. If a SendCommand
            ' returns False, that label stays blank with the default colour, so the panel check
            ' later sends the run into calibration.
            If DCProutine.SendCommand(DCPHandle, "mFp 30 " & LblRibbonPwm1.Text, rx, SentLen, ReplyLen, TIMEOUT_MOTOR_SPEED) Then
                If Asc(rx.Substring(ReplyLen - 1, 1)) <> Ack Then
                    MsgBox(DCPErrorCode(CInt(rx.Substring(ReplyLen - 3, 1) & rx.Substring(ReplyLen - 2, 1))))

                    Me.BtnRibbonSpeed.BackColor = Drawing.Color.Red
                    Me.BtnRibbonSpeed.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                ' Takes the text after the first colon and drops rx's last character. For a reply
                ' ending ":450" plus ACK this yields "450".
                Speed = Convert.ToInt32(rx.Substring(rx.IndexOf(":") + 1, rx.Length - rx.IndexOf(":") - 2))
            End If
            If DCProutine.SendCommand(DCPHandle, "mFp 30 " & LblRibbonPwm1.Text, rx, SentLen, ReplyLen, TIMEOUT_MOTOR_SPEED) Then
                If Asc(rx.Substring(ReplyLen - 1, 1)) <> Ack Then
                    MsgBox(DCPErrorCode(CInt(rx.Substring(ReplyLen - 3, 1) & rx.Substring(ReplyLen - 2, 1))))

                    Me.BtnRibbonSpeed.BackColor = Drawing.Color.Red
                    Me.BtnRibbonSpeed.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                Speed = Speed + Convert.ToInt32(rx.Substring(rx.IndexOf(":") + 1, rx.Length - rx.IndexOf(":") - 2))
                ' Speed is an Integer, so the Double from / is rounded back. For example, 451 +
                ' 452 = 903 and 903 / 2 = 451.5, which becomes 452 under banker's rounding.
                Speed = Speed / 2
                LblRibbonSpeed1.Text = Speed.ToString

                ' Convert.ToInt32 throws if the minimum label does not hold an integer.
                If Speed >= Convert.ToInt32(LblRibbonMinSpeed1.Text) Then
                    LblRibbonSpeed1.BackColor = Drawing.Color.LightGreen
                Else
                    LblRibbonSpeed1.BackColor = Drawing.Color.Red
                End If
            End If

            Me.Refresh()
            Cursor.Current = Cursors.WaitCursor
            If DCProutine.SendCommand(DCPHandle, "mFp 30 " & LblRibbonPwm2.Text, rx, SentLen, ReplyLen, TIMEOUT_MOTOR_SPEED) Then
                If Asc(rx.Substring(ReplyLen - 1, 1)) <> Ack Then
                    MsgBox(DCPErrorCode(CInt(rx.Substring(ReplyLen - 3, 1) & rx.Substring(ReplyLen - 2, 1))))

                    Me.BtnRibbonSpeed.BackColor = Drawing.Color.Red
                    Me.BtnRibbonSpeed.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                Speed = Convert.ToInt32(rx.Substring(rx.IndexOf(":") + 1, rx.Length - rx.IndexOf(":") - 2))
                LblRibbonSpeed2.Text = Speed.ToString

                If Speed >= Convert.ToInt32(LblRibbonMinSpeed2.Text) Then
                    LblRibbonSpeed2.BackColor = Drawing.Color.LightGreen
                Else
                    LblRibbonSpeed2.BackColor = Drawing.Color.Red
                End If
            End If

            Me.Refresh()
            Cursor.Current = Cursors.WaitCursor
            If DCProutine.SendCommand(DCPHandle, "mFp 30 " & LblRibbonPwm3.Text, rx, SentLen, ReplyLen, TIMEOUT_MOTOR_SPEED) Then
                If Asc(rx.Substring(ReplyLen - 1, 1)) <> Ack Then
                    MsgBox(DCPErrorCode(CInt(rx.Substring(ReplyLen - 3, 1) & rx.Substring(ReplyLen - 2, 1))))

                    Me.BtnRibbonSpeed.BackColor = Drawing.Color.Red
                    Me.BtnRibbonSpeed.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                Speed = Convert.ToInt32(rx.Substring(rx.IndexOf(":") + 1, rx.Length - rx.IndexOf(":") - 2))
                LblRibbonSpeed3.Text = Speed.ToString

                If Speed >= Convert.ToInt32(LblRibbonMinSpeed3.Text) Then
                    LblRibbonSpeed3.BackColor = Drawing.Color.LightGreen
                Else
                    LblRibbonSpeed3.BackColor = Drawing.Color.Red
                End If
            End If

            Me.Refresh()
            Cursor.Current = Cursors.WaitCursor
            If DCProutine.SendCommand(DCPHandle, "mFp 30 " & LblRibbonPwm4.Text, rx, SentLen, ReplyLen, TIMEOUT_MOTOR_SPEED) Then
                If Asc(rx.Substring(ReplyLen - 1, 1)) <> Ack Then

                    MsgBox(DCPErrorCode(CInt(rx.Substring(ReplyLen - 3, 1) & rx.Substring(ReplyLen - 2, 1))))

                    Me.BtnRibbonSpeed.BackColor = Drawing.Color.Red
                    Me.BtnRibbonSpeed.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                Speed = Convert.ToInt32(rx.Substring(rx.IndexOf(":") + 1, rx.Length - rx.IndexOf(":") - 2))
                LblRibbonSpeed4.Text = Speed.ToString
                If Speed >= Convert.ToInt32(LblRibbonMinSpeed4.Text) Then
                    LblRibbonSpeed4.BackColor = Drawing.Color.LightGreen
                Else
                    LblRibbonSpeed4.BackColor = Drawing.Color.Red
                End If
            End If

        Else
            Me.BtnRibbonSpeed.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        Me.Refresh()

        ris = True

        ' Every Label in the panel is checked, and any one whose BackColor is not LightGreen makes
        ' ris False. ris starts True, so an empty panel passes.
        For Each ctrl In PanelRibbonSpeed.Controls
            If TypeOf ctrl Is Label Then
                myLabel = ctrl
                If myLabel.BackColor = Drawing.Color.LightGreen Then
                    ris = ris And True
                Else
                    ris = ris And False
                End If
            End If
        Next

        If ris Then
            ' Version types 4 and 5 pass on the minimum check alone. Every other type also gets an
            ' upper bound.
            If Form1.Vers1.Type = 4 Or Form1.Vers1.Type = 5 Then
                ris = True
            Else

                ' The upper bound is min × (1 + RibbonSpeedPercent / 100). With a minimum of 400
                ' and a percent of 20 the bound is 480, so a reading of 490 turns red.
                If CDbl(LblRibbonSpeed1.Text) > CDbl(LblRibbonMinSpeed1.Text) * (1 + RibbonSpeedPercent / 100) Then
                    ris = ris And False
                    Me.LblRibbonSpeed1.BackColor = Drawing.Color.Red
                End If
                If CDbl(LblRibbonSpeed2.Text) > CDbl(LblRibbonMinSpeed2.Text) * (1 + RibbonSpeedPercent / 100) Then
                    ris = ris And False
                    Me.LblRibbonSpeed2.BackColor = Drawing.Color.Red
                End If
                If CDbl(LblRibbonSpeed3.Text) > CDbl(LblRibbonMinSpeed3.Text) * (1 + RibbonSpeedPercent / 100) Then
                    ris = ris And False
                    Me.LblRibbonSpeed3.BackColor = Drawing.Color.Red
                End If
                If CDbl(LblRibbonSpeed4.Text) > CDbl(LblRibbonMinSpeed4.Text) * (1 + RibbonSpeedPercent / 100) Then
                    ris = ris And False
                    Me.LblRibbonSpeed4.BackColor = Drawing.Color.Red
                End If
                If Not (ris = True) Then

                    MsgBox("Motor with higher speed, check that ribbon clutch is in range 75 to 100 grams")

                Else
                    ' On this path the fixed parameter string is only stored in pSSF and is not
                    ' sent from this method.
                    pSSF = "pSSF 130 " & "1099 1099 80 66 92"

                End If
            End If

        Else

            ' Calibration path. At least one label was not green, so each motor is searched in the
            ' order 3, 4, 2, 1, and a result above zero from CalibratoRibbonSpeed counts as
            ' success.
            ris = True
            LblRibbonSpeed1.ResetText()
            LblRibbonSpeed2.ResetText()
            LblRibbonSpeed3.ResetText()
            LblRibbonSpeed4.ResetText()

            ' The motor's minimum speed becomes the target passed to CalibratoRibbonSpeed,
            ' together with the current PWM as the low end of the range.
            ribbonspeed(2) = Convert.ToInt32(LblRibbonMinSpeed3.Text)
            ' For motors 3 and 4 the high end is pwm × (1 + RibbonPwmPercent / 100). For example,
            ' 80 with a percent of 25 gives 100.
            ribbonpwm(2) = CalibratoRibbonSpeed(Convert.ToInt32(LblRibbonPwm3.Text),
                                                CInt(Convert.ToInt32(LblRibbonPwm3.Text) * (1 + RibbonPwmPercent / 100)), ribbonspeed(2))

            If ribbonpwm(2) > 0 Then
                ris = ris And True
                LblRibbonSpeed3.BackColor = Drawing.Color.LightGreen
            Else
                ris = ris And False
                LblRibbonSpeed3.BackColor = Drawing.Color.Red
            End If


            ' Shows whatever ribbonspeed(2) holds after the call, and the Refresh makes each
            ' result visible before the next search starts.
            LblRibbonSpeed3.Text = ribbonspeed(2)
            Me.Refresh()

            ribbonspeed(3) = Convert.ToInt32(LblRibbonMinSpeed4.Text)
            ribbonpwm(3) = CalibratoRibbonSpeed(Convert.ToInt32(LblRibbonPwm4.Text),
                                                CInt(Convert.ToInt32(LblRibbonPwm4.Text) * (1 + RibbonPwmPercent / 100)), ribbonspeed(3))

            If ribbonpwm(3) > 0 Then
                ris = ris And True
                LblRibbonSpeed4.BackColor = Drawing.Color.LightGreen
            Else
                ris = ris And False
                LblRibbonSpeed4.BackColor = Drawing.Color.Red
            End If

            LblRibbonSpeed4.Text = ribbonspeed(3)
            Me.Refresh()

            ribbonspeed(1) = Convert.ToInt32(LblRibbonMinSpeed2.Text)

            ' For motors 1 and 2 only the part above 1000 is scaled. For example, 1080 with a
            ' percent of 10 gives (80 × 1.1) + 1000 = 1088.
            ribbonpwm(1) = CalibratoRibbonSpeed(Convert.ToInt32(LblRibbonPwm2.Text),
                                              CInt((Convert.ToInt32(CDbl(LblRibbonPwm2.Text) - 1000) * (1 + RibbonPwmPercent / 100)) + 1000), ribbonspeed(1))

            If ribbonpwm(1) > 0 Then
                ris = ris And True
                LblRibbonSpeed2.BackColor = Drawing.Color.LightGreen
            Else
                ris = ris And False
                LblRibbonSpeed2.BackColor = Drawing.Color.Red
            End If

            LblRibbonSpeed2.Text = ribbonspeed(1)
            Me.Refresh()

            ribbonspeed(0) = Convert.ToInt32(LblRibbonMinSpeed1.Text)

            ' This uses the same offset scaling as motor 2, and its result goes into ribbonpwm(0),
            ' the first value in the pSSF string.
            ribbonpwm(0) = CalibratoRibbonSpeed(Convert.ToInt32(LblRibbonPwm1.Text),
                                         CInt((Convert.ToInt32(CDbl(LblRibbonPwm1.Text) - 1000) * (1 + RibbonPwmPercent / 100)) + 1000), ribbonspeed(0))

            If ribbonpwm(0) > 0 Then
                ris = ris And True
                LblRibbonSpeed1.BackColor = Drawing.Color.LightGreen
            Else
                ris = ris And False
                LblRibbonSpeed1.BackColor = Drawing.Color.Red
            End If

            LblRibbonSpeed1.Text = ribbonspeed(0)

            ' The new parameters are built only when all four searches returned a positive PWM. A
            ' single failure skips the write.
            If ris Then
                ' The pSSF string carries the four PWMs in motor order, followed by ribbonpwm(2) ×
                ' 1.15 rounded. For example, a PWM of 80 gives 92.
                pSSF = "pSSF 130 " & ribbonpwm(0).ToString & " " & ribbonpwm(1).ToString & " " & ribbonpwm(2).ToString _
                     & " " & ribbonpwm(3).ToString & " " & CInt(ribbonpwm(2) * 1.15).ToString
                ' After a full success each label shows the pair "pwm=speed" instead of the speed
                ' alone.
                LblRibbonSpeed1.Text = ribbonpwm(0).ToString & "=" & ribbonspeed(0).ToString
                LblRibbonSpeed2.Text = ribbonpwm(1).ToString & "=" & ribbonspeed(1).ToString
                LblRibbonSpeed3.Text = ribbonpwm(2).ToString & "=" & ribbonspeed(2).ToString
                LblRibbonSpeed4.Text = ribbonpwm(3).ToString & "=" & ribbonspeed(3).ToString

                ' Answering No replaces the calibrated string with the fixed default before the
                ' send, so exactly one of the two strings is written.
                If MsgBox("Would you like to apply the new settings for ribbon motor?" & vbNewLine &
                    "Yes to apply, No to leave the default settings", MsgBoxStyle.YesNo) = MsgBoxResult.No _
                     Then
                    pSSF = "pSSF 130 " & "1099 1099 80 66 92"
                End If
                ' The write gets a 30 s timeout. A reply without ACK and a failed send each
                ' produce their own message, and neither stops the method from enabling the button
                ' again.
                If DCProutine.SendCommand(DCPHandle, pSSF, rx, SentLen, ReplyLen, 30000) = True Then
                    If Asc(rx.Substring(ReplyLen - 1, 1)) <> Ack Then
                        MsgBox(
                            "Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")

                    End If
                Else
                    MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")

                End If
            Else

                MsgBox("Right PWM value NOT found, please CHANGE the ribbon motor.")
            End If

        End If
        ' This is the common exit after both the measurement path and the calibration path. The
        ' early Exit Sub paths above restore the cursor and button themselves.
        Cursor.Current = Cursors.Default
        Me.BtnRibbonSpeed.Enabled = True
    End Sub
End Class
