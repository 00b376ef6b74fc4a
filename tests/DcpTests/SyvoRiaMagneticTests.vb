' 002_SyvoRia: the magnetic stripe tab (start sentinels, encode test, manual tools).
Public Class SyvoRiaMagneticTests

    ' A printer with a serial (so no serial prompt), the window shown and the magnetic tab entered.
    Private Shared Sub OnMagneticTab(work As Action(Of SyvoRia.Form1), ParamArray sceneLines As String())
        ' The scene lines are passed on whole, so each test can change the printer the window
        ' finds.
        UseSyvoRiaWithSerial(sceneLines)
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      Application.DoEvents() ' Shown (selects the first tab) comes through the message queue
                      ' Selecting the tab only after the queued Shown has run keeps Shown from
                      ' taking the window back to the first tab after this tab's entry code.
                      f.TabControlDCP.SelectedTab = f.TabPage3
                      work(f)
                  End Sub)
    End Sub

    <Fact>
    Public Sub EnteringTheTabReadsTheStripeSettingsAndFillsTheLists()
        OnMagneticTab(Sub(f)
                          ' Entering the tab reads the start sentinels 37, 59 and 59, what the
                          ' printer reports until they are changed, and the serial 0002651, held
                          ' in a shared member read through the type.
                          Assert.Equal({"37", "59", "59"}, {f.TxtSSTrack1.Text, f.TxtSSTrack2.Text, f.TxtSSTrack3.Text})
                          Assert.Equal("0002651", SyvoRia.Form1.pGSN.SerialNumber)
                          Assert.True(f.TxtTrack1.Enabled AndAlso f.TxtTrack2.Enabled AndAlso f.TxtTrack3.Enabled AndAlso f.Button1.Enabled)
                          ' The lists start at Feeder, OutBin and Mode0, with three write modes
                          ' offered.
                          Assert.Equal(SyvoRia.DCProutine.DcpInputSource.Feeder, f.LstInputSource.SelectedItem)
                          Assert.Equal(SyvoRia.DCProutine.DcpOutputSource.OutBin, f.LstOutputSource.SelectedItem)
                          Assert.Equal(SyvoRia.MagWriteMode.Mode0, f.LstwriteMode.SelectedItem)
                          Assert.Equal(3, f.LstwriteMode.Items.Count)
                          Assert.Empty(Messages)
                      End Sub)
    End Sub

    <Fact>
    Public Sub JisPrinterOffersItsOneTrack()
        OnMagneticTab(Sub(f)
                          ' With Magnetic=2 only track 2 is used, labelled "Jis Trk", and no write
                          ' mode is selected.
                          Assert.Equal("Jis Trk", f.LblSSTrack2.Text)
                          Assert.False(f.TxtSSTrack1.Enabled OrElse f.TxtSSTrack3.Enabled OrElse f.TxtTrack1.Enabled OrElse f.TxtTrack3.Enabled)
                          Assert.True(f.TxtTrack2.Enabled AndAlso f.Button1.Enabled)
                          Assert.Equal(-1, f.LstwriteMode.SelectedIndex)
                      End Sub, "Magnetic=2")
    End Sub

    <Fact>
    Public Sub MissingMagneticModuleIsSaid()
        OnMagneticTab(Sub(f)
                          ' With Magnetic=0 the tab says the module is missing and disables the
                          ' encode test and the track boxes.
                          Assert.True(Said("Magnetic module not detected"))
                          Assert.False(f.Button1.Enabled OrElse f.TxtTrack2.Enabled)
                      End Sub, "Magnetic=0")
    End Sub

    <Fact>
    Public Sub StartSentinelsGoToThePrinterAndBack()
        OnMagneticTab(Sub(f)
                          f.TabControlDCP.SelectedTab = f.TabPage2 ' the first pair is on the sensors tab
                          ' 255 is accepted on the sensors tab; the refused-sentinel test shows
                          ' that 300 is not.
                          f.TxtSSTrack1.Text = "10" : f.TxtSSTrack2.Text = "20" : f.TxtSSTrack3.Text = "255"
                          f.BtnSetSS.PerformClick()
                          ' Track 1 is emptied so that the Get visibly refills it from the
                          ' printer.
                          f.TxtSSTrack1.Text = ""
                          f.BtnGetSS.PerformClick()
                          Assert.Equal({"10", "20", "255"}, {f.TxtSSTrack1.Text, f.TxtSSTrack2.Text, f.TxtSSTrack3.Text})
                          f.TabControlDCP.SelectedTab = f.TabPage3
                          ' The magnetic tab's boxes run in reverse: TextBox3 holds track 1,
                          ' TextBox2 track 2 and TextBox1 track 3.
                          f.Button2.PerformClick()
                          Assert.Equal({"10", "20", "255"}, {f.TextBox3.Text, f.TextBox2.Text, f.TextBox1.Text})
                          f.TextBox3.Text = "70"
                          f.Button3.PerformClick()
                          ' The printer's reply lists the three sentinels, each followed by a
                          ' space, with only track 1 changed to 70.
                          Assert.Equal("SS:70 20 255 ", Ask("pGMSP"))
                          Assert.Empty(Messages)
                      End Sub)
    End Sub

    <Fact>
    Public Sub RefusedStartSentinelIsSaid()
        OnMagneticTab(Sub(f)
                          f.TabControlDCP.SelectedTab = f.TabPage2
                          ' 300 is refused on the sensors tab with the not-written message.
                          f.TxtSSTrack2.Text = "300"
                          f.BtnSetSS.PerformClick()
                          Assert.True(Said("Start Sentinel not correctly written"))
                          f.TabControlDCP.SelectedTab = f.TabPage3
                          ' An empty track 3 box is refused with Parameter Error; since neither
                          ' set went through, the printer still reports 37, 59 and 59.
                          f.TextBox1.Text = ""
                          f.Button3.PerformClick()
                          Assert.True(Said("Parameter Error"))
                          Assert.Equal("SS:37 59 59 ", Ask("pGMSP"))
                      End Sub)
    End Sub

    <Fact>
    Public Sub EncodeTestWritesAndReadsBackEveryCard()
        OnMagneticTab(Sub(f)
                          ' Checking low coercivity leaves high unchecked, so the two boxes
                          ' exclude each other.
                          f.ChkLowCoercitivity.Checked = True
                          Assert.False(f.ChkHighCoercivity.Checked)
                          f.ChkRandomData.Checked = True
                          f.TxtMagCycle.Text = "3" ' the tab's output (OutBin): each card waits in the flip-over until the next feed sends it out
                          f.Button1.PerformClick()
                          ' The cycle box counts down to 0, and the error count stays 0 after
                          ' three cards.
                          Assert.Equal("0", f.TxtMagCycle.Text)
                          Assert.Equal("0", f.TxtMagWriteError.Text)
                          Assert.NotEqual(Color.Red, f.Button1.BackColor)
                          For Each t In {f.TxtTrack1, f.TxtTrack2, f.TxtTrack3}
                              Assert.Equal(Color.LightGreen, t.BackColor)
                              ' With random data every track starts with the serial and "=".
                              Assert.StartsWith("0002651=", t.Text)
                          Next
                          ' The tracks hold 76, 37 and 104 characters; track 2's 37 is also the
                          ' limit the read-back test goes past.
                          Assert.Equal({76, 37, 104}, {f.TxtTrack1.Text.Length, f.TxtTrack2.Text.Length, f.TxtTrack3.Text.Length})
                          ' Three cycles on three cards: the last card waits in the flip-over
                          ' (Flip:1) and the feeder ends empty.
                          Assert.Equal("Prn:0 Flip:1 Smart:0", Ask("pGPCard"))
                          Assert.StartsWith("Feed:001", Ask("pGS 3"))
                          Assert.Empty(Messages)
                      End Sub, "FeederCards=3")
    End Sub

    ' Clicks move the focus inside the tab: the lists keep the operator's choice (the tab sets them on entering).
    <Fact>
    Public Sub EncodeTestSendsTheCardsToTheChosenOutput()
        OnMagneticTab(Sub(f)
                          f.LstOutputSource.Select()
                          ' With FrontSlot chosen, two cycles on two cards leave no card in the
                          ' path and the feeder empty.
                          f.LstOutputSource.SelectedItem = SyvoRia.DCProutine.DcpOutputSource.FrontSlot
                          f.TxtMagCycle.Select()
                          f.TxtMagCycle.Text = "2"
                          f.ChkRandomData.Checked = True
                          Press(f.Button1)
                          Assert.Equal("0", f.TxtMagCycle.Text)
                          Assert.Equal(Color.LightGreen, f.TxtTrack1.BackColor)
                          Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard")) ' both cards left at the front
                          Assert.StartsWith("Feed:001", Ask("pGS 3"))
                          Assert.Empty(Messages)
                      End Sub, "FeederCards=2")
    End Sub

    <Fact>
    Public Sub EncodeTestWithNoOutputChosenTakesTheCardOutOfTheEncoder()
        OnMagneticTab(Sub(f)
                          f.LstOutputSource.Select()
                          f.LstOutputSource.SelectedIndex = -1
                          f.LstOutputSource.SelectedIndex = -1 ' the bound list keeps no selection at the second set
                          Assert.Equal(-1, f.LstOutputSource.SelectedIndex)
                          f.ChkRandomData.Checked = True
                          Press(f.Button1)
                          Assert.Equal("Prn:0 Flip:1 Smart:0", Ask("pGPCard")) ' as with the out bin: the card waits in the flip-over
                          Assert.NotEqual(Color.Red, f.Button1.BackColor)
                          Assert.Empty(Messages)
                      End Sub, "FeederCards=1")
    End Sub

    <Fact>
    Public Sub EncodeTestWithACountThatIsNoNumberIsSaid()
        OnMagneticTab(Sub(f)
                          ' A count that is no number is said, and the encode button stays
                          ' enabled.
                          f.TxtMagCycle.Text = "x"
                          f.Button1.PerformClick()
                          Assert.True(Said("valid number of cycles"))
                          Assert.True(f.Button1.Enabled)
                      End Sub)
    End Sub

    <Fact>
    Public Sub TrackThatDoesNotReadBackTurnsRed()
        OnMagneticTab(Sub(f)
                          f.TxtTrack1.Text = "ABC123"
                          ' Each track is coloured on its own: track 2, too long to read back the
                          ' same, turns red while tracks 1 and 3 turn green.
                          f.TxtTrack2.Text = New String("7"c, 40) ' longer than the 37 characters track 2 holds
                          f.TxtTrack3.Text = "456"
                          f.Button1.PerformClick()
                          Assert.Equal(Color.Red, f.TxtTrack2.BackColor)
                          Assert.Equal(Color.LightGreen, f.TxtTrack1.BackColor)
                          Assert.Equal(Color.LightGreen, f.TxtTrack3.BackColor)
                      End Sub)
    End Sub

    <Fact>
    Public Sub JisEncodeTestWritesItsOneTrack()
        OnMagneticTab(Sub(f)
                          f.ChkRandomData.Checked = True
                          f.Button1.PerformClick()
                          ' The JIS track takes 69 characters of random data; track 1 stays white,
                          ' since it is not written.
                          Assert.Equal(69, f.TxtTrack2.Text.Length)
                          Assert.Equal(Color.LightGreen, f.TxtTrack2.BackColor)
                          Assert.Equal(Color.White, f.TxtTrack1.BackColor)
                          Assert.Empty(Messages)
                      End Sub, "Magnetic=2")
    End Sub

    <Fact>
    Public Sub ManualToolsPutWriteReadAndEjectACard()
        OnMagneticTab(Sub(f)
                          ' Button4 brings a card to the print position, Button5 writes
                          ' serial-prefixed data, Button6 reads the same three tracks back and
                          ' Button7 ejects the card.
                          f.Button4.PerformClick()
                          Assert.Equal("Prn:1 Flip:0 Smart:0", Ask("pGPCard"))
                          f.Button5.PerformClick()
                          Dim written = {f.TxtTrack1.Text, f.TxtTrack2.Text, f.TxtTrack3.Text}
                          Assert.All(written, Sub(t) Assert.StartsWith("0002651=", t))
                          f.Button6.PerformClick()
                          Assert.Equal(written, {f.TxtTrack1.Text, f.TxtTrack2.Text, f.TxtTrack3.Text})
                          Assert.Equal(Color.LightGreen, f.TxtTrack3.BackColor)
                          f.Button7.PerformClick()
                          Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard"))
                          Assert.Empty(Messages)
                          ' Reading with no card reports a detection error and turns the track and
                          ' the button red.
                          f.Button6.PerformClick()
                          Assert.True(Said("Magnetic card detection error"))
                          Assert.Equal(Color.Red, f.TxtTrack1.BackColor)
                          Assert.Equal(Color.Red, f.Button6.BackColor)
                      End Sub)
    End Sub

    <Fact>
    Public Sub MotorTestSendsTheCardOnAfterAResentFeed()
        OnMagneticTab(Sub(f)
                          Ask("mCM 1 2") ' a card waits in the flip-over: the feed is refused with 23 once
                          f.Button4.PerformClick()
                          ' After the refused feed is sent again, the card reaches the print
                          ' position and the button is not red.
                          Assert.Equal("Prn:1 Flip:0 Smart:0", Ask("pGPCard"))
                          Assert.NotEqual(Color.Red, f.Button4.BackColor)
                          Assert.Empty(Messages)
                      End Sub)
    End Sub

    <Fact>
    Public Sub CleanPathClearsTheEncoder()
        OnMagneticTab(Sub(f)
                          f.Button4.PerformClick()
                          ' The tab's clean path takes the card from the print position out of the
                          ' printer.
                          f.BtnCleanPath8.PerformClick()
                          Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard"))
                          Assert.Empty(Messages)
                      End Sub)
    End Sub

End Class
