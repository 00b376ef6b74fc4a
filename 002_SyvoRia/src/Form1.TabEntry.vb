' Handles the tab changes of the printer setup form: each handler reacts to selection of its own
' page, talks to the printer over the open USB handle DCPHandle through SendCommand and the Get_
' helpers, and fills or enables the page's controls from the replies. Several handlers share
' TabControlDCP.SelectedIndexChanged, so each begins by checking that its own page is now
' selected. The first page reads serial number, options and model, and can assign a missing serial
' and start an automatic firmware update. The other pages load magnetic start sentinels, list
' smart card readers, adjust calibration buttons by firmware version, and reload offsets or
' printer info.
Imports System.IO
Imports System.Text
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads identity and options from the printer, offers to assign a serial when it reads
    ''' "0000000", then compares the installed firmware with the requested one and, when auto update
    ''' is checked and they differ, downloads the firmware file from the startup folder and reads
    ''' the version again.
    ''' </summary>
    Private Sub TabPage1_Enter(sender As Object, e As EventArgs) Handles TabControlDCP.SelectedIndexChanged, Me.Shown
        Dim MonthCalendar1 As New MonthCalendar
        Dim rxdByteArray() As Byte
        Dim SentLen, ReplyLen As Integer
        ' Runs when the tab is selected, and at the start, where no selection change is raised.
        If TabControlDCP.SelectedTab IsNot TabPage1 Then Exit Sub

        ' A handle above zero means the USB link is open; otherwise the handle is reset to 0 in
        ' the Else branch and nothing is read.
        If DCPHandle > 0 Then
            ReDim rxdByteArray(63)
            TxtOption.Clear()
            Get_pGSN_value()
            ' Get_pGSF_value returning 0 is taken as a failed USB exchange; the user is told but
            ' the remaining reads still run.
            If Get_pGSF_value() = 0 Then MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")

            ' The option list is built only when a serial number was read; an empty serial leaves
            ' the box cleared.
            If pGSN.SerialNumber <> "" Then
                Get_Vers1_value()
                Get_Wifi_presence()
                TxtOption.AppendText("The printer with serial number " & pGSN.SerialNumber & " has the following options:" & vbCrLf & vbCrLf)
                If Vers1.Magnetic > 0 Then TxtOption.AppendText(vbTab & "- Magnetic encoding module" & vbCrLf)
                If Vers1.Smart > 0 Then TxtOption.AppendText(vbTab & "- Smart chip module" & vbCrLf)
                If Vers1.ManualFeeder > 0 Then TxtOption.AppendText(vbTab & "- Manual feeder module" & vbCrLf)
                If Vers1.Flipover > 0 Then TxtOption.AppendText(vbTab & "- Double side printing" & vbCrLf)
                If pWiFi.WiFiPresent Then TxtOption.AppendText(vbTab & "- WiFi only print module" & vbCrLf)
                If pWiFi.SomPresent Then TxtOption.AppendText(vbTab & "- WiFi with SOM module" & vbCrLf)
            End If
            TxtSn.Text = pGSN.SerialNumber

            Get_PrinterType()
            ' Type codes not listed here leave the model selection unchanged.
            If PrinterType.Type = 1 Then
                printer_type.SelectedItem = "MC310"
            ElseIf PrinterType.Type = 3 Then
                printer_type.SelectedItem = "MC310s"
            ElseIf PrinterType.Type = 5 Then
                printer_type.SelectedItem = "MC320"
            ElseIf PrinterType.Type = 0 Then
                printer_type.SelectedItem = "MC110"
            ElseIf PrinterType.Type = 6 Then
                printer_type.SelectedItem = "MC210"
            End If
            ' "0000000" marks a printer with no serial assigned; the speed group stays disabled
            ' unless a serial is written below.
            If pGSN.SerialNumber = "0000000" Then
                GrpSpeed.Enabled = False
                If MsgBox("No serial number assigned to the printer. Would you like to assign it now?", vbYesNo Or vbDefaultButton1) = vbYes Then
                    Dim NewSer As String
                    NewSer = InputBox("Please insert a seven digit serial number")
                    ' Only a seven character reply is checked; a cancelled InputBox gives an empty
                    ' string and falls to the invalid message.
                    If NewSer <> "" And NewSer.Length = 7 Then
                        Dim SerTmp As Boolean = True
                        For i As Integer = 0 To NewSer.Length - 1
                            ' ASCII 48 to 57 are the characters 0 to 9, so any other character
                            ' rejects the whole entry.
                            If Asc(NewSer.Substring(i, 1)) < 48 Or Asc(NewSer.Substring(i, 1)) > 57 Then
                                SerTmp = False
                                MsgBox("Invalid serial number. Please insert seven digit of only number")
                                Exit For
                            End If
                        Next
                        If SerTmp Then
                            ' The new serial is sent with pSSNISO only after pSSNUL succeeds; the
                            ' serial is then read back so the text box shows what the printer
                            ' stores.
                            If SendCommand(DCPHandle, "pSSNUL", rxdByteArray, SentLen, ReplyLen, 2000) Then
                                If SendCommand(DCPHandle, "pSSNISO " & NewSer, rxdByteArray, SentLen, ReplyLen, 2000) Then
                                    Get_pGSN_value()
                                    TxtSn.Text = pGSN.SerialNumber
                                    ' Swaps the placeholder serial already written into the option
                                    ' list for the new one.
                                    TxtOption.Text = TxtOption.Text.Replace("0000000", NewSer)
                                End If
                            End If
                            Dim Tmp As String = ""

                            ' The serial read back is compared numerically with a threshold to
                            ' pick which PWM command to send; serials at or above it also keep the
                            ' speed group disabled.
                            If CDbl(TxtSn.Text) >= FirstJohnsonMot Then
                                Tmp = JohnsonPwm
                                GrpSpeed.Enabled = False
                            Else
                                Tmp = DimaPwm
                                GrpSpeed.Enabled = True
                            End If
                            If SendCommand(DCPHandle, Tmp, rxdByteArray, SentLen, ReplyLen, 2000) Then
                                ' The last byte received, at ReplyLen - 1, must be ACK for the
                                ' write to count as accepted.
                                If rxdByteArray(ReplyLen - 1) <> ASCII_ACK Then
                                    MsgBox("Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")
                                    Exit Sub
                                End If
                            Else
                                MsgBox("Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")
                            End If
                        End If
                    Else
                        MsgBox("Please insert a valid serial number XXXXXXX, where X could be 0 to 9")
                    End If
                End If
            Else
                If pGSF.Search = "130" Then
                    GrpSpeed.Enabled = True ' Allow the higher speed print
                Else
                    GrpSpeed.Enabled = True ' Allow the higher speed print
                End If

            End If

            ' The reply to Vers is accepted only when its last byte is ACK, and that byte is left
            ' out of the decoded text.
            If SendCommand(DCPHandle, "Vers", rxdByteArray, SentLen, ReplyLen, 2000) Then
                If rxdByteArray(ReplyLen - 1) = ASCII_ACK Then
                    Dim Tmp As String
                    Tmp = System.Text.Encoding.ASCII.GetString(rxdByteArray, 0, ReplyLen - 1)
                    ' InStr is one-based, so the position of the first space used as a zero-based
                    ' byte index starts just after it; for a reply "Vers X 1.00.02" plus ACK,
                    ' ReplyLen is 15, VerOff is 5, bytes 5 to 13 give "X 1.00.02" and the last
                    ' word "1.00.02" is shown.
                    Dim VerOff As Integer = InStr(Tmp, " ")

                    LblFwInstalled.Text = "Fw loaded " & Split(System.Text.Encoding.ASCII.GetString(rxdByteArray, VerOff, ReplyLen - 1 - VerOff), " ").Last
                    ' Without auto update the settings button is enabled straight away; with it,
                    ' the button is enabled only after the installed firmware is found to match or
                    ' after an update attempt.
                    If Not ChkFwAutoUpdate.Checked Then
                        BtnWriteSettings.Enabled = True
                    Else
                        ' The requested version is the label text from its first "1" to the end;
                        ' for a label such as "Requested fw 1.02.03" that is "1.02.03", and a
                        ' result of 0 from InStr means the installed text lacks it, so an update
                        ' is started.
                        If InStr(LblFwInstalled.Text, Microsoft.VisualBasic.Right(LblRequestedFW.Text, LblRequestedFW.Text.Length - InStr(LblRequestedFW.Text, "1") + 1)) = 0 Then
                            If ChkFwAutoUpdate.Checked Then
                                If File.Exists(Application.StartupPath & "\" & FwFile) Then
                                    Dim FwAutoDialog As OpenFileDialog
                                    FwAutoDialog = New OpenFileDialog
                                    ' The dialog is only a carrier for the file path passed to
                                    ' SendFw; it is never shown.
                                    FwAutoDialog.FileName = Application.StartupPath & "\" & FwFile
                                    'set fw auto download
                                    If SendFw(FwAutoDialog) Then
                                        'close the communication with the printer
                                        If usb_close(DCPHandle) Then DCPHandle = 0
                                        'show the FW download progress bar
                                        FrmFwDownload.Show()
                                        FrmFwDownload.PrgBarFwDownload.Value = 0
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.PrgBarFwDownload.PerformStep()
                                        Wait_ms(1000)
                                        FrmFwDownload.Hide()
                                        'Put Wait
                                        Cursor.Current = Cursors.WaitCursor
                                        Wait_ms(5000)

                                        'open the communication with the printer
                                        DCPHandle = usb_open()

                                        ' With cold reset checked, RCold is sent on the reopened
                                        ' handle, then the link is closed for four seconds and
                                        ' opened once more before reading the version.
                                        If ChkFwResetCold.Checked Then
                                            SendCommand(DCPHandle, "RCold", rxdByteArray, SentLen, ReplyLen, 2000)
                                            ' An RCold that could not be sent counts as a failed
                                            ' download. The update stops here without reading the
                                            ' version.
                                            If SentLen = 0 Then
                                                MsgBox("Download FW failed. Try to manually update fw after Power OFF/ON the printer")
                                                If DCPHandle > 0 Then usb_close(DCPHandle)
                                                DCPHandle = 0
                                                Cursor.Current = Cursors.Default
                                                Exit Sub
                                            End If
                                            usb_close(DCPHandle)
                                            Wait_ms(4000)

                                            DCPHandle = usb_open()
                                        End If
                                        'read new FW version
                                        Dim FwTmp As Boolean = False

                                        ' The first version read after the update allows 5000 ms
                                        ' instead of the usual 2000 ms.
                                        If SendCommand(DCPHandle, "Vers", rxdByteArray, SentLen, ReplyLen, 5000) Then
                                            If rxdByteArray(ReplyLen - 1) = ASCII_ACK Then
                                                Tmp = System.Text.Encoding.ASCII.GetString(rxdByteArray, 0, ReplyLen - 1)
                                                VerOff = InStr(Tmp, " ")

                                                LblFwInstalled.Text = "FW loaded " & Split(System.Text.Encoding.ASCII.GetString(rxdByteArray, VerOff, ReplyLen - 1 - VerOff), " ").Last
                                                FwTmp = True
                                            End If
                                        End If

                                        ' If the first read fails or lacks ACK, the link is
                                        ' closed, left for two seconds, reopened and Vers is tried
                                        ' once more; the settings button is enabled whatever the
                                        ' outcome.
                                        If Not FwTmp Then
                                            usb_close(DCPHandle)
                                            Wait_ms(2000)
                                            DCPHandle = usb_open()
                                            If SendCommand(DCPHandle, "Vers", rxdByteArray, SentLen, ReplyLen, 5000) Then
                                                If rxdByteArray(ReplyLen - 1) = ASCII_ACK Then
                                                    Tmp = System.Text.Encoding.ASCII.GetString(rxdByteArray, 0, ReplyLen - 1)
                                                    VerOff = InStr(Tmp, " ")

                                                    LblFwInstalled.Text = "FW loaded " & Split(System.Text.Encoding.ASCII.GetString(rxdByteArray, VerOff, ReplyLen - 1 - VerOff), " ").Last
                                                    FwTmp = True
                                                End If
                                            End If
                                        End If

                                        Cursor.Current = Cursors.Default

                                        BtnWriteSettings.Enabled = True
                                    Else
                                        ' The dialog is disposed only when SendFw fails; on
                                        ' success it is left to the garbage collector.
                                        FwAutoDialog.Dispose()
                                    End If

                                Else
                                    MsgBox("Fw file " & FwFile & " not found in folder " & Application.StartupPath)
                                End If

                            End If
                        Else
                            BtnWriteSettings.Enabled = True
                        End If
                    End If
                End If
            End If

        Else
            DCPHandle = 0
            Activate()
        End If
    End Sub

    ''' <summary>
    ''' Offers to write the serial typed in the text box when the printer still reports "0000000";
    ''' the tab change itself is never cancelled, even when no valid serial is given.
    ''' </summary>
    Private Sub TabPage1_Leave(sender As Object, e As EventArgs) Handles TabControlDCP.Deselecting
        ' Runs when another tab is about to be selected, while this one still is.
        If TabControlDCP.SelectedTab IsNot TabPage1 Then Exit Sub
        ' The serial is read again so the check reflects the printer, not the value loaded when
        ' the tab was entered.
        Get_pGSN_value()
        If TxtSn.Text = "0000000" And pGSN.SerialNumber = "0000000" Then
            MsgBox("Please enter a valid printer serial number before continue")
        End If
        If TxtSn.Text <> "0000000" And pGSN.SerialNumber = "0000000" Then
            Dim rxdByteArray() As Byte
            Dim SentLen, ReplyLen As Integer

            ReDim rxdByteArray(63)
            ' Short entries are padded with leading zeros, so "123" is written as "0000123".
            TxtSn.Text = TxtSn.Text.PadLeft(7, "0"c)
            ' Text pasted into the box can hold other characters than digits: it is not written.
            If Not TxtSn.Text Like "#######" Then
                MsgBox("Please insert a valid serial number XXXXXXX, where X could be 0 to 9")
                Exit Sub
            End If
            ' When pSSNUL fails the serial is not written, yet the PWM command below is still
            ' chosen and sent.
            If SendCommand(DCPHandle, "pSSNUL", rxdByteArray, SentLen, ReplyLen, 2000) Then
                If Not SendCommand(DCPHandle, "pSSNISO " & TxtSn.Text, rxdByteArray, SentLen, ReplyLen, 2000) Then
                    MsgBox("Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")
                    Exit Sub
                End If
            End If
            Dim Tmp As String = ""

            ' Same threshold rule as on entry: the numeric serial selects the PWM command and
            ' whether the speed group is enabled.
            If CDbl(TxtSn.Text) >= FirstJohnsonMot Then
                Tmp = JohnsonPwm
                GrpSpeed.Enabled = False
            Else
                Tmp = DimaPwm
                GrpSpeed.Enabled = True
            End If
            If SendCommand(DCPHandle, Tmp, rxdByteArray, SentLen, ReplyLen, 2000) Then
                If rxdByteArray(ReplyLen - 1) <> ASCII_ACK Then
                    MsgBox("Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")
                    Exit Sub
                End If
            Else
                MsgBox("Problem during parameter write. Press Open USB Communication after power OFF/ON and retry")
                Exit Sub
            End If
        End If
    End Sub



    ''' <summary>
    ''' Enables manual feeder and magnetic controls from the option flags and, with a magnetic
    ''' module present, loads the three start sentinel values from the printer.
    ''' </summary>
    Private Sub TabPage2_Enter(sender As Object, e As EventArgs) Handles TabControlDCP.SelectedIndexChanged
        Dim rxd As String
        Dim SentLen, ReplyLen As Integer
        If TabControlDCP.SelectedTab IsNot TabPage2 Then Exit Sub

        ' Opens the USB link if no handle is held, so this page works even when the first page
        ' left it closed.
        If DCPHandle < 1 Then DCPHandle = usb_open()
        Get_Vers1_value()
        ' The manual feeder controls need the flag to be exactly 1, while the magnetic controls
        ' accept any value above 0.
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
            BtnSenInsert.Text = "Manual Card Input NOT PRESENT"
        End If

        If Vers1.Magnetic > 0 Then
            BtnCalibSensMag.Enabled = True
            BtnSensMag.Enabled = True
            LblSensMag.Enabled = True
            LblPwmMag.Enabled = True
            BtnSensMag.Text = "Magnetic"
            GrpStartSentinel.Enabled = True
            ' Magnetic value 1 enables all three tracks; any other positive value enables only the
            ' middle box, labelled as the Jis track.
            If Vers1.Magnetic = 1 Then
                LblSSTrack1.Text = "Track 1"
                TxtSSTrack1.Enabled = True
                LblSSTrack2.Text = "Track 2"
                TxtSSTrack2.Enabled = True
                LblSSTrack3.Text = "Track 3"
                TxtSSTrack3.Enabled = True
            Else
                LblSSTrack1.Text = ""
                TxtSSTrack1.Enabled = False
                LblSSTrack2.Text = "Jis Trk"
                TxtSSTrack2.Enabled = True
                LblSSTrack3.Text = ""
                TxtSSTrack3.Enabled = False

            End If

            rxd = New String(" "c, 128)
            If DCPHandle < 1 Then DCPHandle = usb_open()
            ' pGMSP is given 30000 ms, far longer than the other commands in this file.
            If SendCommand(DCPHandle, "pGMSP", rxd, SentLen, ReplyLen, 30000) Then
                If Asc(rxd.Substring(ReplyLen - 1, 1)) = ASCII_ACK Then
                    Dim i As Byte = 0
                    ' The reply is parsed as three space-terminated numbers after the first colon;
                    ' for ":12 34 56 " the boxes get 12, 34 and 56. Each value must fit in a byte
                    ' and be followed by a space, or the conversion or Substring throws.
                    i = rxd.IndexOf(":", 0) + 1
                    TxtSSTrack1.Text = Convert.ToByte(rxd.Substring(i, rxd.IndexOf(" ", i) - i))
                    i = rxd.IndexOf(" ", i) + 1
                    TxtSSTrack2.Text = Convert.ToByte(rxd.Substring(i, rxd.IndexOf(" ", i) - i))
                    i = rxd.IndexOf(" ", i) + 1
                    TxtSSTrack3.Text = Convert.ToByte(rxd.Substring(i, rxd.IndexOf(" ", i) - i))
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Else
            BtnCalibSensMag.Enabled = False
            BtnSensMag.Enabled = False
            LblSensMag.Enabled = False
            LblPwmMag.Enabled = False
            BtnSensMag.Text = "Magnetic Module NOT PRESENT"
            GrpStartSentinel.Enabled = False

        End If


    End Sub

    ''' <summary>
    ''' Runs on the page's own Enter event, not on a tab selection change, and checks the smart
    ''' module, the Windows smart card service and the readers it lists.
    ''' </summary>
    Private Sub TabPage3_1_Enter(sender As Object, e As EventArgs) Handles TabPage3_1.Enter
        Dim rxdByteArray() As Byte
        Dim SentLen, ReplyLen As Integer
        Dim MySlot As Integer
        Dim Tmp As String
        ReDim rxdByteArray(63)

        ' A buffer of 1024 NUL characters receives the reader names, which come back separated by
        ' NULs.
        Tmp = New String(Chr(0), 1024)

        ' Entry goes on, after a 500 ms wait, only when tabs are not locked or the selected tab
        ' index is 2.
        If Not TabLocked Or TabSelected = 2 Then
            Wait_ms(500)
        Else
            Exit Sub
        End If
        Get_Vers1_value()
        If Vers1.Smart = 0 Then
            MsgBox("Smart card module not detected, check if it is correctly installed")
            Exit Sub
        End If

        BtnStartSmart.Enabled = True
        BtnStartSmart.BackColor = Control.DefaultBackColor
        BtnStartSmart.UseVisualStyleBackColor = True

        TxtSmartInsertion.Text = "1"
        ' A return of -1 from establishing the context is taken as the smart card service not
        ' running.
        If SmartCardApi.SCEstablishContext(iCardContext) = -1 Then
            MsgBox("Start windows ""Smart Card"" service and retry")
            Exit Sub
        End If

        If SmartCardApi.SCListReaders(iCardContext, Tmp) = 0 Then
            If Not Tmp.IndexOf(ContactName) <> -1 Then
                MsgBox("Contact module " & ContactName & " not detected. Power OFF/ON the printer and retry")
                Exit Sub
            End If
            MySlot = 0
            ' Every contactless name is tried; the last one found in the list is copied into slot
            ' 0, which later code uses.
            For i As Integer = 0 To ContactLessName.Count - 1
                If Tmp.IndexOf(ContactLessName(i)) <> -1 Then
                    MySlot = 1
                    ContactLessName(0) = ContactLessName(i)
                End If
            Next
            If MySlot = 0 Then
                MsgBox("Contactless module not detected. Power OFF/ON the printer and retry")
                Exit Sub
            End If

            ' Splits the NUL-separated list into lines; with "A", NUL, "B", NUL, NUL the loop adds
            ' A and B, then stops when the next NUL sits at FromSlot, which marks the empty entry
            ' that ends the list.
            MySlot = Tmp.IndexOf(ChrW(0))
            Dim FromSlot As Integer = 0
            TxtReaders.Clear()
            While MySlot <> -1 And MySlot <> FromSlot
                TxtReaders.AppendText(Tmp.Substring(FromSlot, MySlot - FromSlot) & vbCrLf)
                FromSlot = MySlot + 1
                MySlot = Tmp.IndexOf(ChrW(0), FromSlot)
            End While
        Else
            MsgBox("Smart card module not detected. Power OFF/ON the printer and retry")
            Exit Sub
        End If

        ' Replaces each partial reader name with the full line from the list that contains it, up
        ' to the carriage return added after it, so later calls use the exact reader name.
        ContactName = TxtReaders.Text.Substring(TxtReaders.Text.IndexOf(ContactName), TxtReaders.Text.IndexOf(ChrW(CR), TxtReaders.Text.IndexOf(ContactName)) - TxtReaders.Text.IndexOf(ContactName))
        ContactLessName(0) = TxtReaders.Text.Substring(TxtReaders.Text.IndexOf(ContactLessName(0)), TxtReaders.Text.IndexOf(ChrW(CR), TxtReaders.Text.IndexOf(ContactLessName(0))) - TxtReaders.Text.IndexOf(ContactLessName(0)))

    End Sub

    ''' <summary>
    ''' Shows the separate LED calibration buttons only for firmware up to "1.00.01" and moves the
    ''' auto calibration button to fit.
    ''' </summary>
    Private Sub TabPage4_Enter(sender As Object, e As EventArgs) Handles TabControlDCP.SelectedIndexChanged
        If TabControlDCP.SelectedTab IsNot TabPage4 Then Exit Sub
        If Get_Vers_value() Then
            ' The versions are compared as strings; with fixed-width fields such as "1.00.02" this
            ' follows version order.
            If Vers.FwVer > "1.00.01" Then
                BtnCalibSenYellowLed.Visible = False
                BtnCalibSenBlueLed.Visible = False
                ' With the LED buttons hidden, the auto calibration button takes the left position
                ' of the first one; otherwise it sits 211 pixels further right.
                BtnAutoCalibPanelSensor.Left = BtnCalibSenYellowLed.Left
            Else
                BtnCalibSenYellowLed.Visible = True
                BtnCalibSenBlueLed.Visible = True
                BtnAutoCalibPanelSensor.Left = BtnCalibSenYellowLed.Left + 211
            End If
        End If
    End Sub

    Private Sub TabPage6_Enter(sender As Object, e As EventArgs) Handles TabControlDCP.SelectedIndexChanged
        ' Reloads the offsets and keeps printing disabled until it is enabled again. The tab is
        ' entered when it is selected.
        If TabControlDCP.SelectedTab IsNot TabPage6 Then Exit Sub
        ' Reuses the load button's handler, passing on this event's sender and arguments.
        BtnLoadOffset_Click(sender, e)
        BtnPrint1.Enabled = False
        PrintEnabled = False
    End Sub

    Private Sub TabPage7_Enter(sender As Object, e As EventArgs) Handles TabControlDCP.SelectedIndexChanged
        If TabControlDCP.SelectedTab IsNot TabPage7 Then Exit Sub
        ' Reads the printer information each time this page is selected.
        Get_PrinterInfo()

    End Sub

End Class
