Partial Module DCProutine

    ''' <summary>
    ''' Prints the job ftp, both sides when DoubleSide (front, then the card turned over through
    ''' the flip-over for the back). The card comes from input and, when eject is set, goes to
    ''' output. showMessages: the routine tells the operator itself about a failure (the callers
    ''' that read the return code pass False). dbRecord: the record of the printer under test; the
    ''' print sends nothing from it. The variable text (VariableDataFS/BS) stays in ftp: no
    ''' command sends it. Returns 0, -1 (no reply), -2 (file download failed) or the printer's
    ''' error number (11 feeder empty).
    ''' </summary>
    Public Function PrintFile(ByVal handle As Integer, ByVal ftp As FileToPrint, ByVal input As DcpInputSource, ByVal output As DcpOutputSource, ByVal showMessages As Boolean, ByVal dbRecord As DcpDBStruct, ByVal eject As Boolean) As Integer
        If ftp.DoubleSide Then
            PrintFile = PrintCard(handle, {ftp.FileNameFront, ftp.FileNameBack}, New Boolean(,) {{ftp.YpanelFront, ftp.MpanelFront, ftp.CpanelFront, ftp.KpanelFront, ftp.OpanelFront}, {ftp.YpanelBack, ftp.MpanelBack, ftp.CpanelBack, ftp.KpanelBack, ftp.OpanelBack}}, {ftp.ContrastFront, ftp.ContrastBack}, {ftp.BrightnessFront, ftp.BrightnessBack}, input, output, eject)
        Else
            PrintFile = PrintCard(handle, {ftp.FileNameFront}, New Boolean(,) {{ftp.YpanelFront, ftp.MpanelFront, ftp.CpanelFront, ftp.KpanelFront, ftp.OpanelFront}}, {ftp.ContrastFront}, {ftp.BrightnessFront}, input, output, eject)
        End If
        If showMessages And PrintFile <> 0 Then MsgBox("Print of " & ftp.FileNameFront & " failed, error " & PrintFile.ToString)
    End Function

End Module
