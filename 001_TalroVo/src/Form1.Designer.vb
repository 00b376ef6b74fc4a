Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControlDCP As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TxtSn As System.Windows.Forms.TextBox
    Friend WithEvents LblSn As System.Windows.Forms.Label
    Friend WithEvents GrpBoxPrnType As System.Windows.Forms.GroupBox
    Friend WithEvents GrpMoca As System.Windows.Forms.GroupBox
    Friend WithEvents ChkMocaWiFi As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMocaMagnetic As System.Windows.Forms.CheckBox
    Friend WithEvents RBtnMoca As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnEspresso As System.Windows.Forms.RadioButton
    Friend WithEvents GrpEspresso As System.Windows.Forms.GroupBox
    Friend WithEvents ChkEspressoWiFi As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEspressoMagnetic As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEspressoTCPIP As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEspressoChip As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEspressoMF As System.Windows.Forms.CheckBox
    Friend WithEvents CmbEspressoTCPIP As System.Windows.Forms.ComboBox
    Friend WithEvents GrpFW As System.Windows.Forms.GroupBox
    Friend WithEvents ChkFwAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents BtnFwUpdate As System.Windows.Forms.Button
    Friend WithEvents LblFwInstalled As System.Windows.Forms.Label
    Friend WithEvents LblRequestedFW As System.Windows.Forms.Label
    Friend WithEvents BtnNext1 As System.Windows.Forms.Button
    Friend WithEvents BtnWriteSettings As System.Windows.Forms.Button
    Friend WithEvents BtnSenAll As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblSenOutput As System.Windows.Forms.Label
    Friend WithEvents LblSenSynchro As System.Windows.Forms.Label
    Friend WithEvents BtnCalibSenOutput As System.Windows.Forms.Button
    Friend WithEvents BtnCalibSenSynchro As System.Windows.Forms.Button
    Friend WithEvents LblPwmOutput As System.Windows.Forms.Label
    Friend WithEvents LblPwmSynchro As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnCalibSenOutbin As System.Windows.Forms.Button
    Friend WithEvents LblPwmOutbin As System.Windows.Forms.Label
    Friend WithEvents LblSenOutbin As System.Windows.Forms.Label
    Friend WithEvents BtnCalibSenInsert As System.Windows.Forms.Button
    Friend WithEvents LblPwmInsert As System.Windows.Forms.Label
    Friend WithEvents LblSenInsert As System.Windows.Forms.Label
    Friend WithEvents BtnCheckSenCoperchio As System.Windows.Forms.Button
    Friend WithEvents LblPwmCoperchio As System.Windows.Forms.Label
    Friend WithEvents LblSenCoperchio As System.Windows.Forms.Label
    Friend WithEvents BtncheckSenRotazioneFO As System.Windows.Forms.Button
    Friend WithEvents LblPwmRotazioneFO As System.Windows.Forms.Label
    Friend WithEvents LblSenRotazioneFO As System.Windows.Forms.Label
    Friend WithEvents BtnCheckSenTag As System.Windows.Forms.Button
    Friend WithEvents LblSenTag As System.Windows.Forms.Label
    Friend WithEvents BtnOpenUsb1 As System.Windows.Forms.Button
    Friend WithEvents BtnSenTag As System.Windows.Forms.Button
    Friend WithEvents BtnSenRotazioneFO As System.Windows.Forms.Button
    Friend WithEvents BtnSenCoperchio As System.Windows.Forms.Button
    Friend WithEvents BtnSenInsert As System.Windows.Forms.Button
    Friend WithEvents BtnSenOutbin As System.Windows.Forms.Button
    Friend WithEvents BtnSenOutput As System.Windows.Forms.Button
    Friend WithEvents BtnSenSynchro As System.Windows.Forms.Button
    Friend WithEvents PanelSen As System.Windows.Forms.Panel
    Friend WithEvents PanelPwmSen As System.Windows.Forms.Panel
    Friend WithEvents PanelLblSen As System.Windows.Forms.Panel
    Friend WithEvents BtnNext2 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents LblPwmYellowLed As System.Windows.Forms.Label
    Friend WithEvents LblSenYellowLed As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControlDCP = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3_1 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.LblSn = New System.Windows.Forms.Label()
        Me.TxtSn = New System.Windows.Forms.TextBox()
        Me.LblHeadSn = New System.Windows.Forms.Label()
        Me.TxtHeadSn = New System.Windows.Forms.TextBox()
        Me.BtnWritePhSn = New System.Windows.Forms.Button()
        Me.LblProjectCode = New System.Windows.Forms.Label()
        Me.TxtProjectCode = New System.Windows.Forms.TextBox()
        Me.BtnGetProjectCode = New System.Windows.Forms.Button()
        Me.BtnSetProjectCode = New System.Windows.Forms.Button()
        Me.GrpBoxPrnType = New System.Windows.Forms.GroupBox()
        Me.RBtnMoca = New System.Windows.Forms.RadioButton()
        Me.RBtnEspresso = New System.Windows.Forms.RadioButton()
        Me.GrpMoca = New System.Windows.Forms.GroupBox()
        Me.ChkMocaWiFi = New System.Windows.Forms.CheckBox()
        Me.ChkMocaMagnetic = New System.Windows.Forms.CheckBox()
        Me.GrpEspresso = New System.Windows.Forms.GroupBox()
        Me.ChkEspressoWiFi = New System.Windows.Forms.CheckBox()
        Me.ChkEspressoMagnetic = New System.Windows.Forms.CheckBox()
        Me.ChkEspressoChip = New System.Windows.Forms.CheckBox()
        Me.ChkEspressoMF = New System.Windows.Forms.CheckBox()
        Me.ChkEspressoTCPIP = New System.Windows.Forms.CheckBox()
        Me.CmbEspressoTCPIP = New System.Windows.Forms.ComboBox()
        Me.GrpFW = New System.Windows.Forms.GroupBox()
        Me.LblFwInstalled = New System.Windows.Forms.Label()
        Me.LblRequestedFW = New System.Windows.Forms.Label()
        Me.ChkFwAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.ChkFwResetCold = New System.Windows.Forms.CheckBox()
        Me.BtnFwUpdate = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmbCommand = New System.Windows.Forms.ComboBox()
        Me.BtnSendCommand = New System.Windows.Forms.Button()
        Me.BtnClear = New System.Windows.Forms.Button()
        Me.TxtCmdWindow = New System.Windows.Forms.TextBox()
        Me.BtnOpenUsb0 = New System.Windows.Forms.Button()
        Me.BtnWriteSettings = New System.Windows.Forms.Button()
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PanelSen = New System.Windows.Forms.Panel()
        Me.PanelLblSen = New System.Windows.Forms.Panel()
        Me.PanelPwmSen = New System.Windows.Forms.Panel()
        Me.BtnCalibSenSynchro = New System.Windows.Forms.Button()
        Me.BtnSenSynchro = New System.Windows.Forms.Button()
        Me.LblSenSynchro = New System.Windows.Forms.Label()
        Me.LblPwmSynchro = New System.Windows.Forms.Label()
        Me.BtnCalibSenOutput = New System.Windows.Forms.Button()
        Me.BtnSenOutput = New System.Windows.Forms.Button()
        Me.LblSenOutput = New System.Windows.Forms.Label()
        Me.LblPwmOutput = New System.Windows.Forms.Label()
        Me.BtnCalibSenOutbin = New System.Windows.Forms.Button()
        Me.BtnSenOutbin = New System.Windows.Forms.Button()
        Me.LblSenOutbin = New System.Windows.Forms.Label()
        Me.LblPwmOutbin = New System.Windows.Forms.Label()
        Me.BtnCalibSenInsert = New System.Windows.Forms.Button()
        Me.BtnSenInsert = New System.Windows.Forms.Button()
        Me.LblSenInsert = New System.Windows.Forms.Label()
        Me.LblPwmInsert = New System.Windows.Forms.Label()
        Me.BtnCalibSensMag = New System.Windows.Forms.Button()
        Me.BtnSensMag = New System.Windows.Forms.Button()
        Me.LblSensMag = New System.Windows.Forms.Label()
        Me.LblPwmMag = New System.Windows.Forms.Label()
        Me.BtnCheckSenCoperchio = New System.Windows.Forms.Button()
        Me.BtnSenCoperchio = New System.Windows.Forms.Button()
        Me.LblSenCoperchio = New System.Windows.Forms.Label()
        Me.LblPwmCoperchio = New System.Windows.Forms.Label()
        Me.BtncheckSenRotazioneFO = New System.Windows.Forms.Button()
        Me.BtnSenRotazioneFO = New System.Windows.Forms.Button()
        Me.LblSenRotazioneFO = New System.Windows.Forms.Label()
        Me.LblPwmRotazioneFO = New System.Windows.Forms.Label()
        Me.BtnCheckSenRibbonFlag = New System.Windows.Forms.Button()
        Me.BtnSenRibbonFlag = New System.Windows.Forms.Button()
        Me.LblSenRibbonFlag = New System.Windows.Forms.Label()
        Me.BtnCheckSenTag = New System.Windows.Forms.Button()
        Me.BtnSenTag = New System.Windows.Forms.Button()
        Me.LblSenTag = New System.Windows.Forms.Label()
        Me.BtnSenAll = New System.Windows.Forms.Button()
        Me.GrpStartSentinel = New System.Windows.Forms.GroupBox()
        Me.LblSSTrack1 = New System.Windows.Forms.Label()
        Me.TxtSSTrack1 = New System.Windows.Forms.TextBox()
        Me.LblSSTrack2 = New System.Windows.Forms.Label()
        Me.TxtSSTrack2 = New System.Windows.Forms.TextBox()
        Me.LblSSTrack3 = New System.Windows.Forms.Label()
        Me.TxtSSTrack3 = New System.Windows.Forms.TextBox()
        Me.BtnGetSS = New System.Windows.Forms.Button()
        Me.BtnSetSS = New System.Windows.Forms.Button()
        Me.BtnOpenUsb1 = New System.Windows.Forms.Button()
        Me.BtnNext2 = New System.Windows.Forms.Button()
        Me.GrpSmart = New System.Windows.Forms.GroupBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TxtSmartInsertion = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TxtATR = New System.Windows.Forms.TextBox()
        Me.TxtReaders = New System.Windows.Forms.TextBox()
        Me.BtnCheckSmart = New System.Windows.Forms.Button()
        Me.BtnStartSmart = New System.Windows.Forms.Button()
        Me.BtnCleanPath2_1 = New System.Windows.Forms.Button()
        Me.BtnOpenUsb2_1 = New System.Windows.Forms.Button()
        Me.BtnNext3_1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BtnCalibSenYellowLed = New System.Windows.Forms.Button()
        Me.BtnSenYellowLed = New System.Windows.Forms.Button()
        Me.LblSenYellowLed = New System.Windows.Forms.Label()
        Me.LblPwmYellowLed = New System.Windows.Forms.Label()
        Me.BtnCalibSenBlueLed = New System.Windows.Forms.Button()
        Me.BtnSenBlueLed = New System.Windows.Forms.Button()
        Me.LblSenBlueLed = New System.Windows.Forms.Label()
        Me.LblPwmBlueLed = New System.Windows.Forms.Label()
        Me.BtnAutoCalibPanelSensor = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnCheckLed = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PanelSenLed = New System.Windows.Forms.Panel()
        Me.LblYY = New System.Windows.Forms.Label()
        Me.LblYM = New System.Windows.Forms.Label()
        Me.LblYC = New System.Windows.Forms.Label()
        Me.LblYK = New System.Windows.Forms.Label()
        Me.LblYO = New System.Windows.Forms.Label()
        Me.LblBY = New System.Windows.Forms.Label()
        Me.LblBM = New System.Windows.Forms.Label()
        Me.LblBC = New System.Windows.Forms.Label()
        Me.LblBK = New System.Windows.Forms.Label()
        Me.LblBO = New System.Windows.Forms.Label()
        Me.BtnOpenUsb3 = New System.Windows.Forms.Button()
        Me.BtnNext4 = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LblXoffset = New System.Windows.Forms.Label()
        Me.TxtActualXoffset = New System.Windows.Forms.TextBox()
        Me.TxtXoffset = New System.Windows.Forms.TextBox()
        Me.LblYoffset = New System.Windows.Forms.Label()
        Me.TxtActualYoffset = New System.Windows.Forms.TextBox()
        Me.TxtYoffset = New System.Windows.Forms.TextBox()
        Me.LblENDoffset = New System.Windows.Forms.Label()
        Me.TxtActualENDoffset = New System.Windows.Forms.TextBox()
        Me.TxtEndOffset = New System.Windows.Forms.TextBox()
        Me.BtnLoadOffset = New System.Windows.Forms.Button()
        Me.BtnSaveOffset = New System.Windows.Forms.Button()
        Me.BtnOffsetUp = New System.Windows.Forms.Button()
        Me.BtnOffsetLeft = New System.Windows.Forms.Button()
        Me.TxtOffsetCorrection = New System.Windows.Forms.TextBox()
        Me.BtnOffsetRight = New System.Windows.Forms.Button()
        Me.BtnOffsetDown = New System.Windows.Forms.Button()
        Me.BtnSendFileToPrint1 = New System.Windows.Forms.Button()
        Me.BtnPrint1 = New System.Windows.Forms.Button()
        Me.BtnCleanPath1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BtnOpenUsb5 = New System.Windows.Forms.Button()
        Me.BtnNext6 = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.BtnOpenUsb6 = New System.Windows.Forms.Button()
        Me.BtnNewTest = New System.Windows.Forms.Button()
        Me.TabControlDCP.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3_1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GrpBoxPrnType.SuspendLayout()
        Me.GrpMoca.SuspendLayout()
        Me.GrpEspresso.SuspendLayout()
        Me.GrpFW.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PanelSen.SuspendLayout()
        Me.PanelLblSen.SuspendLayout()
        Me.PanelPwmSen.SuspendLayout()
        Me.GrpStartSentinel.SuspendLayout()
        Me.GrpSmart.SuspendLayout()
        Me.PanelSenLed.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlDCP
        '
        Me.TabControlDCP.Controls.Add(Me.TabPage1)
        Me.TabControlDCP.Controls.Add(Me.TabPage2)
        Me.TabControlDCP.Controls.Add(Me.TabPage3_1)
        Me.TabControlDCP.Controls.Add(Me.TabPage4)
        Me.TabControlDCP.Controls.Add(Me.TabPage6)
        Me.TabControlDCP.Controls.Add(Me.TabPage7)
        Me.TabControlDCP.Location = New System.Drawing.Point(12, 12)
        Me.TabControlDCP.Name = "TabControlDCP"
        Me.TabControlDCP.SelectedIndex = 0
        Me.TabControlDCP.Size = New System.Drawing.Size(960, 637)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.BtnNext1)
        Me.TabPage1.Controls.Add(Me.BtnWriteSettings)
        Me.TabPage1.Controls.Add(Me.BtnOpenUsb0)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GrpFW)
        Me.TabPage1.Controls.Add(Me.GrpEspresso)
        Me.TabPage1.Controls.Add(Me.GrpMoca)
        Me.TabPage1.Controls.Add(Me.GrpBoxPrnType)
        Me.TabPage1.Controls.Add(Me.BtnSetProjectCode)
        Me.TabPage1.Controls.Add(Me.BtnGetProjectCode)
        Me.TabPage1.Controls.Add(Me.TxtProjectCode)
        Me.TabPage1.Controls.Add(Me.LblProjectCode)
        Me.TabPage1.Controls.Add(Me.BtnWritePhSn)
        Me.TabPage1.Controls.Add(Me.TxtHeadSn)
        Me.TabPage1.Controls.Add(Me.LblHeadSn)
        Me.TabPage1.Controls.Add(Me.TxtSn)
        Me.TabPage1.Controls.Add(Me.LblSn)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(952, 611)
        Me.TabPage1.Text = "Settings and FW"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.BtnNext2)
        Me.TabPage2.Controls.Add(Me.BtnOpenUsb1)
        Me.TabPage2.Controls.Add(Me.GrpStartSentinel)
        Me.TabPage2.Controls.Add(Me.BtnSenAll)
        Me.TabPage2.Controls.Add(Me.BtnCheckSenTag)
        Me.TabPage2.Controls.Add(Me.BtnCheckSenRibbonFlag)
        Me.TabPage2.Controls.Add(Me.BtncheckSenRotazioneFO)
        Me.TabPage2.Controls.Add(Me.BtnCheckSenCoperchio)
        Me.TabPage2.Controls.Add(Me.BtnCalibSensMag)
        Me.TabPage2.Controls.Add(Me.BtnCalibSenInsert)
        Me.TabPage2.Controls.Add(Me.BtnCalibSenOutbin)
        Me.TabPage2.Controls.Add(Me.BtnCalibSenOutput)
        Me.TabPage2.Controls.Add(Me.BtnCalibSenSynchro)
        Me.TabPage2.Controls.Add(Me.PanelPwmSen)
        Me.TabPage2.Controls.Add(Me.PanelLblSen)
        Me.TabPage2.Controls.Add(Me.PanelSen)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(952, 611)
        Me.TabPage2.Text = "Sensors"
        '
        'TabPage3_1
        '
        Me.TabPage3_1.Controls.Add(Me.BtnNext3_1)
        Me.TabPage3_1.Controls.Add(Me.BtnOpenUsb2_1)
        Me.TabPage3_1.Controls.Add(Me.BtnCleanPath2_1)
        Me.TabPage3_1.Controls.Add(Me.BtnStartSmart)
        Me.TabPage3_1.Controls.Add(Me.BtnCheckSmart)
        Me.TabPage3_1.Controls.Add(Me.GrpSmart)
        Me.TabPage3_1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3_1.Name = "TabPage3_1"
        Me.TabPage3_1.Size = New System.Drawing.Size(952, 611)
        Me.TabPage3_1.Text = "Smart card"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.BtnNext4)
        Me.TabPage4.Controls.Add(Me.BtnOpenUsb3)
        Me.TabPage4.Controls.Add(Me.PanelSenLed)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.BtnCheckLed)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.BtnAutoCalibPanelSensor)
        Me.TabPage4.Controls.Add(Me.LblPwmBlueLed)
        Me.TabPage4.Controls.Add(Me.LblSenBlueLed)
        Me.TabPage4.Controls.Add(Me.BtnSenBlueLed)
        Me.TabPage4.Controls.Add(Me.BtnCalibSenBlueLed)
        Me.TabPage4.Controls.Add(Me.LblPwmYellowLed)
        Me.TabPage4.Controls.Add(Me.LblSenYellowLed)
        Me.TabPage4.Controls.Add(Me.BtnSenYellowLed)
        Me.TabPage4.Controls.Add(Me.BtnCalibSenYellowLed)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(952, 611)
        Me.TabPage4.Text = "Ribbon panel LEDs"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.BtnNext6)
        Me.TabPage6.Controls.Add(Me.BtnOpenUsb5)
        Me.TabPage6.Controls.Add(Me.PictureBox1)
        Me.TabPage6.Controls.Add(Me.BtnCleanPath1)
        Me.TabPage6.Controls.Add(Me.BtnPrint1)
        Me.TabPage6.Controls.Add(Me.BtnSendFileToPrint1)
        Me.TabPage6.Controls.Add(Me.BtnOffsetDown)
        Me.TabPage6.Controls.Add(Me.BtnOffsetRight)
        Me.TabPage6.Controls.Add(Me.TxtOffsetCorrection)
        Me.TabPage6.Controls.Add(Me.BtnOffsetLeft)
        Me.TabPage6.Controls.Add(Me.BtnOffsetUp)
        Me.TabPage6.Controls.Add(Me.BtnSaveOffset)
        Me.TabPage6.Controls.Add(Me.BtnLoadOffset)
        Me.TabPage6.Controls.Add(Me.TxtEndOffset)
        Me.TabPage6.Controls.Add(Me.TxtActualENDoffset)
        Me.TabPage6.Controls.Add(Me.LblENDoffset)
        Me.TabPage6.Controls.Add(Me.TxtYoffset)
        Me.TabPage6.Controls.Add(Me.TxtActualYoffset)
        Me.TabPage6.Controls.Add(Me.LblYoffset)
        Me.TabPage6.Controls.Add(Me.TxtXoffset)
        Me.TabPage6.Controls.Add(Me.TxtActualXoffset)
        Me.TabPage6.Controls.Add(Me.LblXoffset)
        Me.TabPage6.Controls.Add(Me.Label23)
        Me.TabPage6.Controls.Add(Me.Label22)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(952, 611)
        Me.TabPage6.Text = "Offsets and test print"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.BtnNewTest)
        Me.TabPage7.Controls.Add(Me.BtnOpenUsb6)
        Me.TabPage7.Controls.Add(Me.Label33)
        Me.TabPage7.Controls.Add(Me.Label32)
        Me.TabPage7.Controls.Add(Me.Label31)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(952, 611)
        Me.TabPage7.Text = "Test cards"
        '
        'LblSn
        '
        Me.LblSn.AutoSize = True
        Me.LblSn.Location = New System.Drawing.Point(20, 23)
        Me.LblSn.Name = "LblSn"
        Me.LblSn.Text = "Printer serial number"
        '
        'TxtSn
        '
        Me.TxtSn.Location = New System.Drawing.Point(170, 20)
        Me.TxtSn.MaxLength = 7
        Me.TxtSn.Name = "TxtSn"
        Me.TxtSn.Size = New System.Drawing.Size(100, 20)
        '
        'LblHeadSn
        '
        Me.LblHeadSn.AutoSize = True
        Me.LblHeadSn.Location = New System.Drawing.Point(20, 53)
        Me.LblHeadSn.Name = "LblHeadSn"
        Me.LblHeadSn.Text = "Printhead serial number"
        '
        'TxtHeadSn
        '
        Me.TxtHeadSn.Location = New System.Drawing.Point(170, 50)
        Me.TxtHeadSn.MaxLength = 12
        Me.TxtHeadSn.Name = "TxtHeadSn"
        Me.TxtHeadSn.Size = New System.Drawing.Size(100, 20)
        '
        'BtnWritePhSn
        '
        Me.BtnWritePhSn.Location = New System.Drawing.Point(280, 48)
        Me.BtnWritePhSn.Name = "BtnWritePhSn"
        Me.BtnWritePhSn.Size = New System.Drawing.Size(120, 23)
        Me.BtnWritePhSn.Text = "Write printhead SN"
        '
        'LblProjectCode
        '
        Me.LblProjectCode.AutoSize = True
        Me.LblProjectCode.Location = New System.Drawing.Point(20, 83)
        Me.LblProjectCode.Name = "LblProjectCode"
        Me.LblProjectCode.Text = "Project code"
        '
        'TxtProjectCode
        '
        Me.TxtProjectCode.Location = New System.Drawing.Point(170, 80)
        Me.TxtProjectCode.MaxLength = 8
        Me.TxtProjectCode.Name = "TxtProjectCode"
        Me.TxtProjectCode.Size = New System.Drawing.Size(100, 20)
        '
        'BtnGetProjectCode
        '
        Me.BtnGetProjectCode.Location = New System.Drawing.Point(280, 78)
        Me.BtnGetProjectCode.Name = "BtnGetProjectCode"
        Me.BtnGetProjectCode.Size = New System.Drawing.Size(55, 23)
        Me.BtnGetProjectCode.Text = "Get"
        '
        'BtnSetProjectCode
        '
        Me.BtnSetProjectCode.Location = New System.Drawing.Point(345, 78)
        Me.BtnSetProjectCode.Name = "BtnSetProjectCode"
        Me.BtnSetProjectCode.Size = New System.Drawing.Size(55, 23)
        Me.BtnSetProjectCode.Text = "Set"
        '
        'GrpBoxPrnType
        '
        Me.GrpBoxPrnType.Controls.Add(Me.RBtnEspresso)
        Me.GrpBoxPrnType.Controls.Add(Me.RBtnMoca)
        Me.GrpBoxPrnType.Location = New System.Drawing.Point(20, 115)
        Me.GrpBoxPrnType.Name = "GrpBoxPrnType"
        Me.GrpBoxPrnType.Size = New System.Drawing.Size(380, 50)
        Me.GrpBoxPrnType.Text = "Printer type"
        '
        'RBtnMoca
        '
        Me.RBtnMoca.AutoSize = True
        Me.RBtnMoca.Location = New System.Drawing.Point(15, 20)
        Me.RBtnMoca.Name = "RBtnMoca"
        Me.RBtnMoca.Text = "Moca"
        '
        'RBtnEspresso
        '
        Me.RBtnEspresso.AutoSize = True
        Me.RBtnEspresso.Location = New System.Drawing.Point(120, 20)
        Me.RBtnEspresso.Name = "RBtnEspresso"
        Me.RBtnEspresso.Text = "Espresso"
        '
        'GrpMoca
        '
        Me.GrpMoca.Controls.Add(Me.ChkMocaMagnetic)
        Me.GrpMoca.Controls.Add(Me.ChkMocaWiFi)
        Me.GrpMoca.Enabled = False
        Me.GrpMoca.Location = New System.Drawing.Point(20, 175)
        Me.GrpMoca.Name = "GrpMoca"
        Me.GrpMoca.Size = New System.Drawing.Size(180, 80)
        Me.GrpMoca.Text = "Moca options"
        '
        'ChkMocaWiFi
        '
        Me.ChkMocaWiFi.AutoSize = True
        Me.ChkMocaWiFi.Location = New System.Drawing.Point(15, 22)
        Me.ChkMocaWiFi.Name = "ChkMocaWiFi"
        Me.ChkMocaWiFi.Text = "WiFi"
        '
        'ChkMocaMagnetic
        '
        Me.ChkMocaMagnetic.AutoSize = True
        Me.ChkMocaMagnetic.Location = New System.Drawing.Point(15, 47)
        Me.ChkMocaMagnetic.Name = "ChkMocaMagnetic"
        Me.ChkMocaMagnetic.Text = "Magnetic"
        '
        'GrpEspresso
        '
        Me.GrpEspresso.Controls.Add(Me.CmbEspressoTCPIP)
        Me.GrpEspresso.Controls.Add(Me.ChkEspressoTCPIP)
        Me.GrpEspresso.Controls.Add(Me.ChkEspressoMF)
        Me.GrpEspresso.Controls.Add(Me.ChkEspressoChip)
        Me.GrpEspresso.Controls.Add(Me.ChkEspressoMagnetic)
        Me.GrpEspresso.Controls.Add(Me.ChkEspressoWiFi)
        Me.GrpEspresso.Enabled = False
        Me.GrpEspresso.Location = New System.Drawing.Point(210, 175)
        Me.GrpEspresso.Name = "GrpEspresso"
        Me.GrpEspresso.Size = New System.Drawing.Size(190, 180)
        Me.GrpEspresso.Text = "Espresso options"
        '
        'ChkEspressoWiFi
        '
        Me.ChkEspressoWiFi.AutoSize = True
        Me.ChkEspressoWiFi.Location = New System.Drawing.Point(15, 22)
        Me.ChkEspressoWiFi.Name = "ChkEspressoWiFi"
        Me.ChkEspressoWiFi.Text = "WiFi"
        '
        'ChkEspressoMagnetic
        '
        Me.ChkEspressoMagnetic.AutoSize = True
        Me.ChkEspressoMagnetic.Location = New System.Drawing.Point(15, 47)
        Me.ChkEspressoMagnetic.Name = "ChkEspressoMagnetic"
        Me.ChkEspressoMagnetic.Text = "Magnetic"
        '
        'ChkEspressoChip
        '
        Me.ChkEspressoChip.AutoSize = True
        Me.ChkEspressoChip.Location = New System.Drawing.Point(15, 72)
        Me.ChkEspressoChip.Name = "ChkEspressoChip"
        Me.ChkEspressoChip.Text = "Smart card"
        '
        'ChkEspressoMF
        '
        Me.ChkEspressoMF.AutoSize = True
        Me.ChkEspressoMF.Location = New System.Drawing.Point(15, 97)
        Me.ChkEspressoMF.Name = "ChkEspressoMF"
        Me.ChkEspressoMF.Text = "Single feeder"
        '
        'ChkEspressoTCPIP
        '
        Me.ChkEspressoTCPIP.AutoSize = True
        Me.ChkEspressoTCPIP.Location = New System.Drawing.Point(15, 122)
        Me.ChkEspressoTCPIP.Name = "ChkEspressoTCPIP"
        Me.ChkEspressoTCPIP.Text = "TCP/IP"
        '
        'CmbEspressoTCPIP
        '
        Me.CmbEspressoTCPIP.Location = New System.Drawing.Point(15, 147)
        Me.CmbEspressoTCPIP.Name = "CmbEspressoTCPIP"
        Me.CmbEspressoTCPIP.Size = New System.Drawing.Size(160, 21)
        '
        'GrpFW
        '
        Me.GrpFW.Controls.Add(Me.BtnFwUpdate)
        Me.GrpFW.Controls.Add(Me.ChkFwResetCold)
        Me.GrpFW.Controls.Add(Me.ChkFwAutoUpdate)
        Me.GrpFW.Controls.Add(Me.LblRequestedFW)
        Me.GrpFW.Controls.Add(Me.LblFwInstalled)
        Me.GrpFW.Location = New System.Drawing.Point(20, 370)
        Me.GrpFW.Name = "GrpFW"
        Me.GrpFW.Size = New System.Drawing.Size(380, 130)
        Me.GrpFW.Text = "Firmware"
        '
        'LblFwInstalled
        '
        Me.LblFwInstalled.AutoSize = True
        Me.LblFwInstalled.Location = New System.Drawing.Point(15, 25)
        Me.LblFwInstalled.Name = "LblFwInstalled"
        Me.LblFwInstalled.Text = "Fw loaded"
        '
        'LblRequestedFW
        '
        Me.LblRequestedFW.AutoSize = True
        Me.LblRequestedFW.Location = New System.Drawing.Point(15, 50)
        Me.LblRequestedFW.Name = "LblRequestedFW"
        Me.LblRequestedFW.Text = "Requested FW"
        '
        'ChkFwAutoUpdate
        '
        Me.ChkFwAutoUpdate.AutoSize = True
        Me.ChkFwAutoUpdate.Location = New System.Drawing.Point(15, 75)
        Me.ChkFwAutoUpdate.Name = "ChkFwAutoUpdate"
        Me.ChkFwAutoUpdate.Text = "FW auto update"
        '
        'ChkFwResetCold
        '
        Me.ChkFwResetCold.AutoSize = True
        Me.ChkFwResetCold.Location = New System.Drawing.Point(15, 100)
        Me.ChkFwResetCold.Name = "ChkFwResetCold"
        Me.ChkFwResetCold.Text = "Reset cold after download"
        '
        'BtnFwUpdate
        '
        Me.BtnFwUpdate.Location = New System.Drawing.Point(250, 70)
        Me.BtnFwUpdate.Name = "BtnFwUpdate"
        Me.BtnFwUpdate.Size = New System.Drawing.Size(115, 23)
        Me.BtnFwUpdate.Text = "Update FW"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtCmdWindow)
        Me.GroupBox1.Controls.Add(Me.BtnClear)
        Me.GroupBox1.Controls.Add(Me.BtnSendCommand)
        Me.GroupBox1.Controls.Add(Me.CmbCommand)
        Me.GroupBox1.Location = New System.Drawing.Point(430, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(500, 480)
        Me.GroupBox1.Text = "Command"
        '
        'CmbCommand
        '
        Me.CmbCommand.Location = New System.Drawing.Point(15, 25)
        Me.CmbCommand.Name = "CmbCommand"
        Me.CmbCommand.Size = New System.Drawing.Size(300, 21)
        '
        'BtnSendCommand
        '
        Me.BtnSendCommand.Location = New System.Drawing.Point(325, 23)
        Me.BtnSendCommand.Name = "BtnSendCommand"
        Me.BtnSendCommand.Size = New System.Drawing.Size(75, 23)
        Me.BtnSendCommand.Text = "Send"
        '
        'BtnClear
        '
        Me.BtnClear.Location = New System.Drawing.Point(410, 23)
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.Size = New System.Drawing.Size(75, 23)
        Me.BtnClear.Text = "Clear"
        '
        'TxtCmdWindow
        '
        Me.TxtCmdWindow.Location = New System.Drawing.Point(15, 55)
        Me.TxtCmdWindow.Multiline = True
        Me.TxtCmdWindow.Name = "TxtCmdWindow"
        Me.TxtCmdWindow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtCmdWindow.Size = New System.Drawing.Size(470, 410)
        '
        'BtnOpenUsb0
        '
        Me.BtnOpenUsb0.Location = New System.Drawing.Point(20, 560)
        Me.BtnOpenUsb0.Name = "BtnOpenUsb0"
        Me.BtnOpenUsb0.Size = New System.Drawing.Size(180, 30)
        Me.BtnOpenUsb0.Text = "Open USB Communication"
        '
        'BtnWriteSettings
        '
        Me.BtnWriteSettings.Enabled = False
        Me.BtnWriteSettings.Location = New System.Drawing.Point(220, 560)
        Me.BtnWriteSettings.Name = "BtnWriteSettings"
        Me.BtnWriteSettings.Size = New System.Drawing.Size(140, 30)
        Me.BtnWriteSettings.Text = "Write Settings"
        '
        'BtnNext1
        '
        Me.BtnNext1.Enabled = False
        Me.BtnNext1.Location = New System.Drawing.Point(840, 560)
        Me.BtnNext1.Name = "BtnNext1"
        Me.BtnNext1.Size = New System.Drawing.Size(100, 30)
        Me.BtnNext1.Text = "Next >"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(215, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Result"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(475, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Value"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(675, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "PWM"
        '
        'PanelSen
        '
        Me.PanelSen.Controls.Add(Me.BtnSenTag)
        Me.PanelSen.Controls.Add(Me.BtnSenRibbonFlag)
        Me.PanelSen.Controls.Add(Me.BtnSenRotazioneFO)
        Me.PanelSen.Controls.Add(Me.BtnSenCoperchio)
        Me.PanelSen.Controls.Add(Me.BtnSensMag)
        Me.PanelSen.Controls.Add(Me.BtnSenInsert)
        Me.PanelSen.Controls.Add(Me.BtnSenOutbin)
        Me.PanelSen.Controls.Add(Me.BtnSenOutput)
        Me.PanelSen.Controls.Add(Me.BtnSenSynchro)
        Me.PanelSen.Location = New System.Drawing.Point(215, 40)
        Me.PanelSen.Name = "PanelSen"
        Me.PanelSen.Size = New System.Drawing.Size(250, 295)
        '
        'PanelLblSen
        '
        Me.PanelLblSen.Controls.Add(Me.LblSenTag)
        Me.PanelLblSen.Controls.Add(Me.LblSenRibbonFlag)
        Me.PanelLblSen.Controls.Add(Me.LblSenRotazioneFO)
        Me.PanelLblSen.Controls.Add(Me.LblSenCoperchio)
        Me.PanelLblSen.Controls.Add(Me.LblSensMag)
        Me.PanelLblSen.Controls.Add(Me.LblSenInsert)
        Me.PanelLblSen.Controls.Add(Me.LblSenOutbin)
        Me.PanelLblSen.Controls.Add(Me.LblSenOutput)
        Me.PanelLblSen.Controls.Add(Me.LblSenSynchro)
        Me.PanelLblSen.Location = New System.Drawing.Point(475, 40)
        Me.PanelLblSen.Name = "PanelLblSen"
        Me.PanelLblSen.Size = New System.Drawing.Size(190, 295)
        '
        'PanelPwmSen
        '
        Me.PanelPwmSen.Controls.Add(Me.LblPwmRotazioneFO)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmCoperchio)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmMag)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmInsert)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmOutbin)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmOutput)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmSynchro)
        Me.PanelPwmSen.Location = New System.Drawing.Point(675, 40)
        Me.PanelPwmSen.Name = "PanelPwmSen"
        Me.PanelPwmSen.Size = New System.Drawing.Size(70, 231)
        '
        'BtnCalibSenSynchro
        '
        Me.BtnCalibSenSynchro.Location = New System.Drawing.Point(15, 45)
        Me.BtnCalibSenSynchro.Name = "BtnCalibSenSynchro"
        Me.BtnCalibSenSynchro.Size = New System.Drawing.Size(190, 25)
        Me.BtnCalibSenSynchro.Text = "Calibrate Synchro"
        '
        'BtnSenSynchro
        '
        Me.BtnSenSynchro.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenSynchro.Location = New System.Drawing.Point(5, 5)
        Me.BtnSenSynchro.Name = "BtnSenSynchro"
        Me.BtnSenSynchro.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenSynchro.Text = "Card Input (Synchro)"
        '
        'LblSenSynchro
        '
        Me.LblSenSynchro.Location = New System.Drawing.Point(5, 9)
        Me.LblSenSynchro.Name = "LblSenSynchro"
        Me.LblSenSynchro.Size = New System.Drawing.Size(180, 20)
        Me.LblSenSynchro.Text = "000"
        '
        'LblPwmSynchro
        '
        Me.LblPwmSynchro.Location = New System.Drawing.Point(5, 9)
        Me.LblPwmSynchro.Name = "LblPwmSynchro"
        Me.LblPwmSynchro.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmSynchro.Text = "000"
        '
        'BtnCalibSenOutput
        '
        Me.BtnCalibSenOutput.Location = New System.Drawing.Point(15, 77)
        Me.BtnCalibSenOutput.Name = "BtnCalibSenOutput"
        Me.BtnCalibSenOutput.Size = New System.Drawing.Size(190, 25)
        Me.BtnCalibSenOutput.Text = "Calibrate Output"
        '
        'BtnSenOutput
        '
        Me.BtnSenOutput.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenOutput.Location = New System.Drawing.Point(5, 37)
        Me.BtnSenOutput.Name = "BtnSenOutput"
        Me.BtnSenOutput.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenOutput.Text = "Card Output"
        '
        'LblSenOutput
        '
        Me.LblSenOutput.Location = New System.Drawing.Point(5, 41)
        Me.LblSenOutput.Name = "LblSenOutput"
        Me.LblSenOutput.Size = New System.Drawing.Size(180, 20)
        Me.LblSenOutput.Text = "000"
        '
        'LblPwmOutput
        '
        Me.LblPwmOutput.Location = New System.Drawing.Point(5, 41)
        Me.LblPwmOutput.Name = "LblPwmOutput"
        Me.LblPwmOutput.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmOutput.Text = "000"
        '
        'BtnCalibSenOutbin
        '
        Me.BtnCalibSenOutbin.Location = New System.Drawing.Point(15, 109)
        Me.BtnCalibSenOutbin.Name = "BtnCalibSenOutbin"
        Me.BtnCalibSenOutbin.Size = New System.Drawing.Size(190, 25)
        Me.BtnCalibSenOutbin.Text = "Calibrate Outbin"
        '
        'BtnSenOutbin
        '
        Me.BtnSenOutbin.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenOutbin.Location = New System.Drawing.Point(5, 69)
        Me.BtnSenOutbin.Name = "BtnSenOutbin"
        Me.BtnSenOutbin.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenOutbin.Text = "Outbin"
        '
        'LblSenOutbin
        '
        Me.LblSenOutbin.Location = New System.Drawing.Point(5, 73)
        Me.LblSenOutbin.Name = "LblSenOutbin"
        Me.LblSenOutbin.Size = New System.Drawing.Size(180, 20)
        Me.LblSenOutbin.Text = "000"
        '
        'LblPwmOutbin
        '
        Me.LblPwmOutbin.Location = New System.Drawing.Point(5, 73)
        Me.LblPwmOutbin.Name = "LblPwmOutbin"
        Me.LblPwmOutbin.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmOutbin.Text = "000"
        '
        'BtnCalibSenInsert
        '
        Me.BtnCalibSenInsert.Location = New System.Drawing.Point(15, 141)
        Me.BtnCalibSenInsert.Name = "BtnCalibSenInsert"
        Me.BtnCalibSenInsert.Size = New System.Drawing.Size(190, 25)
        Me.BtnCalibSenInsert.Text = "Calibrate Manual Input"
        '
        'BtnSenInsert
        '
        Me.BtnSenInsert.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenInsert.Location = New System.Drawing.Point(5, 101)
        Me.BtnSenInsert.Name = "BtnSenInsert"
        Me.BtnSenInsert.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenInsert.Text = "Manual Card Input"
        '
        'LblSenInsert
        '
        Me.LblSenInsert.Location = New System.Drawing.Point(5, 105)
        Me.LblSenInsert.Name = "LblSenInsert"
        Me.LblSenInsert.Size = New System.Drawing.Size(180, 20)
        Me.LblSenInsert.Text = "000"
        '
        'LblPwmInsert
        '
        Me.LblPwmInsert.Location = New System.Drawing.Point(5, 105)
        Me.LblPwmInsert.Name = "LblPwmInsert"
        Me.LblPwmInsert.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmInsert.Text = "000"
        '
        'BtnCalibSensMag
        '
        Me.BtnCalibSensMag.Location = New System.Drawing.Point(15, 173)
        Me.BtnCalibSensMag.Name = "BtnCalibSensMag"
        Me.BtnCalibSensMag.Size = New System.Drawing.Size(190, 25)
        Me.BtnCalibSensMag.Text = "Calibrate Magnetic"
        '
        'BtnSensMag
        '
        Me.BtnSensMag.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSensMag.Location = New System.Drawing.Point(5, 133)
        Me.BtnSensMag.Name = "BtnSensMag"
        Me.BtnSensMag.Size = New System.Drawing.Size(240, 25)
        Me.BtnSensMag.Text = "Magnetic"
        '
        'LblSensMag
        '
        Me.LblSensMag.Location = New System.Drawing.Point(5, 137)
        Me.LblSensMag.Name = "LblSensMag"
        Me.LblSensMag.Size = New System.Drawing.Size(180, 20)
        Me.LblSensMag.Text = "000"
        '
        'LblPwmMag
        '
        Me.LblPwmMag.Location = New System.Drawing.Point(5, 137)
        Me.LblPwmMag.Name = "LblPwmMag"
        Me.LblPwmMag.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmMag.Text = "000"
        '
        'BtnCheckSenCoperchio
        '
        Me.BtnCheckSenCoperchio.Location = New System.Drawing.Point(15, 205)
        Me.BtnCheckSenCoperchio.Name = "BtnCheckSenCoperchio"
        Me.BtnCheckSenCoperchio.Size = New System.Drawing.Size(190, 25)
        Me.BtnCheckSenCoperchio.Text = "Check Cover"
        '
        'BtnSenCoperchio
        '
        Me.BtnSenCoperchio.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenCoperchio.Location = New System.Drawing.Point(5, 165)
        Me.BtnSenCoperchio.Name = "BtnSenCoperchio"
        Me.BtnSenCoperchio.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenCoperchio.Text = "Ribbon-Printhead Cover"
        '
        'LblSenCoperchio
        '
        Me.LblSenCoperchio.Location = New System.Drawing.Point(5, 169)
        Me.LblSenCoperchio.Name = "LblSenCoperchio"
        Me.LblSenCoperchio.Size = New System.Drawing.Size(180, 20)
        Me.LblSenCoperchio.Text = "000"
        '
        'LblPwmCoperchio
        '
        Me.LblPwmCoperchio.Location = New System.Drawing.Point(5, 169)
        Me.LblPwmCoperchio.Name = "LblPwmCoperchio"
        Me.LblPwmCoperchio.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmCoperchio.Text = "000"
        '
        'BtncheckSenRotazioneFO
        '
        Me.BtncheckSenRotazioneFO.Location = New System.Drawing.Point(15, 237)
        Me.BtncheckSenRotazioneFO.Name = "BtncheckSenRotazioneFO"
        Me.BtncheckSenRotazioneFO.Size = New System.Drawing.Size(190, 25)
        Me.BtncheckSenRotazioneFO.Text = "Check Flip-over Rotation"
        '
        'BtnSenRotazioneFO
        '
        Me.BtnSenRotazioneFO.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenRotazioneFO.Location = New System.Drawing.Point(5, 197)
        Me.BtnSenRotazioneFO.Name = "BtnSenRotazioneFO"
        Me.BtnSenRotazioneFO.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenRotazioneFO.Text = "Flip-over Rotation"
        '
        'LblSenRotazioneFO
        '
        Me.LblSenRotazioneFO.Location = New System.Drawing.Point(5, 201)
        Me.LblSenRotazioneFO.Name = "LblSenRotazioneFO"
        Me.LblSenRotazioneFO.Size = New System.Drawing.Size(180, 20)
        Me.LblSenRotazioneFO.Text = "000"
        '
        'LblPwmRotazioneFO
        '
        Me.LblPwmRotazioneFO.Location = New System.Drawing.Point(5, 201)
        Me.LblPwmRotazioneFO.Name = "LblPwmRotazioneFO"
        Me.LblPwmRotazioneFO.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmRotazioneFO.Text = "000"
        '
        'BtnCheckSenRibbonFlag
        '
        Me.BtnCheckSenRibbonFlag.Location = New System.Drawing.Point(15, 269)
        Me.BtnCheckSenRibbonFlag.Name = "BtnCheckSenRibbonFlag"
        Me.BtnCheckSenRibbonFlag.Size = New System.Drawing.Size(190, 25)
        Me.BtnCheckSenRibbonFlag.Text = "Check Ribbon Flag"
        '
        'BtnSenRibbonFlag
        '
        Me.BtnSenRibbonFlag.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenRibbonFlag.Location = New System.Drawing.Point(5, 229)
        Me.BtnSenRibbonFlag.Name = "BtnSenRibbonFlag"
        Me.BtnSenRibbonFlag.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenRibbonFlag.Text = "Ribbon Flag"
        '
        'LblSenRibbonFlag
        '
        Me.LblSenRibbonFlag.Location = New System.Drawing.Point(5, 233)
        Me.LblSenRibbonFlag.Name = "LblSenRibbonFlag"
        Me.LblSenRibbonFlag.Size = New System.Drawing.Size(180, 20)
        Me.LblSenRibbonFlag.Text = "000"
        '
        'BtnCheckSenTag
        '
        Me.BtnCheckSenTag.Location = New System.Drawing.Point(15, 301)
        Me.BtnCheckSenTag.Name = "BtnCheckSenTag"
        Me.BtnCheckSenTag.Size = New System.Drawing.Size(190, 25)
        Me.BtnCheckSenTag.Text = "Check Ribbon Tag"
        '
        'BtnSenTag
        '
        Me.BtnSenTag.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenTag.Location = New System.Drawing.Point(5, 261)
        Me.BtnSenTag.Name = "BtnSenTag"
        Me.BtnSenTag.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenTag.Text = "Ribbon Tag"
        '
        'LblSenTag
        '
        Me.LblSenTag.Location = New System.Drawing.Point(5, 265)
        Me.LblSenTag.Name = "LblSenTag"
        Me.LblSenTag.Size = New System.Drawing.Size(180, 20)
        Me.LblSenTag.Text = "000"
        '
        'BtnSenAll
        '
        Me.BtnSenAll.Location = New System.Drawing.Point(15, 345)
        Me.BtnSenAll.Name = "BtnSenAll"
        Me.BtnSenAll.Size = New System.Drawing.Size(190, 30)
        Me.BtnSenAll.Text = "Test All Sensors"
        '
        'GrpStartSentinel
        '
        Me.GrpStartSentinel.Controls.Add(Me.BtnSetSS)
        Me.GrpStartSentinel.Controls.Add(Me.BtnGetSS)
        Me.GrpStartSentinel.Controls.Add(Me.TxtSSTrack3)
        Me.GrpStartSentinel.Controls.Add(Me.LblSSTrack3)
        Me.GrpStartSentinel.Controls.Add(Me.TxtSSTrack2)
        Me.GrpStartSentinel.Controls.Add(Me.LblSSTrack2)
        Me.GrpStartSentinel.Controls.Add(Me.TxtSSTrack1)
        Me.GrpStartSentinel.Controls.Add(Me.LblSSTrack1)
        Me.GrpStartSentinel.Location = New System.Drawing.Point(475, 345)
        Me.GrpStartSentinel.Name = "GrpStartSentinel"
        Me.GrpStartSentinel.Size = New System.Drawing.Size(290, 110)
        Me.GrpStartSentinel.Text = "Start Sentinel"
        '
        'LblSSTrack1
        '
        Me.LblSSTrack1.AutoSize = True
        Me.LblSSTrack1.Location = New System.Drawing.Point(15, 25)
        Me.LblSSTrack1.Name = "LblSSTrack1"
        Me.LblSSTrack1.Text = "Track 1"
        '
        'TxtSSTrack1
        '
        Me.TxtSSTrack1.Location = New System.Drawing.Point(80, 22)
        Me.TxtSSTrack1.MaxLength = 3
        Me.TxtSSTrack1.Name = "TxtSSTrack1"
        Me.TxtSSTrack1.Size = New System.Drawing.Size(50, 20)
        '
        'LblSSTrack2
        '
        Me.LblSSTrack2.AutoSize = True
        Me.LblSSTrack2.Location = New System.Drawing.Point(15, 52)
        Me.LblSSTrack2.Name = "LblSSTrack2"
        Me.LblSSTrack2.Text = "Track 2"
        '
        'TxtSSTrack2
        '
        Me.TxtSSTrack2.Location = New System.Drawing.Point(80, 49)
        Me.TxtSSTrack2.MaxLength = 3
        Me.TxtSSTrack2.Name = "TxtSSTrack2"
        Me.TxtSSTrack2.Size = New System.Drawing.Size(50, 20)
        '
        'LblSSTrack3
        '
        Me.LblSSTrack3.AutoSize = True
        Me.LblSSTrack3.Location = New System.Drawing.Point(15, 79)
        Me.LblSSTrack3.Name = "LblSSTrack3"
        Me.LblSSTrack3.Text = "Track 3"
        '
        'TxtSSTrack3
        '
        Me.TxtSSTrack3.Location = New System.Drawing.Point(80, 76)
        Me.TxtSSTrack3.MaxLength = 3
        Me.TxtSSTrack3.Name = "TxtSSTrack3"
        Me.TxtSSTrack3.Size = New System.Drawing.Size(50, 20)
        '
        'BtnGetSS
        '
        Me.BtnGetSS.Location = New System.Drawing.Point(160, 20)
        Me.BtnGetSS.Name = "BtnGetSS"
        Me.BtnGetSS.Size = New System.Drawing.Size(110, 25)
        Me.BtnGetSS.Text = "Get"
        '
        'BtnSetSS
        '
        Me.BtnSetSS.Location = New System.Drawing.Point(160, 60)
        Me.BtnSetSS.Name = "BtnSetSS"
        Me.BtnSetSS.Size = New System.Drawing.Size(110, 25)
        Me.BtnSetSS.Text = "Set"
        '
        'BtnOpenUsb1
        '
        Me.BtnOpenUsb1.Location = New System.Drawing.Point(20, 560)
        Me.BtnOpenUsb1.Name = "BtnOpenUsb1"
        Me.BtnOpenUsb1.Size = New System.Drawing.Size(180, 30)
        Me.BtnOpenUsb1.Text = "Open USB Communication"
        '
        'BtnNext2
        '
        Me.BtnNext2.Location = New System.Drawing.Point(840, 560)
        Me.BtnNext2.Name = "BtnNext2"
        Me.BtnNext2.Size = New System.Drawing.Size(100, 30)
        Me.BtnNext2.Text = "Next >"
        '
        'GrpSmart
        '
        Me.GrpSmart.Controls.Add(Me.TxtReaders)
        Me.GrpSmart.Controls.Add(Me.TxtATR)
        Me.GrpSmart.Controls.Add(Me.Label37)
        Me.GrpSmart.Controls.Add(Me.TxtSmartInsertion)
        Me.GrpSmart.Controls.Add(Me.Label38)
        Me.GrpSmart.Location = New System.Drawing.Point(20, 20)
        Me.GrpSmart.Name = "GrpSmart"
        Me.GrpSmart.Size = New System.Drawing.Size(600, 300)
        Me.GrpSmart.Text = "Smart card"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(15, 28)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Insertions"
        '
        'TxtSmartInsertion
        '
        Me.TxtSmartInsertion.Location = New System.Drawing.Point(120, 25)
        Me.TxtSmartInsertion.Name = "TxtSmartInsertion"
        Me.TxtSmartInsertion.Size = New System.Drawing.Size(60, 20)
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(15, 58)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "ATR"
        '
        'TxtATR
        '
        Me.TxtATR.Location = New System.Drawing.Point(120, 55)
        Me.TxtATR.Name = "TxtATR"
        Me.TxtATR.Size = New System.Drawing.Size(460, 20)
        '
        'TxtReaders
        '
        Me.TxtReaders.Location = New System.Drawing.Point(15, 90)
        Me.TxtReaders.Multiline = True
        Me.TxtReaders.Name = "TxtReaders"
        Me.TxtReaders.Size = New System.Drawing.Size(565, 190)
        '
        'BtnCheckSmart
        '
        Me.BtnCheckSmart.Location = New System.Drawing.Point(640, 25)
        Me.BtnCheckSmart.Name = "BtnCheckSmart"
        Me.BtnCheckSmart.Size = New System.Drawing.Size(180, 30)
        Me.BtnCheckSmart.Text = "Check Smart Module"
        '
        'BtnStartSmart
        '
        Me.BtnStartSmart.Enabled = False
        Me.BtnStartSmart.Location = New System.Drawing.Point(640, 65)
        Me.BtnStartSmart.Name = "BtnStartSmart"
        Me.BtnStartSmart.Size = New System.Drawing.Size(180, 30)
        Me.BtnStartSmart.Text = "Start Smart Test"
        '
        'BtnCleanPath2_1
        '
        Me.BtnCleanPath2_1.Enabled = False
        Me.BtnCleanPath2_1.Location = New System.Drawing.Point(640, 105)
        Me.BtnCleanPath2_1.Name = "BtnCleanPath2_1"
        Me.BtnCleanPath2_1.Size = New System.Drawing.Size(180, 30)
        Me.BtnCleanPath2_1.Text = "CLEAN Path"
        '
        'BtnOpenUsb2_1
        '
        Me.BtnOpenUsb2_1.Location = New System.Drawing.Point(20, 560)
        Me.BtnOpenUsb2_1.Name = "BtnOpenUsb2_1"
        Me.BtnOpenUsb2_1.Size = New System.Drawing.Size(180, 30)
        Me.BtnOpenUsb2_1.Text = "Open USB Communication"
        '
        'BtnNext3_1
        '
        Me.BtnNext3_1.Location = New System.Drawing.Point(840, 560)
        Me.BtnNext3_1.Name = "BtnNext3_1"
        Me.BtnNext3_1.Size = New System.Drawing.Size(100, 30)
        Me.BtnNext3_1.Text = "Next >"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Calibration"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(265, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Result"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(525, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Value"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(625, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "PWM"
        '
        'BtnCalibSenYellowLed
        '
        Me.BtnCalibSenYellowLed.Location = New System.Drawing.Point(15, 45)
        Me.BtnCalibSenYellowLed.Name = "BtnCalibSenYellowLed"
        Me.BtnCalibSenYellowLed.Size = New System.Drawing.Size(240, 25)
        Me.BtnCalibSenYellowLed.Text = "Calibrate Yellow LED"
        '
        'BtnSenYellowLed
        '
        Me.BtnSenYellowLed.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenYellowLed.Location = New System.Drawing.Point(265, 45)
        Me.BtnSenYellowLed.Name = "BtnSenYellowLed"
        Me.BtnSenYellowLed.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenYellowLed.Text = "Yellow LED"
        '
        'LblSenYellowLed
        '
        Me.LblSenYellowLed.Location = New System.Drawing.Point(525, 49)
        Me.LblSenYellowLed.Name = "LblSenYellowLed"
        Me.LblSenYellowLed.Size = New System.Drawing.Size(80, 20)
        Me.LblSenYellowLed.Text = "000"
        '
        'LblPwmYellowLed
        '
        Me.LblPwmYellowLed.Location = New System.Drawing.Point(625, 49)
        Me.LblPwmYellowLed.Name = "LblPwmYellowLed"
        Me.LblPwmYellowLed.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmYellowLed.Text = "000"
        '
        'BtnCalibSenBlueLed
        '
        Me.BtnCalibSenBlueLed.Location = New System.Drawing.Point(15, 77)
        Me.BtnCalibSenBlueLed.Name = "BtnCalibSenBlueLed"
        Me.BtnCalibSenBlueLed.Size = New System.Drawing.Size(240, 25)
        Me.BtnCalibSenBlueLed.Text = "Calibrate Blue LED"
        '
        'BtnSenBlueLed
        '
        Me.BtnSenBlueLed.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenBlueLed.Location = New System.Drawing.Point(265, 77)
        Me.BtnSenBlueLed.Name = "BtnSenBlueLed"
        Me.BtnSenBlueLed.Size = New System.Drawing.Size(240, 25)
        Me.BtnSenBlueLed.Text = "Blue LED"
        '
        'LblSenBlueLed
        '
        Me.LblSenBlueLed.Location = New System.Drawing.Point(525, 81)
        Me.LblSenBlueLed.Name = "LblSenBlueLed"
        Me.LblSenBlueLed.Size = New System.Drawing.Size(80, 20)
        Me.LblSenBlueLed.Text = "000"
        '
        'LblPwmBlueLed
        '
        Me.LblPwmBlueLed.Location = New System.Drawing.Point(625, 81)
        Me.LblPwmBlueLed.Name = "LblPwmBlueLed"
        Me.LblPwmBlueLed.Size = New System.Drawing.Size(60, 20)
        Me.LblPwmBlueLed.Text = "000"
        '
        'BtnAutoCalibPanelSensor
        '
        Me.BtnAutoCalibPanelSensor.Location = New System.Drawing.Point(15, 115)
        Me.BtnAutoCalibPanelSensor.Name = "BtnAutoCalibPanelSensor"
        Me.BtnAutoCalibPanelSensor.Size = New System.Drawing.Size(240, 30)
        Me.BtnAutoCalibPanelSensor.Text = "Auto Calibration Panel Sensors"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 175)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Ribbon panel check"
        '
        'BtnCheckLed
        '
        Me.BtnCheckLed.Location = New System.Drawing.Point(15, 195)
        Me.BtnCheckLed.Name = "BtnCheckLed"
        Me.BtnCheckLed.Size = New System.Drawing.Size(240, 30)
        Me.BtnCheckLed.Text = "Check LEDs"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(150, 240)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Y"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(220, 240)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "M"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(290, 240)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "C"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(360, 240)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "K"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(430, 240)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "O"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 269)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Yellow sensor"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(15, 299)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Blue sensor"
        '
        'PanelSenLed
        '
        Me.PanelSenLed.Controls.Add(Me.LblBO)
        Me.PanelSenLed.Controls.Add(Me.LblBK)
        Me.PanelSenLed.Controls.Add(Me.LblBC)
        Me.PanelSenLed.Controls.Add(Me.LblBM)
        Me.PanelSenLed.Controls.Add(Me.LblBY)
        Me.PanelSenLed.Controls.Add(Me.LblYO)
        Me.PanelSenLed.Controls.Add(Me.LblYK)
        Me.PanelSenLed.Controls.Add(Me.LblYC)
        Me.PanelSenLed.Controls.Add(Me.LblYM)
        Me.PanelSenLed.Controls.Add(Me.LblYY)
        Me.PanelSenLed.Location = New System.Drawing.Point(125, 260)
        Me.PanelSenLed.Name = "PanelSenLed"
        Me.PanelSenLed.Size = New System.Drawing.Size(355, 62)
        '
        'LblYY
        '
        Me.LblYY.Location = New System.Drawing.Point(5, 5)
        Me.LblYY.Name = "LblYY"
        Me.LblYY.Size = New System.Drawing.Size(60, 22)
        Me.LblYY.Text = "000"
        '
        'LblYM
        '
        Me.LblYM.Location = New System.Drawing.Point(75, 5)
        Me.LblYM.Name = "LblYM"
        Me.LblYM.Size = New System.Drawing.Size(60, 22)
        Me.LblYM.Text = "000"
        '
        'LblYC
        '
        Me.LblYC.Location = New System.Drawing.Point(145, 5)
        Me.LblYC.Name = "LblYC"
        Me.LblYC.Size = New System.Drawing.Size(60, 22)
        Me.LblYC.Text = "000"
        '
        'LblYK
        '
        Me.LblYK.Location = New System.Drawing.Point(215, 5)
        Me.LblYK.Name = "LblYK"
        Me.LblYK.Size = New System.Drawing.Size(60, 22)
        Me.LblYK.Text = "000"
        '
        'LblYO
        '
        Me.LblYO.Location = New System.Drawing.Point(285, 5)
        Me.LblYO.Name = "LblYO"
        Me.LblYO.Size = New System.Drawing.Size(60, 22)
        Me.LblYO.Text = "000"
        '
        'LblBY
        '
        Me.LblBY.Location = New System.Drawing.Point(5, 35)
        Me.LblBY.Name = "LblBY"
        Me.LblBY.Size = New System.Drawing.Size(60, 22)
        Me.LblBY.Text = "000"
        '
        'LblBM
        '
        Me.LblBM.Location = New System.Drawing.Point(75, 35)
        Me.LblBM.Name = "LblBM"
        Me.LblBM.Size = New System.Drawing.Size(60, 22)
        Me.LblBM.Text = "000"
        '
        'LblBC
        '
        Me.LblBC.Location = New System.Drawing.Point(145, 35)
        Me.LblBC.Name = "LblBC"
        Me.LblBC.Size = New System.Drawing.Size(60, 22)
        Me.LblBC.Text = "000"
        '
        'LblBK
        '
        Me.LblBK.Location = New System.Drawing.Point(215, 35)
        Me.LblBK.Name = "LblBK"
        Me.LblBK.Size = New System.Drawing.Size(60, 22)
        Me.LblBK.Text = "000"
        '
        'LblBO
        '
        Me.LblBO.Location = New System.Drawing.Point(285, 35)
        Me.LblBO.Name = "LblBO"
        Me.LblBO.Size = New System.Drawing.Size(60, 22)
        Me.LblBO.Text = "000"
        '
        'BtnOpenUsb3
        '
        Me.BtnOpenUsb3.Location = New System.Drawing.Point(20, 560)
        Me.BtnOpenUsb3.Name = "BtnOpenUsb3"
        Me.BtnOpenUsb3.Size = New System.Drawing.Size(180, 30)
        Me.BtnOpenUsb3.Text = "Open USB Communication"
        '
        'BtnNext4
        '
        Me.BtnNext4.Location = New System.Drawing.Point(840, 560)
        Me.BtnNext4.Name = "BtnNext4"
        Me.BtnNext4.Size = New System.Drawing.Size(100, 30)
        Me.BtnNext4.Text = "Next >"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(130, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Actual"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(230, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "New"
        '
        'LblXoffset
        '
        Me.LblXoffset.AutoSize = True
        Me.LblXoffset.Location = New System.Drawing.Point(20, 48)
        Me.LblXoffset.Name = "LblXoffset"
        Me.LblXoffset.Text = "X offset"
        '
        'TxtActualXoffset
        '
        Me.TxtActualXoffset.Location = New System.Drawing.Point(130, 45)
        Me.TxtActualXoffset.Name = "TxtActualXoffset"
        Me.TxtActualXoffset.Size = New System.Drawing.Size(80, 20)
        '
        'TxtXoffset
        '
        Me.TxtXoffset.Location = New System.Drawing.Point(230, 45)
        Me.TxtXoffset.Name = "TxtXoffset"
        Me.TxtXoffset.Size = New System.Drawing.Size(80, 20)
        '
        'LblYoffset
        '
        Me.LblYoffset.AutoSize = True
        Me.LblYoffset.Location = New System.Drawing.Point(20, 78)
        Me.LblYoffset.Name = "LblYoffset"
        Me.LblYoffset.Text = "Y offset"
        '
        'TxtActualYoffset
        '
        Me.TxtActualYoffset.Location = New System.Drawing.Point(130, 75)
        Me.TxtActualYoffset.Name = "TxtActualYoffset"
        Me.TxtActualYoffset.Size = New System.Drawing.Size(80, 20)
        '
        'TxtYoffset
        '
        Me.TxtYoffset.Location = New System.Drawing.Point(230, 75)
        Me.TxtYoffset.Name = "TxtYoffset"
        Me.TxtYoffset.Size = New System.Drawing.Size(80, 20)
        '
        'LblENDoffset
        '
        Me.LblENDoffset.AutoSize = True
        Me.LblENDoffset.Location = New System.Drawing.Point(20, 108)
        Me.LblENDoffset.Name = "LblENDoffset"
        Me.LblENDoffset.Text = "End offset"
        '
        'TxtActualENDoffset
        '
        Me.TxtActualENDoffset.Location = New System.Drawing.Point(130, 105)
        Me.TxtActualENDoffset.Name = "TxtActualENDoffset"
        Me.TxtActualENDoffset.Size = New System.Drawing.Size(80, 20)
        '
        'TxtEndOffset
        '
        Me.TxtEndOffset.Location = New System.Drawing.Point(230, 105)
        Me.TxtEndOffset.Name = "TxtEndOffset"
        Me.TxtEndOffset.Size = New System.Drawing.Size(80, 20)
        '
        'BtnLoadOffset
        '
        Me.BtnLoadOffset.Location = New System.Drawing.Point(330, 43)
        Me.BtnLoadOffset.Name = "BtnLoadOffset"
        Me.BtnLoadOffset.Size = New System.Drawing.Size(120, 25)
        Me.BtnLoadOffset.Text = "Load Offset"
        '
        'BtnSaveOffset
        '
        Me.BtnSaveOffset.Location = New System.Drawing.Point(330, 73)
        Me.BtnSaveOffset.Name = "BtnSaveOffset"
        Me.BtnSaveOffset.Size = New System.Drawing.Size(120, 25)
        Me.BtnSaveOffset.Text = "Save Offset"
        '
        'BtnOffsetUp
        '
        Me.BtnOffsetUp.Location = New System.Drawing.Point(222, 150)
        Me.BtnOffsetUp.Name = "BtnOffsetUp"
        Me.BtnOffsetUp.Size = New System.Drawing.Size(65, 25)
        Me.BtnOffsetUp.Text = "Up"
        '
        'BtnOffsetLeft
        '
        Me.BtnOffsetLeft.Location = New System.Drawing.Point(147, 185)
        Me.BtnOffsetLeft.Name = "BtnOffsetLeft"
        Me.BtnOffsetLeft.Size = New System.Drawing.Size(65, 25)
        Me.BtnOffsetLeft.Text = "Left"
        '
        'TxtOffsetCorrection
        '
        Me.TxtOffsetCorrection.Location = New System.Drawing.Point(230, 188)
        Me.TxtOffsetCorrection.Name = "TxtOffsetCorrection"
        Me.TxtOffsetCorrection.Size = New System.Drawing.Size(50, 20)
        Me.TxtOffsetCorrection.Text = "1"
        '
        'BtnOffsetRight
        '
        Me.BtnOffsetRight.Location = New System.Drawing.Point(297, 185)
        Me.BtnOffsetRight.Name = "BtnOffsetRight"
        Me.BtnOffsetRight.Size = New System.Drawing.Size(65, 25)
        Me.BtnOffsetRight.Text = "Right"
        '
        'BtnOffsetDown
        '
        Me.BtnOffsetDown.Location = New System.Drawing.Point(222, 220)
        Me.BtnOffsetDown.Name = "BtnOffsetDown"
        Me.BtnOffsetDown.Size = New System.Drawing.Size(65, 25)
        Me.BtnOffsetDown.Text = "Down"
        '
        'BtnSendFileToPrint1
        '
        Me.BtnSendFileToPrint1.Location = New System.Drawing.Point(20, 270)
        Me.BtnSendFileToPrint1.Name = "BtnSendFileToPrint1"
        Me.BtnSendFileToPrint1.Size = New System.Drawing.Size(160, 30)
        Me.BtnSendFileToPrint1.Text = "Send File To Printer"
        '
        'BtnPrint1
        '
        Me.BtnPrint1.Enabled = False
        Me.BtnPrint1.Location = New System.Drawing.Point(190, 270)
        Me.BtnPrint1.Name = "BtnPrint1"
        Me.BtnPrint1.Size = New System.Drawing.Size(120, 30)
        Me.BtnPrint1.Text = "Print"
        '
        'BtnCleanPath1
        '
        Me.BtnCleanPath1.Enabled = False
        Me.BtnCleanPath1.Location = New System.Drawing.Point(320, 270)
        Me.BtnCleanPath1.Name = "BtnCleanPath1"
        Me.BtnCleanPath1.Size = New System.Drawing.Size(120, 30)
        Me.BtnCleanPath1.Text = "CLEAN Path"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(500, 20)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(420, 270)
        '
        'BtnOpenUsb5
        '
        Me.BtnOpenUsb5.Location = New System.Drawing.Point(20, 560)
        Me.BtnOpenUsb5.Name = "BtnOpenUsb5"
        Me.BtnOpenUsb5.Size = New System.Drawing.Size(180, 30)
        Me.BtnOpenUsb5.Text = "Open USB Communication"
        '
        'BtnNext6
        '
        Me.BtnNext6.Location = New System.Drawing.Point(840, 560)
        Me.BtnNext6.Name = "BtnNext6"
        Me.BtnNext6.Size = New System.Drawing.Size(100, 30)
        Me.BtnNext6.Text = "Next >"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(20, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "File"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(300, 20)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Contrast"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(400, 20)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "Brightness"
        '
        'BtnOpenUsb6
        '
        Me.BtnOpenUsb6.Location = New System.Drawing.Point(760, 20)
        Me.BtnOpenUsb6.Name = "BtnOpenUsb6"
        Me.BtnOpenUsb6.Size = New System.Drawing.Size(180, 30)
        Me.BtnOpenUsb6.Text = "Open USB Communication"
        '
        'BtnNewTest
        '
        Me.BtnNewTest.Enabled = False
        Me.BtnNewTest.Location = New System.Drawing.Point(840, 560)
        Me.BtnNewTest.Name = "BtnNewTest"
        Me.BtnNewTest.Size = New System.Drawing.Size(100, 30)
        Me.BtnNewTest.Text = "New Test"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(984, 661)
        Me.Controls.Add(Me.TabControlDCP)
        Me.Name = "Form1"
        Me.Text = "DCP Test Tool"
        Me.TabControlDCP.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3_1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.GrpBoxPrnType.ResumeLayout(False)
        Me.GrpBoxPrnType.PerformLayout()
        Me.GrpMoca.ResumeLayout(False)
        Me.GrpMoca.PerformLayout()
        Me.GrpEspresso.ResumeLayout(False)
        Me.GrpEspresso.PerformLayout()
        Me.GrpFW.ResumeLayout(False)
        Me.GrpFW.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PanelSen.ResumeLayout(False)
        Me.PanelLblSen.ResumeLayout(False)
        Me.PanelPwmSen.ResumeLayout(False)
        Me.GrpStartSentinel.ResumeLayout(False)
        Me.GrpStartSentinel.PerformLayout()
        Me.GrpSmart.ResumeLayout(False)
        Me.GrpSmart.PerformLayout()
        Me.PanelSenLed.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
