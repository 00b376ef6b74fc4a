''' <summary>
''' One row of FileToPrint.txt: "x.prn Y M C K O contrast brightness" (panel flags True when 1).
''' </summary>
Public Structure FileToPrint
    Public FileName As String
    Public Ypanel, Mpanel, Cpanel, Kpanel, Opanel As Boolean
    Public Contrast, Brightness As Byte
End Structure
