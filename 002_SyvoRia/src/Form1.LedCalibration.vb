' Handles the three calibration buttons for the yellow and blue panel sensors, checking the
' inserted ribbon before asking the printer for sensor data. Both single-LED handlers follow the
' same order: read the ribbon tag and version type, reject an empty or unlisted ribbon code, call
' CalibrateSensor with fixed PWM and range values, then show the stored reading and PWM. The
' automatic handler first makes sure the firmware version is known and uses it to pick which
' ribbon codes are accepted. It then reads ten stored readings, one per panel and sensor, and
' marks each against fixed thresholds. Every handler disables its own button and shows a wait
' cursor at the start, and every exit path restores them.
Imports System
Imports System.Threading.Thread
Imports System.Drawing.Drawing2D


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Threshold for sensor value reading

    '   =========================================Sensor calibration=======================================

    'Calibration             = PWM used       MIN Sens value          Max Sens value
    'Led Yellow Calibrate     =       70              60                      178
    'Led Blue Calibrate       =       70              60                      178



    Private Sub BtnCalibSenYellowLed_Click(sender As Object, e As EventArgs) Handles BtnCalibSenYellowLed.Click

        ' Disabled while the printer is being queried so a second click cannot start another run;
        ' every Exit Sub below turns it back on.
        BtnCalibSenYellowLed.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenYellowLed.BackColor = Color.DarkSlateGray
        ' Clears any colour left on the automatic calibration button by an earlier run, since a
        ' single-sensor calibration changes the stored values.
        BtnAutoCalibPanelSensor.BackColor = System.Windows.Forms.Control.DefaultBackColor

        MsgBox("INSERT the Ribbon Support with YELLOW panel under sensor and CLOSE the cover", 0)

        ' Both reads must come before the Select below: it tests DCPTAG.pGFPn and the messages
        ' depend on Vers1.Type.
        Get_PRTAG_value()
        Call Get_Vers1_value()
        ' Check if correct panel is under calibration procedure
        Select Case DCPTAG.pGFPn
            ' An empty ribbon code is treated as no ribbon found, and the user is asked to insert
            ' one. Type 0 asks for PR000032, type 2 for PR000237 and any other type for PR000031.
            Case ""
                Select Case Vers1.Type
                    Case 0
                        MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000032)", 0)
                    Case 2
                        MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000237)", 0)
                    Case Else
                        MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031)", 0)
                End Select
                Cursor.Current = Cursors.Default
                BtnSenYellowLed.BackColor = Color.DarkGray
                BtnCalibSenYellowLed.Enabled = True
                Exit Sub
            ' These three codes match the ribbons named in the prompts. The empty case body lets
            ' the code go on to calibration.
            Case "000031", "000032", "000237"

            ' Any other non-empty code is a ribbon that is present but not listed, so the same
            ' prompts carry a WRONG RIBBON prefix.
            Case Else
                Select Case Vers1.Type
                    Case 0
                        MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000032)", 0)
                    Case 2
                        MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000237)", 0)
                    Case Else
                        MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031)", 0)
                End Select
                Cursor.Current = Cursors.Default
                BtnSenYellowLed.BackColor = Color.DarkGray
                BtnCalibSenYellowLed.Enabled = True
                Exit Sub
        End Select

        ' The arguments 70, 60 and 178 match the PWM, minimum and maximum in the table at the top
        ' of the class. A False result is reported as a USB failure and marks the sensor button
        ' red.
        If CalibrateSensor(pGST_index.YellowSens, 70, 60, 178) = False Then
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON", 0)
            Cursor.Current = Cursors.Default
            BtnSenYellowLed.BackColor = Color.Red
            BtnCalibSenYellowLed.Enabled = True
            Exit Sub
        Else
            ' After a successful run, the stored reading comes from pGS1 and the PWM chosen by the
            ' printer comes from pGST. The handler relies on CalibrateSensor to have refreshed
            ' both.
            LblSenYellowLed.Text = pGS1.YellowSens.ToString
            LblPwmYellowLed.Text = pGST.PWMYellow.ToString
            ' A reading at or below MinThSensValue counts as a pass. For example, a threshold of
            ' 60 passes a reading of 60 and fails one of 61.
            If pGS1.YellowSens <= MinThSensValue Then
                BtnSenYellowLed.BackColor = Color.LightGreen
            Else
                BtnSenYellowLed.BackColor = Color.Red
            End If
            Cursor.Current = Cursors.Default
            BtnCalibSenYellowLed.Enabled = True
            Exit Sub
        End If



    End Sub
    ''' <summary>
    ''' Mirrors the yellow handler, but passes pGST_index.BlueSens and shows pGS1.BlueSens and
    ''' pGST.PWMBlue. It uses the same ribbon codes and the same calibration values.
    ''' </summary>
    Private Sub BtnCalibSenBlueLed_Click(sender As Object, e As EventArgs) Handles BtnCalibSenBlueLed.Click


        BtnCalibSenBlueLed.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenBlueLed.BackColor = Color.DarkSlateGray
        BtnAutoCalibPanelSensor.BackColor = System.Windows.Forms.Control.DefaultBackColor

        ' The blue LED is calibrated with the blue panel under the sensor. The ribbon-code check
        ' below is the same as the yellow one.
        MsgBox("INSERT the Ribbon Support with BLUE panel under sensor and CLOSE the cover", 0)

        Get_PRTAG_value()
        Call Get_Vers1_value()
        ' Check if correct panel is under calibration procedure
        Select Case DCPTAG.pGFPn
            Case ""
                Select Case Vers1.Type
                    Case 0
                        MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000032)", 0)
                    Case 2
                        MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000237)", 0)
                    Case Else
                        MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031)", 0)
                End Select
                Cursor.Current = Cursors.Default
                BtnSenBlueLed.BackColor = Color.DarkGray
                BtnCalibSenBlueLed.Enabled = True
                Exit Sub
            Case "000031", "000032", "000237"

            Case Else
                Select Case Vers1.Type
                    Case 0
                        MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000032)", 0)
                    Case 2
                        MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000237)", 0)
                    Case Else
                        MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031)", 0)
                End Select
                Cursor.Current = Cursors.Default
                BtnSenBlueLed.BackColor = Color.DarkGray
                BtnCalibSenBlueLed.Enabled = True
                Exit Sub
        End Select

        ' A False result stops here with the button red. The labels keep whatever values they
        ' showed before.
        If CalibrateSensor(pGST_index.BlueSens, 70, 60, 178) = False Then
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON", 0)
            Cursor.Current = Cursors.Default
            BtnSenBlueLed.BackColor = Color.Red
            BtnCalibSenBlueLed.Enabled = True
            Exit Sub
        Else
            LblSenBlueLed.Text = pGS1.BlueSens.ToString
            LblPwmBlueLed.Text = pGST.PWMBlue.ToString
            ' The blue reading is compared with the same MinThSensValue threshold as the yellow
            ' one.
            If pGS1.BlueSens <= MinThSensValue Then
                BtnSenBlueLed.BackColor = Color.LightGreen
            Else
                BtnSenBlueLed.BackColor = Color.Red
            End If
            Cursor.Current = Cursors.Default
            BtnCalibSenBlueLed.Enabled = True
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' Reads back the stored auto-calibration readings and checks each panel/sensor pair. It only
    ''' starts the printer's own sensor check when no result is stored yet.
    ''' </summary>
    Private Sub BtnAutoCalibPanelSensor_Click(sender As Object, e As EventArgs) Handles BtnAutoCalibPanelSensor.Click
        Dim Error_found As Boolean
        Dim TextLogFiles As String
        BtnAutoCalibPanelSensor.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnAutoCalibPanelSensor.BackColor = Color.DarkSlateGray
        Error_found = False

        ' The firmware version is read only once. If it is still empty and the read fails, the run
        ' ends with the button red.
        If Vers.FwVer = "" Then
            If Get_Vers_value() = False Then
                BtnAutoCalibPanelSensor.BackColor = Color.Red
                BtnAutoCalibPanelSensor.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
        End If

        Call Get_Vers1_value()

        ' FwVer is compared as a string, character by character, so "1.00.02" and "1.10.00" both
        ' count as newer than "1.00.01". Newer firmware accepts the longer list of ribbon codes
        ' below.
        If Vers.FwVer > "1.00.01" Then


            Select Case Vers1.Type
                Case 0
                    MsgBox("INSERT the Ribbon Support with 5 panel ribbon YMCKO and CLOSE the cover", 0)
                Case 2
                    MsgBox("INSERT the Ribbon Support with color ribbon and CLOSE the cover" + vbCrLf + "Supported ribbon are: YMCKO and YMCKOK", 0)
                Case Else
                    MsgBox("INSERT the Ribbon Support with color ribbon and CLOSE the cover", 0)

            End Select

            Get_PRTAG_value()
            ' Check if correct panel is under calibration procedure
            Select Case DCPTAG.pGFPn
                Case ""
                    Select Case Vers1.Type
                        Case 0
                            MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO", 0)
                        Case 2
                            MsgBox("Please INSERT the Ribbon Support with color ribbon and CLOSE the cover" + vbCrLf + "Supported ribbon are: YMCKO and YMCKOK", 0)
                        Case Else
                            MsgBox("Please INSERT the Ribbon Support with color ribbon and CLOSE the cover", 0)

                    End Select
                    Cursor.Current = Cursors.Default
                    BtnAutoCalibPanelSensor.BackColor = Control.DefaultBackColor
                    BtnAutoCalibPanelSensor.UseVisualStyleBackColor = True
                    BtnAutoCalibPanelSensor.Enabled = True
                    Exit Sub
                ' Newer firmware accepts any of these codes. The empty body lets the code go on to
                ' reading the sensor results.
                Case "000031", "000032", "000237", "000238", "000033", "000257", "000233", "000234", "000166", "000235", "000239", "20305301", "20307301", "20319301", "20306383", "20306381", "20307302", "21307301"

                Case Else
                    Select Case Vers1.Type
                        Case 0
                            MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000032)", 0)
                        Case 2
                            MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with color ribbon and CLOSE the cover" + vbCrLf + "Supported ribbon are: YMCKO(code PR000237) and YMCKOK(code PR000238)", 0)
                        Case Else
                            MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with color ribbon", 0)

                    End Select
                    Cursor.Current = Cursors.Default
                    BtnAutoCalibPanelSensor.BackColor = Control.DefaultBackColor
                    BtnAutoCalibPanelSensor.UseVisualStyleBackColor = True
                    BtnAutoCalibPanelSensor.Enabled = True
                    Exit Sub
            End Select
        Else
            ' If FwVer is still empty here, neither ribbon check runs and the code goes straight
            ' to reading the sensor results.
            If Vers.FwVer <> "" And Vers.FwVer <= "1.00.01" Then
                Select Case Vers1.Type
                    Case 0
                        MsgBox("INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000032) and CLOSE the cover", 0)
                    Case 2
                        MsgBox("INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000237) and CLOSE the cover", 0)
                    Case Else
                        MsgBox("INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031) and CLOSE the cover", 0)
                End Select
                Call Get_PRTAG_value()
                ' Older firmware accepts only the three codes that the single-LED handlers accept.
                Select Case DCPTAG.pGFPn
                    Case ""
                        Select Case Vers1.Type
                            Case 0
                                MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000032)", 0)
                            Case 2
                                MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000237)", 0)
                            Case Else
                                MsgBox("Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031)", 0)

                        End Select
                        Cursor.Current = Cursors.Default
                        BtnAutoCalibPanelSensor.BackColor = Control.DefaultBackColor
                        BtnAutoCalibPanelSensor.UseVisualStyleBackColor = True
                        BtnAutoCalibPanelSensor.Enabled = True
                        Exit Sub
                    Case "000031", "000032", "000237"

                    Case Else
                        Select Case Vers1.Type
                            Case 0
                                MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000032)", 0)
                            Case 2
                                MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000237)", 0)
                            Case Else
                                MsgBox("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031)", 0)

                        End Select
                        Cursor.Current = Cursors.Default
                        BtnAutoCalibPanelSensor.BackColor = Control.DefaultBackColor
                        BtnAutoCalibPanelSensor.UseVisualStyleBackColor = True
                        BtnAutoCalibPanelSensor.Enabled = True
                        Exit Sub
                End Select
            End If
        End If

        ' A YY value of 0 is treated as no stored result. In that case the printer runs its yellow
        ' and blue sensor check, and the values are read again.
        Call Get_pAS_2_value()
        If pAS2.YY = 0 Then
            Call Check_Yellow_And_Blue_Sensor()
            Call Get_pAS_2_value()
        End If
        ' If YY is still 0 after the retry, the final Else reports that automatic calibration
        ' failed.
        If pAS2.YY <> 0 Then
            ' The PWM values are refreshed from the printer here, because the automatic check may
            ' have changed them.
            Call Get_pGST_value()
            LblPwmYellowLed.Text = pGST.PWMYellow
            LblPwmBlueLed.Text = pGST.PWMBlue

            LblSenYellowLed.Text = pAS2.YY
            ' The blue LED reading shown here is the blue sensor on the cyan panel, as the yellow
            ' one is the yellow sensor on the yellow panel.
            LblSenBlueLed.Text = pAS2.BC
            BtnAutoCalibPanelSensor.BackColor = Color.LightGreen
            LblYY.Text = pAS2.YY
            LblYM.Text = pAS2.YM
            LblYC.Text = pAS2.YC
            LblYK.Text = pAS2.YB
            LblYO.Text = pAS2.YO
            ' All ten labels start green so that only the checks below that fail turn red. This
            ' also clears red left by an earlier run.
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

            ' A sensor reading its own colour panel must be below 83, so 82 passes and 83 fails.
            ' The cyan/blue pair and both overlay readings use the same rule.
            If pAS2.YY >= 83 Then
                LblYY.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Yellow panel,Yellow sensor: " + pAS2.YY.ToString + " Passed"
            End If
            ' A sensor reading a panel of another colour must be above 173, so 173 fails and 174
            ' passes. The yellow and blue readings on the magenta and black panels follow this
            ' rule as well.
            If pAS2.BY <= 173 Then
                LblBY.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Yellow panel,Blue sensor: " + pAS2.BY.ToString + " Passed"
            End If
            If pAS2.YM <= 173 Then
                LblYM.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Majenta panel,Yellow sensor: " + pAS2.YM.ToString + " Passed"
            End If
            If pAS2.BM <= 173 Then
                LblBM.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Majenta panel,Blue sensor: " + pAS2.BM.ToString + " Passed"
            End If
            If pAS2.YC <= 173 Then
                LblYC.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Cyan panel,Yellow sensor: " + pAS2.YC.ToString + " Passed"
            End If
            ' The blue sensor on the cyan panel uses the low limit, like the yellow sensor on the
            ' yellow panel.
            If pAS2.BC >= 83 Then
                LblBC.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Cyan panel,Blue sensor: " + pAS2.BC.ToString + " Passed"
            End If
            If pAS2.YB <= 173 Then
                LblYK.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Black panel,Yellow sensor: " + pAS2.YB.ToString + " Passed"
            End If
            If pAS2.BB <= 173 Then
                LblBK.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Black panel,Blue sensor: " + pAS2.BB.ToString + " Passed"
            End If
            ' Both sensors on the overlay panel must read below 83.
            If pAS2.YO >= 83 Then
                LblYO.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Overlay panel,Yellow sensor: " + pAS2.YO.ToString + " Passed"
            End If
            If pAS2.BO >= 83 Then
                LblBO.BackColor = Color.Red
                Error_found = True
            Else
                TextLogFiles = "Overlay panel,Blue sensor: " + pAS2.BO.ToString + " Passed"
            End If
            ' Any label turned red by the checks above turns the button red.
            If Error_found = True Then
                BtnAutoCalibPanelSensor.BackColor = Color.Red
            Else
                BtnAutoCalibPanelSensor.BackColor = Color.LightGreen
            End If
        Else
            ' Reached only when no stored result exists even after the sensor check. The user is
            ' pointed to the two single-LED calibrations instead.
            BtnAutoCalibPanelSensor.BackColor = Color.Red
            Call MsgBox("Auto calibration failed, try manually calibration of Yellow and Blue sensor separately", 0)
        End If
        ' This is the shared exit for the reading path, where the button and cursor are restored
        ' whether the checks passed or failed.
        BtnAutoCalibPanelSensor.Enabled = True
        Cursor.Current = Cursors.Default
        Exit Sub
    End Sub


End Class
