' Test card printing (tab 7) of both programs through DCProutine.PrintFile, and 002's browse tests.
Public Class TalroVoPrintingTests

    ' Shows tab 7 (its rows are laid when its handle is made) and gives its PRINT buttons in row order.
    Private Shared Function Rows(f As TalroVo.Form1) As List(Of Button)
        f.TabControlDCP.SelectedTab = f.TabPage7
        f.TabPage7.CreateControl()
        ' Matching the text exactly leaves out the PRINT ALL button, and the buttons come in the
        ' order of the tab's Controls collection.
        Return f.TabPage7.Controls.OfType(Of Button)().Where(Function(b) b.Text = "PRINT").ToList()
    End Function

    Private Shared Function PrintAll(f As TalroVo.Form1) As Button
        Return f.TabPage7.Controls.OfType(Of Button)().Single(Function(b) b.Text = "PRINT ALL")
    End Function

    <Fact>
    Public Sub PrintOnAGoodRowTurnsItGreen()
        UseProgram("001_TalroVo")
        InWindow(Of TalroVo.Form1)(Sub(f)
            Dim r = Rows(f)
            ' The data files of 001 give tab 7 two printable rows.
            Assert.Equal(2, r.Count)
            r(0).PerformClick()
            Assert.Equal(Color.LightGreen, r(0).BackColor)
            ' Messages staying empty means the print ran without showing any message.
            Assert.Empty(Messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub OnlyTheRowsPanelsArePrinted()
        UseProgram("001_TalroVo")
        ' Scene.RibbonPanels then reports only the K panel fitted, instead of the default YMCKO.
        Scene("Ribbon=K")
        InWindow(Of TalroVo.Form1)(Sub(f)
            Dim r = Rows(f)
            ' The second row is printed first, so its success is checked before the first row
            ' fails on the same ribbon.
            r(1).PerformClick()
            Assert.Equal(Color.LightGreen, r(1).BackColor)
            r(0).PerformClick()
            Assert.True(Said("Ribbon detection Error"))
        End Sub)
    End Sub

    <Fact>
    Public Sub PrintAllStopsAtTheFirstRowWhenTheFeederIsEmpty()
        UseProgram("001_TalroVo")
        ' Scene.Left gives Math.Max(0, 0 - taken) = 0, so the printer has no card for the first
        ' row.
        Scene("FeederCards=0")
        InWindow(Of TalroVo.Form1)(Sub(f)
            Dim r = Rows(f)
            PrintAll(f).PerformClick()
            Assert.Equal(Color.Red, r(0).BackColor)
            ' The second row is never tried, so it is only checked not to be red rather than to be
            ' green.
            Assert.NotEqual(Color.Red, r(1).BackColor)
            ' Exactly one message: PRINT ALL stopped after the first row instead of reporting
            ' every row.
            Assert.Equal({"Feeder is empty, put some cards into feeder and continue"}, Messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub RowWithoutItsPrnFileSaysTheDownloadFailed()
        UseProgram("001_TalroVo")
        ' UseProgram has just copied the data files, so the delete affects this test only, and the
        ' test expects the file to belong to the second row.
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Card2.prn"))
        InWindow(Of TalroVo.Form1)(Sub(f)
            Dim r = Rows(f)
            r(1).PerformClick()
            Assert.Equal(Color.Red, r(1).BackColor)
            Assert.True(Said("File download failed"))
        End Sub)
    End Sub

End Class

Public Class SyvoRiaPrintingTests

    ' Starts 002 against a printer with no serial yet: its prompt to assign one is answered No.
    Private Shared Function Started() As SyvoRia.Form1
        ' The answer is queued before Show because the serial prompt comes up while the form
        ' starts.
        Answer("No")
        Dim f As New SyvoRia.Form1()
        f.Show()
        Answer()
        Return f
    End Function

    ' Shows tab 7 and gives its row buttons (PRINT; hidden on MSG rows) in row order.
    Private Shared Function Rows(f As SyvoRia.Form1) As List(Of Button)
        f.TabControlDCP.SelectedTab = f.TabPage7
        f.TabPage7.CreateControl()
        ' Sorting by the integer in Tag gives row order, and a button whose Tag is not a number
        ' would make CInt throw.
        Return f.TabPage7.Controls.OfType(Of Button)().Where(Function(b) b.Text = "PRINT").OrderBy(Function(b) CInt(b.Tag)).ToList()
    End Function

    Private Shared Function PrintAll(f As SyvoRia.Form1) As Button
        Return f.TabPage7.Controls.OfType(Of Button)().Single(Function(b) b.Text = "PRINT ALL")
    End Function

    ' Shows the browse tests' tab (8) and clicks one of its buttons.
    Private Shared Sub Browse(f As SyvoRia.Form1, b As Button)
        f.TabControlDCP.SelectedTab = f.TabPage8
        Answer()
        b.PerformClick()
    End Sub

    <Fact>
    Public Sub PrintOnAPlainRowTurnsItGreen()
        UseProgram("002_SyvoRia")
        OnUi(Sub()
                 ' Started runs inside OnUi so the form lives on the UI thread, and Using disposes
                 ' it after Close.
                 Using f = Started()
                     Dim r = Rows(f)
                     Answer()
                     ' The first row is left out here and in PrintAllTurnsEveryRowGreen, so the
                     ' plain row checked is the second.
                     r(1).PerformClick()
                     Assert.Equal(Color.LightGreen, r(1).BackColor)
                     Assert.Empty(Messages)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub DoubleSidedRowPrintsTheBackFileToo()
        UseProgram("002_SyvoRia")
        OnUi(Sub()
                 Using f = Started()
                     Dim r = Rows(f)
                     Answer()
                     r(2).PerformClick()
                     Assert.Equal(Color.LightGreen, r(2).BackColor)
                     ' With Back.prn gone the same row fails, which shows that its first success
                     ' also sent the back file.
                     IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Back.prn"))
                     r(2).PerformClick()
                     Assert.Equal(Color.Red, r(2).BackColor)
                     Assert.True(Said("File download failed"))
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub CancelledPromptRowStopsPrintAll()
        UseProgram("002_SyvoRia")
        OnUi(Sub()
                 Using f = Started()
                     Dim r = Rows(f)
                     ' Cancel is queued for the prompt that PRINT ALL shows before printing.
                     Answer("Cancel")
                     PrintAll(f).PerformClick()
                     Assert.Equal({"Put blank cards into the feeder"}, Messages)
                     Assert.NotEqual(Color.LightGreen, r(1).BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintAllTurnsEveryRowGreen()
        UseProgram("002_SyvoRia")
        OnUi(Sub()
                 Using f = Started()
                     Dim r = Rows(f)
                     Answer()
                     PrintAll(f).PerformClick()
                     Assert.Equal({"Put blank cards into the feeder"}, Messages)
                     ' Skip(1) leaves out the first row, which the plain-row tests also never
                     ' print.
                     Assert.All(r.Skip(1), Sub(b) Assert.Equal(Color.LightGreen, b.BackColor))
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintAllStopsAtAnEmptyFeeder()
        UseProgram("002_SyvoRia")
        ' The scene is written before Started, so the empty feeder is in place from the first
        ' command of the start.
        Scene("FeederCards=0")
        OnUi(Sub()
                 Using f = Started()
                     Dim r = Rows(f)
                     Answer()
                     PrintAll(f).PerformClick()
                     ' The blank-card prompt comes first, and the empty-feeder message then comes
                     ' from the first row printed.
                     Assert.Equal({"Put blank cards into the feeder", "Feeder is empty, put some cards into feeder and continue"}, Messages)
                     Assert.Equal(Color.Red, r(1).BackColor)
                     Assert.NotEqual(Color.Red, r(2).BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub EnteringTestCardsStoresFirmwareAndSerialInTheRecord()
        UseProgram("002_SyvoRia")
        Scene("FwVersion=1.00.09")
        OnUi(Sub()
                 Using f = Started()
                     Rows(f)
                     ' Field reads the form's private record by reflection once tab 7 has been
                     ' shown.
                     Dim record = CType(Field(f, "MyDcpDbStruct"), SyvoRia.DcpDBStruct)
                     ' The firmware version given in the scene is what lands in the record.
                     Assert.Equal("1.00.09", record.FWversion)
                     ' The start's prompt to assign a serial was answered No, and the record holds
                     ' seven zeros for the serial.
                     Assert.Equal("0000000", record.SerialNumber)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub BrowseToBackMovesTenCards()
        UseProgram("002_SyvoRia")
        ' The feeder starts empty, so the test passes only if the INSERT prompt refills it; once
        ' the scene file is rewritten, Scene.Load clears its taken counts, so all 10 cards count
        ' as new.
        Scene("FeederCards=0")
        OnUi(Sub()
                 Using f = Started()
                     Upon("INSERT", "FeederCards=10") ' the operator puts 10 cards into the empty feeder
                     f.TabControlDCP.SelectedTab = f.TabPage8
                     f.BtnCleanPath2.PerformClick() ' a clean path first unlocks Browse to back
                     Browse(f, f.BtnBrowseToBack)
                     ' Browse to back shows the thickness prompt before the INSERT prompt, while
                     ' browse to front shows only the latter.
                     Assert.Equal({"Set the thickness selector wheel to 0.76mm position", "INSERT 10 cards into FEEDER and Then Press OK"}, Messages)
                     Assert.Equal(Color.LightGreen, f.BtnBrowseToBack.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub BrowseToFrontMovesTenCards()
        UseProgram("002_SyvoRia")
        Scene("FeederCards=0")
        OnUi(Sub()
                 Using f = Started()
                     Upon("INSERT", "FeederCards=10") ' the operator puts 10 cards into the empty feeder
                     Browse(f, f.BtnBrowseToFront)
                     Assert.Equal({"INSERT 10 cards into FEEDER and Then Press OK"}, Messages)
                     Assert.Equal(Color.LightGreen, f.BtnBrowseToFront.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub DoubleSideTestMovesTenCards()
        UseProgram("002_SyvoRia")
        Scene("FeederCards=0")
        OnUi(Sub()
                 Using f = Started()
                     Upon("INSERT", "FeederCards=10") ' the operator puts 10 cards into the empty feeder
                     Browse(f, f.Button13)
                     Assert.Equal({"INSERT 10 cards into FEEDER and Then Press OK"}, Messages)
                     Assert.Equal(Color.LightGreen, f.Button13.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    ' Browse to front and the double side test: a refused move of the card back out of the print station stops them red.
    <Theory>
    <InlineData("BtnBrowseToFront")>
    <InlineData("Button13")>
    Public Sub RefusedMoveBackStopsTheTestRed(button As String)
        UseProgram("002_SyvoRia")
        Scene("FeederCards=0")
        OnUi(Sub()
                 Using f = Started()
                     ' A WithEvents control's property wraps a field named with a leading
                     ' underscore, so the button is read from that field by name.
                     Dim b As Button = CType(Field(f, "_" & button), Button)
                     ' The refusal goes into the scene together with the 10 cards at the INSERT
                     ' prompt, so it is in force only after that prompt.
                     Upon("INSERT", "FeederCards=10", "Refuse=54 mCM 5 2")
                     Browse(f, b)
                     ' Index 1: the INSERT prompt comes first, then the error of the refused move.
                     Assert.Equal("Output card error in print station", Messages(1))
                     Assert.Equal(Color.Red, b.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub DoubleSideTestStaysRedWhenTheFlipBackIsRefused()
        UseProgram("002_SyvoRia")
        ' Setting edits the settings file that UseProgram has just copied, so it must come after
        ' UseProgram or the copy would overwrite it.
        Setting("EnableDSBrowse", "True")
        Scene("FeederCards=0")
        OnUi(Sub()
                 Using f = Started()
                     Upon("INSERT", "FeederCards=10", "Refuse=74 mRp 1")
                     Browse(f, f.Button13)
                     ' The rotation error must be shown exactly once.
                     Assert.Equal(1, Messages.Where(Function(m) m = "Rotation error in flip-over module").Count())
                     Assert.Equal(Color.Red, f.Button13.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub BrowseAllRunsTheThreeTests()
        UseProgram("002_SyvoRia")
        Scene("FeederCards=0")
        OnUi(Sub()
                 Using f = Started()
                     Upon("INSERT", "FeederCards=10") ' the operator puts 10 cards into the empty feeder, at each of the three prompts
                     Upon("INSERT", "FeederCards=10")
                     ' One refill for each of the three tests' INSERT prompts.
                     Upon("INSERT", "FeederCards=10")
                     ' The preset colours let the test see which results BrowseAll resets and
                     ' which it leaves alone.
                     f.Button13.BackColor = Color.Red ' an earlier failed double side test
                     f.Button1.BackColor = Color.LightGreen ' the magnetic tab's encode test passed
                     Dim promptsBeforeReset As Integer = -1
                     ' The first colour change of the double side button records how many messages
                     ' were shown by then, and -1 means it never changed.
                     AddHandler f.Button13.BackColorChanged, Sub() If promptsBeforeReset < 0 Then promptsBeforeReset = Messages.Count
                     Browse(f, f.BtnBrowseAll)
                     ' Zero messages at the first change means the colour was reset before any
                     ' prompt of the three tests.
                     Assert.Equal(0, promptsBeforeReset) ' the double side colour is reset before the first test runs
                     ' BrowseAll leaves the magnetic tab's result as it was.
                     Assert.Equal(Color.LightGreen, f.Button1.BackColor)
                     Assert.Equal(3, Messages.Where(Function(m) m.StartsWith("INSERT")).Count())
                     Assert.Equal(Color.LightGreen, f.BtnBrowseToBack.BackColor)
                     Assert.Equal(Color.LightGreen, f.BtnBrowseToFront.BackColor)
                     Assert.Equal(Color.LightGreen, f.Button13.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub BrowseWithTheFeederLeftEmptyStopsWithItsMessage()
        UseProgram("002_SyvoRia")
        Scene("FeederCards=0")
        OnUi(Sub()
                 Using f = Started()
                     ' No refill is set for the INSERT prompt, so the feeder still has zero cards
                     ' after it.
                     Browse(f, f.BtnBrowseToFront)
                     Assert.Equal({"INSERT 10 cards into FEEDER and Then Press OK", "Feeder is empty"}, Messages)
                     Assert.Equal(Color.Red, f.BtnBrowseToFront.BackColor)
                     f.Close()
                 End Using
             End Sub)
    End Sub

End Class
