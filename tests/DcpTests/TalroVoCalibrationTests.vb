' 001_TalroVo: sensors, start sentinels, ribbon panel LEDs, offsets and the test print.
Public Class TalroVoCalibrationTests

    <Fact>
    Public Sub SensorsAllGreenMoveOnToTheSmartTab()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' FieldInfo.SetValue does not narrow an Integer to a Byte, so the value is converted
            ' with CByte before it is stored in TabSelected.
            f.GetType().GetField("TabSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, CByte(1)) ' as Next on tab 1 leaves it
            f.TabControlDCP.SelectedTab = f.TabPage2
            Assert.True(f.BtnCalibSenInsert.Enabled)
            Assert.True(f.BtnCalibSensMag.Enabled)
            ' Each Upon pairs the text of a prompt with the scene entries the test expects to
            ' apply once that prompt is shown; together they cover the manual feeder card and the
            ' cover steps that BtnSenAll goes through.
            Upon("Insert a card into manual feeder", "ManualFeederCard=1")
            Upon("OPEN Ribbon-Printhead", "Cover=open")
            Upon("CLOSE Ribbon-Printhead", "Cover=closed")
            f.BtnSenAll.PerformClick()
            ' An empty Pending() shows that none of the three prompts registered above is left
            ' unused after the full sensor run.
            Assert.Empty(Pending())
            For Each b In {f.BtnSenSynchro, f.BtnSenOutput, f.BtnSenOutbin, f.BtnSenInsert, f.BtnSensMag, f.BtnSenCoperchio, f.BtnSenRotazioneFO, f.BtnSenRibbonFlag, f.BtnSenTag}
                Assert.Equal(Color.LightGreen, b.BackColor)
            Next
            ' The readings 51 and 78 and the PWM value 179 are checked as exact label texts.
            Assert.Equal("51", f.LblSenSynchro.Text)
            Assert.Equal("179", f.LblPwmSynchro.Text)
            Assert.Equal("78", f.LblSenOutbin.Text)
            Assert.Equal("Ribbon Tagged", f.LblSenTag.Text)
            Assert.True(Said("Insert 33 cards into outbin box"))
            Assert.True(Said("Printhead cooling fan is on?"))
            f.BtnNext2.PerformClick()
            ' With every sensor green, BtnNext2 is expected to move on to TabPage3_1.
            Assert.Same(f.TabPage3_1, f.TabControlDCP.SelectedTab)
            Assert.Equal("DCP Contact Reader 0" & vbCrLf & "DCP Contactless Reader 0" & vbCrLf, f.TxtReaders.Text) ' the smart tab's entry ran
        End Sub)
    End Sub

    <Fact>
    Public Sub NoCardAtTheInsertPromptTurnsRedAndKeepsTheTab()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage2
            ' No Upon is registered here, so no card arrives at the insert prompt and the insert
            ' sensor is expected to turn red.
            f.BtnCalibSenInsert.PerformClick()
            Assert.True(Said("Insert a card into manual feeder"))
            Assert.Equal(Color.Red, f.BtnSenInsert.BackColor)
            Answer()
            f.BtnCheckSenCoperchio.PerformClick()
            Assert.Equal(Color.Red, f.BtnSenCoperchio.BackColor)
            ' The cover check is expected to fail red without ever asking to close the cover.
            Assert.False(Said("CLOSE Ribbon-Printhead"))
            f.BtnNext2.PerformClick()
            ' While any sensor is red, BtnNext2 only asks for the red calibrations to be run again
            ' and leaves the selection on TabPage2.
            Assert.True(Said("Please run another time calibration in red"))
            Assert.Same(f.TabPage2, f.TabControlDCP.SelectedTab)
        End Sub)
    End Sub

    ' Both forms of CalibrateSensor: synchro from the lowest PWM, outbin from a start value.
    <Fact>
    Public Sub ARefusedSensorStepIsSaidAndEndsTheCalibration()
        UseProgram("001_TalroVo")
        Scene("Refuse=10 pSST")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage2
            ' Each calibration button is clicked after Answer() and must report "Sensor Error";
            ' the loop runs the same checks on both buttons.
            For Each b In {f.BtnCalibSenSynchro, f.BtnCalibSenOutbin}
                Answer()
                b.PerformClick()
                Assert.True(Said("Sensor Error"))
                ' After the error the button is expected to be enabled again, so the operator can
                ' retry the step.
                Assert.True(b.Enabled)
            Next
            Assert.NotEqual(Color.LightGreen, f.BtnSenSynchro.BackColor)
            Assert.NotEqual(Color.LightGreen, f.BtnSenOutbin.BackColor)
        End Sub)
    End Sub

    <Fact>
    Public Sub WithoutManualFeederMagneticAndSmartModuleTheirStepsAndTabAreSkipped()
        UseProgram("001_TalroVo")
        ' A scene without manual feeder, magnetic and smart modules, set before the window opens.
        Scene("ManualFeeder=0", "Magnetic=0", "Smart=0")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage2
            ' With no manual feeder, its calibration button is expected to be disabled and the
            ' sensor button to read "NOT PRESENT"; GrpStartSentinel is expected to be disabled as
            ' well.
            Assert.False(f.BtnCalibSenInsert.Enabled)
            Assert.Equal("Manual Card Input NOT PRESENT", f.BtnSenInsert.Text)
            Assert.False(f.GrpStartSentinel.Enabled)
            ' Every scene list here restates the three absent modules next to the cover change.
            Upon("OPEN Ribbon-Printhead", "Cover=open", "ManualFeeder=0", "Magnetic=0", "Smart=0")
            Upon("CLOSE Ribbon-Printhead", "ManualFeeder=0", "Magnetic=0", "Smart=0")
            f.BtnSenAll.PerformClick()
            Assert.Empty(Pending())
            ' The outbin prompt asks for 88 cards in this scene, against 33 in the fully equipped
            ' run above.
            Assert.True(Said("Insert 88 cards into outbin box"))
            Assert.False(Said("Insert a card into manual feeder"))
            ' DarkGray marks the skipped insert step, separate from the red of a failure and the
            ' green of a pass.
            Assert.Equal(Color.DarkGray, f.BtnSenInsert.BackColor)
            f.BtnNext2.PerformClick()
            ' With no smart module, BtnNext2 passes over TabPage3_1 and goes straight to TabPage4.
            Assert.Same(f.TabPage4, f.TabControlDCP.SelectedTab)
        End Sub)
    End Sub

    <Fact>
    Public Sub RibbonFlagCheckWithTheCoverOpenIsRed()
        UseProgram("001_TalroVo")
        Scene("Cover=open")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage2
            ' With the cover open the ribbon flag check is expected to stop at the cover message,
            ' before the cooling fan question, and turn red.
            f.BtnCheckSenRibbonFlag.PerformClick()
            Assert.True(Said("Cover NOT closed"))
            Assert.False(Said("Printhead cooling fan is on?"))
            Assert.Equal(Color.Red, f.BtnSenRibbonFlag.BackColor)
        End Sub)
    End Sub

    <Fact>
    Public Sub StartSentinelsAreReadTypedAndWritten()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage2
            f.TxtSSTrack1.Clear()
            ' The expected texts fit a filter that drops non-digits and any keystroke taking the
            ' value above 255: "2x6" gives "26", and in "25609" the 6 (256) and the 9 (2509) are
            ' dropped, leaving "250".
            Type(f.TxtSSTrack1, "2x6")
            Assert.Equal("26", f.TxtSSTrack1.Text)
            f.TxtSSTrack2.Clear()
            Type(f.TxtSSTrack2, "25609")
            Assert.Equal("250", f.TxtSSTrack2.Text)
            ' Setting Text directly raises no key events, so this value reaches the write path
            ' unfiltered.
            f.TxtSSTrack3.Text = "7"
            f.BtnSetSS.PerformClick()
            ' Track 1 is cleared before BtnGetSS, so the text it shows afterwards can only come
            ' from the read.
            f.TxtSSTrack1.Clear()
            f.BtnGetSS.PerformClick()
            Assert.Equal({"26", "250", "7"}, {f.TxtSSTrack1.Text, f.TxtSSTrack2.Text, f.TxtSSTrack3.Text})
            Assert.Empty(Messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub StartSentinelAboveByteRangeIsRefused()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage2
            ' Text is set directly, past the keystroke filter, so it is the write itself that must
            ' refuse "300".
            f.TxtSSTrack1.Text = "300"
            f.BtnSetSS.PerformClick()
            Assert.True(Said("Start Sentinel not correctly written"))
            f.BtnGetSS.PerformClick()
            ' After the refused write, the read returns "37" for track 1, so the refused value was
            ' not stored.
            Assert.Equal("37", f.TxtSSTrack1.Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub LedsCalibratedAndCheckedGreenMoveOn()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage4
            ' The panel prompt is answered with a C ribbon and the YMCKO prompt with a YMCKO
            ' ribbon.
            Upon("BLUE panel under sensor", "Ribbon=C")
            Upon("with an YMCKO ribbon", "Ribbon=YMCKO")
            f.BtnCalibSenYellowLed.PerformClick()
            f.BtnCalibSenBlueLed.PerformClick()
            Assert.Equal(Color.LightGreen, f.BtnSenYellowLed.BackColor)
            Assert.Equal(Color.LightGreen, f.BtnSenBlueLed.BackColor)
            ' The yellow LED reading 60 and its PWM value 170 shown here are the values later
            ' expected in the record after BtnNext4.
            Assert.Equal("60", f.LblSenYellowLed.Text)
            Assert.Equal("170", f.LblPwmYellowLed.Text)
            f.BtnCheckLed.PerformClick()
            Assert.Empty(Pending())
            Assert.False(Said("The leds are NOT calibrated"))
            ' After BtnCheckLed each of the ten labels must be green; the first two are also
            ' checked for their readings 60 and 255.
            For Each l In {f.LblYY, f.LblBY, f.LblYM, f.LblBM, f.LblYC, f.LblBC, f.LblYK, f.LblBK, f.LblYO, f.LblBO}
                Assert.Equal(Color.LightGreen, l.BackColor)
            Next
            Assert.Equal("60", f.LblYY.Text)
            Assert.Equal("255", f.LblBY.Text)
            f.BtnNext4.PerformClick()
            Assert.Same(f.TabPage6, f.TabControlDCP.SelectedTab)
            ' Field reads the private MyDcpDbStruct after BtnNext4; CheckYY and PwmLedGiallo must
            ' hold the label values, read through CStr.
            Dim record = Field(f, "MyDcpDbStruct")
            Assert.Equal("60", CStr(Field(record, "CheckYY")))
            Assert.Equal("170", CStr(Field(record, "PwmLedGiallo")))
        End Sub)
    End Sub

    <Fact>
    Public Sub AutoCalibrationFillsTheTenLabels()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage4
            f.BtnAutoCalibPanelSensor.PerformClick()
            Assert.Equal(Color.LightGreen, f.BtnAutoCalibPanelSensor.BackColor)
            ' The ten label texts are read in the same fixed order as the expected array, so a
            ' value in the wrong label fails the test.
            Assert.Equal({"50", "250", "250", "250", "250", "50", "250", "250", "50", "50"}, {f.LblYY, f.LblBY, f.LblYM, f.LblBM, f.LblYC, f.LblBC, f.LblYK, f.LblBK, f.LblYO, f.LblBO}.Select(Function(l) l.Text).ToArray())
            ' Both PWM labels are expected to read 180 after the auto calibration.
            Assert.Equal("180", f.LblPwmYellowLed.Text)
            Assert.Equal("180", f.LblPwmBlueLed.Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub AutoCalibrationWithTheCoverOpenFails()
        UseProgram("001_TalroVo")
        Scene("Cover=open")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage4
            f.BtnAutoCalibPanelSensor.PerformClick()
            Assert.True(Said("Print head cover open error")) ' the refused pAS 2, read from the reply's end
            Assert.Equal(Color.Red, f.BtnAutoCalibPanelSensor.BackColor)
            Assert.True(Said("Auto calibration failed"))
        End Sub)
    End Sub

    <Fact>
    Public Sub UncalibratedLedsCheckedAnywayFailAndKeepTheTab()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage4
            f.BtnCheckLed.PerformClick()
            Assert.True(Said("The leds are NOT calibrated"))
            ' Without calibration only LblYY turns red while LblBY is green, and that single red
            ' label is enough to fail the check.
            Assert.Equal(Color.Red, f.LblYY.BackColor)
            Assert.Equal(Color.LightGreen, f.LblBY.BackColor)
            f.BtnNext4.PerformClick()
            ' BtnNext4 refuses while the LEDs failed and leaves the selection on TabPage4.
            Assert.True(Said("Calibration of yellow and blue leds failed"))
            Assert.Same(f.TabPage4, f.TabControlDCP.SelectedTab)
        End Sub)
    End Sub

    <Fact>
    Public Sub OffsetsMovedSavedAndPrintedMoveOn()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage6
            ' All six offset boxes, current and new, start at "0".
            Assert.Equal({"0", "0", "0", "0", "0", "0"}, {f.TxtActualXoffset.Text, f.TxtActualYoffset.Text, f.TxtActualENDoffset.Text, f.TxtXoffset.Text, f.TxtYoffset.Text, f.TxtEndOffset.Text})
            ' The first left move from 0 reports "overflow", and the X offset is expected to stay
            ' at "0".
            Press(f.BtnOffsetLeft)
            Assert.True(Said("overflow"))
            Assert.Equal("0", f.TxtXoffset.Text)
            ' A correction of 5 is the step the following presses use; after them the X, Y and End
            ' boxes must each read "5".
            f.TxtOffsetCorrection.Text = "5"
            Press(f.BtnOffsetRight)
            Press(f.BtnOffsetDown)
            Press(f.BtnOffsetDown)
            Press(f.BtnOffsetUp)
            Assert.Equal({"5", "5", "5"}, {f.TxtXoffset.Text, f.TxtYoffset.Text, f.TxtEndOffset.Text})
            ' After saving, the three current offset boxes show the saved values.
            Press(f.BtnSaveOffset)
            Assert.Equal({"5", "5", "5"}, {f.TxtActualXoffset.Text, f.TxtActualYoffset.Text, f.TxtActualENDoffset.Text})
            ' Sending the file is what enables BtnPrint1.
            Press(f.BtnSendFileToPrint1)
            Assert.True(f.BtnPrint1.Enabled)
            Press(f.BtnPrint1)
            Assert.Equal(Color.LightGreen, f.BtnPrint1.BackColor)
            Press(f.BtnNext6)
            Assert.Same(f.TabPage7, f.TabControlDCP.SelectedTab)
            Dim record = Field(f, "MyDcpDbStruct")
            Assert.Equal("5", CStr(Field(record, "XOffset")))
            ' Re-entering TabPage6 after leaving it shows the saved Y offset again.
            f.TabControlDCP.SelectedTab = f.TabPage6
            Assert.Equal("5", f.TxtActualYoffset.Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub OffsetFilesThatMayOnlyBeReadAreSent()
        UseProgram("001_TalroVo")
        Dim prn As String = IO.Path.Combine(Application.StartupPath, "Offset.prn")
        ' held open by another reader that lets others read them, not write them
        Using held As New IO.FileStream(prn, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read), heldK As New IO.FileStream(prn & ".k", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            InWindow(Of TalroVo.Form1)(Sub(f)
                f.TabControlDCP.SelectedTab = f.TabPage6
                ' The held streams allow only read access from other opens, so saving and sending
                ' must open Offset.prn and Offset.prn.k for reading only, or a sharing error would
                ' add a message.
                Press(f.BtnSaveOffset)
                Press(f.BtnSendFileToPrint1)
                Assert.True(f.BtnPrint1.Enabled)
                Assert.Empty(Messages)
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub PrintWithAnEmptyFeederFailsUntilThePathIsCleaned()
        UseProgram("001_TalroVo")
        ' With no cards in the feeder, the print is expected to fail with "Card not browsed".
        Scene("FeederCards=0")
        InWindow(Of TalroVo.Form1)(Sub(f)
            f.TabControlDCP.SelectedTab = f.TabPage6
            f.BtnSendFileToPrint1.PerformClick()
            f.BtnPrint1.PerformClick()
            Assert.True(Said("Card not browsed"))
            Assert.Equal(Color.Red, f.BtnPrint1.BackColor)
            ' BtnNext6 refuses while the print is red and asks for the path to be cleaned and the
            ' print retried.
            f.BtnNext6.PerformClick()
            Assert.True(Said("Card Not correctly printed, Clean path and retry"))
            Assert.Same(f.TabPage6, f.TabControlDCP.SelectedTab)
            ' Scene() is called with no entries before the cleaning step, so the retried print
            ' runs without the empty feeder and is expected to turn green.
            Scene()
            f.BtnCleanPath1.PerformClick()
            Assert.True(f.BtnPrint1.Enabled)
            f.BtnPrint1.PerformClick()
            Assert.Equal(Color.LightGreen, f.BtnPrint1.BackColor)
        End Sub)
    End Sub

End Class
