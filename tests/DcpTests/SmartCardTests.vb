' Smart card: 001_TalroVo's smart module test tab and 002_SyvoRia's smart card tools and flip-over card
' detection, against the printer stand-in and the WinScard stand-in (readers and ATR from the scene).
Public Class TalroVoSmartCardTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so this constructor picks the
    ''' 001_TalroVo program afresh before every test below.
    ''' </summary>
    Public Sub New()
        UseProgram("001_TalroVo")
    End Sub

    ' The tab lock lets the smart tab run only once the earlier tabs were passed (TabSelected 2).
    Private Shared Sub AtSmartTab(f As TalroVo.Form1)
        ' TabSelected is private, so it is written through reflection, and it is written before
        ' the tab is selected so that the selection finds the lock already open; the value is
        ' passed as a Byte.
        f.GetType().GetField("TabSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, CByte(2))
        f.TabControlDCP.SelectedTab = f.TabPage3_1
    End Sub

    <Fact>
    Public Sub ReaderCheckListsTheReadersAndSaysWhichConfiguredOneIsMissing()
        InWindow(Of TalroVo.Form1)(Sub(f)
            AtSmartTab(f)
            f.BtnCheckSmart.PerformClick()
            ' The default scene lists both readers, and each name is followed by CrLf, so the box
            ' ends with a line break; with both configured readers present the check raises no
            ' message.
            Assert.Equal("DCP Contact Reader 0" & vbCrLf & "DCP Contactless Reader 0" & vbCrLf, f.TxtReaders.Text)
            Assert.Empty(Messages)
            ' Only the contact reader is left in the scene, so the check reports the contactless
            ' module as missing.
            Scene("Readers=DCP Contact Reader 0")
            f.BtnCheckSmart.PerformClick()
            Assert.True(Said("Contactless module not detected"))
            ' Only the contactless reader is left; this message names the missing contact reader
            ' in full, while the contactless message names only the module.
            Scene("Readers=DCP Contactless Reader 0")
            f.BtnCheckSmart.PerformClick()
            Assert.True(Said("Contact module DCP Contact Reader 0 not detected"))
        End Sub)
    End Sub

    ' Clicks move the focus inside the tab: its entry code (reader check, Insertions back to 1) runs only on entering it.
    <Fact>
    Public Sub StartSmartPassesThroughBothModules()
        ' Four cards are exactly what this test uses: an insertion count of 2 through each of the
        ' two modules takes 2 × 2 = 4 cards, which is why the feeder reads as empty at the end.
        Scene("FeederCards=4")
        InWindow(Of TalroVo.Form1)(Sub(f)
            AtSmartTab(f)
            ' A control of the tab is focused before the count is typed, so the tab's entry code
            ' has already run and the 2 typed next is the count the start button uses.
            f.TxtSmartInsertion.Select()
            f.TxtSmartInsertion.Text = "2"
            Press(f.BtnStartSmart)
            Assert.StartsWith("Feed:001", Ask("pGS 3")) ' two cards through each module: the feeder is empty
            ' The ATR box shows the card's ATR as one run of hex digits; the same value is read
            ' back in the SyvoRia connect test.
            Assert.Equal("3B8F8001804F0CA000000306030001000000006A", f.TxtATR.Text)
            f.TxtSmartInsertion.Select()
            Assert.Equal(Color.LightGreen, f.BtnStartSmart.BackColor)
            Assert.Empty(Messages)
            ' Next moves on to tab index 3 only because the start button is green; the red case in
            ' the next test stays on index 2.
            f.BtnNext3_1.PerformClick()
            Assert.Equal(3, f.TabControlDCP.SelectedIndex)
        End Sub)
    End Sub

    <Fact>
    Public Sub ModuleWithoutCardAtrTurnsRedAndCleanPathUnlocksStart()
        InWindow(Of TalroVo.Form1)(Sub(f)
            AtSmartTab(f)
            ' With an empty CardATR the modules read no card ATR, so the start test turns red and
            ' the clean path button is enabled for recovery.
            Scene("CardATR=")
            f.BtnStartSmart.PerformClick()
            Assert.Equal(Color.Red, f.BtnStartSmart.BackColor)
            Assert.True(f.BtnCleanPath2_1.Enabled)
            ' While the smart test is red, Next says it failed and leaves the tab control on index
            ' 2, the smart tab.
            f.BtnNext3_1.PerformClick()
            Assert.True(Said("Smart module test failed, please retry"))
            Assert.Equal(2, f.TabControlDCP.SelectedIndex)
            ' Cleaning the path takes the start button off red and enables it again, so a failed
            ' test can be rerun without leaving the tab.
            f.BtnCleanPath2_1.PerformClick()
            Assert.NotEqual(Color.Red, f.BtnStartSmart.BackColor)
            Assert.True(f.BtnStartSmart.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub OpenUsbSaysWhenThePrinterDoesNotAnswer()
        InWindow(Of TalroVo.Form1)(Sub(f)
            AtSmartTab(f)
            ' With Power=0 the printer does not answer, so opening the USB link reports KO.
            Scene("Power=0")
            f.BtnOpenUsb2_1.PerformClick()
            Assert.True(Said("USB communication KO"))
            ' Once the scene is reset and an answer set up, the same button opens the link:
            ' DCPHandle turns positive, the sign these tests read as an open link, and no message
            ' is raised.
            Scene()
            Answer()
            f.BtnOpenUsb2_1.PerformClick()
            Assert.True(CInt(Field(f, "DCPHandle")) > 0)
            Assert.Empty(Messages)
        End Sub)
    End Sub

End Class

Public Class SyvoRiaSmartCardTests

    ' The printer already has its serial number (else the window asks for one).
    Public Sub New()
        ' Runs before each test, since xUnit builds one instance per test.
        UseSyvoRiaWithSerial()
    End Sub

    ''' <summary>
    ''' Builds and shows the window for one test; Answer is called between construction and Show,
    ''' and each caller closes the form and disposes it through Using.
    ''' </summary>
    Private Shared Function Started() As SyvoRia.Form1
        Dim f As New SyvoRia.Form1()
        Answer()
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub ReaderListFillsTheListAndAStoppedServiceIsSaid()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage5
                     f.Button9.PerformClick()
                     ' The list holds one item per reader in the scene's order, the contact reader
                     ' first; the connect test relies on index 1 being the contactless reader.
                     Assert.Equal({"DCP Contact Reader 0", "DCP Contactless Reader 0"}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
                     Assert.Empty(Messages)
                     ' With the smart card service stopped, establishing the context fails and the
                     ' list ends empty, so the list is cleared on each click and not only when the
                     ' readers are read.
                     Scene("SmartCardService=0")
                     f.Button9.PerformClick()
                     Assert.True(Said("Establish Context Fail"))
                     Assert.Equal(0, f.ListView1.Items.Count)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub ConnectShowsTheAtrOfTheCardInTheChosenReader()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage5
                     f.Button9.PerformClick()
                     ' Index 1 is the contactless reader from the list filled just above.
                     f.ListView1.Items(1).Selected = True
                     f.CheckBox4.Checked = True
                     f.CheckBox5.Checked = True
                     ' Checking CheckBox5 unchecks CheckBox4, so only one of the pair stays
                     ' checked; that is why CheckBox4 is checked again before the second connect.
                     Assert.False(f.CheckBox4.Checked)
                     f.Button10.PerformClick()
                     Assert.Equal("3B8F8001804F0CA000000306030001000000006A", f.TextBox4.Text)
                     ' The ATR is shown with its spaces taken out: "3B 02 14 50" becomes
                     ' "3B021450".
                     Scene("CardATR=3B 02 14 50")
                     f.ListView1.Items(0).Selected = True
                     f.CheckBox4.Checked = True
                     f.Button10.PerformClick()
                     Assert.Equal("3B021450", f.TextBox4.Text)
                     Assert.Empty(Messages)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub CardGoesToTheContactStationAndOutWithItsRetriesAndErrors()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage5
                     ' Button8 brings a card to the smart station (Smart:1) and Button11 sends it
                     ' away, leaving all three positions at 0.
                     f.Button8.PerformClick()
                     Assert.Equal("Prn:0 Flip:0 Smart:1", Ask("pGPCard"))
                     f.Button11.PerformClick()
                     Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard"))
                     Assert.Empty(Messages)
                     ' With no cards in the feeder, Button8 says the feeder is empty and turns
                     ' red.
                     Scene("FeederCards=0")
                     f.Button8.PerformClick()
                     Assert.True(Said("Feeder is empty"))
                     Assert.Equal(Color.Red, f.Button8.BackColor)
                     ' After the reset one card is put in the station and left there, so the next
                     ' Button8 finds the station taken and ends with the contact station error.
                     Scene()
                     f.Button8.PerformClick()
                     Answer()
                     f.Button8.PerformClick() ' the station is taken: mCM 2 3 is refused, retried and refused again
                     Assert.True(Said("Input card error in contact station"))
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub CleanPathClearsTheCardPath()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage5
                     f.Button8.PerformClick()
                     ' Button12, the smart tab's clean path, empties the station; the card put
                     ' there again is then cleared by Button22 on the sensors tab, so both clean
                     ' path buttons reach the smart station.
                     f.Button12.PerformClick()
                     Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard"))
                     f.Button8.PerformClick()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     f.Button22.PerformClick()
                     Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard"))
                     Assert.Empty(Messages)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub RecoverySaysWhenTheLinkDoesNotComeBack()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage5
                     Scene("Power=0") ' the printer goes off and its USB link with it
                     ' The link is closed directly through the driver with the handle the window
                     ' still holds, so the window takes it as open when Button8 runs; with the
                     ' power off the recovery cannot reopen it.
                     DcpPrinter.UsbDriver.Close(CInt(Field(f, "DCPHandle")))
                     f.Button8.PerformClick()
                     Assert.True(Said("USB communication lost, power off/on and retry"))
                     ' With the power back, Button8's recovery reopens the link: no lost message
                     ' is said and DCPHandle is positive again.
                     Scene()
                     Answer()
                     f.Button8.PerformClick()
                     Assert.False(Said("USB communication lost"))
                     Assert.True(CInt(Field(f, "DCPHandle")) > 0)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub FlipOverDetectionSeesTheFedCardAndItsAbsence()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     ' Button21 feeds a card from the feeder on the sensors tab.
                     f.Button21.PerformClick()
                     Assert.Equal(Color.LightGreen, f.Button21.BackColor)
                     f.Button18.PerformClick()
                     ' With a card fed, Button18 turns green and Button23 red; after Button22
                     ' clears the path the colours swap, so the pair report the presence and the
                     ' absence of a card.
                     f.Button23.PerformClick()
                     Assert.Equal(Color.LightGreen, f.Button18.BackColor)
                     Assert.Equal(Color.Red, f.Button23.BackColor)
                     f.Button22.PerformClick()
                     f.Button18.PerformClick()
                     f.Button23.PerformClick()
                     Assert.Equal(Color.Red, f.Button18.BackColor)
                     Assert.Equal(Color.LightGreen, f.Button23.BackColor)
                     f.printer_type.SelectedItem = "MC110" ' the MC110 has its own sensor tab
                     f.TabControlDCP.SelectedTab = f.TabPage9
                     ' The MC110 feed still turns green although it asks for a card in the feeder;
                     ' that prompt is the one message the whole test expects.
                     f.Button66_MC110.PerformClick()
                     Assert.True(Said("Please add a card into the feeder"))
                     Assert.Equal(Color.LightGreen, f.Button66_MC110.BackColor)
                     ' The MC110 pair works the same way with a card fed: the flip-over check
                     ' turns green and Button64 red.
                     f.Card_detection_flipover_MC110.PerformClick()
                     f.Button64.PerformClick()
                     Assert.Equal(Color.LightGreen, f.Card_detection_flipover_MC110.BackColor)
                     Assert.Equal(Color.Red, f.Button64.BackColor)
                     Assert.Equal(1, Messages.Count)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Theory>
    <InlineData("MC310", "TabPage2", "Button21")>
    <InlineData("MC110", "TabPage9", "Button66_MC110")>
    Public Sub RefusedInputSourceIsSaidAndTheFeedButtonWorksAgain(model As String, page As String, button As String)
        OnUi(Sub()
                 Using f = Started()
                     ' The Refuse line makes the printer refuse pSCIO for both models; each feed
                     ' button reports Parameter Error, turns red and stays enabled so it can be
                     ' pressed again.
                     Scene("Refuse=02 pSCIO")
                     f.printer_type.SelectedItem = model
                     ' VB keeps each WithEvents control in a private field named with a leading
                     ' underscore, so the theory's page and button names are looked up by
                     ' reflection on those fields.
                     f.TabControlDCP.SelectedTab = CType(Field(f, "_" & page), TabPage)
                     Dim b As Button = CType(Field(f, "_" & button), Button)
                     b.PerformClick()
                     Assert.True(Said("Parameter Error"))
                     Assert.Equal(Color.Red, b.BackColor)
                     Assert.True(b.Enabled)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub FeedingFromAnEmptyFeederIsSaid()
        OnUi(Sub()
                 Using f = Started()
                     Scene("FeederCards=0")
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     f.Button21.PerformClick()
                     ' The sensors tab's message is written "FEEDER is empty", in other capitals
                     ' than the smart tab's, and no card is left anywhere in the path.
                     Assert.True(Said("FEEDER is empty"))
                     Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard"))
                     f.printer_type.SelectedItem = "MC110" ' the MC110 has its own sensor tab
                     f.TabControlDCP.SelectedTab = f.TabPage9
                     ' The MC110 feed from the empty feeder turns red.
                     f.Button66_MC110.PerformClick()
                     Assert.Equal(Color.Red, f.Button66_MC110.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

End Class
