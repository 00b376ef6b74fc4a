' Handles form startup and shutdown, and what each tab of the form does when the user enters it,
' for a tool that drives a USB device through DCPHandle. Load stops a helper process, opens the
' device and copies an XML configuration into fields and checkboxes, and FormClosing closes the
' device and restarts a program under Program Files. Every tab handler hooks SelectedIndexChanged
' and returns early unless its own page is selected. They share DCPHandle: zero means closed, a
' positive value means open, and each handler reopens the device when it needs to. TabLocked and
' TabSelected together decide whether a click may move to another tab, and ResetForm puts the test
' state back to the first tab.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Clears the results of one test run so the next run starts empty: the record structure, the
    ''' option boxes, the sensor indicators (buttons set to DarkGray, labels set to "000") and the
    ''' done flags. It also sets TabSelected to 0, so a locked form allows only the first tab until
    ''' the flow moves on.
    ''' </summary>
    Private Sub ResetForm()
        ' A new instance replaces the record, so no value from the last test carries over into the
        ' next one.
        MyDcpDbStruct = New DcpDBStruct
        Dim MyControl As Control
        TxtSn.Clear()
        RBtnEspresso.Checked = False
        RBtnMoca.Checked = False
        BtnWriteSettings.Enabled = False
        ' Only the direct children of each container are visited, and controls of any other type
        ' are left as they are.
        For Each MyControl In GrpMoca.Controls
            If TypeOf MyControl Is CheckBox Then
                CType(MyControl, CheckBox).Checked = False
            End If
        Next MyControl
        For Each MyControl In GrpEspresso.Controls
            If TypeOf MyControl Is CheckBox Then
                CType(MyControl, CheckBox).Checked = False
            ElseIf TypeOf MyControl Is ComboBox Then
                CType(MyControl, ComboBox).Text = ""
            End If
        Next MyControl
        For Each MyControl In PanelSen.Controls
            If TypeOf MyControl Is Button Then
                CType(MyControl, Button).BackColor = Color.DarkGray
            End If
        Next MyControl
        For Each MyControl In PanelLblSen.Controls
            If TypeOf MyControl Is Label Then
                CType(MyControl, Label).Text = "000"
            End If
        Next MyControl
        For Each MyControl In PanelPwmSen.Controls
            If TypeOf MyControl Is Label Then
                CType(MyControl, Label).Text = "000"
            End If
        Next MyControl
        ' The buttons on this page go back to the default visual style, not to DarkGray like the
        ' sensor buttons.
        For Each MyControl In TabPage7.Controls
            If TypeOf MyControl Is Button Then
                CType(MyControl, Button).BackColor = DefaultBackColor
                CType(MyControl, Button).UseVisualStyleBackColor = True
            End If
        Next MyControl
        BtnSenYellowLed.BackColor = Color.DarkGray
        BtnSenBlueLed.BackColor = Color.DarkGray
        LblSenYellowLed.Text = "000"
        LblSenBlueLed.Text = "000"
        LblPwmYellowLed.Text = "000"
        LblPwmBlueLed.Text = "000"
        For Each MyControl In PanelSenLed.Controls
            If TypeOf MyControl Is Label Then
                CType(MyControl, Label).Text = "000"
                CType(MyControl, Label).BackColor = DefaultBackColor
            End If
        Next MyControl
        TxtHeadSn.Text = ""
        ' If the index changes, this raises SelectedIndexChanged and the tab handlers below run.
        ' TabSelected is set next so the lock check in the Click handler matches the page now
        ' shown.
        TabControlDCP.SelectedIndex = 0
        TabSelected = 0
        ' With both flags False, the contact and contactless tests have to be run again for the
        ' new card.
        ContactTestDone = False
        ContactLessTestDone = False
        BtnNewTest.Enabled = False
        BtnNext1.Enabled = False
    End Sub

    ''' <summary>
    ''' The device is closed only when the handle is positive. A second executable is then stopped
    ''' by image name, with its child processes and with no wait, and the program under Program
    ''' Files is started again.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim ProgramFilesPath As String
        Dim MyProcess As Process
        Dim ProcessInfo As New ProcessStartInfo("TASKKILL", "/F /IM dbgctrl.exe /T")
        Dim retVal As Boolean
        If (DCPHandle > 0) Then retVal = usb_close(DCPHandle)
        ' On 64-bit Windows the program is looked for under the x86 Program Files folder.
        If Environment.Is64BitOperatingSystem Then
            ProgramFilesPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
        Else
            ProgramFilesPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        End If
        ProcessInfo.WindowStyle = ProcessWindowStyle.Hidden
        MyProcess = System.Diagnostics.Process.Start(ProcessInfo)
        System.Diagnostics.Process.Start(ProgramFilesPath + "\Belralio\Espresso\Apps\maticaman.exe")
    End Sub

    ''' <summary>
    ''' The steps run in order: stop the other process and wait for it, open the device, then read
    ''' the configuration. If the file is missing, the handle stays open and every configured field
    ''' keeps its value from before.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MyProcess As Process
        Dim MyXmlReader As XmlReader
        Dim tmp As String
        ' Load stops maticaman.exe and FormClosing starts it again. /F forces the stop and /T
        ' includes child processes. TASKKILL is waited for, so the device is free when usb_open
        ' is called.
        Dim ProcessInfo As New ProcessStartInfo("TASKKILL", "/F /IM maticaman.exe /T")
        ProcessInfo.WindowStyle = ProcessWindowStyle.Hidden
        MyProcess = System.Diagnostics.Process.Start(ProcessInfo)
        MyProcess.WaitForExit()
        ' The device is opened only when no handle is held, so a handle that is already open is
        ' kept.
        If (DCPHandle = 0) Then DCPHandle = usb_open()
        If Not File.Exists(Application.StartupPath + "\" + XmlFileName) Then
            MsgBox("Configuration file " + XmlFileName + " not found", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Setting XmlResolver to Nothing stops the reader from fetching any external resource the
        ' file refers to.
        MyXmlReader = New XmlTextReader(Application.StartupPath + "\" + XmlFileName) With {.XmlResolver = Nothing}
        ' Elements are matched by name at any depth. ReadInnerXml moves the reader past the
        ' element, so the next Read goes on after it. When an element repeats, the later value
        ' overwrites the earlier one, except LastFW, which is appended to the label each time.
        While MyXmlReader.Read
            Select Case MyXmlReader.NodeType
                Case XmlNodeType.Element       ' The node is an element.
                    ' Appending " version" means the last word of the label is the requested
                    ' version, which is what the first tab compares against.
                    If MyXmlReader.Name = "LastFW" Then LblRequestedFW.Text = LblRequestedFW.Text + " " + MyXmlReader.ReadInnerXml 'load version fw
                    If MyXmlReader.Name = "LastFwFile" Then FwFile = MyXmlReader.ReadInnerXml 'load fw file
                    ' CType from String to Boolean accepts "True" or "False" in any case, or a
                    ' numeric string. Any other text throws inside Load.
                    If MyXmlReader.Name = "FWAutoUpdate" Then ChkFwAutoUpdate.Checked = CType(MyXmlReader.ReadInnerXml, Boolean) 'load FW auto update
                    If MyXmlReader.Name = "OffsetPrintFile" Then OffsetFile = MyXmlReader.ReadInnerXml 'load offset printer file
                    If MyXmlReader.Name = "TabLocked" Then TabLocked = CType(MyXmlReader.ReadInnerXml, Boolean)
                    If MyXmlReader.Name = "ContactWait" Then ContactWait_ms = CInt(MyXmlReader.ReadInnerXml)
                    If MyXmlReader.Name = "ContactLessWait" Then ContactLessWait_ms = CInt(MyXmlReader.ReadInnerXml)
                    If MyXmlReader.Name = "ContactName" Then ContactName = MyXmlReader.ReadInnerXml
                    ' A list separated by semicolons becomes an array: "A;B" gives {"A", "B"}, and
                    ' a single name gives an array of one. The ReDim in the Else branch is
                    ' replaced by the array that Split returns.
                    If MyXmlReader.Name = "ContactLessName" Then
                        tmp = MyXmlReader.ReadInnerXml
                        If tmp.IndexOf(";") = -1 Then
                            ReDim ContactLessName(0)
                            ContactLessName(0) = tmp
                        Else
                            ReDim ContactLessName(UBound(Split(tmp, ";")))
                            ContactLessName = Split(tmp, ";")
                        End If
                    End If
                    ' CByte needs a whole value from 0 to 255. A larger value throws
                    ' OverflowException.
                    If MyXmlReader.Name = "NumberOfChipEncoder" Then ChipEncoderNb = CByte(MyXmlReader.ReadInnerXml)
                    If MyXmlReader.Name = "FWResetCold" Then ChkFwResetCold.Checked = CType(MyXmlReader.ReadInnerXml, Boolean) 'load FW reset cold after download
                    If MyXmlReader.Name = "ByPassATR" Then ByPassATR = CType(MyXmlReader.ReadInnerXml, Boolean) 'skip or not ATR test
            End Select
        End While
        MyXmlReader.Close()
    End Sub

    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Selects the tab held in TabSelected once the form is visible.
        TabControlDCP.SelectTab(TabSelected)
    End Sub
    ''' <summary>
    ''' When TabLocked is set, a click puts the selection back on TabSelected. Otherwise the clicked
    ''' index becomes the new TabSelected, and the Byte cast limits it to 0–255.
    ''' </summary>
    Private Sub TabControlDCP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlDCP.Click
        If TabLocked Then
            TabControlDCP.SelectTab(TabSelected)
        Else
            TabSelected = CType(TabControlDCP.SelectedIndex, Byte)
        End If

    End Sub


    ''' <summary>
    ''' Reads the installed firmware version and shows it. If auto-update is off or the versions
    ''' match, it enables BtnWriteSettings. Otherwise it sends the firmware file, reopens the
    ''' device, can cold-reset it, and reads the version again up to twice. If the "Vers" query
    ''' fails or its reply does not end in ACK, nothing changes.
    ''' </summary>
    Private Sub TabPage1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlDCP.SelectedIndexChanged, Me.Shown
        Dim tmp As New MonthCalendar
        Dim ResultCodeLen, SentLen As Integer
        Dim ResultData(63) As Byte
        Dim boolcmd As Boolean
        Dim StringVers As String
        Dim pos As Integer
        ' Runs when the tab is selected, and at the start, where no selection change is raised.
        If TabControlDCP.SelectedTab IsNot TabPage1 Then Exit Sub
        'detect DCP handle
        If (DCPHandle > 0) Then
            'check installed fw version
            boolcmd = SendCommand(DCPHandle, "Vers", ResultData, SentLen, ResultCodeLen, 2000)
            If boolcmd = True Then
                ' The reply must end in ACK, and the text before the ACK holds the version. For
                ' example, "ABCD 1.20"+ACK has ResultCodeLen 10, and InStr gives 5 (1-based). Used
                ' as a 0-based byte index, 5 points just past the space, and 10-1-5 = 4 bytes
                ' gives "1.20". With no space, pos is 0 and the whole text is shown.
                If (ResultData(ResultCodeLen - 1) = ACK) Then
                    StringVers = System.Text.Encoding.ASCII.GetString(ResultData, 0, ResultCodeLen - 1)
                    pos = InStr(StringVers, " ")
                    LblFwInstalled.Text = "Fw loaded " + System.Text.Encoding.ASCII.GetString(ResultData, pos, ResultCodeLen - 1 - pos)
                    'update if autoupdate
                    If ChkFwAutoUpdate.Checked = False Then
                        ' With auto-update off, the settings button is enabled whatever version is
                        ' installed. The label has already been updated.
                        BtnWriteSettings.Enabled = True
                        Exit Sub
                    End If
                    ' The requested version is the label text after its last space. For
                    ' "Requested FW 2.05", InStrRev gives 13 and Mid takes from 14, "2.05". An
                    ' update runs only when that text is not found in the installed label.
                    If InStr(LblFwInstalled.Text, Mid(LblRequestedFW.Text, InStrRev(LblRequestedFW.Text, " ") + 1)) = 0 Then
                        If ChkFwAutoUpdate.Checked Then
                            ' The file has to exist in the startup folder. The dialog is never
                            ' shown here; it only passes FwFile as its FileName into SendFw.
                            If File.Exists(Application.StartupPath + "\" + FwFile) Then
                                Dim OpenFile1 As New OpenFileDialog
                                OpenFile1.FileName = FwFile
                                If SendFw(OpenFile1) Then
                                    ' After a successful send the handle is closed, and it is
                                    ' cleared only if usb_close reports success.
                                    If usb_close(DCPHandle) Then DCPHandle = 0
                                    OpenFile1.Dispose()
                                    ' The progress form is stepped ten times, with Wait_ms(1000)
                                    ' after each step, and then there is a further 5000 ms wait
                                    ' before the device is opened again.
                                    FrmFwDownload.Show()
                                    FrmFwDownload.PrgBarFwDownload.Value = 0
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.PrgBarFwDownload.PerformStep()
                                    Wait_ms(1000)
                                    FrmFwDownload.Hide()
                                    'reset usb interface
                                    Cursor.Current = Cursors.WaitCursor
                                    Wait_ms(5000)

                                    ' The device is opened again without checking the old value,
                                    ' and the new handle replaces it.
                                    DCPHandle = usb_open()
                                    ' The cold reset runs only when the FWResetCold checkbox, set
                                    ' from the configuration, is checked.
                                    If ChkFwResetCold.Checked Then 'Reset cold the printer
                                        SendCommand(DCPHandle, "RCold", ResultData, SentLen, ResultCodeLen, 2000)
                                        ' After RCold, a SentLen of 0 is taken as a failed download.
                                        ' The handle is closed and cleared, so later tabs open it
                                        ' again, and the tab is left without enabling the settings
                                        ' button.
                                        If SentLen = 0 Then
                                            MsgBox("Download FW failed. Try to manually update fw after Power OFF/ON the printer")
                                            If DCPHandle > 0 Then usb_close(DCPHandle)
                                            DCPHandle = 0
                                            Cursor.Current = Cursors.Default
                                            Exit Sub
                                        Else
                                            ' When the reset succeeds, the device is closed, there
                                            ' is a 4000 ms wait, and it is opened again, so the
                                            ' version query below uses a fresh handle.
                                            usb_close(DCPHandle)
                                            Wait_ms(4000)
                                            DCPHandle = usb_open()
                                        End If
                                    End If
                                    ' Becomes True once a version query after the update is
                                    ' answered with ACK. If the first query fails, there is one
                                    ' more close, a 2000 ms wait, a reopen and a second query.
                                    Dim BelralioUsb1 As Boolean = False
                                    'check installed fw
                                    boolcmd = SendCommand(DCPHandle, "Vers", ResultData, SentLen, ResultCodeLen, 5000)
                                    If (boolcmd = True) Then
                                        If ResultData(ResultCodeLen - 1) = ACK Then
                                            StringVers = System.Text.Encoding.ASCII.GetString(ResultData, 0, ResultCodeLen - 1)
                                            pos = InStr(StringVers, " ")
                                            LblFwInstalled.Text = "FW loaded " + System.Text.Encoding.ASCII.GetString(ResultData, pos, ResultCodeLen - 1 - pos)
                                            BelralioUsb1 = True
                                        End If
                                    End If
                                    If BelralioUsb1 = False Then
                                        usb_close(DCPHandle)
                                        Wait_ms(2000)
                                        DCPHandle = usb_open()
                                        'check installed fw
                                        boolcmd = SendCommand(DCPHandle, "Vers", ResultData, SentLen, ResultCodeLen, 5000)
                                        If (boolcmd = True) Then
                                            If ResultData(ResultCodeLen - 1) = ACK Then
                                                StringVers = System.Text.Encoding.ASCII.GetString(ResultData, 0, ResultCodeLen - 1)
                                                pos = InStr(StringVers, " ")
                                                LblFwInstalled.Text = "FW loaded " + System.Text.Encoding.ASCII.GetString(ResultData, pos, ResultCodeLen - 1 - pos)
                                                BelralioUsb1 = True
                                            End If
                                        End If
                                    End If


                                    ' BtnWriteSettings is enabled whether or not either query
                                    ' succeeded. After two failures, the label still shows the
                                    ' version read before the update.
                                    Cursor.Current = Cursors.Default
                                    BtnWriteSettings.Enabled = True
                                Else
                                    ' When SendFw returns False, the handle stays open and the
                                    ' settings button stays disabled.
                                    OpenFile1.Dispose()
                                End If

                            Else
                                MsgBox("Fw file " + FwFile + " not found in folder " + Application.StartupPath)
                            End If
                        End If 'If ChkFwAutoUpdate.Checked
                    Else 'if ok installed fw version
                        BtnWriteSettings.Enabled = True
                    End If
                End If 'ResultData(ResultCodeLen - 1) = ACK
            End If 'if boolcmd = True
        Else 'if DCPHandle > 0
            ' No message appears when the handle is zero (never opened, or cleared). A negative
            ' handle shows the message and is reset to zero. Activate brings the form to the
            ' front.
            If DCPHandle <> 0 Then MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            DCPHandle = 0
            Activate()
        End If 'if DCPHandle > 0
    End Sub

    ''' <summary>
    ''' Fills Vers1, then turns the manual-feeder and magnetic controls on or off to match. When a
    ''' magnetic module is present, it reads the three start-sentinel delays with "pGMSP" into the
    ''' track fields.
    ''' </summary>
    Private Sub TabPage2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlDCP.SelectedIndexChanged
        Dim ResultCodeLen, SentLen As Integer
        Dim StatStr1 As String
        Dim StartChar As Byte
        If TabControlDCP.SelectedTab IsNot TabPage2 Then Exit Sub
        'detect DCP handle and open if needed
        If DCPHandle < 1 Then DCPHandle = usb_open()
        Get_Vers1_value()
        'record sens manual
        If Vers1.ManualFeeder = 1 Then
            BtnCalibSenInsert.Enabled = True
            BtnSenInsert.Enabled = True
            LblSenInsert.Enabled = True
            LblPwmInsert.Enabled = True
            BtnSenInsert.Text = "Manual Card Input (Single Feeder)"
        Else
            BtnCalibSenInsert.Enabled = False
            BtnSenInsert.Enabled = False
            LblSenInsert.Enabled = False
            LblPwmInsert.Enabled = False
            BtnSenInsert.Text = "Manual Card Input NOT PRESENT"
        End If 'if vers1.ManualFeeder
        'record sens mag
        If Vers1.Magnetic > 0 Then
            BtnCalibSensMag.Enabled = True
            BtnSensMag.Enabled = True
            LblSensMag.Enabled = True
            LblPwmMag.Enabled = True
            BtnSensMag.Text = "Magnetic"
            GrpStartSentinel.Enabled = True
            If Vers1.Magnetic = 1 Then
                LblSSTrack1.Text = "Track 1"
                TxtSSTrack1.Enabled = True
                LblSSTrack2.Text = "Track 2"
                TxtSSTrack2.Enabled = True
                LblSSTrack3.Text = "Track 3"
                TxtSSTrack3.Enabled = True
            Else
                LblSSTrack1.Text = ""
                TxtSSTrack1.Enabled = False
                LblSSTrack2.Text = "Jis Trk"
                TxtSSTrack2.Enabled = True
                LblSSTrack3.Text = ""
                TxtSSTrack3.Enabled = False
            End If
            ' A buffer of 128 spaces is passed in to receive the reply string, and the last
            ' received character has to be ACK.
            StatStr1 = New String(" "c, 128)
            If DCPHandle < 1 Then DCPHandle = usb_open()
            If SendCommand(DCPHandle, "pGMSP", StatStr1, SentLen, ResultCodeLen) Then
                ' If the reply does not end in ACK, the track fields keep their old text and no
                ' message is shown. Only a failed send shows the USB message.
                If Asc(StatStr1.Substring(ResultCodeLen - 1, 1)) = ACK Then
                    StartChar = 0
                    ' StartChar is a Byte, so any position above 255 throws OverflowException. Three
                    ' space-separated values follow the first ":". ": 10 20 30 " gives 10, 20 and
                    ' 30; each must fit a Byte, and the third needs a space after it.
                    StartChar = CType(StatStr1.IndexOf(":", 0) + 1, Byte)
                    ' Convert.ToByte throws FormatException on text that is not numeric. The
                    ' number is turned back into a string, so "010" is shown as "10".
                    TxtSSTrack1.Text = CType(Convert.ToByte(StatStr1.Substring(StartChar, StatStr1.IndexOf(" ", StartChar) - StartChar)), String) 'delay track 1
                    StartChar = CType(StatStr1.IndexOf(" ", StartChar) + 1, Byte)
                    TxtSSTrack2.Text = CType(Convert.ToByte(StatStr1.Substring(StartChar, StatStr1.IndexOf(" ", StartChar) - StartChar)), String) 'delay track 2
                    StartChar = CType(StatStr1.IndexOf(" ", StartChar) + 1, Byte)
                    TxtSSTrack3.Text = CType(Convert.ToByte(StatStr1.Substring(StartChar, StatStr1.IndexOf(" ", StartChar) - StartChar)), String) 'delay track 3
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        Else
            ' With no magnetic module, the track fields are disabled but keep the text they had.
            BtnCalibSensMag.Enabled = False
            BtnSensMag.Enabled = False
            LblSensMag.Enabled = False
            LblPwmMag.Enabled = False
            BtnSensMag.Text = "Magnetic Module NOT PRESENT"
            GrpStartSentinel.Enabled = False
        End If 'if magnetic > 0 
    End Sub

    ''' <summary>
    ''' Prepares the smart-card test. It checks Vers1.Smart, sends "pSPSC 0 0" and then "pSPSC 1 1"
    ''' with waits in between, and opens a smart-card context in iCardContext. It lists the readers,
    ''' requires the configured contact reader and one contactless reader to be present, and
    ''' replaces both configured names with the matching reader text.
    ''' </summary>
    Private Sub TabPage3_1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlDCP.SelectedIndexChanged
        Dim data, SentLen As Integer
        Dim StatStr1(63) As Byte
        Dim idx As Integer
        Dim Error2 As Integer
        Dim ReaderStr1 As New String(ControlChars.NullChar, 1024)
        Dim SmartFound As Integer
        If TabControlDCP.SelectedTab IsNot TabPage3_1 Then Exit Sub
        ' With the tabs locked, the handler goes on only when TabSelected is 2. For example,
        ' TabLocked True with TabSelected 0 returns at once, without the 500 ms wait.
        If TabLocked = False Or TabSelected = 2 Then
            Wait_ms(500)
        Else
            Exit Sub
        End If
        'update version object
        Get_Vers1_value()

        If Vers1.Smart = 0 Then
            MsgBox("Smart card module not detected, check if it is correctly installed")
            Exit Sub
        End If
        ' The start button is re-enabled and given its default colour, and the insertion count is
        ' reset to "1" on every entry.
        BtnStartSmart.Enabled = True
        BtnStartSmart.BackColor = DefaultBackColor
        BtnStartSmart.UseVisualStyleBackColor = True
        TxtSmartInsertion.Text = "1"

        'Wait button press for smart insertion test to start
        'Enable contact less test
        SendCommand(DCPHandle, "pSPSC 0 0", StatStr1, SentLen, data, 2000)
        Wait_ms(500)
        SendCommand(DCPHandle, "pSPSC 1 1", StatStr1, SentLen, data, 2000)
        Wait_ms(3500)
        'load Smart card name
        Error2 = SmartCardApi.SCEstablishContext(iCardContext)
        ' Only this return value stops the handler here. Any other result goes on to list the
        ' readers.
        If Error2 = &HFFFFFFFF Then
            MsgBox("Start windows ""Smart Card"" service and retry")
            Exit Sub
        End If
        Error2 = SmartCardApi.SCListReaders(iCardContext, ReaderStr1)
        If Error2 = SmartCardApi.SCARD_SUCCESS Then
            If ReaderStr1.IndexOf(ContactName) = -1 Then
                MsgBox("Contact module " + ContactName + " not detected. Power OFF/ON the printer and retry")
                Exit Sub
            End If
            SmartFound = 0
            ' The loop does not stop at the first match, so the last configured name found is
            ' copied into index 0, which the later code uses. With {"X", "Y"} and both present,
            ' index 0 becomes "Y".
            For idx = 0 To ContactLessName.Count() - 1 'work around to RLL
                If ReaderStr1.IndexOf(ContactLessName(idx)) = -1 Then
                    Continue For
                Else
                    SmartFound = 1
                    ContactLessName(0) = ContactLessName(idx)
                End If
            Next idx 'next idx
            If SmartFound = 0 Then
                MsgBox("Contactless module not detected. Power OFF/ON the printer and retry")
                Exit Sub
            End If
            'build field combobox reader name
            idx = ReaderStr1.IndexOf(ControlChars.NullChar)
            ' data holds the start of the current name inside ReaderStr1.
            data = 0
            TxtReaders.Clear()
            ' SCListReaders returns names separated by null chars and ended by an empty name. The
            ' loop stops at the last null or at two adjacent nulls (idx = data), so "A\0B\0\0"
            ' gives the lines A and B.
            Do While idx <> -1 And idx <> data
                TxtReaders.AppendText(ReaderStr1.Substring(data, idx - data) + ControlChars.NewLine)
                data = idx + 1
                idx = ReaderStr1.IndexOf(ControlChars.NullChar, data)
            Loop
        Else
            MsgBox("Smart card module not detected. Power OFF/ON the printer and retry")
            Exit Sub
        End If
        ' Each name is widened from where it matches to the end of that reader's line. With
        ' "Vendor Contact 0" listed and ContactName "Contact", the result is "Contact 0". The new
        ' name still contains the old one, so a later entry matches again.
        ContactName = TxtReaders.Text.Substring(TxtReaders.Text.IndexOf(ContactName), TxtReaders.Text.IndexOf(ControlChars.Cr, TxtReaders.Text.IndexOf(ContactName)) - TxtReaders.Text.IndexOf(ContactName))
        ContactLessName(0) = TxtReaders.Text.Substring(TxtReaders.Text.IndexOf(ContactLessName(0)), TxtReaders.Text.IndexOf(ControlChars.Cr, TxtReaders.Text.IndexOf(ContactLessName(0))) - TxtReaders.Text.IndexOf(ContactLessName(0)))
    End Sub

    Private Sub TabPage6_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlDCP.SelectedIndexChanged
        ' Entering this tab reloads offsets through the button handler, and printing is switched
        ' off after every entry. The tab is entered when it is selected.
        If TabControlDCP.SelectedTab IsNot TabPage6 Then Exit Sub
        ' The button handler is called with the tab control's sender and event arguments.
        BtnLoadOffset_Click(sender, e)
        BtnPrint1.Enabled = False
        ' Printing stays off until other code sets BtnPrint1 and PrintEnabled again.
        PrintEnabled = False
    End Sub

End Class
