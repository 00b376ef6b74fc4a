' Handles the USB connection buttons, the ribbon-tag sensor checks and the Next buttons that step
' the operator through the tabs of TabControlDCP. All of them share DCPHandle: most buttons reopen
' it through usb_close and usb_open, the tab-enter handlers open it when it is below 1, and
' printer exchanges go through SendCommand with that handle, judging success by whether the last
' received byte is ACK. Test results pass between handlers as control colours: LightGreen marks a
' pass and Red a fail. When TabLocked is set, the Next buttons read those colours before moving
' SelectedIndex and TabSelected forward together, and accepted values are copied into
' MyDcpDbStruct.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports SyvoRia.DCProutine
Imports SyvoRia.VarClass
Imports SyvoRia.DcpDatabase
Imports SyvoRia.MyCalibration

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a three-stage check of the ribbon tag, encoder and fan, with BtnSenRibbonFlag's colour
    ''' as the running result: it starts DarkSlateGray, and each later stage runs only while it is
    ''' not Red. No branch exits early, so the check button and cursor are always restored at the
    ''' end.
    ''' </summary>
    Private Sub BtnCheckSenRibbonFlag_Click(sender As Object, e As EventArgs) Handles BtnCheckSenRibbonFlag.Click
        ' RxIndex is used as the number of received bytes, so RxBuffer(RxIndex - 1) is the last
        ' byte received into this 64-byte buffer.
        Dim RxBuffer(63) As Byte
        Dim RxCnt, RxIndex As Integer
        Dim ResponseString As String

        BtnCheckSenRibbonFlag.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenRibbonFlag.BackColor = Color.DarkSlateGray
        LblSenRibbonFlag.Text = "000"

        MsgBox("INSERT a ribbon WITH tag and CLOSE the cover")
        ' If the status read fails, nothing else runs and the indicator stays DarkSlateGray with
        ' "000".
        If Get_pGS3_value() = True Then
            If pGS3.Cover = 0 Then
                MsgBox("Cover NOT closed, CLOSE Ribbon-Printhead Cover and RETRY")
                BtnSenRibbonFlag.BackColor = Color.Red
            ElseIf SendCommand(DCPHandle, "pGTF", RxBuffer, RxCnt, RxIndex, 2000) Then
                ' GetString takes the RxIndex - 1 bytes before the trailing ACK: with RxIndex = 9,
                ' bytes 0 to 7 become the text and byte 8 is the ACK.
                If RxBuffer(RxIndex - 1) = ACK Then 'response is ack
                    ResponseString = Encoding.ASCII.GetString(RxBuffer, 0, RxIndex - 1)
                    'use the Encoding.ASCii.GetString to cinvert bytes to string
                    If InStr(ResponseString, "Untagged") Then
                        BtnSenRibbonFlag.BackColor = Color.Red
                    ElseIf InStr(ResponseString, "Tagged") Then
                        BtnSenRibbonFlag.BackColor = Color.LightGreen
                    Else
                        BtnSenRibbonFlag.BackColor = Color.Red
                    End If

                    ' The reply text is shown whichever colour was chosen.
                    LblSenRibbonFlag.Text = ResponseString
                Else
                    BtnSenRibbonFlag.BackColor = Color.Red
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                BtnSenRibbonFlag.BackColor = Color.Red
            End If

            ' An open cover or a tag query without reply is red too, so the encoder and fan
            ' checks run only after the tag was read.
            If BtnSenRibbonFlag.BackColor <> Color.Red Then
                ' The reading taken with argument 150 must reach at least 1.4 times the reading
                ' taken with 100. For example, if the 100 reading is 50, the 150 reading must be
                ' 70 or more, and 69 turns the indicator red.
                If Get_EncoderTagFlag(150) < Get_EncoderTagFlag(100) * 1.4 Then
                    MsgBox("Not enough transition on ribbon encoder flag. RETRY and if problem persist check cable and eventually change the encoder sensor board")
                    BtnSenRibbonFlag.BackColor = Color.Red
                End If
            End If

            If BtnSenRibbonFlag.BackColor <> Color.Red Then
                ' The fan question is asked only after the printer acknowledges "DEBC 5"; the
                ' operator's Yes or No then sets the final colour.
                If SendCommand(DCPHandle, "DEBC 5", RxBuffer, RxCnt, RxIndex, 2000) Then
                    If RxBuffer(RxIndex - 1) = ACK Then 'response is ack
                        If MsgBox("Printhead cooling fan is on?", vbYesNo) = vbYes Then BtnSenRibbonFlag.BackColor = Color.LightGreen Else BtnSenRibbonFlag.BackColor = Color.Red
                    End If
                End If
            End If
        End If

        BtnCheckSenRibbonFlag.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Uses the same tag query as BtnCheckSenRibbonFlag_Click but without the encoder and fan
    ''' stages, reporting to BtnSenTag and LblSenTag.
    ''' </summary>
    Private Sub BtnCheckSenTag_Click(sender As Object, e As EventArgs) Handles BtnCheckSenTag.Click
        Dim RxBuffer(63) As Byte
        Dim RxCnt, RxIndex As Integer
        Dim ResponseString As String

        BtnCheckSenTag.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnSenTag.BackColor = Color.DarkSlateGray
        LblSenTag.Text = "000"

        MsgBox("INSERT a ribbon WITH tag and CLOSE the cover")
        If Get_pGS3_value() = True Then
            If pGS3.Cover = 0 Then
                MsgBox("Cover NOT closed, CLOSE Ribbon-Printhead Cover and RETRY")
                BtnSenRibbonFlag.BackColor = Color.Red
            ElseIf SendCommand(DCPHandle, "pGTF", RxBuffer, RxCnt, RxIndex, 2000) Then
                If RxBuffer(RxIndex - 1) = ACK Then 'response is ack
                    ResponseString = Encoding.ASCII.GetString(RxBuffer, 0, RxIndex - 1)
                    'use the Encoding.ASCii.GetString to cinvert bytes to string
                    If InStr(ResponseString, "Untagged") Then
                        BtnSenTag.BackColor = Color.Red
                    ElseIf InStr(ResponseString, "Tagged") Then
                        BtnSenTag.BackColor = Color.LightGreen
                    End If
                    ' A reply with neither word leaves BtnSenTag DarkSlateGray rather than red,
                    ' and a failed send leaves it gray as well.
                    LblSenTag.Text = ResponseString
                Else
                    BtnSenTag.BackColor = Color.Red
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        End If

        BtnCheckSenTag.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' A handle above 0 is closed first, and usb_open is called only if usb_close returns True, so
    ''' a failed close keeps the old handle. Only a fresh open, with no handle before, reloads the
    ''' tab 1 settings through TabPage1_Enter.
    ''' </summary>
    Private Sub BtnOpenUsb_Click(sender As Object, e As EventArgs)
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
            If DCPHandle > 0 Then
                'prima lettura dei parametri seriali dalla stampante
                TabPage1_Enter(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same reopen sequence, but the settings are reloaded and BtnWriteSettings is enabled
    ''' after either a reopen or a fresh open, whenever the resulting handle is above 0.
    ''' </summary>
    Private Sub BtnOpenUsb0_Click(sender As Object, e As EventArgs) Handles BtnOpenUsb0.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If
        If DCPHandle > 0 Then
            TabPage1_Enter(sender, e)
            BtnWriteSettings.Enabled = True
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Reopens the connection and then reloads tab 2 through TabPage2_Enter; a handle of 0 or below
    ''' shows the failure message instead.
    ''' </summary>
    Private Sub BtnOpenUsb1_Click(sender As Object, e As EventArgs) Handles BtnOpenUsb1.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If
        If DCPHandle > 0 Then
            TabPage2_Enter(sender, e)
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Reopens the connection without reloading any tab, and only reports a failure when the handle
    ''' ends at 0 or below.
    ''' </summary>
    Private Sub BtnOpenUsb2_Click(sender As Object, e As EventArgs)
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If
        If DCPHandle <= 0 Then
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    Private Sub BtnOpenUsb2_1_Click(sender As Object, e As EventArgs) Handles BtnOpenUsb2_1.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If
        If DCPHandle <= 0 Then
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Reopens the connection and refreshes through TabPage4_Enter when the resulting handle is
    ''' above 0.
    ''' </summary>
    Private Sub BtnOpenUsb3_Click(sender As Object, e As EventArgs) Handles BtnOpenUsb3.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
        End If

        If DCPHandle > 0 Then
            TabPage4_Enter(sender, e)
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' The "not found" message appears only on a fresh open whose result is exactly -1; other
    ''' non-positive results and reopens show nothing.
    ''' </summary>
    Private Sub BtnOpenUsb4_Click(sender As Object, e As EventArgs)
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()

            If DCPHandle = -1 Then
                MsgBox("DCP printers not found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' PrintEnabled is cleared only on a fresh open, not when an existing handle is closed and
    ''' reopened.
    ''' </summary>
    Private Sub BtnOpenUsb5_Click(sender As Object, e As EventArgs) Handles BtnOpenUsb5.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
            PrintEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Behaves the same as BtnOpenUsb5_Click: PrintEnabled is cleared only on a fresh open.
    ''' </summary>
    Private Sub BtnOpenUsb6_Click(sender As Object, e As EventArgs) Handles BtnOpenUsb6.Click
        If DCPHandle > 0 Then
            If usb_close(DCPHandle) Then
                DCPHandle = usb_open()
            End If
        Else
            DCPHandle = usb_open()
            PrintEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' The printer's serial is read first, and three cases follow. If both the box and the printer
    ''' hold "0000000", the tab stays and asks for a number. If the box holds a new number and the
    ''' printer holds "0000000", the serial and the motor PWM are written and the tab advances. If
    ''' the printer already has a serial, the tab advances without writing anything.
    ''' </summary>
    Private Sub BtnNext1_Click(sender As Object, e As EventArgs) Handles BtnNext1.Click
        Dim RxBuffer() As Byte
        Dim RxCnt, RxIndex As Integer
        BtnNext1.Enabled = False

        Get_pGSN_value()
        If TxtSn.Text = "0000000" And pGSN.SerialNumber = "0000000" Then
            MsgBox("Please enter a valid printer serial number before continue")
            BtnNext1.Enabled = True
        Else
            If TxtSn.Text <> "0000000" And pGSN.SerialNumber = "0000000" Then
                'Set Serial number and print Speed
                ReDim RxBuffer(63)
                ' Padding makes short input seven characters, so "2651" becomes "0002651". Longer
                ' text is not cut, so eight digits fail the pattern check below.
                TxtSn.Text = TxtSn.Text.PadLeft(7, "0"c)
                ' Text pasted into the box can hold other characters than digits: it is not written.
                If Not TxtSn.Text Like "#######" Then
                    MsgBox("Please insert a valid serial number XXXXXXX, where X could be 0 to 9")
                    BtnNext1.Enabled = True
                    Exit Sub
                End If
                ' The ISO serial write is sent only after "pSSNUL" returns True; a failing ISO
                ' write stops here with the button re-enabled so the operator can retry.
                If SendCommand(DCPHandle, "pSSNUL", RxBuffer, RxCnt, RxIndex, 2000) Then
                    If Not SendCommand(DCPHandle, "pSSNISO " & TxtSn.Text, RxBuffer, RxCnt, RxIndex, 2000) Then
                        MsgBox("Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")
                        BtnNext1.Enabled = True
                        Exit Sub
                    End If
                End If

                Dim cmd As String = ""
                ' The text is compared as a number here, so after padding "0002651" counts as 2651
                ' and takes the JohnsonPwm branch, while 2650 takes DimaPwm.
                If TxtSn.Text >= FirstJohnsonMot Then
                    ' The chosen command also decides whether the speed group can be edited: it is
                    ' disabled for JohnsonPwm and enabled for DimaPwm.
                    cmd = JohnsonPwm
                    GrpSpeed.Enabled = False
                Else
                    cmd = DimaPwm
                    GrpSpeed.Enabled = True
                End If

                ' A send that returns True still counts as a failure unless the last byte is ACK;
                ' both failures leave the tab unchanged.
                If SendCommand(DCPHandle, cmd, RxBuffer, RxCnt, RxIndex, 2000) Then
                    If Not RxBuffer(RxIndex - 1) = ACK Then
                        MsgBox("Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")
                        BtnNext1.Enabled = True
                        Exit Sub
                    End If
                Else
                    MsgBox("Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")
                    BtnNext1.Enabled = True
                    Exit Sub
                End If
            End If

            ' Each advance in this file increments TabSelected together with SelectedIndex,
            ' keeping the two counts in step.
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected += 1
            BtnNext1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads the firmware version into pGFV.FwVer. USB is opened first when the handle is below 1,
    ''' and the code waits 500 ms before the "pGFV" query, which has a 30-second timeout.
    ''' </summary>
    Private Sub Get_pGFVvalue()
        Dim RxString As String = Space(128)
        Dim RxCnt, RxIndex As Integer

        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        Try
            Wait_ms(500)											   'wait 500 ms							

            If SendCommand(DCPHandle, "pGFV", RxString, RxCnt, RxIndex, 30000) Then

                ' The last received character decides the path. When its code is 4, the two
                ' characters before it are parsed as an error code, and each error code gives
                ' FwVer 0.
                If Asc(RxString.Substring(RxIndex - 1, 1)) = 4 Then
                    Select Case Convert.ToByte(RxString.Substring(RxIndex - 3, 2)) 'error code
                        Case 1
                            pGFV.FwVer = 0
                        Case 9
                            pGFV.FwVer = 0
                        Case Else
                            pGFV.FwVer = 0
                    End Select
                ElseIf Asc(RxString.Substring(RxIndex - 1, 1)) = ACK Then  'ack char
                    ' IndexOf returns -1 when there is no colon, and a colon at position 0 is
                    ' rejected too. The two characters after the first colon become the version:
                    ' for "FW:12" followed by ACK, ix is 3 and FwVer becomes 12.
                    If RxString.IndexOf(":") > 0 Then
                        Dim ix As Byte = 0
                        ix = RxString.IndexOf(":", 0) + 1
                        pGFV.FwVer = Convert.ToByte(RxString.Substring(ix, 2))
                    Else
                        pGFV.FwVer = 0
                    End If
                End If
            End If
        Catch ex As Exception
            ' Non-numeric version text, or a reply too short for the Substring calls, throws and
            ' ends here; pGFV.FwVer then keeps whatever value it had before.
            MsgBox("Command did not get correct values, please restart the printer and retry")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every tab change, like TabPage3_Enter, and returns unless TabPage9 is now selected.
    ''' Sensor rows are enabled or disabled to match the modules the printer reports, and BtnNext2
    ''' later skips disabled buttons when it checks for passes.
    ''' </summary>
    Private Sub TabPage9_Enter(sender As Object, e As EventArgs) Handles TabControlDCP.SelectedIndexChanged
        If TabControlDCP.SelectedTab IsNot TabPage9 Then Exit Sub
        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If
        Get_Vers1_value()
        ' Only a ManualFeeder value of exactly 1 enables the manual input row, while any Magnetic
        ' value above 0 enables the magnetic row.
        If Vers1.ManualFeeder = 1 Then
            BtnCalibSenInsert.Enabled = True
            BtnSenInsert.Enabled = True
            LblSenInsert.Enabled = True
            LblPwmInsert.Enabled = True
            BtnSenInsert.Text = "Manual Card Input (Single Feeder)"
        Else
            BtnCalibSenInsert.Enabled = False
            BtnSenInsert.Enabled = False
            LblSenInsert.Enabled = False
            LblPwmInsert.Enabled = False
            BtnSenInsert.Text = "Manual Card Input NOT present"
        End If

        If Vers1.Magnetic > 0 Then
            BtnCalibSenMag_MC210.Enabled = True
            BtnSenMag_MC210.Enabled = True
            LblSenMag_MC210.Enabled = True
            LblPwmMag_MC210.Enabled = True
            BtnSenMag_MC210.Text = "Magnetic"
        Else
            BtnCalibSenMag_MC210.Enabled = False
            BtnSenMag_MC210.Enabled = False
            LblSenMag_MC210.Enabled = False
            LblPwmMag_MC210.Enabled = False
            BtnSenMag_MC210.Text = "Magnetic Module NOT present"
        End If

        ' The three jam sensor rows need a firmware version above 0, as read by Get_pGFVvalue;
        ' with 0 they are disabled and relabelled as not present.
        Get_pGFVvalue()
        If pGFV.FwVer > 0 Then
            Dim RxString As String = Space(128)
            Dim RxCnt, RxIndex As Integer
            Dim myResp As Boolean = True

            Get_pGS2_value()
            ' Each threshold that reads 0 is written as 128. The results are combined with And,
            ' not AndAlso, so every needed write is still sent after an earlier one fails, and any
            ' failure gives one message at the end.
            If pGST2.ThFeederJam = 0 Then myResp = myResp And SendCommand(DCPHandle, "pSST 20 128", RxString, RxCnt, RxIndex, 30000)
            If pGST2.ThManFedJam = 0 Then myResp = myResp And SendCommand(DCPHandle, "pSST 21 128", RxString, RxCnt, RxIndex, 30000)
            If pGST2.ThOutBinJam = 0 Then myResp = myResp And SendCommand(DCPHandle, "pSST 22 128", RxString, RxCnt, RxIndex, 30000)
            If pGST2.ThFedNearEnd = 0 Then myResp = myResp And SendCommand(DCPHandle, "pSST 23 128", RxString, RxCnt, RxIndex, 30000)
            If myResp = False Then MsgBox("An error happen during write of threshold values" & vbNewLine & "Restart the printer and retry")

            BtnCalibSenFeederJam.Enabled = True
            BtnSenFeederJam.Enabled = True
            LblSenFeederJam.Enabled = True
            LblPwmFeederJam.Enabled = True
            BtnSenFeederJam.Text = "Feeder Jam"

            BtnCalibSenManFedJam.Enabled = True
            BtnSenManFedJam.Enabled = True
            LblSenManFedJam.Enabled = True
            LblPwmManFedJam.Enabled = True
            BtnSenManFedJam.Text = "Manual Feeder Jam"

            BtnCalibSenOutBinJam.Enabled = True
            BtnSenOutBinJam.Enabled = True
            LblSenOutBinJam.Enabled = True
            LblPwmOutBinJam.Enabled = True
            BtnSenOutBinJam.Text = "OutBin Jam"

        Else
            BtnCalibSenFeederJam.Enabled = False
            BtnSenFeederJam.Enabled = False
            LblSenFeederJam.Enabled = False
            LblPwmFeederJam.Enabled = False
            BtnSenFeederJam.Text = "Feeder Jam NOT present"

            BtnCalibSenManFedJam.Enabled = False
            BtnSenManFedJam.Enabled = False
            LblSenManFedJam.Enabled = False
            LblPwmManFedJam.Enabled = False
            BtnSenManFedJam.Text = "Manual Feeder Jam NOT present"

            BtnCalibSenOutBinJam.Enabled = False
            BtnSenOutBinJam.Enabled = False
            LblSenOutBinJam.Enabled = False
            LblPwmOutBinJam.Enabled = False
            BtnSenOutBinJam.Text = "OutBin Jam NOT present"
        End If
    End Sub

    ''' <summary>
    ''' Runs when TabPage3 is selected. It reads the current settings and module versions before
    ''' setting up the track controls.
    ''' </summary>
    Private Sub TabPage3_Enter(sender As Object, e As EventArgs) Handles TabControlDCP.SelectedIndexChanged
        If TabControlDCP.SelectedTab IsNot TabPage3 Then Exit Sub
        If DCPHandle < 1 Then
            DCPHandle = usb_open()
        End If

        BtnGetSS_Click(sender, e)

        Get_Vers1_value()
        Get_pGSN_value()

        ' The Magnetic value selects one of three layouts. A value of 0 disables the track boxes
        ' and clears the list selections, 1 enables all three tracks, and 2 enables only track 2
        ' as the JIS track. Any other value leaves the controls as they were.
        Select Case Vers1.Magnetic
            Case 0 'NOT Present
                'Disabilitare tab 3
                TxtTrack1.Enabled = False
                TxtTrack2.Enabled = False
                TxtTrack3.Enabled = False
                Button1.Enabled = False

                'reset list object
                LstInputSource.SelectedIndex = -1
                LstOutputSource.SelectedIndex = -1
                LstwriteMode.SelectedIndex = -1
                Button1.Enabled = False

                MsgBox("Magnetic module not detected. Restart the printer and retry", vbOKOnly, "User operation needed")

            Case 1 ' With DUal TRack
                LblSSTrack1.Text = "Track 1"
                TxtSSTrack1.Enabled = True
                LblSSTrack2.Text = "Track 2"
                TxtSSTrack2.Enabled = True
                LblSSTrack3.Text = "Track 3"
                TxtSSTrack3.Enabled = True
                TxtTrack1.Enabled = True
                TxtTrack2.Enabled = True
                TxtTrack3.Enabled = True

                'Set or reset checkbox
                LstInputSource.DataSource = System.Enum.GetValues(GetType(DcpInputSource))
                ' Binding the enum values fills each list before SetSelected picks an item. The
                ' output list selects index 2, so DcpOutputSource needs at least three values.
                LstInputSource.SetSelected(0, True)

                LstOutputSource.DataSource = System.Enum.GetValues(GetType(DcpOutputSource))
                LstOutputSource.SetSelected(2, True)

                LstwriteMode.DataSource = System.Enum.GetValues(GetType(MagWriteMode))
                LstwriteMode.SetSelected(0, True)

                Button1.Enabled = True

            Case 2 ' With Sigle Track Jis
                LblSSTrack1.Text = ""
                TxtSSTrack1.Enabled = False
                LblSSTrack2.Text = "Jis Trk"
                TxtSSTrack2.Enabled = True
                LblSSTrack3.Text = ""
                TxtSSTrack3.Enabled = False
                TxtTrack1.Enabled = False
                TxtTrack2.Enabled = True
                TxtTrack3.Enabled = False

                'Set or reset checkbox
                LstInputSource.DataSource = System.Enum.GetValues(GetType(DcpInputSource))
                LstInputSource.SetSelected(0, True)

                LstOutputSource.DataSource = System.Enum.GetValues(GetType(DcpOutputSource))
                LstOutputSource.SetSelected(2, True)

                ' The single-track layout selects no write mode, and the write mode list keeps
                ' whatever data source it had.
                LstwriteMode.SelectedIndex = -1
                Button1.Enabled = True

            Case Else
                MsgBox("Magnetic module unknown. Please conctact the Technical Competence Center", vbOKOnly, "User operation needed")

        End Select

    End Sub

    ''' <summary>
    ''' Without TabLocked the tab advances with no check; with it, the sensor panel must show passes
    ''' first.
    ''' </summary>
    Private Sub BtnNext2_Click(sender As Object, e As EventArgs) Handles BtnNext2.Click
        Dim oK As Boolean = True, KO As Boolean = False, RetVal As Boolean

        BtnNext2.Enabled = False
        If TabLocked Then
            RetVal = True
            ' Only enabled Buttons in PanelSen count, so rows disabled by TabPage9_Enter are
            ' ignored. RetVal starts True and is And-ed with True or False for each button, so one
            ' button that is not LightGreen keeps it False.
            For Each contr As Control In PanelSen.Controls
                If TypeOf contr Is Button Then
                    With DirectCast(contr, Button)
                        If .Enabled Then
                            If .BackColor = Color.LightGreen Then RetVal = RetVal And oK Else RetVal = RetVal And KO
                        End If
                    End With
                End If
            Next

            If RetVal Then
                ' When locked, a pass advances the same way as below, with or without the smart
                ' module.
                If Vers1.Smart = 1 Then
                    'test if smart module is enabled
                    TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                    TabSelected += 1
                Else
                    TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                    TabSelected += 1
                End If
            Else
                MsgBox("Please run another time calibration in red and then go ahead")
            End If

        Else
            If Vers1.Smart = 1 Then
                'test if smart module is enabled
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected += 1
            Else
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected += 1
            End If
        End If

        BtnNext2.Enabled = True
    End Sub

    ''' <summary>
    ''' With TabLocked, advancing requires BtnStartSmart to be LightGreen; otherwise the tab
    ''' advances unchecked.
    ''' </summary>
    Private Sub BtnNext3_1_Click(sender As Object, e As EventArgs) Handles BtnNext3_1.Click
        BtnNext3_1.Enabled = False

        If TabLocked Then
            If BtnStartSmart.BackColor = Color.LightGreen Then
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected += 1
            Else
                MsgBox("Smart module test failed, please retry")
            End If
        Else
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected += 1
        End If

        BtnNext3_1.Enabled = True
    End Sub

    ''' <summary>
    ''' Under TabLocked every Label in PanelSenLed must be LightGreen, whether enabled or not,
    ''' because unlike BtnNext2 there is no Enabled test.
    ''' </summary>
    Private Sub BtnNext4_Click(sender As Object, e As EventArgs) Handles BtnNext4.Click
        Dim oK As Boolean = True, KO As Boolean = False, RetVal As Boolean

        BtnNext4.Enabled = False
        If TabLocked Then
            RetVal = True
            For Each contr As Control In PanelSenLed.Controls
                If TypeOf contr Is Label Then
                    With DirectCast(contr, Label)
                        If .BackColor = Color.LightGreen Then RetVal = RetVal And oK Else RetVal = RetVal And KO
                    End With
                End If
            Next

            If RetVal Then
                ' The sensor, PWM and colour check label texts are copied into MyDcpDbStruct only
                ' on a locked pass; advancing without TabLocked copies nothing.
                MyDcpDbStruct.SensLedGiallo = LblSenYellowLed.Text
                MyDcpDbStruct.PwmLedGiallo = LblPwmYellowLed.Text
                MyDcpDbStruct.SensLedBlu = LblSenBlueLed.Text
                MyDcpDbStruct.PwmLedBlu = LblPwmBlueLed.Text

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
                TabSelected += 1
            Else
                MsgBox("Calibration of yellow and blue leds failed")
            End If
        Else
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected += 1
        End If

        BtnNext4.Enabled = True
    End Sub

    ''' <summary>
    ''' With TabLocked, BtnPrint1 decides the outcome: LightGreen advances, Red asks to clean the
    ''' path, and any other colour means no card was printed yet. Both failures exit early, so the
    ''' offsets below are stored only after an advance.
    ''' </summary>
    Private Sub BtnNext6_Click(sender As Object, e As EventArgs) Handles BtnNext6.Click
        BtnNext6.Enabled = False
        If TabLocked Then
            If BtnPrint1.BackColor = Color.LightGreen Then
                TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
                TabSelected += 1
            Else
                If BtnPrint1.BackColor = Color.Red Then
                    MsgBox("Card Not correctly printed, Clean path and retry")
                    BtnNext6.Enabled = True
                Else
                    MsgBox("At least you have to print a card and then go ahead")
                    BtnNext6.Enabled = True
                End If
                Exit Sub
            End If
        Else
            TabControlDCP.SelectedIndex = TabControlDCP.SelectedIndex + 1
            TabSelected += 1
        End If

        ' Offsets are copied on both the locked and the unlocked path, and BtnNewTest is enabled
        ' only after this tab has been passed.
        MyDcpDbStruct.XOffset = TxtXoffset.Text
        MyDcpDbStruct.YOffset = TxtYoffset.Text
        MyDcpDbStruct.EndOffset = TxtEndOffset.Text
        MyDcpDbStruct.PeelOffset = PeelOffset

        BtnNewTest.Enabled = True
        BtnNext6.Enabled = True
    End Sub
End Class
