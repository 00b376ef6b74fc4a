' Loads a print list from a text file in the application folder and turns each line into a row of
' the settings tab, with labels, a PRINT button and one shared PRINT ALL button. It also runs a
' manual firmware update and writes a fixed set of default parameters to the printer. Everything
' goes through the form-level USB handle DCPHandle and DCProutine. The parsed rows are kept in the
' Ftp array, and the print handlers read it later, indexing it by each button's Tag. Because of
' this, TabPage7_HandleCreated must fill Ftp before any print button can be clicked.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Settings"

    ''' <summary>
    ''' Runs once, when the tab's window handle is created. It parses every line of the list into
    ''' Ftp(i), then builds one row of controls per line, so control row i and Ftp(i) always refer
    ''' to the same entry.
    ''' </summary>
    Private Sub TabPage7_HandleCreated(sender As Object, e As EventArgs) Handles TabPage7.HandleCreated
        Dim i As Integer
        Dim myCount As Integer
        Dim sr As StreamReader
        Dim line As String

        Dim FileToPrint As String
        FileToPrint = "FileToPrint_mc310.txt"

        ' Every Case branch assigns the same name as the default, so the printer type read through
        ' Vers1 does not change which list file is opened.
        If Get_Vers1_value() = 1 Then
            Select Case Vers1.Type
                Case CPX400
                    FileToPrint = "FileToPrint_mc310.txt"

                Case CPX600, CPX600Slim, CPX800
                    FileToPrint = "FileToPrint_mc310.txt"

                Case CR30
                    FileToPrint = "FileToPrint_mc310.txt"

                Case CR80
                    FileToPrint = "FileToPrint_mc310.txt"

                Case CR100
                    FileToPrint = "FileToPrint_mc310.txt"
            End Select
        End If
        ' The lines are counted first so that Ftp and the label arrays can be sized before
        ' reading. An empty file gives myCount 0, zero-length arrays and no rows.
        myCount = IO.File.ReadAllLines(Application.StartupPath & "\" & FileToPrint).Length
        sr = New System.IO.StreamReader(Application.StartupPath & "\" & FileToPrint) 'open file containing file to be printed for encoding test

        ReDim Ftp(0 To myCount - 1)

        For i = 0 To myCount - 1
            line = sr.ReadLine
            ' Three line forms exist, and they are tested in this order. A line containing MSG
            ' anywhere is an operator prompt, and the prompt is everything after the first space.
            ' A line containing DS holds two sides. Any other line holds one side.
            If line.IndexOf("MSG") >= 0 Then
                Ftp(i).MessagePrompt = line.Substring(line.IndexOf(" ") + 1)
                Ftp(i).DoubleSide = False
            ElseIf (line.IndexOf("DS") >= 0) Then
                Dim lineIndex As Integer
                Ftp(i).DoubleSide = True
                Ftp(i).MessagePrompt = ""

                ' Front fields of a DS line are space separated: the name ending in "prn", then Y
                ' M C K O flags, contrast and brightness. For "DS a.prn 1 1 1 1 0 10 20 b.prn …",
                ' lineIndex lands on the space after "a.prn", and FileNameFront is "a.prn".
                lineIndex = line.IndexOf("prn ") + 3
                Ftp(i).FileNameFront = line.Substring(line.IndexOf(" ") + 1, lineIndex - line.IndexOf(" ") - 1)

                ' Each panel flag is the text up to the next space. Only the value 1 gives True. A
                ' field that is not numeric makes CDbl throw, and the whole load fails.
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).YpanelFront = True Else Ftp(i).YpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).MpanelFront = True Else Ftp(i).MpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).CpanelFront = True Else Ftp(i).CpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).KpanelFront = True Else Ftp(i).KpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).OpanelFront = True Else Ftp(i).OpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                ' Contrast and brightness go through CByte, so they must lie between 0 and 255, or
                ' the conversion throws.
                Ftp(i).ContrastFront = CByte(line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                Ftp(i).BrightnessFront = CByte(line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                ' lineIndex sits on the space after the front brightness. The back name runs from
                ' the next character through the next "prn", giving "b.prn" in the example, and
                ' the back fields are then read exactly like the front ones.
                Ftp(i).FileNameBack = line.Substring(line.IndexOf(" ", lineIndex) + 1, line.IndexOf("prn ", lineIndex + 1) + 3 - line.IndexOf(" ", lineIndex) - 1)
                lineIndex = line.IndexOf("prn ", lineIndex + 1) + 3
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).YpanelBack = True Else Ftp(i).YpanelBack = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).MpanelBack = True Else Ftp(i).MpanelBack = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).CpanelBack = True Else Ftp(i).CpanelBack = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).KpanelBack = True Else Ftp(i).KpanelBack = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).OpanelBack = True Else Ftp(i).OpanelBack = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                Ftp(i).ContrastBack = CByte(line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                ' The back brightness may be the last field on the line. If no space follows it,
                ' the value is read to the end of the line instead of to the next space.
                If (line.IndexOf(" ", lineIndex + 1)) > 0 Then
                    Ftp(i).BrightnessBack = CByte(line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))
                Else
                    Ftp(i).BrightnessBack = CByte(line.Substring(lineIndex + 1, line.Length - lineIndex - 1))
                End If
            Else
                Dim lineIndex As Integer
                Ftp(i).DoubleSide = False
                ' A one-sided line starts directly with the file name. For "a.prn 1 1 1 1 1 10
                ' 20", FileNameFront is "a.prn", all five flags are True, ContrastFront is 10 and
                ' BrightnessFront is 20.
                lineIndex = line.IndexOf("prn ") + 3
                Ftp(i).FileNameFront = line.Substring(0, lineIndex)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).YpanelFront = True Else Ftp(i).YpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).MpanelFront = True Else Ftp(i).MpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).CpanelFront = True Else Ftp(i).CpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).KpanelFront = True Else Ftp(i).KpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (CDbl((line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))) = 1) Then Ftp(i).OpanelFront = True Else Ftp(i).OpanelFront = False
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                Ftp(i).ContrastFront = CByte(line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))
                lineIndex = line.IndexOf(" ", lineIndex + 1)
                If (line.IndexOf(" ", lineIndex + 1)) > 0 Then
                    Ftp(i).BrightnessFront = CByte(line.Substring(lineIndex + 1, line.IndexOf(" ", lineIndex + 1) - lineIndex - 1))
                Else
                    Ftp(i).BrightnessFront = CByte(line.Substring(lineIndex + 1, line.Length - lineIndex - 1))
                End If
            End If
            ' TEXTFRONT= holds semicolon-separated text items. When TEXTBACK= also appears, the
            ' front list stops where it starts and trailing spaces are trimmed. Otherwise the list
            ' runs to the end of the line. The array that Split returns replaces the one just
            ' allocated.
            If (line.IndexOf("TEXTFRONT=") >= 0) Then
                If (line.IndexOf("TEXTBACK=") > 0) Then
                    'array of text to be printed is specified on the row
                    ReDim Ftp(i).VariableDataFS(0 To Split(line.Substring(line.IndexOf("TEXTFRONT=") + 10, line.IndexOf("TEXTBACK=") - line.IndexOf("TEXTFRONT=") - 10), ";").Count)
                    Ftp(i).VariableDataFS = Split(line.Substring(line.IndexOf("TEXTFRONT=") + 10, line.IndexOf("TEXTBACK=") - line.IndexOf("TEXTFRONT=") - 10).TrimEnd, ";")
                Else
                    'array of text to be printed is specified on the row
                    ReDim Ftp(i).VariableDataFS(0 To Split(line.Substring(line.IndexOf("TEXTFRONT=") + 10), ";").Count)
                    Ftp(i).VariableDataFS = Split(line.Substring(line.IndexOf("TEXTFRONT=") + 10), ";")
                End If
            End If
            ' TEXTBACK= text runs to the end of the line. When it is present and the front has a K
            ' panel or front text, the entry is forced double-sided, even on a line parsed as
            ' one-sided. The row then shows back columns.
            If (line.IndexOf("TEXTBACK=") >= 0) Then
                If (Ftp(i).KpanelFront = True) Or (Not IsNothing(Ftp(i).VariableDataFS)) Then Ftp(i).DoubleSide = True
                'array of text to be printed is specified on the row
                ReDim Ftp(i).VariableDataBS(0 To Split(line.Substring(line.IndexOf("TEXTBACK=") + 9), ";").Count)
                Ftp(i).VariableDataBS = Split(line.Substring(line.IndexOf("TEXTBACK=") + 9), ";")
            End If
        Next i
        sr.Close()
        sr.Dispose()

        ' Each entry i is drawn (i + 1) * RowSpacing pixels below its column header label
        ' (Label31, 32, 33, 40 and 41). This leaves the header row free, and rows are 40 px apart.
        Dim RowSpacing As Integer
        RowSpacing = 40
        Dim labelArrayFiles() As Label
        ReDim labelArrayFiles(0 To myCount - 1)
        Dim labelArrayContrastFront() As Label
        ReDim labelArrayContrastFront(0 To myCount - 1)
        Dim labelArrayBrightnessFront() As Label
        ReDim labelArrayBrightnessFront(0 To myCount - 1)
        Dim labelArrayContrastBack() As Label
        ReDim labelArrayContrastBack(0 To myCount - 1)
        Dim labelArrayBrightnessBack() As Label
        ReDim labelArrayBrightnessBack(0 To myCount - 1)

        Dim buttonArray() As Button
        ReDim buttonArray(0 To myCount - 1)
        Dim v As Integer
        v = 0
        For i = 0 To myCount - 1
            labelArrayFiles(i) = New Label
            If Ftp(i).MessagePrompt <> "" Then
                labelArrayFiles(i).Text = Ftp(i).MessagePrompt
            ElseIf Ftp(i).DoubleSide = True Then
                labelArrayFiles(i).Text = Ftp(i).FileNameFront & " + " & Ftp(i).FileNameBack
            Else
                labelArrayFiles(i).Text = Ftp(i).FileNameFront
            End If

            ' Only printable rows are numbered, so v skips prompt rows. Numbers 1 to 9 get wider
            ' padding than 10 and above, which keeps the file names roughly aligned.
            If Ftp(i).MessagePrompt = "" Then
                If (v < 9) Then
                    labelArrayFiles(i).Text = labelArrayFiles(i).Text.Insert(0, (v + 1).ToString & ")    ")
                Else
                    labelArrayFiles(i).Text = labelArrayFiles(i).Text.Insert(0, (v + 1).ToString & ")  ")
                End If
                v = v + 1
            End If
            labelArrayFiles(i).AutoSize = True
            labelArrayFiles(i).Top = Label31.Top + (i + 1) * RowSpacing + 0
            labelArrayFiles(i).Left = Label31.Left - 25
            labelArrayFiles(i).Visible = True
            TabPage7.Controls.Add(labelArrayFiles(i))

            labelArrayContrastFront(i) = New Label
            labelArrayContrastFront(i).Text = Ftp(i).ContrastFront
            labelArrayContrastFront(i).AutoSize = True
            labelArrayContrastFront(i).Top = Label32.Top + (i + 1) * RowSpacing + 0
            labelArrayContrastFront(i).Left = Label32.Left + 40
            labelArrayContrastFront(i).Visible = True
            TabPage7.Controls.Add(labelArrayContrastFront(i))

            labelArrayBrightnessFront(i) = New Label
            labelArrayBrightnessFront(i).Text = Ftp(i).BrightnessFront
            labelArrayBrightnessFront(i).AutoSize = True
            labelArrayBrightnessFront(i).Top = Label33.Top + (i + 1) * RowSpacing + 0
            labelArrayBrightnessFront(i).Left = Label33.Left + 40
            labelArrayBrightnessFront(i).Visible = True
            TabPage7.Controls.Add(labelArrayBrightnessFront(i))

            labelArrayContrastBack(i) = New Label
            ' Back contrast and brightness are shown only for double-sided entries. Other rows
            ' show "-".
            If Ftp(i).DoubleSide Then
                labelArrayContrastBack(i).Text = Ftp(i).ContrastBack
            Else
                labelArrayContrastBack(i).Text = "-"
            End If
            labelArrayContrastBack(i).AutoSize = True
            labelArrayContrastBack(i).Top = Label40.Top + (i + 1) * RowSpacing + 0
            labelArrayContrastBack(i).Left = Label40.Left + 40
            labelArrayContrastBack(i).Visible = True
            TabPage7.Controls.Add(labelArrayContrastBack(i))

            labelArrayBrightnessBack(i) = New Label
            If Ftp(i).DoubleSide Then
                labelArrayBrightnessBack(i).Text = Ftp(i).BrightnessBack
            Else
                labelArrayBrightnessBack(i).Text = "-"
            End If
            labelArrayBrightnessBack(i).AutoSize = True
            labelArrayBrightnessBack(i).Top = Label41.Top + (i + 1) * RowSpacing + 0
            labelArrayBrightnessBack(i).Left = Label41.Left + 40
            labelArrayBrightnessBack(i).Visible = True
            TabPage7.Controls.Add(labelArrayBrightnessBack(i))

            buttonArray(i) = New Button
            buttonArray(i).Text = "PRINT"
            buttonArray(i).Top = labelArrayBrightnessFront(i).Top
            buttonArray(i).Left = Label41.Left + 114
            buttonArray(i).Visible = True
            ' The Tag holds the Ftp index, and PrintFileButtons_click uses it to pick the entry to
            ' print.
            buttonArray(i).Tag = i
            TabPage7.Controls.Add(buttonArray(i))

            ' Prompt rows keep only their text, moved to the brightness column. Their value labels
            ' and PRINT button are hidden, but the button still exists with its Tag, so PRINT ALL
            ' can find it.
            If (Ftp(i).MessagePrompt <> "") Then
                labelArrayFiles(i).Left = Label33.Left
                labelArrayContrastFront(i).Visible = False
                labelArrayBrightnessFront(i).Visible = False
                labelArrayContrastBack(i).Visible = False
                labelArrayBrightnessBack(i).Visible = False
                buttonArray(i).Visible = False
            End If

            AddHandler buttonArray(i).Click, AddressOf PrintFileButtons_click
        Next i
        ' A single PRINT ALL button for the whole list. Its height is doubled after AutoSize has
        ' sized it.
        Dim buttonArrayPrintAll As Button
        buttonArrayPrintAll = New Button
        buttonArrayPrintAll.Text = "PRINT ALL"
        buttonArrayPrintAll.Top = Label41.Top + 40
        buttonArrayPrintAll.Left = Label41.Left + 228
        buttonArrayPrintAll.Visible = True
        buttonArrayPrintAll.AutoSize = True
        buttonArrayPrintAll.Height = buttonArrayPrintAll.Height * 2
        TabPage7.Controls.Add(buttonArrayPrintAll)
        AddHandler buttonArrayPrintAll.Click, AddressOf PrintAllButton_click

        Dim buttonArrayPrintSampleCard As Button
        buttonArrayPrintSampleCard = New Button
        buttonArrayPrintSampleCard.Text = "PRINT SAMPLE CARD"
        buttonArrayPrintSampleCard.Top = Label41.Top + 120
        buttonArrayPrintSampleCard.Left = Label41.Left + 228
        buttonArrayPrintSampleCard.Visible = True
        buttonArrayPrintSampleCard.Width = buttonArrayPrintAll.Width
        buttonArrayPrintSampleCard.Height = buttonArrayPrintSampleCard.Height * 2

    End Sub

    ''' <summary>
    ''' Prints one Ftp entry and returns a status code: 0 for success, -1 for USB lost, -2 for a
    ''' file download error, -3 for a user cancel, 11 for an empty feeder, and any other value comes
    ''' from PrintFile. The button is colored by the result. Rows call it directly.
    ''' PrintAllButton_click calls it with its own button and stops on the first non-zero result.
    ''' </summary>
    Private Function PrintFileButtons_click(ByVal sender As System.Object, ByVal e As System.EventArgs) As Integer
        Dim currentButton As Button
        currentButton = CType(sender, Button)

        Dim currentButtonTag As Integer
        currentButtonTag = CInt(currentButton.Tag)



        ' A sender whose text is not "PRINT" is the PRINT ALL button, whose Tag holds the target
        ' index. Its Tag is set to -1 first so the search below cannot match the sender itself.
        ' The last Button whose Tag equals the index then becomes the one acted on.
        If currentButton.Text <> "PRINT" Then

            currentButton.Tag = -1

            For Each c As Control In TabPage7.Controls
                If (TypeOf c Is Button) And (c.Tag = currentButtonTag) Then currentButton = c
            Next

        End If

        ' The button is disabled and repainted before the call, which blocks the UI thread. This
        ' stops a second click, and the reset color shows that a new attempt has started.
        currentButton.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        currentButton.BackColor = System.Windows.Forms.Control.DefaultBackColor
        currentButton.UseVisualStyleBackColor = True

        Refresh()

        ' A prompt row prints nothing. OK is reported as 0, so the sequence continues. Cancel is
        ' reported as -3, which makes PRINT ALL stop.
        If (Ftp(currentButton.Tag).MessagePrompt <> "") Then
            If MsgBox(Ftp(currentButton.Tag).MessagePrompt, MsgBoxStyle.OkCancel, "User operation needed") = MsgBoxResult.Ok Then currentButtonTag = 0 Else currentButtonTag = -3
        Else

            currentButtonTag = DCProutine.PrintFile(DCPHandle, Ftp(currentButton.Tag), DCProutine.DcpInputSource.Feeder, DCProutine.DcpOutputSource.OutBin, False, MyDcpDbStruct, True)
        End If


        ' Only failures with a known cause turn the button red. A cancel leaves the default color,
        ' and any other code only shows the DCPErrorCode text.
        Select Case currentButtonTag
            Case -1 'USB Loose Communication
                currentButton.BackColor = Color.Red
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Case -2 'Card file download Error
                currentButton.BackColor = Color.Red
                MsgBox("File download failed, power OFF/ON the printer and retry")
            Case -3 'operation cancelled by the user
            Case 0
                currentButton.BackColor = Color.LightGreen
            Case 11
                currentButton.BackColor = Color.Red
                MsgBox("Feeder is empty, put some cards into feeder and continue")
            Case Else
                MsgBox(DCPErrorCode(currentButtonTag))
        End Select

        ' The button is re-enabled on every path, because the Select Case above never exits early.
        currentButton.Enabled = True
        Cursor.Current = Cursors.Default
        Return currentButtonTag

    End Function

    ''' <summary>
    ''' Walks every Ftp index in order, reusing the sender's Tag to pass the index. Any non-zero
    ''' result, which includes a cancelled prompt, converts to True and ends the run, so later
    ''' entries are not printed.
    ''' </summary>
    Private Sub PrintAllButton_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim currentButton As Button
        currentButton = CType(sender, Button)
        Dim currentIndex As Integer
        For currentIndex = 0 To Ftp.Count - 1
            currentButton.Tag = currentIndex
            If PrintFileButtons_click(currentButton, e) Then Exit Sub
            Me.Refresh()
        Next currentIndex
    End Sub

#End Region
#Region "FW Update Functionality"

    ''' <summary>
    ''' The manual update button is usable only while automatic update is off.
    ''' </summary>
    Private Sub ChkFwAutoUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFwAutoUpdate.CheckedChanged
        If ChkFwAutoUpdate.Checked Then
            BtnFwUpdate.Enabled = False
        Else
            BtnFwUpdate.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Runs a manual firmware update over an open USB connection. It sends the file, closes the
    ''' link, waits for the printer to restart, reopens the link, optionally sends a cold reset, and
    ''' finally reads back the version. Both buttons are disabled for the whole run and re-enabled
    ''' on every exit path.
    ''' </summary>
    Private Sub BtnFwUpdate_Click(sender As Object, e As EventArgs) Handles BtnFwUpdate.Click
        BtnFwUpdate.Enabled = False
        BtnWriteSettings.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        ' A handle of 0 or less means there is no open USB connection, so the update is refused
        ' and the handle is reset to 0.
        If DCPHandle > 0 Then
            Dim FileChosen As Boolean
            FileChosen = False

            Dim ofd As New OpenFileDialog()
            ofd.InitialDirectory = Application.StartupPath
            ofd.Filter = "Firmware file|*.bin"
            If ofd.ShowDialog(Me) = DialogResult.OK Then
                ' FileChosen is True when a file was chosen in the dialog. On
                ' Cancel the path falls back to FwFile, and that case is confirmed before sending.
                FileChosen = True
            Else
                ' After Cancel, the dialog's FileName is set to the bundled FwFile path, so the
                ' existence check below applies to that fallback.
                ofd.FileName = FwFile
            End If

            If IO.File.Exists(ofd.FileName) Then

                If FileChosen = False Then
                    If MsgBox("Do you want to download the fw version " & FwFile & " released with this software " & "or Cancel the fw download?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        Cursor.Current = Cursors.Default
                        BtnFwUpdate.Enabled = True
                        BtnWriteSettings.Enabled = True
                        Exit Sub
                    End If
                End If

                ' Only a True result from SendFw starts the restart sequence. DCPHandle is zeroed
                ' only if usb_close reports success.
                If SendFw(ofd) Then
                    If DCProutine.usb_close(DCPHandle) Then
                        DCPHandle = 0
                    End If

                    ofd.Dispose()

                    ' The progress form is stepped ten times, 1 s apart. Together with the 5 s
                    ' pause that follows, this gives the printer about 15 s before usb_open is
                    ' tried again.
                    My.Forms.FrmFwDownload.Show()
                    My.Forms.FrmFwDownload.PrgBarFwDownload.Value = 0
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.PrgBarFwDownload.PerformStep()
                    Wait_ms(1000)
                    My.Forms.FrmFwDownload.Hide()

                    Wait_ms(5000)

                    DCPHandle = DCProutine.usb_open()

                    Dim RxBuff() As Byte
                    ReDim RxBuff(0 To 63)

                    Dim RxLen As Integer
                    Dim SentLen As Integer

                    ' An optional cold reset is sent after the reopen. SentLen of 0 aborts with
                    ' the handle closed and zeroed. Otherwise the code waits 4 s and reopens the
                    ' link before the version check.
                    If ChkFwResetCold.Checked Then

                        DCProutine.SendCommand(DCPHandle, "RCold", RxBuff, SentLen, RxLen, 2000)
                        ' A SentLen of 0 after RCold is treated as a failed download.
                        If SentLen = 0 Then
                            MsgBox("Download FW failed. Try to manually update fw after Power OFF/ON the printer")
                            If DCPHandle > 0 Then DCProutine.usb_close(DCPHandle)
                            DCPHandle = 0
                            Cursor.Current = Cursors.Default
                            BtnFwUpdate.Enabled = True
                            BtnWriteSettings.Enabled = True
                            Exit Sub
                        End If
                        Wait_ms(4000)

                        DCProutine.usb_close(DCPHandle)
                        DCPHandle = DCProutine.usb_open()
                    End If

                    'Check for fw correctly loaded
                    If DCProutine.SendCommand(DCPHandle, "Vers", RxBuff, SentLen, RxLen, 2000) Then
                        ' The last reply byte must be ACK. The version is the last space-separated
                        ' word after the first space. For example, "V 1.0 2.0" followed by ACK
                        ' gives RxLen 10 and loc 2 (InStr is 1-based, so it is also the 0-based
                        ' index after the space), so bytes 2 to 8 are "1.0 2.0" and the label
                        ' shows "FW loaded 2.0".
                        If RxBuff(RxLen - 1) = ACK Then
                            Dim buff As String
                            buff = System.Text.Encoding.ASCII.GetString(RxBuff, 0, RxLen - 1)
                            Dim loc As Integer
                            loc = InStr(buff, " ")

                            buff = System.Text.Encoding.ASCII.GetString(RxBuff, 0, RxLen - 1)
                            loc = InStr(buff, " ")

                            LblFwInstalled.Text = "FW loaded " & Split(System.Text.Encoding.ASCII.GetString(RxBuff, loc, RxLen - 1 - loc), " ").Last
                        End If
                    End If
                Else
                    ' SendFw returned False. The dialog is released, and the buttons are restored
                    ' at the end of the method.
                    ofd.Dispose()
                End If
            Else
                MsgBox("Fw file " & FwFile & " not found in folder " & Application.StartupPath)
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            DCPHandle = 0
        End If
        Cursor.Current = Cursors.Default
        BtnFwUpdate.Enabled = True
        BtnWriteSettings.Enabled = True
    End Sub
#End Region
#Region "Default Settings and Fw updating"
    ''' <summary>
    ''' Writes the serial numbers and a fixed set of parameters to the printer, and stores the two
    ''' serial numbers in MyDcpDbStruct, which PrintFile later receives. WriteOk comes back False if
    ''' any command fails. A USB connection is opened here when none is held.
    ''' </summary>
    Private Sub DCP_DefaultSettings(ByRef WriteOk As Boolean)
        Dim SnByte() As Byte
        Dim SnString As String

        If DCPHandle < 1 Then DCPHandle = DCProutine.usb_open()

        ReDim SnByte(0 To 6) 'writing 7 characters from SN written on card since this is how payload is evolving in the time
        ' The text must encode to at most 7 bytes, or GetBytes throws. Shorter text leaves zero
        ' bytes at the end of SnByte, and they become NUL characters in SnString.
        System.Text.Encoding.Default.GetBytes(TxtSn.Text, 0, TxtSn.TextLength, SnByte, 0) ' re-reading serial number
        SnString = System.Text.Encoding.ASCII.GetString(SnByte, 0, SnByte.Count)


        ' Left-pads with one "0" per character missing from MaxLength. With MaxLength 7 and
        ' "12345", SnString becomes "0012345" followed by two NULs, and the Substring below cuts
        ' it to "0012345".
        If TxtSn.TextLength < TxtSn.MaxLength Then
            For i As Byte = 1 To TxtSn.MaxLength - TxtSn.TextLength
                SnString = "0" & SnString
            Next
        End If

        Dim RxBuff() As Byte
        ReDim RxBuff(0 To 63)
        Dim RxLen As Integer
        Dim SentLen As Integer
        WriteOk = True

        SnString = SnString.Substring(0, TxtSn.MaxLength)
        MyDcpDbStruct.SerialNumber = SnString
        SnString = "pSSNISO " & SnString
        ' Each result is combined with And, not AndAlso, so every later command is still sent
        ' after an earlier one fails. Success needs both a True SendCommand and ACK as the last
        ' reply byte.
        WriteOk = WriteOk And DCProutine.SendCommand(DCPHandle, SnString, RxBuff, SentLen, RxLen, 2000) And RxBuff(RxLen - 1) = ACK


        MyDcpDbStruct.PrintHeadSn = TxtHeadSn.Text ' Print head serial number
        SnString = "pSHKN " & TxtHeadSn.Text
        WriteOk = WriteOk And DCProutine.SendCommand(DCPHandle, SnString, RxBuff, SentLen, RxLen, 2000) And RxBuff(RxLen - 1) = ACK

        ' The fixed prefix is sent unchanged, and the current PeelOffset value is appended as the
        ' last field.
        SnString = "pSOC 17 10 39 " & PeelOffset.ToString
        WriteOk = WriteOk And DCProutine.SendCommand(DCPHandle, SnString, RxBuff, SentLen, RxLen, 2000) And RxBuff(RxLen - 1) = ACK

        SnString = "pSSF 150 1048 1060 95 80 100"
        WriteOk = WriteOk And DCProutine.SendCommand(DCPHandle, SnString, RxBuff, SentLen, RxLen, 2000) And RxBuff(RxLen - 1) = ACK

        SnString = "pSFOO 0"
        ' This command's success depends only on SendCommand's return value. No ACK is checked.
        WriteOk = WriteOk And DCProutine.SendCommand(DCPHandle, SnString, RxBuff, SentLen, RxLen, 2000)

        SnString = "pSPUSB 1"
        WriteOk = WriteOk And DCProutine.SendCommand(DCPHandle, SnString, RxBuff, SentLen, RxLen, 2000) And RxBuff(RxLen - 1) = ACK

        ' The operator is told to retry. Because the same fixed commands are sent again in full, a
        ' retry repeats the whole write.
        If Not WriteOk Then
            MsgBox("An error occurs during parameter writing." & vbLf & vbCr & "Please retry pressing another time Write Settings button")
        End If

    End Sub

#End Region

End Class
