' Declares the shared state of Form1, with no logic of its own. It holds the designer controls,
' the ASCII control bytes, the sensor and PWM bounds, two fixed pSSF command strings, and fields
' for card encoders, dongle values and firmware files. Fields with initializers start at those
' values and all others start at their type defaults. DCPTimer and TimeElapsed are Shared, so
' every Form1 instance uses the same timer and the same flag.
Option Explicit On

Imports SyvoRia.DCProutine

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses, and Friend lets
    ''' any code in the assembly reach them.
    ''' </summary>
    Friend WithEvents TxtTrack2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTrack1 As System.Windows.Forms.TextBox
    Friend WithEvents LstOutputSource As System.Windows.Forms.ListBox
    Friend WithEvents LstInputSource As System.Windows.Forms.ListBox
    Friend WithEvents LstwriteMode As System.Windows.Forms.ListBox
    Friend WithEvents ChkRandomData As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCleanPath8 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Label20 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents Button8 As Button
    Friend WithEvents ListView1 As ListView
    Friend WithEvents Button9 As Button
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Button10 As Button
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents Button11 As Button
    Friend WithEvents Label24 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Button12 As Button
    Friend WithEvents Button23 As Button
    Friend WithEvents Button22 As Button
    Friend WithEvents Button21 As Button
    Friend WithEvents Button18 As Button
    Friend WithEvents ButtonLCDFwUpdate As Button
    Friend WithEvents ChkHighCoercivity As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents BtnSenFeederJam As Button
    Friend WithEvents BtnCalibSenOutBinJam As Button
    Friend WithEvents BtnCalibSenManFedJam As Button
    Friend WithEvents BtnCalibSenFeederJam As Button
    Friend WithEvents BtnSenOutBinJam As Button
    Friend WithEvents BtnSenManFedJam As Button
    Friend WithEvents LblPwmOutBinJam As Label
    Friend WithEvents LblPwmManFedJam As Label
    Friend WithEvents LblPwmFeederJam As Label
    Friend WithEvents LblSenOutBinJam As Label
    Friend WithEvents LblSenManFedJam As Label
    Friend WithEvents LblSenFeederJam As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents TabPage8 As TabPage
    Friend WithEvents Button13 As Button
    Friend WithEvents BtnBrowseToBack As Button
    Friend WithEvents BtnBrowseToFront As Button
    Friend WithEvents BtnBrowseAll As Button
    Friend WithEvents Button66_MC110 As Button
    Friend WithEvents Card_detection_flipover_MC110 As Button
    Friend WithEvents Button40 As Button
    Friend WithEvents AdvanceCleaningButton As Button
    Friend WithEvents Button37 As Button
    Friend WithEvents Button27 As Button
    Friend WithEvents BtnFinalClean As Button
    Friend WithEvents Button24 As Button
    Friend WithEvents Button25 As Button

    ''' <summary>
    ''' An Integer field starts at 0, so it holds no usable limit until code assigns it.
    ''' </summary>
    Private maxWriteBytes As Integer 'must be got from DCP
    ''' <summary>
    ''' These are ASCII control codes: ESC 27, CR 13, LF 10, ACK 6, NAK 21, EOT 4 and space 32.
    ''' </summary>
    Private Const ESC As Byte = &H1B
    Private Const CR As Byte = &HD
    Private Const NL As Byte = &HA
    Private Const ACK As Byte = &H6
    Private Const NAK As Byte = &H15
    Private Const EOT As Byte = &H4
    Private Const BLANK As Byte = &H20
    Private WriteMagFailed As Boolean

    ''' <summary>
    ''' This is only a bare file name with no directory part.
    ''' </summary>
    Private Const XmlFileName As String = "TalroVoSettings.xml"
    Private Const FirstJohnsonMot As Integer = 2651

    'starting from DCP FW20.1.0j new commands for Pwm handle ribbon speed has been changed
    Private Const JohnsonPwm As String = "pSSF 130 1045 1052 80 66 92" '<= DCP FW20.1.0i
    ''' <summary>
    ''' It uses the same pSSF command word and the same six-number layout as JohnsonPwm, and differs
    ''' only in the numeric values.
    ''' </summary>
    Private Const DimaPwm As String = "pSSF 150 1048 1060 95 80 109" '<= DCP FW20.1.0i

    Private AngleFile As String
    Private OffsetFile As String
    Private MarginsPrnFile As String

    ''' <summary>
    ''' The sensor bounds and the PWM bounds form two min/max pairs. The PWM maximum of 255 is the
    ''' largest Byte value, so that range reaches the top of the type.
    ''' </summary>
    Private MinThSensValue As Byte = 78
    Private MaxThSensValue As Byte = 178
    Private MinPWMValue As Byte = 70
    Private MaxPWMValue As Byte = 255

    ''' <summary>
    ''' The array is declared without a size, so it is Nothing until code uses ReDim or assigns it.
    ''' </summary>
    Private Ftp() As FileToPrint
    Private PrintEnabled As Boolean
    Private PeelbarDown As Boolean
    Private MyDcpDbStruct As DcpDBStruct
    Private MyDcpDbConf As DcpDBConf
    Private PeelOffset As Byte = 42
    Private strSQL As String
    ''' <summary>
    ''' This is only the starting value. The field is not a constant, so code can replace it.
    ''' </summary>
    Private EthPortNb As Integer = 9100
    Private TabSelected As Byte
    Private TabLocked As Boolean
    Private ContactName As String
    Private ContactLessName() As String
    Private ContactWait_ms As Integer
    Private ChipEncoderNb As Byte
    Private ContactLessWait_ms As Integer
    ''' <summary>
    ''' These are typed As Object, so they can hold any value and start as Nothing.
    ''' </summary>
    Private ContactTestDone As Object
    Private ContactLessTestDone As Object
    ''' <summary>
    ''' The type is Byte, so this count can range from 0 to 255, with 10 as the starting value.
    ''' </summary>
    Private NbCardToBrowse As Byte = 10
    Private StopOnMagFail As Boolean = False
    Private ByPassMagRead As Boolean = False
    Private EnableDSbrowse As Boolean
    Private ByPassATR As Boolean
    ''' <summary>
    ''' An IntPtr field starts as IntPtr.Zero until code assigns a context.
    ''' </summary>
    Friend iCardContext As IntPtr
    Private DongleHID As Integer
    Private DongleUID As Integer
    Private DongleSeedCode As Integer
    ''' <summary>
    ''' These four are Int16, which is half the width of the Integer dongle fields above, so each
    ''' can only hold values from -32768 to 32767.
    ''' </summary>
    Private DongleSeedReturn1 As Int16
    Private DongleSeedReturn2 As Int16
    Private DongleSeedReturn3 As Int16
    Private DongleSeedReturn4 As Int16
    Private DongleBasicPwd1 As Int16
    Private DongleBasicPwd2 As Int16
    Private DongleAdvancedPwd1 As Int16
    Private DongleAdvancedPwd2 As Int16
    Private SendSTJOB As Boolean = False
    ''' <summary>
    ''' Both percentages are Bytes and start at 10 and 20. Nothing in their declarations limits them
    ''' to 100.
    ''' </summary>
    Private RibbonSpeedPercent As Byte = 10
    Private RibbonPwmPercent As Byte = 20
    Private pSSF As String
    Private reader_selected As String
    ''' <summary>
    ''' Shared, so one array serves every Form1 instance for the life of the process.
    ''' </summary>
    Private Shared DCPErrorCode() As String = DCProutine.DCPErrorCode

    'Firmware for WorkingCat
    Dim FwFile As String
    ''' <summary>
    ''' A class-level Dim is Private, just like the fields above it.
    ''' </summary>
    Dim LCDFwFile As String
    ''' <summary>
    ''' Int32 is the same type as Integer, and this handle field starts at 0.
    ''' </summary>
    Dim DCPHandle As Int32
    ''' <summary>
    ''' A single Windows Forms Timer is created once for the type and shared by every form. It
    ''' starts disabled with a 100 ms Interval and raises Tick on the UI thread once started.
    ''' </summary>
    Friend Shared WithEvents DCPTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' This is a Shared Boolean that starts False, and every Form1 instance reads and writes the
    ''' same copy.
    ''' </summary>
    Friend Shared TimeElapsed As Boolean

End Class
