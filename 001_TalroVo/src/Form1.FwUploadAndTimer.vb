' Builds a USB firmware upload frame from a "DCODE " file and provides a shared one-shot timer for
' timeouts. Timer_ms arms the timer for callers that poll TimeElapsed, while Wait_ms blocks by
' pumping UI messages until the tick handler sets the flag.
Imports System.IO
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Uploads a firmware file over USB. A valid file starts with "DCODE " and has a 16-byte header;
  ''' only the bytes after the header are sent. Returns True when the USB transfer took the frame
  ''' (res not 0).
  ''' </summary>
  Friend Function SendFw(fd As OpenFileDialog) As Boolean
    Dim SentLen As Integer
    Dim FwLen() As Byte
    ReDim FwLen(4)
    Dim idx As Integer
    Dim res As Integer
    Dim cks As Byte
    Dim FwStream As New FileStream(fd.FileName, FileMode.Open, FileAccess.Read)
    Dim reader As New BinaryReader(FwStream)
    Dim fw() As Byte = reader.ReadBytes(FwStream.Length)
    cks = 0
    reader.Close()
    If System.Text.Encoding.ASCII.GetString(fw, 0, 6) = "DCODE " Then
      ' The frame is ESC, the six-byte tag, a four-byte length, the payload, a checksum and CR, so
      ' a 20-byte file gives 4 payload bytes and a 17-byte frame.
      Dim data(fw.Count - 4) As Byte
      data(0) = ESC
      Array.Copy(Encoding.Default.GetBytes("DCODE "), 0, data, 1, 6)
      FwLen = BitConverter.GetBytes(fw.Count - 16)
      ' Reversing on little-endian hosts sends the length most significant byte first.
      If BitConverter.IsLittleEndian Then Array.Reverse(FwLen)
      Array.Copy(FwLen, 0, data, 7, 4)
      Array.Copy(fw, 16, data, 11, fw.Count - 16)
      ' The checksum is the XOR of the payload bytes only, leaving out the 16-byte header.
      For idx = 16 To fw.Count - 1 Step 1
        cks = cks Xor fw(idx)
      Next
      data(data.Count - 2) = cks
      data(data.Count - 1) = CR
      res = DCProutine.SendFileToUsb(DCPHandle, data, data.Count, SentLen, 1000)
      reader.Close()
      FwStream.Close()
      Return res <> 0
    Else
      MsgBox("The file " & fd.SafeFileName & " is not a valid fw file")
      Return False
    End If
  End Function

  Friend Shared WithEvents DCPTimer As New Timer
  Friend Shared TimeElapsed As Boolean = False
  Friend Shared DCPErrorCode() As String = DCProutine.DCPErrorCode
  Friend Shared Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles DCPTimer.Tick
    ' Stopping here makes each arm yield at most one tick.
    DCPTimer.Stop()
    TimeElapsed = True
  End Sub
  Friend Shared Sub Timer_ms(Optional ByVal TimeOut_ms As Integer = 0)
    DCPTimer.Stop()
    ' Clearing the flag before rearming keeps a flag set by an earlier tick from ending the new
    ' timeout.
    TimeElapsed = False
    If TimeOut_ms <> 0 Then
      DCPTimer.Interval = TimeOut_ms
      DCPTimer.Start()
    End If
  End Sub
  Friend Shared Sub Wait_ms(Optional ByVal TimeOut_ms As Integer = 0)
    DCPTimer.Stop()
    TimeElapsed = False
    If TimeOut_ms <> 0 Then
      DCPTimer.Interval = TimeOut_ms
      DCPTimer.Start()
    End If
    Do
      Cursor.Current = Cursors.WaitCursor
      ' The tick is delivered through the message loop, so pumping it here is what lets
      ' TimeElapsed become True.
      Application.DoEvents()
    Loop While (TimeElapsed = False)
    Cursor.Current = Cursors.Default
  End Sub
End Class
