' Runs a step-by-step printer test wizard. Each check handler disables its own button, shows a
' wait cursor and resets its indicator button to DarkSlateGray. It then talks to the printer over
' the DCPHandle USB handle and leaves the result as the indicator's BackColor, LightGreen or Red.
' The Next handlers later read those colours back, so the colours are the shared state between the
' check steps and the navigation steps. Readings arrive in the pGS1, pGS2, pGS3, pGS4 and pGST
' structures filled by CalibrateSensor and the Get_ routines; values worth keeping are copied into
' MyDcpDbStruct, and every tab move changes TabControlDCP.SelectedIndex and TabSelected by the
' same amount.
Imports System
Imports System.IO.Ports
Imports DCProutine
Imports GraphStruct
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the insert sensor in two stages. CalibrateSensor first reads it with the feeder
    ''' empty, where the value must be at or below MinThSensValue. The user then inserts a card, and
    ''' a fresh reading must reach MaxThSensValue. Only when both stages pass are the card-present
    ''' reading and the PWM stored in MyDcpDbStruct. The labels keep the empty-feeder reading from
    ''' the calibration, not the second one.
    ''' </summary>
    Private Sub BtnCalibSenInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCalibSenInsert.Click
        Dim ReturnVal As Boolean
        BtnCalibSenInsert.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        BtnSenInsert.BackColor = Color.DarkSlateGray
        ' On a failed calibration the handler returns with the indicator left DarkSlateGray, which
        ' BtnNext2 counts as not passed.
        ReturnVal = CalibrateSensor(pGST_index.InsertSens)
        If (ReturnVal = True) Then
            LblSenInsert.Text = pGS2.Insert.ToString
            LblPwmInsert.Text = pGST.PWMInsert.ToString
        Else
            Cursor.Current = Cursors.Default
            Me.BtnCalibSenInsert.Enabled = True
            Exit Sub
        End If
        If (pGS2.Insert <= MinThSensValue) Then
            ' This LightGreen is provisional: it lasts only while the message box waits, and the
            ' second reading decides the final colour.
            BtnSenInsert.BackColor = Color.LightGreen
            MsgBox("Insert a card into manual feeder in order to have at least 1 cm out of the printer")
            ' The return value of this re-read is not checked; the comparison below uses whatever
            ' pGS2.Insert holds afterwards.
            Get_pGS2_value()
            If (pGS2.Insert >= MaxThSensValue) Then
                BtnSenInsert.BackColor = Color.LightGreen
                MyDcpDbStruct.SensManualFeeder = pGS2.Insert
                MyDcpDbStruct.PwmManualFeeder = pGST.PWMInsert
            Else
                BtnSenInsert.BackColor = Color.Red
            End If
        Else
            BtnSenInsert.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        Me.BtnCalibSenInsert.Enabled = True
    End Sub

    ''' <summary>
    ''' Calibrates the magnetic sensor once and passes it when the reading is at or below
    ''' MinThSensValue. Unlike the insert check, nothing is written to MyDcpDbStruct, and a failed
    ''' calibration leaves the indicator DarkSlateGray.
    ''' </summary>
    Private Sub BtnCalibSensMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCalibSensMag.Click
        Dim ReturnVal As Boolean
        BtnCalibSensMag.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSensMag.BackColor = Color.DarkSlateGray
        ReturnVal = CalibrateSensor(pGST_index.MagneticSens)
        If (ReturnVal = True) Then

            LblSensMag.Text = pGS2.Magnetic.ToString
            LblPwmMag.Text = pGST.PWMMagnetic.ToString
            If (pGS2.Magnetic <= MinThSensValue) Then
                BtnSensMag.BackColor = Color.LightGreen
            Else
                BtnSensMag.BackColor = Color.Red
            End If
            Cursor.Current = Cursors.Default
            Me.BtnCalibSensMag.Enabled = True
        Else
            Cursor.Current = Cursors.Default
            Me.BtnCalibSensMag.Enabled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Checks the cover switch by asking the user to open and then close the cover: pGS3.Cover must
    ''' read 0 while open and 1 after closing. If the first Get_pGS3_value call fails, the indicator
    ''' stays DarkSlateGray and no prompt to close is shown.
    ''' </summary>
    Private Sub BtnCheckSenCoperchio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckSenCoperchio.Click
        Dim ReturnVal As Boolean
        BtnCheckSenCoperchio.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenCoperchio.BackColor = Color.DarkSlateGray
        MsgBox("OPEN Ribbon-Printhead Cover")
        ReturnVal = Get_pGS3_value()
        If (ReturnVal = True) Then
            If (pGS3.Cover = 0) Then
                MsgBox("CLOSE Ribbon-Printhead Cover")
                ' The second read's return value is ignored; the pass rests only on the Cover
                ' field it leaves behind.
                Get_pGS3_value()
                If (pGS3.Cover = 1) Then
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
    ''' Checks the flip rotation sensor: pGS4.FlipAngle must be 1 at the start, then "mRp 2" is sent
    ''' and FlipAngle must read 0. A reply without the ACK byte leaves the indicator DarkSlateGray
    ''' rather than Red.
    ''' </summary>
    Private Sub BtncheckSenRotazioneFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtncheckSenRotazioneFO.Click
        Dim ReturnVal As Boolean
        Dim ReplyLen As Integer
        Dim SentLen As Integer
        Dim ReadBuff() As Byte
        BtncheckSenRotazioneFO.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenRotazioneFO.BackColor = Color.DarkSlateGray
        ReturnVal = Get_pGS4_value()
        If (ReturnVal = True) Then
            If pGS4.FlipAngle = 1 Then
                ReDim ReadBuff(63)
                ' The reply counts as accepted only when its last byte is 6. Reading ReadBuff(ReplyLen
                ' - 1) assumes SendCommand returned True with ReplyLen of at least 1.
                ReturnVal = SendCommand(DCPHandle, "mRp 2", ReadBuff, SentLen, ReplyLen, 2000)
                If (ReturnVal = True) Then
                    If ReadBuff(ReplyLen - 1) = ACK Then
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
                ' "mRp 0" is sent whenever "mRp 2" was attempted, pass or fail, so the device
                ' always gets this command before the button is re-enabled; its reply is not
                ' checked.
                ReturnVal = SendCommand(DCPHandle, "mRp 0", ReadBuff, SentLen, ReplyLen, 2000)

            Else
                BtnSenRotazioneFO.BackColor = Color.Red
            End If
        End If
        BtncheckSenRotazioneFO.Enabled = True
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs a full ribbon check in three gated steps: the tag text read by "pGTF", the encoder
    ''' transition test, and an operator answer about the cooling fan after "DEBC 5". Each step runs
    ''' only while the indicator is not Red, and the last step's Yes or No sets the final colour.
    ''' </summary>
    Private Sub BtnCheckSenRibbonFlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckSenRibbonFlag.Click
        Dim ReturnVal As Boolean
        Dim ReplyLen As Integer
        Dim SentLen As Integer
        Dim ReadBuff(63) As Byte
        Dim RibbonFlag As String
        BtnCheckSenRibbonFlag.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenRibbonFlag.BackColor = Color.DarkSlateGray
        ' "000" marks the label as not yet read, so a tag text from an earlier run is not shown if
        ' this run stops early.
        LblSenRibbonFlag.Text = "000"
        MsgBox("INSERT a ribbon WITH tag and CLOSE the cover")
        ReturnVal = Get_pGS3_value()  ' Check cover
        If (ReturnVal = True) Then
            If (pGS3.Cover = 0) Then
                MsgBox("Cover NOT closed, CLOSE Ribbon-Printhead Cover and RETRY")
                BtnSenRibbonFlag.BackColor = Color.Red
            Else
                ReturnVal = SendCommand(DCPHandle, "pGTF", ReadBuff, SentLen, ReplyLen, 2000)
                If (ReturnVal = True) Then
                    If (ReadBuff(ReplyLen - 1) = ACK) Then
                        ' Decodes from byte 0 up to but not including the last byte, so the
                        ' trailing ACK is dropped from the shown text; a 9-byte reply gives 8
                        ' characters.
                        RibbonFlag = System.Text.Encoding.ASCII.GetString(ReadBuff, 0, ReplyLen - 1)
                        ' InStr returns the 1-based position, or 0 when the text is absent, and a
                        ' nonzero Integer counts as True in an If. "Untagged" is tested first, so
                        ' a reply containing it is Red whatever else it holds.
                        If (InStr(RibbonFlag, "Untagged")) Then 'found UNTAG
                            BtnSenRibbonFlag.BackColor = Color.Red
                        Else
                            If (InStr(RibbonFlag, "Tagged")) Then
                                BtnSenRibbonFlag.BackColor = Color.LightGreen
                            Else
                                BtnSenRibbonFlag.BackColor = Color.Red
                            End If
                        End If
                        LblSenRibbonFlag.Text = RibbonFlag
                    Else
                        BtnSenRibbonFlag.BackColor = Color.Red
                    End If

                Else
                    MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                    BtnSenRibbonFlag.BackColor = Color.Red
                End If
            End If
            ' The button colour carries the result between steps. Any colour but Red lets the next
            ' step run; a cover left open or a tag not read is Red.
            If (BtnSenRibbonFlag.BackColor <> Color.Red) Then
                ' The value from Get_EncoderTagFlag(150) must be at least 1.4 times the value from
                ' Get_EncoderTagFlag(100). For example, if the 100 call returns 50, the 150 call
                ' must return 70 or more, and 69 sets Red. VB evaluates the left operand first, so
                ' the 150 call runs before the 100 call.
                If (Get_EncoderTagFlag(150) < (Get_EncoderTagFlag(100) * 1.4)) Then ' Check encoder transitions
                    MsgBox("Not enough transition on ribbon encoder flag. RETRY and if problem persist check cable and eventually change the encoder sensor board")
                    BtnSenRibbonFlag.BackColor = Color.Red
                End If
            End If
            If (BtnSenRibbonFlag.BackColor <> Color.Red) Then
                ' Reached only when the tag and encoder steps did not set Red. If "DEBC 5" fails
                ' or its reply lacks the ACK byte, no question is asked and the colour stays as
                ' the earlier steps left it.
                ReturnVal = SendCommand(DCPHandle, "DEBC 5", ReadBuff, SentLen, ReplyLen, 2000)
                If (ReturnVal = True) Then
                    If (ReadBuff(ReplyLen - 1) = ACK) Then
                        ' The fan state is not read back from the device; the operator's answer is
                        ' the only input for this step.
                        If MsgBox("Printhead cooling fan is on?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            BtnSenRibbonFlag.BackColor = Color.LightGreen
                        Else
                            BtnSenRibbonFlag.BackColor = Color.Red
                        End If

                    End If
                End If
            End If
        End If
        BtnCheckSenRibbonFlag.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads only the ribbon tag via "pGTF", without the encoder and fan steps of
    ''' BtnCheckSenRibbonFlag. An open cover only shows a message, and a reply naming neither
    ''' "Untagged" nor "Tagged" leaves the indicator DarkSlateGray.
    ''' </summary>
    Private Sub BtnCheckSenTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckSenTag.Click
        Dim ReturnVal As Boolean
        Dim ReplyLen As Integer
        Dim SentLen As Integer
        Dim ReadBuff(63) As Byte
        Dim RibbonFlag As String

        BtnCheckSenTag.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenTag.BackColor = Color.DarkSlateGray
        LblSenTag.Text = "000"
        MsgBox("INSERT a ribbon WITH tag and CLOSE the cover")
        ReturnVal = Get_pGS3_value()  ' Check cover
        If (ReturnVal = True) Then
            If (pGS3.Cover = 0) Then
                MsgBox("Cover NOT closed, CLOSE Ribbon-Printhead Cover and RETRY")
            Else
                ReturnVal = SendCommand(DCPHandle, "pGTF", ReadBuff, SentLen, ReplyLen, 2000)
                If (ReturnVal = True) Then
                    If (ReadBuff(ReplyLen - 1) = ACK) Then
                        RibbonFlag = System.Text.Encoding.ASCII.GetString(ReadBuff, 0, ReplyLen - 1)
                        If (InStr(RibbonFlag, "Untagged")) Then 'found UNTAG
                            BtnSenTag.BackColor = Color.Red
                        Else
                            If (InStr(RibbonFlag, "Tagged")) Then
                                BtnSenTag.BackColor = Color.LightGreen
                            End If
                        End If
                        LblSenTag.Text = RibbonFlag
                    Else
                        BtnSenTag.BackColor = Color.Red
                    End If
                Else
                    MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                End If
            End If
        End If
        BtnCheckSenTag.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Follows the reopen pattern shared by the Open USB handlers. A handle above 0 counts as open:
    ''' it is closed first, and a new one is opened only if usb_close returned True. Otherwise a
    ''' fresh usb_open is done. This variant reloads the first tab through TabPage1_Enter only on
    ''' the fresh-open path.
    ''' </summary>
    Private Sub BtnOpenUsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
            If (DCPHandle > 0) Then
                TabPage1_Enter(sender, e)
            End If
        End If
    End Sub
    ''' <summary>
    ''' If usb_close fails, DCPHandle keeps its old positive value, so the success branch below
    ''' still runs.
    ''' </summary>
    Private Sub BtnOpenUsb0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenUsb0.Click
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If
        ' The handle is tested after either path, so both the reopen and the fresh open refresh
        ' the first tab and enable BtnWriteSettings.
        If (DCPHandle > 0) Then
            TabPage1_Enter(sender, e)
            BtnWriteSettings.Enabled = True
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub
    ''' <summary>
    ''' Uses the same reopen pattern as BtnOpenUsb0_Click, but on success it reloads the second tab
    ''' through TabPage2_Enter and leaves BtnWriteSettings alone.
    ''' </summary>
    Private Sub BtnOpenUsb1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenUsb1.Click
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If
        If (DCPHandle > 0) Then
            TabPage2_Enter(sender, e)
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub
    ''' <summary>
    ''' Reopens the handle and only reports failure; no tab is reloaded.
    ''' </summary>
    Private Sub BtnOpenUsb2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If
        If (DCPHandle > 0) Then
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub
    ''' <summary>
    ''' Does the same as BtnOpenUsb2_Click: it reopens, then shows a message only when DCPHandle is
    ''' not positive.
    ''' </summary>
    Private Sub BtnOpenUsb2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenUsb2_1.Click
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If
        If (DCPHandle > 0) Then
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub
    Private Sub BtnOpenUsb3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenUsb3.Click
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()

        End If
        If (DCPHandle > 0) Then
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    Private Sub BtnOpenUsb4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
            ' Only a return of -1 from usb_open is reported here; other non-positive values and
            ' the reopen path show no message.
            If (DCPHandle = -1) Then
                MsgBox("DCP printers not found")
            End If
        End If
    End Sub
    Private Sub BtnOpenUsb5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenUsb5.Click
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
            ' PrintEnabled is cleared only on the fresh-open path; when an open handle is closed
            ' and reopened, it keeps its value.
            PrintEnabled = False
        End If
    End Sub
    Private Sub BtnOpenUsb6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenUsb6.Click
        Dim ReturnVal As Boolean
        If (DCPHandle > 0) Then
            ReturnVal = usb_close(DCPHandle)
            If ReturnVal = True Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
            ' Keeps the same rule as BtnOpenUsb5_Click: PrintEnabled changes only when no handle
            ' was open.
            PrintEnabled = False
        End If
    End Sub
    ''' <summary>
    ''' Moves one tab forward with no checks, bumping TabSelected together with SelectedIndex.
    ''' </summary>
    Private Sub BtnNext1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext1.Click
        BtnNext1.Enabled = False
        TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
        TabSelected = TabSelected + 1
        BtnNext1.Enabled = True
    End Sub

    ''' <summary>
    ''' With TabLocked set, every enabled Button in PanelSen must be LightGreen before the wizard
    ''' moves on. Disabled buttons are skipped, and DarkSlateGray counts as a failure just like Red.
    ''' </summary>
    Private Sub BtnNext2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext2.Click
        Dim ControlOk As Boolean = True
        Dim ControlInit As Boolean = False
        BtnNext2.Enabled = False
        If TabLocked Then 'check if all test are ok
            ControlInit = True
            For Each ctl As Control In PanelSen.Controls
                If TypeOf ctl Is Button Then
                    If ctl.Enabled Then
                        If ctl.BackColor = Color.LightGreen Then
                            ' ControlOk is always True, so this line keeps ControlInit as it is
                            ' and the Else line forces it False. With three enabled buttons
                            ' coloured Green, Red, Green, ControlInit goes True, False, False.
                            ControlInit = ControlInit And ControlOk
                        Else
                            ControlInit = ControlInit And (Not ControlOk)
                        End If
                    End If
                End If
            Next

            If ControlInit Then
                ' When Smart is 1 the next tab is the smart module test. Otherwise +2 skips it.
                ' TabSelected must always move by the same step as SelectedIndex; it moves first
                ' here, since the smart tab's entry code tests it when the tab is selected.
                If Vers1.Smart = 1 Then
                    TabSelected = TabSelected + 1
                    TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                Else
                    TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 2
                    TabSelected = TabSelected + 2
                End If
            Else
                MsgBox("Please run another time calibration in red and then go ahead")
            End If
        Else
            ' Without TabLocked the colours are not checked, but the smart module tab is still
            ' skipped when Vers1.Smart is not 1.
            If Vers1.Smart = 1 Then
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected = TabSelected + 1
            Else
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 2
                TabSelected = TabSelected + 2
            End If

        End If
        BtnNext2.Enabled = True
    End Sub

    ''' <summary>
    ''' With TabLocked, moving on needs BtnStartSmart to be LightGreen; otherwise the tab stays and
    ''' the user is asked to retry.
    ''' </summary>
    Private Sub BtnNext3_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext3_1.Click
        BtnNext3_1.Enabled = False

        If TabLocked Then
            If BtnStartSmart.BackColor = Color.LightGreen Then
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected = TabSelected + 1
            Else

                MsgBox("Smart module test failed, please retry")
            End If

        Else
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected = TabSelected + 1
        End If
        BtnNext3_1.Enabled = True
    End Sub

    ''' <summary>
    ''' With TabLocked, every Label in PanelSenLed must be LightGreen, enabled or not. Only then are
    ''' the LED readings and the per-colour check labels copied into MyDcpDbStruct. Without
    ''' TabLocked the wizard moves on and nothing is copied.
    ''' </summary>
    Private Sub BtnNext4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext4.Click
        Dim ControlOk As Boolean = True
        Dim ControlInit As Boolean = False
        BtnNext4.Enabled = False
        If TabLocked Then
            ControlInit = True
            For Each ctl As Control In PanelSenLed.Controls
                If TypeOf ctl Is Label Then
                    If ctl.BackColor = Color.LightGreen Then
                        ControlInit = ControlInit And ControlOk
                    Else
                        ControlInit = ControlInit And (Not ControlOk)
                    End If

                End If
            Next
            If ControlInit Then
                ' These labels are filled by the yellow and blue LED calibration handlers below,
                ' so the stored text is the last calibration shown.
                MyDcpDbStruct.SensLedGiallo = LblSenYellowLed.Text
                MyDcpDbStruct.PwmLedGiallo = LblPwmYellowLed.Text
                MyDcpDbStruct.SensLedBlu = LblSenBlueLed.Text
                MyDcpDbStruct.PwmLedBlu = LblPwmBlueLed.Text


                ' Label and field names pair with their letters swapped, e.g. LblBY feeds CheckYB
                ' and LblYM feeds CheckMY; keep that pairing when rows are added.
                MyDcpDbStruct.CheckYY = LblYY.Text
                MyDcpDbStruct.CheckYB = LblBY.Text
                MyDcpDbStruct.CheckMY = LblYM.Text
                MyDcpDbStruct.CheckMB = LblBM.Text
                MyDcpDbStruct.CheckCY = LblYC.Text
                MyDcpDbStruct.CheckCB = LblBC.Text
                MyDcpDbStruct.CheckKY = LblYK.Text
                MyDcpDbStruct.CheckKB = LblBK.Text
                MyDcpDbStruct.CheckOY = LblYO.Text
                MyDcpDbStruct.CheckOB = LblBO.Text

                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected = TabSelected + 1
            Else
                MsgBox("Calibration of yellow and blue leds failed")
            End If
        Else
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected = TabSelected + 1
        End If
        BtnNext4.Enabled = True
    End Sub

    ''' <summary>
    ''' With TabLocked, BtnPrint1 decides the move. LightGreen advances, Red asks the user to clean
    ''' the path, and any other colour means no card has been printed yet. Both refusals return
    ''' early, before the offsets are saved.
    ''' </summary>
    Private Sub BtnNext6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext6.Click
        BtnNext6.Enabled = False
        If TabLocked Then
            If BtnPrint1.BackColor = Color.LightGreen Then
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected = TabSelected + 1
            ElseIf BtnPrint1.BackColor = Color.Red Then
                MsgBox("Card Not correctly printed, Clean path and retry")
                BtnNext6.Enabled = True
                Exit Sub
            Else
                MsgBox("At least you have to print a card and then go ahead")
                BtnNext6.Enabled = True
                Exit Sub
            End If
        Else
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected = TabSelected + 1
        End If
        ' Runs after every successful move, locked or not. The saved offsets are whatever the text
        ' boxes hold as the user leaves the print tab, and BtnNewTest becomes available.
        MyDcpDbStruct.XOffset = TxtXoffset.Text
        MyDcpDbStruct.YOffset = TxtYoffset.Text
        MyDcpDbStruct.EndOffset = TxtEndOffset.Text
        MyDcpDbStruct.PeelOffset = PeelOffset
        BtnNewTest.Enabled = True
        BtnNext6.Enabled = True
    End Sub

    ''' <summary>
    ''' Calibrates the yellow LED sensor with the ribbon support's yellow panel in place; the extra
    ''' arguments 70, 60 and 178 are passed to CalibrateSensor unchanged. Unlike the insert and
    ''' magnetic checks, a failed calibration turns the indicator Red. The reading comes back in
    ''' pGS1 and passes at or below MinThSensValue.
    ''' </summary>
    Private Sub BtnCalibSenYellowLed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCalibSenYellowLed.Click
        Dim ReturnVal As Boolean

        BtnCalibSenYellowLed.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenYellowLed.BackColor = Color.DarkSlateGray
        MsgBox("INSERT the Ribbon Support with YELLOW panel under sensor and CLOSE the cover")
        ReturnVal = CalibrateSensor(pGST_index.YellowSens, 70, 60, 178)
        If ReturnVal = False Then
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Cursor.Current = Cursors.Default
            BtnSenYellowLed.BackColor = Color.Red
            BtnCalibSenYellowLed.Enabled = True
            Exit Sub
        End If
        LblSenYellowLed.Text = pGS1.YellowSens.ToString
        LblPwmYellowLed.Text = pGST.PWMYellow.ToString


        If pGS1.YellowSens <= MinThSensValue Then
            BtnSenYellowLed.BackColor = Color.LightGreen
        Else
            BtnSenYellowLed.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenYellowLed.Enabled = True
    End Sub

    ''' <summary>
    ''' Does the same as the yellow LED handler but with the blue panel, pGST_index.BlueSens, and
    ''' the pGS1.BlueSens and pGST.PWMBlue values.
    ''' </summary>
    Private Sub BtnCalibSenBlueLed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCalibSenBlueLed.Click
        Dim ReturnVal As Boolean
        BtnCalibSenBlueLed.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenBlueLed.BackColor = Color.DarkSlateGray
        MsgBox("INSERT the Ribbon Support with BLUE panel under sensor and CLOSE the cover")
        ReturnVal = CalibrateSensor(pGST_index.BlueSens, 70, 60, 178)
        If ReturnVal = False Then
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Cursor.Current = Cursors.Default
            BtnSenBlueLed.BackColor = Color.Red
            BtnCalibSenBlueLed.Enabled = True
            Exit Sub
        End If
        LblSenBlueLed.Text = pGS1.BlueSens.ToString
        LblPwmBlueLed.Text = pGST.PWMBlue.ToString

        If pGS1.BlueSens <= MinThSensValue Then
            BtnSenBlueLed.BackColor = Color.LightGreen
        Else
            BtnSenBlueLed.BackColor = Color.Red
        End If
        Cursor.Current = Cursors.Default
        BtnCalibSenBlueLed.Enabled = True

    End Sub


End Class
