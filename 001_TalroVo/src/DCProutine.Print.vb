Partial Module DCProutine

    ''' <summary>
    ''' Prints the single-sided job ftp: card from input, ejected to output. Returns 0, -1 (no
    ''' reply), -2 (file download failed) or the printer's error number (11 feeder empty).
    ''' </summary>
    Public Function PrintFile(ByVal handle As Integer, ByVal ftp As FileToPrint, ByVal input As DcpInputSource, ByVal output As DcpOutputSource) As Integer
        Return PrintCard(handle, {ftp.FileName}, New Boolean(,) {{ftp.Ypanel, ftp.Mpanel, ftp.Cpanel, ftp.Kpanel, ftp.Opanel}}, {ftp.Contrast}, {ftp.Brightness}, input, output, True)
    End Function

End Module
