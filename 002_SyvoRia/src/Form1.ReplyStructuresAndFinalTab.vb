' Declares shared printer-state holders and handles the final-test tab's buttons, which talk to
' the printer through SendCommand, SendFileToUsb, usb_open and usb_close. Each structure holds
' only Shared fields, so each acts as one global record reached through its type name rather than
' a value to create. The handlers share DCPHandle. The download, defaults and counter buttons need
' a handle already above zero. Both cleaning buttons open their own session and, on the paths
' after a successful open, close it and leave DCPHandle at 0. Replies land in a 64-byte buffer
' whose last byte is compared with ACK or EOT, with a two-digit ASCII error code just before it.
Imports System.IO
Imports System.Net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Controls"
#End Region

#Region "Structures"

    ''' <summary>
    ''' Being Shared, pGFPn is reached as DCPTAG.pGFPn and never through an instance, so one value
    ''' serves the whole application.
    ''' </summary>
    Friend Structure DCPTAG
        Friend Shared pGFPn As String
    End Structure

    ''' <summary>
    ''' Members take the implicit values 0 to 6 in the order listed, so Moca is 0 and EspressoHX is
    ''' 6, all within the range of a Byte such as PrinterType.Type.
    ''' </summary>
    Friend Enum PrinteType
        Moca
        Espresso
        Financial
        EspressoPlus
        M_Moca
        M_Espresso
        EspressoHX

    End Enum

    Friend Structure PrinterType
        Friend Shared Type As Byte
    End Structure

    Friend Structure Vers
        Friend Shared PrnName As String
        Friend Shared FwVer As String
        Friend Shared SevenBit As Boolean
    End Structure

    Friend Structure Vers1
        Friend Shared Type As Byte
        Friend Shared Magnetic As Byte
        Friend Shared Smart As Byte
        Friend Shared ManualFeeder As Byte
        Friend Shared Flipover As Byte
    End Structure

    ''' <summary>
    ''' Private, so only Form1 code reaches this and the following Private holders; as with the
    ''' Friend ones, their fields are Shared and live for the life of the application.
    ''' </summary>
    Private Structure pGFV
        Friend Shared FwVer As Byte
    End Structure

    Private Structure pGOC
        Friend Shared XOffset As Byte
        Friend Shared YOffset As Byte
        Friend Shared EndOffset As Byte
        Friend Shared PeelOffset As Byte
    End Structure

    Private Structure pGPCard
        Friend Shared Printer As Byte
        Friend Shared Flipover As Byte
        Friend Shared Smart As Byte
    End Structure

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

    Private Structure pGS5
        Friend Shared JamFeeder As Byte
        Friend Shared JamManFeeder As Byte
        Friend Shared JamOutBin As Byte
        Friend Shared FeederNearEnd As Byte
    End Structure

    ''' <summary>
    ''' InterpanelNew and InterpanelEnd are Short while the other fields are Byte, so they can hold
    ''' values above 255 or below zero.
    ''' </summary>
    Friend Structure pGSF
        Friend Shared Search As Byte
        Friend Shared InterpanelNew As Short
        Friend Shared InterpanelEnd As Short
        Friend Shared PrintNew As Byte
        Friend Shared PrintEnd As Byte
        Friend Shared PrintBlack As Byte
    End Structure

    Friend Structure pGSN
        Friend Shared SerialNumber As String
    End Structure

    Private Structure pGST
        Friend Shared PWMSynchro As Byte
        Friend Shared PWMYellow As Byte
        Friend Shared PWMBlue As Byte
        Friend Shared PWMCardOut As Byte
        Friend Shared PWMOutbin As Byte
        Friend Shared PWMInsert As Byte
        Friend Shared PWMMagnetic As Byte
    End Structure

    Private Structure pGST1
        Friend Shared PWMFeederJam As Byte
        Friend Shared PWMManFedJam As Byte
        Friend Shared PWMOutBinJam As Byte
        Friend Shared PWMFedNearEnd As Byte
    End Structure

    Private Structure pGST2
        Friend Shared ThFeederJam As Byte
        Friend Shared ThManFedJam As Byte
        Friend Shared ThOutBinJam As Byte
        Friend Shared ThFedNearEnd As Byte
    End Structure

    ''' <summary>
    ''' Values 0 to 6 follow the order of the fields of pGST, and 10 to 13 the order of pGST1 and
    ''' pGST2. No member has the values 7 to 9, so a loop over 0 to 13 would meet three values with
    ''' no name.
    ''' </summary>
    Friend Enum pGST_index

        SynchroSens = 0
        YellowSens = 1
        BlueSens = 2
        CardOutSens = 3
        OutbinSens = 4
        InsertSens = 5
        MagneticSens = 6
        FeederJam = 10
        ManFedJam = 11
        OutBinJam = 12
        FedNearEnd = 13
    End Enum

    ''' <summary>
    ''' IpAdr is a System.Net.IPAddress, which is what the Imports System.Net above serves.
    ''' </summary>
    Friend Structure pEth
        Friend Shared DhcpOn As Boolean
        Friend Shared MacAdr As String
        Friend Shared IpAdr As IPAddress
    End Structure

    Friend Structure pWiFi
        Friend Shared WiFiPresent As Boolean
        Friend Shared SomPresent As Boolean
    End Structure

    Friend Structure pAS2
        Friend Shared YY As Byte
        Friend Shared BY As Byte
        Friend Shared YM As Byte
        Friend Shared BM As Byte
        Friend Shared YC As Byte
        Friend Shared BC As Byte
        Friend Shared YB As Byte
        Friend Shared BB As Byte
        Friend Shared YO As Byte
        Friend Shared BO As Byte
    End Structure

#End Region

#Region "Communication"

#End Region


    ''' <summary>
    ''' Sends the file named by OffsetFile over a handle opened elsewhere; a handle of zero or below
    ''' stops at the USB message. Both buttons stay disabled and the wait cursor shows for the whole
    ''' send. No branch returns early, so the restore at the end runs on every path.
    ''' </summary>
    Private Sub Button40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button40.Click
        BtnSendFileToPrint1.Enabled = False
        BtnPrint1.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim StrTemp As String
        If DCPHandle > 0 Then
            Dim OffsetFileDialog As OpenFileDialog = New OpenFileDialog()
            OffsetFileDialog.InitialDirectory = System.Windows.Forms.Application.StartupPath
            OffsetFileDialog.FileName = OffsetFile 'assign file

            ' The dialog is never shown. It only carries OffsetFile as the path. A missing file, or a
            ' read or send that throws, is said as a failed download, and the file is closed.
            Try
                Using fs As New System.IO.FileStream(OffsetFileDialog.FileName, FileMode.Open, FileAccess.Read)
                    Dim binr As New BinaryReader(fs)
                    Dim BytArr As Byte()

                    ' ReadBytes is given the full stream length, so the array holds the entire
                    ' file in memory before the send.
                    BytArr = binr.ReadBytes(fs.Length)

                    Dim BytesSent As Integer
                    ' A return of 0 is taken as failure and any other value as success;
                    ' BytArr.Count equals the array length.
                    If SendFileToUsb(DCPHandle, BytArr, BytArr.Count, BytesSent, 5000) = 0 Then
                        MsgBox("File download failed, restart the printer and retry")
                        StrTemp = "Download of file: " & OffsetFileDialog.FileName & " failed. Restart the printer and retry or check if the file exists in the file path"
                    Else
                        BtnPrint1.Enabled = True
                        ' PrintEnabled records that a file reached the printer.
                        PrintEnabled = True
                        StrTemp = "Download of file: " & OffsetFileDialog.FileName & " passed"
                    End If
                End Using
            Catch ex As Exception
                ' Neither this branch nor the zero-return branch changes PrintEnabled, so
                ' BtnPrint1 below takes whatever value PrintEnabled held before the click.
                MsgBox("File download failed, restart the printer and retry or check if the file exists in the file path" & vbLf & vbCr & ex.Message)
            End Try
        Else
            ' This is the only branch that clears PrintEnabled.
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            PrintEnabled = False
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        BtnSendFileToPrint1.Enabled = True
        ' Print comes back only when a file reached the printer.
        BtnPrint1.Enabled = PrintEnabled

    End Sub

    Private Sub Button37_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button27_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub BtnFinalClean_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Runs the basic card-path cleaning in its own USB session: send pSCPISO, ask for a cleaning
    ''' card, send Clean 0, prompt for roller cleaning, then send CleanP and close. Cancel at the
    ''' card prompt skips Clean 0 and the roller prompt but still reaches CleanP. Each failure after
    ''' the open paints the button red, closes the handle, sets DCPHandle to 0 and restores the
    ''' button and cursor before leaving.
    ''' </summary>
    Private Sub BtnFinalClean_Click_1(sender As Object, e As EventArgs) Handles BtnFinalClean.Click
        BtnFinalClean.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim BufReceived(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim DestValue As Byte

        Dim StrTemp As String
        StrTemp = "FINAL TEST Tab: Card Path CLEANING clicked on: " & Today & TimeString
        ' The new handle replaces any DCPHandle opened by another button. Since this handler ends
        ' by setting it to 0, buttons that need DCPHandle > 0 report no connection until the
        ' session is reopened. A failed open leaves DCPHandle at -1.
        DCPHandle = usb_open()
        If DCPHandle = -1 Then
            MsgBox("Communication failed, check if printer is on. Otherwise power off/on the printer and retry", MsgBoxStyle.OkOnly, "User operation needed")
            BtnFinalClean.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        ' Only the Boolean result is checked here; the reply bytes are not compared with ACK.
        If SendCommand(DCPHandle, "pSCPISO", BufReceived, SentLen, ReplyLen, 10000) = False Then
            BtnFinalClean.BackColor = Color.Red
            MsgBox("Reset of COUNTERS failed, restart the printer and retry", MsgBoxStyle.OkOnly, "User operation needed")
            usb_close(DCPHandle)
            DCPHandle = 0
            BtnFinalClean.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        If MsgBox("Please insert a cleaning card from the back, remove the ribbon, close the printhead cover and press OK", MsgBoxStyle.OkCancel, "User operation needed") = MsgBoxResult.Ok Then
            ' When Clean 0 returns False, flow goes on to the roller prompt as it does on success,
            ' and this handler never sets a green colour.
            If SendCommand(DCPHandle, "Clean 0", BufReceived, SentLen, ReplyLen, 15000) Then
                ' The reply ends at ReplyLen - 1. A final byte of &H4 marks an error, and the two
                ' ASCII digits just before it carry the error code, so the bytes "1", "4", &H4
                ' give code 14. ReplyLen must be at least 3 here, or the index drops below zero.
                If BufReceived(ReplyLen - 1) = EOT Then                        'error
                    If Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2)) = "14" Then   'the command was sent without the card
                        MsgBox("Remove the ribbon inside the printer and retry")
                    Else
                        ' Any other code is looked up through DCPErrorCode. The bytes "0" and "7"
                        ' form the string "07", which Convert.ToByte turns into 7.
                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2)))))
                    End If
                    BtnFinalClean.BackColor = Color.Red
                    usb_close(DCPHandle)
                    DCPHandle = 0
                    BtnFinalClean.Enabled = True
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            End If
            MsgBox("Open the printhead cover to do the rollers cleaning. Please use a dedicated swab", MsgBoxStyle.OkOnly, "User operation needed")
        End If

        ' CleanP is sent whether the operator pressed OK or Cancel and whatever Clean 0 returned.
        If SendCommand(DCPHandle, "CleanP", BufReceived, SentLen, ReplyLen, 10000) = False Then
            BtnFinalClean.BackColor = Color.Red
            MsgBox("Flipover reset failed, restart the printer and retry", MsgBoxStyle.OkOnly, "User operation needed")
            usb_close(DCPHandle)
            DCPHandle = 0
            BtnFinalClean.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        ' On success the session this handler opened is closed and DCPHandle goes back to 0.
        usb_close(DCPHandle)
        DCPHandle = 0
        BtnFinalClean.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Follows the same order as BtnFinalClean_Click_1 but sends Clean 1 and colours the button by
    ''' the result. It turns green when the reply's last byte is not EOT and red on a False return.
    ''' A False return still continues to the roller prompt and CleanP.
    ''' </summary>
    Private Sub AdvanceCleaningButton_Click(sender As Object, e As EventArgs) Handles AdvanceCleaningButton.Click
        AdvanceCleaningButton.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim BufReceived(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim DestValue As Byte

        Dim StrTemp As String
        StrTemp = "FINAL TEST Tab: Card Path CLEANING clicked on: " & Today & TimeString
        DCPHandle = usb_open()
        If DCPHandle = -1 Then
            MsgBox("Communication failed, check if printer is on. Otherwise power off/on the printer and retry", MsgBoxStyle.OkOnly, "User operation needed")
            AdvanceCleaningButton.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        If SendCommand(DCPHandle, "pSCPISO", BufReceived, SentLen, ReplyLen, 10000) = False Then
            AdvanceCleaningButton.BackColor = Color.Red
            MsgBox("Reset of COUNTERS failed, restart the printer and retry", MsgBoxStyle.OkOnly, "User operation needed")
            usb_close(DCPHandle)
            DCPHandle = 0
            AdvanceCleaningButton.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        If MsgBox("Please insert a Advance cleaning T shaped card from the back, remove the ribbon, close the printhead cover and press OK", MsgBoxStyle.OkCancel, "User operation needed") = MsgBoxResult.Ok Then
            If SendCommand(DCPHandle, "Clean 1", BufReceived, SentLen, ReplyLen, 15000) Then
                ' Parsed as in the basic cleaning handler: a last byte of EOT is an error, and
                ' code 14 gets its own message.
                If BufReceived(ReplyLen - 1) = EOT Then                        'error
                    If Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2)) = "14" Then   'the command was sent without the card
                        MsgBox("Remove the ribbon inside the printer and retry")
                    Else
                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2)))))
                    End If
                    AdvanceCleaningButton.BackColor = Color.Red
                    usb_close(DCPHandle)
                    DCPHandle = 0
                    AdvanceCleaningButton.Enabled = True
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                Else
                    ' Green marks only the Clean 1 step; a later CleanP failure turns the button
                    ' red again.
                    AdvanceCleaningButton.BackColor = Color.LightGreen
                End If
            Else                                                'timeout happened
                AdvanceCleaningButton.BackColor = Color.Red
            End If
            MsgBox("Open the printhead cover to do the rollers cleaning. Please use a dedicated swab", MsgBoxStyle.OkOnly, "User operation needed")
        End If

        If SendCommand(DCPHandle, "CleanP", BufReceived, SentLen, ReplyLen, 10000) = False Then
            AdvanceCleaningButton.BackColor = Color.Red
            MsgBox("Flipover reset failed, restart the printer and retry", MsgBoxStyle.OkOnly, "User operation needed")
            usb_close(DCPHandle)
            DCPHandle = 0
            AdvanceCleaningButton.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        usb_close(DCPHandle)
        DCPHandle = 0
        AdvanceCleaningButton.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Sends four settings over the existing DCPHandle without checking that it is above zero: pSCc
    ''' with 10 and 10, then pSBc with 5. Each goes out for the 0 and the 1 that the failure
    ''' messages call the front and back side of the card.
    ''' </summary>
    Private Sub Button37_Click_1(sender As Object, e As EventArgs) Handles Button37.Click
        Dim BufReceived(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim StrTemp As String
        StrTemp = "FINAL TEST Tab: Set brightness and contrast to default button clicked: " & Today & " " & TimeString
        'set brightness and contrast to default
        If SendCommand(DCPHandle, "pSCc 0 " & 10 & " " & 10, BufReceived, SentLen, ReplyLen, 10000) Then
            If BufReceived(ReplyLen - 1) <> ACK Then
                ' Unlike the cleaning handlers, this shows the raw number rather than DCPErrorCode
                ' text, so the bytes "1" and "4" display as 14.
                MsgBox(Convert.ToByte(Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2))))
                Button37.BackColor = Color.Red
            Else
                Button37.BackColor = Color.LightGreen
            End If
        Else
            ' A False return shows this message and leaves the button colour as it was.
            MsgBox("command did not execute(for front side of card)")
        End If

        If SendCommand(DCPHandle, "pSCc 1 " & 10 & " " & 10, BufReceived, SentLen, ReplyLen, 10000) Then
            If BufReceived(ReplyLen - 1) <> ACK Then
                MsgBox(Convert.ToByte(Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2))))
                Button37.BackColor = Color.Red
            Else
                Button37.BackColor = Color.LightGreen
            End If
        Else
            MsgBox("command did not execute(for backside of card)")
        End If

        'burns
        If SendCommand(DCPHandle, "pSBc 0 " & 5, BufReceived, SentLen, ReplyLen, 10000) Then
            If BufReceived(ReplyLen - 1) <> ACK Then
                MsgBox(Convert.ToByte(Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2))))
                Button37.BackColor = Color.Red
            Else
                Button37.BackColor = Color.LightGreen
            End If
        Else
            MsgBox("command did not execute(for front side of card)")
        End If

        ' Each command overwrites the colour, so the button ends up showing only the last reply
        ' received. For example, red after the first command and green after this one leaves it
        ' green.
        If SendCommand(DCPHandle, "pSBc 1 " & 5, BufReceived, SentLen, ReplyLen, 10000) Then
            If BufReceived(ReplyLen - 1) <> ACK Then
                MsgBox(Convert.ToByte(Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2))))
                Button37.BackColor = Color.Red
            Else
                Button37.BackColor = Color.LightGreen
            End If
        Else
            MsgBox("command did not execute(for backside of card)")
        End If

    End Sub

    ''' <summary>
    ''' Sends pSCPISO over the already opened DCPHandle and, if the reply's last byte is not ACK,
    ''' sends it once more; only a second non-ACK is shown through DCPErrorCode. The restart message
    ''' appears whenever the first send returned True, even when the retry failed. A False first
    ''' send returns quietly with the button and cursor restored. The handle is never closed here.
    ''' </summary>
    Private Sub Button27_Click_1(sender As Object, e As EventArgs) Handles Button27.Click
        Button27.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim BufReceived(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim StrTemp As String
        StrTemp = "FINAL TEST Tab: Clean Card count clicked: " & Today & " " & TimeString
        ' Zero or below, including the -1 a failed usb_open leaves behind, counts as no
        ' connection.
        If DCPHandle > 0 Then
            If SendCommand(DCPHandle, "pSCPISO", BufReceived, SentLen, ReplyLen, 5000) Then
                If BufReceived(ReplyLen - 1) <> ACK Then
                    If SendCommand(DCPHandle, "pSCPISO", BufReceived, SentLen, ReplyLen, 5000) Then
                        If BufReceived(ReplyLen - 1) <> ACK Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(BufReceived(ReplyLen - 3)) & Chr(BufReceived(ReplyLen - 2)))))
                        End If
                    End If
                End If

                MsgBox("Please restart the printer for the changes to be effected")
            Else
                Button27.Enabled = True
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
        Button27.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks before quitting. Only Yes calls Application.Exit; No returns with the form still open.
    ''' </summary>
    Private Sub ExitFromApp()
        ' Add Exit confirmation.
        Dim Msg, Style, Help, Title, Response, MyString
        Msg = "Do you want to close the application ?"    ' Define message.
        ' vbDefaultButton2 makes No the default, so pressing Enter keeps the application open;
        ' vbCritical adds the critical icon.
        Style = vbYesNo Or vbCritical Or vbDefaultButton2    ' Define buttons.
        Title = "MsgBox Demonstration"    ' Define title.
        Help = "DEMO.HLP"    ' Define Help file.
        ' Display message.
        Title = "Finalize Test"
        ' Declared without a type, Response is an Object holding the MsgBoxResult, which is then
        ' compared with vbYes.
        Response = MsgBox(Msg, Style, Title)
        If Response = vbYes Then    ' User chose Yes.
            MyString = "Yes"    ' Perform some action.
            Application.Exit()
        Else    ' User chose No.
            MyString = "No"    ' Perform some action.
        End If
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        ExitFromApp()
    End Sub

    ''' <summary>
    ''' Moves to the next tab and keeps TabSelected in step by adding one to both.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        TabControlDCP.SelectedIndex += 1
        TabSelected += 1
    End Sub

End Class
