' 001_TalroVo: sensors, start sentinels, ribbon panel LEDs, offsets and the test print.
Public Class TalroVoCalibrationTests

    ''' <summary>
    ''' The operator's hands at the printer: while a message box showing a prompt is open, the scene is
    ''' written, then the box is answered with its default button. The operator helper's answering timer
    ''' is paused meanwhile (on Mono a timer ticks straight from the message loop, so it could answer a
    ''' box before the scene is written). Steps run in order, each once.
    ''' </summary>
    Private Class Hands
        Implements IDisposable
        Private ReadOnly Steps As New Queue(Of Tuple(Of String, String()))
        Private ReadOnly OperatorTimer As Timer = CType(GetType(TheOperator).GetProperty("Clicker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Timer)
        Private WithEvents Own As New Timer With {.Interval = 50}

        Public Sub New()
            OperatorTimer.Stop()
            Own.Start()
        End Sub

        Public Function Upon(prompt As String, ParamArray scene As String()) As Hands
            Steps.Enqueue(Tuple.Create(prompt, scene))
            Return Me
        End Function

        Private Sub Own_Tick(sender As Object, e As EventArgs) Handles Own.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If f.GetType().Name <> "MessageBoxForm" Then Continue For
                Dim text = CStr(Field(f, "msgbox_text"))
                If Steps.Count > 0 AndAlso text.Contains(Steps.Peek().Item1) Then Scene(Steps.Dequeue().Item2)
                Messages.Add(text)
                f.Controls.OfType(Of Button)().First().PerformClick()
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Own.Stop()
            OperatorTimer.Start()
            Assert.Empty(Steps)
        End Sub
    End Class

    ''' <summary>Keys typed into a box one by one; those its KeyPress handler lets through are added.</summary>
    Private Shared Sub Type(box As TextBox, keys As String)
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {e})
            If Not e.Handled Then box.Text &= c
        Next
    End Sub

    ''' <summary>A mouse click on a button: the focus moves to it, then it is clicked.</summary>
    Private Shared Sub Press(b As Button)
        b.Select()
        b.PerformClick()
    End Sub

    <Fact>
    Public Sub SensorsAllGreenMoveOnToTheSmartTab()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     Assert.True(f.BtnCalibSenInsert.Enabled)
                     Assert.True(f.BtnCalibSensMag.Enabled)
                     Using New Hands().Upon("Insert a card into manual feeder", "ManualFeederCard=1").Upon("OPEN Ribbon-Printhead", "Cover=open").Upon("CLOSE Ribbon-Printhead")
                         f.BtnSenAll.PerformClick()
                     End Using
                     For Each b In {f.BtnSenSynchro, f.BtnSenOutput, f.BtnSenOutbin, f.BtnSenInsert, f.BtnSensMag, f.BtnSenCoperchio, f.BtnSenRotazioneFO, f.BtnSenRibbonFlag, f.BtnSenTag}
                         Assert.Equal(Color.LightGreen, b.BackColor)
                     Next
                     Assert.Equal("51", f.LblSenSynchro.Text)
                     Assert.Equal("179", f.LblPwmSynchro.Text)
                     Assert.Equal("78", f.LblSenOutbin.Text)
                     Assert.Equal("Ribbon Tagged", f.LblSenTag.Text)
                     Assert.True(Said("Insert 33 cards into outbin box"))
                     Assert.True(Said("Printhead cooling fan is on?"))
                     f.BtnNext2.PerformClick()
                     Assert.Same(f.TabPage3_1, f.TabControlDCP.SelectedTab)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub NoCardAtTheInsertPromptTurnsRedAndKeepsTheTab()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     f.BtnCalibSenInsert.PerformClick()
                     Assert.True(Said("Insert a card into manual feeder"))
                     Assert.Equal(Color.Red, f.BtnSenInsert.BackColor)
                     Answer()
                     f.BtnCheckSenCoperchio.PerformClick()
                     Assert.Equal(Color.Red, f.BtnSenCoperchio.BackColor)
                     Assert.False(Said("CLOSE Ribbon-Printhead"))
                     f.BtnNext2.PerformClick()
                     Assert.True(Said("Please run another time calibration in red"))
                     Assert.Same(f.TabPage2, f.TabControlDCP.SelectedTab)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub WithoutManualFeederMagneticAndSmartModuleTheirStepsAndTabAreSkipped()
        UseProgram("001_TalroVo")
        Scene("ManualFeeder=0", "Magnetic=0", "Smart=0")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     Assert.False(f.BtnCalibSenInsert.Enabled)
                     Assert.Equal("Manual Card Input NOT PRESENT", f.BtnSenInsert.Text)
                     Assert.False(f.GrpStartSentinel.Enabled)
                     Using New Hands().Upon("OPEN Ribbon-Printhead", "Cover=open", "ManualFeeder=0", "Magnetic=0", "Smart=0").Upon("CLOSE Ribbon-Printhead", "ManualFeeder=0", "Magnetic=0", "Smart=0")
                         f.BtnSenAll.PerformClick()
                     End Using
                     Assert.True(Said("Insert 88 cards into outbin box"))
                     Assert.False(Said("Insert a card into manual feeder"))
                     Assert.Equal(Color.DarkGray, f.BtnSenInsert.BackColor)
                     f.BtnNext2.PerformClick()
                     Assert.Same(f.TabPage4, f.TabControlDCP.SelectedTab)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub StartSentinelsAreReadTypedAndWritten()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     f.TxtSSTrack1.Clear()
                     Type(f.TxtSSTrack1, "2x6")
                     Assert.Equal("26", f.TxtSSTrack1.Text)
                     f.TxtSSTrack2.Clear()
                     Type(f.TxtSSTrack2, "25609")
                     Assert.Equal("250", f.TxtSSTrack2.Text)
                     f.TxtSSTrack3.Text = "7"
                     f.BtnSetSS.PerformClick()
                     f.TxtSSTrack1.Clear()
                     f.BtnGetSS.PerformClick()
                     Assert.Equal({"26", "250", "7"}, {f.TxtSSTrack1.Text, f.TxtSSTrack2.Text, f.TxtSSTrack3.Text})
                     Assert.Empty(Messages)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub StartSentinelAboveByteRangeIsRefused()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage2
                     f.TxtSSTrack1.Text = "300"
                     f.BtnSetSS.PerformClick()
                     Assert.True(Said("Start Sentinel not correctly written"))
                     f.BtnGetSS.PerformClick()
                     Assert.Equal("37", f.TxtSSTrack1.Text)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub LedsCalibratedAndCheckedGreenMoveOn()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     Using New Hands().Upon("BLUE panel under sensor", "Ribbon=C").Upon("with an YMCKO ribbon", "Ribbon=YMCKO")
                         f.BtnCalibSenYellowLed.PerformClick()
                         f.BtnCalibSenBlueLed.PerformClick()
                         Assert.Equal(Color.LightGreen, f.BtnSenYellowLed.BackColor)
                         Assert.Equal(Color.LightGreen, f.BtnSenBlueLed.BackColor)
                         Assert.Equal("60", f.LblSenYellowLed.Text)
                         Assert.Equal("170", f.LblPwmYellowLed.Text)
                         f.BtnCheckLed.PerformClick()
                     End Using
                     Assert.False(Said("The leds are NOT calibrated"))
                     For Each l In {f.LblYY, f.LblBY, f.LblYM, f.LblBM, f.LblYC, f.LblBC, f.LblYK, f.LblBK, f.LblYO, f.LblBO}
                         Assert.Equal(Color.LightGreen, l.BackColor)
                     Next
                     Assert.Equal("60", f.LblYY.Text)
                     Assert.Equal("255", f.LblBY.Text)
                     f.BtnNext4.PerformClick()
                     Assert.Same(f.TabPage6, f.TabControlDCP.SelectedTab)
                     Dim record = Field(f, "MyDcpDbStruct")
                     Assert.Equal("60", CStr(Field(record, "CheckYY")))
                     Assert.Equal("170", CStr(Field(record, "PwmLedGiallo")))
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub AutoCalibrationFillsTheTenLabels()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     f.BtnAutoCalibPanelSensor.PerformClick()
                     Assert.Equal(Color.LightGreen, f.BtnAutoCalibPanelSensor.BackColor)
                     Assert.Equal({"50", "250", "250", "250", "250", "50", "250", "250", "50", "50"}, {f.LblYY, f.LblBY, f.LblYM, f.LblBM, f.LblYC, f.LblBC, f.LblYK, f.LblBK, f.LblYO, f.LblBO}.Select(Function(l) l.Text).ToArray())
                     Assert.Equal("180", f.LblPwmYellowLed.Text)
                     Assert.Equal("180", f.LblPwmBlueLed.Text)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub AutoCalibrationWithTheCoverOpenFails()
        UseProgram("001_TalroVo")
        Scene("Cover=open")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     f.BtnAutoCalibPanelSensor.PerformClick()
                     Assert.Equal(Color.Red, f.BtnAutoCalibPanelSensor.BackColor)
                     Assert.True(Said("Auto calibration failed"))
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub UncalibratedLedsCheckedAnywayFailAndKeepTheTab()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage4
                     f.BtnCheckLed.PerformClick()
                     Assert.True(Said("The leds are NOT calibrated"))
                     Assert.Equal(Color.Red, f.LblYY.BackColor)
                     Assert.Equal(Color.LightGreen, f.LblBY.BackColor)
                     f.BtnNext4.PerformClick()
                     Assert.True(Said("Calibration of yellow and blue leds failed"))
                     Assert.Same(f.TabPage4, f.TabControlDCP.SelectedTab)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub OffsetsMovedSavedAndPrintedMoveOn()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage6
                     Assert.Equal({"0", "0", "0", "0", "0", "0"}, {f.TxtActualXoffset.Text, f.TxtActualYoffset.Text, f.TxtActualENDoffset.Text, f.TxtXoffset.Text, f.TxtYoffset.Text, f.TxtEndOffset.Text})
                     Press(f.BtnOffsetLeft)
                     Assert.True(Said("overflow"))
                     Assert.Equal("0", f.TxtXoffset.Text)
                     f.TxtOffsetCorrection.Text = "5"
                     Press(f.BtnOffsetRight)
                     Press(f.BtnOffsetDown)
                     Press(f.BtnOffsetDown)
                     Press(f.BtnOffsetUp)
                     Assert.Equal({"5", "5", "5"}, {f.TxtXoffset.Text, f.TxtYoffset.Text, f.TxtEndOffset.Text})
                     Press(f.BtnSaveOffset)
                     Assert.Equal({"5", "5", "5"}, {f.TxtActualXoffset.Text, f.TxtActualYoffset.Text, f.TxtActualENDoffset.Text})
                     Press(f.BtnSendFileToPrint1)
                     Assert.True(f.BtnPrint1.Enabled)
                     Press(f.BtnPrint1)
                     Assert.Equal(Color.LightGreen, f.BtnPrint1.BackColor)
                     Press(f.BtnNext6)
                     Assert.Same(f.TabPage7, f.TabControlDCP.SelectedTab)
                     Dim record = Field(f, "MyDcpDbStruct")
                     Assert.Equal("5", CStr(Field(record, "XOffset")))
                     f.TabControlDCP.SelectedTab = f.TabPage6
                     Assert.Equal("5", f.TxtActualYoffset.Text)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintWithAnEmptyFeederFailsUntilThePathIsCleaned()
        UseProgram("001_TalroVo")
        Scene("FeederCards=0")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     f.TabControlDCP.SelectedTab = f.TabPage6
                     f.BtnSendFileToPrint1.PerformClick()
                     f.BtnPrint1.PerformClick()
                     Assert.True(Said("Card not browsed"))
                     Assert.Equal(Color.Red, f.BtnPrint1.BackColor)
                     f.BtnNext6.PerformClick()
                     Assert.True(Said("Card Not correctly printed, Clean path and retry"))
                     Assert.Same(f.TabPage6, f.TabControlDCP.SelectedTab)
                     Scene()
                     f.BtnCleanPath1.PerformClick()
                     Assert.True(f.BtnPrint1.Enabled)
                     f.BtnPrint1.PerformClick()
                     Assert.Equal(Color.LightGreen, f.BtnPrint1.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

End Class
