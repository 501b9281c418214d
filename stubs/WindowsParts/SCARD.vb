' Stand-in for SCARD, the smart-card reader calls over winscard that CheckInCard uses: a device that is
' not to be had here. Its readers are plain objects: PresentCard attaches a reader and lays a card
' with the given UID on it (Nothing takes the card away). A card answers the "get UID" command
' (FF CA 00 00 00) with its UID followed by the status 90 00.
Public NotInheritable Class SCARD
    Private Shared ReadOnly Readers As New Dictionary(Of String, Byte())
    Private Shared ReadOnly Atr As Byte() = {&H3B, &H80, &H80, &H1, &H1}
    Private Const Changed As UInteger = 2, Empty As UInteger = 16, Present As UInteger = 32, Timeout As UInteger = &H8010000AUI

    Public Class ReaderState
        Public szReader As String
        Public dwCurrentState As UInteger
        Public dwEventState As UInteger
        Public cbAtr As Integer
        Public rgbAtr As Byte() = New Byte(35) {}

        Public Sub New(reader As String)
            szReader = reader
        End Sub
    End Class

    Public Structure SCARD_IO_REQUEST
        Public dwProtocol As Integer
        Public cbPciLength As Integer
    End Structure

    ''' <summary>The card handles SCardConnect gave out that SCardDisconnect has not taken back.</summary>
    Private Shared ReadOnly Connected As New List(Of IntPtr)

    Public Shared ReadOnly Property OpenHandles As Integer
        Get
            SyncLock Readers
                Return Connected.Count
            End SyncLock
        End Get
    End Property

    Public Shared Sub PresentCard(reader As String, uid As Byte())
        SyncLock Readers
            Readers(reader) = uid
        End SyncLock
    End Sub

    Public Shared Function EstablishContext(scope As UInteger, reserved1 As IntPtr, reserved2 As IntPtr, ByRef context As IntPtr) As UInteger
        context = New IntPtr(1)
        Return 0
    End Function

    Public Shared Function ReleaseContext(context As IntPtr) As UInteger
        Return 0
    End Function

    ''' <summary>The reader names, each ended by a null character, and a null at the end.</summary>
    Public Shared Function ListReaders(context As IntPtr, groups As String, ByRef readerNames As String, ByRef length As UInteger) As UInteger
        Dim names As String
        SyncLock Readers
            names = String.Concat(Readers.Keys.Select(Function(r) r & vbNullChar)) & vbNullChar
        End SyncLock
        If readerNames IsNot Nothing Then readerNames = names
        length = CUInt(names.Length)
        Return 0
    End Function

    ''' <summary>
    ''' Waits up to timeout ms until a reader's state differs from its dwCurrentState. The pseudo reader
    ''' "\\?PNP?\NOTIFICATION" carries the number of readers in its upper 16 bits.
    ''' </summary>
    Public Shared Function GetStatusChange(context As IntPtr, timeout As UInteger, states As ReaderState(), count As Integer) As UInteger
        Dim waited = 0
        Do
            Dim anyChange = False
            SyncLock Readers
                For Each s In states.Take(count)
                    Dim uid As Byte() = Nothing
                    Dim now = If(s.szReader.StartsWith("\\?PnP?", StringComparison.OrdinalIgnoreCase), CUInt(Readers.Count) << 16,
                        If(Readers.TryGetValue(s.szReader, uid) AndAlso uid IsNot Nothing, Present, Empty))
                    If now <> (s.dwCurrentState And Not Changed) Then
                        s.dwEventState = now Or Changed
                        s.cbAtr = If(now = Present, Atr.Length, 0)
                        Array.Copy(Atr, s.rgbAtr, s.cbAtr)
                        anyChange = True
                    Else
                        s.dwEventState = s.dwCurrentState And Not Changed
                    End If
                Next
            End SyncLock
            If anyChange Then Return 0
            If waited >= timeout Then Return SCARD.Timeout
            Threading.Thread.Sleep(25)
            waited += 25
        Loop
    End Function

    Public Shared Function SCardConnect(context As IntPtr, reader As String, shareMode As Integer, preferredProtocols As Integer, ByRef card As IntPtr, ByRef activeProtocol As Integer) As UInteger
        SyncLock Readers
            Dim uid As Byte() = Nothing
            If Not Readers.TryGetValue(reader, uid) OrElse uid Is Nothing Then Return &H8010000CUI
            card = New IntPtr(Readers.Keys.ToList().IndexOf(reader) + 1)
            Connected.Add(card)
        End SyncLock
        activeProtocol = 2
        Return 0
    End Function

    Public Shared Function SCardDisconnect(card As IntPtr, disposition As Integer) As UInteger
        SyncLock Readers
            If Not Connected.Remove(card) Then Return &H80100003UI
        End SyncLock
        Return 0
    End Function

    Public Shared Function SCardTransmit(card As IntPtr, sendPci As SCARD_IO_REQUEST, sendBuffer As Byte(), sendLength As Integer, ByRef recvPci As SCARD_IO_REQUEST, recvBuffer As Byte(), ByRef recvLength As Integer) As UInteger
        Dim uid As Byte()
        SyncLock Readers
            Dim i = card.ToInt32() - 1
            If i < 0 OrElse i >= Readers.Count Then Return &H80100069UI
            uid = Readers.Values.ElementAt(i)
        End SyncLock
        If uid Is Nothing Then Return &H80100069UI
        Dim answer = If(sendBuffer.Take(sendLength).SequenceEqual(New Byte() {&HFF, &HCA, 0, 0, 0}), uid.Concat(New Byte() {&H90, 0}), New Byte() {&H6A, &H81})
        recvLength = answer.Count()
        answer.ToArray().CopyTo(recvBuffer, 0)
        Return 0
    End Function

    Public Shared Function ToHex(bytes As Byte(), separator As String) As String
        Return String.Join(separator, bytes.Select(Function(b) b.ToString("X2")))
    End Function
End Class
