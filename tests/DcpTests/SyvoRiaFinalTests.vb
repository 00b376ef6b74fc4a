' 002_SyvoRia: offsets and test print (TabPage6), cleaning, printhead serial, project code, command box
' and the navigation of the final test pages.
Public Class SyvoRiaFinalTests

    ' The print image the printer stand-in holds now, and the bytes of a file beside the program.
    Private Shared Function PrinterImage() As Byte()
        ' ThePrinter is a private shared field of UsbDriver, so it is read with Static binding and
        ' no instance; Field then takes its Image, the print data the printer holds.
        Dim p = GetType(DcpPrinter.UsbDriver).GetField("ThePrinter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return CType(Field(p, "Image"), Byte())
    End Function

    Private Shared Function FileBytes(name As String) As Byte()
        ' Files are looked up beside the running program through Application.StartupPath, where
        ' these tests expect Offset.prn, Offset_black.prn and Margins.prn.
        Return IO.File.ReadAllBytes(IO.Path.Combine(Application.StartupPath, name))
    End Function

    Private Shared Sub Heard(text As String)
        ' On failure the assert message lists every message said, joined with " | ", so a wrong or
        ' missing text shows what was said instead.
        Assert.True(Said(text), "not said: " & text & " | said: " & String.Join(" | ", Messages))
    End Sub

    Private Shared Function PrintButtons(f As SyvoRia.Form1) As List(Of Button)
        ' Only the tab's direct children are searched, since Controls.OfType does not descend into
        ' containers, and a button counts only if its text is exactly PRINT.
        Return f.TabPage7.Controls.OfType(Of Button)().Where(Function(b) b.Text = "PRINT").ToList()
    End Function

    ' --- 1. Offsets and test print ---

    <Fact>
    Public Sub OffsetsAreLoadedAdjustedSavedAndPrinted()
        UseSyvoRiaWithSerial()
        ' The offsets are set in the printer before the window opens, in the order X, Y, End,
        ' Peel, so the offset page loads 17, 10 and 39 when it is reached.
        Ask("pSOC 17 10 39 42")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.BtnNext1.PerformClick()
                      Assert.Equal({"17", "10", "39"}, {f.TxtXoffset.Text, f.TxtYoffset.Text, f.TxtEndOffset.Text})
                      Assert.Equal("17", f.TxtActualXoffset.Text)
                      ' Print stays disabled until a file has been sent to the printer.
                      Assert.False(f.BtnPrint1.Enabled)
                      f.TxtOffsetCorrection.Select()
                      ' With a correction of 2, right adds 2 to both X and End and up takes 2 from
                      ' Y: X 17 → 19, End 39 → 41, Y 10 → 8.
                      f.TxtOffsetCorrection.Text = "2"
                      Press(f.BtnOffsetRight)
                      Press(f.BtnOffsetUp)
                      Assert.Equal({"19", "8", "41"}, {f.TxtXoffset.Text, f.TxtYoffset.Text, f.TxtEndOffset.Text})
                      Press(f.BtnSaveOffset)
                      ' Saving writes the offsets as three-digit numbers and leaves Peel at 42;
                      ' the actual X box then follows the saved X.
                      Assert.Equal("X:019 Y:008 End:041 Peel:042", Ask("pGOC"))
                      Assert.Equal("19", f.TxtActualXoffset.Text)
                      ' Saving also sends the offset print file: the printer holds the bytes of
                      ' Offset.prn.k, and Print then succeeds green.
                      Assert.Equal(FileBytes("Offset.prn.k"), PrinterImage())
                      f.BtnPrint1.PerformClick()
                      Assert.Equal(Color.LightGreen, f.BtnPrint1.BackColor)
                      Assert.Empty(Messages)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ArrowPastZeroIsSaidAndLeavesTheOffset()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.BtnNext1.PerformClick()
                      ' The default offsets are 0, so one step left would go below zero; it gives
                      ' a single message and X stays 0.
                      f.BtnOffsetLeft.PerformClick()
                      Assert.Single(Messages)
                      Assert.Equal("0", f.TxtXoffset.Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub MarginsFileIsSentThenPrintedAndEjected()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.BtnNext1.PerformClick()
                      ' Sending the margins file enables Print; the printed image is Margins.prn
                      ' and the card leaves the path, every position back to 0.
                      f.BtnSendFileToPrint1.PerformClick()
                      Assert.True(f.BtnPrint1.Enabled)
                      f.BtnPrint1.PerformClick()
                      Assert.Equal(FileBytes("Margins.prn"), PrinterImage())
                      Assert.Equal(Color.LightGreen, f.BtnPrint1.BackColor)
                      Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard"))
                      Assert.Empty(Messages)
                  End Sub)
    End Sub

    <Fact>
    Public Sub BlackOnlyPrinterSavesTheBlackFileAndPrintsOnlyBlack()
        ' With these scene lines Save sends Offset_black.prn while Button40 sends Offset.prn, and
        ' both files print green.
        UseSyvoRiaWithSerial("Type=4", "Ribbon=K")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.BtnNext1.PerformClick()
                      f.BtnSaveOffset.PerformClick()
                      Assert.Equal(FileBytes("Offset_black.prn"), PrinterImage())
                      f.BtnPrint1.PerformClick()
                      Assert.Equal(Color.LightGreen, f.BtnPrint1.BackColor)
                      f.Button40.PerformClick()
                      Assert.Equal(FileBytes("Offset.prn"), PrinterImage())
                      f.BtnPrint1.PerformClick()
                      Assert.Equal(Color.LightGreen, f.BtnPrint1.BackColor)
                      Assert.Empty(Messages)
                  End Sub)
    End Sub

    <Fact>
    Public Sub PrintStopsRedWithTheStagesMessageAndCleanPathClearsIt()
        ' An empty feeder stops Print red with "Card not browsed" and disables it until the path
        ' is cleaned.
        UseSyvoRiaWithSerial("FeederCards=0")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.BtnNext1.PerformClick()
                      f.Button40.PerformClick()
                      f.BtnPrint1.PerformClick()
                      Assert.Equal(Color.Red, f.BtnPrint1.BackColor)
                      Heard("Card not browsed")
                      Assert.False(f.BtnPrint1.Enabled)
                      f.BtnCleanPath1.PerformClick()

                      ' With the ribbon failing, the print stops at the yellow panel and the card
                      ' stays at the print position, Prn:1.
                      Scene("Ribbon=KO")
                      Answer()
                      f.BtnPrint1.PerformClick()
                      Assert.Equal(Color.Red, f.BtnPrint1.BackColor)
                      Heard("Print on yellow panel failed")
                      Assert.Equal("Prn:1 Flip:0 Smart:0", Ask("pGPCard"))

                      ' Cleaning the path takes that card out, enables Print again and takes it
                      ' off red.
                      f.BtnCleanPath1.PerformClick()
                      Assert.Equal("Prn:0 Flip:0 Smart:0", Ask("pGPCard"))
                      Assert.True(f.BtnPrint1.Enabled)
                      Assert.NotEqual(Color.Red, f.BtnPrint1.BackColor)
                  End Sub)
    End Sub

    <Fact>
    Public Sub SendOffsetFileWithoutTheFileIsSaid()
        UseSyvoRiaWithSerial()
        ' Without Offset.prn beside the program, Button40 reports the download failure and leaves
        ' the send button enabled for another try.
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Offset.prn"))
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.BtnNext1.PerformClick()
                      f.Button40.PerformClick()
                      Heard("File download failed")
                      Assert.True(f.BtnSendFileToPrint1.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub SendFileWithoutPrinterSaysUsbKo()
        UseSyvoRiaWithSerial()
        Scene("Power=0")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage6
                      ' With the printer powered off, the send button reports USB KO and Print
                      ' stays disabled.
                      Answer()
                      f.BtnSendFileToPrint1.PerformClick()
                      Heard("USB communication KO")
                      Assert.False(f.BtnPrint1.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub NextOnOffsetPageWantsAGreenPrintAndRecordsTheOffsets()
        UseSyvoRiaWithSerial()
        Ask("pSOC 17 10 39 42")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.BtnNext1.PerformClick()
                      ' Next refuses to leave the offset page until a print is green.
                      f.BtnNext6.PerformClick()
                      Heard("At least you have to print a card")
                      Assert.Same(f.TabPage6, f.TabControlDCP.SelectedTab)

                      f.Button40.PerformClick()
                      f.BtnPrint1.PerformClick()
                      f.BtnNext6.PerformClick()
                      Assert.Same(f.TabPage7, f.TabControlDCP.SelectedTab)
                      ' The record keeps the offsets read from the printer, 17, 10, 39 and 42,
                      ' including Peel, which the page does not show.
                      Dim db = Field(f, "MyDcpDbStruct")
                      Assert.Equal({17, 10, 39, 42}, {CInt(Field(db, "XOffset")), CInt(Field(db, "YOffset")), CInt(Field(db, "EndOffset")), CInt(Field(db, "PeelOffset"))})
                  End Sub)
    End Sub

    ' --- 4. Cleaning ---

    <Fact>
    Public Sub FinalCleaningRunsTheCleaningCardAndClosesTheLink()
        ' With no ribbon and a card at the back, both prompts are answered OK; the cleaning passes
        ' and DCPHandle ends at 0, the closed link.
        UseSyvoRiaWithSerial("Ribbon=none", "BackCard=1")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage7
                      Answer("OK", "OK")
                      f.BtnFinalClean.PerformClick()
                      Heard("Please insert a cleaning card from the back")
                      Heard("Open the printhead cover to do the rollers cleaning")
                      Assert.NotEqual(Color.Red, f.BtnFinalClean.BackColor)
                      Assert.Equal(0, CInt(Field(f, "DCPHandle")))
                  End Sub)
    End Sub

    <Fact>
    Public Sub CleaningRefusalsAreSaidAndTurnRed()
        ' With the default ribbon in place, cleaning asks for the ribbon to be removed and turns
        ' red.
        UseSyvoRiaWithSerial("BackCard=1")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage7
                      Answer("OK")
                      f.BtnFinalClean.PerformClick()
                      Heard("Remove the ribbon inside the printer and retry")
                      Assert.Equal(Color.Red, f.BtnFinalClean.BackColor)

                      ' The ribbon is gone but no card is at the back, so the advanced cleaning
                      ' reports a manual insertion error and turns red.
                      Scene("Ribbon=none", "BackCard=0")
                      Answer("OK")
                      f.AdvanceCleaningButton.PerformClick()
                      Heard("Manual Insertion Error")
                      Assert.Equal(Color.Red, f.AdvanceCleaningButton.BackColor)
                  End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedCleaningTurnsGreen()
        UseSyvoRiaWithSerial("Ribbon=none", "BackCard=1")
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage7
                      Answer("OK", "OK")
                      f.AdvanceCleaningButton.PerformClick()
                      Assert.Equal(Color.LightGreen, f.AdvanceCleaningButton.BackColor)
                      Heard("Open the printhead cover")
                  End Sub)
    End Sub

    <Fact>
    Public Sub CountersResetAndDefaultContrastAndBurns()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage7
                      ' Button37 turns green with no message; Button27's restart message is the
                      ' only one the test expects across both clicks.
                      f.Button37.PerformClick()
                      Assert.Equal(Color.LightGreen, f.Button37.BackColor)
                      f.Button27.PerformClick()
                      Assert.Equal({"Please restart the printer for the changes to be effected"}, Messages)
                  End Sub)
    End Sub

    ' --- 5. Printhead serial, project code, command box ---

    <Fact>
    Public Sub PrintheadSerialMustHaveTwelveDigits()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' Twelve digits are written with no message; five digits give the wrong
                      ' serial message.
                      f.TxtHeadSn.Text = "123456789012"
                      f.BtnWritePhSn.PerformClick()
                      Assert.Empty(Messages)
                      f.TxtHeadSn.Text = "12345"
                      f.BtnWritePhSn.PerformClick()
                      Heard("Wrong printhead serial number")
                  End Sub)
    End Sub

    <Fact>
    Public Sub ProjectCodeIsPaddedSetAfterYesAndReadBack()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' The code is padded with leading zeros to eight digits, 1234 → 00001234,
                      ' and is written only after a Yes: after No the printer still reports
                      ' 00000000.
                      f.TxtProjectCode.Text = "1234"
                      Answer("No")
                      f.BtnSetProjectCode.PerformClick()
                      Assert.Equal("MCode:00000000", Ask("pGMCode"))
                      Answer("Yes")
                      f.BtnSetProjectCode.PerformClick()
                      Heard("ribbons with project code 1234")
                      Assert.Equal("MCode:00001234", Ask("pGMCode"))
                      f.TxtProjectCode.Text = ""
                      ' Get reads the code back in its padded form, replacing the emptied box.
                      f.BtnGetProjectCode.PerformClick()
                      Assert.Equal("00001234", f.TxtProjectCode.Text)
                      ' A zero code is refused with its own message, apart from the one for a
                      ' value that is no whole number, such as 12.5.
                      f.TxtProjectCode.Text = "0"
                      Answer()
                      f.BtnSetProjectCode.PerformClick()
                      Heard("Please insert a valid project code")
                      f.TxtProjectCode.Text = "12.5"
                      Answer()
                      f.BtnSetProjectCode.PerformClick()
                      Heard("Wrong Project Code")
                  End Sub)
    End Sub

    <Fact>
    Public Sub CommandBoxSendsOnButtonAndEnterAndClears()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' Only the part before " - " is sent, so the window shows pGOC; Enter in the
                      ' box sends just as the button does.
                      f.CmbCommand.Text = "pGOC - offsets"
                      f.BtnSendCommand.PerformClick()
                      f.CmbCommand.Text = "pSOC 1"
                      Type(f.CmbCommand, vbCr)
                      ' Each line holds the command, "->", then the reply with ACK, or the error
                      ' text with NACK; pSOC with one parameter gives the count error. The two
                      ' replaces let LF and CrLf endings compare alike: CrLf becomes Cr Cr Lf,
                      ' then Cr Cr becomes Cr, giving CrLf again.
                      Assert.Equal("pGOC->X:000 Y:000 End:000 Peel:000<ACK>" & vbCrLf & "Number of parameters Error-> <NACK>" & vbCrLf, f.TxtCmdWindow.Text.Replace(vbLf, vbCrLf).Replace(vbCr & vbCr, vbCr))
                      ' Clear empties both the output window and the command box.
                      f.BtnClear.PerformClick()
                      Assert.Equal("", f.TxtCmdWindow.Text)
                      Assert.Equal("", f.CmbCommand.Text)
                  End Sub)
    End Sub

    ' --- 6. Navigation ---

    <Fact>
    Public Sub FinalTestNextWantsGreenPrintsThenSkipsTheModulesNotFitted()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage7
                      ' With the PRINT buttons not green, Next says some prints failed, turns red
                      ' and stays on the final test page.
                      f.ButtonNxtFinalTest.PerformClick()
                      Heard("Some Prints have failed or undone")
                      Assert.Equal(Color.Red, f.ButtonNxtFinalTest.BackColor)
                      Assert.Same(f.TabPage7, f.TabControlDCP.SelectedTab)

                      ' Every PRINT button is set green directly, and Next then moves on without
                      ' any card being printed.
                      For Each b In PrintButtons(f)
                          b.BackColor = Color.LightGreen
                      Next
                      ' With both modules checked, the order is final test, magnetic, smart, page
                      ' 8, and Finish returns to the sensors tab.
                      f.ChkEspressoChip.Checked = True
                      f.ChkEspressoMagnetic.Checked = True
                      f.ButtonNxtFinalTest.PerformClick()
                      Assert.Same(f.TabPage3, f.TabControlDCP.SelectedTab)
                      f.ButtonNxtMag.PerformClick()
                      Assert.Same(f.TabPage5, f.TabControlDCP.SelectedTab)
                      f.ButtonNxtSmart.PerformClick()
                      Assert.Same(f.TabPage8, f.TabControlDCP.SelectedTab)
                      f.ButtonFinish.PerformClick()
                      Assert.Same(f.TabPage2, f.TabControlDCP.SelectedTab)

                      f.TabControlDCP.SelectedTab = f.TabPage7
                      ' Without magnetic, Next goes straight to the smart tab; without either
                      ' module, straight to page 8.
                      f.ChkEspressoMagnetic.Checked = False
                      f.ButtonNxtFinalTest.PerformClick()
                      Assert.Same(f.TabPage5, f.TabControlDCP.SelectedTab)

                      f.TabControlDCP.SelectedTab = f.TabPage7
                      f.ChkEspressoChip.Checked = False
                      f.ButtonNxtFinalTest.PerformClick()
                      Assert.Same(f.TabPage8, f.TabControlDCP.SelectedTab)
                  End Sub)
    End Sub

    <Fact>
    Public Sub MagneticNextStopsOnAFailedWriteRead()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage3
                      ' Button1 red, as after a failed encode test, stops the magnetic Next with
                      ' the write/read message.
                      f.Button1.BackColor = Color.Red
                      f.ButtonNxtMag.PerformClick()
                      Heard("write/read mag failed")
                      Assert.Same(f.TabPage3, f.TabControlDCP.SelectedTab)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Button25StepsOnePage()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      f.TabControlDCP.SelectedTab = f.TabPage7
                      ' From the final test page Button25 goes to the magnetic tab.
                      f.Button25.PerformClick()
                      Assert.Same(f.TabPage3, f.TabControlDCP.SelectedTab)
                  End Sub)
    End Sub

    <Fact>
    Public Sub FinalizeTestNoKeepsTheWindowYesEndsTheProgram()
        UseSyvoRiaWithSerial()
        InWindow(Of SyvoRia.Form1)(Sub(f)
                      ' Yes calls Application.Exit, which closes every form and ends the message loop. Here the
                      ' close it asks for is recorded and refused, so the test host's UI thread lives on.
                      Dim reasons As New List(Of CloseReason)
                      AddHandler f.FormClosing, Sub(s, e)
                                                    reasons.Add(e.CloseReason)
                                                    ' Only the application-exit close is cancelled, so
                                                    ' any other close of the window still goes through.
                                                    e.Cancel = e.CloseReason = CloseReason.ApplicationExitCall
                                                End Sub
                      f.TabControlDCP.SelectedTab = f.TabPage7
                      ' After No the question is asked but no close is requested.
                      Answer("No")
                      f.Button24.PerformClick()
                      Heard("Do you want to close the application ?")
                      Assert.Empty(reasons)
                      ' Yes requests exactly one close, for the application-exit reason.
                      Answer("Yes")
                      f.Button24.PerformClick()
                      Assert.Equal(CloseReason.ApplicationExitCall, Assert.Single(reasons))
                  End Sub)
    End Sub

End Class
