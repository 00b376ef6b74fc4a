' Declares the fields behind a Windows Forms window for working with a card printer. These cover
' the designer-created buttons, labels, text boxes, tab pages and group boxes, the byte constants
' used in exchanges with the DCP process, the settings file name, threshold and PWM bounds, and
' state for printing, card tests, tab navigation and a dongle. The constructor must run
' InitializeComponent before any of these controls exist. Dispose releases the designer component
' container and then hands off to the base Form.
#Region "Imports"

Imports TalroVo.DCPLIBRARY
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.IO.Ports
Imports TalroVo.DCProutine


#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents so that handler methods can bind to it with Handles
    ''' clauses. Friend lets other code in the same assembly reach the control directly. All of them
    ''' stay Nothing until InitializeComponent builds them.
    ''' </summary>
    Friend WithEvents BtnCalibSenYellowLed As System.Windows.Forms.Button
    Friend WithEvents BtnSenYellowLed As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LblPwmBlueLed As System.Windows.Forms.Label
    Friend WithEvents LblSenBlueLed As System.Windows.Forms.Label
    Friend WithEvents BtnCalibSenBlueLed As System.Windows.Forms.Button
    Friend WithEvents BtnSenBlueLed As System.Windows.Forms.Button
    Friend WithEvents LblBO As System.Windows.Forms.Label
    Friend WithEvents LblBK As System.Windows.Forms.Label
    Friend WithEvents LblBC As System.Windows.Forms.Label
    Friend WithEvents LblBM As System.Windows.Forms.Label
    Friend WithEvents LblBY As System.Windows.Forms.Label
    Friend WithEvents LblYO As System.Windows.Forms.Label
    Friend WithEvents LblYK As System.Windows.Forms.Label
    Friend WithEvents LblYC As System.Windows.Forms.Label
    Friend WithEvents LblYM As System.Windows.Forms.Label
    Friend WithEvents LblYY As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BtnCheckLed As System.Windows.Forms.Button
    Friend WithEvents BtnNext4 As System.Windows.Forms.Button
    Friend WithEvents BtnOpenUsb3 As System.Windows.Forms.Button
    Friend WithEvents PanelSenLed As System.Windows.Forms.Panel
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TxtEndOffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtYoffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtXoffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtActualENDoffset As System.Windows.Forms.TextBox
    Friend WithEvents LblENDoffset As System.Windows.Forms.Label
    Friend WithEvents TxtActualYoffset As System.Windows.Forms.TextBox
    Friend WithEvents LblYoffset As System.Windows.Forms.Label
    Friend WithEvents TxtActualXoffset As System.Windows.Forms.TextBox
    Friend WithEvents LblXoffset As System.Windows.Forms.Label
    Friend WithEvents BtnSaveOffset As System.Windows.Forms.Button
    Friend WithEvents BtnLoadOffset As System.Windows.Forms.Button
    Friend WithEvents BtnOffsetRight As System.Windows.Forms.Button
    Friend WithEvents BtnOffsetLeft As System.Windows.Forms.Button
    Friend WithEvents TxtOffsetCorrection As System.Windows.Forms.TextBox
    Friend WithEvents BtnPrint1 As System.Windows.Forms.Button
    Friend WithEvents BtnSendFileToPrint1 As System.Windows.Forms.Button
    Friend WithEvents BtnOffsetDown As System.Windows.Forms.Button
    Friend WithEvents BtnOffsetUp As System.Windows.Forms.Button
    Friend WithEvents BtnNext6 As System.Windows.Forms.Button
    Friend WithEvents BtnOpenUsb5 As System.Windows.Forms.Button
    Friend WithEvents BtnCleanPath1 As System.Windows.Forms.Button
    Friend WithEvents BtnCheckSenRibbonFlag As System.Windows.Forms.Button
    Friend WithEvents LblSenRibbonFlag As System.Windows.Forms.Label
    Friend WithEvents BtnSenRibbonFlag As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents BtnOpenUsb0 As System.Windows.Forms.Button
    Friend WithEvents BtnNewTest As System.Windows.Forms.Button
    Friend WithEvents BtnOpenUsb6 As System.Windows.Forms.Button
    Friend WithEvents TabPage3_1 As System.Windows.Forms.TabPage
    Friend WithEvents BtnStartSmart As System.Windows.Forms.Button
    Friend WithEvents BtnNext3_1 As System.Windows.Forms.Button
    Friend WithEvents BtnOpenUsb2_1 As System.Windows.Forms.Button
    Friend WithEvents GrpSmart As System.Windows.Forms.GroupBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TxtATR As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TxtSmartInsertion As System.Windows.Forms.TextBox
    Friend WithEvents TxtReaders As System.Windows.Forms.TextBox
    Friend WithEvents BtnCleanPath2_1 As System.Windows.Forms.Button
    Friend WithEvents TxtHeadSn As System.Windows.Forms.TextBox
    Friend WithEvents LblHeadSn As System.Windows.Forms.Label
    Friend WithEvents BtnWritePhSn As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbCommand As System.Windows.Forms.ComboBox
    Friend WithEvents BtnClear As System.Windows.Forms.Button
    Friend WithEvents TxtCmdWindow As System.Windows.Forms.TextBox
    Friend WithEvents BtnSendCommand As System.Windows.Forms.Button
    Friend WithEvents BtnCalibSensMag As System.Windows.Forms.Button
    Friend WithEvents LblPwmMag As System.Windows.Forms.Label
    Friend WithEvents LblSensMag As System.Windows.Forms.Label
    Friend WithEvents BtnSensMag As System.Windows.Forms.Button
    Friend WithEvents BtnCheckSmart As System.Windows.Forms.Button
    Friend WithEvents BtnSetProjectCode As System.Windows.Forms.Button
    Friend WithEvents TxtProjectCode As System.Windows.Forms.TextBox
    Friend WithEvents LblProjectCode As System.Windows.Forms.Label
    Friend WithEvents BtnGetProjectCode As System.Windows.Forms.Button
    Friend WithEvents ChkFwResetCold As System.Windows.Forms.CheckBox
    Friend WithEvents GrpStartSentinel As System.Windows.Forms.GroupBox
    Friend WithEvents BtnGetSS As System.Windows.Forms.Button
    Friend WithEvents BtnSetSS As System.Windows.Forms.Button
    Friend WithEvents TxtSSTrack3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtSSTrack2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtSSTrack1 As System.Windows.Forms.TextBox
    Friend WithEvents LblSSTrack3 As System.Windows.Forms.Label
    Friend WithEvents LblSSTrack2 As System.Windows.Forms.Label
    Friend WithEvents LblSSTrack1 As System.Windows.Forms.Label
    Friend WithEvents BtnAutoCalibPanelSensor As System.Windows.Forms.Button

    ''' <summary>
    ''' Unlike the byte constants below, this is a mutable field, so its starting value of 4096 can
    ''' be changed while the program runs.
    ''' </summary>
    Private maxWriteBytes As Integer = 4096
    'Control characters used for communication with DCP process
    Private Const ESC As Byte = &H1B
    ''' <summary>
    ''' These are the standard ASCII control codes: carriage return is 0x0D and line feed is 0x0A.
    ''' </summary>
    Private Const CR As Byte = &HD
    Private Const NL As Byte = &HA
    ''' <summary>
    ''' ACK (0x06) and NAK (0x15) are the ASCII positive and negative acknowledgement bytes.
    ''' </summary>
    Private Const ACK As Byte = &H6
    Private Const NAK As Byte = &H15
    Private Const EOT As Byte = &H4 'End Of Transmission
    Private Const BLANK As Byte = &H20 'space character between data

    ''' <summary>
    ''' The name has no directory part, so a file API given only this string resolves it against the
    ''' process's current directory.
    ''' </summary>
    Private Const XmlFileName As String = "TalroVoSettings.xml"
    ''' <summary>
    ''' Both paths start as Nothing until some code assigns them.
    ''' </summary>
    Dim AngleFile As String
    Dim OffsetFile As String

    'used to hold the last slider value to use with the first click event
    Private MinThSensValue As Byte = 78
    ''' <summary>
    ''' The sensor threshold bounds span 78 to 178, a window of 100 steps.
    ''' </summary>
    Private MaxThSensValue As Byte = 178
    ''' <summary>
    ''' The PWM bounds span 70 to 255. Because the field is a Byte, 255 is the largest value it can
    ''' hold, so the upper PWM bound is the type's own ceiling.
    ''' </summary>
    Private MinPWMValue As Byte = 70
    Private MaxPWMValue As Byte = 255

    ''' <summary>
    ''' Declared without a size, so the array is Nothing until it is created or ReDim'd, and
    ''' indexing it earlier would fail.
    ''' </summary>
    Dim Ftp() As FileToPrint 'Array of file_to_print strucure to hold file name, panel flags, contrast and brightness

    ''' <summary>
    ''' Both flags start False: printing is not allowed and the peel bar is not treated as down
    ''' until code sets them.
    ''' </summary>
    Dim PrintEnabled As Boolean = False 'Used to define if a card can be printed now or not according to buffer status
    Dim PeelbarDown As Boolean = False 'Used to define if peelbar is in down position or not

    Dim MyDcpDbStruct As DcpDBStruct 'Our DCP database structure
    Dim MyDcpDbConf As DcpDBConf 'The DCP configuration structure

    ''' <summary>
    ''' A Byte index, so it can hold at most 255. The default of 42 matches the first printer as the
    ''' comment above describes.
    ''' </summary>
    Dim PeelOffset As Byte = 42 'For the first printer this value is 42 (0 to 42 of the list) 43 & 44 reserved for positioning the peeler
    'For the 2nd printer  it´s 45 and 46 for the third it's 47 & 48

    Dim strSQL As String 'used for ODBC interface with DB

    ''' <summary>
    ''' 9100 is the TCP port commonly used for sending raw data to network printers.
    ''' </summary>
    Dim EthPortNb As Integer = 9100

    ''' <summary>
    ''' The form starts on tab index 0 with tab switching locked.
    ''' </summary>
    Dim TabSelected As Byte = 0
    Dim TabLocked As Boolean = True

    Private ContactName As String
    ''' <summary>
    ''' Like Ftp, this array has no size and remains Nothing until allocated.
    ''' </summary>
    Private ContactLessName() As String

    ''' <summary>
    ''' The wait times and the encoder number default to 0 until they are set.
    ''' </summary>
    Dim ContactWait_ms As Integer

    Dim ChipEncoderNb As Byte

    Dim ContactLessWait_ms As Integer
    ''' <summary>
    ''' These two fields have no As clause. As class fields they are typed Object and hold a boxed
    ''' False rather than a Boolean.
    ''' </summary>
    Dim ContactTestDone = False
    Dim ContactLessTestDone = False

    ''' <summary>
    ''' NbCardToBrowse is a Byte and defaults to 0, while browsing itself is switched off by
    ''' default.
    ''' </summary>
    Dim NbCardToBrowse As Byte
    Dim EnableDSbrowse As Boolean = False

    Dim ByPassATR As Boolean = False
    ''' <summary>
    ''' Starts as a zero handle. Friend makes it reachable from other types in the assembly.
    ''' </summary>
    Friend iCardContext As IntPtr = 0

    ''' <summary>
    ''' The dongle identifiers and seed return values start at zero. The seed returns are Short, so
    ''' each holds a signed 16-bit value.
    ''' </summary>
    Dim DongleHID As Integer = 0
    Dim DongleUID As Integer = 0
    Dim DongleSeedCode As Integer = &H12345678
    Dim DongleSeedReturn1 As Short = 0
    Dim DongleSeedReturn2 As Short = 0
    Dim DongleSeedReturn3 As Short = 0
    Dim DongleSeedReturn4 As Short = 0
    Dim DongleBasicPwd1 As Short = &H4553
    Dim DongleBasicPwd2 As Short = &H5052
    Dim DongleAdvancedPwd1 As Short = 0
    Dim DongleAdvancedPwd2 As Short = 0
    ''' <summary>
    ''' FwFile stays Nothing and DCPHandle stays 0 until code assigns them.
    ''' </summary>
    Dim FwFile As String
    Dim DCPHandle As Integer = 0

    ''' <summary>
    ''' InitializeComponent creates and lays out every control declared above, so no code may touch
    ''' those controls before this call returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' The container is only disposed when disposing is True, which means Dispose was
            ' called explicitly. On the finalizer path disposing is False, and the managed
            ' components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call releases the window handle and the child controls owned by the Form.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
