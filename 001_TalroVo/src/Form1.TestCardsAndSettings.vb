' Drives a print-test tab and a printer-settings tab, talking to the printer through DCProutine
' calls on the shared DCPHandle USB handle. When TabPage7's handle is created, each line of
' FileToPrint.txt is parsed into the shared Ftp array, and one row of labels plus a PRINT button
' is built per entry. The row buttons and PRINT ALL both go through PrintFileButtons_click, which
' uses a button's Tag as the Ftp index. The firmware button sends a chosen or default .bin, waits
' for the printer to restart, can cold-reset it, and shows the version read back in
' LblFwInstalled. Write Settings checks the inputs, writes defaults through DCP_DefaultSettings,
' sets the product type, and checks Ethernet and the pendrive for espresso printers without SOM.
' It then checks the optional modules and stores values in MyDcpDbStruct, while Get_pGS1_value
' reads two sensor values into pGS1.
Imports System.Text
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Parses FileToPrint.txt from the startup folder into Ftp and builds the tab's rows. The file
    ''' is read twice: once with ReadAllLines only to size Ftp, then line by line with the
    ''' StreamReader. Each line must hold "&lt;name&gt;prn Y M C K O contrast brightness" with
    ''' single spaces. For "a.prn 1 0 1 1 0 50 60", IndexOf("prn ") is 2 and index becomes 5 (the
    ''' space), so FileName is "a.prn".
    ''' </summary>
    Private Sub TabPage7_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage7.HandleCreated

        Dim FileLines As Integer
        Dim sr As StreamReader
        Dim CurrentLine As String
        Dim index As Integer


        FileLines = File.ReadAllLines(Application.StartupPath & "\FileToPrint.txt").Length
        sr = New StreamReader(Application.StartupPath & "\FileToPrint.txt")

        ' Ftp gets exactly one entry per file line. An empty file gives an empty Ftp, no rows and
        ' only the PRINT ALL button.
        ReDim Ftp(0 To FileLines - 1)

        For i As Integer = 0 To FileLines - 1

            CurrentLine = sr.ReadLine()
            index = CurrentLine.IndexOf("prn ") + 3 'Blocco di Y
            Ftp(i).FileName = CurrentLine.Substring(0, index)
            ' The flag text is compared with the number 1, so it is converted numerically: "1" or
            ' "01" sets the panel, any other number clears it, and non-numeric text throws an
            ' InvalidCastException.
            If CurrentLine.Substring(index + 1, CurrentLine.IndexOf(" ", index + 1) - index - 1) = 1 Then
                Ftp(i).Ypanel = True
            Else
                Ftp(i).Ypanel = False
            End If

            ' Each block moves index to the space that ends the previous field, then reads up to
            ' the next space, so the Y, M, C, K, O order here must match the column order in the
            ' file.
            index = CurrentLine.IndexOf(" ", index + 1)        'Blocco di M
            If CurrentLine.Substring(index + 1, CurrentLine.IndexOf(" ", index + 1) - index - 1) = 1 Then
                Ftp(i).Mpanel = True
            Else
                Ftp(i).Mpanel = False
            End If

            index = CurrentLine.IndexOf(" ", index + 1)        'Blocco di C
            If CurrentLine.Substring(index + 1, CurrentLine.IndexOf(" ", index + 1) - index - 1) = 1 Then
                Ftp(i).Cpanel = True
            Else
                Ftp(i).Cpanel = False
            End If

            index = CurrentLine.IndexOf(" ", index + 1)        'Blocco di K
            If CurrentLine.Substring(index + 1, CurrentLine.IndexOf(" ", index + 1) - index - 1) = 1 Then
                Ftp(i).Kpanel = True
            Else
                Ftp(i).Kpanel = False
            End If

            index = CurrentLine.IndexOf(" ", index + 1)        'Blocco di O
            If CurrentLine.Substring(index + 1, CurrentLine.IndexOf(" ", index + 1) - index - 1) = 1 Then
                Ftp(i).Opanel = True
            Else
                Ftp(i).Opanel = False
            End If

            index = CurrentLine.IndexOf(" ", index + 1)        'Blocco di Contrast
            ' CByte limits contrast to 0–255; a value outside that range, or non-numeric text,
            ' stops the parse with an exception.
            Ftp(i).Contrast = CByte(CurrentLine.Substring(index + 1, CurrentLine.IndexOf(" ", index + 1) - index - 1))

            index = CurrentLine.IndexOf(" ", index + 1)        'Blocco di Luminosity
            ' Brightness is the last field, so it runs to the end of the line instead of to a next
            ' space.
            Ftp(i).Brightness = CByte(CurrentLine.Substring(index + 1, CurrentLine.Length - index - 1))

        Next

        sr.Close()
        sr.Dispose()

        ' The arrays are local; the controls stay alive because they are added to
        ' TabPage7.Controls, and the row buttons are found later only through that collection and
        ' their Tag.
        Dim LblPrintFile(0 To FileLines - 1) As Label
        Dim LblContrast(0 To FileLines - 1) As Label
        Dim LblBrightness(0 To FileLines - 1) As Label
        Dim BtnPrintFiles(0 To FileLines - 1) As Button

        For i As Integer = 0 To FileLines - 1

            LblPrintFile(i) = New Label
            LblPrintFile(i).Text = Ftp(i).FileName
            LblPrintFile(i).AutoSize = True
            ' Rows are stacked 40 pixels apart under Label31, Label32 and Label33, which act as
            ' column anchors, so row 0 sits at the anchor's Top + 40 and row 2 at Top + 120.
            LblPrintFile(i).Top = Label31.Top + (i + 1) * 40
            LblPrintFile(i).Left = Label31.Left
            LblPrintFile(i).Visible = True
            Me.TabPage7.Controls.Add(LblPrintFile(i))

            LblContrast(i) = New Label
            ' Contrast and Brightness are Byte values assigned to Text, so they show as decimal
            ' strings.
            LblContrast(i).Text = Ftp(i).Contrast
            LblContrast(i).AutoSize = True
            LblContrast(i).Top = Label32.Top + (i + 1) * 40
            LblContrast(i).Left = Label32.Left + 40
            LblContrast(i).Visible = True
            Me.TabPage7.Controls.Add(LblContrast(i))

            LblBrightness(i) = New Label
            LblBrightness(i).Text = Ftp(i).Brightness
            LblBrightness(i).AutoSize = True
            LblBrightness(i).Top = Label33.Top + (i + 1) * 40
            LblBrightness(i).Left = Label33.Left + 40
            LblBrightness(i).Visible = True
            Me.TabPage7.Controls.Add(LblBrightness(i))

            BtnPrintFiles(i) = New Button
            BtnPrintFiles(i).Text = "PRINT"
            BtnPrintFiles(i).Top = LblBrightness(i).Top
            BtnPrintFiles(i).Left = Label33.Left + 114
            BtnPrintFiles(i).Visible = True
            ' The Tag holds the row index into Ftp. PrintFileButtons_click reads it both to pick
            ' the entry and to find the row's button when PRINT ALL is the sender.
            BtnPrintFiles(i).Tag = i
            Me.TabPage7.Controls.Add(BtnPrintFiles(i))

            ' PrintFileButtons_click is a Function attached as a Click handler through relaxed
            ' delegate conversion. Its return value is discarded here and used only by
            ' PrintAllButton_click.
            AddHandler BtnPrintFiles(i).Click, AddressOf PrintFileButtons_click

        Next


        Dim BtnPrintAll As New Button
        BtnPrintAll.Text = "PRINT ALL"
        ' PRINT ALL sits about halfway down the rows: with 4 files it is 4 / 2 * 40 + 10 = 90
        ' pixels below Label33, and with 3 files 70. It is one button offset (114) to the right of
        ' the row buttons.
        BtnPrintAll.Top = Label33.Top + CInt(FileLines / 2 * 40 + 10)
        BtnPrintAll.Left = Label33.Left + 114 * 2
        BtnPrintAll.Visible = True
        BtnPrintAll.AutoSize = True
        BtnPrintAll.Height = BtnPrintAll.Height * 2
        Me.TabPage7.Controls.Add(BtnPrintAll)
        AddHandler BtnPrintAll.Click, AddressOf PrintAllButton_click

    End Sub

    ''' <summary>
    ''' Prints one Ftp entry and shows the result on that row's button. When PRINT ALL is the
    ''' sender, its Tag holds the row to print and its text is not "PRINT". Its Tag is then set to
    ''' -1 so it cannot match itself, and the loop switches SenderBtn to the last Button in TabPage7
    ''' whose Tag equals the row.
    ''' </summary>
    Private Function PrintFileButtons_click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer

        Dim ReturnValue As Integer

        Dim SenderBtn As Button
        SenderBtn = CType(sender, Button)
        Dim RowIndex As Integer = CInt(SenderBtn.Tag)
        If Not (SenderBtn.Text = "PRINT") Then
            SenderBtn.Tag = -1
            For Each ctrl As Control In TabPage7.Controls

                If TypeOf ctrl Is Button And ctrl.Tag = RowIndex Then

                    SenderBtn = CType(ctrl, Button)

                End If
            Next

        End If

        ' The button is disabled, reset and refreshed before the call, so this state is painted
        ' before PrintFile blocks the UI thread.
        SenderBtn.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        SenderBtn.BackColor = Control.DefaultBackColor
        SenderBtn.UseVisualStyleBackColor = True
        Me.Refresh()

        ' The row index is read from SenderBtn.Tag, which after the search above is the row
        ' button's Tag. Cards are taken from the feeder and delivered to the rear bin.
        ReturnValue = DCProutine.PrintFile(DCPHandle, Ftp(CInt(SenderBtn.Tag)), DCProutine.DcpInputSource.Feeder, DCProutine.DcpOutputSource.RearBin)


        ' -1, -2 and 11 turn the button red with a message, and 0 turns it green. Any other code
        ' shows DCPErrorCode's text and leaves the button at the default colour set above.
        Select Case ReturnValue

            Case -1
                SenderBtn.BackColor = Color.Red
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")

            Case -2
                SenderBtn.BackColor = Color.Red
                MsgBox("File download failed, power OFF/ON the printer and retry")

            Case 0
                SenderBtn.BackColor = Color.LightGreen

            Case 11
                SenderBtn.BackColor = Color.Red
                MsgBox("Feeder is empty, put some cards into feeder and continue")

            Case Else
                MsgBox(DCPErrorCode(ReturnValue))

        End Select

        SenderBtn.Enabled = True
        Cursor.Current = Cursors.Default

        ' The raw code is returned: 0 means printed, and PrintAllButton_click stops on any other
        ' value.
        Return ReturnValue

    End Function

    ''' <summary>
    ''' Prints every Ftp entry in order by reusing PrintFileButtons_click with this button as
    ''' sender. Its Tag is set to i on each pass because the called function sets it to -1. The
    ''' Integer result converts to Boolean, so any non-zero code, such as -1 or 11, ends the run at
    ''' that row and the rows after it are not printed.
    ''' </summary>
    Private Sub PrintAllButton_click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim SenderBtn As Button
        SenderBtn = CType(sender, Button)

        For i As Integer = 0 To Ftp.Count - 1
            SenderBtn.Tag = i
            If PrintFileButtons_click(SenderBtn, e) Then
                Exit Sub
            End If
            ' The refresh between rows lets each row button's colour show while the loop still
            ' holds the UI thread.
            Me.Refresh()
        Next

    End Sub

    Private Sub ChkFwAutoUpdate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkFwAutoUpdate.CheckedChanged

        ' Manual firmware update is available only while automatic update is unchecked.
        If ChkFwAutoUpdate.Checked Then
            BtnFwUpdate.Enabled = False
        Else
            BtnFwUpdate.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Sends a firmware file over USB, then waits for the printer to come back and reads its
    ''' version. Both buttons stay disabled during this and are re-enabled on every exit path.
    ''' Everything runs on the UI thread, with fixed waits of at least 15 s after a successful send,
    ''' or 19 s with cold reset.
    ''' </summary>
    Private Sub BtnFwUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnFwUpdate.Click

        BtnFwUpdate.Enabled = False
        BtnWriteSettings.Enabled = False

        Cursor.Current = Cursors.WaitCursor

        If DCPHandle > 0 Then

            Dim UserChoice As Boolean = False
            Dim OpFd As New OpenFileDialog()
            Dim ReadBfl As Integer
            Dim bufresp() As Byte
            Dim SentLen As Integer

            OpFd.InitialDirectory = Application.StartupPath
            OpFd.Filter = "Firmware file|*.bin"
            If OpFd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' SafeFileName holds only the name without its folder. The existence check below
                ' looks in the startup folder, so a file picked elsewhere is used only if a file
                ' with the same name is there. If the dialog is cancelled, FwFile keeps its
                ' earlier value and the user is asked to confirm sending that file.
                FwFile = OpFd.SafeFileName
                UserChoice = True
            End If


            If File.Exists(Application.StartupPath & "\" & FwFile) Then
                ' SendFw receives the dialog with this bare name as its FileName.
                OpFd.FileName = FwFile

                If Not UserChoice Then
                    If MsgBox("Do you want to download the fw version " & FwFile & " released with this software or Cancel the fw download?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        Cursor.Current = Cursors.Default
                        BtnFwUpdate.Enabled = True
                        BtnWriteSettings.Enabled = True
                        Exit Sub
                    End If

                End If

                ' After a successful send the USB handle is closed; DCPHandle is zeroed only when
                ' usb_close reports success.
                If SendFw(OpFd) = True Then
                    If DCProutine.usb_close(DCPHandle) Then
                        DCPHandle = 0
                    End If

                    OpFd.Dispose()


                    FrmFwDownload.Show()
                    FrmFwDownload.PrgBarFwDownload.Value = 0

                    ' The ten one-second steps and the 5 s wait below are fixed delays, not
                    ' progress reported by the printer.
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.PrgBarFwDownload.PerformStep() : Wait_ms(1000)
                    FrmFwDownload.Hide()


                    Wait_ms(5000)
                    DCPHandle = DCProutine.usb_open()
                    ' This 64-byte reply buffer is shared by the RCold and Vers commands below.
                    ReDim bufresp(0 To 63)


                    If ChkFwResetCold.Checked Then

                        DCProutine.SendCommand(DCPHandle, "RCold", bufresp, SentLen, ReadBfl, 2000)

                        ' A SentLen of 0 means the cold-reset command did not go out. The handle
                        ' is then closed and zeroed, and the user is asked to power-cycle the
                        ' printer.
                        If SentLen = 0 Then
                            MsgBox("Download FW failed. Try to manually update fw after Power OFF/ON the printer")
                            If DCPHandle > 0 Then
                                DCProutine.usb_close(DCPHandle)
                            End If
                            DCPHandle = 0
                            Cursor.Current = Cursors.Default
                            BtnFwUpdate.Enabled = True
                            BtnWriteSettings.Enabled = True
                            Exit Sub
                        End If

                        ' The printer restarts after RCold, so the link is closed and reopened
                        ' after 4 s instead of being reused.
                        Wait_ms(4000)
                        DCProutine.usb_close(DCPHandle)
                        DCPHandle = DCProutine.usb_open()

                    End If

                    Dim commandtextstring As String
                    Dim strindex As Integer

                    If DCProutine.SendCommand(DCPHandle, "Vers", bufresp, SentLen, ReadBfl, 2000) Then
                        If bufresp(ReadBfl - 1) = ACK Then
                            commandtextstring = System.Text.Encoding.ASCII.GetString(bufresp, 0, ReadBfl - 1)
                            strindex = InStr(commandtextstring, " ")

                            commandtextstring = System.Text.Encoding.ASCII.GetString(bufresp, 0, ReadBfl - 1)
                            strindex = InStr(commandtextstring, " ")
                            ' The reply ends with ACK; the text before it is decoded, and
                            ' everything after the first space is shown. InStr is 1-based, so
                            ' strindex is the 0-based index just past the space: for "V
                            ' 1.2.3"+ACK, ReadBfl is 8, strindex is 2 and GetString(bufresp, 2, 5)
                            ' gives "1.2.3". BtnWriteSettings_Click later stores the last 7
                            ' characters of this label as FWversion.
                            LblFwInstalled.Text = "FW loaded " & System.Text.Encoding.ASCII.GetString(bufresp, strindex, ReadBfl - 1 - strindex)
                        End If
                    End If


                Else
                    OpFd.Dispose()

                End If

            Else

                ' FwFile is only a file name, so the message names the startup folder where it was
                ' looked for.
                MsgBox("Fw file " & FwFile & " not found in folder " & Application.StartupPath)

            End If


        Else
            ' With no open handle, nothing is sent to the printer.
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            DCPHandle = 0
        End If


        Cursor.Current = Cursors.Default
        BtnFwUpdate.Enabled = True
        BtnWriteSettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Writes the serial numbers and fixed default registry values, and reports overall success
    ''' through WriteOk. Every command is sent even after an earlier one fails, because And does not
    ''' short-circuit. AndAlso inside each term keeps bufresp(ReadBfl - 1) from being read when
    ''' SendCommand itself fails.
    ''' </summary>
    Private Sub DCP_DefaultSettings(ByRef WriteOk As Boolean)

        Dim SentLen As Integer
        Dim ReadBfl As Integer
        Dim bufresp() As Byte
        Dim CommandTextString As String

        ' A USB handle is opened only when none is open (handle below 1).
        If DCPHandle < 1 Then
            DCPHandle = DCProutine.usb_open()
        End If

        Dim SnByteArray(0 To 6) As Byte
        Dim IdxCounter As Byte
        ReDim bufresp(0 To 63)

        ' The serial text is encoded into a zeroed 7-byte array and decoded back from all 7 bytes,
        ' so a shorter serial leaves trailing NUL characters.
        System.Text.Encoding.Default.GetBytes(TxtSn.Text, 0, TxtSn.TextLength, SnByteArray, 0)
        CommandTextString = System.Text.Encoding.ASCII.GetString(SnByteArray, 0, SnByteArray.Count())

        ' Zeros are prefixed for the missing length, then the Substring below keeps the first
        ' MaxLength characters, which drops the NUL tail. With MaxLength 7 and "1234", "1234" plus
        ' 3 NULs becomes "0001234" plus 3 NULs, then "0001234".
        If TxtSn.TextLength < TxtSn.MaxLength Then
            For IdxCounter = 1 To TxtSn.MaxLength - TxtSn.TextLength
                CommandTextString = "0" & CommandTextString
            Next
        End If


        WriteOk = True

        CommandTextString = CommandTextString.Substring(0, TxtSn.MaxLength)
        MyDcpDbStruct.SerialNumber = CommandTextString
        CommandTextString = "pSSNISO " & CommandTextString
        WriteOk = WriteOk And (DCProutine.SendCommand(DCPHandle, CommandTextString, bufresp, SentLen, ReadBfl, 2000) AndAlso bufresp(ReadBfl - 1) = ACK)

        MyDcpDbStruct.PrintHeadSn = TxtHeadSn.Text
        CommandTextString = "pSHKN " & TxtHeadSn.Text
        WriteOk = WriteOk And (DCProutine.SendCommand(DCPHandle, CommandTextString, bufresp, SentLen, ReadBfl, 2000) AndAlso bufresp(ReadBfl - 1) = ACK)

        CommandTextString = "pSOC 17 10 39 " & PeelOffset.ToString()
        WriteOk = WriteOk And (DCProutine.SendCommand(DCPHandle, CommandTextString, bufresp, SentLen, ReadBfl, 2000) AndAlso bufresp(ReadBfl - 1) = ACK)

        ' Unlike the other commands, pSFOO counts as written whenever SendCommand succeeds,
        ' whatever the final reply byte is.
        CommandTextString = "pSFOO 0"
        WriteOk = WriteOk And DCProutine.SendCommand(DCPHandle, CommandTextString, bufresp, SentLen, ReadBfl, 2000)

        ' USB direct print is turned on here; on the espresso path BtnWriteSettings_Click turns it
        ' off again with pSPUSB 0 after the pendrive check.
        CommandTextString = "pSPUSB 1"
        WriteOk = WriteOk And (DCProutine.SendCommand(DCPHandle, CommandTextString, bufresp, SentLen, ReadBfl, 2000) AndAlso bufresp(ReadBfl - 1) = ACK)

        If Not WriteOk Then
            MsgBox("An error occurs during parameter writing." & vbLf & vbCr & "Please retry pressing another time Write Settings button")
        End If

    End Sub

    ''' <summary>
    ''' Writes the printer configuration after checking the inputs and the hardware. Each failure
    ''' path re-enables the button and restores the cursor before Exit Sub. The module checks near
    ''' the end only warn, so BtnNext1 is enabled whenever the method reaches its end.
    ''' </summary>
    Private Sub BtnWriteSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnWriteSettings.Click

        BtnWriteSettings.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim bufresp() As Byte
        Dim SentLen As Integer
        Dim ReadBfl As Integer
        Dim TcpClientLocal As New System.Net.Sockets.TcpClient()
        Dim PendingConnAsyn As IAsyncResult
        ' Two ESC-prefixed, CR-terminated commands, Vers and GTcp, go out in one write.
        Dim TcpClientWriteBuffer() As Byte = System.Text.Encoding.ASCII.GetBytes(Chr(ESC) & "Vers" & Chr(CR) & Chr(ESC) & "GTcp" & Chr(CR))
        Dim TcpClientReadBuffer(0 To 63) As Byte
        Dim RxString As String
        Dim ReadBufferLenth As Integer
        ' LingerOption(False, 0) turns lingering off, so Close does not wait for unsent data.
        Dim RetainCon As New Net.Sockets.LingerOption(False, 0)
        Dim PrinterTypeSelected As Boolean = False
        Dim PendrivePresent As Boolean
        Dim Fwstring As String
        ReDim bufresp(0 To 63)
        TcpClientLocal.LingerState = RetainCon

        '**************************************************************************************************************
        If TxtSn.TextLength = 0 Or TxtHeadSn.TextLength = 0 Then
            MsgBox("Please insert both serial number(Printer/Printhead) and retry")
            BtnWriteSettings.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If


        ' Any checked RadioButton in GrpBoxPrnType passes this check. The branch below reads
        ' RBtnMoca and RBtnEspresso directly and sends the generic type for any other choice.
        For Each ctrl As Control In GrpBoxPrnType.Controls

            If TypeOf ctrl Is RadioButton Then
                PrinterTypeSelected = PrinterTypeSelected Or CType(ctrl, RadioButton).Checked
            End If

        Next

        If Not PrinterTypeSelected Then
            MsgBox("Please select a printer type and retry")
            BtnWriteSettings.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        '****************** CHECK IF PRINTER TYPE SELECTED IS CORRECT AND PRINTER IS RESPONDING *******************

        If DCPHandle > 1 Then
            ' An open handle is closed and reopened so the settings go through a new USB session.
            DCProutine.usb_close(DCPHandle)
            DCPHandle = DCProutine.usb_open()
        End If

        'DefaultSettings (all sensor, USB ON), SN number and printhead SN will be written in the printer's registry
        DCP_DefaultSettings(WriteOk:=PendrivePresent)
        ' PendrivePresent carries DCP_DefaultSettings' write result here. It takes its pendrive
        ' meaning only on the espresso path below, and later holds the pGFMO send result.
        If Not PendrivePresent Then
            BtnWriteSettings.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        '******************************************************************************************************
        'Here I set the right parameter according to the printer type


        If RBtnMoca.Checked Then
            'Selezione tipo di prodotto -> MOCA
            If Not DCProutine.SendCommand(DCPHandle, "pSPType 0", bufresp, SentLen, ReadBfl, 2000) Then
                ' For pSPType only SendCommand's result decides failure; the reply byte is not
                ' checked.
                MsgBox("An error occurs during parameter writing." & vbLf & vbCr & "Please retry pressing another time Write Settings button")
                BtnWriteSettings.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
        ElseIf RBtnEspresso.Checked Then
            'Selezione tipo di prodotto -> espresso
            If Not DCProutine.SendCommand(DCPHandle, "pSPType 1", bufresp, SentLen, ReadBfl, 2000) Then
                MsgBox("An error occurs during parameter writing." & vbLf & vbCr & "Please retry pressing another time Write Settings button")
                BtnWriteSettings.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If


            ' The Ethernet and pendrive checks run only for espresso printers without SOM.
            If Not MyDcpDbConf.SOM Then

                Get_Eth_config()
                ' Get_Eth_config must report DHCP on and a non-zero address; otherwise the LAN
                ' cable is reported as missing.
                If pEth.DhcpOn And pEth.IpAdr.ToString <> "0.0.0.0" Then

                    CmbEspressoTCPIP.Text = "DHCP-" & pEth.IpAdr.ToString()
                    MyDcpDbStruct.TcpipMAC = pEth.MacAdr

                    TcpClientLocal.LingerState = RetainCon
                    Try
                        ' The connection is attempted asynchronously and given one second. If it
                        ' has not completed by then, the client is closed and the step fails;
                        ' otherwise EndConnect rethrows any connect error into the Catch.
                        PendingConnAsyn = TcpClientLocal.BeginConnect(pEth.IpAdr, EthPortNb, Nothing, Nothing)

                        Wait_ms(1000)
                        If Not PendingConnAsyn.IsCompleted Then
                            TcpClientLocal.Close()
                            MsgBox("Ethernet communication failed. Restart the printer and retry")
                            BtnWriteSettings.Enabled = True
                            Cursor.Current = Cursors.Default

                            Exit Sub
                        End If

                        TcpClientLocal.EndConnect(PendingConnAsyn)

                        Dim conStr As Net.Sockets.NetworkStream = TcpClientLocal.GetStream()
                        ' A printer that takes the connection but does not answer ends the Read
                        ' after 2 s with an IOException, shown by the Catch below.
                        TcpClientLocal.ReceiveTimeout = 2000

                        conStr.Write(TcpClientWriteBuffer, 0, TcpClientWriteBuffer.Length)
                        conStr.Flush()
                        ' One Read takes whatever has arrived, up to 64 bytes. RxString decodes
                        ' the whole buffer, including unused zero bytes, while the Substring below
                        ' is bounded by ReadBufferLenth.
                        ReadBufferLenth = conStr.Read(TcpClientReadBuffer, 0, TcpClientReadBuffer.Length)
                        RxString = System.Text.Encoding.ASCII.GetString(TcpClientReadBuffer)
                        ' This takes the text after the first space and leaves out the last
                        ' received byte. For "V 12"+ACK, 5 bytes with the space at 1, it gives
                        ' Substring(2, 2) = "12". A closed connection or a reply without a space
                        ' gives a negative length, and the Catch below shows the failure.
                        Fwstring = RxString.Substring(RxString.IndexOf(" ") + 1, ReadBufferLenth - 2 - RxString.IndexOf(" "))
                        conStr.Close()
                        TcpClientLocal.Close()

                        If Fwstring.Length > 1 And LblRequestedFW.Text.IndexOf(Fwstring) = -1 Then
                            'OK, I've detected an IP PRINTER

                        Else
                            'KO

                            MsgBox("Ethernet communication failed. Restart the printer and retry")
                            BtnWriteSettings.Enabled = True
                            Cursor.Current = Cursors.Default

                            Exit Sub

                        End If


                    Catch ex As Exception
                        TcpClientLocal.Close()
                        MessageBox.Show(ex.Message)
                        BtnWriteSettings.Enabled = True
                        Cursor.Current = Cursors.Default

                        Exit Sub

                    End Try


                Else
                    MsgBox("Check LAN connection failed." & vbLf & vbCr & "Connect the ethernet cable, restart the printer and retry")
                    BtnWriteSettings.Enabled = True
                    Cursor.Current = Cursors.Default

                    Exit Sub
                End If

                ' The flag is reused for the pendrive. After a 4 s wait, a drive counts only if it
                ' is ready, labelled "USB DISK" and has HostUsbCheck.txt at its root;
                ' DriveInfo.Name already ends with a backslash, as in "E:\".
                PendrivePresent = False
                Wait_ms(4000)
                For Each MyDrive As IO.DriveInfo In My.Computer.FileSystem.Drives
                    If MyDrive.IsReady Then
                        If MyDrive.VolumeLabel = "USB DISK" And System.IO.File.Exists(MyDrive.Name & "HostUsbCheck.txt") Then
                            PendrivePresent = True
                        End If

                    End If
                Next

                ' Direct print is turned off whether or not the pendrive was found, and before the
                ' result is reported; its reply is not checked.
                DCProutine.SendCommand(DCPHandle, "pSPUSB 0", bufresp, SentLen, ReadBfl, 2000) 'DirectPrint OFF

                If Not PendrivePresent Then
                    MsgBox("The USB host port doesn't work or pendrive is unplugged." & vbLf & vbCr & "Please insert the pendrive and press Write Settings button.")
                    BtnWriteSettings.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If

            End If

        Else
            'SELEZIONE GENERICO
            DCProutine.SendCommand(DCPHandle, "pSPType 2", bufresp, SentLen, ReadBfl, 2000)

        End If


        '******************************************************************************************************
        'HERE I DETECT SINGLE FEEDER MODULE INSTALLED

        If ChkEspressoMF.Checked Then 'Enable/Disable Single Feeder Module detection
            ' PendrivePresent now holds whether the pGFMO command was sent.
            PendrivePresent = DCProutine.SendCommand(DCPHandle, "pGFMO", bufresp, SentLen, ReadBfl, 2000)

            If PendrivePresent Then
                ' The module counts as missing when the reply ends with ACK and the byte two
                ' positions before ACK is the character "0". Asc(0) converts 0 to the string "0",
                ' whose code is 48.
                If bufresp(ReadBfl - 1) = ACK And bufresp(ReadBfl - 3) = Asc(0) Then
                    ChkEspressoMF.BackColor = Color.Red
                    MsgBox("Single Feeder module not responding. Check if module is installed and correctply plugged in.")

                Else
                    ChkEspressoMF.BackColor = Control.DefaultBackColor
                    ChkEspressoMF.UseVisualStyleBackColor = True

                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")

            End If
        End If

        '******************************************************************************************************
        'HERE I DETECT HW AVAILABILITY (MAGNETIC, SMART CARD Etc.)
        Get_Vers1_value()
        Get_Wifi_presence()


        ' These checks only warn, and none of them stops the method, so the values below are still
        ' stored.
        If ChkEspressoMF.Checked And Vers1.ManualFeeder = 0 Then
            MsgBox("Single Feeder module not correctly detected")
        End If


        If ChkEspressoChip.Checked And Vers1.Smart = 0 Then
            MsgBox("Smart card module not correctly detected")
        End If


        If ChkEspressoMagnetic.Checked And Vers1.Magnetic = 0 Then
            MsgBox("Magnetic module not correctly detected")

        End If

        If ChkEspressoWiFi.Checked And Not pwifi.WiFiPresent Then
            MsgBox("WiFi printing module not correctly detected")
        End If

        If MyDcpDbConf.SOM And Not pwifi.SomPresent Then
            MsgBox("SOM module not correctly detected")
        End If

        ' FWversion is the last 7 characters of LblFwInstalled, so the label must hold at least 7
        ' characters here or Substring throws.
        MyDcpDbStruct.FWversion = LblFwInstalled.Text.Substring(LblFwInstalled.Text.Length - 7)

        If ChkEspressoMF.Checked Then
            MyDcpDbStruct.ManualFeederPresent = True
        Else
            MyDcpDbStruct.ManualFeederPresent = False
        End If

        BtnNext1.Enabled = True

        BtnWriteSettings.Enabled = True
        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Reads the "pGS 1" reply into pGS1 through the string-buffer form of SendCommand, starting
    ''' from a buffer of 128 spaces. After an ACK-terminated reply, each value is the 3 characters
    ''' after a colon: the first colon gives yellow and the next gives blue. For "Y:123 B:045"+ACK,
    ''' ScanIdx 2 gives 123, the next colon is at 7, and ScanIdx 8 gives 45.
    ''' </summary>
    Private Sub Get_pGS1_value()

        Dim bufresp As String
        Dim ReadBfl As Integer
        Dim SentLen As Integer
        Dim ScanIdx As Byte


        If DCPHandle < 1 Then
            DCPHandle = DCProutine.usb_open()
        End If


        bufresp = New String(" ", 128)

        If DCProutine.SendCommand(DCPHandle, "pGS 1", bufresp, SentLen, ReadBfl) Then
            If Asc(bufresp.Substring(ReadBfl - 1, 1)) = ACK Then 'if error code is OK (ACK)

                ScanIdx = 0
                ScanIdx = bufresp.IndexOf(":", 0) + 1
                ' Convert.ToByte limits each value to 0–255 and throws on non-numeric text.
                ' ScanIdx is a Byte, so a colon found past index 254 overflows it.
                pGS1.YellowSens = Convert.ToByte(bufresp.Substring(ScanIdx, 3))
                ScanIdx = bufresp.IndexOf(":", ScanIdx) + 1
                pGS1.BlueSens = Convert.ToByte(bufresp.Substring(ScanIdx, 3))


            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If

    End Sub

End Class
