''' <summary>
''' One row of the FileToPrint file: a prompt (MSG), a single-sided job "front.prn Y M C K O
''' contrast brightness", or a double-sided one (DS) with the same fields for the back, and the
''' optional TEXTFRONT=a;b / TEXTBACK=c variable data.
''' </summary>
Public Structure FileToPrint
    Public MessagePrompt As String
    Public DoubleSide As Boolean
    Public FileNameFront, FileNameBack As String
    Public YpanelFront, MpanelFront, CpanelFront, KpanelFront, OpanelFront As Boolean
    Public YpanelBack, MpanelBack, CpanelBack, KpanelBack, OpanelBack As Boolean
    Public ContrastFront, BrightnessFront, ContrastBack, BrightnessBack As Byte
    Public VariableDataFS(), VariableDataBS() As String
End Structure

''' <summary>
''' Magnetic write modes, listed by value: index 0 sends eMw 0, 1 eMw 5, 2 eMw 4.
''' </summary>
Public Enum MagWriteMode
    Mode0
    Mode5
    Mode4
End Enum

Partial Module DCProutine
    ' Printer models (Vers 1 Type)
    Public Const CPX400 As Byte = 0
    Public Const CPX600 As Byte = 1
    Public Const CPX600Slim As Byte = 2
    Public Const CPX800 As Byte = 3
    Public Const CR30 As Byte = 4
    Public Const CR80 As Byte = 5
    Public Const CR100 As Byte = 6
End Module
