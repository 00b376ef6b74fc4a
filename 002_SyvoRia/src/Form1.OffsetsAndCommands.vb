' Button and key handlers that drive a USB-connected printer through DCProutine. They cover path
' cleaning, editing and saving print offsets, smart module tests, writing the printhead serial and
' project code, a free command console, start sentinel values for three tracks, and a PWM search
' for ribbon speed. Every device call goes through the shared DCPHandle, and a value above zero
' marks it as open. Some handlers close and reopen it before sending, some open it only when none
' is held, and others use it as it stands. Command replies end in a status byte compared with ACK;
' on a NACK the two bytes before it hold an ASCII error number that is looked up in DCPErrorCode.
' Buttons gate each other: a successful clean enables the smart test or printing, offset edits
' disable BtnPrint1, and saving the offsets enables it again.
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Text
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends CleanP and, on an ACK from either attempt, enables BtnStartSmart with its default
    ''' look. The button is not re-enabled here; BtnStartSmart_Click turns it back on when a smart
    ''' test fails.
    ''' </summary>
    Private Sub BtnCleanPath2_1_Click(sender As Object, e As EventArgs) Handles BtnCleanPath2_1.Click
        BtnCleanPath2_1.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        ' SendCommand fills this 64-byte buffer with the reply and sets ReplyLen to its length, so
        ' the status byte is at mydata(ReplyLen - 1).
        Dim mydata(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        If DCPHandle > 0 Then
            ' A False return from SendCommand shows no message and leaves BtnStartSmart as it was.
            If DCProutine.SendCommand(DCPHandle, "CleanP", mydata, SentLen, ReplyLen, 5000) = True Then
                ' The last reply byte, at ReplyLen - 1, is the status. Anything other than ACK
                ' gets one retry before the error is shown.
                If mydata(ReplyLen - 1) <> ACK Then
                    ' I try again if NACK is received
                    If DCProutine.SendCommand(DCPHandle, "CleanP", mydata, SentLen, ReplyLen, 5000) = True Then
                        If mydata(ReplyLen - 1) <> ACK Then
                            ' The two ASCII bytes before the status are joined into a string and
                            ' converted to a byte, which is the key into DCPErrorCode. For
                            ' example, a reply ending in "1", "7" and NACK gives "17", then 17. A
                            ' non-digit byte makes Convert.ToByte throw.
                            MsgBox(DCPErrorCode.GetValue(Convert.ToByte(Chr(mydata(ReplyLen - 3)) & Chr(mydata(ReplyLen - 2)))))
                        Else
                            BtnStartSmart.BackColor = Control.DefaultBackColor
                            BtnStartSmart.UseVisualStyleBackColor = True
                            BtnStartSmart.Enabled = True
                        End If
                    End If
                Else
                    BtnStartSmart.BackColor = Control.DefaultBackColor
                    BtnStartSmart.UseVisualStyleBackColor = True
                    BtnStartSmart.Enabled = True
                End If
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Same cleaning sequence as BtnCleanPath2_1, but an ACK enables BtnPrint1 instead of
    ''' BtnStartSmart.
    ''' </summary>
    Private Sub BtnCleanPath1_Click(sender As Object, e As EventArgs) Handles BtnCleanPath1.Click
        BtnCleanPath1.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim mydata(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        If DCPHandle > 0 Then
            If DCProutine.SendCommand(DCPHandle, "CleanP", mydata, SentLen, ReplyLen, 5000) = True Then
                If mydata(ReplyLen - 1) <> ACK Then
                    ' I try again if NACK is received
                    If DCProutine.SendCommand(DCPHandle, "CleanP", mydata, SentLen, ReplyLen, 5000) = True Then
                        If mydata(ReplyLen - 1) <> ACK Then
                            MsgBox(DCPErrorCode.GetValue(Convert.ToByte(Chr(mydata(ReplyLen - 3)) & Chr(mydata(ReplyLen - 2)))))
                        Else
                            BtnPrint1.BackColor = Control.DefaultBackColor
                            BtnPrint1.UseVisualStyleBackColor = True
                            BtnPrint1.Enabled = True
                        End If
                    End If
                Else
                    BtnPrint1.BackColor = Control.DefaultBackColor
                    BtnPrint1.UseVisualStyleBackColor = True
                    BtnPrint1.Enabled = True
                End If
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
        ' Re-enabled on every path, failures included, so the clean can be run again.
        BtnCleanPath1.Enabled = True
    End Sub

    ''' <summary>
    ''' Reads pGOC after calling Get_pGOC_value and fills both the "actual" boxes and the editable
    ''' boxes with the same values. The arrow buttons then change only the editable ones.
    ''' </summary>
    Private Sub BtnLoadOffset_Click(sender As Object, e As EventArgs) Handles BtnLoadOffset.Click
        BtnLoadOffset.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Get_pGOC_value()

        TxtActualXoffset.Text = pGOC.XOffset
        TxtActualYoffset.Text = pGOC.YOffset
        TxtActualENDoffset.Text = pGOC.EndOffset

        ' Editable copies start equal to the actual ones; BtnSaveOffset copies them back only
        ' after the printer ACKs the new values.
        TxtXoffset.Text = TxtActualXoffset.Text
        TxtYoffset.Text = TxtActualYoffset.Text
        TxtEndOffset.Text = TxtActualENDoffset.Text


        BtnLoadOffset.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves X and End offsets together by the correction step. Example: X 20, End 40 and
    ''' correction 5 give 15 and 35. Each box must convert to a Byte, and any exception is shown. If
    ''' the End line throws after the X line succeeded, X keeps its new value.
    ''' </summary>
    Private Sub BtnOffsetLeft_Click(sender As Object, e As EventArgs) Handles BtnOffsetLeft.Click
        Try
            TxtXoffset.Text = (Convert.ToByte(TxtXoffset.Text) - Convert.ToByte(TxtOffsetCorrection.Text)).ToString
            TxtEndOffset.Text = (Convert.ToByte(TxtEndOffset.Text) - Convert.ToByte(TxtOffsetCorrection.Text)).ToString
            ' Changed offsets disable printing until BtnSaveOffset sends them to the printer.
            BtnPrint1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of BtnOffsetLeft: adds the correction to X and End instead of subtracting it.
    ''' </summary>
    Private Sub BtnOffsetRight_Click(sender As Object, e As EventArgs) Handles BtnOffsetRight.Click
        Try
            TxtXoffset.Text = (Convert.ToByte(TxtXoffset.Text) + Convert.ToByte(TxtOffsetCorrection.Text)).ToString
            TxtEndOffset.Text = (Convert.ToByte(TxtEndOffset.Text) + Convert.ToByte(TxtOffsetCorrection.Text)).ToString
            BtnPrint1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Vertical moves change only Y. Up subtracts the correction and BtnOffsetDown adds it, with
    ''' the same Byte conversion rules as the horizontal buttons.
    ''' </summary>
    Private Sub BtnOffsetUp_Click(sender As Object, e As EventArgs) Handles BtnOffsetUp.Click
        Try
            TxtYoffset.Text = (Convert.ToByte(TxtYoffset.Text) - Convert.ToByte(TxtOffsetCorrection.Text)).ToString
            BtnPrint1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BtnOffsetDown_Click(sender As Object, e As EventArgs) Handles BtnOffsetDown.Click
        Try
            TxtYoffset.Text = (Convert.ToByte(TxtYoffset.Text) + Convert.ToByte(TxtOffsetCorrection.Text)).ToString
            BtnPrint1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the edited offsets, then downloads an offset file to the printer. The order matters:
    ''' the file goes out only after the pSOC command is ACKed.
    ''' </summary>
    Private Sub BtnSaveOffset_Click(sender As Object, e As EventArgs) Handles BtnSaveOffset.Click
        BtnSaveOffset.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim mydata(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        If DCPHandle > 0 Then
            ' Command text is space separated, e.g. "pSOC 15 30 35 " followed by PeelOffset. The
            ' values go as typed in the boxes.
            If DCProutine.SendCommand(DCPHandle, "pSOC " & TxtXoffset.Text & " " & TxtYoffset.Text & " " & TxtEndOffset.Text & " " & PeelOffset.ToString, mydata, SentLen, ReplyLen, 2000) = True Then
                If mydata(ReplyLen - 1) <> ACK Then
                    ' A NACK only turns the button red; the actual boxes and the file download are
                    ' skipped.
                    BtnSaveOffset.BackColor = Color.Red
                Else
                    TxtActualXoffset.Text = TxtXoffset.Text
                    TxtActualYoffset.Text = TxtYoffset.Text
                    TxtActualENDoffset.Text = TxtEndOffset.Text

                    BtnSaveOffset.BackColor = Control.DefaultBackColor
                    BtnSaveOffset.UseVisualStyleBackColor = True
                    BtnSaveOffset.Enabled = True

                    ' The dialog is never shown; it only carries the file name. FileStream
                    ' resolves a relative name against the current directory, not
                    ' InitialDirectory.
                    Dim openFileDialog1 As New OpenFileDialog()
                    openFileDialog1.InitialDirectory = Application.StartupPath
                    If Vers1.Type = 4 Or Vers1.Type = 5 Then
                        ' For Type 4 or 5, "_black" is inserted before the first dot, so
                        ' "offs.prn" becomes "offs_black.prn". OffsetFile must contain a dot here,
                        ' because IndexOf returns -1 otherwise and Substring throws. Other types
                        ' append ".k".
                        openFileDialog1.FileName = OffsetFile.Substring(0, OffsetFile.IndexOf(".")) & "_black" & OffsetFile.Substring(OffsetFile.IndexOf("."))
                    Else
                        openFileDialog1.FileName = OffsetFile & ".k"
                    End If
                    Dim fs As New FileStream(openFileDialog1.FileName, FileMode.Open, FileAccess.Read)
                    Dim br As New BinaryReader(fs)
                    Dim Filebuff As Byte() = br.ReadBytes(fs.Length)

                    ' A return of 0 is treated as a failed download; the file and dialog are still
                    ' closed afterwards.
                    If DCProutine.SendFileToUsb(DCPHandle, Filebuff, Filebuff.Count, SentLen, 5000) = 0 Then MsgBox("File download failed, power OFF/ON the printer and retry")

                    br.Close()
                    fs.Close()
                    openFileDialog1.Dispose()
                    openFileDialog1 = Nothing

                    If PrintEnabled = True Then BtnPrint1.Enabled = True

                End If
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
        ' BtnPrint1 is reset and enabled here on every path, after the branches above.
        BtnPrint1.BackColor = Control.DefaultBackColor
        BtnPrint1.UseVisualStyleBackColor = True
        BtnPrint1.Enabled = True
        BtnSaveOffset.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Marks every key press as handled, so typed characters never reach the box.
    ''' </summary>
    Private Sub TxtFileToPrint_KeyPress(sender As Object, e As KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Backspace always passes. Any other key is kept only if it is a digit and the text is shorter
    ''' than MaxLength. With MaxLength 12, a digit is accepted at 11 characters and rejected at 12.
    ''' </summary>
    Private Sub TxtSn_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtSn.KeyPress
        If (e.KeyChar <> ChrW(Keys.Back)) Then
            If Not (Not IsNumeric(e.KeyChar) Or TxtSn.TextLength > TxtSn.MaxLength - 1) Then
            Else
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub BtnNewTest_Click(sender As Object, e As EventArgs) Handles BtnNewTest.Click
        ' An open handle is closed and reopened to get a fresh one. If usb_close returns False,
        ' the old handle is kept as it is.
        If DCPHandle > 0 Then
            If DCProutine.usb_close(DCPHandle) Then
                DCPHandle = DCProutine.usb_open()
            Else
            End If
        Else
            DCPHandle = DCProutine.usb_open()
        End If

        If DCPHandle > 0 Then
            ' The form is reset only when a valid handle was obtained.
            ResetForm()
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            BtnNewTest.Enabled = True
            Exit Sub
        End If

    End Sub

    Private Sub BtnRepetTest_Click(sender As Object, e As EventArgs)
        ResetForm()
    End Sub

    ''' <summary>
    ''' Writes strSQL with MyDcpDbStruct through DCProutine, then allows a new test to start.
    ''' </summary>
    Private Sub BtnSaveToDB_Click(sender As Object, e As EventArgs)
        DCProutine.WriteToDb(strSQL, MyDcpDbStruct)
        BtnNewTest.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads XmlFileName, finds the node at the XPath in Path, and replaces the text of its child
    ''' at ChildIndex. If the path matches nothing, the file is saved unchanged. An index past the
    ''' last child gives Nothing and throws on InnerText.
    ''' </summary>
    Private Sub WriteXmlNode(Path As String, ChildIndex As Byte, val As String)
        Dim doc As New System.Xml.XmlDocument
        doc.Load(XmlFileName)
        Dim childNode As Xml.XmlNode = doc.SelectSingleNode(Path)
        If Not childNode Is Nothing Then
            childNode.ChildNodes(ChildIndex).InnerText = val
        End If
        doc.Save(XmlFileName)
    End Sub

    Private Sub BtnStartSmart_Click(sender As Object, e As EventArgs) Handles BtnStartSmart.Click
        Dim IsOk As Boolean
        Dim Atr As String

        ' The handle is reopened before the tests, as in BtnNewTest_Click.
        BtnStartSmart.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        BtnStartSmart.BackColor = Control.DefaultBackColor
        BtnStartSmart.UseVisualStyleBackColor = True

        If DCPHandle > 0 Then
            If DCProutine.usb_close(DCPHandle) Then
                DCPHandle = DCProutine.usb_open()
            Else
            End If
        Else
            DCPHandle = DCProutine.usb_open()
        End If

        ' Preset to 32 null characters as the buffer TestSmartModule writes the ATR into.
        Atr = New String(ControlChars.NullChar, 32)

        ' TxtSmartInsertion.Text is converted to a Byte for both tests, so it must hold 0 to 255.
        IsOk = True
        ' Contact is tested first, in mode 0. Contactless, in mode 1, runs only if contact passed.
        ' Both write their ATR to Atr, so TxtATR ends with the contactless one.
        IsOk = IsOk And DCProutine.TestSmartModule(DCPHandle, ContactName, ContactWait_ms, CType(TxtSmartInsertion.Text, Byte), Atr, 0, ByPassATR)
        If IsOk Then
            TxtATR.Text = Atr

            IsOk = IsOk And DCProutine.TestSmartModule(DCPHandle, ContactLessName(0), ContactLessWait_ms, CType(TxtSmartInsertion.Text, Byte), Atr, 1, ByPassATR)
            If IsOk Then
                TxtATR.Text = Atr
            Else
                ' A contactless failure turns the button red and re-enables BtnCleanPath2_1, so
                ' the path can be cleaned before another try.
                BtnStartSmart.BackColor = Color.Red
                Cursor.Current = Cursors.Default
                BtnStartSmart.Enabled = True
                BtnCleanPath2_1.Enabled = True
                Exit Sub
            End If
        Else
            ' A contact failure ends the same way, and the contactless test is skipped.
            BtnStartSmart.BackColor = Color.Red
            Cursor.Current = Cursors.Default
            BtnStartSmart.Enabled = True
            BtnCleanPath2_1.Enabled = True
            Exit Sub
        End If

        If IsOk Then
            ' Only a pass of both tests reaches this point, turning the button green.
            BtnStartSmart.BackColor = Color.LightGreen
        Else
            BtnStartSmart.BackColor = Color.Red
        End If
        BtnStartSmart.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Writes the printhead serial with pSHKN after the text is checked to fill MaxLength and be
    ''' numeric.
    ''' </summary>
    Private Sub BtnWritePhSn_Click(sender As Object, e As EventArgs) Handles BtnWritePhSn.Click
        BtnWritePhSn.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim myData As Byte()
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        If TxtHeadSn.TextLength = TxtHeadSn.MaxLength And
            IsNumeric(TxtHeadSn.Text) Then
            myData = New Byte(63) {}
            If DCPHandle > 0 Then
                If DCProutine.usb_close(DCPHandle) Then
                    DCPHandle = DCProutine.usb_open()
                Else
                End If
            Else
                DCPHandle = DCProutine.usb_open()
            End If


            ' Only a False return is reported; the status byte of the reply is not examined.
            If DCProutine.SendCommand(DCPHandle, "pSHKN " & TxtHeadSn.Text, myData, SentLen, ReplyLen, 2000) = False Then
                MsgBox("Printhead Sn is not correctly writed. Please restart the printer and retry")
            End If

        Else
            MsgBox("Wrong printhead serial number. Only numbers are accepted and have to be 12 digits length")
        End If

        BtnWritePhSn.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the project code with pGMCode. The handle is reopened first and the timeout is 30
    ''' seconds.
    ''' </summary>
    Private Sub BtnGetProjectCode_Click(sender As Object, e As EventArgs) Handles BtnGetProjectCode.Click
        BtnGetProjectCode.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim myData As String = New String(" "c, 64)
        If DCPHandle > 0 Then
            If DCProutine.usb_close(DCPHandle) Then
                DCPHandle = DCProutine.usb_open()
            Else
            End If
        Else
            DCPHandle = DCProutine.usb_open()
        End If
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        If DCProutine.SendCommand(DCPHandle, "pGMCode", myData, SentLen, ReplyLen, 30000) = False Then
            MsgBox("Project code reading problem. Please restart the printer and retry")
        Else
            ' The reply holds the code between the colon and the status byte. Example:
            ' "GMC:12345678" plus ACK gives ReplyLen = 13 and colon index 3, so the substring
            ' starts at 4 with length 13 - 2 - 3 = 8.
            TxtProjectCode.Text = myData.Substring(myData.IndexOf(":") + 1, ReplyLen - 2 - myData.IndexOf(":"))
        End If
        BtnGetProjectCode.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Writes the project code with pSMCode. A full-length code is sent as typed; a shorter numeric
    ''' one is left-padded with zeros to MaxLength. A value of zero or below is refused, and the
    ''' user must confirm any change.
    ''' </summary>
    Private Sub BtnSetProjectCode_Click(sender As Object, e As EventArgs) Handles BtnSetProjectCode.Click
        BtnSetProjectCode.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim myData As String = New String(" "c, 64)
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim myAnswer As MsgBoxResult

        If TxtProjectCode.TextLength = TxtProjectCode.MaxLength And
            Integer.TryParse(TxtProjectCode.Text, Nothing) Then
            If DCPHandle > 0 Then
                If DCProutine.usb_close(DCPHandle) Then
                    DCPHandle = DCProutine.usb_open()
                Else
                End If
            Else
                DCPHandle = DCProutine.usb_open()
            End If

            ' Integer.TryParse accepts a leading sign, so this check is what rejects "-1234567"
            ' and "00000000".
            If Convert.ToInt32(TxtProjectCode.Text) > 0 Then
                myAnswer = MsgBox("Are you sure that you want to change project code?" & Chr(10) & Chr(13) &
                                  "Take in mind that printers will accept only ribbons with project code " & TxtProjectCode.Text, vbYesNo, "Project code warning")
                If myAnswer = MsgBoxResult.No Then
                    BtnSetProjectCode.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            Else
                MsgBox("Please insert a valid project code")
                BtnSetProjectCode.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            If DCProutine.SendCommand(DCPHandle, "pSMCode " & TxtProjectCode.Text, myData, SentLen, ReplyLen, 30000) = False Then
                MsgBox("Project code is not correctly writed. Please restart the printer and retry")
            End If

        ElseIf TxtProjectCode.TextLength < TxtProjectCode.MaxLength And
            Integer.TryParse(TxtProjectCode.Text, Nothing) Then

            Dim newNumber As String = TxtProjectCode.Text
            Dim myMissedDigits As Integer

            ' The missing digits become leading zeros. Example: MaxLength 8 and "1234" give 4
            ' missing, so "00001234" is sent.
            myMissedDigits = TxtProjectCode.MaxLength - TxtProjectCode.TextLength

            For i As Integer = 1 To myMissedDigits
                newNumber = "0" & newNumber
            Next

            If Convert.ToInt32(TxtProjectCode.Text) > 0 Then
                ' The confirmation shows the code as typed; the padded form is what pSMCode
                ' receives.
                myAnswer = MsgBox("Are you sure that you want to change project code?" & Chr(10) & Chr(13) &
                                  "Take in mind that printers will accept only ribbons with project code " & TxtProjectCode.Text, vbYesNo, "Project code warning")
                If myAnswer = MsgBoxResult.No Then
                    BtnSetProjectCode.Enabled = True
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            Else
                MsgBox("Please insert a valid project code")
                BtnSetProjectCode.Enabled = True
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            If DCProutine.SendCommand(DCPHandle, "pSMCode " & newNumber, myData, SentLen, ReplyLen, 30000) = False Then
                MsgBox("Project code is not correctly writed. Please restart the printer and retry")
            End If
        Else
            MsgBox("Wrong Project Code. Only numbers are accepted and have to be 8 digits length")
        End If

        BtnSetProjectCode.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub CmbCommand_Click(sender As Object, e As EventArgs) Handles CmbCommand.Click
    End Sub

    ''' <summary>
    ''' Clears the selection and text of the command box and empties the console.
    ''' </summary>
    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles BtnClear.Click
        CmbCommand.SelectedIndex = -1
        CmbCommand.ResetText()
        TxtCmdWindow.Clear()
    End Sub

    ''' <summary>
    ''' Sends the command in CmbCommand and appends the reply to TxtCmdWindow. The reply text goes
    ''' in on ACK, and the looked-up error text on NACK. DCPHandle is used as it stands, without
    ''' reopening.
    ''' </summary>
    Private Sub BtnSendCommand_Click(sender As Object, e As EventArgs) Handles BtnSendCommand.Click
        BtnSendCommand.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim myData As Byte()
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        If CmbCommand.Text <> "" Then
            myData = New Byte(127) {}
            'In case I want to enter parameters in the combo box, I have to take only the first word
            CmbCommand.Text = CmbCommand.Text.Split("-"c)(0).TrimEnd

            ' "pGOC - get offsets" has already been cut to "pGOC" above, and that cut text is also
            ' written back into the box.
            If DCProutine.SendCommand(DCPHandle, CmbCommand.Text, myData, SentLen, ReplyLen, 30000) Then
                If myData(ReplyLen - 1) <> ACK Then
                    ' The error text is taken from the two ASCII digits before the status byte, in
                    ' the same way as in the cleaning handlers.
                    TxtCmdWindow.Text &= DCPErrorCode.GetValue(Convert.ToByte(Chr(myData(ReplyLen - 3)) & Chr(myData(ReplyLen - 2)))) & "-> <NACK>" & Environment.NewLine
                    TxtCmdWindow.SelectionStart = TxtCmdWindow.Text.Length
                    TxtCmdWindow.ScrollToCaret()
                Else
                    ' On ACK the reply is shown as ASCII without its last byte, so the status is
                    ' printed as the "<ACK>" tag instead.
                    TxtCmdWindow.Text &= CmbCommand.Text & "->" & System.Text.Encoding.ASCII.GetString(myData, 0, ReplyLen - 1) & "<ACK>" & Environment.NewLine
                    TxtCmdWindow.SelectionStart = TxtCmdWindow.Text.Length
                    TxtCmdWindow.ScrollToCaret()
                End If
            End If
        End If

        BtnSendCommand.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Enter sends the current command. Marking it handled keeps the key from reaching the combo
    ''' box.
    ''' </summary>
    Private Sub CmbCommand_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CmbCommand.KeyPress
        If Asc(e.KeyChar) = Keys.Return Then
            e.Handled = True
            BtnSendCommand_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Selected text is deleted before the checks, so the insertion test sees the text the new
    ''' digit will land in. This deletion happens even when the key is then rejected.
    ''' </summary>
    Private Sub TxtSSTrack1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtSSTrack1.KeyPress
        If TxtSSTrack1.SelectedText.Length > 0 Then
            TxtSSTrack1.Text = TxtSSTrack1.Text.Remove(TxtSSTrack1.SelectionStart, TxtSSTrack1.SelectionLength)
            TxtSSTrack1.DeselectAll()
        End If
        If (e.KeyChar <> ChrW(Keys.Back)) Then
            ' Accepts a digit only while the box is below MaxLength and the value stays at or
            ' below 255, as a start sentinel must fit in a byte. The digit is judged where the
            ' caret puts it: "25" then "6" gives 256, and "3" typed before "25" gives 325; both
            ' are rejected.
            If Not (Not IsNumeric(e.KeyChar) OrElse TxtSSTrack1.TextLength = TxtSSTrack1.MaxLength OrElse Convert.ToInt32(TxtSSTrack1.Text.Insert(TxtSSTrack1.SelectionStart, e.KeyChar)) > 255) Then
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same key rules as track 1, applied to track 2.
    ''' </summary>
    Private Sub TxtSSTrack2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtSSTrack2.KeyPress
        If TxtSSTrack2.SelectedText.Length > 0 Then
            TxtSSTrack2.Text = TxtSSTrack2.Text.Remove(TxtSSTrack2.SelectionStart, TxtSSTrack2.SelectionLength)
            TxtSSTrack2.DeselectAll()
        End If
        If (e.KeyChar <> ChrW(Keys.Back)) Then
            If Not (Not IsNumeric(e.KeyChar) OrElse TxtSSTrack2.TextLength = TxtSSTrack2.MaxLength OrElse Convert.ToInt32(TxtSSTrack2.Text.Insert(TxtSSTrack2.SelectionStart, e.KeyChar)) > 255) Then
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same key rules as track 1, applied to track 3.
    ''' </summary>
    Private Sub TxtSSTrack3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtSSTrack3.KeyPress
        If TxtSSTrack3.SelectedText.Length > 0 Then
            TxtSSTrack3.Text = TxtSSTrack3.Text.Remove(TxtSSTrack3.SelectionStart, TxtSSTrack3.SelectionLength)
            TxtSSTrack3.DeselectAll()
        End If
        If (e.KeyChar <> ChrW(Keys.Back)) Then
            If Not (Not IsNumeric(e.KeyChar) OrElse TxtSSTrack3.TextLength = TxtSSTrack3.MaxLength OrElse Convert.ToInt32(TxtSSTrack3.Text.Insert(TxtSSTrack3.SelectionStart, e.KeyChar)) > 255) Then
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads three start sentinels from a reply of the form "prefix:a b c " with ACK. A handle is
    ''' opened only if none is held.
    ''' </summary>
    Private Sub BtnGetSS_Click(sender As Object, e As EventArgs) Handles BtnGetSS.Click
        Dim myData As String = New String(" "c, 128)
        Dim SentLen, ReplyLen As Integer
        Dim StartChar As Byte

        If DCPHandle < 1 Then
            DCPHandle = DCProutine.usb_open()
        End If
        If DCProutine.SendCommand(DCPHandle, "pGMSP", myData, SentLen, ReplyLen, 30000) Then
            If Asc(myData.Substring(ReplyLen - 1, 1)) = ACK Then
                StartChar = 0
                ' Example: "MSP:37 59 63 " puts the colon at 3, so parsing starts at 4. The space
                ' at 6 yields "37", then the next start is 7 for "59" and 10 for "63". Each value,
                ' including the third, must be followed by a space.
                StartChar = CType(myData.IndexOf(":", 0) + 1, Byte)
                TxtSSTrack1.Text = Convert.ToByte(myData.Substring(StartChar, myData.IndexOf(" ", StartChar) - StartChar))
                StartChar = CType(myData.IndexOf(" ", StartChar) + 1, Byte)
                TxtSSTrack2.Text = Convert.ToByte(myData.Substring(StartChar, myData.IndexOf(" ", StartChar) - StartChar))
                StartChar = CType(myData.IndexOf(" ", StartChar) + 1, Byte)
                TxtSSTrack3.Text = Convert.ToByte(myData.Substring(StartChar, myData.IndexOf(" ", StartChar) - StartChar))
            End If
        Else

        End If
    End Sub

    Private Sub BtnSetSS_Click(sender As Object, e As EventArgs) Handles BtnSetSS.Click
        Dim myData As String = New String(" "c, 128)
        Dim SentLen, ReplyLen As Integer

        If DCPHandle < 1 Then
            DCPHandle = DCProutine.usb_open()
        End If
        ' Sends "pSMSP a b c" with the three boxes as typed. A NACK points to the value range, and
        ' a False return to the USB link.
        If DCProutine.SendCommand(DCPHandle, "pSMSP " & TxtSSTrack1.Text & " " & TxtSSTrack2.Text & " " & TxtSSTrack3.Text, myData, SentLen, ReplyLen, 30000) Then
            If Asc(myData.Substring(ReplyLen - 1, 1)) <> ACK Then
                MsgBox("Start Sentinel not correctly written. Check that value is in range 0 to 255")
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Finds the lowest probed PWM in StartPwm..EndPwm whose Get_EncoderTagFlag reading reaches
    ''' Speed. It returns that PWM and writes the reading back into Speed, or returns 0 when the
    ''' target is not reached.
    ''' </summary>
    Private Function CalibratoRibbonSpeed(StartPwm As Integer, EndPwm As Integer, ByRef Speed As Integer) As Integer
        Dim Step1 As Integer

        Dim CurrentPwmSpeed As Integer

        ' The top of the range is measured first. If even EndPwm falls short, 0 is returned
        ' without a search and Speed is left as passed in.
        CurrentPwmSpeed = Get_EncoderTagFlag(EndPwm)
        If CurrentPwmSpeed < Speed Then Return 0

        ' At least 1, so a range of one or two still moves the probe on to EndPwm.
        Step1 = Math.Max(1, CInt((EndPwm - StartPwm) / 5))

        Dim i As Integer = StartPwm
        CurrentPwmSpeed = 0
        While (CurrentPwmSpeed < Speed) And (i < EndPwm + Step1)
            ' Clamps the last probe to EndPwm. Example: 100 to 203 with step 21 probes 100, 121,
            ' 142, 163 and 184. The next value, 205, becomes 203, and i then reaches 224, which
            ' ends the loop.
            If (i > EndPwm) Then i = EndPwm
            CurrentPwmSpeed = Get_EncoderTagFlag(i)
            i += Step1
        End While
        ' i has already moved past the successful probe, so subtracting Step1 returns the PWM that
        ' was measured. In the clamped case this gives 224 - 21 = 203.
        If CurrentPwmSpeed >= Speed Then
            Speed = CurrentPwmSpeed
            Return i - Step1
        Else
            Speed = CurrentPwmSpeed
            Return 0
        End If
    End Function

End Class
