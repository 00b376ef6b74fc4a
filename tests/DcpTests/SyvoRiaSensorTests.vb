' 002_SyvoRia: sensor calibration (MC310, jam sensors, MC110/MC210), ribbon motor speed and ribbon panel LEDs.
Public Class SyvoRiaSensorTests

    ''' <summary>A printer that already has its serial (so the start asks nothing) with the scene given, and the window on it.</summary>
    Private Shared Function Started(ParamArray scene As String()) As SyvoRia.Form1
        ' The scene and the queued answers are set before the form exists, because Form1 talks to
        ' the printer while it is built and shown. Creating the form first would start it against
        ' whatever scene was set earlier.
        UseSyvoRiaWithSerial(scene)
        Answer()
        Dim f As New SyvoRia.Form1()
        ' Show runs the form's load path, so the controls and the selected tab behave as they do
        ' for an operator. The caller owns the returned form, and every test disposes it through a
        ' Using block.
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' The = on Color compares the named-colour identity as well as the ARGB value, so the expected
    ''' colour must be the named one (LightGreen, Red, DarkGray). The failure message gives the
    ''' control's name and its actual colour name, which shows which of several controls is off. An
    ''' empty controls array passes without checking anything.
    ''' </summary>
    Private Shared Sub AllColoured(colour As Color, ParamArray controls As Control())
        For Each c In controls
            Assert.True(c.BackColor = colour, c.Name & " is " & c.BackColor.Name)
        Next
    End Sub

    ' The tabs are locked: Next moves on with or without the smart module.
    <Theory>
    <InlineData("Smart=1")>
    <InlineData("Smart=0")>
    Public Sub SenAllCalibratesTheMc310SensorsAndNext2MovesOn(smart As String)
        ' The body runs inside OnUi with the form in a Using block, so the window is disposed even
        ' when an assertion throws halfway through.
        OnUi(Sub()
                 Using f = Started("BackCard=1", smart)
                     ' The sensor tab is selected directly instead of through Next, and the track
                     ' field must already read 37 as soon as the tab shows.
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     Assert.Equal("37", f.TxtSSTrack1.Text)
                     ' The three Upon calls stage the bench as it should look after the prompts
                     ' about the manual feeder and about opening and closing the ribbon. This lets
                     ' the single BtnSenAll click walk the whole sequence. The smart value is
                     ' repeated in every staged scene so it holds throughout the run.
                     Upon("into manual feeder", "BackCard=1", "ManualFeederCard=1", smart)
                     Upon("OPEN Ribbon", "BackCard=1", "ManualFeederCard=1", "Cover=open", smart)
                     Upon("CLOSE Ribbon", "BackCard=1", "ManualFeederCard=1", smart)
                     f.BtnSenAll.PerformClick()
                     ' Pending must be empty after the click, which shows that SenAll reached
                     ' every staged prompt and did not stop early.
                     Assert.Empty(Pending())
                     AllColoured(Color.LightGreen, f.PanelSen.Controls.OfType(Of Button)().ToArray())
                     ' Each reading here pairs with a PWM two lines down, and in these expected
                     ' values every pair adds to 230: 51+179, 78+152, 40+190 and 65+165.
                     Assert.Equal({"51", "51", "78", "40", "65", "OK", "OK", "Ribbon Tagged", "Ribbon Tagged"},
                                  {f.LblSenSynchro, f.LblSenOutput, f.LblSenOutbin, f.LblSenInsert, f.LblSensMag, f.LblSenCoperchio, f.LblSenRotazioneFO, f.LblSenRibbonFlag, f.LblSenTag}.Select(Function(l) l.Text))
                     Assert.Equal({"179", "179", "152", "190", "165"}, {f.LblPwmSynchro, f.LblPwmOutput, f.LblPwmOutbin, f.LblPwmInsert, f.LblPwmMag}.Select(Function(l) l.Text))
                     Assert.EndsWith("FlipAngle:001", Ask("pGS 4")) ' mRp 0 turned the flip-over home
                     ' With every sensor button green, Next2 skips past the tab at index 3 and
                     ' lands on TabPage4.
                     f.BtnNext2.PerformClick()
                     Assert.Same(f.TabPage4, f.TabControlDCP.SelectedTab)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' An empty RibbonTag and ManualFeeder=0 give a printer that has no manual feeder and an
    ''' untagged ribbon. SenAll must still run to its end, leaving three kinds of outcome on the
    ''' sensor buttons.
    ''' </summary>
    <Fact>
    Public Sub SensorsTheOperatorLeftUndoneTurnRedAndNext2StaysPut()
        OnUi(Sub()
                 Using f = Started("RibbonTag=", "ManualFeeder=0")
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     ' The absent manual feeder shows before any click: its calibrate button is
                     ' disabled and its label says NOT PRESENT.
                     Assert.False(f.BtnCalibSenInsert.Enabled)
                     Assert.Equal("Manual Card Input NOT PRESENT", f.BtnSenInsert.Text)
                     f.BtnSenAll.PerformClick()
                     ' Both prompts must appear within the one SenAll run. The outbin request
                     ' comes first, and the manual-insertion error comes from the back-card check.
                     Assert.True(Said("Insert 88 cards into outbin box"))
                     Assert.True(Said("Manual Insertion Error")) ' mCM 6 5 without a card at the back
                     ' Green marks a passed sensor and red a failed one. DarkGray marks the
                     ' manual-insert sensor, which the run never attempts because the feeder is
                     ' absent.
                     AllColoured(Color.LightGreen, f.BtnSenSynchro, f.BtnSenOutput, f.BtnSenOutbin, f.BtnSenRotazioneFO)
                     AllColoured(Color.Red, f.BtnSensMag, f.BtnSenCoperchio, f.BtnSenRibbonFlag, f.BtnSenTag)
                     AllColoured(Color.DarkGray, f.BtnSenInsert)
                     Assert.Equal("Ribbon Untagged", f.LblSenTag.Text)
                     ' The answers are queued again before Next2, because that click shows the
                     ' message asking for another calibration run.
                     Answer()
                     f.BtnNext2.PerformClick()
                     Assert.True(Said("Please run another time calibration in red"))
                     ' A single red sensor is enough to keep the selection on TabPage2.
                     Assert.Same(f.TabPage2, f.TabControlDCP.SelectedTab)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ' A printer in an error state refuses the sensor's PWM: the calibration ends with the printer's error.
    <Fact>
    Public Sub RefusedSensorPwmEndsTheCalibration()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     ' The refusal is staged after the form has started, so the start itself runs
                     ' normally and only the later pSST commands fail.
                     Scene("Refuse=10 pSST")
                     Answer()
                     f.BtnCalibSenSynchro.PerformClick()
                     f.BtnCalibSensMag.PerformClick()
                     ' Messages must hold exactly these two entries in this order, one for each
                     ' click. Neither calibration shows any other prompt before the error.
                     Assert.Equal({"Sensor Error", "Sensor Error"}, Messages)
                     ' A refused calibration must give its button back, so the operator can run it
                     ' again once the printer is out of its error state.
                     Assert.True(f.BtnCalibSenSynchro.Enabled And f.BtnCalibSensMag.Enabled)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' The cover is opened at the moment the tagged ribbon is asked for, so the ribbon flag check
    ''' finds it open.
    ''' </summary>
    <Fact>
    Public Sub CoverLeftOpenAtTheRibbonFlagCheckIsRed()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     Upon("INSERT a ribbon WITH tag", "Cover=open")
                     f.BtnCheckSenRibbonFlag.PerformClick()
                     Assert.True(Said("Cover NOT closed"))
                     ' The fan question must never appear, which shows the check stops at the
                     ' cover error instead of going on.
                     Assert.False(Said("Printhead cooling fan is on?"))
                     Assert.Equal(Color.Red, f.BtnSenRibbonFlag.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' PType=0 is an MC110, shown by the printer_type assertion in the next test. Its jam sensors
    ''' live on TabPage9.
    ''' </summary>
    <Fact>
    Public Sub JamSensorsCalibrateOnlyWithTheJamBoard()
        OnUi(Sub()
                 Using f = Started("PType=0")
                     f.TabControlDCP.SelectedTab = f.TabPage9
                     Assert.Equal("Feeder Jam", f.BtnSenFeederJam.Text)
                     f.BtnCalibSenFeederJam.PerformClick()
                     f.BtnCalibSenManFedJam.PerformClick()
                     f.BtnCalibSenOutBinJam.PerformClick()
                     ' All three jam calibrations must finish without any prompt. In the expected
                     ' values each reading and its PWM add to 230 (50+180).
                     Assert.Empty(Messages)
                     AllColoured(Color.LightGreen, f.BtnSenFeederJam, f.BtnSenManFedJam, f.BtnSenOutBinJam)
                     Assert.Equal({"50", "50", "50"}, {f.LblSenFeederJam, f.LblSenManFedJam, f.LblSenOutBinJam}.Select(Function(l) l.Text))
                     Assert.Equal({"180", "180", "180"}, {f.LblPwmFeederJam, f.LblPwmManFedJam, f.LblPwmOutBinJam}.Select(Function(l) l.Text))
                     ' The scene is replaced with one whose jam board firmware reads 0. The form
                     ' only notices on entering the tab again, which is why it leaves to TabPage1
                     ' and comes back.
                     Bench.Scene("PType=0", "JamBoardFw=0")
                     f.TabControlDCP.SelectedTab = f.TabPage1
                     f.TabControlDCP.SelectedTab = f.TabPage9
                     ' Or makes the assertion fail if any one of the three calibrate buttons is
                     ' still enabled.
                     Assert.False(f.BtnCalibSenFeederJam.Enabled Or f.BtnCalibSenManFedJam.Enabled Or f.BtnCalibSenOutBinJam.Enabled)
                     Assert.Equal("OutBin Jam NOT present", f.BtnSenOutBinJam.Text)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' Changing printer_type rebuilds the tab order. On MC110, TabPage2 and TabPage3 are absent. On
    ''' MC210, TabPage3 is at index 3 and TabPage9 at 6. On MC320, TabPage2 takes index 6 and
    ''' TabPage9 goes.
    ''' </summary>
    <Fact>
    Public Sub PrinterTypeRearrangesTheTabsAndTheMc210Controls()
        OnUi(Sub()
                 Using f = Started("PType=0")
                     Dim pages = f.TabControlDCP.TabPages
                     Assert.Equal("MC110", f.printer_type.SelectedItem)
                     Assert.False(pages.Contains(f.TabPage2) Or pages.Contains(f.TabPage3))
                     Assert.Equal(6, pages.IndexOf(f.TabPage9))
                     f.TabControlDCP.SelectedTab = f.TabPage9
                     Assert.False(f.BtnCalibSenMag_MC210.Visible Or f.BtnSenOutput_MC210.Visible)
                     f.printer_type.SelectedItem = "MC210"
                     ' TabPage9 is selected again after the type change so its MC210-only controls
                     ' are laid out before their visibility is read.
                     f.TabControlDCP.SelectedTab = f.TabPage9
                     Assert.Equal("Sensors_MC210", f.TabPage9.Text)
                     ' IndexOf returns -1 for a page that is not in the collection, so the -1
                     ' asserts that TabPage2 was removed.
                     Assert.Equal({3, 6, -1}, {pages.IndexOf(f.TabPage3), pages.IndexOf(f.TabPage9), pages.IndexOf(f.TabPage2)})
                     Assert.True(f.BtnCalibSenMag_MC210.Visible And f.BtnSenOutput_MC210.Visible And f.LblPwmOutput_MC210.Visible)
                     Assert.False(f.BtnCalibSenOutbin_MC210.Visible)
                     f.printer_type.SelectedItem = "MC320"
                     Assert.Equal({3, 6, -1}, {pages.IndexOf(f.TabPage3), pages.IndexOf(f.TabPage2), pages.IndexOf(f.TabPage9)})
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' PType=6 is an MC210, so BtnSenAll_MC110 must cover both the shared MC110 sensors and the
    ''' MC210 output and magnetic sensors.
    ''' </summary>
    <Fact>
    Public Sub SenAllCalibratesTheMc110AndMc210Sensors()
        OnUi(Sub()
                 Using f = Started("PType=6", "BackCard=1")
                     f.TabControlDCP.SelectedTab = f.TabPage9
                     ' The same stage-then-click pattern as the MC310 test applies, with the
                     ' prompts worded for the autofeeder and the printhead.
                     Upon("insert a card in autofeeder", "BackCard=1", "ManualFeederCard=1")
                     Upon("OPEN the printhead", "BackCard=1", "ManualFeederCard=1", "Cover=open")
                     Upon("CLOSE the printhead", "BackCard=1", "ManualFeederCard=1")
                     f.BtnSenAll_MC110.PerformClick()
                     Assert.Empty(Pending())
                     AllColoured(Color.LightGreen, f.BtnSenSynchro_MC110, f.BtnSenInsert_MC110, f.BtnSenCoperchio_MC110, f.BtnSenRotazioneFO_MC110,
                                 f.BtnSenRibbonFlag_MC110, f.BtnSenOutput_MC210, f.BtnSenMag_MC210)
                     Assert.Equal({"51", "40", "51", "65"}, {f.LblSenSynchro_MC110, f.LblSenInsert_MC110, f.LblSenOutput_MC210, f.LblSenMag_MC210}.Select(Function(l) l.Text))
                     Assert.Equal("Ribbon Tagged", f.LblSenRibbonFlag_MC110.Text)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub RibbonSpeedPassesWhenEveryLevelIsInRange()
        OnUi(Sub()
                 Using f = Started()
                     f.BtnRibbonSpeed.PerformClick()
                     ' 995, 1002, 30 and 16 are the four measured levels. All of them fall inside
                     ' the form's current ranges, so no PWM search starts.
                     Assert.Equal({"995", "1002", "30", "16"}, {f.LblRibbonSpeed1, f.LblRibbonSpeed2, f.LblRibbonSpeed3, f.LblRibbonSpeed4}.Select(Function(l) l.Text))
                     AllColoured(Color.LightGreen, f.LblRibbonSpeed1, f.LblRibbonSpeed2, f.LblRibbonSpeed3, f.LblRibbonSpeed4)
                     ' The only message is the request for the measuring ribbon, joined across two
                     ' lines by vbNewLine. It shows that a passing measurement asks nothing else.
                     Assert.Equal({"Please Insert the special ribbon support used for speed measure and do NOT close the cover." & vbNewLine &
                                   "Otherwise use a new YMCKO 250 prints ribbon or rewind an used one"}, Messages)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' Raising level 3's minimum above the measured 30 makes the form search for a PWM. The labels
    ''' then read PWM=speed: level 3 goes to 92=42, which clears the minimum of 40.
    ''' </summary>
    <Fact>
    Public Sub RibbonSpeedBelowItsMinimumSearchesThePwm()
        OnUi(Sub()
                 Using f = Started()
                     f.LblRibbonMinSpeed3.Text = "40" ' the stand-in's motor is slower at level 3 than this minimum asks
                     Answer("OK", "Yes")
                     f.BtnRibbonSpeed.PerformClick()
                     Assert.Equal({"1045=995", "1052=1002", "92=42", "66=16"}, {f.LblRibbonSpeed1, f.LblRibbonSpeed2, f.LblRibbonSpeed3, f.LblRibbonSpeed4}.Select(Function(l) l.Text))
                     Assert.Equal("S:130- I:1045-1052- P:92-66, K:106", Ask("pGSF"))
                     Answer("OK", "No")
                     f.BtnRibbonSpeed.PerformClick()
                     Assert.Equal("S:130- I:1099-1099- P:80-66, K:92", Ask("pGSF"))
                     ' A minimum of 100 is one no PWM the search tries can reach, so it ends with
                     ' the change-motor message and a red level 3.
                     f.LblRibbonMinSpeed3.Text = "100"
                     Answer()
                     f.BtnRibbonSpeed.PerformClick()
                     Assert.True(Said("Right PWM value NOT found, please CHANGE the ribbon motor."))
                     Assert.Equal(Color.Red, f.LblRibbonSpeed3.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub LedCalibrationNeedsAKnownRibbon()
        OnUi(Sub()
                 ' Firmware 1.00.01 shows the separate yellow and blue LED buttons, which the
                 ' default firmware hides (see the next test). Ribbon tag 000099 is a ribbon the
                 ' form rejects.
                 Using f = Started("FwVersion=1.00.01", "RibbonTag=000099")
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     Assert.True(f.BtnCalibSenYellowLed.Visible And f.BtnCalibSenBlueLed.Visible)
                     f.BtnCalibSenYellowLed.PerformClick()
                     Assert.True(Said("WRONG RIBBON: Please INSERT the Ribbon Support with 5 panel ribbon YMCKO(code PR000031)"))
                     ' A rejected ribbon leaves the LED button DarkGray rather than red: no
                     ' calibration was attempted.
                     Assert.Equal(Color.DarkGray, f.BtnSenYellowLed.BackColor)
                     ' Dropping the RibbonTag entry from the scene lets the next yellow
                     ' calibration see an accepted ribbon.
                     Bench.Scene("FwVersion=1.00.01")
                     f.BtnCalibSenYellowLed.PerformClick()
                     Ask("mFp 2") ' the operator turns the ribbon so that its cyan panel lies under the sensors
                     f.BtnCalibSenBlueLed.PerformClick()
                     AllColoured(Color.LightGreen, f.BtnSenYellowLed, f.BtnSenBlueLed)
                     ' As with the other sensors, each LED reading and its PWM add to 230 here
                     ' (60+170).
                     Assert.Equal({"60", "170", "60", "170"}, {f.LblSenYellowLed, f.LblPwmYellowLed, f.LblSenBlueLed, f.LblPwmBlueLed}.Select(Function(l) l.Text))
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub AutoCalibrationAndCheckLedLetNext4MoveOn()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     ' On the default firmware the per-LED buttons are hidden, so only the auto
                     ' calibration and the check path remain.
                     Assert.False(f.BtnCalibSenYellowLed.Visible Or f.BtnCalibSenBlueLed.Visible)
                     f.BtnAutoCalibPanelSensor.PerformClick()
                     Assert.Equal(Color.LightGreen, f.BtnAutoCalibPanelSensor.BackColor)
                     ' The ten labels hold one yellow (Y) and one blue (B) reading for each of the
                     ' five panels Y, M, C, K and O. The expected readings are 50 or 250 depending
                     ' on the LED and panel.
                     Assert.Equal({"50", "250", "250", "250", "250", "50", "250", "250", "50", "50"},
                                  {f.LblYY, f.LblBY, f.LblYM, f.LblBM, f.LblYC, f.LblBC, f.LblYK, f.LblBK, f.LblYO, f.LblBO}.Select(Function(l) l.Text))
                     Assert.Equal({"180", "180"}, {f.LblPwmYellowLed, f.LblPwmBlueLed}.Select(Function(l) l.Text))
                     ' The labels are blanked and greyed before the check, so BtnCheckLed has to
                     ' fill and colour every one itself. Otherwise the green left by the auto
                     ' calibration would pass the assertion without the check doing anything.
                     For Each l In f.PanelSenLed.Controls.OfType(Of Label)()
                         l.Text = "" : l.BackColor = Color.DarkGray
                     Next
                     Answer()
                     f.BtnCheckLed.PerformClick()
                     Assert.Equal({"INSERT the ribbon support with an YMCKO ribbon"}, Messages)
                     AllColoured(Color.LightGreen, f.PanelSenLed.Controls.OfType(Of Label)().ToArray())
                     Assert.Equal("250", f.LblBK.Text)
                     f.BtnNext4.PerformClick()
                     Assert.Equal(1, CInt(Field(f, "TabSelected"))) ' moved on (the LED tab is the last one here, so the shown tab stays)
                     Dim record = CType(Field(f, "MyDcpDbStruct"), SyvoRia.DcpDBStruct)
                     ' The stored record must keep the yellow LED's calibration, reading 50 with
                     ' PWM 180, along with two of the check readings, 250 and 50.
                     Assert.Equal({50, 180, 250, 50}, {record.SensLedGiallo, record.PwmLedGiallo, record.CheckYB, record.CheckOB})
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ' A ribbon without its Y, M and C panels: the panels read wrong, and so does the auto calibration.
    <Fact>
    Public Sub PanelsReadingOutOfTheirBandFailTheAutoCalibration()
        ' With the Y, M and C panels missing, the four readings taken on them are red while the
        ' rest stay green. One red reading is enough to turn the auto calibration button red.
        OnUi(Sub()
                 Using f = Started("Ribbon=KO")
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     f.BtnAutoCalibPanelSensor.PerformClick()
                     AllColoured(Color.Red, f.LblBY, f.LblYM, f.LblBM, f.LblYC)
                     AllColoured(Color.LightGreen, f.LblYY, f.LblBC, f.LblYK, f.LblBK, f.LblYO, f.LblBO)
                     Assert.Equal(Color.Red, f.BtnAutoCalibPanelSensor.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' Type=2 is the printer on which ribbon tag 000238 must be accepted: the auto calibration runs
    ''' without the WRONG RIBBON message and passes.
    ''' </summary>
    <Fact>
    Public Sub YmckokRibbonIsTakenOnTheType2Printer()
        OnUi(Sub()
                 Using f = Started("Type=2", "RibbonTag=000238")
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     f.BtnAutoCalibPanelSensor.PerformClick()
                     Assert.False(Said("WRONG RIBBON"))
                     Assert.Equal(Color.LightGreen, f.BtnAutoCalibPanelSensor.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub UncalibratedLedsCheckRedAndNext4StaysPut()
        OnUi(Sub()
                 Using f = Started()
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     ' Answering Yes to the "not calibrated" question lets the check run anyway.
                     Answer("Yes")
                     f.BtnCheckLed.PerformClick()
                     Assert.True(Said("The leds are NOT calibrated, would you check the led anyway?"))
                     ' The red labels are exactly the four whose value was 50 after a successful
                     ' auto calibration (YY, BC, YO, BO). The six expected at 250 pass.
                     AllColoured(Color.Red, f.LblYY, f.LblBC, f.LblYO, f.LblBO)
                     AllColoured(Color.LightGreen, f.LblBY, f.LblYM, f.LblBM, f.LblYC, f.LblYK, f.LblBK)
                     Answer()
                     f.BtnNext4.PerformClick()
                     Assert.True(Said("Calibration of yellow and blue leds failed"))
                     ' TabSelected stays 0, which shows that Next4 did not move on after the
                     ' failed LED calibration.
                     Assert.Equal(0, CInt(Field(f, "TabSelected")))
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub RefusedAutoCalibrationRunsTheSensorCheckAndFails()
        OnUi(Sub()
                 ' With the cover open, the printer refuses the auto calibration. The form then
                 ' falls back to a sensor check because the yellow reading is 0, and that check
                 ' fails too.
                 Using f = Started("Cover=open")
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     f.BtnAutoCalibPanelSensor.PerformClick()
                     Assert.True(Said("Print head cover open error"))
                     Assert.True(Said("Checking yellow and blue sensors as the yellow sensor value is 0"))
                     Assert.True(Said("Auto calibration failed, try manually calibration of Yellow and Blue sensor separately"))
                     Assert.Equal(Color.Red, f.BtnAutoCalibPanelSensor.BackColor)
                     ' The fallback check still writes its readings: 102 for YY, BO and YO, and
                     ' 255 for BY.
                     Assert.Equal({"102", "255", "102", "102"}, {f.LblYY, f.LblBY, f.LblBO, f.LblYO}.Select(Function(l) l.Text))
                     f.Close()
                 End Using
             End Sub)
    End Sub

End Class
