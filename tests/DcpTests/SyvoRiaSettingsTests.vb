' 002_SyvoRia: printer identity and serial number, firmware and LCD firmware updates, Write Settings,
' the Ethernet and USB host checks, Open USB and New Test.
Public Class SyvoRiaSettingsTests

    ' --- printer identity and serial number ---

    <Fact>
    Public Sub TabOneShowsThePrinter()
        ' PType=6 shows as MC210. WiFi=1 adds the WiFi line to the options text, and the SOM line
        ' must stay out of it.
        UseProgram("002_SyvoRia")
        Scene("PType=6", "WiFi=1")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' 0000000 is the serial the printer reports before one is assigned, and tab
                      ' one shows it as it is.
                      Assert.Equal("0000000", f.TxtSn.Text)
                      Assert.Equal("MC210", f.printer_type.SelectedItem)
                      Assert.Equal("Fw loaded 1.00.05", f.LblFwInstalled.Text)
                      Assert.Contains("The printer with serial number 0000000 has the following options:", f.TxtOption.Text)
                      Assert.Contains("- Magnetic encoding module", f.TxtOption.Text)
                      Assert.Contains("- WiFi only print module", f.TxtOption.Text)
                      Assert.DoesNotContain("SOM", f.TxtOption.Text)
                      Assert.True(f.BtnWriteSettings.Enabled)
                  End Sub, "No")
    End Sub

    ''' <summary>
    ''' The serial written decides the ribbon setup stored with it and whether the speed group can
    ''' be used. 0002651 gets the S:130 setup with the group disabled. 0002650 gets the S:150 setup
    ''' with the group enabled.
    ''' </summary>
    <Theory>
    <InlineData("0002651", "S:130- I:1045-1052- P:80-66, K:92", False)>
    <InlineData("0002650", "S:150- I:1048-1060- P:95-80, K:109", True)>
    Public Sub AssignedSerialIsWrittenWithItsRibbonSetup(serial As String, ribbonSetup As String, speedChoice As Boolean)
        UseProgram("002_SyvoRia")
        Typing(serial)
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Assert.Equal(serial, f.TxtSn.Text)
                      Assert.Contains("serial number " & serial & " has", f.TxtOption.Text)
                      Assert.Equal(speedChoice, f.GrpSpeed.Enabled)
                      ' Both values are read back from the printer, so the assertion checks what
                      ' was written, not only what the form shows.
                      Assert.Equal(serial, Ask("pGSN"))
                      Assert.Equal(ribbonSetup, Ask("pGSF"))
                  End Sub, "Yes")
    End Sub

    ''' <summary>
    ''' The two refusals have different texts: one for a non-digit character, one for a length other
    ''' than seven.
    ''' </summary>
    <Theory>
    <InlineData("12A4567", "Invalid serial number. Please insert seven digit of only number")>
    <InlineData("123456", "Please insert a valid serial number XXXXXXX, where X could be 0 to 9")>
    Public Sub BadSerialIsRefused(serial As String, message As String)
        UseProgram("002_SyvoRia")
        Typing(serial)
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Assert.True(Said(message))
                      ' The printer still reports 0000000, so a refused serial is never written.
                      Assert.Equal("0000000", Ask("pGSN"))
                  End Sub, "Yes")
    End Sub

    ' Clicks move the focus inside the tab: the serial prompt comes once, on entering it, and a typed serial stays.
    <Fact>
    Public Sub NextRefusesWithoutSerialAndWritesATypedOne()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' The first Next without a serial is refused, and the selection stays on
                      ' index 0.
                      Press(f.BtnNext1)
                      Assert.True(Said("Please enter a valid printer serial number before continue"))
                      Assert.Equal(0, f.TabControlDCP.SelectedIndex)
                      f.TxtSn.Select()
                      ' A short serial is padded with leading zeros to seven digits when written,
                      ' so 2651 reads back as 0002651.
                      f.TxtSn.Text = "2651"
                      Press(f.BtnNext1)
                      Assert.Equal(1, f.TabControlDCP.SelectedIndex)
                      Assert.Equal("0002651", Ask("pGSN"))
                      Assert.Equal("S:130- I:1045-1052- P:80-66, K:92", Ask("pGSF"))
                      ' The "No serial number assigned" prompt must appear exactly once over both
                      ' Next clicks and the focus moves between them.
                      Assert.Equal(1, Messages.Where(Function(m) m.StartsWith("No serial number assigned")).Count())
                  End Sub, "No")
    End Sub

    ' Keys typed take digits only; pasted text can hold letters, and is not written.
    <Fact>
    Public Sub PastedSerialWithLettersIsRefused()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' Setting Text directly skips the key filter, just as pasting does, so the
                      ' letters reach the validation.
                      f.TxtSn.Text = "12A4567"
                      Answer()
                      Press(f.BtnNext1)
                      Assert.True(Said("Please insert a valid serial number XXXXXXX, where X could be 0 to 9"))
                      Assert.True(f.BtnNext1.Enabled)
                      Answer()
                      ' Leaving the tab runs the same check as Next and shows the same message,
                      ' and again nothing is written.
                      f.TabControlDCP.SelectedTab = f.TabPage6
                      Assert.True(Said("Please insert a valid serial number XXXXXXX, where X could be 0 to 9"))
                      Assert.Equal("0000000", Ask("pGSN"))
                  End Sub, "No")
    End Sub

    <Fact>
    Public Sub LeavingTabOneWithoutSerialIsSaid()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Answer()
                      ' Switching tabs without a serial shows the same message as the refused
                      ' Next.
                      f.TabControlDCP.SelectedTab = f.TabPage6
                      Assert.True(Said("Please enter a valid printer serial number before continue"))
                  End Sub, "No")
    End Sub

    ' --- firmware ---

    <Fact>
    Public Sub FirmwareUpdateLoadsTheConfiguredFile()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Answer("OK")
                      f.BtnFwUpdate.PerformClick()
                      Assert.True(Said("Do you want to download the fw version Fw_1.00.06.bin released with this software"))
                      ' The label's capitalisation changes from "Fw loaded" to "FW loaded" once an
                      ' update completes, and the assertions pin that exact text.
                      Assert.Equal("FW loaded 1.00.06", f.LblFwInstalled.Text)
                      Assert.Equal(100, SyvoRia.My.Forms.FrmFwDownload.PrgBarFwDownload.Value)
                      ' The confirmation is the only message, and the progress bar ends at 100.
                      Assert.Equal(1, Messages.Count)
                  End Sub, "No")
    End Sub

    ' The printer is switched off while the update is confirmed: the send goes nowhere, the cold reset finds no printer.
    <Fact>
    Public Sub PrinterGoneAfterTheFirmwareSendIsSaidAndTheButtonsComeBack()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Answer("OK")
                      ' The power-off is staged at the confirmation prompt, so the printer
                      ' vanishes between the operator's OK and the firmware send.
                      Upon("Do you want to download the fw version", "Power=0")
                      f.BtnFwUpdate.PerformClick()
                      Assert.True(Said("Download FW failed. Try to manually update fw after Power OFF/ON the printer"))
                      ' After the failure both buttons are enabled again, so the operator can
                      ' retry after power-cycling.
                      Assert.True(f.BtnFwUpdate.Enabled And f.BtnWriteSettings.Enabled)
                  End Sub, "No")
    End Sub

    ' The USB link drops before the update: the firmware does not go out, and nothing is read back as loaded.
    <Fact>
    Public Sub FirmwareThatDoesNotGoOutIsNotTakenAsLoaded()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' The form's own USB handle is closed behind its back, so the update cannot
                      ' send anything.
                      TalroVo.DCProutine.usb_close(CInt(Field(f, "DCPHandle")))
                      Answer("OK")
                      f.BtnFwUpdate.PerformClick()
                      ' The label keeps 1.00.05, which shows the form did not read a failed send
                      ' as a new version.
                      Assert.Equal("Fw loaded 1.00.05", f.LblFwInstalled.Text)
                      Assert.True(f.BtnFwUpdate.Enabled)
                  End Sub, "No")
    End Sub

    <Fact>
    Public Sub AutoUpdateRunsOnEnteringTabOneWhenVersionsDiffer()
        UseProgram("002_SyvoRia")
        ' With auto update on and cold reset off, opening tab one with printer 1.00.05 against
        ' file 1.00.06 starts the update with no click.
        Setting("FWAutoUpdate", "True")
        Setting("FWResetCold", "False")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Assert.Equal("FW loaded 1.00.06", f.LblFwInstalled.Text)
                      Assert.True(f.BtnWriteSettings.Enabled)
                  End Sub, "No")
    End Sub

    <Fact>
    Public Sub BadOrMissingFirmwareFileIsSaid()
        UseProgram("002_SyvoRia")
        Dim fw As String = IO.Path.Combine(Application.StartupPath, "Fw_1.00.06.bin")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' A text file under the expected firmware name must be rejected as invalid.
                      ' Deleting it then gives the not-found message, which names the folder
                      ' searched.
                      IO.File.WriteAllText(fw, "this is no firmware file")
                      Answer("OK")
                      f.BtnFwUpdate.PerformClick()
                      Assert.True(Said("The file Fw_1.00.06.bin is not a valid fw file"))
                      IO.File.Delete(fw)
                      Answer()
                      f.BtnFwUpdate.PerformClick()
                      Assert.True(Said("Fw file Fw_1.00.06.bin not found in folder " & Application.StartupPath))
                      ' Neither failure changes the installed version label.
                      Assert.Equal("Fw loaded 1.00.05", f.LblFwInstalled.Text)
                  End Sub, "No")
    End Sub

    <Fact>
    Public Sub LcdFirmwareUpdateSendsTheConfiguredFileAndReopens()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Dim before As Integer = CInt(Field(f, "DCPHandle"))
                      Answer("OK")
                      f.ButtonLCDFwUpdate.PerformClick()
                      Assert.Equal({"Do you want to download the fw version LcdFw_1.00.02.bin released with this software or Cancel the fw download?"}, Messages.ToArray())
                      ' A larger DCPHandle after the update shows the USB link was reopened.
                      Assert.True(CInt(Field(f, "DCPHandle")) > before)
                      Assert.True(f.ButtonLCDFwUpdate.Enabled)
                  End Sub, "No")
    End Sub

    <Fact>
    Public Sub LcdFileWithoutItsHeaderIsSaid()
        UseProgram("002_SyvoRia")
        ' Copying the main firmware under the LCD file name gives a file without the LCD header,
        ' which the LCD update must reject.
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "Fw_1.00.06.bin"), IO.Path.Combine(Application.StartupPath, "LcdFw_1.00.02.bin"), True)
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Answer("OK")
                      f.ButtonLCDFwUpdate.PerformClick()
                      Assert.True(Said("The file LcdFw_1.00.02.bin is not a valid fw file"))
                  End Sub, "No")
    End Sub

    ' --- Write Settings ---

    <Fact>
    Public Sub WriteSettingsStoresTheDefaults()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Answer()
                      f.TxtSn.Text = "2651"
                      f.TxtHeadSn.Text = "123456789012"
                      ' Write Settings writes the serial padded to seven digits, the print offsets
                      ' and the ribbon setup, and shows no message when it succeeds.
                      f.BtnWriteSettings.PerformClick()
                      Assert.Empty(Messages)
                      Assert.Equal("0002651", Ask("pGSN"))
                      Assert.Equal("X:017 Y:010 End:039 Peel:042", Ask("pGOC"))
                      ' The written setup has K:100, unlike the K:109 stored with serial 0002650
                      ' in the theory above.
                      Assert.Equal("S:150- I:1048-1060- P:95-80, K:100", Ask("pGSF"))
                  End Sub, "No")
    End Sub

    ' After New Test, Next >> on Configure stays off until Write Settings has written the settings.
    <Fact>
    Public Sub NewTestThenWriteSettingsEnablesNext()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage7
                      ' BtnNewTest is enabled by hand so it can be pressed from TabPage7.
                      f.BtnNewTest.Enabled = True
                      Press(f.BtnNewTest)
                      Assert.False(f.BtnNext1.Enabled)
                      Press(f.BtnWriteSettings) ' no printhead serial: pSHKN is refused
                      Assert.True(Said("An error occurs during parameter writing."))
                      ' A failed Write Settings leaves Next1 disabled. Only a successful write,
                      ' with a printhead serial present, enables it.
                      Assert.False(f.BtnNext1.Enabled)
                      f.TxtHeadSn.Text = "123456789012"
                      Press(f.BtnWriteSettings)
                      Press(f.BtnNext1)
                      Assert.Same(f.TabPage6, f.TabControlDCP.SelectedTab)
                  End Sub)
    End Sub

    ' --- Ethernet and USB host ---

    <Fact>
    Public Sub EthernetCheckTalksToTheReportedAddress()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Answer()
                      f.BtnCheckEth.PerformClick()
                      Assert.Equal({"Ethernet Connection OK"}, Messages.ToArray())
                      ' Field is nested: the MAC reported by the printer must end up in the
                      ' record's TcpipMAC.
                      Assert.Equal("00:11:22:33:44:55", Field(Field(f, "MyDcpDbStruct"), "TcpipMAC"))
                  End Sub, "No")
    End Sub

    <Theory>
    <InlineData("Dhcp=0")>
    <InlineData("IP=0.0.0.0")>
    Public Sub EthernetCheckFailsWithoutDhcpOrAddress(printerSide As String)
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Scene(printerSide)
                      Answer()
                      f.BtnCheckEth.PerformClick()
                      Assert.True(Said("Check ethernet connection failed."))
                      Assert.True(f.BtnCheckEth.Enabled)
                  End Sub, "No")
    End Sub

    ' No drive of this machine is labelled "USB DISK": the check's failure message is its result here.
    <Fact>
    Public Sub UsbHostCheckLooksForThePenDrive()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Answer()
                      f.BtnUsbHost.PerformClick()
                      ' Exactly two messages are shown: the request to insert the pen drive and
                      ' the failure.
                      Assert.Equal(2, Messages.Count)
                      Assert.StartsWith("Please insert a pen drive named ""USB DISK""", Messages(0))
                      Assert.StartsWith("The USB host port doesn't work or pendrive is unplugged.", Messages(1))
                      Assert.True(f.BtnUsbHost.Enabled)
                  End Sub, "No")
    End Sub

    ' --- Open USB and New Test ---

    <Fact>
    Public Sub OpenUsbButtonsReopenThePrinter()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' Each of these nine buttons must reopen USB, and every click must produce a
                      ' larger handle. The answer "No" is queued before each click.
                      For Each b As Button In {f.BtnOpenUsb0, f.BtnOpenUsb1, f.BtnOpenUsb2_1, f.BtnOpenUsb3, f.BtnOpenUsb5, f.BtnOpenUsb6, f.Button15, f.Button16, f.Button17}
                          Dim before As Integer = CInt(Field(f, "DCPHandle"))
                          Answer("No")
                          ClickOn(b) ' most are on other tabs
                          Assert.True(CInt(Field(f, "DCPHandle")) > before, b.Name)
                      Next
                      ' With the printer powered off, reopening fails and the message asks for a
                      ' power cycle.
                      Scene("Power=0")
                      Answer()
                      f.BtnOpenUsb0.PerformClick()
                      Assert.True(Said("USB communication KO. Press Open USB Communication after power OFF/ON"))
                  End Sub, "No")
    End Sub

    <Fact>
    Public Sub NewTestReopensAndResetsTheForm()
        UseProgram("002_SyvoRia")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Dim before As Integer = CInt(Field(f, "DCPHandle"))
                      f.TxtHeadSn.Text = "123456789012"
                      f.LblSenSynchro.Text = "150"
                      f.BtnNewTest.Enabled = True
                      ' New Test reopens USB, clears the serials, resets the sensor readings to
                      ' 000, and returns to the first tab. It leaves itself and Write Settings
                      ' disabled.
                      ClickOn(f.BtnNewTest) ' on the Final Test tab
                      Assert.True(CInt(Field(f, "DCPHandle")) > before)
                      Assert.Equal("", f.TxtSn.Text)
                      Assert.Equal("", f.TxtHeadSn.Text)
                      Assert.Equal("000", f.LblSenSynchro.Text)
                      Assert.Equal(0, f.TabControlDCP.SelectedIndex)
                      Assert.False(f.BtnNewTest.Enabled)
                      Assert.False(f.BtnWriteSettings.Enabled)
                  End Sub, "No")
    End Sub

End Class
