' 002_SyvoRia: start (settings, font), the tab lock and the printer model choosing the sensor tabs.
Public Class SyvoRiaStartTests

    ' Tab 1 is entered at the start (and again on coming back to it); the fresh printer has no serial:
    ' the operator declines to assign one.
    Private Shared Sub Start(test As Action(Of SyvoRia.Form1))
        ' Every test in this class opens the window through here, so each one starts with the same
        ' three "No" answers given to InWindow.
        InWindow(Of SyvoRia.Form1)(test, "No", "No", "No")
    End Sub

    ''' <summary>
    ''' Joins the Name of each TabPage in its current order with commas, so one string comparison
    ''' checks both which tabs are present and their order.
    ''' </summary>
    Private Shared Function PageNames(f As SyvoRia.Form1) As String
        Return String.Join(",", f.TabControlDCP.TabPages.Cast(Of TabPage)().Select(Function(t) t.Name))
    End Function

    <Fact>
    Public Sub SettingsReachTheWindow()
        UseProgram("002_SyvoRia")
        Start(Sub(f)
                  Assert.EndsWith(" - Ver 1.00.15.05", f.Text)
                  Assert.Equal("Requested FW:  1.00.06", f.LblRequestedFW.Text)
                  ' Contains checks membership in TabPages, so TabPage3_1 is expected to be taken
                  ' out of the control at start, not merely hidden.
                  Assert.False(f.TabControlDCP.TabPages.Contains(f.TabPage3_1))
                  Assert.Equal("MC310", f.printer_type.SelectedItem)
                  Assert.Equal("Fw_1.00.06.bin", Field(f, "FwFile"))
                  Assert.Equal("LcdFw_1.00.02.bin", Field(f, "LCDFwFile"))
                  Assert.Equal("Offset.prn", Field(f, "OffsetFile"))
                  Assert.Equal("Margins.prn", Field(f, "MarginsPrnFile"))
                  Assert.True(CBool(Field(f, "TabLocked")))
                  ' ContactLessName is read back as a String array, and only its first entry is
                  ' checked.
                  Assert.Equal("DCP Contactless Reader 0", CType(Field(f, "ContactLessName"), String())(0))
                  Assert.Equal(500, Field(f, "ContactWait_ms"))
                  Assert.False(f.ChkFwAutoUpdate.Checked)
                  Assert.True(f.ChkFwResetCold.Checked)
                  ' Messages must hold exactly this one question, so any other message raised
                  ' during the start fails the test.
                  Assert.Equal({"No serial number assigned to the printer. Would you like to assign it now?"}, Messages.ToArray())
              End Sub)
    End Sub

    ' The font file is read and judged at every start (the printer stand-in keeps no font state).
    <Fact>
    Public Sub FileThatIsNotAFontIsSaidAtStart()
        UseProgram("002_SyvoRia")
        ' Plain text overwrites the font file in the program's folder before the window opens, so
        ' the check made during the start meets a file it must refuse.
        IO.File.WriteAllText(IO.Path.Combine(Application.StartupPath, "MCPSpol12.bin"), "not a font file, only text")
        Start(Sub(f) Assert.True(Said("The file MCPSpol12.bin is not a valid font file")))
    End Sub

    ' Started from another folder: the settings and the font are still taken from the program's folder, and the font goes out whole.
    <Fact>
    Public Sub StartFromAnotherFolderReadsTheProgramsFiles()
        UseProgram("002_SyvoRia")
        ' With the current directory moved to the temp folder, a relative path would miss the
        ' program's files, so these checks pass only if the files are located from
        ' Application.StartupPath.
        IO.Directory.SetCurrentDirectory(IO.Path.GetTempPath())
        Start(Sub(f)
                  Assert.Equal("Fw_1.00.06.bin", Field(f, "FwFile"))
                  ' SendFont is private, so it is found through reflection with NonPublic and
                  ' Instance flags and called with a dialog whose FileName points at the font; its
                  ' result, converted with CBool, must be True.
                  Assert.True(CBool(f.GetType().GetMethod("SendFont", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New OpenFileDialog With {.FileName = IO.Path.Combine(Application.StartupPath, "MCPSpol12.bin")}})))
              End Sub)
    End Sub

    <Fact>
    Public Sub MissingSettingsFileIsSaidAndTheWindowStillOpens()
        UseProgram("002_SyvoRia")
        ' The settings file is deleted before the start, so the window has to open without any of
        ' its values.
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "TalroVoSettings.xml"))
        Start(Sub(f)
                  Assert.True(Said("Configuration file TalroVoSettings.xml not found"))
                  Assert.True(f.Visible)
              End Sub)
    End Sub

    ''' <summary>
    ''' With "True" the click puts the selection back to tab 0; with "False" the index set by the
    ''' test, 3, is kept.
    ''' </summary>
    <Theory>
    <InlineData("True", 0)>
    <InlineData("False", 3)>
    Public Sub LockedTabsPutTheCurrentTabBack(locked As String, stays As Integer)
        UseProgram("002_SyvoRia")
        Setting("TabLocked", locked)
        Start(Sub(f)
                  ' The index is changed in code first, and the click that follows is where the
                  ' lock is expected to have acted.
                  f.TabControlDCP.SelectedIndex = 3
                  ClickOn(f.TabControlDCP)
                  Assert.Equal(stays, f.TabControlDCP.SelectedIndex)
              End Sub)
    End Sub

    ''' <summary>
    ''' Each row gives a model, the full expected tab order and the text of TabPage9: MC110 has no
    ''' TabPage3 and puts TabPage4 before TabPage9, while MC320 shows TabPage2 but still labels
    ''' TabPage9 "Sensors_MC110".
    ''' </summary>
    <Theory>
    <InlineData("MC110", "TabPage1,TabPage6,TabPage7,TabPage5,TabPage8,TabPage4,TabPage9", "Sensors_MC110")>
    <InlineData("MC210", "TabPage1,TabPage6,TabPage7,TabPage3,TabPage5,TabPage8,TabPage9,TabPage4", "Sensors_MC210")>
    <InlineData("MC320", "TabPage1,TabPage6,TabPage7,TabPage3,TabPage5,TabPage8,TabPage2,TabPage4", "Sensors_MC110")>
    Public Sub PrinterTypeChoosesTheSensorTabs(model As String, pages As String, sensorsMc As String)
        UseProgram("002_SyvoRia")
        Start(Sub(f)
                  f.printer_type.SelectedItem = model
                  Assert.Equal(pages, PageNames(f))
                  Assert.Equal(sensorsMc, f.TabPage9.Text)
              End Sub)
    End Sub

End Class
