' Start-up, shutdown and helper code for the main form of a tool that talks to a device through
' the USB handle DCPHandle. On load it ends a separate program, opens DCPHandle, reads settings
' from an XML file next to the executable and sends a font file. On closing it closes the handle
' and restarts that program. SendFw, SendLCDFw and SendFont each check a file's six-byte
' signature, build one frame from the file and pass it to SendFileToUsb. The shared DCPTimer and
' the TimeElapsed flag give one-shot delays, and TabSelected with TabLocked can keep the user on
' one tab.
Imports System.Xml
Imports System.IO
Imports SyvoRia.DCProutine
Imports SyvoRia.DCProutine.trace

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends a firmware file whose first six bytes read "DCODE " over DCPHandle, and returns False
    ''' for any other signature or when the USB transfer does not take the frame.
    ''' </summary>
    Friend Function SendFw(fd As OpenFileDialog) As Boolean
        Dim fileStream As FileStream = New FileStream(fd.FileName, FileMode.Open, FileAccess.Read)
        Dim binaryReader As BinaryReader = New BinaryReader(fileStream)
        Dim myBytes As Byte() = binaryReader.ReadBytes(fileStream.Length)
        Dim datalength(4) As Byte
        Dim i As Integer
        Dim checksum As Byte = 0
        Dim ans As Integer
        Dim bytesWritten As Integer
        binaryReader.Close()
        If System.Text.Encoding.ASCII.GetString(myBytes, 0, 6) = "DCODE " Then
            ' The frame is three bytes shorter than the file: ESC, six signature bytes, a
            ' four-byte length, the payload from file offset 16, a checksum and CR. File bytes 6
            ' to 15 are not sent. For a 1000-byte file the length field is 984, sent as 00 00 03
            ' D8, and the frame is 997 bytes.
            Dim tempBuff(myBytes.Count - 4) As Byte
            tempBuff(0) = ESC
            Array.Copy(System.Text.Encoding.Default.GetBytes("DCODE "), 0, tempBuff, 1, 6)
            datalength = BitConverter.GetBytes(myBytes.Count - 16)
            ' BitConverter uses the host's byte order, so reversing on little-endian hosts puts
            ' the most significant byte first.
            If BitConverter.IsLittleEndian Then
                Array.Reverse(datalength)
            End If
            Array.Copy(datalength, 0, tempBuff, 7, 4)
            Array.Copy(myBytes, 16, tempBuff, 11, myBytes.Count - 16)
            ' The checksum is the XOR of the payload bytes only, the same range copied above, so
            ' the header does not affect it.
            For i = 16 To myBytes.Count - 1
                checksum = checksum Xor myBytes(i)

            Next i
            tempBuff(tempBuff.Count - 2) = checksum
            tempBuff(tempBuff.Count - 1) = CR
            ans = SendFileToUsb(DCPHandle, tempBuff, tempBuff.Count, bytesWritten, 1000)
            binaryReader.Close()
            fileStream.Close()
            ' Any nonzero result from SendFileToUsb counts as success; bytesWritten is filled but
            ' not compared with the frame length.
            Return ans <> 0
        Else
            MsgBox("The file " & fd.SafeFileName & " is not a valid fw file")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds the same frame as SendFw (ESC, signature, big-endian length of the file minus 16,
    ''' payload from offset 16, XOR checksum, CR), but accepts only files starting with "DCLCD ". It
    ''' returns False for any other signature or when SendFileToUsb returns zero.
    ''' </summary>
    Friend Function SendLCDFw(fd As OpenFileDialog) As Boolean
        Dim fileStream As FileStream = New FileStream(fd.FileName, FileMode.Open, FileAccess.Read)
        Dim binaryReader As BinaryReader = New BinaryReader(fileStream)
        Dim myBytes As Byte() = binaryReader.ReadBytes(fileStream.Length)
        Dim datalength(4) As Byte
        Dim i As Integer
        Dim checksum As Byte = 0
        Dim ans As Integer
        Dim bytesWritten As Integer
        binaryReader.Close()
        If System.Text.Encoding.ASCII.GetString(myBytes, 0, 6) = "DCLCD " Then
            Dim tempBuff(myBytes.Count - 4) As Byte
            tempBuff(0) = ESC
            Array.Copy(System.Text.Encoding.Default.GetBytes("DCLCD "), 0, tempBuff, 1, 6)
            datalength = BitConverter.GetBytes(myBytes.Count - 16)
            If BitConverter.IsLittleEndian Then
                Array.Reverse(datalength)
            End If
            Array.Copy(datalength, 0, tempBuff, 7, 4)
            Array.Copy(myBytes, 16, tempBuff, 11, myBytes.Count - 16)
            For i = 16 To myBytes.Count - 1
                checksum = checksum Xor myBytes(i)

            Next i
            tempBuff(tempBuff.Count - 2) = checksum
            tempBuff(tempBuff.Count - 1) = CR
            ans = SendFileToUsb(DCPHandle, tempBuff, tempBuff.Count, bytesWritten, 1000)
            binaryReader.Close()
            fileStream.Close()
            Return ans <> 0
        Else
            MsgBox("The file " & fd.SafeFileName & " is not a valid fw file")
            Return False
        End If
    End Function
    Friend Function SendFont(fd As OpenFileDialog) As Boolean
        Dim fileStream As FileStream = New FileStream(fd.FileName, FileMode.Open, FileAccess.Read)
        Dim binaryReader As BinaryReader = New BinaryReader(fileStream)
        Dim myBytes As Byte() = binaryReader.ReadBytes(fileStream.Length)
        Dim datalength(4) As Byte
        Dim checksum As Byte = 0
        Dim ans As Integer
        Dim bytesWritten As Integer
        binaryReader.Close()
        If System.Text.Encoding.ASCII.GetString(myBytes, 0, 6) = "DFONT " Then
            ' The frame is two bytes shorter than the file, so a 1000-byte file gives a 998-byte
            ' frame with length field 984 and the CR at index 997.
            Dim tempBuff(myBytes.Count - 3) As Byte
            ' Unlike the firmware senders, the first nine file bytes go out unchanged, no ESC is
            ' inserted and no checksum byte is added. The length goes at 9 to 12, the payload
            ' starts at 13 and the CR follows it.
            Array.Copy(myBytes, 0, tempBuff, 0, 9)
            datalength = BitConverter.GetBytes(myBytes.Count - 16)
            If BitConverter.IsLittleEndian Then
                Array.Reverse(datalength)
            End If
            Array.Copy(datalength, 0, tempBuff, 9, 4)
            Array.Copy(myBytes, 16, tempBuff, 13, myBytes.Count - 16)
            tempBuff(tempBuff.Count - 1) = CR
            ans = SendFileToUsb(DCPHandle, tempBuff, tempBuff.Count, bytesWritten, 1000)
            binaryReader.Close()
            fileStream.Close()
            Return ans <> 0
        Else
            MsgBox("The file " & fd.SafeFileName & " is not a valid font file")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds a string of strLength characters, each picked at random from Characters with repeats
    ''' allowed; a zero or negative length gives an empty string. A new Random is created on each
    ''' call.
    ''' </summary>
    Private Function GenerateRndString(Characters As String, strLength As Integer) As String
        Dim myRnd As Random
        Dim myString As String = ""
        Dim i As Integer
        myRnd = New Random
        For i = 1 To strLength
            myString = myString & Characters.Substring(myRnd.Next(0, Characters.Length), 1)
        Next
        Return myString
    End Function
    ''' <summary>
    ''' Makes the timer one-shot: the first Tick stops DCPTimer and sets TimeElapsed, which Wait_ms
    ''' polls and callers of Timer_ms can poll.
    ''' </summary>
    Friend Shared Sub TimerEventProcessor(myObject As Object,
                                          ByVal myEventArgs As EventArgs) Handles DCPTimer.Tick
        DCPTimer.Stop()
        TimeElapsed = True
    End Sub
    ''' <summary>
    ''' Arms the shared timer without blocking and clears TimeElapsed, so a call cancels any pending
    ''' timeout. A zero timeout only stops the timer and leaves TimeElapsed False.
    ''' </summary>
    Friend Shared Sub Timer_ms(Optional TimeOut_ms As Integer = 0)
        DCPTimer.Stop()
        TimeElapsed = False
        If TimeOut_ms <> 0 Then
            DCPTimer.Interval = TimeOut_ms
            DCPTimer.Start()

        End If

    End Sub
    ''' <summary>
    ''' Blocks the caller until TimeOut_ms has passed while keeping the form responsive. DoEvents
    ''' pumps messages, which is how the Tick that ends the loop gets delivered. Other events,
    ''' including user clicks, can run during the wait. With zero the timer is not started, so the
    ''' loop ends only if something else sets TimeElapsed.
    ''' </summary>
    Friend Shared Sub Wait_ms(Optional TimeOut_ms As Integer = 0)
        DCPTimer.Stop()
        TimeElapsed = False
        If TimeOut_ms <> 0 Then
            DCPTimer.Interval = TimeOut_ms
            DCPTimer.Start()

        End If
        Do
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
        Loop Until TimeElapsed = True
        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Returns the form to its starting state for a new test. It creates a fresh MyDcpDbStruct,
    ''' turns the sensor buttons grey and sets every reading label to "000". It also restores the
    ''' default button colours on TabPage7, selects the first tab and clears both test-done flags.
    ''' </summary>
    Private Sub ResetForm()
        MyDcpDbStruct = New DcpDBStruct
        TxtSn.Clear()
        BtnWriteSettings.Enabled = False
        For Each chld As Control In PanelSen.Controls
            If TypeOf (chld) Is Button Then
                Dim btn As Button = chld
                btn.BackColor = Color.DarkGray

            End If
        Next

        For Each chld As Control In PanelLblSen.Controls
            If TypeOf (chld) Is Label Then
                Dim lbl As Label = chld
                lbl.Text = "000"

            End If
        Next
        For Each chld As Control In PanelPwmSen.Controls
            If TypeOf (chld) Is Label Then
                Dim lbl As Label = chld
                lbl.Text = "000"

            End If
        Next

        For Each chld As Control In TabPage7.Controls
            If TypeOf (chld) Is Button Then
                Dim btn As Button = chld
                btn.BackColor = Control.DefaultBackColor
                ' UseVisualStyleBackColor brings back the themed look that setting BackColor alone
                ' does not.
                btn.UseVisualStyleBackColor = True

            End If
        Next


        BtnSenYellowLed.BackColor = Color.DarkGray
        BtnSenBlueLed.BackColor = Color.DarkGray
        LblSenYellowLed.Text = "000"
        LblSenBlueLed.Text = "000"
        LblPwmYellowLed.Text = "000"
        LblPwmBlueLed.Text = "000"
        For Each chld As Control In PanelSenLed.Controls
            If TypeOf (chld) Is Label Then
                Dim lbl As Label = chld
                lbl.Text = "000"
                lbl.BackColor = Control.DefaultBackColor

            End If
        Next

        TxtHeadSn.Text = ""
        TabControlDCP.SelectedIndex = 0
        TabSelected = 0
        ContactTestDone = False
        ContactLessTestDone = False
        BtnNewTest.Enabled = False
        BtnNext1.Enabled = False

    End Sub

    ''' <summary>
    ''' Closes the USB handle only when one was opened. It then restarts the program that Form1_Load
    ''' ended, but only if its file exists under Program Files.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim RetVal As Boolean
        Dim BelralioMan As String
        If DCPHandle > 0 Then
            RetVal = usb_close(DCPHandle)
        End If

        BelralioMan = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
        BelralioMan = BelralioMan + "\Belralio\Espresso\Apps\maticaman.exe"
        If File.Exists(BelralioMan) Then
            Process.Start(BelralioMan)

        End If

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' /T also ends child processes. The kill is waited for, so the device is free when
        ' usb_open is called.
        Dim myprocessstart As ProcessStartInfo = New ProcessStartInfo("TASKKILL", "/F /IM maticaman.exe /T")
        Dim MyProcess As Process
        myprocessstart.WindowStyle = ProcessWindowStyle.Hidden
        MyProcess = Process.Start(myprocessstart)
        MyProcess.WaitForExit()
        TabControlDCP.TabPages.Remove(TabPage3_1)
        Text = Text + " - Ver 1.00.15.05"
        ' The handle is opened only while DCPHandle is still zero, so an already open handle is
        ' kept.
        If DCPHandle = 0 Then
            DCPHandle = usb_open()
        End If
        ' Without the settings file nothing is read and no font is sent; the form still loads with
        ' its designer defaults.
        If Not File.Exists(Application.StartupPath & "\" & XmlFileName) Then
            MsgBox("Configuration file TalroVoSettings.xml not found", MsgBoxStyle.Critical)
        Else
            printer_type.SelectedItem = "MC310"
            Dim ValXmlParameter As XmlReader = New XmlTextReader(Application.StartupPath & "\" & XmlFileName)

            ' Each recognised element's text is assigned directly to a field or control and relies
            ' on implicit conversion, so "True" for FWAutoUpdate becomes a Boolean and text that
            ' cannot convert throws. ReadInnerXml also moves the reader past the element. Unknown
            ' elements are ignored, and a repeated element overwrites the earlier value.
            While ValXmlParameter.Read()

                Select Case ValXmlParameter.NodeType

                    Case XmlNodeType.Element

                        If ValXmlParameter.Name = "LastFW" Then
                            LblRequestedFW.Text = LblRequestedFW.Text & " " & ValXmlParameter.ReadInnerXml()
                        End If

                        If ValXmlParameter.Name = "LastFwFile" Then
                            FwFile = ValXmlParameter.ReadInnerXml()

                        End If

                        If ValXmlParameter.Name = "FWAutoUpdate" Then
                            ChkFwAutoUpdate.Checked = ValXmlParameter.ReadInnerXml()
                        End If

                        If ValXmlParameter.Name = "LastLCDFwFile" Then
                            LCDFwFile = ValXmlParameter.ReadInnerXml()

                        End If

                        If ValXmlParameter.Name = "OffsetPrintFile" Then
                            OffsetFile = ValXmlParameter.ReadInnerXml()

                        End If

                        If ValXmlParameter.Name = "OffsetPrintPrnFile" Then
                            MarginsPrnFile = ValXmlParameter.ReadInnerXml()

                        End If
                        If ValXmlParameter.Name = "TabLocked" Then
                            TabLocked = ValXmlParameter.ReadInnerXml()

                        End If
                        If ValXmlParameter.Name = "EnableDSBrowse" Then
                            EnableDSbrowse = ValXmlParameter.ReadInnerXml()

                        End If
                        If ValXmlParameter.Name = "ContactWait" Then
                            ContactWait_ms = ValXmlParameter.ReadInnerXml()

                        End If
                        If ValXmlParameter.Name = "ContactLessWait" Then
                            ContactLessWait_ms = ValXmlParameter.ReadInnerXml()

                        End If
                        If ValXmlParameter.Name = "ContactName" Then
                            ContactName = ValXmlParameter.ReadInnerXml()

                        End If
                        If ValXmlParameter.Name = "ContactLessName" Then
                            Dim ContactLessStr As String
                            ContactLessStr = ValXmlParameter.ReadInnerXml()
                            ' Semicolons separate several names: "A;B" gives a two-element array,
                            ' and a value with no semicolon gives a single element. The ReDim
                            ' before Split is replaced by the array that Split returns.
                            If ContactLessStr.IndexOf(";") = -1 Then
                                ReDim ContactLessName(0)
                                ContactLessName(0) = ContactLessStr
                            Else
                                ReDim ContactLessName(UBound(Split(ContactLessStr, ";")))
                                ContactLessName = Split(ContactLessStr, ";")
                            End If

                        End If

                        If ValXmlParameter.Name = "NumberOfChipEncoder" Then
                            ChipEncoderNb = ValXmlParameter.ReadInnerXml()

                        End If
                        If ValXmlParameter.Name = "FWResetCold" Then
                            ChkFwResetCold.Checked = ValXmlParameter.ReadInnerXml()

                        End If
                        If ValXmlParameter.Name = "ByPassATR" Then
                            ByPassATR = ValXmlParameter.ReadInnerXml()

                        End If
                End Select

            End While
            ' The font is sent on every start-up, from the program's folder like the settings.
            Dim fd = New OpenFileDialog()
            fd.FileName = Application.StartupPath & "\MCPSpol12.bin"
            ' The result is not checked, so a failed font transfer does not stop start-up.
            SendFont(fd)
            ValXmlParameter.Close()

        End If


    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shows the tab recorded in TabSelected once the form is visible.
        TabControlDCP.SelectTab(TabSelected)
    End Sub
    ''' <summary>
    ''' When TabLocked is True, a click on another tab is undone by reselecting TabSelected.
    ''' Otherwise the clicked tab becomes the new TabSelected. TabLocked is read from the settings
    ''' file at load.
    ''' </summary>
    Private Sub TabControlDCP_Click(sender As Object, e As EventArgs) Handles TabControlDCP.Click
        If TabLocked = True Then
            TabControlDCP.SelectTab(TabSelected)
        Else
            TabSelected = TabControlDCP.SelectedIndex
        End If

    End Sub

End Class
