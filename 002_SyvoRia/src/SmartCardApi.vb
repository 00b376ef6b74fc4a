' Wraps the WinScard.dll PC/SC functions for one smart card reader session: create a system-scope
' context, list readers, connect to a card, read its status and ATR, then disconnect. The card
' handle lives in the shared field hCard. SCconnect fills it, and SCStatus, SCATRCount and
' SCDisconnect reuse it, so a connect must succeed before those calls. Most wrappers return the
' raw PC/SC status code, with 0 (SCARD_SUCCESS) meaning success.
#Region "Usings"
Imports System
Imports System.Runtime.InteropServices
#End Region

Public Class SmartCardApi

    ''' <summary>
    ''' The ANSI ("A") entry points take VBByRefStr strings, so each String is passed as a writable
    ''' buffer whose current length is its capacity and which the native call can fill in place.
    ''' </summary>
    Declare Function SCardConnect Lib "WinScard.dll" Alias "SCardConnectA" (ByVal hContext As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef szReaderName As String, ByVal dwShareMode As Integer, ByVal dwPrefProtocol As Integer, ByRef hCard As IntPtr, ByRef ActiveProtocol As Integer) As Integer
    Declare Function SCardDisconnect Lib "WinScard.dll" (ByVal hCard As IntPtr, ByVal Disposition As Integer) As Integer
    Declare Function SCardEstablishContext Lib "WinScard.dll" (ByVal dwScope As UInteger, ByVal pvReserved1 As Integer, ByVal pvReserved2 As Integer, ByRef phContext As IntPtr) As Integer
    Declare Function SCardGetAttrib Lib "WinScard.dll" (ByVal hCard As IntPtr, ByVal AttrId As Integer, ByRef RecvBuff As Byte(), ByRef RecvBuffLen As Integer) As Integer
    Declare Function SCardListReaders Lib "WinScard.dll" Alias "SCardListReadersA" (ByVal hContext As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef mzGroup As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef ReaderList As String, ByRef pcchReaders As Integer) As Integer
    Declare Function SCardReleaseContext Lib "WinScard.dll" (ByVal hContext As IntPtr) As Integer
    Declare Function SCardStatus Lib "WinScard.dll" Alias "SCardStatusA" (ByVal hCard As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef szReaderName As String, ByRef pcchReaderLen As Integer, ByRef State As Integer, ByRef Protocol As Integer, ByVal ATR As Byte(), ByRef ATRLen As Integer) As Integer
    Declare Function SCardTransmit Lib "WinScard.dll" (ByVal hCard As IntPtr, ByVal pioSendRequest As Integer, ByVal sendbuff As Byte(), ByVal SendBuffLen As Integer, ByVal pioRecvRequest As Integer, ByVal RecvBuff As Byte(), ByRef RecvBuffLen As Integer) As Integer

    Friend Const SCARD_SCOPE_SYSTEM = 2
    Friend Const SCARD_SUCCESS = 0
    Friend Const SCARD_SHARE_SHARED = 2
    Friend Const SCARD_SHARE_EXCLUSIVE = 1
    Friend Const SCARD_SHARE_DIRECT = 3
    Friend Const SCARD_PROTOCOL_T0 = 1
    Friend Const SCARD_PROTOCOL_T1 = 2
    Friend Const SCARD_PROTOCOL_T0orT1 = 3
    Friend Const SCARD_PROTOCOL_RAW = 4
    ''' <summary>
    ''' These hex literals fit in 32 bits, so VB types them as negative Integer values; that lets
    ''' them be compared directly with the Integer codes the declares return.
    ''' </summary>
    Friend Const SCARD_W_REMOVED_CARD = &H80100069
    Friend Const SCARD_E_NO_READERS_AVAILABLE = &H8010002E
    Friend Const SCARD_E_UNKNOWN_READER = &H80100009
    ''' <summary>
    ''' Card state codes as reported by SCardStatus.
    ''' </summary>
    Friend Const SCARD_UNKNOWN = 0
    Friend Const SCARD_ABSENT = 1
    Friend Const SCARD_PRESENT = 2
    Friend Const SCARD_SWALLOWED = 3
    Friend Const SCARD_POWERED = 4
    Friend Const SCARD_NEGOTIABLE = 5
    Friend Const SCARD_SPECIFICMODE = 6
    Friend Const SCARD_LEAVE_CARD = 0
    Friend Const SCARD_RESET_CARD = 1
    Friend Const SCARD_UNPOWER_CARD = 2
    Friend Const SCARD_EJECT_CARD = 3

    ''' <summary>
    ''' Only one card handle is held for the whole class, so a second SCconnect replaces the first
    ''' handle.
    ''' </summary>
    Private Shared hCard As IntPtr

    Friend Shared Function SCEstablishContext(ByRef iCardContext As IntPtr) As Integer
        ' Establish a context to the smart card service
        ' need SCARD_SCOPE_SYSTEM=2
        SCEstablishContext = SCardEstablishContext(SCARD_SCOPE_SYSTEM, 0, 0, iCardContext)
    End Function

    Friend Shared Function SCListReaders(ByRef iCardContext As IntPtr, ByRef sReaderList As String) As Integer
        ' Get Smart Card READER List
        Dim mzGroup As String = New String("" & Chr(0))
        ' The caller must pre-size sReaderList, for example with a String of 1024 spaces; its
        ' length is the capacity handed to the call. The length written back stays in this local,
        ' so only the filled buffer and the status code reach the caller.
        Dim returnbufferlen As Integer = sReaderList.Length
        SCListReaders = SCardListReaders(iCardContext, mzGroup, sReaderList, returnbufferlen)
    End Function

    ''' <summary>
    ''' Connects in shared mode and lets the driver pick T=0 or T=1; the protocol that was chosen
    ''' stays in a local and is not returned.
    ''' </summary>
    Friend Shared Function SCconnect(ByRef iCardContext As IntPtr, ByVal ReaderName As String) As Integer
        ' Establish a connection to a card in a given reader in the list of readers
        Dim ActProtocol As Integer
        ' SCARD_PROTOCOL_T0orT1 = 3
        ' next SCARD_SHARE_SHARED = 2
        ' also available SCARD_SHARE_EXCLUSIVE = 1
        SCconnect = SCardConnect(iCardContext, ReaderName, SCARD_SHARE_SHARED, SCARD_PROTOCOL_T0orT1, hCard, ActProtocol)
    End Function

    ''' <summary>
    ''' ATR must already be allocated; its element count is passed as the buffer size.
    ''' </summary>
    Friend Shared Function SCStatus(ByVal ReaderName As String, ByRef ATR() As Byte) As Integer
        ' Get Smart Card ATR and other info
        Dim dwState As Integer
        Dim dwProtocol As Integer
        Dim ReaderLen As Integer
        ' The reader name's buffer holds ReaderName's characters.
        ReaderLen = ReaderName.Length
        SCStatus = SCardStatus(hCard, ReaderName, ReaderLen, dwState, dwProtocol, ATR, ATR.Count())
    End Function

    Friend Shared Function SCATRCount(ByVal ReaderName As String, ByVal ATR() As Byte, ByRef ATRlen As Integer) As Integer
        ' Get Smart Card ATR in accordance with ATR bytes
        Dim dwState As Integer
        Dim dwProtocol As Integer
        Dim ATRBytesLen As Integer
        Dim ReaderLen As Integer
        ReaderLen = ReaderName.Length
        ' The status code of this call is ignored; the function returns only the length the call
        ' writes into ATRBytesLen.
        SCardStatus(hCard, ReaderName, ReaderLen, dwState, dwProtocol, ATR, ATRBytesLen)
        SCATRCount = ATRBytesLen
    End Function

    ''' <summary>
    ''' SCARD_LEAVE_CARD leaves the card powered and untouched, and hCard keeps its old value
    ''' afterwards.
    ''' </summary>
    Friend Shared Function SCDisconnect() As Integer
        ' Terminate any connection to a card
        SCDisconnect = SCardDisconnect(hCard, SCARD_LEAVE_CARD)
    End Function

End Class
