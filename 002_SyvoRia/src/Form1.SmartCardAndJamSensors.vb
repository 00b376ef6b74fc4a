' Runs printer and smart-card tests from the form's buttons by sending text commands through
' DCProutine.SendCommand on the shared DCPHandle. Most handlers treat the last reply byte as the
' verdict: ACK means success, and otherwise the two characters before it are parsed as a decimal
' code for DCPErrorCode. The smart-card handlers run in an order: Button9 fills ListView1 with
' reader names, the list's selection handler stores the chosen name in reader_selected, and
' Button10 then connects to that reader and shows its ATR. Paired checkbox handlers keep the
' contact/contactless and coercivity choices from both being checked. The jam-sensor handlers call
' CalibrateSensor and judge the resulting pGS5 reading against MinThSensValue.
Partial Public Class Form1

    Inherits System.Windows.Forms.Form

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Null string passed as the second argument of SCardListReaders; Button10 builds the same
        ' one.
        Dim readername As String = New String(Chr(0), 1)
        Dim status As Long
        Dim context_estab As IntPtr
        Dim readerstate As Long
        Dim selected_reader As String
        Dim CMD(63) As Byte
        Dim len_send, len_read As Integer

        ListView1.Items.Clear()
        ' The reply is not inspected, so the 2000 ms pause and the reader listing run whether or
        ' not the printer accepted the command.
        If DCProutine.SendCommand(DCPHandle, "pSPSC 1 1", CMD, len_send, len_read, 2000) = True Then
        End If
        Wait_ms(2000)
        status = SmartCardApi.SCEstablishContext(context_estab)
        ' Only -1 is treated as failure here; any other status value goes on to the reader
        ' listing.
        If status = -1 Then
            MsgBox("Establish Context Fail. Start windows service named: 'Smart card' and retry", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' A 1024-character buffer of null characters receives the reader names, and rlen carries
        ' its length into the call.
        Dim rdrname As String = New String(vbNullChar, 1024)
        Dim l As Long = rdrname.Length
        Dim rlen As Integer = CInt(l)
        readerstate = SmartCardApi.SCardListReaders(context_estab, readername, rdrname, rlen)
        l = rlen

        ' The buffer holds names separated by null characters and padded with nulls, so the split
        ' also produces many empty pieces. For example, "A", null, "B", null, null splits into
        ' "A", "", "B", "", "", and only "A" and "B" pass the check below.
        Dim readers() As String = rdrname.Split(vbNullChar)
        Dim mem As String = ""
        Dim VBreaders As New Collection


        ' Each non-blank name is added to ListView1. The reader Button10 uses comes from the list
        ' selection stored by ListView1_SelectedIndexChanged, not from selected_reader here.
        For Each mem In readers
            If mem.Trim().Length <> 0 Then
                VBreaders.Add(mem)

                ListView1.Items.Add(mem)
                selected_reader = mem
            End If
        Next

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim readername As String = New String(Chr(0), 1)
        Dim rdrname As String
        Dim l As Long
        Dim rlen As Integer
        Dim context_estab As IntPtr
        Dim readerstate As Long
        Dim ConnectState As Long
        Dim byteAtrCount As Integer
        Dim status As Long
        Dim CMD(63) As Byte
        Dim len_send, len_read As Integer
        Dim selected_reader As String

        ' CheckBox4 sends "pSPSC 1 0" and CheckBox5 sends "pSPSC 1 1". Their handlers keep them
        ' from both being checked, but both may be clear: then the operator is asked to choose.
        If CheckBox4.Checked = False And CheckBox5.Checked = False Then
            MsgBox("Select Contact or Contactless and retry", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Both branches copy reader_selected. If nothing was picked in ListView1, or the selection
        ' was cleared, that name is "" and it still goes to SmartCardApi below.
        If CheckBox4.Checked = True Then
            If DCProutine.SendCommand(DCPHandle, "pSPSC 1 0", CMD, len_send, len_read, 2000) = True Then
            End If
            selected_reader = reader_selected
            Wait_ms(1000)
        End If

        If CheckBox5.Checked = True Then
            If DCProutine.SendCommand(DCPHandle, "pSPSC 1 1", CMD, len_send, len_read, 2000) = True Then
            End If
            selected_reader = reader_selected
            Wait_ms(1000)
        End If

        ' With the 1000 ms pause inside the chosen branch, the printer has 2000 ms in total before
        ' the smart-card context is opened.
        Wait_ms(1000)
        status = SmartCardApi.SCEstablishContext(context_estab)
        If status = -1 Then
            MsgBox("Establish Context Fail. Start windows service named: 'Smart card' and retry", MsgBoxStyle.Information)
            Exit Sub
        End If


        ' The reader list is queried again with the same buffer setup as Button9, but the result
        ' is not parsed. The connection below uses only selected_reader.
        rdrname = New String(vbNullChar, 1024)
        l = CType(rdrname.Length, Long)
        rlen = CType(l, Integer)
        readerstate = SmartCardApi.SCardListReaders(context_estab, readername, rdrname, rlen)
        l = CType(rlen, Long)

        ' SCconnect, SCStatus and SCATRCount all take the reader name. SCStatus fills bAtr, and
        ' the return value of SCATRCount gives how many of those bytes are printed.
        ConnectState = SmartCardApi.SCconnect(context_estab, selected_reader)
        Dim bAtr(31) As Byte
        Dim Atr As String = ""
        Dim bAtrCount(31) As Byte
        SmartCardApi.SCStatus(selected_reader, bAtr)
        byteAtrCount = SmartCardApi.SCATRCount(selected_reader, bAtrCount, byteAtrCount)

        ' The count must not exceed 32 because bAtr has 32 slots. Each byte becomes two uppercase
        ' hex digits: Hex(11) gives "B", and PadLeft makes it "0B". So bytes 59 and 143 print as
        ' "3B8F".
        For byteIndex As Integer = 0 To byteAtrCount - 1
            Atr = Atr + Hex(bAtr(byteIndex)).PadLeft(2, "0"c)
        Next
        TextBox4.Text = Atr
        ' byteAtrCount is reused to hold the disconnect result, after the ATR text has already
        ' been written.
        byteAtrCount = SmartCardApi.SCDisconnect()
    End Sub
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Button11.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim CMD(63) As Byte
        Dim len_send, len_read As Integer
        ' Four commands run in a fixed order: "mCM 3 2", "mCM 2 5", "mCM 5 2", "mCM 2 7". Each
        ' later step runs whatever happened to the earlier ones. Only this first command uses a
        ' 5000 ms timeout; the rest use 10000 ms.
        If DCProutine.SendCommand(DCPHandle, "mCM 3 2", CMD, len_send, len_read, 5000) = True Then
            If CMD(len_read - 1) <> ACK Then
                ' Error code "23" alone earns one resend of the same command, and a second failure
                ' shows its code. Any other code is shown at once. The two characters must be
                ' decimal digits, otherwise Convert.ToByte throws.
                If Chr(CMD(len_read - 3)) & Chr(CMD(len_read - 2)) = "23" Then
                    If DCProutine.SendCommand(DCPHandle, "mCM 3 2", CMD, len_send, len_read, 5000) = True Then
                        If CMD(len_read - 1) <> ACK Then
                            MsgBox(DCPErrorCode(System.Convert.ToByte(Chr(CMD(len_read - 3)) & Chr(CMD(len_read - 2)))))
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        End If
                    Else
                        ' A False from SendCommand means the exchange itself failed, so Recovery
                        ' is tried first. The operator is told to power-cycle only when Recovery
                        ' also returns False.
                        If DCProutine.Recovery(DCPHandle) = False Then
                            MsgBox("USB communication lost, power off/on and retry")
                        End If
                    End If
                Else
                    MsgBox(DCPErrorCode(System.Convert.ToByte(Chr(CMD(len_read - 3)) & Chr(CMD(len_read - 2)))))
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                End If
            End If
        Else
            If DCProutine.Recovery(DCPHandle) = False Then
                MsgBox("USB communication lost, power off/on and retry")
            End If
        End If

        If DCProutine.SendCommand(DCPHandle, "mCM 2 5", CMD, len_send, len_read, 10000) = True Then
            If CMD(len_read - 1) <> ACK Then
                MsgBox(DCPErrorCode(System.Convert.ToByte(Chr(CMD(len_read - 3)) & Chr(CMD(len_read - 2)))))
            End If
        Else
            If DCProutine.Recovery(DCPHandle) = False Then
                MsgBox("USB communication lost, power off/on and retry")
            End If
        End If

        ' The reply to this step is read, but neither an ACK nor a failure changes what happens
        ' next.
        If DCProutine.SendCommand(DCPHandle, "mCM 5 2", CMD, len_send, len_read, 10000) = True Then
            If CMD(len_read - 1) = ACK Then
            End If
        End If

        ' Unlike the earlier steps, a non-ACK reply here goes to Recovery instead of showing an
        ' error code. A False from SendCommand does nothing.
        If DCProutine.SendCommand(DCPHandle, "mCM 2 7", CMD, len_send, len_read, 10000) = True Then
            If CMD(len_read - 1) = ACK Then
            Else
                If DCProutine.Recovery(DCPHandle) = False Then
                    MsgBox("USB communication lost, power off/on and retry")
                End If
            End If
        End If
        Button11.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            CheckBox5.Checked = False
        End If
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            CheckBox4.Checked = False
        End If
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Button12.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim CMD(63) As Byte
        Dim len_send, len_read As Integer

        ' With no open handle (0 or less), the handler does nothing and shows no message;
        ' Button22_Click reports this case instead.
        If DCPHandle > 0 Then
            If DCProutine.SendCommand(DCPHandle, "CleanP", CMD, len_send, len_read, 5000) = True Then
                If CMD(len_read - 1) <> ACK Then
                    ' A non-ACK reply is retried once, and only a second failure shows its code. A
                    ' transport failure on the resend is silent, while one on the first send shows
                    ' the USB message.
                    If DCProutine.SendCommand(DCPHandle, "CleanP", CMD, len_send, len_read, 5000) = True Then
                        If CMD(len_read - 1) <> ACK Then
                            MsgBox(DCPErrorCode(System.Convert.ToByte(Chr(CMD(len_read - 3)) & Chr(CMD(len_read - 2)))))
                        End If
                    End If
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        End If
        Button12.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Button21.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Button21.BackColor = Color.DarkGray

        Dim ResultLog As String = vbCrLf & "Input card from feeder to flipover clicked: Card movement from Feeder to flipover: " & vbCrLf & "Tested on:  " & Date.Today & " " & TimeString ' init string to be recorded to the log events
        Dim CMD(63) As Byte
        Dim len_send, len_read As Integer
        Dim NbCardToInsert As Byte = NbCardToBrowse
        'verify feeder empty sensor to ensure at least 1 card present in the feeder
        If Get_pGS3_value() = False Then
            Button21.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        ElseIf pGS3.FeederEmpty <> 0 Then
            MsgBox("FEEDER is empty." & vbLf & vbCr & "INSERT cards into feeder and repeat the test", MsgBoxStyle.OkOnly, "User operation needed")
            Button21.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        Else
            Try
                ' "pSCIO 0 0" must be acknowledged before "mCM 1 2" is sent. A rejection turns the
                ' button red and stops there.
                If DCProutine.SendCommand(DCPHandle, "pSCIO 0 0", CMD, len_send, len_read, 2000) = True Then
                    If CMD(len_read - 1) <> ACK Then
                        MsgBox(DCPErrorCode(System.Convert.ToByte(Chr(CMD(len_read - 3)) & Chr(CMD(len_read - 2)))))
                        Button21.BackColor = Color.Red
                        Button21.Enabled = True
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If

                    ' The button is colored from this reply: LightGreen on ACK, Red otherwise. If
                    ' either SendCommand returns False, it stays DarkGray with no message.
                    If DCProutine.SendCommand(DCPHandle, "mCM 1 2", CMD, len_send, len_read, 10000) = True Then
                        If CMD(len_read - 1) = ACK Then
                            Button21.BackColor = Color.LightGreen
                        Else
                            Button21.BackColor = Color.Red
                        End If
                        Button21.Enabled = True
                    End If

                End If
            Catch ex As Exception
                MsgBox(" " & vbCrLf & ex.Message)
            End Try
            Button21.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Sends "pSOSM 1" and shows a message when the reply is not ACK. The return value is 0 on
    ''' every path, so callers learn nothing from it.
    ''' </summary>
    Private Function Activate_Smart_card_Module_present_in_printer() As Byte
        Dim CMD(63) As Byte
        Dim len_send, len_read As Integer
        Dim ret2 As String = New String(vbBack, 1024)
        Dim timeout As Integer = 10000

        If DCProutine.SendCommand(DCPHandle, "pSOSM 1", CMD, len_send, len_read, 10000) = True Then
            If CMD(len_read - 1) <> ACK Then
                MsgBox("Smart Card module could not be activated")
                Dim str As String = "Smart Card module could not be activated: Test failed"

            End If
        End If
        Return 0
    End Function

    Private Sub Get_pGPCard_val()
        'call getstatus
        Dim len_send, len_read As Integer
        ' The reply is written into a 128-character string of spaces, and the last received
        ' character is compared with ACK.
        Dim retString As String = New String(Chr(32), 128)
        Try
            If DCProutine.SendCommand(DCPHandle, "pGPCard", retString, len_send, len_read, 30000) = True Then
                If Asc(retString.Substring(len_read - 1, 1)) = ACK Then

                    Dim offset As Byte = 0

                    ' Each field is the single character right after the next ':' in the reply. So
                    ' a reply of the form "x:1 y:0 z:1" gives Printer = 1 and Flipover = 0, and
                    ' the third offset points at the last "1". If no further ':' exists, IndexOf
                    ' returns -1 and the offset falls back to 0, the start of the reply.
                    offset = CByte(retString.IndexOf(":", 0) + 1)
                    ' Convert.ToByte needs a decimal digit here. Any other character throws, and
                    ' the Catch below reports it.
                    pGPCard.Printer = System.Convert.ToByte(retString.Substring(offset, 1))

                    offset = CByte(retString.IndexOf(":", offset) + 1)
                    pGPCard.Flipover = System.Convert.ToByte(retString.Substring(offset, 1))


                    offset = CByte(retString.IndexOf(":", offset) + 1)
                    ' The module is activated and the version data refreshed, with a 500 ms pause
                    ' between them, before Vers1.Smart decides whether the third field is stored.
                    Activate_Smart_card_Module_present_in_printer()
                    Wait_ms(500)
                    Get_Vers1_value()
                    If Vers1.Smart = 1 Then
                        pGPCard.Smart = System.Convert.ToByte(retString.Substring(offset, 1))

                    ElseIf Vers1.Smart = 0 Then
                        MsgBox("Smart Card module not present in the printer")
                        ' This early exit leaves pGPCard.Smart at its previous value. Printer and
                        ' Flipover have already been updated.
                        Exit Sub
                    End If

                End If
            End If

        Catch ex As Exception
            MsgBox("command did not get correct values, Please restart the printer once and retry")
        End Try
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Get_pGPCard_val()
        ' Passes when Flipover is 1. Any other value leaves the color unchanged. If
        ' Get_pGPCard_val failed before assigning, the previous Flipover value is used.
        If (pGPCard.Flipover = 1) Then
            Button18.BackColor = Color.LightGreen

        ElseIf (pGPCard.Flipover = 0) Then
            Button18.BackColor = Color.Red
        End If
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        'call getstatus
        Get_pGPCard_val()
        ' Same query as Button18_Click with the opposite expectation: here Flipover = 0 is the
        ' passing state.
        If (pGPCard.Flipover = 0) Then
            Button23.BackColor = Color.LightGreen
        ElseIf (pGPCard.Flipover = 1) Then
            Button23.BackColor = Color.Red
        End If
    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim CMD(63) As Byte
        Dim len_send, len_read As Integer

        Dim ResultLog As String = "SENSOR TEST Tab: Clean Path clicked on: " & Date.Today & " " & TimeString ' init string to be recorded to the log events

        ' Same CleanP send-and-retry-once sequence as Button12_Click, but here a missing handle
        ' produces the USB message, and a transport failure produces none.
        If DCPHandle > 0 Then

            If DCProutine.SendCommand(DCPHandle, "CleanP", CMD, len_send, len_read, 5000) = True Then
                If CMD(len_read - 1) <> ACK Then
                    If DCProutine.SendCommand(DCPHandle, "CleanP", CMD, len_send, len_read, 5000) = True Then
                        If CMD(len_read - 1) <> ACK Then
                            MsgBox(DCPErrorCode(System.Convert.ToByte(Chr(CMD(len_read - 3)) & Chr(CMD(len_read - 2)))))
                        End If
                    End If
                End If
            End If
        Else

            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then
            ' Only the first selected item counts. Clearing the selection stores "", which
            ' Button10_Click then passes on as the reader name.
            reader_selected = ListView1.SelectedItems(0).Text
        Else
            reader_selected = ""
        End If
    End Sub

    Private Sub ButtonLCDFwUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLCDFwUpdate.Click
        ButtonLCDFwUpdate.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If DCPHandle > 0 Then

            Dim FileChosen As Boolean = False
            Dim MyFwFileSelection As OpenFileDialog = New OpenFileDialog
            MyFwFileSelection.InitialDirectory = Application.StartupPath
            MyFwFileSelection.Filter = "Firmware file|*.bin"
            ' If the dialog is cancelled, LCDFwFile is used as the file name. The operator must
            ' then confirm that bundled file before anything is sent.
            If MyFwFileSelection.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                FileChosen = True
            Else
                MyFwFileSelection.FileName = LCDFwFile

            End If

            If IO.File.Exists(MyFwFileSelection.FileName) = True Then
                If FileChosen = False Then
                    If MsgBox("Do you want to download the fw version " & LCDFwFile & " released with this software or Cancel the fw download?", vbOKCancel) = MsgBoxResult.Cancel Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        ButtonLCDFwUpdate.Enabled = True
                        Exit Sub
                    End If
                End If
                ' After SendLCDFw succeeds, USB is closed, and DCPHandle is cleared only if the
                ' close reports success. The progress bar then steps ten times, one second apart.
                ' After a further 5000 ms, usb_open supplies the new handle, about 15 seconds
                ' after the close.
                If SendLCDFw(MyFwFileSelection) = True Then
                    If DCProutine.usb_close(DCPHandle) = True Then DCPHandle = 0

                    MyFwFileSelection.Dispose()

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
                    Wait_ms(5000)

                    DCPHandle = DCProutine.usb_open
                    Dim CMD(63) As Byte

                Else
                    MyFwFileSelection.Dispose()

                End If
            Else

                ' The message names LCDFwFile even when the file the operator picked is the one
                ' that was not found.
                MsgBox("Fw file " & LCDFwFile & " not found in folder " & Application.StartupPath)
            End If

        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            DCPHandle = 0
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ButtonLCDFwUpdate.Enabled = True
    End Sub

    Private Sub ChkLowCoercitivity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLowCoercitivity.CheckedChanged
        If ChkLowCoercitivity.Checked = True Then
            ChkHighCoercivity.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Clearing High re-checks Low, including when Low's own handler clears High. Clearing Low does
    ''' not touch High, so both can still end up clear.
    ''' </summary>
    Private Sub ChkHighCoercivity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkHighCoercivity.CheckedChanged
        If ChkHighCoercivity.Checked = True Then
            ChkLowCoercitivity.Checked = False
        Else
            ChkLowCoercitivity.Checked = True
        End If
    End Sub

    Private Sub BtnCalibSenManFedJam_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BtnCalibSenManFedJam.Click
        BtnCalibSenManFedJam.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        BtnSenManFedJam.BackColor = Color.DarkSlateGray

        ' init string to be recorded to the log events
        Dim ResultLog As String = vbCrLf & "Sensors tab: Manual Feeder Jam Sensor Test:" & vbCrLf & "Tested on:  " & Date.Today & " " & TimeString

        ' Sends PWM and get result in LblSenManFedJam
        If CalibrateSensor(pGST_index.ManFedJam, 70, 50, 178) = True Then
            LblSenManFedJam.Text = pGS5.JamManFeeder
            LblPwmManFedJam.Text = pGST1.PWMManFedJam.ToString
            ResultLog = "Sensor Value:" + LblSenManFedJam.Text
            ResultLog = "PWM Used:" + LblPwmManFedJam.Text
        Else
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            BtnCalibSenManFedJam.Enabled = True
            Exit Sub
        End If

        ' Lower readings pass: a reading equal to MinThSensValue turns the button LightGreen, and
        ' anything above it turns it Red.
        If pGS5.JamManFeeder <= MinThSensValue Then
            BtnSenManFedJam.BackColor = Color.LightGreen
            ' init string to be recorded to the log events
            ResultLog = "Manual Feeder Jam sensor passed"

        Else
            BtnSenManFedJam.BackColor = Color.Red
            ' init string to be recorded to the log events
            ResultLog = "Manual Feeder Jam sensor failed"
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        BtnCalibSenManFedJam.Enabled = True

    End Sub


    Private Sub BtnCalibSenOutBinJam_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BtnCalibSenOutBinJam.Click
        BtnCalibSenOutBinJam.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        BtnSenOutBinJam.BackColor = Color.DarkSlateGray

        ' init string to be recorded to the log events
        Dim ResultLog As String = vbCrLf & "Sensors tab: Outbin Jam Sensor Test:" & vbCrLf & "Tested on:  " & Date.Today & " " & TimeString

        ' Sends PWM and get result in LblSenOutBinJam
        If CalibrateSensor(pGST_index.OutBinJam, 70, 50, 178) = True Then
            LblSenOutBinJam.Text = pGS5.JamOutBin
            LblPwmOutBinJam.Text = pGST1.PWMOutBinJam.ToString
            ResultLog = "Sensor Value:" + LblSenOutBinJam.Text
            ResultLog = "PWM Used:" + LblPwmOutBinJam.Text
        Else
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            BtnCalibSenOutBinJam.Enabled = True
            Exit Sub
        End If

        ' A reading at or below MinThSensValue passes, as in the other jam tests.
        If pGS5.JamOutBin <= MinThSensValue Then
            BtnSenOutBinJam.BackColor = Color.LightGreen
            ' init string to be recorded to the log events
            ResultLog = "Outbin Jam sensor passed"

        Else
            BtnSenOutBinJam.BackColor = Color.Red
            ' init string to be recorded to the log events
            ResultLog = "Outbin Jam sensor failed"
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        BtnCalibSenOutBinJam.Enabled = True
    End Sub


    Private Sub BtnCalibSenFeederJam_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BtnCalibSenFeederJam.Click
        BtnCalibSenFeederJam.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        BtnSenFeederJam.BackColor = Color.DarkSlateGray

        ' init string to be recorded to the log events
        Dim ResultLog As String = vbCrLf & "Sensors tab: Feeder Jam Sensor Test:" & vbCrLf & "Tested on:  " & Date.Today & " " & TimeString

        ' Sends PWM and get result in LblSenFeederJam
        If CalibrateSensor(pGST_index.FeederJam, 60, 50, 178) = True Then
            LblSenFeederJam.Text = pGS5.JamFeeder
            LblPwmFeederJam.Text = pGST1.PWMFeederJam.ToString
            ResultLog = "Sensor Value:" + LblSenFeederJam.Text
            ResultLog = "PWM Used:" + LblPwmFeederJam.Text
        Else
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            BtnCalibSenFeederJam.Enabled = True
            Exit Sub
        End If

        ' Same pass rule: a JamFeeder reading at or below MinThSensValue is green, and anything
        ' higher is red.
        If pGS5.JamFeeder <= MinThSensValue Then
            BtnSenFeederJam.BackColor = Color.LightGreen
            ' init string to be recorded to the log events
            ResultLog = "Feeder Jam sensor passed"

        Else
            BtnSenFeederJam.BackColor = Color.Red
            ' init string to be recorded to the log events
            ResultLog = "Feeder Jam sensor failed"
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        BtnCalibSenFeederJam.Enabled = True
    End Sub

End Class
