' 001_TalroVo, tab 1: firmware, write settings, printhead serial, project code, command box; the Open USB buttons.
Public Class TalroVoSettingsTests

    ' The operator's answer to BtnFwUpdate's file dialog: a file name typed in the dialog and Open pressed,
    ' or Nothing for Cancel. Mono's dialog is a CommonDialog+DialogForm whose owner is the OpenFileDialog.
    Private Shared Function FileDialogAnswer(fileName As String) As Timer
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick,
            Sub()
                For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If d.GetType().Name <> "DialogForm" Then Continue For
                    Dim fd As Object = Field(d, "owner")
                    If Not TypeOf fd Is OpenFileDialog Then Continue For
                    t.Stop()
                    If fileName Is Nothing Then d.Close() : Exit Sub
                    CType(DialogPart(fd, "fileNameComboBox"), ComboBox).Text = fileName
                    CType(DialogPart(fd, "openSaveButton"), Button).PerformClick()
                Next
            End Sub
        t.Start()
        Return t
    End Function

    Private Shared Function DialogPart(fd As Object, name As String) As Object
        Return GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fd)
    End Function

    ' Asks the printer directly, as a look at its state: the reply without its terminator.
    Private Shared Function Printer(command As String) As String
        Dim h As Integer = TalroVo.DCProutine.usb_open(), reply As String = "", sent, n As Integer
        TalroVo.DCProutine.SendCommand(h, command, reply, sent, n, 2000)
        TalroVo.DCProutine.usb_close(h)
        Return reply.Substring(0, reply.Length - 1)
    End Function

    <Fact>
    Public Sub FwUpdateSendsTheChosenFileAndShowsTheNewVersion()
        UseProgram("001_TalroVo")
        OnUi(Sub()
                 Answer()
                 Using f As New TalroVo.Form1()
                     f.Show()
                     Assert.Equal("Fw loaded 1.00.05", f.LblFwInstalled.Text)
                     Using FileDialogAnswer("Fw_1.00.06.bin")
                         f.BtnFwUpdate.PerformClick()
                     End Using
                     Assert.Equal("FW loaded 1.00.06", f.LblFwInstalled.Text)
                     Assert.Equal(100, TalroVo.My.Forms.FrmFwDownload.PrgBarFwDownload.Value)
                     Assert.Empty(Messages)
                     f.Close()
                 End Using
             End Sub)
    End Sub

End Class
