' Click handlers on the form that operate an attached device over USB through
' DCProutine.SendCommand, each sending short text commands and checking the last status byte of
' the reply against ACK. All of them share the DCPHandle connection: Button2 and Button3 open it
' on demand, and the rest use its current value. Button5 first sets up and loads text for each
' enabled track, then generates serial-plus-random text for each checked track and sends it
' followed by a separate command. Button6 reads the checked tracks back into the same text boxes.
' Device errors are shown through DCPErrorCode, and several handlers repeat a command once when a
' specific error code comes back.
Imports System.IO.Ports
Imports System.Net.Mail

Partial Public Class Form1
    Inherits Form


    ''' <summary>
    ''' Alphabet for the random filler of track 1 text: uppercase letters and digits.
    ''' </summary>
    Private Const MagChar As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
    ''' <summary>
    ''' Digits-only alphabet for the random filler of tracks 2 and 3.
    ''' </summary>
    Private Const MagNum As String = "0123456789"

    ''' <summary>
    ''' Sends CleanP and, if the reply status is not ACK, sends it once more. Nothing is sent when
    ''' DCPHandle is not positive, and in that case the button is simply re-enabled.
    ''' </summary>
    Private Sub BtnCleanPath8_Click(sender As Object, e As EventArgs) Handles BtnCleanPath8.Click
        ' The button is disabled and the wait cursor shown for the duration of the blocking calls;
        ' every path reaches the restore at the end of the handler.
        BtnCleanPath8.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Dim ByteBuffer(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        If DCPHandle > 0 Then
            If DCProutine.SendCommand(DCPHandle, "CleanP", ByteBuffer, SentLen, ReplyLen, 5000) Then

                ' The byte just before ReplyLen is the status, and 6 means success. Any other
                ' value means the two bytes before it hold the error code, so ReplyLen must be
                ' at least 3.
                If ByteBuffer(ReplyLen - 1) <> ACK Then

                    ' The first failing reply is discarded without a message. If this second send
                    ' itself returns False, no message is shown either.
                    If DCProutine.SendCommand(DCPHandle, "CleanP", ByteBuffer, SentLen, ReplyLen, 5000) Then
                        If ByteBuffer(ReplyLen - 1) <> ACK Then
                            ' Example: if the reply ends with the characters '4' and '1' before a
                            ' non-ACK status, the string "41" becomes the byte 41 for
                            ' DCPErrorCode. Convert.ToByte throws FormatException if either
                            ' character is not a digit.
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                        End If
                    End If
                End If
            Else
                ' This message covers only the first send returning False.
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            End If
        End If
        BtnCleanPath8.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub BtnCheckSmart_Click(sender As Object, e As EventArgs) Handles BtnCheckSmart.Click

    End Sub

    ''' <summary>
    ''' Reads three values with pGMSP and shows them in TextBox3, TextBox2 and TextBox1, opening the
    ''' USB handle first if none is held.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim BufStr As String

        BufStr = New String(Chr(32), 128)
        ' Opening here stores the handle in the shared DCPHandle, which the other handlers in this
        ' form read.
        If DCPHandle < 1 Then
            DCPHandle = DCProutine.usb_open()
        End If

        If DCProutine.SendCommand(DCPHandle, "pGMSP", BufStr, SentLen, ReplyLen, 30000) Then
            ' The string form reads the status as the character at ReplyLen - 1, so ReplyLen must
            ' be at least 1 here and at least 3 in the error branch.
            If Asc(BufStr.Substring(ReplyLen - 1, 1)) = ACK Then
                Dim NextPosition As Byte = 0
                ' Parsing example: for reply text "X:12 34 56 ", NextPosition starts just after
                ' ':'; 12 goes to TextBox3, 34 to TextBox2 and 56 to TextBox1. Each value ends at
                ' the next space, and Convert.ToByte throws on anything non-numeric or above 255.
                NextPosition = BufStr.IndexOf(":", 0) + 1
                TextBox3.Text = Convert.ToByte(BufStr.Substring(NextPosition, BufStr.IndexOf(" ", NextPosition) - NextPosition))
                NextPosition = BufStr.IndexOf(" ", NextPosition) + 1
                TextBox2.Text = Convert.ToByte(BufStr.Substring(NextPosition, BufStr.IndexOf(" ", NextPosition) - NextPosition))
                NextPosition = BufStr.IndexOf(" ", NextPosition) + 1
                TextBox1.Text = Convert.ToByte(BufStr.Substring(NextPosition, BufStr.IndexOf(" ", NextPosition) - NextPosition))
            Else
                ' The two error characters are concatenated and passed as a string, unlike the
                ' byte-buffer handlers, which convert them to a Byte first.
                MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Writes the three values back with pSMSP in the box order Button2 fills, TextBox3 first. The
    ''' text is sent as typed, with no check in this code.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim BufStr As String

        BufStr = New String(Chr(32), 128)
        If DCPHandle < 1 Then
            DCPHandle = DCProutine.usb_open()
        End If

        If DCProutine.SendCommand(DCPHandle, "pSMSP " + TextBox3.Text + " " + TextBox2.Text + " " + TextBox1.Text, BufStr, SentLen, ReplyLen, 30000) Then
            If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
            End If
        Else
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
        End If
    End Sub

    ''' <summary>
    ''' Sends mCM 1 2 and then mCM 2 5; the second is sent only after the first is acknowledged or
    ''' after the error-23 retry shown below succeeds. Any failure leaves the button red, and each
    ''' click first resets it to the default color.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        Button4.Enabled = False
        Button4.BackColor = Control.DefaultBackColor
        Cursor.Current = Cursors.WaitCursor

        Dim ByteBuffer(127) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim BufStr As String

        BufStr = New String(Chr(32), 128)
        If DCProutine.SendCommand(DCPHandle, "mCM 1 2", ByteBuffer, SentLen, ReplyLen, 10000) Then
            If ByteBuffer(ReplyLen - 1) = ACK Then
                If DCProutine.SendCommand(DCPHandle, "mCM 2 5", ByteBuffer, SentLen, ReplyLen, 10000) Then
                    If ByteBuffer(ReplyLen - 1) = ACK Then
                    Else
                        MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                        Button4.BackColor = Color.Red
                    End If
                Else
                    ' A second send that returns False turns the button red without a message.
                    Button4.BackColor = Color.Red
                End If
            Else
                ' Device error 23 on the first step is not reported. mCM 1 2 is sent once more,
                ' and only an error on that retry is shown; after it mCM 2 5 follows as above.
                If Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2)) = "23" Then
                    If DCProutine.SendCommand(DCPHandle, "mCM 1 2", ByteBuffer, SentLen, ReplyLen, 10000) Then
                        If ByteBuffer(ReplyLen - 1) <> ACK Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                            Button4.BackColor = Color.Red
                        ElseIf DCProutine.SendCommand(DCPHandle, "mCM 2 5", ByteBuffer, SentLen, ReplyLen, 10000) Then
                            If ByteBuffer(ReplyLen - 1) <> ACK Then
                                MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                                Button4.BackColor = Color.Red
                            End If
                        Else
                            Button4.BackColor = Color.Red
                        End If
                    Else
                        Button4.BackColor = Color.Red
                    End If
                Else
                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                    Button4.BackColor = Color.Red
                End If
            End If
        Else
            ' A failed first send is handled the same way: red, with no message.
            Button4.BackColor = Color.Red
        End If

        Button4.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Works in two phases. First, for each enabled track box, pSMT sets a value for that track and
    ''' eMb sends the box text; a device error is shown and the next step still runs, while a send
    ''' that returns False stops the handler. Second, for each checked box, new text is generated,
    ''' sent with eMb and followed by eMw; a device error in that phase turns the button red and
    ''' stops.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        Button5.Enabled = False
        Button5.BackColor = Control.DefaultBackColor
        Cursor.Current = Cursors.WaitCursor

        Dim ByteBuffer(127) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim BufStr As String

        BufStr = New String(Chr(32), 128)

        ' Colors are reset to white so that only tracks acknowledged in this click end up light
        ' green.
        TxtTrack1.BackColor = Color.White
        TxtTrack2.BackColor = Color.White
        TxtTrack3.BackColor = Color.White

        If TxtTrack1.Enabled = True Then
            If DCProutine.SendCommand(DCPHandle, "pSMT 1 1", BufStr, SentLen, ReplyLen, 30000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button5.Enabled = True
                Cursor.Current = Cursors.Default
                Return
            End If

            If DCProutine.SendCommand(DCPHandle, "eMb 1 " + TxtTrack1.Text, BufStr, SentLen, ReplyLen, 30000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button5.Enabled = True
                Cursor.Current = Cursors.Default
                Return
            End If
        End If


        If TxtTrack2.Enabled = True Then
            ' The second argument for track 2 depends on Vers1.Magnetic: Magnetic = 1 sends "pSMT
            ' 2 2" and Magnetic = 2 sends "pSMT 2 4". Tracks 1 and 3 use the fixed values 1 and 3.
            If DCProutine.SendCommand(DCPHandle, "pSMT 2 " + (Vers1.Magnetic * 2).ToString, BufStr, SentLen, ReplyLen, 30000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button5.Enabled = True
                Cursor.Current = Cursors.Default
                Return
            End If

            If DCProutine.SendCommand(DCPHandle, "eMb 2 " + TxtTrack2.Text, BufStr, SentLen, ReplyLen, 30000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button5.Enabled = True
                Cursor.Current = Cursors.Default
                Return
            End If
        End If

        If TxtTrack3.Enabled = True Then

            If DCProutine.SendCommand(DCPHandle, "pSMT 3 3", BufStr, SentLen, ReplyLen, 30000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button5.Enabled = True
                Cursor.Current = Cursors.Default
                Return
            End If

            If DCProutine.SendCommand(DCPHandle, "eMb 3 " + TxtTrack3.Text, BufStr, SentLen, ReplyLen, 30000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                End If
            Else
                MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
                Button5.Enabled = True
                Cursor.Current = Cursors.Default
                Return
            End If
        End If


        If CheckBox1.Checked = True Then
            ' Length example: with a 5-character serial the filler count is 76 - 5 - 1 = 70, so
            ' the serial, '=' and filler request 76 characters in total.
            TxtTrack1.Text = pGSN.SerialNumber & "=" & GenerateRndString(MagChar, 76 - pGSN.SerialNumber.Length - 1)

            ' A False return from this send does not stop the handler; the 10 ms wait and eMw
            ' still follow.
            If DCProutine.SendCommand(DCPHandle, "eMb 1 " + TxtTrack1.Text, BufStr, SentLen, ReplyLen, 5000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                    Button5.BackColor = Color.Red
                    Button5.Enabled = True
                    Cursor.Current = Cursors.Default
                    Return
                End If
            End If
            Wait_ms(10)
            If DCProutine.SendCommand(DCPHandle, "eMw 1", BufStr, SentLen, ReplyLen, 5000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                    Button5.BackColor = Color.Red
                    Button5.Enabled = True
                    Cursor.Current = Cursors.Default
                    Return
                Else
                    ' Light green is set only after eMw returns ACK.
                    TxtTrack1.BackColor = Color.LightGreen
                End If
            End If

        End If

        If CheckBox2.Checked = True Then
            ' The total length of track 2 depends on Vers1.Magnetic: 37 characters when it is 1
            ' and 69 otherwise. With a 5-character serial this gives 31 or 63 filler digits.
            If Vers1.Magnetic = 1 Then
                TxtTrack2.Text = pGSN.SerialNumber & "=" & GenerateRndString(MagNum, 37 - pGSN.SerialNumber.Length - 1)
            Else
                TxtTrack2.Text = pGSN.SerialNumber & "=" & GenerateRndString(MagNum, 69 - pGSN.SerialNumber.Length - 1)
            End If
            If DCProutine.SendCommand(DCPHandle, "eMb 2 " + TxtTrack2.Text, BufStr, SentLen, ReplyLen, 5000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                    Button5.BackColor = Color.Red
                    Button5.Enabled = True
                    Cursor.Current = Cursors.Default
                    Return
                End If
            End If
            Wait_ms(10)
            If DCProutine.SendCommand(DCPHandle, "eMw 2", BufStr, SentLen, ReplyLen, 5000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                    Button5.BackColor = Color.Red
                    Button5.Enabled = True
                    Cursor.Current = Cursors.Default
                    Return
                Else
                    TxtTrack2.BackColor = Color.LightGreen
                End If
            End If
        End If

        If CheckBox3.Checked = True Then
            ' Track 3 totals 104 characters with digit filler; a 5-character serial gives 98
            ' filler digits.
            TxtTrack3.Text = pGSN.SerialNumber & "=" & GenerateRndString(MagNum, 104 - pGSN.SerialNumber.Length - 1)
            If DCProutine.SendCommand(DCPHandle, "eMb 3 " + TxtTrack3.Text, BufStr, SentLen, ReplyLen, 5000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                    Button5.BackColor = Color.Red
                    Button5.Enabled = True
                    Cursor.Current = Cursors.Default
                    Return
                End If
            End If
            Wait_ms(10)
            If DCProutine.SendCommand(DCPHandle, "eMw 3", BufStr, SentLen, ReplyLen, 5000) Then
                If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                    MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                    Button5.BackColor = Color.Red
                    Button5.Enabled = True
                    Cursor.Current = Cursors.Default
                    Return
                Else
                    TxtTrack3.BackColor = Color.LightGreen
                End If
            End If
        End If

        Button5.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears the three track boxes and reads each checked track with eMr. The text is shown in
    ''' light green; a device error marks the box and the button red and stops the remaining reads.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Button6.Enabled = False
        Button6.BackColor = Control.DefaultBackColor
        Cursor.Current = Cursors.WaitCursor

        Dim ByteBuffer(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        Dim BufStr As String

        BufStr = New String(Chr(32), 128)

        TxtTrack1.BackColor = Color.White
        TxtTrack2.BackColor = Color.White
        TxtTrack3.BackColor = Color.White
        TxtTrack1.Text = ""
        TxtTrack2.Text = ""
        TxtTrack3.Text = ""
        ' Refresh paints the cleared boxes before the blocking reads, and the later Refresh calls
        ' show each track as soon as it arrives.
        Me.Refresh()

        If DCPHandle > 0 Then
            If CheckBox1.Checked = True Then
                If DCProutine.SendCommand(DCPHandle, "eMr 1", BufStr, SentLen, ReplyLen, 10000) Then
                    If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                        MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                        Button6.BackColor = Color.Red
                        TxtTrack1.BackColor = Color.Red
                        Button6.Enabled = True
                        Cursor.Current = Cursors.Default
                        Return
                    Else
                        ' The text shown is the whole buffer string without its last character,
                        ' not a cut at ReplyLen.
                        TxtTrack1.Text = BufStr.Substring(0, BufStr.Length - 1)
                        TxtTrack1.BackColor = Color.LightGreen
                        Me.Refresh()
                    End If
                End If
            End If
        Else
            ' Only this first DCPHandle check reports a closed connection. The two later checks
            ' skip silently, and since nothing here changes DCPHandle, they can only fail when
            ' this one has.
            MsgBox("USB communication KO. Press Open USB Communication after power OFF/ON")
            Button6.Enabled = True
            Cursor.Current = Cursors.Default
            Return
        End If
        If DCPHandle > 0 Then
            If CheckBox2.Checked = True Then
                If DCProutine.SendCommand(DCPHandle, "eMr 2", BufStr, SentLen, ReplyLen, 10000) Then
                    If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                        MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                        Button6.BackColor = Color.Red
                        TxtTrack2.BackColor = Color.Red
                        Button6.Enabled = True
                        Cursor.Current = Cursors.Default
                        Return
                    Else
                        TxtTrack2.Text = BufStr.Substring(0, BufStr.Length - 1)
                        TxtTrack2.BackColor = Color.LightGreen
                        Me.Refresh()
                    End If
                End If
            End If
        End If
        If DCPHandle > 0 Then
            If CheckBox3.Checked = True Then
                If DCProutine.SendCommand(DCPHandle, "eMr 3", BufStr, SentLen, ReplyLen, 10000) Then
                    If Asc(BufStr.Substring(ReplyLen - 1, 1)) <> ACK Then
                        MsgBox(DCPErrorCode(BufStr.Substring(ReplyLen - 3, 1) + BufStr.Substring(ReplyLen - 2, 1))) 'mandare codice errore
                        Button6.BackColor = Color.Red
                        TxtTrack3.BackColor = Color.Red
                        Button6.Enabled = True
                        Cursor.Current = Cursors.Default
                        Return
                    Else
                        TxtTrack3.Text = BufStr.Substring(0, BufStr.Length - 1)
                        TxtTrack3.BackColor = Color.LightGreen
                        Me.Refresh()
                    End If
                End If
            End If
        End If
        Button6.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sends mCM 5 2 and then mCM 2 7 when DCPHandle is positive. Only a device error on the second
    ''' command produces a message; other failures end the handler with no message or color change.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Button7.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Dim ByteBuffer(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer

        If DCPHandle > 0 Then
            If DCProutine.SendCommand(DCPHandle, "mCM 5 2", ByteBuffer, SentLen, ReplyLen, 10000) Then

                If ByteBuffer(ReplyLen - 1) = ACK Then
                    If DCProutine.SendCommand(DCPHandle, "mCM 2 7", ByteBuffer, SentLen, ReplyLen, 10000) Then

                        If ByteBuffer(ReplyLen - 1) = ACK Then
                        Else
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                        End If
                    End If
                End If
            Else

            End If
        End If
        Button7.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs two steps, mCM 1 2 then mCM 2 3. Error 23 on the first step or 33 on the second
    ''' triggers one repeat of that command. Any other device error on the first step is shown,
    ''' turns the button red and ends the handler, while on the second step it is only shown. A send
    ''' that returns False calls DCProutine.Recovery, with a message only if Recovery returns False.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Button8.Enabled = False
        Button8.BackColor = Control.DefaultBackColor
        Cursor.Current = Cursors.WaitCursor

        Dim ByteBuffer(63) As Byte
        Dim SentLen As Integer
        Dim ReplyLen As Integer
        TextBox4.Text = ""
        If DCProutine.SendCommand(DCPHandle, "mCM 1 2", ByteBuffer, SentLen, ReplyLen, 10000) Then
            If ByteBuffer(ReplyLen - 1) <> ACK Then

                ' The code is compared as two characters: the bytes for '2' and '3' match "23"
                ' with no numeric conversion.
                If Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2)) = "23" Then
                    If DCProutine.SendCommand(DCPHandle, "mCM 1 2", ByteBuffer, SentLen, ReplyLen, 10000) Then
                        If ByteBuffer(ReplyLen - 1) <> ACK Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                        End If
                    Else
                        If Not DCProutine.Recovery(DCPHandle) Then
                            MsgBox("USB communication lost, power off/on and retry")
                        End If
                    End If
                Else
                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                    Button8.Enabled = True
                    Button8.BackColor = Color.Red
                    Return
                End If

            End If
        Else
            ' Whether or not Recovery succeeds, the handler still goes on to mCM 2 3.
            If Not DCProutine.Recovery(DCPHandle) Then
                MsgBox("USB communication lost, power off/on and retry")
            End If

        End If

        If DCProutine.SendCommand(DCPHandle, "mCM 2 3", ByteBuffer, SentLen, ReplyLen, 5000) Then
            If ByteBuffer(ReplyLen - 1) <> ACK Then
                ' Error 33 gets one repeat, and any failure code on that repeat is shown.
                If Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2)) = "33" Then
                    If DCProutine.SendCommand(DCPHandle, "mCM 2 3", ByteBuffer, SentLen, ReplyLen, 5000) Then
                        If ByteBuffer(ReplyLen - 1) <> ACK Then
                            MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                        End If

                    Else
                        If Not DCProutine.Recovery(DCPHandle) Then
                            MsgBox("USB communication lost, power off/on and retry")
                        End If
                    End If
                Else
                    MsgBox(DCPErrorCode(Convert.ToByte(Chr(ByteBuffer(ReplyLen - 3)) & Chr(ByteBuffer(ReplyLen - 2))))) 'mandare codice errore
                End If
            End If
        Else
            If Not DCProutine.Recovery(DCPHandle) Then
                MsgBox("USB communication lost, power off/on and retry")
            End If
        End If
        Button8.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub
End Class
