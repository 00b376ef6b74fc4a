Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControlDCP = New System.Windows.Forms.TabControl()
        Me.TxtTrack2 = New System.Windows.Forms.TextBox()
        Me.TxtTrack1 = New System.Windows.Forms.TextBox()
        Me.LstOutputSource = New System.Windows.Forms.ListBox()
        Me.LstInputSource = New System.Windows.Forms.ListBox()
        Me.LstwriteMode = New System.Windows.Forms.ListBox()
        Me.ChkRandomData = New System.Windows.Forms.CheckBox()
        Me.BtnCleanPath8 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.ButtonLCDFwUpdate = New System.Windows.Forms.Button()
        Me.ChkHighCoercivity = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BtnSenFeederJam = New System.Windows.Forms.Button()
        Me.BtnCalibSenOutBinJam = New System.Windows.Forms.Button()
        Me.BtnCalibSenManFedJam = New System.Windows.Forms.Button()
        Me.BtnCalibSenFeederJam = New System.Windows.Forms.Button()
        Me.BtnSenOutBinJam = New System.Windows.Forms.Button()
        Me.BtnSenManFedJam = New System.Windows.Forms.Button()
        Me.LblPwmOutBinJam = New System.Windows.Forms.Label()
        Me.LblPwmManFedJam = New System.Windows.Forms.Label()
        Me.LblPwmFeederJam = New System.Windows.Forms.Label()
        Me.LblSenOutBinJam = New System.Windows.Forms.Label()
        Me.LblSenManFedJam = New System.Windows.Forms.Label()
        Me.LblSenFeederJam = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.BtnBrowseToBack = New System.Windows.Forms.Button()
        Me.BtnBrowseToFront = New System.Windows.Forms.Button()
        Me.BtnBrowseAll = New System.Windows.Forms.Button()
        Me.Button66_MC110 = New System.Windows.Forms.Button()
        Me.Card_detection_flipover_MC110 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.AdvanceCleaningButton = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.BtnFinalClean = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.BtnNewTest = New System.Windows.Forms.Button()
        Me.BtnOpenUsb6 = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.BtnNext6 = New System.Windows.Forms.Button()
        Me.BtnOpenUsb5 = New System.Windows.Forms.Button()
        Me.BtnCleanPath1 = New System.Windows.Forms.Button()
        Me.BtnOffsetUp = New System.Windows.Forms.Button()
        Me.BtnOffsetDown = New System.Windows.Forms.Button()
        Me.BtnPrint1 = New System.Windows.Forms.Button()
        Me.BtnSendFileToPrint1 = New System.Windows.Forms.Button()
        Me.BtnOffsetRight = New System.Windows.Forms.Button()
        Me.BtnOffsetLeft = New System.Windows.Forms.Button()
        Me.TxtOffsetCorrection = New System.Windows.Forms.TextBox()
        Me.TxtEndOffset = New System.Windows.Forms.TextBox()
        Me.TxtYoffset = New System.Windows.Forms.TextBox()
        Me.TxtXoffset = New System.Windows.Forms.TextBox()
        Me.TxtActualENDoffset = New System.Windows.Forms.TextBox()
        Me.TxtActualYoffset = New System.Windows.Forms.TextBox()
        Me.TxtActualXoffset = New System.Windows.Forms.TextBox()
        Me.BtnSaveOffset = New System.Windows.Forms.Button()
        Me.BtnLoadOffset = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LblENDoffset = New System.Windows.Forms.Label()
        Me.LblYoffset = New System.Windows.Forms.Label()
        Me.LblXoffset = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.BtnAutoCalibPanelSensor = New System.Windows.Forms.Button()
        Me.PanelSenLed = New System.Windows.Forms.Panel()
        Me.LblBO = New System.Windows.Forms.Label()
        Me.LblBK = New System.Windows.Forms.Label()
        Me.LblBC = New System.Windows.Forms.Label()
        Me.LblBM = New System.Windows.Forms.Label()
        Me.LblBY = New System.Windows.Forms.Label()
        Me.LblYO = New System.Windows.Forms.Label()
        Me.LblYK = New System.Windows.Forms.Label()
        Me.LblYC = New System.Windows.Forms.Label()
        Me.LblYM = New System.Windows.Forms.Label()
        Me.LblYY = New System.Windows.Forms.Label()
        Me.BtnNext4 = New System.Windows.Forms.Button()
        Me.BtnOpenUsb3 = New System.Windows.Forms.Button()
        Me.BtnCheckLed = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LblPwmBlueLed = New System.Windows.Forms.Label()
        Me.LblSenBlueLed = New System.Windows.Forms.Label()
        Me.BtnCalibSenBlueLed = New System.Windows.Forms.Button()
        Me.BtnSenBlueLed = New System.Windows.Forms.Button()
        Me.LblPwmYellowLed = New System.Windows.Forms.Label()
        Me.LblSenYellowLed = New System.Windows.Forms.Label()
        Me.BtnCalibSenYellowLed = New System.Windows.Forms.Button()
        Me.BtnSenYellowLed = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabPage3_1 = New System.Windows.Forms.TabPage()
        Me.BtnCheckSmart = New System.Windows.Forms.Button()
        Me.BtnCleanPath2_1 = New System.Windows.Forms.Button()
        Me.BtnStartSmart = New System.Windows.Forms.Button()
        Me.BtnNext3_1 = New System.Windows.Forms.Button()
        Me.BtnOpenUsb2_1 = New System.Windows.Forms.Button()
        Me.GrpSmart = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TxtATR = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TxtSmartInsertion = New System.Windows.Forms.TextBox()
        Me.TxtReaders = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GrpStartSentinel = New System.Windows.Forms.GroupBox()
        Me.LblSSTrack3 = New System.Windows.Forms.Label()
        Me.LblSSTrack2 = New System.Windows.Forms.Label()
        Me.LblSSTrack1 = New System.Windows.Forms.Label()
        Me.BtnGetSS = New System.Windows.Forms.Button()
        Me.BtnSetSS = New System.Windows.Forms.Button()
        Me.TxtSSTrack3 = New System.Windows.Forms.TextBox()
        Me.TxtSSTrack2 = New System.Windows.Forms.TextBox()
        Me.TxtSSTrack1 = New System.Windows.Forms.TextBox()
        Me.BtnCalibSensMag = New System.Windows.Forms.Button()
        Me.BtnCheckSenRibbonFlag = New System.Windows.Forms.Button()
        Me.BtnNext2 = New System.Windows.Forms.Button()
        Me.PanelPwmSen = New System.Windows.Forms.Panel()
        Me.LblPwmMag = New System.Windows.Forms.Label()
        Me.LblPwmInsert = New System.Windows.Forms.Label()
        Me.LblPwmOutbin = New System.Windows.Forms.Label()
        Me.LblPwmOutput = New System.Windows.Forms.Label()
        Me.LblPwmSynchro = New System.Windows.Forms.Label()
        Me.PanelLblSen = New System.Windows.Forms.Panel()
        Me.LblSensMag = New System.Windows.Forms.Label()
        Me.LblSenRibbonFlag = New System.Windows.Forms.Label()
        Me.LblSenTag = New System.Windows.Forms.Label()
        Me.LblSenRotazioneFO = New System.Windows.Forms.Label()
        Me.LblSenCoperchio = New System.Windows.Forms.Label()
        Me.LblSenInsert = New System.Windows.Forms.Label()
        Me.LblSenOutbin = New System.Windows.Forms.Label()
        Me.LblSenOutput = New System.Windows.Forms.Label()
        Me.LblSenSynchro = New System.Windows.Forms.Label()
        Me.LblPwmCoperchio = New System.Windows.Forms.Label()
        Me.PanelSen = New System.Windows.Forms.Panel()
        Me.BtnSensMag = New System.Windows.Forms.Button()
        Me.BtnSenRibbonFlag = New System.Windows.Forms.Button()
        Me.BtnSenTag = New System.Windows.Forms.Button()
        Me.BtnSenRotazioneFO = New System.Windows.Forms.Button()
        Me.BtnSenCoperchio = New System.Windows.Forms.Button()
        Me.BtnSenInsert = New System.Windows.Forms.Button()
        Me.BtnSenOutbin = New System.Windows.Forms.Button()
        Me.BtnSenOutput = New System.Windows.Forms.Button()
        Me.BtnSenSynchro = New System.Windows.Forms.Button()
        Me.BtnOpenUsb1 = New System.Windows.Forms.Button()
        Me.BtnCheckSenTag = New System.Windows.Forms.Button()
        Me.BtncheckSenRotazioneFO = New System.Windows.Forms.Button()
        Me.LblPwmRotazioneFO = New System.Windows.Forms.Label()
        Me.BtnCheckSenCoperchio = New System.Windows.Forms.Button()
        Me.BtnCalibSenInsert = New System.Windows.Forms.Button()
        Me.BtnCalibSenOutbin = New System.Windows.Forms.Button()
        Me.BtnCalibSenOutput = New System.Windows.Forms.Button()
        Me.BtnCalibSenSynchro = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnSenAll = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GrpSpeed = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.PanelRibbonMinSpeed = New System.Windows.Forms.Panel()
        Me.LblRibbonMinSpeed4 = New System.Windows.Forms.Label()
        Me.LblRibbonMinSpeed3 = New System.Windows.Forms.Label()
        Me.LblRibbonMinSpeed2 = New System.Windows.Forms.Label()
        Me.LblRibbonMinSpeed1 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.PanelRibbonSpeed = New System.Windows.Forms.Panel()
        Me.LblRibbonSpeed4 = New System.Windows.Forms.Label()
        Me.LblRibbonSpeed3 = New System.Windows.Forms.Label()
        Me.LblRibbonSpeed2 = New System.Windows.Forms.Label()
        Me.LblRibbonSpeed1 = New System.Windows.Forms.Label()
        Me.PanelRibbonPwm = New System.Windows.Forms.Panel()
        Me.LblRibbonPwm4 = New System.Windows.Forms.Label()
        Me.LblRibbonPwm3 = New System.Windows.Forms.Label()
        Me.LblRibbonPwm2 = New System.Windows.Forms.Label()
        Me.LblRibbonPwm1 = New System.Windows.Forms.Label()
        Me.BtnRibbonSpeed = New System.Windows.Forms.Button()
        Me.BtnUsbHost = New System.Windows.Forms.Button()
        Me.BtnCheckEth = New System.Windows.Forms.Button()
        Me.GrpBoxInstalledOption = New System.Windows.Forms.GroupBox()
        Me.TxtOption = New System.Windows.Forms.TextBox()
        Me.BtnGetProjectCode = New System.Windows.Forms.Button()
        Me.BtnSetProjectCode = New System.Windows.Forms.Button()
        Me.TxtProjectCode = New System.Windows.Forms.TextBox()
        Me.TxtHeadSn = New System.Windows.Forms.TextBox()
        Me.TxtSn = New System.Windows.Forms.TextBox()
        Me.LblProjectCode = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmbCommand = New System.Windows.Forms.ComboBox()
        Me.BtnClear = New System.Windows.Forms.Button()
        Me.TxtCmdWindow = New System.Windows.Forms.TextBox()
        Me.BtnSendCommand = New System.Windows.Forms.Button()
        Me.BtnWritePhSn = New System.Windows.Forms.Button()
        Me.LblHeadSn = New System.Windows.Forms.Label()
        Me.BtnOpenUsb0 = New System.Windows.Forms.Button()
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.BtnWriteSettings = New System.Windows.Forms.Button()
        Me.GrpFW = New System.Windows.Forms.GroupBox()
        Me.ChkFwResetCold = New System.Windows.Forms.CheckBox()
        Me.ChkFwAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.BtnFwUpdate = New System.Windows.Forms.Button()
        Me.LblFwInstalled = New System.Windows.Forms.Label()
        Me.LblRequestedFW = New System.Windows.Forms.Label()
        Me.LblSn = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TxtMagCycle = New System.Windows.Forms.TextBox()
        Me.TxtMagWriteError = New System.Windows.Forms.TextBox()
        Me.ChkLowCoercitivity = New System.Windows.Forms.CheckBox()
        Me.TxtTrack3 = New System.Windows.Forms.TextBox()
        Me.BtnCleanPath2 = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ButtonNxtFinalTest = New System.Windows.Forms.Button()
        Me.ButtonNxtMag = New System.Windows.Forms.Button()
        Me.ButtonNxtSmart = New System.Windows.Forms.Button()
        Me.ButtonFinish = New System.Windows.Forms.Button()
        Me.ChkEspressoMagnetic = New System.Windows.Forms.CheckBox()
        Me.ChkEspressoChip = New System.Windows.Forms.CheckBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LblPwmMag_MC210 = New System.Windows.Forms.Label()
        Me.LblPwmOutbin_MC210 = New System.Windows.Forms.Label()
        Me.LblPwmOutput_MC210 = New System.Windows.Forms.Label()
        Me.LblPwmRotazioneFO_MC110 = New System.Windows.Forms.Label()
        Me.LblPwmInsert_MC110 = New System.Windows.Forms.Label()
        Me.LblPwmSynchro_MC110 = New System.Windows.Forms.Label()
        Me.LblPwmCoperchio_MC110 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LblSenOutput_MC210 = New System.Windows.Forms.Label()
        Me.LblSenOutbin_MC210 = New System.Windows.Forms.Label()
        Me.LblSenMag_MC210 = New System.Windows.Forms.Label()
        Me.LblSenRibbonFlag_MC110 = New System.Windows.Forms.Label()
        Me.LblSenRotazioneFO_MC110 = New System.Windows.Forms.Label()
        Me.LblSenCoperchio_MC110 = New System.Windows.Forms.Label()
        Me.LblSenInsert_MC110 = New System.Windows.Forms.Label()
        Me.LblSenSynchro_MC110 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnSenOutput_MC210 = New System.Windows.Forms.Button()
        Me.BtnSenOutbin_MC210 = New System.Windows.Forms.Button()
        Me.BtnSenRibbonFlag_MC110 = New System.Windows.Forms.Button()
        Me.BtnSenMag_MC210 = New System.Windows.Forms.Button()
        Me.BtnSenRotazioneFO_MC110 = New System.Windows.Forms.Button()
        Me.BtnSenCoperchio_MC110 = New System.Windows.Forms.Button()
        Me.BtnSenInsert_MC110 = New System.Windows.Forms.Button()
        Me.BtnSenSynchro_MC110 = New System.Windows.Forms.Button()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.BtnSenAll_MC110 = New System.Windows.Forms.Button()
        Me.BtnCalibSenOutput_MC210 = New System.Windows.Forms.Button()
        Me.BtnCalibSenOutbin_MC210 = New System.Windows.Forms.Button()
        Me.BtnCalibSenMag_MC210 = New System.Windows.Forms.Button()
        Me.BtnCheckSenRibbonFlag_MC110 = New System.Windows.Forms.Button()
        Me.BtncheckSenRotazioneFO_MC110 = New System.Windows.Forms.Button()
        Me.BtnCheckSenCoperchio_MC110 = New System.Windows.Forms.Button()
        Me.BtnCalibSenInsert_MC110 = New System.Windows.Forms.Button()
        Me.BtnCalibSenSynchro_MC110 = New System.Windows.Forms.Button()
        Me.printer_type = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button64 = New System.Windows.Forms.Button()
        Me.Button65 = New System.Windows.Forms.Button()
        Me.TabControlDCP.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage3_1.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.GrpFW.SuspendLayout()
        Me.GrpSpeed.SuspendLayout()
        Me.PanelRibbonPwm.SuspendLayout()
        Me.PanelRibbonSpeed.SuspendLayout()
        Me.PanelRibbonMinSpeed.SuspendLayout()
        Me.GrpBoxInstalledOption.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PanelSen.SuspendLayout()
        Me.PanelLblSen.SuspendLayout()
        Me.PanelPwmSen.SuspendLayout()
        Me.GrpStartSentinel.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GrpSmart.SuspendLayout()
        Me.PanelSenLed.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlDCP
        '
        Me.TabControlDCP.Controls.Add(Me.TabPage1)
        Me.TabControlDCP.Controls.Add(Me.TabPage6)
        Me.TabControlDCP.Controls.Add(Me.TabPage3_1)
        Me.TabControlDCP.Controls.Add(Me.TabPage7)
        Me.TabControlDCP.Controls.Add(Me.TabPage3)
        Me.TabControlDCP.Controls.Add(Me.TabPage5)
        Me.TabControlDCP.Controls.Add(Me.TabPage8)
        Me.TabControlDCP.Controls.Add(Me.TabPage2)
        Me.TabControlDCP.Controls.Add(Me.TabPage4)
        Me.TabControlDCP.Controls.Add(Me.TabPage9)
        Me.TabControlDCP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlDCP.Location = New System.Drawing.Point(0, 0)
        Me.TabControlDCP.Name = "TabControlDCP"
        Me.TabControlDCP.SelectedIndex = 0
        Me.TabControlDCP.Size = New System.Drawing.Size(1180, 820)
        Me.TabControlDCP.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.printer_type)
        Me.TabPage1.Controls.Add(Me.LblSn)
        Me.TabPage1.Controls.Add(Me.TxtSn)
        Me.TabPage1.Controls.Add(Me.LblHeadSn)
        Me.TabPage1.Controls.Add(Me.TxtHeadSn)
        Me.TabPage1.Controls.Add(Me.BtnWritePhSn)
        Me.TabPage1.Controls.Add(Me.LblProjectCode)
        Me.TabPage1.Controls.Add(Me.TxtProjectCode)
        Me.TabPage1.Controls.Add(Me.BtnGetProjectCode)
        Me.TabPage1.Controls.Add(Me.BtnSetProjectCode)
        Me.TabPage1.Controls.Add(Me.GrpFW)
        Me.TabPage1.Controls.Add(Me.GrpSpeed)
        Me.TabPage1.Controls.Add(Me.BtnCheckEth)
        Me.TabPage1.Controls.Add(Me.BtnUsbHost)
        Me.TabPage1.Controls.Add(Me.GrpBoxInstalledOption)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.BtnOpenUsb0)
        Me.TabPage1.Controls.Add(Me.Button15)
        Me.TabPage1.Controls.Add(Me.Button14)
        Me.TabPage1.Controls.Add(Me.BtnWriteSettings)
        Me.TabPage1.Controls.Add(Me.BtnNext1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Configure"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(20, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Printer type"
        '
        'printer_type
        '
        Me.printer_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.printer_type.FormattingEnabled = True
        Me.printer_type.Items.AddRange(New Object() {"MC310", "MC310s", "MC320", "MC110", "MC210"})
        Me.printer_type.Location = New System.Drawing.Point(130, 16)
        Me.printer_type.Name = "printer_type"
        Me.printer_type.Size = New System.Drawing.Size(120, 21)
        Me.printer_type.TabIndex = 1
        '
        'LblSn
        '
        Me.LblSn.AutoSize = True
        Me.LblSn.Location = New System.Drawing.Point(20, 55)
        Me.LblSn.Name = "LblSn"
        Me.LblSn.TabIndex = 2
        Me.LblSn.Text = "Serial number"
        '
        'TxtSn
        '
        Me.TxtSn.Location = New System.Drawing.Point(130, 52)
        Me.TxtSn.MaxLength = 7
        Me.TxtSn.Name = "TxtSn"
        Me.TxtSn.Size = New System.Drawing.Size(120, 20)
        Me.TxtSn.TabIndex = 3
        '
        'LblHeadSn
        '
        Me.LblHeadSn.AutoSize = True
        Me.LblHeadSn.Location = New System.Drawing.Point(20, 90)
        Me.LblHeadSn.Name = "LblHeadSn"
        Me.LblHeadSn.TabIndex = 4
        Me.LblHeadSn.Text = "Printhead SN"
        '
        'TxtHeadSn
        '
        Me.TxtHeadSn.Location = New System.Drawing.Point(130, 87)
        Me.TxtHeadSn.MaxLength = 12
        Me.TxtHeadSn.Name = "TxtHeadSn"
        Me.TxtHeadSn.Size = New System.Drawing.Size(120, 20)
        Me.TxtHeadSn.TabIndex = 5
        '
        'BtnWritePhSn
        '
        Me.BtnWritePhSn.Location = New System.Drawing.Point(265, 85)
        Me.BtnWritePhSn.Name = "BtnWritePhSn"
        Me.BtnWritePhSn.Size = New System.Drawing.Size(150, 26)
        Me.BtnWritePhSn.TabIndex = 6
        Me.BtnWritePhSn.Text = "Write PH SN"
        Me.BtnWritePhSn.UseVisualStyleBackColor = True
        '
        'LblProjectCode
        '
        Me.LblProjectCode.AutoSize = True
        Me.LblProjectCode.Location = New System.Drawing.Point(20, 125)
        Me.LblProjectCode.Name = "LblProjectCode"
        Me.LblProjectCode.TabIndex = 7
        Me.LblProjectCode.Text = "Project code"
        '
        'TxtProjectCode
        '
        Me.TxtProjectCode.Location = New System.Drawing.Point(130, 122)
        Me.TxtProjectCode.MaxLength = 8
        Me.TxtProjectCode.Name = "TxtProjectCode"
        Me.TxtProjectCode.Size = New System.Drawing.Size(120, 20)
        Me.TxtProjectCode.TabIndex = 8
        '
        'BtnGetProjectCode
        '
        Me.BtnGetProjectCode.Location = New System.Drawing.Point(265, 120)
        Me.BtnGetProjectCode.Name = "BtnGetProjectCode"
        Me.BtnGetProjectCode.Size = New System.Drawing.Size(70, 26)
        Me.BtnGetProjectCode.TabIndex = 9
        Me.BtnGetProjectCode.Text = "Get"
        Me.BtnGetProjectCode.UseVisualStyleBackColor = True
        '
        'BtnSetProjectCode
        '
        Me.BtnSetProjectCode.Location = New System.Drawing.Point(345, 120)
        Me.BtnSetProjectCode.Name = "BtnSetProjectCode"
        Me.BtnSetProjectCode.Size = New System.Drawing.Size(70, 26)
        Me.BtnSetProjectCode.TabIndex = 10
        Me.BtnSetProjectCode.Text = "Set"
        Me.BtnSetProjectCode.UseVisualStyleBackColor = True
        '
        'GrpFW
        '
        Me.GrpFW.Controls.Add(Me.LblRequestedFW)
        Me.GrpFW.Controls.Add(Me.LblFwInstalled)
        Me.GrpFW.Controls.Add(Me.ChkFwAutoUpdate)
        Me.GrpFW.Controls.Add(Me.ChkFwResetCold)
        Me.GrpFW.Controls.Add(Me.BtnFwUpdate)
        Me.GrpFW.Controls.Add(Me.ButtonLCDFwUpdate)
        Me.GrpFW.Location = New System.Drawing.Point(20, 165)
        Me.GrpFW.Name = "GrpFW"
        Me.GrpFW.Size = New System.Drawing.Size(420, 165)
        Me.GrpFW.TabIndex = 11
        Me.GrpFW.TabStop = False
        Me.GrpFW.Text = "Firmware"
        '
        'LblRequestedFW
        '
        Me.LblRequestedFW.AutoSize = True
        Me.LblRequestedFW.Location = New System.Drawing.Point(12, 25)
        Me.LblRequestedFW.Name = "LblRequestedFW"
        Me.LblRequestedFW.TabIndex = 0
        Me.LblRequestedFW.Text = "Requested FW: "
        '
        'LblFwInstalled
        '
        Me.LblFwInstalled.AutoSize = True
        Me.LblFwInstalled.Location = New System.Drawing.Point(12, 52)
        Me.LblFwInstalled.Name = "LblFwInstalled"
        Me.LblFwInstalled.TabIndex = 1
        Me.LblFwInstalled.Text = "Fw loaded"
        '
        'ChkFwAutoUpdate
        '
        Me.ChkFwAutoUpdate.Location = New System.Drawing.Point(12, 80)
        Me.ChkFwAutoUpdate.Name = "ChkFwAutoUpdate"
        Me.ChkFwAutoUpdate.Size = New System.Drawing.Size(190, 24)
        Me.ChkFwAutoUpdate.TabIndex = 2
        Me.ChkFwAutoUpdate.Text = "FW auto update"
        Me.ChkFwAutoUpdate.UseVisualStyleBackColor = True
        '
        'ChkFwResetCold
        '
        Me.ChkFwResetCold.Location = New System.Drawing.Point(12, 110)
        Me.ChkFwResetCold.Name = "ChkFwResetCold"
        Me.ChkFwResetCold.Size = New System.Drawing.Size(190, 24)
        Me.ChkFwResetCold.TabIndex = 3
        Me.ChkFwResetCold.Text = "Reset cold after update"
        Me.ChkFwResetCold.UseVisualStyleBackColor = True
        '
        'BtnFwUpdate
        '
        Me.BtnFwUpdate.Location = New System.Drawing.Point(220, 78)
        Me.BtnFwUpdate.Name = "BtnFwUpdate"
        Me.BtnFwUpdate.Size = New System.Drawing.Size(185, 32)
        Me.BtnFwUpdate.TabIndex = 4
        Me.BtnFwUpdate.Text = "FW Update"
        Me.BtnFwUpdate.UseVisualStyleBackColor = True
        '
        'ButtonLCDFwUpdate
        '
        Me.ButtonLCDFwUpdate.Location = New System.Drawing.Point(220, 118)
        Me.ButtonLCDFwUpdate.Name = "ButtonLCDFwUpdate"
        Me.ButtonLCDFwUpdate.Size = New System.Drawing.Size(185, 32)
        Me.ButtonLCDFwUpdate.TabIndex = 5
        Me.ButtonLCDFwUpdate.Text = "LCD FW Update"
        Me.ButtonLCDFwUpdate.UseVisualStyleBackColor = True
        '
        'GrpSpeed
        '
        Me.GrpSpeed.Controls.Add(Me.Label42)
        Me.GrpSpeed.Controls.Add(Me.Label43)
        Me.GrpSpeed.Controls.Add(Me.Label44)
        Me.GrpSpeed.Controls.Add(Me.PanelRibbonPwm)
        Me.GrpSpeed.Controls.Add(Me.PanelRibbonSpeed)
        Me.GrpSpeed.Controls.Add(Me.PanelRibbonMinSpeed)
        Me.GrpSpeed.Controls.Add(Me.BtnRibbonSpeed)
        Me.GrpSpeed.Location = New System.Drawing.Point(20, 345)
        Me.GrpSpeed.Name = "GrpSpeed"
        Me.GrpSpeed.Size = New System.Drawing.Size(420, 175)
        Me.GrpSpeed.TabIndex = 12
        Me.GrpSpeed.TabStop = False
        Me.GrpSpeed.Text = "Ribbon motor speed"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(12, 30)
        Me.Label42.Name = "Label42"
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "PWM"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(12, 62)
        Me.Label43.Name = "Label43"
        Me.Label43.TabIndex = 1
        Me.Label43.Text = "Speed"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(12, 94)
        Me.Label44.Name = "Label44"
        Me.Label44.TabIndex = 2
        Me.Label44.Text = "Min speed"
        '
        'PanelRibbonPwm
        '
        Me.PanelRibbonPwm.Controls.Add(Me.LblRibbonPwm1)
        Me.PanelRibbonPwm.Controls.Add(Me.LblRibbonPwm2)
        Me.PanelRibbonPwm.Controls.Add(Me.LblRibbonPwm3)
        Me.PanelRibbonPwm.Controls.Add(Me.LblRibbonPwm4)
        Me.PanelRibbonPwm.Location = New System.Drawing.Point(95, 24)
        Me.PanelRibbonPwm.Name = "PanelRibbonPwm"
        Me.PanelRibbonPwm.Size = New System.Drawing.Size(315, 28)
        Me.PanelRibbonPwm.TabIndex = 3
        '
        'LblRibbonPwm1
        '
        Me.LblRibbonPwm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonPwm1.Location = New System.Drawing.Point(2, 2)
        Me.LblRibbonPwm1.Name = "LblRibbonPwm1"
        Me.LblRibbonPwm1.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonPwm1.TabIndex = 0
        Me.LblRibbonPwm1.Text = "1045"
        Me.LblRibbonPwm1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonPwm2
        '
        Me.LblRibbonPwm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonPwm2.Location = New System.Drawing.Point(80, 2)
        Me.LblRibbonPwm2.Name = "LblRibbonPwm2"
        Me.LblRibbonPwm2.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonPwm2.TabIndex = 1
        Me.LblRibbonPwm2.Text = "1052"
        Me.LblRibbonPwm2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonPwm3
        '
        Me.LblRibbonPwm3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonPwm3.Location = New System.Drawing.Point(158, 2)
        Me.LblRibbonPwm3.Name = "LblRibbonPwm3"
        Me.LblRibbonPwm3.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonPwm3.TabIndex = 2
        Me.LblRibbonPwm3.Text = "80"
        Me.LblRibbonPwm3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonPwm4
        '
        Me.LblRibbonPwm4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonPwm4.Location = New System.Drawing.Point(236, 2)
        Me.LblRibbonPwm4.Name = "LblRibbonPwm4"
        Me.LblRibbonPwm4.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonPwm4.TabIndex = 3
        Me.LblRibbonPwm4.Text = "66"
        Me.LblRibbonPwm4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelRibbonSpeed
        '
        Me.PanelRibbonSpeed.Controls.Add(Me.LblRibbonSpeed1)
        Me.PanelRibbonSpeed.Controls.Add(Me.LblRibbonSpeed2)
        Me.PanelRibbonSpeed.Controls.Add(Me.LblRibbonSpeed3)
        Me.PanelRibbonSpeed.Controls.Add(Me.LblRibbonSpeed4)
        Me.PanelRibbonSpeed.Location = New System.Drawing.Point(95, 56)
        Me.PanelRibbonSpeed.Name = "PanelRibbonSpeed"
        Me.PanelRibbonSpeed.Size = New System.Drawing.Size(315, 28)
        Me.PanelRibbonSpeed.TabIndex = 4
        '
        'LblRibbonSpeed1
        '
        Me.LblRibbonSpeed1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonSpeed1.Location = New System.Drawing.Point(2, 2)
        Me.LblRibbonSpeed1.Name = "LblRibbonSpeed1"
        Me.LblRibbonSpeed1.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonSpeed1.TabIndex = 0
        Me.LblRibbonSpeed1.Text = ""
        Me.LblRibbonSpeed1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonSpeed2
        '
        Me.LblRibbonSpeed2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonSpeed2.Location = New System.Drawing.Point(80, 2)
        Me.LblRibbonSpeed2.Name = "LblRibbonSpeed2"
        Me.LblRibbonSpeed2.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonSpeed2.TabIndex = 1
        Me.LblRibbonSpeed2.Text = ""
        Me.LblRibbonSpeed2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonSpeed3
        '
        Me.LblRibbonSpeed3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonSpeed3.Location = New System.Drawing.Point(158, 2)
        Me.LblRibbonSpeed3.Name = "LblRibbonSpeed3"
        Me.LblRibbonSpeed3.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonSpeed3.TabIndex = 2
        Me.LblRibbonSpeed3.Text = ""
        Me.LblRibbonSpeed3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonSpeed4
        '
        Me.LblRibbonSpeed4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonSpeed4.Location = New System.Drawing.Point(236, 2)
        Me.LblRibbonSpeed4.Name = "LblRibbonSpeed4"
        Me.LblRibbonSpeed4.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonSpeed4.TabIndex = 3
        Me.LblRibbonSpeed4.Text = ""
        Me.LblRibbonSpeed4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelRibbonMinSpeed
        '
        Me.PanelRibbonMinSpeed.Controls.Add(Me.LblRibbonMinSpeed1)
        Me.PanelRibbonMinSpeed.Controls.Add(Me.LblRibbonMinSpeed2)
        Me.PanelRibbonMinSpeed.Controls.Add(Me.LblRibbonMinSpeed3)
        Me.PanelRibbonMinSpeed.Controls.Add(Me.LblRibbonMinSpeed4)
        Me.PanelRibbonMinSpeed.Location = New System.Drawing.Point(95, 88)
        Me.PanelRibbonMinSpeed.Name = "PanelRibbonMinSpeed"
        Me.PanelRibbonMinSpeed.Size = New System.Drawing.Size(315, 28)
        Me.PanelRibbonMinSpeed.TabIndex = 5
        '
        'LblRibbonMinSpeed1
        '
        Me.LblRibbonMinSpeed1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonMinSpeed1.Location = New System.Drawing.Point(2, 2)
        Me.LblRibbonMinSpeed1.Name = "LblRibbonMinSpeed1"
        Me.LblRibbonMinSpeed1.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonMinSpeed1.TabIndex = 0
        Me.LblRibbonMinSpeed1.Text = "950"
        Me.LblRibbonMinSpeed1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonMinSpeed2
        '
        Me.LblRibbonMinSpeed2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonMinSpeed2.Location = New System.Drawing.Point(80, 2)
        Me.LblRibbonMinSpeed2.Name = "LblRibbonMinSpeed2"
        Me.LblRibbonMinSpeed2.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonMinSpeed2.TabIndex = 1
        Me.LblRibbonMinSpeed2.Text = "960"
        Me.LblRibbonMinSpeed2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonMinSpeed3
        '
        Me.LblRibbonMinSpeed3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonMinSpeed3.Location = New System.Drawing.Point(158, 2)
        Me.LblRibbonMinSpeed3.Name = "LblRibbonMinSpeed3"
        Me.LblRibbonMinSpeed3.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonMinSpeed3.TabIndex = 2
        Me.LblRibbonMinSpeed3.Text = "28"
        Me.LblRibbonMinSpeed3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblRibbonMinSpeed4
        '
        Me.LblRibbonMinSpeed4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRibbonMinSpeed4.Location = New System.Drawing.Point(236, 2)
        Me.LblRibbonMinSpeed4.Name = "LblRibbonMinSpeed4"
        Me.LblRibbonMinSpeed4.Size = New System.Drawing.Size(72, 24)
        Me.LblRibbonMinSpeed4.TabIndex = 3
        Me.LblRibbonMinSpeed4.Text = "15"
        Me.LblRibbonMinSpeed4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnRibbonSpeed
        '
        Me.BtnRibbonSpeed.Location = New System.Drawing.Point(12, 128)
        Me.BtnRibbonSpeed.Name = "BtnRibbonSpeed"
        Me.BtnRibbonSpeed.Size = New System.Drawing.Size(200, 32)
        Me.BtnRibbonSpeed.TabIndex = 6
        Me.BtnRibbonSpeed.Text = "Ribbon speed test"
        Me.BtnRibbonSpeed.UseVisualStyleBackColor = True
        '
        'BtnCheckEth
        '
        Me.BtnCheckEth.Location = New System.Drawing.Point(20, 535)
        Me.BtnCheckEth.Name = "BtnCheckEth"
        Me.BtnCheckEth.Size = New System.Drawing.Size(200, 32)
        Me.BtnCheckEth.TabIndex = 13
        Me.BtnCheckEth.Text = "Check Ethernet"
        Me.BtnCheckEth.UseVisualStyleBackColor = True
        '
        'BtnUsbHost
        '
        Me.BtnUsbHost.Location = New System.Drawing.Point(240, 535)
        Me.BtnUsbHost.Name = "BtnUsbHost"
        Me.BtnUsbHost.Size = New System.Drawing.Size(200, 32)
        Me.BtnUsbHost.TabIndex = 14
        Me.BtnUsbHost.Text = "Check USB host"
        Me.BtnUsbHost.UseVisualStyleBackColor = True
        '
        'GrpBoxInstalledOption
        '
        Me.GrpBoxInstalledOption.Controls.Add(Me.TxtOption)
        Me.GrpBoxInstalledOption.Location = New System.Drawing.Point(460, 15)
        Me.GrpBoxInstalledOption.Name = "GrpBoxInstalledOption"
        Me.GrpBoxInstalledOption.Size = New System.Drawing.Size(440, 200)
        Me.GrpBoxInstalledOption.TabIndex = 15
        Me.GrpBoxInstalledOption.TabStop = False
        Me.GrpBoxInstalledOption.Text = "Installed options"
        '
        'TxtOption
        '
        Me.TxtOption.Location = New System.Drawing.Point(10, 22)
        Me.TxtOption.Multiline = True
        Me.TxtOption.Name = "TxtOption"
        Me.TxtOption.ReadOnly = True
        Me.TxtOption.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtOption.Size = New System.Drawing.Size(420, 165)
        Me.TxtOption.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmbCommand)
        Me.GroupBox1.Controls.Add(Me.BtnSendCommand)
        Me.GroupBox1.Controls.Add(Me.TxtCmdWindow)
        Me.GroupBox1.Controls.Add(Me.BtnClear)
        Me.GroupBox1.Location = New System.Drawing.Point(460, 230)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(440, 290)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Command window"
        '
        'CmbCommand
        '
        Me.CmbCommand.FormattingEnabled = True
        Me.CmbCommand.Location = New System.Drawing.Point(10, 24)
        Me.CmbCommand.Name = "CmbCommand"
        Me.CmbCommand.Size = New System.Drawing.Size(320, 21)
        Me.CmbCommand.TabIndex = 0
        '
        'BtnSendCommand
        '
        Me.BtnSendCommand.Location = New System.Drawing.Point(340, 22)
        Me.BtnSendCommand.Name = "BtnSendCommand"
        Me.BtnSendCommand.Size = New System.Drawing.Size(90, 26)
        Me.BtnSendCommand.TabIndex = 1
        Me.BtnSendCommand.Text = "Send"
        Me.BtnSendCommand.UseVisualStyleBackColor = True
        '
        'TxtCmdWindow
        '
        Me.TxtCmdWindow.Location = New System.Drawing.Point(10, 58)
        Me.TxtCmdWindow.Multiline = True
        Me.TxtCmdWindow.Name = "TxtCmdWindow"
        Me.TxtCmdWindow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtCmdWindow.Size = New System.Drawing.Size(420, 185)
        Me.TxtCmdWindow.TabIndex = 2
        '
        'BtnClear
        '
        Me.BtnClear.Location = New System.Drawing.Point(340, 250)
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.Size = New System.Drawing.Size(90, 28)
        Me.BtnClear.TabIndex = 3
        Me.BtnClear.Text = "Clear"
        Me.BtnClear.UseVisualStyleBackColor = True
        '
        'BtnOpenUsb0
        '
        Me.BtnOpenUsb0.Location = New System.Drawing.Point(930, 20)
        Me.BtnOpenUsb0.Name = "BtnOpenUsb0"
        Me.BtnOpenUsb0.Size = New System.Drawing.Size(220, 40)
        Me.BtnOpenUsb0.TabIndex = 17
        Me.BtnOpenUsb0.Text = "Open USB Communication"
        Me.BtnOpenUsb0.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(930, 70)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(220, 32)
        Me.Button15.TabIndex = 18
        Me.Button15.Text = "Reopen USB"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(930, 110)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(220, 32)
        Me.Button14.TabIndex = 19
        Me.Button14.Text = "Clean Path"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'BtnWriteSettings
        '
        Me.BtnWriteSettings.Enabled = False
        Me.BtnWriteSettings.Location = New System.Drawing.Point(930, 150)
        Me.BtnWriteSettings.Name = "BtnWriteSettings"
        Me.BtnWriteSettings.Size = New System.Drawing.Size(220, 32)
        Me.BtnWriteSettings.TabIndex = 20
        Me.BtnWriteSettings.Text = "Write Settings"
        Me.BtnWriteSettings.UseVisualStyleBackColor = True
        '
        'BtnNext1
        '
        Me.BtnNext1.Location = New System.Drawing.Point(930, 470)
        Me.BtnNext1.Name = "BtnNext1"
        Me.BtnNext1.Size = New System.Drawing.Size(220, 50)
        Me.BtnNext1.TabIndex = 21
        Me.BtnNext1.Text = "Next >>"
        Me.BtnNext1.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label22)
        Me.TabPage6.Controls.Add(Me.Label23)
        Me.TabPage6.Controls.Add(Me.LblXoffset)
        Me.TabPage6.Controls.Add(Me.TxtActualXoffset)
        Me.TabPage6.Controls.Add(Me.TxtXoffset)
        Me.TabPage6.Controls.Add(Me.LblYoffset)
        Me.TabPage6.Controls.Add(Me.TxtActualYoffset)
        Me.TabPage6.Controls.Add(Me.TxtYoffset)
        Me.TabPage6.Controls.Add(Me.LblENDoffset)
        Me.TabPage6.Controls.Add(Me.TxtActualENDoffset)
        Me.TabPage6.Controls.Add(Me.TxtEndOffset)
        Me.TabPage6.Controls.Add(Me.BtnLoadOffset)
        Me.TabPage6.Controls.Add(Me.BtnSaveOffset)
        Me.TabPage6.Controls.Add(Me.BtnOffsetUp)
        Me.TabPage6.Controls.Add(Me.BtnOffsetLeft)
        Me.TabPage6.Controls.Add(Me.TxtOffsetCorrection)
        Me.TabPage6.Controls.Add(Me.BtnOffsetRight)
        Me.TabPage6.Controls.Add(Me.BtnOffsetDown)
        Me.TabPage6.Controls.Add(Me.PictureBox1)
        Me.TabPage6.Controls.Add(Me.BtnSendFileToPrint1)
        Me.TabPage6.Controls.Add(Me.Button40)
        Me.TabPage6.Controls.Add(Me.BtnPrint1)
        Me.TabPage6.Controls.Add(Me.BtnOpenUsb5)
        Me.TabPage6.Controls.Add(Me.BtnCleanPath1)
        Me.TabPage6.Controls.Add(Me.BtnNext6)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Offset"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(150, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Printer"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(250, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "New"
        '
        'LblXoffset
        '
        Me.LblXoffset.AutoSize = True
        Me.LblXoffset.Location = New System.Drawing.Point(25, 48)
        Me.LblXoffset.Name = "LblXoffset"
        Me.LblXoffset.TabIndex = 2
        Me.LblXoffset.Text = "X offset"
        '
        'TxtActualXoffset
        '
        Me.TxtActualXoffset.Location = New System.Drawing.Point(150, 45)
        Me.TxtActualXoffset.Name = "TxtActualXoffset"
        Me.TxtActualXoffset.ReadOnly = True
        Me.TxtActualXoffset.Size = New System.Drawing.Size(80, 20)
        Me.TxtActualXoffset.TabIndex = 3
        '
        'TxtXoffset
        '
        Me.TxtXoffset.Location = New System.Drawing.Point(250, 45)
        Me.TxtXoffset.Name = "TxtXoffset"
        Me.TxtXoffset.Size = New System.Drawing.Size(80, 20)
        Me.TxtXoffset.TabIndex = 4
        '
        'LblYoffset
        '
        Me.LblYoffset.AutoSize = True
        Me.LblYoffset.Location = New System.Drawing.Point(25, 83)
        Me.LblYoffset.Name = "LblYoffset"
        Me.LblYoffset.TabIndex = 5
        Me.LblYoffset.Text = "Y offset"
        '
        'TxtActualYoffset
        '
        Me.TxtActualYoffset.Location = New System.Drawing.Point(150, 80)
        Me.TxtActualYoffset.Name = "TxtActualYoffset"
        Me.TxtActualYoffset.ReadOnly = True
        Me.TxtActualYoffset.Size = New System.Drawing.Size(80, 20)
        Me.TxtActualYoffset.TabIndex = 6
        '
        'TxtYoffset
        '
        Me.TxtYoffset.Location = New System.Drawing.Point(250, 80)
        Me.TxtYoffset.Name = "TxtYoffset"
        Me.TxtYoffset.Size = New System.Drawing.Size(80, 20)
        Me.TxtYoffset.TabIndex = 7
        '
        'LblENDoffset
        '
        Me.LblENDoffset.AutoSize = True
        Me.LblENDoffset.Location = New System.Drawing.Point(25, 118)
        Me.LblENDoffset.Name = "LblENDoffset"
        Me.LblENDoffset.TabIndex = 8
        Me.LblENDoffset.Text = "END offset"
        '
        'TxtActualENDoffset
        '
        Me.TxtActualENDoffset.Location = New System.Drawing.Point(150, 115)
        Me.TxtActualENDoffset.Name = "TxtActualENDoffset"
        Me.TxtActualENDoffset.ReadOnly = True
        Me.TxtActualENDoffset.Size = New System.Drawing.Size(80, 20)
        Me.TxtActualENDoffset.TabIndex = 9
        '
        'TxtEndOffset
        '
        Me.TxtEndOffset.Location = New System.Drawing.Point(250, 115)
        Me.TxtEndOffset.Name = "TxtEndOffset"
        Me.TxtEndOffset.Size = New System.Drawing.Size(80, 20)
        Me.TxtEndOffset.TabIndex = 10
        '
        'BtnLoadOffset
        '
        Me.BtnLoadOffset.Location = New System.Drawing.Point(25, 160)
        Me.BtnLoadOffset.Name = "BtnLoadOffset"
        Me.BtnLoadOffset.Size = New System.Drawing.Size(150, 32)
        Me.BtnLoadOffset.TabIndex = 11
        Me.BtnLoadOffset.Text = "Load offset"
        Me.BtnLoadOffset.UseVisualStyleBackColor = True
        '
        'BtnSaveOffset
        '
        Me.BtnSaveOffset.Location = New System.Drawing.Point(185, 160)
        Me.BtnSaveOffset.Name = "BtnSaveOffset"
        Me.BtnSaveOffset.Size = New System.Drawing.Size(150, 32)
        Me.BtnSaveOffset.TabIndex = 12
        Me.BtnSaveOffset.Text = "Save offset"
        Me.BtnSaveOffset.UseVisualStyleBackColor = True
        '
        'BtnOffsetUp
        '
        Me.BtnOffsetUp.Location = New System.Drawing.Point(520, 40)
        Me.BtnOffsetUp.Name = "BtnOffsetUp"
        Me.BtnOffsetUp.Size = New System.Drawing.Size(90, 32)
        Me.BtnOffsetUp.TabIndex = 13
        Me.BtnOffsetUp.Text = "Up"
        Me.BtnOffsetUp.UseVisualStyleBackColor = True
        '
        'BtnOffsetLeft
        '
        Me.BtnOffsetLeft.Location = New System.Drawing.Point(420, 80)
        Me.BtnOffsetLeft.Name = "BtnOffsetLeft"
        Me.BtnOffsetLeft.Size = New System.Drawing.Size(90, 32)
        Me.BtnOffsetLeft.TabIndex = 14
        Me.BtnOffsetLeft.Text = "Left"
        Me.BtnOffsetLeft.UseVisualStyleBackColor = True
        '
        'TxtOffsetCorrection
        '
        Me.TxtOffsetCorrection.Location = New System.Drawing.Point(530, 85)
        Me.TxtOffsetCorrection.Name = "TxtOffsetCorrection"
        Me.TxtOffsetCorrection.Size = New System.Drawing.Size(70, 20)
        Me.TxtOffsetCorrection.TabIndex = 15
        Me.TxtOffsetCorrection.Text = "1"
        Me.TxtOffsetCorrection.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnOffsetRight
        '
        Me.BtnOffsetRight.Location = New System.Drawing.Point(620, 80)
        Me.BtnOffsetRight.Name = "BtnOffsetRight"
        Me.BtnOffsetRight.Size = New System.Drawing.Size(90, 32)
        Me.BtnOffsetRight.TabIndex = 16
        Me.BtnOffsetRight.Text = "Right"
        Me.BtnOffsetRight.UseVisualStyleBackColor = True
        '
        'BtnOffsetDown
        '
        Me.BtnOffsetDown.Location = New System.Drawing.Point(520, 120)
        Me.BtnOffsetDown.Name = "BtnOffsetDown"
        Me.BtnOffsetDown.Size = New System.Drawing.Size(90, 32)
        Me.BtnOffsetDown.TabIndex = 17
        Me.BtnOffsetDown.Text = "Down"
        Me.BtnOffsetDown.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(760, 20)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(140, 90)
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'BtnSendFileToPrint1
        '
        Me.BtnSendFileToPrint1.Location = New System.Drawing.Point(25, 220)
        Me.BtnSendFileToPrint1.Name = "BtnSendFileToPrint1"
        Me.BtnSendFileToPrint1.Size = New System.Drawing.Size(200, 32)
        Me.BtnSendFileToPrint1.TabIndex = 19
        Me.BtnSendFileToPrint1.Text = "Send file to print"
        Me.BtnSendFileToPrint1.UseVisualStyleBackColor = True
        '
        'Button40
        '
        Me.Button40.Location = New System.Drawing.Point(235, 220)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(200, 32)
        Me.Button40.TabIndex = 20
        Me.Button40.Text = "Send offset file"
        Me.Button40.UseVisualStyleBackColor = True
        '
        'BtnPrint1
        '
        Me.BtnPrint1.Enabled = False
        Me.BtnPrint1.Location = New System.Drawing.Point(445, 220)
        Me.BtnPrint1.Name = "BtnPrint1"
        Me.BtnPrint1.Size = New System.Drawing.Size(200, 32)
        Me.BtnPrint1.TabIndex = 21
        Me.BtnPrint1.Text = "Print"
        Me.BtnPrint1.UseVisualStyleBackColor = True
        '
        'BtnOpenUsb5
        '
        Me.BtnOpenUsb5.Location = New System.Drawing.Point(930, 20)
        Me.BtnOpenUsb5.Name = "BtnOpenUsb5"
        Me.BtnOpenUsb5.Size = New System.Drawing.Size(220, 40)
        Me.BtnOpenUsb5.TabIndex = 22
        Me.BtnOpenUsb5.Text = "Open USB Communication"
        Me.BtnOpenUsb5.UseVisualStyleBackColor = True
        '
        'BtnCleanPath1
        '
        Me.BtnCleanPath1.Location = New System.Drawing.Point(930, 70)
        Me.BtnCleanPath1.Name = "BtnCleanPath1"
        Me.BtnCleanPath1.Size = New System.Drawing.Size(220, 32)
        Me.BtnCleanPath1.TabIndex = 23
        Me.BtnCleanPath1.Text = "Clean Path"
        Me.BtnCleanPath1.UseVisualStyleBackColor = True
        '
        'BtnNext6
        '
        Me.BtnNext6.Location = New System.Drawing.Point(930, 470)
        Me.BtnNext6.Name = "BtnNext6"
        Me.BtnNext6.Size = New System.Drawing.Size(220, 50)
        Me.BtnNext6.TabIndex = 24
        Me.BtnNext6.Text = "Next >>"
        Me.BtnNext6.UseVisualStyleBackColor = True
        '
        'TabPage3_1
        '
        Me.TabPage3_1.Controls.Add(Me.GrpSmart)
        Me.TabPage3_1.Controls.Add(Me.BtnStartSmart)
        Me.TabPage3_1.Controls.Add(Me.BtnCheckSmart)
        Me.TabPage3_1.Controls.Add(Me.BtnCleanPath2_1)
        Me.TabPage3_1.Controls.Add(Me.BtnOpenUsb2_1)
        Me.TabPage3_1.Controls.Add(Me.BtnNext3_1)
        Me.TabPage3_1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3_1.Name = "TabPage3_1"
        Me.TabPage3_1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3_1.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage3_1.TabIndex = 2
        Me.TabPage3_1.Text = "Smart"
        Me.TabPage3_1.UseVisualStyleBackColor = True
        '
        'GrpSmart
        '
        Me.GrpSmart.Controls.Add(Me.Label37)
        Me.GrpSmart.Controls.Add(Me.TxtSmartInsertion)
        Me.GrpSmart.Controls.Add(Me.Label38)
        Me.GrpSmart.Controls.Add(Me.TxtATR)
        Me.GrpSmart.Controls.Add(Me.TxtReaders)
        Me.GrpSmart.Location = New System.Drawing.Point(20, 20)
        Me.GrpSmart.Name = "GrpSmart"
        Me.GrpSmart.Size = New System.Drawing.Size(640, 300)
        Me.GrpSmart.TabIndex = 0
        Me.GrpSmart.TabStop = False
        Me.GrpSmart.Text = "Smart module"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(12, 30)
        Me.Label37.Name = "Label37"
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Insertions"
        '
        'TxtSmartInsertion
        '
        Me.TxtSmartInsertion.Location = New System.Drawing.Point(110, 27)
        Me.TxtSmartInsertion.Name = "TxtSmartInsertion"
        Me.TxtSmartInsertion.Size = New System.Drawing.Size(60, 20)
        Me.TxtSmartInsertion.TabIndex = 1
        Me.TxtSmartInsertion.Text = "1"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(12, 65)
        Me.Label38.Name = "Label38"
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "ATR"
        '
        'TxtATR
        '
        Me.TxtATR.Location = New System.Drawing.Point(110, 62)
        Me.TxtATR.Name = "TxtATR"
        Me.TxtATR.Size = New System.Drawing.Size(515, 20)
        Me.TxtATR.TabIndex = 3
        '
        'TxtReaders
        '
        Me.TxtReaders.Location = New System.Drawing.Point(12, 100)
        Me.TxtReaders.Multiline = True
        Me.TxtReaders.Name = "TxtReaders"
        Me.TxtReaders.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtReaders.Size = New System.Drawing.Size(613, 185)
        Me.TxtReaders.TabIndex = 4
        '
        'BtnStartSmart
        '
        Me.BtnStartSmart.Enabled = False
        Me.BtnStartSmart.Location = New System.Drawing.Point(690, 20)
        Me.BtnStartSmart.Name = "BtnStartSmart"
        Me.BtnStartSmart.Size = New System.Drawing.Size(220, 40)
        Me.BtnStartSmart.TabIndex = 1
        Me.BtnStartSmart.Text = "Start smart test"
        Me.BtnStartSmart.UseVisualStyleBackColor = True
        '
        'BtnCheckSmart
        '
        Me.BtnCheckSmart.Location = New System.Drawing.Point(690, 70)
        Me.BtnCheckSmart.Name = "BtnCheckSmart"
        Me.BtnCheckSmart.Size = New System.Drawing.Size(220, 32)
        Me.BtnCheckSmart.TabIndex = 2
        Me.BtnCheckSmart.Text = "Check smart"
        Me.BtnCheckSmart.UseVisualStyleBackColor = True
        '
        'BtnCleanPath2_1
        '
        Me.BtnCleanPath2_1.Location = New System.Drawing.Point(690, 110)
        Me.BtnCleanPath2_1.Name = "BtnCleanPath2_1"
        Me.BtnCleanPath2_1.Size = New System.Drawing.Size(220, 32)
        Me.BtnCleanPath2_1.TabIndex = 3
        Me.BtnCleanPath2_1.Text = "Clean Path"
        Me.BtnCleanPath2_1.UseVisualStyleBackColor = True
        '
        'BtnOpenUsb2_1
        '
        Me.BtnOpenUsb2_1.Location = New System.Drawing.Point(690, 150)
        Me.BtnOpenUsb2_1.Name = "BtnOpenUsb2_1"
        Me.BtnOpenUsb2_1.Size = New System.Drawing.Size(220, 32)
        Me.BtnOpenUsb2_1.TabIndex = 4
        Me.BtnOpenUsb2_1.Text = "Open USB Communication"
        Me.BtnOpenUsb2_1.UseVisualStyleBackColor = True
        '
        'BtnNext3_1
        '
        Me.BtnNext3_1.Location = New System.Drawing.Point(690, 470)
        Me.BtnNext3_1.Name = "BtnNext3_1"
        Me.BtnNext3_1.Size = New System.Drawing.Size(220, 50)
        Me.BtnNext3_1.TabIndex = 5
        Me.BtnNext3_1.Text = "Next >>"
        Me.BtnNext3_1.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Label31)
        Me.TabPage7.Controls.Add(Me.Label32)
        Me.TabPage7.Controls.Add(Me.Label33)
        Me.TabPage7.Controls.Add(Me.Label40)
        Me.TabPage7.Controls.Add(Me.Label41)
        Me.TabPage7.Controls.Add(Me.ChkEspressoMagnetic)
        Me.TabPage7.Controls.Add(Me.ChkEspressoChip)
        Me.TabPage7.Controls.Add(Me.ButtonNxtFinalTest)
        Me.TabPage7.Controls.Add(Me.Button37)
        Me.TabPage7.Controls.Add(Me.BtnFinalClean)
        Me.TabPage7.Controls.Add(Me.AdvanceCleaningButton)
        Me.TabPage7.Controls.Add(Me.Button27)
        Me.TabPage7.Controls.Add(Me.Button20)
        Me.TabPage7.Controls.Add(Me.Button16)
        Me.TabPage7.Controls.Add(Me.BtnOpenUsb6)
        Me.TabPage7.Controls.Add(Me.BtnNewTest)
        Me.TabPage7.Controls.Add(Me.Button25)
        Me.TabPage7.Controls.Add(Me.Button24)
        Me.TabPage7.AutoScroll = True
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage7.TabIndex = 3
        Me.TabPage7.Text = "Final Test"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(40, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "File"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(330, 20)
        Me.Label32.Name = "Label32"
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Contrast F"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(430, 20)
        Me.Label33.Name = "Label33"
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "Brightness F"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(530, 20)
        Me.Label40.Name = "Label40"
        Me.Label40.TabIndex = 3
        Me.Label40.Text = "Contrast B"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(630, 20)
        Me.Label41.Name = "Label41"
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "Brightness B"
        '
        'ChkEspressoMagnetic
        '
        Me.ChkEspressoMagnetic.Location = New System.Drawing.Point(940, 20)
        Me.ChkEspressoMagnetic.Name = "ChkEspressoMagnetic"
        Me.ChkEspressoMagnetic.Size = New System.Drawing.Size(220, 24)
        Me.ChkEspressoMagnetic.TabIndex = 5
        Me.ChkEspressoMagnetic.Text = "Magnetic encoder"
        Me.ChkEspressoMagnetic.UseVisualStyleBackColor = True
        '
        'ChkEspressoChip
        '
        Me.ChkEspressoChip.Location = New System.Drawing.Point(940, 48)
        Me.ChkEspressoChip.Name = "ChkEspressoChip"
        Me.ChkEspressoChip.Size = New System.Drawing.Size(220, 24)
        Me.ChkEspressoChip.TabIndex = 6
        Me.ChkEspressoChip.Text = "Chip encoder"
        Me.ChkEspressoChip.UseVisualStyleBackColor = True
        '
        'ButtonNxtFinalTest
        '
        Me.ButtonNxtFinalTest.Location = New System.Drawing.Point(940, 80)
        Me.ButtonNxtFinalTest.Name = "ButtonNxtFinalTest"
        Me.ButtonNxtFinalTest.Size = New System.Drawing.Size(220, 40)
        Me.ButtonNxtFinalTest.TabIndex = 7
        Me.ButtonNxtFinalTest.Text = "Next >>"
        Me.ButtonNxtFinalTest.UseVisualStyleBackColor = True
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(940, 135)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(220, 32)
        Me.Button37.TabIndex = 8
        Me.Button37.Text = "Default contrast/brightness"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'BtnFinalClean
        '
        Me.BtnFinalClean.Location = New System.Drawing.Point(940, 175)
        Me.BtnFinalClean.Name = "BtnFinalClean"
        Me.BtnFinalClean.Size = New System.Drawing.Size(220, 32)
        Me.BtnFinalClean.TabIndex = 9
        Me.BtnFinalClean.Text = "Card path cleaning"
        Me.BtnFinalClean.UseVisualStyleBackColor = True
        '
        'AdvanceCleaningButton
        '
        Me.AdvanceCleaningButton.Location = New System.Drawing.Point(940, 215)
        Me.AdvanceCleaningButton.Name = "AdvanceCleaningButton"
        Me.AdvanceCleaningButton.Size = New System.Drawing.Size(220, 32)
        Me.AdvanceCleaningButton.TabIndex = 10
        Me.AdvanceCleaningButton.Text = "Advanced cleaning"
        Me.AdvanceCleaningButton.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(940, 255)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(220, 32)
        Me.Button27.TabIndex = 11
        Me.Button27.Text = "Reset clean counter"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(940, 295)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(220, 32)
        Me.Button20.TabIndex = 12
        Me.Button20.Text = "Clean Path"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(940, 335)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(220, 32)
        Me.Button16.TabIndex = 13
        Me.Button16.Text = "Reopen USB"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'BtnOpenUsb6
        '
        Me.BtnOpenUsb6.Location = New System.Drawing.Point(940, 375)
        Me.BtnOpenUsb6.Name = "BtnOpenUsb6"
        Me.BtnOpenUsb6.Size = New System.Drawing.Size(220, 32)
        Me.BtnOpenUsb6.TabIndex = 14
        Me.BtnOpenUsb6.Text = "Open USB Communication"
        Me.BtnOpenUsb6.UseVisualStyleBackColor = True
        '
        'BtnNewTest
        '
        Me.BtnNewTest.Enabled = False
        Me.BtnNewTest.Location = New System.Drawing.Point(940, 425)
        Me.BtnNewTest.Name = "BtnNewTest"
        Me.BtnNewTest.Size = New System.Drawing.Size(220, 40)
        Me.BtnNewTest.TabIndex = 15
        Me.BtnNewTest.Text = "New test"
        Me.BtnNewTest.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(940, 475)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(220, 32)
        Me.Button25.TabIndex = 16
        Me.Button25.Text = "Next page"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(940, 515)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(220, 32)
        Me.Button24.TabIndex = 17
        Me.Button24.Text = "Exit"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.CheckBox1)
        Me.TabPage3.Controls.Add(Me.TxtTrack1)
        Me.TabPage3.Controls.Add(Me.CheckBox2)
        Me.TabPage3.Controls.Add(Me.TxtTrack2)
        Me.TabPage3.Controls.Add(Me.CheckBox3)
        Me.TabPage3.Controls.Add(Me.TxtTrack3)
        Me.TabPage3.Controls.Add(Me.LstInputSource)
        Me.TabPage3.Controls.Add(Me.LstOutputSource)
        Me.TabPage3.Controls.Add(Me.LstwriteMode)
        Me.TabPage3.Controls.Add(Me.ChkRandomData)
        Me.TabPage3.Controls.Add(Me.ChkLowCoercitivity)
        Me.TabPage3.Controls.Add(Me.ChkHighCoercivity)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.TxtMagCycle)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.TxtMagWriteError)
        Me.TabPage3.Controls.Add(Me.Button1)
        Me.TabPage3.Controls.Add(Me.Button4)
        Me.TabPage3.Controls.Add(Me.Button5)
        Me.TabPage3.Controls.Add(Me.Button6)
        Me.TabPage3.Controls.Add(Me.Button7)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.BtnCleanPath8)
        Me.TabPage3.Controls.Add(Me.ButtonNxtMag)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage3.TabIndex = 4
        Me.TabPage3.Text = "Magnetic"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(20, 22)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(85, 24)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Track 1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TxtTrack1
        '
        Me.TxtTrack1.Location = New System.Drawing.Point(110, 20)
        Me.TxtTrack1.Name = "TxtTrack1"
        Me.TxtTrack1.Size = New System.Drawing.Size(800, 20)
        Me.TxtTrack1.TabIndex = 1
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(20, 57)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(85, 24)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "Track 2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'TxtTrack2
        '
        Me.TxtTrack2.Location = New System.Drawing.Point(110, 55)
        Me.TxtTrack2.Name = "TxtTrack2"
        Me.TxtTrack2.Size = New System.Drawing.Size(800, 20)
        Me.TxtTrack2.TabIndex = 3
        '
        'CheckBox3
        '
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(20, 92)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(85, 24)
        Me.CheckBox3.TabIndex = 4
        Me.CheckBox3.Text = "Track 3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'TxtTrack3
        '
        Me.TxtTrack3.Location = New System.Drawing.Point(110, 90)
        Me.TxtTrack3.Name = "TxtTrack3"
        Me.TxtTrack3.Size = New System.Drawing.Size(800, 20)
        Me.TxtTrack3.TabIndex = 5
        '
        'LstInputSource
        '
        Me.LstInputSource.FormattingEnabled = True
        Me.LstInputSource.Location = New System.Drawing.Point(20, 135)
        Me.LstInputSource.Name = "LstInputSource"
        Me.LstInputSource.Size = New System.Drawing.Size(200, 82)
        Me.LstInputSource.TabIndex = 6
        '
        'LstOutputSource
        '
        Me.LstOutputSource.FormattingEnabled = True
        Me.LstOutputSource.Location = New System.Drawing.Point(235, 135)
        Me.LstOutputSource.Name = "LstOutputSource"
        Me.LstOutputSource.Size = New System.Drawing.Size(200, 82)
        Me.LstOutputSource.TabIndex = 7
        '
        'LstwriteMode
        '
        Me.LstwriteMode.FormattingEnabled = True
        Me.LstwriteMode.Location = New System.Drawing.Point(450, 135)
        Me.LstwriteMode.Name = "LstwriteMode"
        Me.LstwriteMode.Size = New System.Drawing.Size(200, 82)
        Me.LstwriteMode.TabIndex = 8
        '
        'ChkRandomData
        '
        Me.ChkRandomData.Location = New System.Drawing.Point(680, 135)
        Me.ChkRandomData.Name = "ChkRandomData"
        Me.ChkRandomData.Size = New System.Drawing.Size(200, 24)
        Me.ChkRandomData.TabIndex = 9
        Me.ChkRandomData.Text = "Random data"
        Me.ChkRandomData.UseVisualStyleBackColor = True
        '
        'ChkLowCoercitivity
        '
        Me.ChkLowCoercitivity.Location = New System.Drawing.Point(680, 163)
        Me.ChkLowCoercitivity.Name = "ChkLowCoercitivity"
        Me.ChkLowCoercitivity.Size = New System.Drawing.Size(200, 24)
        Me.ChkLowCoercitivity.TabIndex = 10
        Me.ChkLowCoercitivity.Text = "Low coercivity"
        Me.ChkLowCoercitivity.UseVisualStyleBackColor = True
        '
        'ChkHighCoercivity
        '
        Me.ChkHighCoercivity.Checked = True
        Me.ChkHighCoercivity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkHighCoercivity.Location = New System.Drawing.Point(680, 191)
        Me.ChkHighCoercivity.Name = "ChkHighCoercivity"
        Me.ChkHighCoercivity.Size = New System.Drawing.Size(200, 24)
        Me.ChkHighCoercivity.TabIndex = 11
        Me.ChkHighCoercivity.Text = "High coercivity"
        Me.ChkHighCoercivity.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(20, 238)
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "Cycles"
        '
        'TxtMagCycle
        '
        Me.TxtMagCycle.Location = New System.Drawing.Point(110, 235)
        Me.TxtMagCycle.Name = "TxtMagCycle"
        Me.TxtMagCycle.Size = New System.Drawing.Size(60, 20)
        Me.TxtMagCycle.TabIndex = 13
        Me.TxtMagCycle.Text = "1"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(200, 238)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "Write errors"
        '
        'TxtMagWriteError
        '
        Me.TxtMagWriteError.Location = New System.Drawing.Point(300, 235)
        Me.TxtMagWriteError.Name = "TxtMagWriteError"
        Me.TxtMagWriteError.ReadOnly = True
        Me.TxtMagWriteError.Size = New System.Drawing.Size(60, 20)
        Me.TxtMagWriteError.TabIndex = 15
        Me.TxtMagWriteError.Text = "0"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(20, 275)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(200, 40)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "Encode test"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(240, 275)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(200, 40)
        Me.Button4.TabIndex = 17
        Me.Button4.Text = "Feed card to encoder"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(450, 275)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(200, 40)
        Me.Button5.TabIndex = 18
        Me.Button5.Text = "Write tracks"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(660, 275)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(200, 40)
        Me.Button6.TabIndex = 19
        Me.Button6.Text = "Read tracks"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(870, 275)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(200, 40)
        Me.Button7.TabIndex = 20
        Me.Button7.Text = "Eject card"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.TextBox3)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 335)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(420, 140)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Start sentinel"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Track 1"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(90, 25)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(60, 20)
        Me.TextBox3.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 63)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Track 2"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(90, 60)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(60, 20)
        Me.TextBox2.TabIndex = 3
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 98)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Track 3"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(90, 95)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(60, 20)
        Me.TextBox1.TabIndex = 5
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(200, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(200, 32)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Get SS"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(200, 65)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(200, 32)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Set SS"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'BtnCleanPath8
        '
        Me.BtnCleanPath8.Location = New System.Drawing.Point(930, 20)
        Me.BtnCleanPath8.Name = "BtnCleanPath8"
        Me.BtnCleanPath8.Size = New System.Drawing.Size(220, 32)
        Me.BtnCleanPath8.TabIndex = 22
        Me.BtnCleanPath8.Text = "Clean Path"
        Me.BtnCleanPath8.UseVisualStyleBackColor = True
        '
        'ButtonNxtMag
        '
        Me.ButtonNxtMag.Location = New System.Drawing.Point(930, 470)
        Me.ButtonNxtMag.Name = "ButtonNxtMag"
        Me.ButtonNxtMag.Size = New System.Drawing.Size(220, 50)
        Me.ButtonNxtMag.TabIndex = 23
        Me.ButtonNxtMag.Text = "Next >>"
        Me.ButtonNxtMag.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.ListView1)
        Me.TabPage5.Controls.Add(Me.Button9)
        Me.TabPage5.Controls.Add(Me.CheckBox4)
        Me.TabPage5.Controls.Add(Me.CheckBox5)
        Me.TabPage5.Controls.Add(Me.Button10)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.TextBox4)
        Me.TabPage5.Controls.Add(Me.Button8)
        Me.TabPage5.Controls.Add(Me.Button11)
        Me.TabPage5.Controls.Add(Me.Button12)
        Me.TabPage5.Controls.Add(Me.ButtonNxtSmart)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Smart Card"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(20, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Readers"
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(20, 42)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(500, 150)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(540, 42)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(220, 32)
        Me.Button9.TabIndex = 2
        Me.Button9.Text = "List readers"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(540, 84)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(220, 24)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "Contact"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(540, 110)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(220, 24)
        Me.CheckBox5.TabIndex = 4
        Me.CheckBox5.Text = "Contactless"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(540, 140)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(220, 32)
        Me.Button10.TabIndex = 5
        Me.Button10.Text = "Read ATR"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(20, 210)
        Me.Label24.Name = "Label24"
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "ATR"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(20, 232)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(740, 20)
        Me.TextBox4.TabIndex = 7
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(20, 275)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(220, 40)
        Me.Button8.TabIndex = 8
        Me.Button8.Text = "Card to contact station"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(250, 275)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(220, 40)
        Me.Button11.TabIndex = 9
        Me.Button11.Text = "Card back to flip-over"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(930, 20)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(220, 32)
        Me.Button12.TabIndex = 10
        Me.Button12.Text = "Clean Path"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'ButtonNxtSmart
        '
        Me.ButtonNxtSmart.Location = New System.Drawing.Point(930, 470)
        Me.ButtonNxtSmart.Name = "ButtonNxtSmart"
        Me.ButtonNxtSmart.Size = New System.Drawing.Size(220, 50)
        Me.ButtonNxtSmart.TabIndex = 11
        Me.ButtonNxtSmart.Text = "Next >>"
        Me.ButtonNxtSmart.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.BtnBrowseToBack)
        Me.TabPage8.Controls.Add(Me.Label25)
        Me.TabPage8.Controls.Add(Me.BtnBrowseToFront)
        Me.TabPage8.Controls.Add(Me.Label26)
        Me.TabPage8.Controls.Add(Me.Button13)
        Me.TabPage8.Controls.Add(Me.Label27)
        Me.TabPage8.Controls.Add(Me.BtnBrowseAll)
        Me.TabPage8.Controls.Add(Me.BtnCleanPath2)
        Me.TabPage8.Controls.Add(Me.ButtonFinish)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage8.TabIndex = 6
        Me.TabPage8.Text = "Browse"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'BtnBrowseToBack
        '
        Me.BtnBrowseToBack.Enabled = False
        Me.BtnBrowseToBack.Location = New System.Drawing.Point(20, 25)
        Me.BtnBrowseToBack.Name = "BtnBrowseToBack"
        Me.BtnBrowseToBack.Size = New System.Drawing.Size(250, 40)
        Me.BtnBrowseToBack.TabIndex = 0
        Me.BtnBrowseToBack.Text = "Browse to back"
        Me.BtnBrowseToBack.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(290, 37)
        Me.Label25.Name = "Label25"
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Cards from feeder to the rear exit"
        '
        'BtnBrowseToFront
        '
        Me.BtnBrowseToFront.Location = New System.Drawing.Point(20, 80)
        Me.BtnBrowseToFront.Name = "BtnBrowseToFront"
        Me.BtnBrowseToFront.Size = New System.Drawing.Size(250, 40)
        Me.BtnBrowseToFront.TabIndex = 2
        Me.BtnBrowseToFront.Text = "Browse to front"
        Me.BtnBrowseToFront.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(290, 92)
        Me.Label26.Name = "Label26"
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Cards from feeder to the front exit"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(20, 135)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(250, 40)
        Me.Button13.TabIndex = 4
        Me.Button13.Text = "Double side test"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(290, 147)
        Me.Label27.Name = "Label27"
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "Card turned in the flip-over and printed on both sides"
        '
        'BtnBrowseAll
        '
        Me.BtnBrowseAll.Location = New System.Drawing.Point(20, 200)
        Me.BtnBrowseAll.Name = "BtnBrowseAll"
        Me.BtnBrowseAll.Size = New System.Drawing.Size(250, 40)
        Me.BtnBrowseAll.TabIndex = 6
        Me.BtnBrowseAll.Text = "Browse all"
        Me.BtnBrowseAll.UseVisualStyleBackColor = True
        '
        'BtnCleanPath2
        '
        Me.BtnCleanPath2.Location = New System.Drawing.Point(930, 20)
        Me.BtnCleanPath2.Name = "BtnCleanPath2"
        Me.BtnCleanPath2.Size = New System.Drawing.Size(220, 32)
        Me.BtnCleanPath2.TabIndex = 7
        Me.BtnCleanPath2.Text = "Clean Path"
        Me.BtnCleanPath2.UseVisualStyleBackColor = True
        '
        'ButtonFinish
        '
        Me.ButtonFinish.Location = New System.Drawing.Point(930, 470)
        Me.ButtonFinish.Name = "ButtonFinish"
        Me.ButtonFinish.Size = New System.Drawing.Size(220, 50)
        Me.ButtonFinish.TabIndex = 8
        Me.ButtonFinish.Text = "Finish >>"
        Me.ButtonFinish.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.PanelSen)
        Me.TabPage2.Controls.Add(Me.PanelLblSen)
        Me.TabPage2.Controls.Add(Me.PanelPwmSen)
        Me.TabPage2.Controls.Add(Me.BtnCalibSenSynchro)
        Me.TabPage2.Controls.Add(Me.BtnCalibSenOutput)
        Me.TabPage2.Controls.Add(Me.BtnCalibSenOutbin)
        Me.TabPage2.Controls.Add(Me.BtnCalibSenInsert)
        Me.TabPage2.Controls.Add(Me.BtnCalibSensMag)
        Me.TabPage2.Controls.Add(Me.LblPwmCoperchio)
        Me.TabPage2.Controls.Add(Me.BtnCheckSenCoperchio)
        Me.TabPage2.Controls.Add(Me.LblPwmRotazioneFO)
        Me.TabPage2.Controls.Add(Me.BtncheckSenRotazioneFO)
        Me.TabPage2.Controls.Add(Me.BtnCheckSenTag)
        Me.TabPage2.Controls.Add(Me.BtnCheckSenRibbonFlag)
        Me.TabPage2.Controls.Add(Me.BtnSenAll)
        Me.TabPage2.Controls.Add(Me.GrpStartSentinel)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.BtnOpenUsb1)
        Me.TabPage2.Controls.Add(Me.BtnNext2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage2.TabIndex = 7
        Me.TabPage2.Text = "Sensors"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sensor"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(325, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Reading"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(425, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "PWM"
        '
        'PanelSen
        '
        Me.PanelSen.Controls.Add(Me.BtnSenSynchro)
        Me.PanelSen.Controls.Add(Me.BtnSenOutput)
        Me.PanelSen.Controls.Add(Me.BtnSenOutbin)
        Me.PanelSen.Controls.Add(Me.BtnSenInsert)
        Me.PanelSen.Controls.Add(Me.BtnSensMag)
        Me.PanelSen.Controls.Add(Me.BtnSenCoperchio)
        Me.PanelSen.Controls.Add(Me.BtnSenRotazioneFO)
        Me.PanelSen.Controls.Add(Me.BtnSenTag)
        Me.PanelSen.Controls.Add(Me.BtnSenRibbonFlag)
        Me.PanelSen.Location = New System.Drawing.Point(20, 40)
        Me.PanelSen.Name = "PanelSen"
        Me.PanelSen.Size = New System.Drawing.Size(290, 360)
        Me.PanelSen.TabIndex = 3
        '
        'BtnSenSynchro
        '
        Me.BtnSenSynchro.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenSynchro.Location = New System.Drawing.Point(0, 0)
        Me.BtnSenSynchro.Name = "BtnSenSynchro"
        Me.BtnSenSynchro.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenSynchro.TabIndex = 0
        Me.BtnSenSynchro.Text = "Synchro"
        Me.BtnSenSynchro.UseVisualStyleBackColor = False
        '
        'BtnSenOutput
        '
        Me.BtnSenOutput.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenOutput.Location = New System.Drawing.Point(0, 40)
        Me.BtnSenOutput.Name = "BtnSenOutput"
        Me.BtnSenOutput.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenOutput.TabIndex = 1
        Me.BtnSenOutput.Text = "Card Output"
        Me.BtnSenOutput.UseVisualStyleBackColor = False
        '
        'BtnSenOutbin
        '
        Me.BtnSenOutbin.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenOutbin.Location = New System.Drawing.Point(0, 80)
        Me.BtnSenOutbin.Name = "BtnSenOutbin"
        Me.BtnSenOutbin.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenOutbin.TabIndex = 2
        Me.BtnSenOutbin.Text = "Outbin"
        Me.BtnSenOutbin.UseVisualStyleBackColor = False
        '
        'BtnSenInsert
        '
        Me.BtnSenInsert.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenInsert.Location = New System.Drawing.Point(0, 120)
        Me.BtnSenInsert.Name = "BtnSenInsert"
        Me.BtnSenInsert.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenInsert.TabIndex = 3
        Me.BtnSenInsert.Text = "Manual Card Input"
        Me.BtnSenInsert.UseVisualStyleBackColor = False
        '
        'BtnSensMag
        '
        Me.BtnSensMag.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSensMag.Location = New System.Drawing.Point(0, 160)
        Me.BtnSensMag.Name = "BtnSensMag"
        Me.BtnSensMag.Size = New System.Drawing.Size(285, 32)
        Me.BtnSensMag.TabIndex = 4
        Me.BtnSensMag.Text = "Magnetic"
        Me.BtnSensMag.UseVisualStyleBackColor = False
        '
        'BtnSenCoperchio
        '
        Me.BtnSenCoperchio.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenCoperchio.Location = New System.Drawing.Point(0, 200)
        Me.BtnSenCoperchio.Name = "BtnSenCoperchio"
        Me.BtnSenCoperchio.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenCoperchio.TabIndex = 5
        Me.BtnSenCoperchio.Text = "Cover"
        Me.BtnSenCoperchio.UseVisualStyleBackColor = False
        '
        'BtnSenRotazioneFO
        '
        Me.BtnSenRotazioneFO.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenRotazioneFO.Location = New System.Drawing.Point(0, 240)
        Me.BtnSenRotazioneFO.Name = "BtnSenRotazioneFO"
        Me.BtnSenRotazioneFO.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenRotazioneFO.TabIndex = 6
        Me.BtnSenRotazioneFO.Text = "Flip-over rotation"
        Me.BtnSenRotazioneFO.UseVisualStyleBackColor = False
        '
        'BtnSenTag
        '
        Me.BtnSenTag.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenTag.Location = New System.Drawing.Point(0, 280)
        Me.BtnSenTag.Name = "BtnSenTag"
        Me.BtnSenTag.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenTag.TabIndex = 7
        Me.BtnSenTag.Text = "Ribbon tag"
        Me.BtnSenTag.UseVisualStyleBackColor = False
        '
        'BtnSenRibbonFlag
        '
        Me.BtnSenRibbonFlag.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenRibbonFlag.Location = New System.Drawing.Point(0, 320)
        Me.BtnSenRibbonFlag.Name = "BtnSenRibbonFlag"
        Me.BtnSenRibbonFlag.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenRibbonFlag.TabIndex = 8
        Me.BtnSenRibbonFlag.Text = "Ribbon flag"
        Me.BtnSenRibbonFlag.UseVisualStyleBackColor = False
        '
        'PanelLblSen
        '
        Me.PanelLblSen.Controls.Add(Me.LblSenSynchro)
        Me.PanelLblSen.Controls.Add(Me.LblSenOutput)
        Me.PanelLblSen.Controls.Add(Me.LblSenOutbin)
        Me.PanelLblSen.Controls.Add(Me.LblSenInsert)
        Me.PanelLblSen.Controls.Add(Me.LblSensMag)
        Me.PanelLblSen.Controls.Add(Me.LblSenCoperchio)
        Me.PanelLblSen.Controls.Add(Me.LblSenRotazioneFO)
        Me.PanelLblSen.Controls.Add(Me.LblSenTag)
        Me.PanelLblSen.Controls.Add(Me.LblSenRibbonFlag)
        Me.PanelLblSen.Location = New System.Drawing.Point(320, 40)
        Me.PanelLblSen.Name = "PanelLblSen"
        Me.PanelLblSen.Size = New System.Drawing.Size(90, 360)
        Me.PanelLblSen.TabIndex = 4
        '
        'LblSenSynchro
        '
        Me.LblSenSynchro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenSynchro.Location = New System.Drawing.Point(5, 4)
        Me.LblSenSynchro.Name = "LblSenSynchro"
        Me.LblSenSynchro.Size = New System.Drawing.Size(75, 24)
        Me.LblSenSynchro.TabIndex = 0
        Me.LblSenSynchro.Text = "000"
        Me.LblSenSynchro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenOutput
        '
        Me.LblSenOutput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenOutput.Location = New System.Drawing.Point(5, 44)
        Me.LblSenOutput.Name = "LblSenOutput"
        Me.LblSenOutput.Size = New System.Drawing.Size(75, 24)
        Me.LblSenOutput.TabIndex = 1
        Me.LblSenOutput.Text = "000"
        Me.LblSenOutput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenOutbin
        '
        Me.LblSenOutbin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenOutbin.Location = New System.Drawing.Point(5, 84)
        Me.LblSenOutbin.Name = "LblSenOutbin"
        Me.LblSenOutbin.Size = New System.Drawing.Size(75, 24)
        Me.LblSenOutbin.TabIndex = 2
        Me.LblSenOutbin.Text = "000"
        Me.LblSenOutbin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenInsert
        '
        Me.LblSenInsert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenInsert.Location = New System.Drawing.Point(5, 124)
        Me.LblSenInsert.Name = "LblSenInsert"
        Me.LblSenInsert.Size = New System.Drawing.Size(75, 24)
        Me.LblSenInsert.TabIndex = 3
        Me.LblSenInsert.Text = "000"
        Me.LblSenInsert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSensMag
        '
        Me.LblSensMag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSensMag.Location = New System.Drawing.Point(5, 164)
        Me.LblSensMag.Name = "LblSensMag"
        Me.LblSensMag.Size = New System.Drawing.Size(75, 24)
        Me.LblSensMag.TabIndex = 4
        Me.LblSensMag.Text = "000"
        Me.LblSensMag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenCoperchio
        '
        Me.LblSenCoperchio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenCoperchio.Location = New System.Drawing.Point(5, 204)
        Me.LblSenCoperchio.Name = "LblSenCoperchio"
        Me.LblSenCoperchio.Size = New System.Drawing.Size(75, 24)
        Me.LblSenCoperchio.TabIndex = 5
        Me.LblSenCoperchio.Text = "000"
        Me.LblSenCoperchio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenRotazioneFO
        '
        Me.LblSenRotazioneFO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenRotazioneFO.Location = New System.Drawing.Point(5, 244)
        Me.LblSenRotazioneFO.Name = "LblSenRotazioneFO"
        Me.LblSenRotazioneFO.Size = New System.Drawing.Size(75, 24)
        Me.LblSenRotazioneFO.TabIndex = 6
        Me.LblSenRotazioneFO.Text = "000"
        Me.LblSenRotazioneFO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenTag
        '
        Me.LblSenTag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenTag.Location = New System.Drawing.Point(5, 284)
        Me.LblSenTag.Name = "LblSenTag"
        Me.LblSenTag.Size = New System.Drawing.Size(75, 24)
        Me.LblSenTag.TabIndex = 7
        Me.LblSenTag.Text = "000"
        Me.LblSenTag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenRibbonFlag
        '
        Me.LblSenRibbonFlag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenRibbonFlag.Location = New System.Drawing.Point(5, 324)
        Me.LblSenRibbonFlag.Name = "LblSenRibbonFlag"
        Me.LblSenRibbonFlag.Size = New System.Drawing.Size(75, 24)
        Me.LblSenRibbonFlag.TabIndex = 8
        Me.LblSenRibbonFlag.Text = "000"
        Me.LblSenRibbonFlag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelPwmSen
        '
        Me.PanelPwmSen.Controls.Add(Me.LblPwmSynchro)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmOutput)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmOutbin)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmInsert)
        Me.PanelPwmSen.Controls.Add(Me.LblPwmMag)
        Me.PanelPwmSen.Location = New System.Drawing.Point(420, 40)
        Me.PanelPwmSen.Name = "PanelPwmSen"
        Me.PanelPwmSen.Size = New System.Drawing.Size(90, 200)
        Me.PanelPwmSen.TabIndex = 5
        '
        'LblPwmSynchro
        '
        Me.LblPwmSynchro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmSynchro.Location = New System.Drawing.Point(5, 4)
        Me.LblPwmSynchro.Name = "LblPwmSynchro"
        Me.LblPwmSynchro.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmSynchro.TabIndex = 0
        Me.LblPwmSynchro.Text = "000"
        Me.LblPwmSynchro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmOutput
        '
        Me.LblPwmOutput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmOutput.Location = New System.Drawing.Point(5, 44)
        Me.LblPwmOutput.Name = "LblPwmOutput"
        Me.LblPwmOutput.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmOutput.TabIndex = 1
        Me.LblPwmOutput.Text = "000"
        Me.LblPwmOutput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmOutbin
        '
        Me.LblPwmOutbin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmOutbin.Location = New System.Drawing.Point(5, 84)
        Me.LblPwmOutbin.Name = "LblPwmOutbin"
        Me.LblPwmOutbin.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmOutbin.TabIndex = 2
        Me.LblPwmOutbin.Text = "000"
        Me.LblPwmOutbin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmInsert
        '
        Me.LblPwmInsert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmInsert.Location = New System.Drawing.Point(5, 124)
        Me.LblPwmInsert.Name = "LblPwmInsert"
        Me.LblPwmInsert.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmInsert.TabIndex = 3
        Me.LblPwmInsert.Text = "000"
        Me.LblPwmInsert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmMag
        '
        Me.LblPwmMag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmMag.Location = New System.Drawing.Point(5, 164)
        Me.LblPwmMag.Name = "LblPwmMag"
        Me.LblPwmMag.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmMag.TabIndex = 4
        Me.LblPwmMag.Text = "000"
        Me.LblPwmMag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCalibSenSynchro
        '
        Me.BtnCalibSenSynchro.Location = New System.Drawing.Point(525, 40)
        Me.BtnCalibSenSynchro.Name = "BtnCalibSenSynchro"
        Me.BtnCalibSenSynchro.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenSynchro.TabIndex = 6
        Me.BtnCalibSenSynchro.Text = "Calibrate"
        Me.BtnCalibSenSynchro.UseVisualStyleBackColor = True
        '
        'BtnCalibSenOutput
        '
        Me.BtnCalibSenOutput.Location = New System.Drawing.Point(525, 80)
        Me.BtnCalibSenOutput.Name = "BtnCalibSenOutput"
        Me.BtnCalibSenOutput.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenOutput.TabIndex = 7
        Me.BtnCalibSenOutput.Text = "Calibrate"
        Me.BtnCalibSenOutput.UseVisualStyleBackColor = True
        '
        'BtnCalibSenOutbin
        '
        Me.BtnCalibSenOutbin.Location = New System.Drawing.Point(525, 120)
        Me.BtnCalibSenOutbin.Name = "BtnCalibSenOutbin"
        Me.BtnCalibSenOutbin.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenOutbin.TabIndex = 8
        Me.BtnCalibSenOutbin.Text = "Calibrate"
        Me.BtnCalibSenOutbin.UseVisualStyleBackColor = True
        '
        'BtnCalibSenInsert
        '
        Me.BtnCalibSenInsert.Location = New System.Drawing.Point(525, 160)
        Me.BtnCalibSenInsert.Name = "BtnCalibSenInsert"
        Me.BtnCalibSenInsert.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenInsert.TabIndex = 9
        Me.BtnCalibSenInsert.Text = "Calibrate"
        Me.BtnCalibSenInsert.UseVisualStyleBackColor = True
        '
        'BtnCalibSensMag
        '
        Me.BtnCalibSensMag.Location = New System.Drawing.Point(525, 200)
        Me.BtnCalibSensMag.Name = "BtnCalibSensMag"
        Me.BtnCalibSensMag.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSensMag.TabIndex = 10
        Me.BtnCalibSensMag.Text = "Calibrate"
        Me.BtnCalibSensMag.UseVisualStyleBackColor = True
        '
        'LblPwmCoperchio
        '
        Me.LblPwmCoperchio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmCoperchio.Location = New System.Drawing.Point(425, 244)
        Me.LblPwmCoperchio.Name = "LblPwmCoperchio"
        Me.LblPwmCoperchio.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmCoperchio.TabIndex = 11
        Me.LblPwmCoperchio.Text = "-"
        Me.LblPwmCoperchio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCheckSenCoperchio
        '
        Me.BtnCheckSenCoperchio.Location = New System.Drawing.Point(525, 240)
        Me.BtnCheckSenCoperchio.Name = "BtnCheckSenCoperchio"
        Me.BtnCheckSenCoperchio.Size = New System.Drawing.Size(200, 32)
        Me.BtnCheckSenCoperchio.TabIndex = 12
        Me.BtnCheckSenCoperchio.Text = "Check"
        Me.BtnCheckSenCoperchio.UseVisualStyleBackColor = True
        '
        'LblPwmRotazioneFO
        '
        Me.LblPwmRotazioneFO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmRotazioneFO.Location = New System.Drawing.Point(425, 284)
        Me.LblPwmRotazioneFO.Name = "LblPwmRotazioneFO"
        Me.LblPwmRotazioneFO.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmRotazioneFO.TabIndex = 13
        Me.LblPwmRotazioneFO.Text = "-"
        Me.LblPwmRotazioneFO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtncheckSenRotazioneFO
        '
        Me.BtncheckSenRotazioneFO.Location = New System.Drawing.Point(525, 280)
        Me.BtncheckSenRotazioneFO.Name = "BtncheckSenRotazioneFO"
        Me.BtncheckSenRotazioneFO.Size = New System.Drawing.Size(200, 32)
        Me.BtncheckSenRotazioneFO.TabIndex = 14
        Me.BtncheckSenRotazioneFO.Text = "Check"
        Me.BtncheckSenRotazioneFO.UseVisualStyleBackColor = True
        '
        'BtnCheckSenTag
        '
        Me.BtnCheckSenTag.Location = New System.Drawing.Point(525, 320)
        Me.BtnCheckSenTag.Name = "BtnCheckSenTag"
        Me.BtnCheckSenTag.Size = New System.Drawing.Size(200, 32)
        Me.BtnCheckSenTag.TabIndex = 15
        Me.BtnCheckSenTag.Text = "Check"
        Me.BtnCheckSenTag.UseVisualStyleBackColor = True
        '
        'BtnCheckSenRibbonFlag
        '
        Me.BtnCheckSenRibbonFlag.Location = New System.Drawing.Point(525, 360)
        Me.BtnCheckSenRibbonFlag.Name = "BtnCheckSenRibbonFlag"
        Me.BtnCheckSenRibbonFlag.Size = New System.Drawing.Size(200, 32)
        Me.BtnCheckSenRibbonFlag.TabIndex = 16
        Me.BtnCheckSenRibbonFlag.Text = "Check"
        Me.BtnCheckSenRibbonFlag.UseVisualStyleBackColor = True
        '
        'BtnSenAll
        '
        Me.BtnSenAll.Location = New System.Drawing.Point(525, 405)
        Me.BtnSenAll.Name = "BtnSenAll"
        Me.BtnSenAll.Size = New System.Drawing.Size(200, 36)
        Me.BtnSenAll.TabIndex = 17
        Me.BtnSenAll.Text = "Calibrate all"
        Me.BtnSenAll.UseVisualStyleBackColor = True
        '
        'GrpStartSentinel
        '
        Me.GrpStartSentinel.Controls.Add(Me.LblSSTrack1)
        Me.GrpStartSentinel.Controls.Add(Me.TxtSSTrack1)
        Me.GrpStartSentinel.Controls.Add(Me.LblSSTrack2)
        Me.GrpStartSentinel.Controls.Add(Me.TxtSSTrack2)
        Me.GrpStartSentinel.Controls.Add(Me.LblSSTrack3)
        Me.GrpStartSentinel.Controls.Add(Me.TxtSSTrack3)
        Me.GrpStartSentinel.Controls.Add(Me.BtnGetSS)
        Me.GrpStartSentinel.Controls.Add(Me.BtnSetSS)
        Me.GrpStartSentinel.Location = New System.Drawing.Point(760, 40)
        Me.GrpStartSentinel.Name = "GrpStartSentinel"
        Me.GrpStartSentinel.Size = New System.Drawing.Size(320, 130)
        Me.GrpStartSentinel.TabIndex = 18
        Me.GrpStartSentinel.TabStop = False
        Me.GrpStartSentinel.Text = "Magnetic start sentinel"
        '
        'LblSSTrack1
        '
        Me.LblSSTrack1.AutoSize = True
        Me.LblSSTrack1.Location = New System.Drawing.Point(12, 28)
        Me.LblSSTrack1.Name = "LblSSTrack1"
        Me.LblSSTrack1.TabIndex = 0
        Me.LblSSTrack1.Text = "Track 1"
        '
        'TxtSSTrack1
        '
        Me.TxtSSTrack1.Location = New System.Drawing.Point(90, 25)
        Me.TxtSSTrack1.MaxLength = 3
        Me.TxtSSTrack1.Name = "TxtSSTrack1"
        Me.TxtSSTrack1.Size = New System.Drawing.Size(60, 20)
        Me.TxtSSTrack1.TabIndex = 1
        '
        'LblSSTrack2
        '
        Me.LblSSTrack2.AutoSize = True
        Me.LblSSTrack2.Location = New System.Drawing.Point(12, 60)
        Me.LblSSTrack2.Name = "LblSSTrack2"
        Me.LblSSTrack2.TabIndex = 2
        Me.LblSSTrack2.Text = "Track 2"
        '
        'TxtSSTrack2
        '
        Me.TxtSSTrack2.Location = New System.Drawing.Point(90, 57)
        Me.TxtSSTrack2.MaxLength = 3
        Me.TxtSSTrack2.Name = "TxtSSTrack2"
        Me.TxtSSTrack2.Size = New System.Drawing.Size(60, 20)
        Me.TxtSSTrack2.TabIndex = 3
        '
        'LblSSTrack3
        '
        Me.LblSSTrack3.AutoSize = True
        Me.LblSSTrack3.Location = New System.Drawing.Point(12, 92)
        Me.LblSSTrack3.Name = "LblSSTrack3"
        Me.LblSSTrack3.TabIndex = 4
        Me.LblSSTrack3.Text = "Track 3"
        '
        'TxtSSTrack3
        '
        Me.TxtSSTrack3.Location = New System.Drawing.Point(90, 89)
        Me.TxtSSTrack3.MaxLength = 3
        Me.TxtSSTrack3.Name = "TxtSSTrack3"
        Me.TxtSSTrack3.Size = New System.Drawing.Size(60, 20)
        Me.TxtSSTrack3.TabIndex = 5
        '
        'BtnGetSS
        '
        Me.BtnGetSS.Location = New System.Drawing.Point(180, 25)
        Me.BtnGetSS.Name = "BtnGetSS"
        Me.BtnGetSS.Size = New System.Drawing.Size(120, 32)
        Me.BtnGetSS.TabIndex = 6
        Me.BtnGetSS.Text = "Get SS"
        Me.BtnGetSS.UseVisualStyleBackColor = True
        '
        'BtnSetSS
        '
        Me.BtnSetSS.Location = New System.Drawing.Point(180, 65)
        Me.BtnSetSS.Name = "BtnSetSS"
        Me.BtnSetSS.Size = New System.Drawing.Size(120, 32)
        Me.BtnSetSS.TabIndex = 7
        Me.BtnSetSS.Text = "Set SS"
        Me.BtnSetSS.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Button21)
        Me.GroupBox4.Controls.Add(Me.Button18)
        Me.GroupBox4.Controls.Add(Me.Button23)
        Me.GroupBox4.Controls.Add(Me.Button22)
        Me.GroupBox4.Location = New System.Drawing.Point(760, 185)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(320, 200)
        Me.GroupBox4.TabIndex = 19
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Flip-over"
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(12, 25)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(295, 32)
        Me.Button21.TabIndex = 0
        Me.Button21.Text = "Card from feeder to flip-over"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(12, 65)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(295, 32)
        Me.Button18.TabIndex = 1
        Me.Button18.Text = "Card in flip-over"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(12, 105)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(295, 32)
        Me.Button23.TabIndex = 2
        Me.Button23.Text = "No card in flip-over"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(12, 145)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(295, 32)
        Me.Button22.TabIndex = 3
        Me.Button22.Text = "Clean Path"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'BtnOpenUsb1
        '
        Me.BtnOpenUsb1.Location = New System.Drawing.Point(760, 400)
        Me.BtnOpenUsb1.Name = "BtnOpenUsb1"
        Me.BtnOpenUsb1.Size = New System.Drawing.Size(320, 36)
        Me.BtnOpenUsb1.TabIndex = 20
        Me.BtnOpenUsb1.Text = "Open USB Communication"
        Me.BtnOpenUsb1.UseVisualStyleBackColor = True
        '
        'BtnNext2
        '
        Me.BtnNext2.Location = New System.Drawing.Point(760, 450)
        Me.BtnNext2.Name = "BtnNext2"
        Me.BtnNext2.Size = New System.Drawing.Size(320, 50)
        Me.BtnNext2.TabIndex = 21
        Me.BtnNext2.Text = "Next >>"
        Me.BtnNext2.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.BtnSenYellowLed)
        Me.TabPage4.Controls.Add(Me.LblSenYellowLed)
        Me.TabPage4.Controls.Add(Me.LblPwmYellowLed)
        Me.TabPage4.Controls.Add(Me.BtnCalibSenYellowLed)
        Me.TabPage4.Controls.Add(Me.BtnSenBlueLed)
        Me.TabPage4.Controls.Add(Me.LblSenBlueLed)
        Me.TabPage4.Controls.Add(Me.LblPwmBlueLed)
        Me.TabPage4.Controls.Add(Me.BtnCalibSenBlueLed)
        Me.TabPage4.Controls.Add(Me.BtnAutoCalibPanelSensor)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.PanelSenLed)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.BtnCheckLed)
        Me.TabPage4.Controls.Add(Me.BtnOpenUsb3)
        Me.TabPage4.Controls.Add(Me.Button17)
        Me.TabPage4.Controls.Add(Me.Button19)
        Me.TabPage4.Controls.Add(Me.BtnNext4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage4.TabIndex = 8
        Me.TabPage4.Text = "Color Panel LED"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(25, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "LED"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(245, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Reading"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(325, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "PWM"
        '
        'BtnSenYellowLed
        '
        Me.BtnSenYellowLed.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenYellowLed.Location = New System.Drawing.Point(20, 45)
        Me.BtnSenYellowLed.Name = "BtnSenYellowLed"
        Me.BtnSenYellowLed.Size = New System.Drawing.Size(210, 32)
        Me.BtnSenYellowLed.TabIndex = 3
        Me.BtnSenYellowLed.Text = "Yellow LED"
        Me.BtnSenYellowLed.UseVisualStyleBackColor = False
        '
        'LblSenYellowLed
        '
        Me.LblSenYellowLed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenYellowLed.Location = New System.Drawing.Point(245, 49)
        Me.LblSenYellowLed.Name = "LblSenYellowLed"
        Me.LblSenYellowLed.Size = New System.Drawing.Size(70, 24)
        Me.LblSenYellowLed.TabIndex = 4
        Me.LblSenYellowLed.Text = "000"
        Me.LblSenYellowLed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmYellowLed
        '
        Me.LblPwmYellowLed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmYellowLed.Location = New System.Drawing.Point(325, 49)
        Me.LblPwmYellowLed.Name = "LblPwmYellowLed"
        Me.LblPwmYellowLed.Size = New System.Drawing.Size(70, 24)
        Me.LblPwmYellowLed.TabIndex = 5
        Me.LblPwmYellowLed.Text = "000"
        Me.LblPwmYellowLed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCalibSenYellowLed
        '
        Me.BtnCalibSenYellowLed.Location = New System.Drawing.Point(405, 45)
        Me.BtnCalibSenYellowLed.Name = "BtnCalibSenYellowLed"
        Me.BtnCalibSenYellowLed.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenYellowLed.TabIndex = 6
        Me.BtnCalibSenYellowLed.Text = "Calibrate yellow LED"
        Me.BtnCalibSenYellowLed.UseVisualStyleBackColor = True
        '
        'BtnSenBlueLed
        '
        Me.BtnSenBlueLed.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenBlueLed.Location = New System.Drawing.Point(20, 90)
        Me.BtnSenBlueLed.Name = "BtnSenBlueLed"
        Me.BtnSenBlueLed.Size = New System.Drawing.Size(210, 32)
        Me.BtnSenBlueLed.TabIndex = 7
        Me.BtnSenBlueLed.Text = "Blue LED"
        Me.BtnSenBlueLed.UseVisualStyleBackColor = False
        '
        'LblSenBlueLed
        '
        Me.LblSenBlueLed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenBlueLed.Location = New System.Drawing.Point(245, 94)
        Me.LblSenBlueLed.Name = "LblSenBlueLed"
        Me.LblSenBlueLed.Size = New System.Drawing.Size(70, 24)
        Me.LblSenBlueLed.TabIndex = 8
        Me.LblSenBlueLed.Text = "000"
        Me.LblSenBlueLed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmBlueLed
        '
        Me.LblPwmBlueLed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmBlueLed.Location = New System.Drawing.Point(325, 94)
        Me.LblPwmBlueLed.Name = "LblPwmBlueLed"
        Me.LblPwmBlueLed.Size = New System.Drawing.Size(70, 24)
        Me.LblPwmBlueLed.TabIndex = 9
        Me.LblPwmBlueLed.Text = "000"
        Me.LblPwmBlueLed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCalibSenBlueLed
        '
        Me.BtnCalibSenBlueLed.Location = New System.Drawing.Point(405, 90)
        Me.BtnCalibSenBlueLed.Name = "BtnCalibSenBlueLed"
        Me.BtnCalibSenBlueLed.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenBlueLed.TabIndex = 10
        Me.BtnCalibSenBlueLed.Text = "Calibrate blue LED"
        Me.BtnCalibSenBlueLed.UseVisualStyleBackColor = True
        '
        'BtnAutoCalibPanelSensor
        '
        Me.BtnAutoCalibPanelSensor.Location = New System.Drawing.Point(616, 45)
        Me.BtnAutoCalibPanelSensor.Name = "BtnAutoCalibPanelSensor"
        Me.BtnAutoCalibPanelSensor.Size = New System.Drawing.Size(200, 77)
        Me.BtnAutoCalibPanelSensor.TabIndex = 11
        Me.BtnAutoCalibPanelSensor.Text = "Auto calibration panel sensor"
        Me.BtnAutoCalibPanelSensor.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(25, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Ribbon panel check"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(180, 180)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Y"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(260, 180)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "M"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(340, 180)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "C"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(420, 180)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "K"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(500, 180)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "O"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(25, 212)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Yellow sensor"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(25, 252)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "Blue sensor"
        '
        'PanelSenLed
        '
        Me.PanelSenLed.Controls.Add(Me.LblYY)
        Me.PanelSenLed.Controls.Add(Me.LblBY)
        Me.PanelSenLed.Controls.Add(Me.LblYM)
        Me.PanelSenLed.Controls.Add(Me.LblBM)
        Me.PanelSenLed.Controls.Add(Me.LblYC)
        Me.PanelSenLed.Controls.Add(Me.LblBC)
        Me.PanelSenLed.Controls.Add(Me.LblYK)
        Me.PanelSenLed.Controls.Add(Me.LblBK)
        Me.PanelSenLed.Controls.Add(Me.LblYO)
        Me.PanelSenLed.Controls.Add(Me.LblBO)
        Me.PanelSenLed.Location = New System.Drawing.Point(150, 200)
        Me.PanelSenLed.Name = "PanelSenLed"
        Me.PanelSenLed.Size = New System.Drawing.Size(410, 80)
        Me.PanelSenLed.TabIndex = 20
        '
        'LblYY
        '
        Me.LblYY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblYY.Location = New System.Drawing.Point(5, 6)
        Me.LblYY.Name = "LblYY"
        Me.LblYY.Size = New System.Drawing.Size(70, 28)
        Me.LblYY.TabIndex = 0
        Me.LblYY.Text = "000"
        Me.LblYY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblBY
        '
        Me.LblBY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblBY.Location = New System.Drawing.Point(5, 46)
        Me.LblBY.Name = "LblBY"
        Me.LblBY.Size = New System.Drawing.Size(70, 28)
        Me.LblBY.TabIndex = 1
        Me.LblBY.Text = "000"
        Me.LblBY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblYM
        '
        Me.LblYM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblYM.Location = New System.Drawing.Point(85, 6)
        Me.LblYM.Name = "LblYM"
        Me.LblYM.Size = New System.Drawing.Size(70, 28)
        Me.LblYM.TabIndex = 2
        Me.LblYM.Text = "000"
        Me.LblYM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblBM
        '
        Me.LblBM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblBM.Location = New System.Drawing.Point(85, 46)
        Me.LblBM.Name = "LblBM"
        Me.LblBM.Size = New System.Drawing.Size(70, 28)
        Me.LblBM.TabIndex = 3
        Me.LblBM.Text = "000"
        Me.LblBM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblYC
        '
        Me.LblYC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblYC.Location = New System.Drawing.Point(165, 6)
        Me.LblYC.Name = "LblYC"
        Me.LblYC.Size = New System.Drawing.Size(70, 28)
        Me.LblYC.TabIndex = 4
        Me.LblYC.Text = "000"
        Me.LblYC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblBC
        '
        Me.LblBC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblBC.Location = New System.Drawing.Point(165, 46)
        Me.LblBC.Name = "LblBC"
        Me.LblBC.Size = New System.Drawing.Size(70, 28)
        Me.LblBC.TabIndex = 5
        Me.LblBC.Text = "000"
        Me.LblBC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblYK
        '
        Me.LblYK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblYK.Location = New System.Drawing.Point(245, 6)
        Me.LblYK.Name = "LblYK"
        Me.LblYK.Size = New System.Drawing.Size(70, 28)
        Me.LblYK.TabIndex = 6
        Me.LblYK.Text = "000"
        Me.LblYK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblBK
        '
        Me.LblBK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblBK.Location = New System.Drawing.Point(245, 46)
        Me.LblBK.Name = "LblBK"
        Me.LblBK.Size = New System.Drawing.Size(70, 28)
        Me.LblBK.TabIndex = 7
        Me.LblBK.Text = "000"
        Me.LblBK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblYO
        '
        Me.LblYO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblYO.Location = New System.Drawing.Point(325, 6)
        Me.LblYO.Name = "LblYO"
        Me.LblYO.Size = New System.Drawing.Size(70, 28)
        Me.LblYO.TabIndex = 8
        Me.LblYO.Text = "000"
        Me.LblYO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblBO
        '
        Me.LblBO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblBO.Location = New System.Drawing.Point(325, 46)
        Me.LblBO.Name = "LblBO"
        Me.LblBO.Size = New System.Drawing.Size(70, 28)
        Me.LblBO.TabIndex = 9
        Me.LblBO.Text = "000"
        Me.LblBO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(150, 290)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Y yellow, M magenta, C cyan, K black, O overlay panel"
        '
        'BtnCheckLed
        '
        Me.BtnCheckLed.Location = New System.Drawing.Point(20, 320)
        Me.BtnCheckLed.Name = "BtnCheckLed"
        Me.BtnCheckLed.Size = New System.Drawing.Size(210, 36)
        Me.BtnCheckLed.TabIndex = 22
        Me.BtnCheckLed.Text = "Check panels"
        Me.BtnCheckLed.UseVisualStyleBackColor = True
        '
        'BtnOpenUsb3
        '
        Me.BtnOpenUsb3.Location = New System.Drawing.Point(930, 20)
        Me.BtnOpenUsb3.Name = "BtnOpenUsb3"
        Me.BtnOpenUsb3.Size = New System.Drawing.Size(220, 40)
        Me.BtnOpenUsb3.TabIndex = 23
        Me.BtnOpenUsb3.Text = "Open USB Communication"
        Me.BtnOpenUsb3.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(930, 70)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(220, 32)
        Me.Button17.TabIndex = 24
        Me.Button17.Text = "Reopen USB"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(930, 110)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(220, 32)
        Me.Button19.TabIndex = 25
        Me.Button19.Text = "Clean Path"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'BtnNext4
        '
        Me.BtnNext4.Location = New System.Drawing.Point(930, 470)
        Me.BtnNext4.Name = "BtnNext4"
        Me.BtnNext4.Size = New System.Drawing.Size(220, 50)
        Me.BtnNext4.TabIndex = 26
        Me.BtnNext4.Text = "Next >>"
        Me.BtnNext4.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Label89)
        Me.TabPage9.Controls.Add(Me.Label90)
        Me.TabPage9.Controls.Add(Me.Label91)
        Me.TabPage9.Controls.Add(Me.Panel2)
        Me.TabPage9.Controls.Add(Me.Panel3)
        Me.TabPage9.Controls.Add(Me.Panel4)
        Me.TabPage9.Controls.Add(Me.BtnCalibSenSynchro_MC110)
        Me.TabPage9.Controls.Add(Me.BtnCalibSenInsert_MC110)
        Me.TabPage9.Controls.Add(Me.BtnCheckSenCoperchio_MC110)
        Me.TabPage9.Controls.Add(Me.BtncheckSenRotazioneFO_MC110)
        Me.TabPage9.Controls.Add(Me.BtnCheckSenRibbonFlag_MC110)
        Me.TabPage9.Controls.Add(Me.BtnCalibSenOutput_MC210)
        Me.TabPage9.Controls.Add(Me.BtnCalibSenOutbin_MC210)
        Me.TabPage9.Controls.Add(Me.BtnCalibSenMag_MC210)
        Me.TabPage9.Controls.Add(Me.BtnSenAll_MC110)
        Me.TabPage9.Controls.Add(Me.GroupBox3)
        Me.TabPage9.Controls.Add(Me.GroupBox5)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(1172, 794)
        Me.TabPage9.TabIndex = 9
        Me.TabPage9.Text = "Sensors_MC110"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(25, 15)
        Me.Label89.Name = "Label89"
        Me.Label89.TabIndex = 0
        Me.Label89.Text = "Sensor"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(325, 15)
        Me.Label90.Name = "Label90"
        Me.Label90.TabIndex = 1
        Me.Label90.Text = "Reading"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(425, 15)
        Me.Label91.Name = "Label91"
        Me.Label91.TabIndex = 2
        Me.Label91.Text = "PWM"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BtnSenSynchro_MC110)
        Me.Panel2.Controls.Add(Me.BtnSenInsert_MC110)
        Me.Panel2.Controls.Add(Me.BtnSenCoperchio_MC110)
        Me.Panel2.Controls.Add(Me.BtnSenRotazioneFO_MC110)
        Me.Panel2.Controls.Add(Me.BtnSenRibbonFlag_MC110)
        Me.Panel2.Controls.Add(Me.BtnSenOutput_MC210)
        Me.Panel2.Controls.Add(Me.BtnSenOutbin_MC210)
        Me.Panel2.Controls.Add(Me.BtnSenMag_MC210)
        Me.Panel2.Location = New System.Drawing.Point(20, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(290, 320)
        Me.Panel2.TabIndex = 3
        '
        'BtnSenSynchro_MC110
        '
        Me.BtnSenSynchro_MC110.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenSynchro_MC110.Location = New System.Drawing.Point(0, 0)
        Me.BtnSenSynchro_MC110.Name = "BtnSenSynchro_MC110"
        Me.BtnSenSynchro_MC110.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenSynchro_MC110.TabIndex = 0
        Me.BtnSenSynchro_MC110.Text = "Synchro"
        Me.BtnSenSynchro_MC110.UseVisualStyleBackColor = False
        '
        'BtnSenInsert_MC110
        '
        Me.BtnSenInsert_MC110.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenInsert_MC110.Location = New System.Drawing.Point(0, 40)
        Me.BtnSenInsert_MC110.Name = "BtnSenInsert_MC110"
        Me.BtnSenInsert_MC110.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenInsert_MC110.TabIndex = 1
        Me.BtnSenInsert_MC110.Text = "Manual Card Input"
        Me.BtnSenInsert_MC110.UseVisualStyleBackColor = False
        '
        'BtnSenCoperchio_MC110
        '
        Me.BtnSenCoperchio_MC110.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenCoperchio_MC110.Location = New System.Drawing.Point(0, 80)
        Me.BtnSenCoperchio_MC110.Name = "BtnSenCoperchio_MC110"
        Me.BtnSenCoperchio_MC110.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenCoperchio_MC110.TabIndex = 2
        Me.BtnSenCoperchio_MC110.Text = "Cover"
        Me.BtnSenCoperchio_MC110.UseVisualStyleBackColor = False
        '
        'BtnSenRotazioneFO_MC110
        '
        Me.BtnSenRotazioneFO_MC110.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenRotazioneFO_MC110.Location = New System.Drawing.Point(0, 120)
        Me.BtnSenRotazioneFO_MC110.Name = "BtnSenRotazioneFO_MC110"
        Me.BtnSenRotazioneFO_MC110.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenRotazioneFO_MC110.TabIndex = 3
        Me.BtnSenRotazioneFO_MC110.Text = "Flip-over rotation"
        Me.BtnSenRotazioneFO_MC110.UseVisualStyleBackColor = False
        '
        'BtnSenRibbonFlag_MC110
        '
        Me.BtnSenRibbonFlag_MC110.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenRibbonFlag_MC110.Location = New System.Drawing.Point(0, 160)
        Me.BtnSenRibbonFlag_MC110.Name = "BtnSenRibbonFlag_MC110"
        Me.BtnSenRibbonFlag_MC110.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenRibbonFlag_MC110.TabIndex = 4
        Me.BtnSenRibbonFlag_MC110.Text = "Ribbon flag"
        Me.BtnSenRibbonFlag_MC110.UseVisualStyleBackColor = False
        '
        'BtnSenOutput_MC210
        '
        Me.BtnSenOutput_MC210.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenOutput_MC210.Location = New System.Drawing.Point(0, 200)
        Me.BtnSenOutput_MC210.Name = "BtnSenOutput_MC210"
        Me.BtnSenOutput_MC210.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenOutput_MC210.TabIndex = 5
        Me.BtnSenOutput_MC210.Text = "Card Output"
        Me.BtnSenOutput_MC210.UseVisualStyleBackColor = False
        '
        'BtnSenOutbin_MC210
        '
        Me.BtnSenOutbin_MC210.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenOutbin_MC210.Location = New System.Drawing.Point(0, 240)
        Me.BtnSenOutbin_MC210.Name = "BtnSenOutbin_MC210"
        Me.BtnSenOutbin_MC210.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenOutbin_MC210.TabIndex = 6
        Me.BtnSenOutbin_MC210.Text = "Outbin"
        Me.BtnSenOutbin_MC210.UseVisualStyleBackColor = False
        '
        'BtnSenMag_MC210
        '
        Me.BtnSenMag_MC210.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenMag_MC210.Location = New System.Drawing.Point(0, 280)
        Me.BtnSenMag_MC210.Name = "BtnSenMag_MC210"
        Me.BtnSenMag_MC210.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenMag_MC210.TabIndex = 7
        Me.BtnSenMag_MC210.Text = "Magnetic"
        Me.BtnSenMag_MC210.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LblSenSynchro_MC110)
        Me.Panel3.Controls.Add(Me.LblSenInsert_MC110)
        Me.Panel3.Controls.Add(Me.LblSenCoperchio_MC110)
        Me.Panel3.Controls.Add(Me.LblSenRotazioneFO_MC110)
        Me.Panel3.Controls.Add(Me.LblSenRibbonFlag_MC110)
        Me.Panel3.Controls.Add(Me.LblSenOutput_MC210)
        Me.Panel3.Controls.Add(Me.LblSenOutbin_MC210)
        Me.Panel3.Controls.Add(Me.LblSenMag_MC210)
        Me.Panel3.Location = New System.Drawing.Point(320, 40)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(90, 320)
        Me.Panel3.TabIndex = 4
        '
        'LblSenSynchro_MC110
        '
        Me.LblSenSynchro_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenSynchro_MC110.Location = New System.Drawing.Point(5, 4)
        Me.LblSenSynchro_MC110.Name = "LblSenSynchro_MC110"
        Me.LblSenSynchro_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblSenSynchro_MC110.TabIndex = 0
        Me.LblSenSynchro_MC110.Text = "000"
        Me.LblSenSynchro_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenInsert_MC110
        '
        Me.LblSenInsert_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenInsert_MC110.Location = New System.Drawing.Point(5, 44)
        Me.LblSenInsert_MC110.Name = "LblSenInsert_MC110"
        Me.LblSenInsert_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblSenInsert_MC110.TabIndex = 1
        Me.LblSenInsert_MC110.Text = "000"
        Me.LblSenInsert_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenCoperchio_MC110
        '
        Me.LblSenCoperchio_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenCoperchio_MC110.Location = New System.Drawing.Point(5, 84)
        Me.LblSenCoperchio_MC110.Name = "LblSenCoperchio_MC110"
        Me.LblSenCoperchio_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblSenCoperchio_MC110.TabIndex = 2
        Me.LblSenCoperchio_MC110.Text = "000"
        Me.LblSenCoperchio_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenRotazioneFO_MC110
        '
        Me.LblSenRotazioneFO_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenRotazioneFO_MC110.Location = New System.Drawing.Point(5, 124)
        Me.LblSenRotazioneFO_MC110.Name = "LblSenRotazioneFO_MC110"
        Me.LblSenRotazioneFO_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblSenRotazioneFO_MC110.TabIndex = 3
        Me.LblSenRotazioneFO_MC110.Text = "000"
        Me.LblSenRotazioneFO_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenRibbonFlag_MC110
        '
        Me.LblSenRibbonFlag_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenRibbonFlag_MC110.Location = New System.Drawing.Point(5, 164)
        Me.LblSenRibbonFlag_MC110.Name = "LblSenRibbonFlag_MC110"
        Me.LblSenRibbonFlag_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblSenRibbonFlag_MC110.TabIndex = 4
        Me.LblSenRibbonFlag_MC110.Text = "000"
        Me.LblSenRibbonFlag_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenOutput_MC210
        '
        Me.LblSenOutput_MC210.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenOutput_MC210.Location = New System.Drawing.Point(5, 204)
        Me.LblSenOutput_MC210.Name = "LblSenOutput_MC210"
        Me.LblSenOutput_MC210.Size = New System.Drawing.Size(75, 24)
        Me.LblSenOutput_MC210.TabIndex = 5
        Me.LblSenOutput_MC210.Text = "000"
        Me.LblSenOutput_MC210.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenOutbin_MC210
        '
        Me.LblSenOutbin_MC210.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenOutbin_MC210.Location = New System.Drawing.Point(5, 244)
        Me.LblSenOutbin_MC210.Name = "LblSenOutbin_MC210"
        Me.LblSenOutbin_MC210.Size = New System.Drawing.Size(75, 24)
        Me.LblSenOutbin_MC210.TabIndex = 6
        Me.LblSenOutbin_MC210.Text = "000"
        Me.LblSenOutbin_MC210.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSenMag_MC210
        '
        Me.LblSenMag_MC210.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenMag_MC210.Location = New System.Drawing.Point(5, 284)
        Me.LblSenMag_MC210.Name = "LblSenMag_MC210"
        Me.LblSenMag_MC210.Size = New System.Drawing.Size(75, 24)
        Me.LblSenMag_MC210.TabIndex = 7
        Me.LblSenMag_MC210.Text = "000"
        Me.LblSenMag_MC210.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LblPwmSynchro_MC110)
        Me.Panel4.Controls.Add(Me.LblPwmInsert_MC110)
        Me.Panel4.Controls.Add(Me.LblPwmCoperchio_MC110)
        Me.Panel4.Controls.Add(Me.LblPwmRotazioneFO_MC110)
        Me.Panel4.Controls.Add(Me.LblPwmOutput_MC210)
        Me.Panel4.Controls.Add(Me.LblPwmOutbin_MC210)
        Me.Panel4.Controls.Add(Me.LblPwmMag_MC210)
        Me.Panel4.Location = New System.Drawing.Point(420, 40)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(90, 320)
        Me.Panel4.TabIndex = 5
        '
        'LblPwmSynchro_MC110
        '
        Me.LblPwmSynchro_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmSynchro_MC110.Location = New System.Drawing.Point(5, 4)
        Me.LblPwmSynchro_MC110.Name = "LblPwmSynchro_MC110"
        Me.LblPwmSynchro_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmSynchro_MC110.TabIndex = 0
        Me.LblPwmSynchro_MC110.Text = "000"
        Me.LblPwmSynchro_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmInsert_MC110
        '
        Me.LblPwmInsert_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmInsert_MC110.Location = New System.Drawing.Point(5, 44)
        Me.LblPwmInsert_MC110.Name = "LblPwmInsert_MC110"
        Me.LblPwmInsert_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmInsert_MC110.TabIndex = 1
        Me.LblPwmInsert_MC110.Text = "000"
        Me.LblPwmInsert_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmCoperchio_MC110
        '
        Me.LblPwmCoperchio_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmCoperchio_MC110.Location = New System.Drawing.Point(5, 84)
        Me.LblPwmCoperchio_MC110.Name = "LblPwmCoperchio_MC110"
        Me.LblPwmCoperchio_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmCoperchio_MC110.TabIndex = 2
        Me.LblPwmCoperchio_MC110.Text = "000"
        Me.LblPwmCoperchio_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmRotazioneFO_MC110
        '
        Me.LblPwmRotazioneFO_MC110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmRotazioneFO_MC110.Location = New System.Drawing.Point(5, 124)
        Me.LblPwmRotazioneFO_MC110.Name = "LblPwmRotazioneFO_MC110"
        Me.LblPwmRotazioneFO_MC110.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmRotazioneFO_MC110.TabIndex = 3
        Me.LblPwmRotazioneFO_MC110.Text = "000"
        Me.LblPwmRotazioneFO_MC110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmOutput_MC210
        '
        Me.LblPwmOutput_MC210.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmOutput_MC210.Location = New System.Drawing.Point(5, 204)
        Me.LblPwmOutput_MC210.Name = "LblPwmOutput_MC210"
        Me.LblPwmOutput_MC210.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmOutput_MC210.TabIndex = 4
        Me.LblPwmOutput_MC210.Text = "000"
        Me.LblPwmOutput_MC210.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmOutbin_MC210
        '
        Me.LblPwmOutbin_MC210.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmOutbin_MC210.Location = New System.Drawing.Point(5, 244)
        Me.LblPwmOutbin_MC210.Name = "LblPwmOutbin_MC210"
        Me.LblPwmOutbin_MC210.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmOutbin_MC210.TabIndex = 5
        Me.LblPwmOutbin_MC210.Text = "000"
        Me.LblPwmOutbin_MC210.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmMag_MC210
        '
        Me.LblPwmMag_MC210.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmMag_MC210.Location = New System.Drawing.Point(5, 284)
        Me.LblPwmMag_MC210.Name = "LblPwmMag_MC210"
        Me.LblPwmMag_MC210.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmMag_MC210.TabIndex = 6
        Me.LblPwmMag_MC210.Text = "000"
        Me.LblPwmMag_MC210.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCalibSenSynchro_MC110
        '
        Me.BtnCalibSenSynchro_MC110.Location = New System.Drawing.Point(525, 40)
        Me.BtnCalibSenSynchro_MC110.Name = "BtnCalibSenSynchro_MC110"
        Me.BtnCalibSenSynchro_MC110.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenSynchro_MC110.TabIndex = 6
        Me.BtnCalibSenSynchro_MC110.Text = "Calibrate"
        Me.BtnCalibSenSynchro_MC110.UseVisualStyleBackColor = True
        '
        'BtnCalibSenInsert_MC110
        '
        Me.BtnCalibSenInsert_MC110.Location = New System.Drawing.Point(525, 80)
        Me.BtnCalibSenInsert_MC110.Name = "BtnCalibSenInsert_MC110"
        Me.BtnCalibSenInsert_MC110.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenInsert_MC110.TabIndex = 7
        Me.BtnCalibSenInsert_MC110.Text = "Calibrate"
        Me.BtnCalibSenInsert_MC110.UseVisualStyleBackColor = True
        '
        'BtnCheckSenCoperchio_MC110
        '
        Me.BtnCheckSenCoperchio_MC110.Location = New System.Drawing.Point(525, 120)
        Me.BtnCheckSenCoperchio_MC110.Name = "BtnCheckSenCoperchio_MC110"
        Me.BtnCheckSenCoperchio_MC110.Size = New System.Drawing.Size(200, 32)
        Me.BtnCheckSenCoperchio_MC110.TabIndex = 8
        Me.BtnCheckSenCoperchio_MC110.Text = "Check"
        Me.BtnCheckSenCoperchio_MC110.UseVisualStyleBackColor = True
        '
        'BtncheckSenRotazioneFO_MC110
        '
        Me.BtncheckSenRotazioneFO_MC110.Location = New System.Drawing.Point(525, 160)
        Me.BtncheckSenRotazioneFO_MC110.Name = "BtncheckSenRotazioneFO_MC110"
        Me.BtncheckSenRotazioneFO_MC110.Size = New System.Drawing.Size(200, 32)
        Me.BtncheckSenRotazioneFO_MC110.TabIndex = 9
        Me.BtncheckSenRotazioneFO_MC110.Text = "Check"
        Me.BtncheckSenRotazioneFO_MC110.UseVisualStyleBackColor = True
        '
        'BtnCheckSenRibbonFlag_MC110
        '
        Me.BtnCheckSenRibbonFlag_MC110.Location = New System.Drawing.Point(525, 200)
        Me.BtnCheckSenRibbonFlag_MC110.Name = "BtnCheckSenRibbonFlag_MC110"
        Me.BtnCheckSenRibbonFlag_MC110.Size = New System.Drawing.Size(200, 32)
        Me.BtnCheckSenRibbonFlag_MC110.TabIndex = 10
        Me.BtnCheckSenRibbonFlag_MC110.Text = "Check"
        Me.BtnCheckSenRibbonFlag_MC110.UseVisualStyleBackColor = True
        '
        'BtnCalibSenOutput_MC210
        '
        Me.BtnCalibSenOutput_MC210.Location = New System.Drawing.Point(525, 240)
        Me.BtnCalibSenOutput_MC210.Name = "BtnCalibSenOutput_MC210"
        Me.BtnCalibSenOutput_MC210.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenOutput_MC210.TabIndex = 11
        Me.BtnCalibSenOutput_MC210.Text = "Calibrate"
        Me.BtnCalibSenOutput_MC210.UseVisualStyleBackColor = True
        '
        'BtnCalibSenOutbin_MC210
        '
        Me.BtnCalibSenOutbin_MC210.Location = New System.Drawing.Point(525, 280)
        Me.BtnCalibSenOutbin_MC210.Name = "BtnCalibSenOutbin_MC210"
        Me.BtnCalibSenOutbin_MC210.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenOutbin_MC210.TabIndex = 12
        Me.BtnCalibSenOutbin_MC210.Text = "Calibrate"
        Me.BtnCalibSenOutbin_MC210.UseVisualStyleBackColor = True
        '
        'BtnCalibSenMag_MC210
        '
        Me.BtnCalibSenMag_MC210.Location = New System.Drawing.Point(525, 320)
        Me.BtnCalibSenMag_MC210.Name = "BtnCalibSenMag_MC210"
        Me.BtnCalibSenMag_MC210.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenMag_MC210.TabIndex = 13
        Me.BtnCalibSenMag_MC210.Text = "Calibrate"
        Me.BtnCalibSenMag_MC210.UseVisualStyleBackColor = True
        '
        'BtnSenAll_MC110
        '
        Me.BtnSenAll_MC110.Location = New System.Drawing.Point(525, 365)
        Me.BtnSenAll_MC110.Name = "BtnSenAll_MC110"
        Me.BtnSenAll_MC110.Size = New System.Drawing.Size(200, 36)
        Me.BtnSenAll_MC110.TabIndex = 14
        Me.BtnSenAll_MC110.Text = "Calibrate all"
        Me.BtnSenAll_MC110.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BtnSenFeederJam)
        Me.GroupBox3.Controls.Add(Me.LblSenFeederJam)
        Me.GroupBox3.Controls.Add(Me.LblPwmFeederJam)
        Me.GroupBox3.Controls.Add(Me.BtnCalibSenFeederJam)
        Me.GroupBox3.Controls.Add(Me.BtnSenManFedJam)
        Me.GroupBox3.Controls.Add(Me.LblSenManFedJam)
        Me.GroupBox3.Controls.Add(Me.LblPwmManFedJam)
        Me.GroupBox3.Controls.Add(Me.BtnCalibSenManFedJam)
        Me.GroupBox3.Controls.Add(Me.BtnSenOutBinJam)
        Me.GroupBox3.Controls.Add(Me.LblSenOutBinJam)
        Me.GroupBox3.Controls.Add(Me.LblPwmOutBinJam)
        Me.GroupBox3.Controls.Add(Me.BtnCalibSenOutBinJam)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 420)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(725, 165)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Jam sensors"
        '
        'BtnSenFeederJam
        '
        Me.BtnSenFeederJam.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenFeederJam.Location = New System.Drawing.Point(10, 25)
        Me.BtnSenFeederJam.Name = "BtnSenFeederJam"
        Me.BtnSenFeederJam.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenFeederJam.TabIndex = 0
        Me.BtnSenFeederJam.Text = "Feeder Jam"
        Me.BtnSenFeederJam.UseVisualStyleBackColor = False
        '
        'LblSenFeederJam
        '
        Me.LblSenFeederJam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenFeederJam.Location = New System.Drawing.Point(315, 29)
        Me.LblSenFeederJam.Name = "LblSenFeederJam"
        Me.LblSenFeederJam.Size = New System.Drawing.Size(75, 24)
        Me.LblSenFeederJam.TabIndex = 1
        Me.LblSenFeederJam.Text = "000"
        Me.LblSenFeederJam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmFeederJam
        '
        Me.LblPwmFeederJam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmFeederJam.Location = New System.Drawing.Point(415, 29)
        Me.LblPwmFeederJam.Name = "LblPwmFeederJam"
        Me.LblPwmFeederJam.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmFeederJam.TabIndex = 2
        Me.LblPwmFeederJam.Text = "000"
        Me.LblPwmFeederJam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCalibSenFeederJam
        '
        Me.BtnCalibSenFeederJam.Location = New System.Drawing.Point(515, 25)
        Me.BtnCalibSenFeederJam.Name = "BtnCalibSenFeederJam"
        Me.BtnCalibSenFeederJam.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenFeederJam.TabIndex = 3
        Me.BtnCalibSenFeederJam.Text = "Calibrate"
        Me.BtnCalibSenFeederJam.UseVisualStyleBackColor = True
        '
        'BtnSenManFedJam
        '
        Me.BtnSenManFedJam.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenManFedJam.Location = New System.Drawing.Point(10, 70)
        Me.BtnSenManFedJam.Name = "BtnSenManFedJam"
        Me.BtnSenManFedJam.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenManFedJam.TabIndex = 4
        Me.BtnSenManFedJam.Text = "Manual Feeder Jam"
        Me.BtnSenManFedJam.UseVisualStyleBackColor = False
        '
        'LblSenManFedJam
        '
        Me.LblSenManFedJam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenManFedJam.Location = New System.Drawing.Point(315, 74)
        Me.LblSenManFedJam.Name = "LblSenManFedJam"
        Me.LblSenManFedJam.Size = New System.Drawing.Size(75, 24)
        Me.LblSenManFedJam.TabIndex = 5
        Me.LblSenManFedJam.Text = "000"
        Me.LblSenManFedJam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmManFedJam
        '
        Me.LblPwmManFedJam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmManFedJam.Location = New System.Drawing.Point(415, 74)
        Me.LblPwmManFedJam.Name = "LblPwmManFedJam"
        Me.LblPwmManFedJam.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmManFedJam.TabIndex = 6
        Me.LblPwmManFedJam.Text = "000"
        Me.LblPwmManFedJam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCalibSenManFedJam
        '
        Me.BtnCalibSenManFedJam.Location = New System.Drawing.Point(515, 70)
        Me.BtnCalibSenManFedJam.Name = "BtnCalibSenManFedJam"
        Me.BtnCalibSenManFedJam.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenManFedJam.TabIndex = 7
        Me.BtnCalibSenManFedJam.Text = "Calibrate"
        Me.BtnCalibSenManFedJam.UseVisualStyleBackColor = True
        '
        'BtnSenOutBinJam
        '
        Me.BtnSenOutBinJam.BackColor = System.Drawing.Color.DarkGray
        Me.BtnSenOutBinJam.Location = New System.Drawing.Point(10, 115)
        Me.BtnSenOutBinJam.Name = "BtnSenOutBinJam"
        Me.BtnSenOutBinJam.Size = New System.Drawing.Size(285, 32)
        Me.BtnSenOutBinJam.TabIndex = 8
        Me.BtnSenOutBinJam.Text = "OutBin Jam"
        Me.BtnSenOutBinJam.UseVisualStyleBackColor = False
        '
        'LblSenOutBinJam
        '
        Me.LblSenOutBinJam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSenOutBinJam.Location = New System.Drawing.Point(315, 119)
        Me.LblSenOutBinJam.Name = "LblSenOutBinJam"
        Me.LblSenOutBinJam.Size = New System.Drawing.Size(75, 24)
        Me.LblSenOutBinJam.TabIndex = 9
        Me.LblSenOutBinJam.Text = "000"
        Me.LblSenOutBinJam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPwmOutBinJam
        '
        Me.LblPwmOutBinJam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPwmOutBinJam.Location = New System.Drawing.Point(415, 119)
        Me.LblPwmOutBinJam.Name = "LblPwmOutBinJam"
        Me.LblPwmOutBinJam.Size = New System.Drawing.Size(75, 24)
        Me.LblPwmOutBinJam.TabIndex = 10
        Me.LblPwmOutBinJam.Text = "000"
        Me.LblPwmOutBinJam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCalibSenOutBinJam
        '
        Me.BtnCalibSenOutBinJam.Location = New System.Drawing.Point(515, 115)
        Me.BtnCalibSenOutBinJam.Name = "BtnCalibSenOutBinJam"
        Me.BtnCalibSenOutBinJam.Size = New System.Drawing.Size(200, 32)
        Me.BtnCalibSenOutBinJam.TabIndex = 11
        Me.BtnCalibSenOutBinJam.Text = "Calibrate"
        Me.BtnCalibSenOutBinJam.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button66_MC110)
        Me.GroupBox5.Controls.Add(Me.Card_detection_flipover_MC110)
        Me.GroupBox5.Controls.Add(Me.Button64)
        Me.GroupBox5.Controls.Add(Me.Button65)
        Me.GroupBox5.Location = New System.Drawing.Point(760, 40)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(320, 200)
        Me.GroupBox5.TabIndex = 16
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Flip-over"
        '
        'Button66_MC110
        '
        Me.Button66_MC110.Location = New System.Drawing.Point(12, 25)
        Me.Button66_MC110.Name = "Button66_MC110"
        Me.Button66_MC110.Size = New System.Drawing.Size(295, 32)
        Me.Button66_MC110.TabIndex = 0
        Me.Button66_MC110.Text = "Card from feeder to flip-over"
        Me.Button66_MC110.UseVisualStyleBackColor = True
        '
        'Card_detection_flipover_MC110
        '
        Me.Card_detection_flipover_MC110.Location = New System.Drawing.Point(12, 65)
        Me.Card_detection_flipover_MC110.Name = "Card_detection_flipover_MC110"
        Me.Card_detection_flipover_MC110.Size = New System.Drawing.Size(295, 32)
        Me.Card_detection_flipover_MC110.TabIndex = 1
        Me.Card_detection_flipover_MC110.Text = "Card in flip-over"
        Me.Card_detection_flipover_MC110.UseVisualStyleBackColor = True
        '
        'Button64
        '
        Me.Button64.Location = New System.Drawing.Point(12, 105)
        Me.Button64.Name = "Button64"
        Me.Button64.Size = New System.Drawing.Size(295, 32)
        Me.Button64.TabIndex = 2
        Me.Button64.Text = "No card in flip-over"
        Me.Button64.UseVisualStyleBackColor = True
        '
        'Button65
        '
        Me.Button65.Location = New System.Drawing.Point(12, 145)
        Me.Button65.Name = "Button65"
        Me.Button65.Size = New System.Drawing.Size(295, 32)
        Me.Button65.TabIndex = 3
        Me.Button65.Text = "Clean Path"
        Me.Button65.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1180, 820)
        Me.Controls.Add(Me.TabControlDCP)
        Me.Name = "Form1"
        Me.Text = "DCP Test"
        Me.TabControlDCP.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage3_1.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.GrpFW.ResumeLayout(False)
        Me.GrpFW.PerformLayout()
        Me.GrpSpeed.ResumeLayout(False)
        Me.GrpSpeed.PerformLayout()
        Me.PanelRibbonPwm.ResumeLayout(False)
        Me.PanelRibbonSpeed.ResumeLayout(False)
        Me.PanelRibbonMinSpeed.ResumeLayout(False)
        Me.GrpBoxInstalledOption.ResumeLayout(False)
        Me.GrpBoxInstalledOption.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PanelSen.ResumeLayout(False)
        Me.PanelLblSen.ResumeLayout(False)
        Me.PanelPwmSen.ResumeLayout(False)
        Me.GrpStartSentinel.ResumeLayout(False)
        Me.GrpStartSentinel.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GrpSmart.ResumeLayout(False)
        Me.GrpSmart.PerformLayout()
        Me.PanelSenLed.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents BtnNewTest As System.Windows.Forms.Button
    Friend WithEvents BtnOpenUsb6 As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents BtnNext6 As System.Windows.Forms.Button
    Friend WithEvents BtnOpenUsb5 As System.Windows.Forms.Button
    Friend WithEvents BtnCleanPath1 As System.Windows.Forms.Button
    Friend WithEvents BtnOffsetUp As System.Windows.Forms.Button
    Friend WithEvents BtnOffsetDown As System.Windows.Forms.Button
    Friend WithEvents BtnPrint1 As System.Windows.Forms.Button
    Friend WithEvents BtnSendFileToPrint1 As System.Windows.Forms.Button
    Friend WithEvents BtnOffsetRight As System.Windows.Forms.Button
    Friend WithEvents BtnOffsetLeft As System.Windows.Forms.Button
    Friend WithEvents TxtOffsetCorrection As System.Windows.Forms.TextBox
    Friend WithEvents TxtEndOffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtYoffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtXoffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtActualENDoffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtActualYoffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtActualXoffset As System.Windows.Forms.TextBox
    Friend WithEvents BtnSaveOffset As System.Windows.Forms.Button
    Friend WithEvents BtnLoadOffset As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents LblENDoffset As System.Windows.Forms.Label
    Friend WithEvents LblYoffset As System.Windows.Forms.Label
    Friend WithEvents LblXoffset As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents BtnAutoCalibPanelSensor As System.Windows.Forms.Button
    Friend WithEvents PanelSenLed As System.Windows.Forms.Panel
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
    Friend WithEvents BtnNext4 As System.Windows.Forms.Button
    Friend WithEvents BtnOpenUsb3 As System.Windows.Forms.Button
    Friend WithEvents BtnCheckLed As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LblPwmBlueLed As System.Windows.Forms.Label
    Friend WithEvents LblSenBlueLed As System.Windows.Forms.Label
    Friend WithEvents BtnCalibSenBlueLed As System.Windows.Forms.Button
    Friend WithEvents BtnSenBlueLed As System.Windows.Forms.Button
    Friend WithEvents LblPwmYellowLed As System.Windows.Forms.Label
    Friend WithEvents LblSenYellowLed As System.Windows.Forms.Label
    Friend WithEvents BtnCalibSenYellowLed As System.Windows.Forms.Button
    Friend WithEvents BtnSenYellowLed As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
