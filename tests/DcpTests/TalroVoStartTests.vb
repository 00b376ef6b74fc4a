' 001_TalroVo: start, settings and the tab lock.
Public Class TalroVoStartTests

    ''' <summary>
    ''' Checks that settings read at startup reach the form's controls and fields; Messages must
    ''' stay empty, so no message box showed while the window opened.
    ''' </summary>
    <Fact>
    Public Sub SettingsReachTheWindow()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            Assert.Equal("Requested FW 1.00.06", f.LblRequestedFW.Text)
            Assert.Equal("Fw_1.00.06.bin", Field(f, "FwFile"))
            Assert.Equal("Offset.prn", Field(f, "OffsetFile"))
            Assert.True(CBool(Field(f, "TabLocked")))
            Assert.Equal("DCP Contact Reader 0", Field(f, "ContactName"))
            ' ContactLessName is a String array, and only its first reader name is checked.
            Assert.Equal("DCP Contactless Reader 0", CType(Field(f, "ContactLessName"), String())(0))
            Assert.Equal(500, Field(f, "ContactWait_ms"))
            Assert.False(f.ChkFwAutoUpdate.Checked)
            Assert.True(f.ChkFwResetCold.Checked)
            Assert.Empty(Messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub MissingSettingsFileIsSaidAndTheWindowStillOpens()
        UseProgram("001_TalroVo")
        ' Deleted after UseProgram and before the window opens, so the form starts without its
        ' settings file.
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "TalroVoSettings.xml"))
        InWindow(Of TalroVo.Form1)(Sub(f)
            Assert.True(Said("Configuration file TalroVoSettings.xml not found"))
            Assert.True(f.Visible)
        End Sub)
    End Sub

    <Fact>
    Public Sub LockedTabsPutTheCurrentTabBack()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            ' With TabLocked true under the default settings, choosing tab 3 must be undone back
            ' to tab 0.
            f.TabControlDCP.SelectedIndex = 3
            ClickOn(f.TabControlDCP)
            Assert.Equal(0, f.TabControlDCP.SelectedIndex)
        End Sub)
    End Sub

End Class
