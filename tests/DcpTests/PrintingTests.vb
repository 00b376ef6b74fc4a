' Test card printing (tab 7) of both programs through DCProutine.PrintFile, and 002's browse tests.
Public Class TalroVoPrintingTests

    ' Shows tab 7 (its rows are laid when its handle is made) and gives its PRINT buttons in row order.
    Private Shared Function Rows(f As TalroVo.Form1) As List(Of Button)
        f.TabControlDCP.SelectedTab = f.TabPage7
        f.TabPage7.CreateControl()
        Return f.TabPage7.Controls.OfType(Of Button)().Where(Function(b) b.Text = "PRINT").ToList()
    End Function

    Private Shared Function PrintAll(f As TalroVo.Form1) As Button
        Return f.TabPage7.Controls.OfType(Of Button)().Single(Function(b) b.Text = "PRINT ALL")
    End Function

    <Fact>
    Public Sub PrintOnAGoodRowTurnsItGreen()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     Dim r = Rows(f)
                     Assert.Equal(2, r.Count)
                     r(0).PerformClick()
                     Assert.Equal(Color.LightGreen, r(0).BackColor)
                     Assert.Empty(Messages)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub OnlyTheRowsPanelsArePrinted()
        UseProgram("001_TalroVo")
        Scene("Ribbon=K")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     Dim r = Rows(f)
                     r(1).PerformClick()
                     Assert.Equal(Color.LightGreen, r(1).BackColor)
                     r(0).PerformClick()
                     Assert.True(Said("Ribbon detection Error"))
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintAllStopsAtTheFirstRowWhenTheFeederIsEmpty()
        UseProgram("001_TalroVo")
        Scene("FeederCards=0")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     Dim r = Rows(f)
                     PrintAll(f).PerformClick()
                     Assert.Equal(Color.Red, r(0).BackColor)
                     Assert.NotEqual(Color.Red, r(1).BackColor)
                     Assert.Equal({"Feeder is empty, put some cards into feeder and continue"}, Messages)
                     f.Close()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub RowWithoutItsPrnFileSaysTheDownloadFailed()
        UseProgram("001_TalroVo")
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Card2.prn"))
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     Dim r = Rows(f)
                     r(1).PerformClick()
                     Assert.Equal(Color.Red, r(1).BackColor)
                     Assert.True(Said("File download failed"))
                     f.Close()
                 End Using
             End Sub)
    End Sub

End Class
