' Event handlers on the main form that drive a printer over USB through DCProutine, plus a set of
' structures whose Shared fields hold printer values for the whole form. Most handlers follow one
' pattern: disable the button, show the wait cursor, make sure DCPHandle is open, send a text
' command with SendCommand, check the byte just before the reported end position against ACK, then
' fill text boxes and restore the button and cursor. DCPHandle is shared by every handler, and a
' positive value means open; some handlers close and reopen it, while others open it only when it
' is below 1. The KeyPress handlers keep serial numbers and start sentinel values numeric before
' they reach the printer. WriteXmlNode rewrites one value in the TalroVoSettings.xml file.
Imports System.IO
Imports System.Text
Imports System.Xml


Partial Public Class Form1

	Inherits System.Windows.Forms.Form

#Region "**********Vars*****************"

    ''' <summary>
    ''' Every field in these structures is Shared, so an instance carries no data; each structure
    ''' just groups one form-wide set of values under a name.
    ''' </summary>
    Friend Structure Vers1
        Friend Shared [Type], Magnetic, Smart, ManualFeeder As Byte
        Friend Shared Flipover As Byte
    End Structure

    Private Structure pGST
        Friend Shared PWMSynchro As Byte
        Friend Shared PWMYellow As Byte
        Friend Shared PWMBlue As Byte
        Friend Shared PWMCardOut As Byte
        Friend Shared PWMOutbin As Byte
        Friend Shared PWMInsert As Byte
        Friend Shared PWMMagnetic As Byte
    End Structure 'pGST
    ''' <summary>
    ''' The members run in the same order as the fields of pGST, so SynchroSens is 0 and
    ''' MagneticSens is 6.
    ''' </summary>
    Friend Enum pGST_index
        SynchroSens
        YellowSens
        BlueSens
        CardOutSens
        OutbinSens
        InsertSens
        MagneticSens
    End Enum

    Private Structure pGS1
        Friend Shared YellowSens As Byte
        Friend Shared BlueSens As Byte
    End Structure

    Private Structure pGS2
        Friend Shared Synchro As Byte
        Friend Shared CardOut As Byte
        Friend Shared Outbin As Byte
        Friend Shared Insert As Byte
        Friend Shared Magnetic As Byte
    End Structure

    Private Structure pGS3
        Friend Shared FeederEmpty As Byte
        Friend Shared Cover As Byte
        Friend Shared RibbonFlag As Byte
        Friend Shared PrintHead As Byte
    End Structure

    Private Structure pGS4
        Friend Shared SmartContact As Byte
        Friend Shared FlipCard As Byte
        Friend Shared FlipAngle As Byte
    End Structure

    Private Structure pGOC
        Friend Shared XOffset As Byte
        Friend Shared YOffset As Byte
        Friend Shared EndOffset As Byte
        Friend Shared PeelOffset As Byte
    End Structure

    ''' <summary>
    ''' DHCP flag, MAC text and IP address kept as form-wide values.
    ''' </summary>
    Friend Structure pEth
        Friend Shared DhcpOn As Boolean
        Friend Shared MacAdr As String
        Friend Shared IpAdr As System.Net.IPAddress
    End Structure

    Friend Structure pAS2
        Friend Shared YY, BY, YM, BM, YC, BC, YB, BB, YO, BO As Byte
    End Structure

    Friend Structure pWiFi
        Friend Shared WiFiPresent, SomPresent As Boolean
    End Structure

#End Region


    ''' <summary>
    ''' Sends the typed X, Y and end offsets plus PeelOffset in one command. Only on ACK are the
    ''' offsets copied to the "actual" boxes and the offset file sent after them. Nothing is sent
    ''' when DCPHandle is not positive.
    ''' </summary>
    Private Sub BtnSaveOffset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSaveOffset.Click
        BtnSaveOffset.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim RxBytes(63) As Byte, SentLen As Integer, AckPos As Integer
        If DCPHandle > 0 Then
            If DCProutine.SendCommand(DCPHandle, "pSOC " & TxtXoffset.Text & " " & TxtYoffset.Text & " " & TxtEndOffset.Text & " " & PeelOffset.ToString, RxBytes, SentLen, AckPos, 2000) Then
                ' AckPos marks the end of the reply, and the byte just before it is the ACK or
                ' NACK.
                If RxBytes(AckPos - 1) <> ACK Then
                    BtnSaveOffset.BackColor = Color.Red
                Else
                    TxtActualXoffset.Text = TxtXoffset.Text
                    TxtActualYoffset.Text = TxtYoffset.Text
                    TxtActualENDoffset.Text = TxtEndOffset.Text
                    BtnSaveOffset.BackColor = Control.DefaultBackColor
                    BtnSaveOffset.UseVisualStyleBackColor = True
                    BtnSaveOffset.Enabled = True

                    ' The dialog is never shown; its FileName only carries the name of the file
                    ' read below, OffsetFile with a ".k" extension.
                    Dim FileOpenDialog As New OpenFileDialog
                    FileOpenDialog.InitialDirectory = Application.StartupPath
                    FileOpenDialog.FileName = OffsetFile & ".k"
                    Dim fs As New System.IO.FileStream(FileOpenDialog.FileName, IO.FileMode.Open, IO.FileAccess.Read)
                    Dim br As New BinaryReader(fs)
                    ' Reads the whole file into memory so it can go to the printer in a single
                    ' SendFileToUsb call.
                    Dim FileContentBytes() As Byte = br.ReadBytes(fs.Length)
                    ' SendFileToUsb returning 0 is taken as a failed download.
                    If DCProutine.SendFileToUsb(DCPHandle, FileContentBytes, FileContentBytes.Count, SentLen, 5000) = 0 Then
                        MsgBox("File download failed, power OFF/ON the printer and retry", MsgBoxStyle.OkOnly)
                    End If
                    br.Close()
                    fs.Close()
                    FileOpenDialog.Dispose()
                    FileOpenDialog = Nothing
                    If PrintEnabled Then BtnPrint1.Enabled = True
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON", MsgBoxStyle.OkOnly)
            End If
        End If
        ' These lines run on every path, including NACK and no open handle, so both buttons always
        ' end up enabled again.
        BtnPrint1.BackColor = Control.DefaultBackColor
        BtnPrint1.UseVisualStyleBackColor = True
        BtnPrint1.Enabled = True
        BtnSaveOffset.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Marks every keystroke handled, so a box wired to it takes no typed input.
    ''' </summary>
    Private Sub TxtFileToPrint_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Backspace always passes. Any other key passes only if it is a digit and the box still has
    ''' room; with MaxLength 12, a thirteenth digit is dropped.
    ''' </summary>
    Private Sub TxtSn_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSn.KeyPress
        If e.KeyChar <> ChrW(Keys.Back) Then
            If IsNumeric(e.KeyChar) = False Or TxtSn.TextLength > TxtSn.MaxLength - 1 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reopens USB before resetting the form. If usb_close fails, the old handle is kept, and since
    ''' it is still positive ResetForm runs anyway.
    ''' </summary>
    Private Sub BtnNewTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNewTest.Click
        If DCPHandle > 0 Then
            If DCProutine.usb_close(DCPHandle) Then DCPHandle = DCProutine.usb_open()
        Else
            DCPHandle = DCProutine.usb_open()
        End If
        If DCPHandle > 0 Then
            ResetForm()
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON", MsgBoxStyle.OkOnly)
            BtnNewTest.Enabled = True
        End If
    End Sub

    Private Sub BtnRepetTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ResetForm()
    End Sub

    ''' <summary>
    ''' Stores the current strSQL and MyDcpDbStruct in the database, then allows a new test to
    ''' start.
    ''' </summary>
    Private Sub BtnSaveToDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DCProutine.WriteToDb(strSQL, MyDcpDbStruct)
        BtnNewTest.Enabled = True
    End Sub

    Private Sub WriteXmlNode(ByVal Path As String, ByVal ChildIndex As Byte, ByVal val As String)

        Dim doc As XmlDocument = New XmlDocument()
        ' With no resolver, loading the file does not fetch external resources such as DTDs.
        doc.XmlResolver = Nothing
        ' The file name is relative, so it is read and written in the process's current directory,
        ' and the whole document is saved again on each call.
        doc.Load("TalroVoSettings.xml")
        Dim node As XmlNode = doc.SelectSingleNode(path)
        If (Not (node) Is Nothing) Then
            ' ChildIndex counts the children of the node found at Path. If the path
            ' matches nothing, the file is still saved unchanged.
            node.ChildNodes(ChildIndex).InnerText = val
        End If
        doc.Save("TalroVoSettings.xml")

    End Sub

#Region "Smart Test"

    ''' <summary>
    ''' Runs two smart module tests in order, the first with ContactName and mode argument 0, then
    ''' one with ContactLessName(0) and mode argument 1. The second runs only after the first
    ''' passes, and each success shows the returned ATR. The first failure turns the button red and
    ''' leaves the handler early.
    ''' </summary>
    Private Sub BtnStartSmart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStartSmart.Click
        BtnStartSmart.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        BtnStartSmart.BackColor = Control.DefaultBackColor
        BtnStartSmart.UseVisualStyleBackColor = True

        If DCPHandle > 0 Then
            If DCProutine.usb_close(DCPHandle) Then DCPHandle = DCProutine.usb_open()
        Else
            DCPHandle = DCProutine.usb_open()
        End If

        ' Starts as 32 NUL characters, since Nothing converts to Char code 0.
        Dim Atr As String = New String(Nothing, 32)
        Dim TestOk As Boolean
        TestOk = True
        TestOk = TestOk And DCProutine.TestSmartModule(DCPHandle, ContactName, ContactWait_ms, TxtSmartInsertion.Text, Atr, 0, ByPassATR)
        If TestOk = True Then
            TxtATR.Text = Atr
            TestOk = TestOk And DCProutine.TestSmartModule(DCPHandle, ContactLessName(0), ContactLessWait_ms, TxtSmartInsertion.Text, Atr, 1, ByPassATR)
            If TestOk = True Then
                TxtATR.Text = Atr
            Else
                'just to keep bright red the button
                BtnStartSmart.BackColor = Color.Red
                Cursor.Current = System.Windows.Forms.Cursors.Default
                BtnStartSmart.Enabled = True
                BtnCleanPath2_1.Enabled = True
                Exit Sub
            End If
        Else
            'just to keep bright red the button
            BtnStartSmart.BackColor = Color.Red
            Cursor.Current = System.Windows.Forms.Cursors.Default
            BtnStartSmart.Enabled = True
            BtnCleanPath2_1.Enabled = True
            Exit Sub
        End If
        ' Reaching this point means both tests passed.
        If TestOk = True Then
            BtnStartSmart.BackColor = Color.LightGreen
        Else
            BtnStartSmart.BackColor = Color.Red
        End If
        BtnStartSmart.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' The serial number must fill the box exactly (MaxLength characters) and be numeric. USB is
    ''' reopened before the write, and only a failed send is reported; the reply is not checked for
    ''' ACK.
    ''' </summary>
    Private Sub BtnWritePhSn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWritePhSn.Click
        BtnWritePhSn.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        'just to be sure that is numeric
        If TxtHeadSn.TextLength = TxtHeadSn.MaxLength And IsNumeric(TxtHeadSn.Text) Then

            Dim RxBytes(63) As Byte, ReplyLen As Integer, SentLen As Integer
            If DCPHandle > 0 Then
                If DCProutine.usb_close(DCPHandle) Then DCPHandle = DCProutine.usb_open()
            Else
                DCPHandle = DCProutine.usb_open()
            End If
            If Not DCProutine.SendCommand(DCPHandle, "pSHKN " & TxtHeadSn.Text, RxBytes, SentLen, ReplyLen, 2000) Then
                MsgBox("Printhead Sn is not correctly writed. Please restart the printer and retry", MsgBoxStyle.OkOnly)
            End If
        Else
            MsgBox("Wrong printhead serial number. Only numbers are accepted and have to be 12 digits length", MsgBoxStyle.OkOnly)
        End If
        BtnWritePhSn.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the project code and shows the part of the reply between the first ':' and the ACK
    ''' character.
    ''' </summary>
    Private Sub BtnGetProjectCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGetProjectCode.Click
        BtnGetProjectCode.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The reply buffer is a string of 64 spaces that SendCommand fills in.
        Dim RxBytes As String = New String(Chr(32), 64), SentLen As Integer, EndPos As Integer
        If DCPHandle > 0 Then
            If DCProutine.usb_close(DCPHandle) Then DCPHandle = DCProutine.usb_open()
        Else
            DCPHandle = DCProutine.usb_open()
        End If

        If Not DCProutine.SendCommand(DCPHandle, "pGMCode", RxBytes, SentLen, EndPos) Then
            MsgBox("Project code reading problem. Please restart the printer and retry", MsgBoxStyle.OkOnly)
        Else
            ' Takes the text after the colon and stops before index EndPos-1, which holds the ACK.
            ' Example: colon at 5 and EndPos 15 gives Substring(6, 8), characters 6 to 13.
            TxtProjectCode.Text = RxBytes.Substring(RxBytes.IndexOf(":") + 1, EndPos - 2 - RxBytes.IndexOf(":"))
        End If
        BtnGetProjectCode.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub


    Private Sub BtnSetProjectCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetProjectCode.Click
        BtnSetProjectCode.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim RxBytes As String = New String(Chr(32), 64), ReplyLen As Integer, SentLen As Integer
        ' A code at full length is sent as typed, a shorter whole-number code goes to the padding
        ' branch below, and anything else (a decimal point too) is refused.
        If TxtProjectCode.TextLength = TxtProjectCode.MaxLength And Integer.TryParse(TxtProjectCode.Text, Nothing) Then
            If DCPHandle > 0 Then
                If DCProutine.usb_close(DCPHandle) Then DCPHandle = DCProutine.usb_open()
            Else
                DCPHandle = DCProutine.usb_open()
            End If

            ' Zero and negative codes are refused. TryParse accepts a leading '-', so "-5" passes
            ' the check above and is stopped here.
            If Convert.ToInt32(TxtProjectCode.Text) > 0 Then
                ' The prompt shows the code as typed; the printer keeps only ribbons with this
                ' code from then on.
                If MsgBox("Are you sure that you want to change project code?" & ControlChars.Lf & ControlChars.Cr & "Take in mind that printers will accept only ribbons with project code " & TxtProjectCode.Text, MsgBoxStyle.YesNo, "Project code warning") = MsgBoxResult.No Then
                    BtnSetProjectCode.Enabled = True
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            Else
                MsgBox("Please insert a valid project code", MsgBoxStyle.OkOnly)
                BtnSetProjectCode.Enabled = True
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            If Not DCProutine.SendCommand(DCPHandle, "pSMCode " & TxtProjectCode.Text, RxBytes, SentLen, ReplyLen) Then
                MsgBox("Project code is not correctly writed. Please restart the printer and retry", MsgBoxStyle.OkOnly)
            End If
        ElseIf TxtProjectCode.TextLength < TxtProjectCode.MaxLength And Integer.TryParse(TxtProjectCode.Text, Nothing) Then
            Dim StrToSend As String = TxtProjectCode.Text
            ' Left-pads with zeros up to MaxLength. With MaxLength 8, "123" gets five zeros and
            ' becomes "00000123".
            For i As Integer = 1 To TxtProjectCode.MaxLength - TxtProjectCode.TextLength
                StrToSend = "0" & StrToSend
            Next
            If Convert.ToInt32(TxtProjectCode.Text) > 0 Then
                If MsgBox("Are you sure that you want to change project code?" & ControlChars.Lf & ControlChars.Cr & "Take in mind that printers will accept only ribbons with project code " & TxtProjectCode.Text, MsgBoxStyle.YesNo, "Project code warning") = MsgBoxResult.No Then
                    BtnSetProjectCode.Enabled = True
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            Else
                MsgBox("Please insert a valid project code", MsgBoxStyle.OkOnly)
                BtnSetProjectCode.Enabled = True
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            If Not DCProutine.SendCommand(DCPHandle, "pSMCode " & StrToSend, RxBytes, SentLen, ReplyLen) Then
                MsgBox("Project code is not correctly writed. Please restart the printer and retry", MsgBoxStyle.OkOnly)
            End If

        Else
            ' An empty box falls here too, because TryParse fails on an empty string.
            MsgBox("Wrong Project Code. Only numbers are accepted and have to be 8 digits length", MsgBoxStyle.OkOnly)
        End If
        BtnSetProjectCode.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CmbCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbCommand.Click

    End Sub


    Private Sub BtnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClear.Click
        CmbCommand.SelectedIndex = -1
        CmbCommand.ResetText()
        TxtCmdWindow.Clear()
    End Sub

    ''' <summary>
    ''' Sends the command typed or picked in the combo box and appends the reply to the log box. A
    ''' failed send adds nothing, and DCPHandle is not checked first.
    ''' </summary>
    Private Sub BtnSendCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSendCommand.Click
        BtnSendCommand.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If CmbCommand.Text <> "" Then
            Dim RxBytes(127) As Byte, SentLen As Integer, AckPos As Integer
            ' Keeps only the text before the first '-', so a list entry such as "ABC-text" sends
            ' "ABC". The trimmed text is written back into the combo box.
            CmbCommand.Text = CmbCommand.Text.Split("-")(0)
            If DCProutine.SendCommand(DCPHandle, CmbCommand.Text, RxBytes, SentLen, AckPos, 5000) Then
                If RxBytes(AckPos - 1) <> ACK Then
                    ' On NACK, the two characters before the NACK byte are read as a decimal
                    ' number and used to index DCPErrorCode. For example, '0','7' gives "07",
                    ' which gives index 7.
                    TxtCmdWindow.Text = TxtCmdWindow.Text & DCPErrorCode(Convert.ToByte(Chr(RxBytes(AckPos - 3)) & Chr(RxBytes(AckPos - 2)))) & "-> <NACK>" & Environment.NewLine
                    TxtCmdWindow.SelectionStart = TxtCmdWindow.Text.Length
                    TxtCmdWindow.ScrollToCaret()
                Else
                    ' On ACK, the reply bytes from 0 up to the one before the ACK are shown as
                    ' ASCII text.
                    TxtCmdWindow.Text = TxtCmdWindow.Text & CmbCommand.Text & "->" & System.Text.Encoding.ASCII.GetString(RxBytes, 0, AckPos - 1) & "<ACK>" & Environment.NewLine
                    TxtCmdWindow.SelectionStart = TxtCmdWindow.Text.Length
                    TxtCmdWindow.ScrollToCaret()
                End If
            End If
        End If
        BtnSendCommand.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub


    Private Sub CmbCommand_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbCommand.KeyPress
        ' Enter sends the command. Marking it handled stops the combo box from processing the key
        ' as well.
        If Asc(e.KeyChar) = Keys.Return Then
            e.Handled = True
            BtnSendCommand_Click(sender, e)
        End If
    End Sub

    Private Sub BtnCheckSmart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckSmart.Click
        BtnCheckSmart.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Runs the same check that entering the tab page runs.
        TabPage3_1_Enter(sender, e)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        BtnCheckSmart.Enabled = True
    End Sub

#Region "Start Sentinel"

    Private Sub TxtSSTrack1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSSTrack1.KeyPress
        ' Any selected text is deleted before the key is judged, so a key that is then rejected
        ' still removes the selection. This happens for Backspace too.
        If TxtSSTrack1.SelectedText.Length > 0 Then
            TxtSSTrack1.Text = TxtSSTrack1.Text.Remove(TxtSSTrack1.SelectionStart, TxtSSTrack1.SelectionLength)
            TxtSSTrack1.DeselectAll()
        End If
        If e.KeyChar <> ChrW(Keys.Back) Then
            ' Rejects non-digits, a full box, or a result above 255, which keeps each start
            ' sentinel in byte range. The digit is judged where the caret puts it: "25" followed
            ' by '6' gives 256, and '3' typed before "25" gives 325; both are blocked.
            If IsNumeric(e.KeyChar) = False OrElse TxtSSTrack1.TextLength = TxtSSTrack1.MaxLength OrElse Convert.ToInt32(TxtSSTrack1.Text.Insert(TxtSSTrack1.SelectionStart, e.KeyChar)) > 255 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the track 1 box: digits only, room in the box, and a result no greater than
    ''' 255.
    ''' </summary>
    Private Sub TxtSSTrack2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSSTrack2.KeyPress
        If TxtSSTrack2.SelectedText.Length > 0 Then
            TxtSSTrack2.Text = TxtSSTrack2.Text.Remove(TxtSSTrack2.SelectionStart, TxtSSTrack2.SelectionLength)
            TxtSSTrack2.DeselectAll()
        End If
        If e.KeyChar <> ChrW(Keys.Back) Then
            If IsNumeric(e.KeyChar) = False OrElse TxtSSTrack2.TextLength = TxtSSTrack2.MaxLength OrElse Convert.ToInt32(TxtSSTrack2.Text.Insert(TxtSSTrack2.SelectionStart, e.KeyChar)) > 255 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the track 1 box, applied to track 3.
    ''' </summary>
    Private Sub TxtSSTrack3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSSTrack3.KeyPress
        If TxtSSTrack3.SelectedText.Length > 0 Then
            TxtSSTrack3.Text = TxtSSTrack3.Text.Remove(TxtSSTrack3.SelectionStart, TxtSSTrack3.SelectionLength)
            TxtSSTrack3.DeselectAll()
        End If
        If e.KeyChar <> ChrW(Keys.Back) Then
            If IsNumeric(e.KeyChar) = False OrElse TxtSSTrack3.TextLength = TxtSSTrack3.MaxLength OrElse Convert.ToInt32(TxtSSTrack3.Text.Insert(TxtSSTrack3.SelectionStart, e.KeyChar)) > 255 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the three start sentinel values from the reply to "pGMSP". The reply holds three
    ''' space-terminated numbers after the first ':'; for example ":12 34 56 " fills the boxes with
    ''' 12, 34 and 56. USB is opened only when no handle exists. A NACK leaves the boxes unchanged
    ''' with no message.
    ''' </summary>
    Private Sub BtnGetSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGetSS.Click
        ' StartPos is a Byte, so every position it tracks in the 128-character reply must stay
        ' below 256.
        Dim RxBytes As String = New String(Chr(32), 128), SentLen As Integer, EndPos As Integer, StartPos As Byte
        If DCPHandle < 1 Then DCPHandle = DCProutine.usb_open()

        If DCProutine.SendCommand(DCPHandle, "pGMSP", RxBytes, SentLen, EndPos) Then
            If Asc(RxBytes.Substring(EndPos - 1, 1)) = ACK Then
                StartPos = 0
                StartPos = RxBytes.IndexOf(":", 0) + 1
                ' Convert.ToByte rejects values above 255, and converting back to text drops
                ' leading zeros, so "007" shows as "7".
                TxtSSTrack1.Text = Convert.ToByte(RxBytes.Substring(StartPos, RxBytes.IndexOf(" ", StartPos) - StartPos))
                StartPos = RxBytes.IndexOf(" ", StartPos) + 1
                TxtSSTrack2.Text = Convert.ToByte(RxBytes.Substring(StartPos, RxBytes.IndexOf(" ", StartPos) - StartPos))
                StartPos = RxBytes.IndexOf(" ", StartPos) + 1
                TxtSSTrack3.Text = Convert.ToByte(RxBytes.Substring(StartPos, RxBytes.IndexOf(" ", StartPos) - StartPos))
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON", MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Writes the three boxes to the printer as typed, separated by spaces. The KeyPress handlers
    ''' keep each value between 0 and 255, and a NACK reply brings up the range message.
    ''' </summary>
    Private Sub BtnSetSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetSS.Click
        Dim RxBytes As String = New String(Chr(32), 128), SentLen As Integer, EndPos As Integer
        If DCPHandle < 1 Then DCPHandle = DCProutine.usb_open()

        If DCProutine.SendCommand(DCPHandle, "pSMSP " & TxtSSTrack1.Text & " " & TxtSSTrack2.Text & " " & TxtSSTrack3.Text, RxBytes, SentLen, EndPos) Then
            If Asc(RxBytes.Substring(EndPos - 1, 1)) <> ACK Then
                MsgBox("Start Sentinel not correctly written. Check that value is in range 0 to 255", MsgBoxStyle.OkOnly)
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON", MsgBoxStyle.OkOnly)
        End If
    End Sub


#End Region

End Class
