' 001_TalroVo, tab 1: firmware, write settings, printhead serial, project code, command box; the Open USB buttons.
Public Class TalroVoSettingsTests

    <Fact>
    Public Sub FwUpdateSendsTheChosenFileAndShowsTheNewVersion()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' The label reads "Fw loaded" before an update and "FW loaded" after one, so each
            ' assertion spells it as the path that last set it does.
            Assert.Equal("Fw loaded 1.00.05", f.LblFwInstalled.Text)
            ' Choose gives the file name for the dialog that BtnFwUpdate opens.
            Choose("Fw_1.00.06.bin")
            f.BtnFwUpdate.PerformClick()
            Assert.Equal("FW loaded 1.00.06", f.LblFwInstalled.Text)
            ' The progress bar on the FrmFwDownload default instance is expected to end at 100.
            Assert.Equal(100, TalroVo.My.Forms.FrmFwDownload.PrgBarFwDownload.Value)
            Assert.Empty(Messages)
        End Sub)
    End Sub

    ' The requested version differs from the one the file brings: the download runs when the tab is entered
    ' (here at the start), not again at each click inside it.
    <Fact>
    Public Sub FwAutoUpdateRunsOnceWhenTheTabIsEntered()
        UseProgram("001_TalroVo")
        Setting("FWAutoUpdate", "True")
        Setting("LastFW", "1.00.07")
        Dim downloads As Integer = 0
        ' Only changes to visible are counted, so hiding the progress window after a download adds
        ' nothing.
        Dim shown As EventHandler = Sub(o, e) downloads += If(CType(o, Form).Visible, 1, 0)
        ' My.Forms default instances are kept per thread, so the handler is attached on the UI
        ' thread to reach the instance the program shows.
        OnUi(Sub() AddHandler TalroVo.My.Forms.FrmFwDownload.VisibleChanged, shown) ' the progress window of a download
        InWindow(Of TalroVo.Form1)(Sub(f)
            Assert.Equal("FW loaded 1.00.06", f.LblFwInstalled.Text)
            ' These steps click inside tab 1 several times after entering it; the download count
            ' must still be 1.
            Type(f.TxtSn, "42")
            f.TxtHeadSn.Select()
            f.TxtHeadSn.Text = "123456789012"
            f.RBtnMoca.Checked = True
            Press(f.BtnWriteSettings)
            Press(f.BtnNext1)
            Assert.Same(f.TabPage2, f.TabControlDCP.SelectedTab)
            Assert.Equal(1, downloads)
            Assert.Empty(Messages)
            ' The handler is removed inside the window; left in place, it would go on counting on
            ' the default instance after this test.
            RemoveHandler TalroVo.My.Forms.FrmFwDownload.VisibleChanged, shown
        End Sub)
    End Sub

    <Fact>
    Public Sub FwUpdateSendsAFileThatMayOnlyBeRead()
        UseProgram("001_TalroVo")
        ' held open by another reader that lets others read it, not write it
        Using held As New IO.FileStream(IO.Path.Combine(Application.StartupPath, "Fw_1.00.06.bin"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            InWindow(Of TalroVo.Form1)(Sub(f)
                Choose("Fw_1.00.06.bin")
                f.BtnFwUpdate.PerformClick()
                Assert.Equal("FW loaded 1.00.06", f.LblFwInstalled.Text)
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub FwUpdateSaysAMissingFileAndRefusesAFileWithoutHeader()
        UseProgram("001_TalroVo")
        Dim elsewhere As String = IO.Path.Combine(IO.Path.GetTempPath(), "Fw_9.99.99.bin")
        ' The copy exists only in the temp folder; no Fw_9.99.99.bin is placed in the program's
        ' folder, so the lookup there finds nothing.
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "Fw_1.00.06.bin"), elsewhere, True)
        ' The text starts with a version-like "1.00.07" but has no header, and the update must
        ' refuse it.
        IO.File.WriteAllText(IO.Path.Combine(Application.StartupPath, "NoHeader.bin"), "1.00.07 no header here")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' a file chosen outside the program's folder is looked for in that folder
            Choose(elsewhere)
            f.BtnFwUpdate.PerformClick()
            Assert.True(Said("Fw file Fw_9.99.99.bin not found"))
            Answer()
            Choose("NoHeader.bin")
            f.BtnFwUpdate.PerformClick()
            Assert.True(Said("The file NoHeader.bin is not a valid fw file"))
            ' After both refusals the installed version label is unchanged and BtnFwUpdate is
            ' enabled again.
            Assert.Equal("Fw loaded 1.00.05", f.LblFwInstalled.Text)
            Assert.True(f.BtnFwUpdate.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub WriteSettingsForMocaWritesTheDefaultsAndEnablesNext()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' "12a3" becomes "0000123" in the printer: the letter is dropped and the rest padded
            ' with zeros to seven digits.
            Type(f.TxtSn, "12a3")
            f.TxtHeadSn.Text = "123456789012"
            f.RBtnMoca.Checked = True
            f.BtnWriteSettings.PerformClick()
            Assert.Empty(Messages)
            Assert.True(f.BtnNext1.Enabled)
            Assert.Equal("0000123", Ask("pGSN"))
            ' After writing settings for Moca, the offsets read back are expected to be exactly
            ' "X:017 Y:010 End:039 Peel:042".
            Assert.Equal("X:017 Y:010 End:039 Peel:042", Ask("pGOC"))
            ' Moca is expected to give PType:0, and Espresso gives PType:1 further down.
            Assert.Equal("PType:0", Ask("pGPType"))
        End Sub)
    End Sub

    <Fact>
    Public Sub WriteSettingsWithThePrinterOffSaysTheWriteFailed()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            Type(f.TxtSn, "42")
            f.TxtHeadSn.Text = "123456789012"
            f.RBtnMoca.Checked = True
            ' Power is cut only after the fields are filled, so it is the write that meets the
            ' powered-off printer.
            Scene("Power=0")
            f.BtnWriteSettings.PerformClick()
            Assert.True(Said("An error occurs during parameter writing"))
            ' After the failed write, BtnWriteSettings is enabled again and BtnNext1 stays
            ' disabled.
            Assert.True(f.BtnWriteSettings.Enabled)
            Assert.False(f.BtnNext1.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub WriteSettingsForEspressoChecksTheLanThenStopsAtThePendrive()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            Type(f.TxtSn, "4567")
            f.TxtHeadSn.Text = "123456789012"
            f.RBtnEspresso.Checked = True
            f.BtnWriteSettings.PerformClick()
            Assert.Equal("PType:1", Ask("pGPType"))
            Assert.Equal("DHCP-127.0.0.1", f.CmbEspressoTCPIP.Text)
            Assert.False(Said("Ethernet communication failed"))
            ' no drive labelled "USB DISK" here: the pendrive message ends the path
            Assert.True(Said("pendrive is unplugged"))
            Assert.False(f.BtnNext1.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub WriteSettingsForEspressoStopsWhenTheLanConnectFails()
        UseProgram("001_TalroVo")
        Scene("IP=127.0.0.2") ' nothing listens there: the connect is refused
        InWindow(Of TalroVo.Form1)(Sub(f)
            Type(f.TxtSn, "4567")
            f.TxtHeadSn.Text = "123456789012"
            f.RBtnEspresso.Checked = True
            f.BtnWriteSettings.PerformClick()
            Assert.Equal("DHCP-127.0.0.2", f.CmbEspressoTCPIP.Text)
            ' The refused connect ends the path before the pendrive check, so that message is
            ' never shown.
            Assert.True(Said("refused"))
            Assert.False(Said("pendrive is unplugged"))
            Assert.False(f.BtnNext1.Enabled)
            Assert.True(f.BtnWriteSettings.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub WriteSettingsNeedsSevenDigitSerialsAndAPrinterType()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' The eighth digit is refused, so at most seven digits reach TxtSn.
            Type(f.TxtSn, "12345678")
            Assert.Equal("1234567", f.TxtSn.Text)
            f.RBtnMoca.Checked = True
            f.BtnWriteSettings.PerformClick()
            ' TxtHeadSn is still empty at this point, so the serial check is reached first.
            Assert.True(Said("Please insert both serial number"))
            f.TxtHeadSn.Text = "123456789012"
            f.RBtnMoca.Checked = False
            Answer()
            f.BtnWriteSettings.PerformClick()
            Assert.True(Said("Please select a printer type"))
            ' "0000000" shows that neither refused attempt wrote the serial number.
            Assert.Equal("0000000", Ask("pGSN"))
            Assert.False(f.BtnNext1.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub WriteSettingsSaysModulesThePrinterLacks()
        UseProgram("001_TalroVo")
        ' The printer lacks four modules while all four Espresso boxes are ticked, so each
        ' mismatch is expected to be reported.
        Scene("ManualFeeder=0", "Smart=0", "Magnetic=0", "WiFi=0")
        InWindow(Of TalroVo.Form1)(Sub(f)
            Type(f.TxtSn, "1")
            f.TxtHeadSn.Text = "123456789012"
            f.RBtnMoca.Checked = True
            f.ChkEspressoMF.Checked = True
            f.ChkEspressoChip.Checked = True
            f.ChkEspressoMagnetic.Checked = True
            f.ChkEspressoWiFi.Checked = True
            f.BtnWriteSettings.PerformClick()
            Assert.True(Said("Single Feeder module not responding"))
            Assert.Equal(Color.Red, f.ChkEspressoMF.BackColor)
            Assert.True(Said("Single Feeder module not correctly detected"))
            Assert.True(Said("Smart card module not correctly detected"))
            Assert.True(Said("Magnetic module not correctly detected"))
            Assert.True(Said("WiFi printing module not correctly detected"))
            ' The mismatches are reported, yet BtnNext1 is still enabled afterwards.
            Assert.True(f.BtnNext1.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub OpenUsbButtonsReopenTheLinkAndNewTestResetsTheForm()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' The handle is taken before any button is pressed: six Open USB clicks must raise it
            ' by 6, and New test by one more.
            Dim h As Integer = CInt(Field(f, "DCPHandle"))
            ' The label is cleared first, so "Fw loaded 1.00.05" afterwards shows that BtnOpenUsb0
            ' read the version again.
            f.LblFwInstalled.Text = ""
            f.BtnOpenUsb0.PerformClick()
            Assert.Equal("Fw loaded 1.00.05", f.LblFwInstalled.Text)
            f.TabControlDCP.SelectedTab = f.TabPage2
            ' The scene changes just before BtnOpenUsb1, so the reopened link is expected to
            ' report the manual feeder as missing.
            Scene("ManualFeeder=0")
            f.BtnOpenUsb1.PerformClick()
            Assert.Equal("Manual Card Input NOT PRESENT", f.BtnSenInsert.Text)
            For Each b In {f.BtnOpenUsb2_1, f.BtnOpenUsb3, f.BtnOpenUsb5, f.BtnOpenUsb6}
                ClickOn(b)
            Next
            ' each button closed the link and opened a new one
            Assert.Equal(h + 6, CInt(Field(f, "DCPHandle")))
            Type(f.TxtSn, "42")
            f.RBtnMoca.Checked = True
            ' BtnNewTest is enabled by hand; the reset clears the serial and the printer type,
            ' returns to tab 0 and disables the button again.
            f.BtnNewTest.Enabled = True
            ClickOn(f.BtnNewTest)
            Assert.Equal(h + 7, CInt(Field(f, "DCPHandle")))
            Assert.Equal("", f.TxtSn.Text)
            Assert.False(f.RBtnMoca.Checked)
            Assert.Equal(0, f.TabControlDCP.SelectedIndex)
            Assert.False(f.BtnNewTest.Enabled)
            Assert.Empty(Messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub PrintheadSerialAndProjectCode()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TxtHeadSn.Text = "123456789012"
            f.BtnWritePhSn.PerformClick()
            Assert.Empty(Messages)
            ' "Yes" is queued before the confirmation that BtnSetProjectCode asks.
            Answer("Yes")
            f.TxtProjectCode.Text = "1234"
            f.BtnSetProjectCode.PerformClick()
            Assert.True(Said("Are you sure that you want to change project code?"))
            ' "1234" is stored padded with zeros to eight digits.
            Assert.Equal("MCode:00001234", Ask("pGMCode"))
            f.TxtProjectCode.Text = ""
            f.BtnGetProjectCode.PerformClick()
            Assert.Equal("00001234", f.TxtProjectCode.Text)
        End Sub, "Yes")
    End Sub

    <Fact>
    Public Sub WrongPrintheadSerialAndProjectCodeZeroAreSaid()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' Eleven digits are refused; the accepted printhead serial elsewhere has twelve.
            f.TxtHeadSn.Text = "12345678901"
            f.BtnWritePhSn.PerformClick()
            Assert.True(Said("Wrong printhead serial number"))
            Answer()
            f.TxtProjectCode.Text = "0"
            f.BtnSetProjectCode.PerformClick()
            Assert.True(Said("Please insert a valid project code"))
            ' Answering "No" to the confirmation leaves the stored code at 00000000.
            Answer("No")
            f.TxtProjectCode.Text = "5678"
            f.BtnSetProjectCode.PerformClick()
            Assert.Equal("MCode:00000000", Ask("pGMCode"))
        End Sub)
    End Sub

    <Fact>
    Public Sub ProjectCodeWithADecimalPointIsRefused()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' A decimal value is refused even with a "Yes" answer given, and nothing is written.
            f.TxtProjectCode.Text = "12.5"
            f.BtnSetProjectCode.PerformClick()
            Assert.True(Said("Wrong Project Code"))
            Assert.Equal("MCode:00000000", Ask("pGMCode"))
            Assert.True(f.BtnSetProjectCode.Enabled)
        End Sub, "Yes")
    End Sub

    <Fact>
    Public Sub CommandBoxSendsTheCommandAndShowsTheReply()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' Only the part before "-" is sent, so the window logs "Vers" with the reply "DCP
            ' 1.00.05<ACK>".
            f.CmbCommand.Text = "Vers-firmware version"
            f.BtnSendCommand.PerformClick()
            f.CmbCommand.Text = "pGMCode"
            ' A carriage return typed into the combo box sends the command as the button does.
            Type(f.CmbCommand, vbCr)
            Assert.Equal("Vers->DCP 1.00.05<ACK>" & Environment.NewLine & "pGMCode->MCode:00000000<ACK>" & Environment.NewLine, f.TxtCmdWindow.Text)
            ' BtnClear empties both the command window and the combo box.
            f.BtnClear.PerformClick()
            Assert.Equal("", f.TxtCmdWindow.Text)
            Assert.Equal("", f.CmbCommand.Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub CommandBoxShowsARefusal()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.CmbCommand.Text = "pSMSP 300 1 1"
            f.BtnSendCommand.PerformClick()
            ' TrimEnd drops the trailing line break, and the refusal must read exactly "Parameter
            ' Error-> <NACK>".
            Assert.Equal("Parameter Error-> <NACK>", f.TxtCmdWindow.Text.TrimEnd())
        End Sub)
    End Sub

End Class
