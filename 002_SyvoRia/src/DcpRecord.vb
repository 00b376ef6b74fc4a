''' <summary>
''' Record of the tested printer, filled field by field along the tests and stored by WriteToDb.
''' </summary>
Public Structure DcpDBStruct
    Public ProductNumber As String ' 002 only
    Public SerialNumber, PrintHeadSn, FWversion, TcpipMAC As String
    Public ManualFeederPresent As Boolean ' 001 only
    Public SensIngressoCarta, PwmIngressoCarta, SensUscitaCarta, PwmUscitaCarta, SensOutbin, PwmOutbin As Integer
    Public SensManualFeeder, PwmManualFeeder, SensLedGiallo, PwmLedGiallo, SensLedBlu, PwmLedBlu As Integer
    Public CheckYY, CheckYB, CheckMY, CheckMB, CheckCY, CheckCB, CheckKY, CheckKB, CheckOY, CheckOB As Integer
    Public XOffset, YOffset, EndOffset, PeelOffset As Integer
End Structure

''' <summary>
''' Configuration of the tested printer: SOM module expected.
''' </summary>
Public Structure DcpDBConf
    Public SOM As Boolean
End Structure
