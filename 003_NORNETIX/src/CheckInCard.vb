' Watches the smart card readers on a background thread and turns each newly presented card into a
' check-in. StartThread runs Run, which opens a card context and builds a state array holding the
' plug-and-play pseudo reader plus each known reader. It then waits on that array in 250 ms
' slices. A change on the pseudo reader reloads the names through GetReaderList and rebuilds the
' array. A card arriving on a reader is connected and sent one command, and the reply becomes a
' hex id that is looked up in Bruger_a and handed to Planread_new_login and CheckIn. The worker
' thread shares readerNames and lastCardFound with callers of ReaderCount and GetEnumerator, and
' bStopThread ends both loops.
Imports System.Configuration.Install
Imports System.Web.UI
Imports Independentsoft.Exchange
Imports Newtonsoft.Json
Imports System.ServiceModel.Description
Imports System.Threading.Thread

Public Class CheckInCard

    ''' <summary>
    ''' Card handle filled by SCardConnect for the card being read, reused for every card in turn.
    ''' </summary>
    Dim nCard As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Protocol chosen by SCardConnect, copied into both IO request structures before the transmit.
    ''' </summary>
    Dim activeProtocol As Int32 = 0
    Dim thread As System.Threading.Thread
    Private readerNames As New List(Of String)
    ''' <summary>
    ''' Reader name to hex ATR of the card last handled there; set to "" when the reader reports no
    ''' card, so the same card is read again after it is removed and put back.
    ''' </summary>
    Private lastCardFound As New Dictionary(Of String, String)
    Public Sub StartThread()
        ' Only one worker exists at a time: a running one is stopped before a new one is created.
        If (Me.thread IsNot Nothing) Then Me.StopThread()
        Me.thread = New Threading.Thread(AddressOf Me.Run)
        Me.thread.IsBackground = True
        ' Cleared before Start, since Run's loops exit at once while it is True (its default).
        Me.bStopThread = False
        Me.thread.Start()
    End Sub
    Public Sub StopThread()
        Me.bStopThread = True
        If (Me.thread IsNot Nothing) Then
            Me.bStopThread = True
            'give the thread a chance to stop gracefully
            Threading.Thread.Sleep(50)
        End If
        ' Held in a local because Run's Finally sets Me.thread to Nothing while the thread ends.
        Dim t As System.Threading.Thread = Me.thread
        If (t IsNot Nothing) Then t.Abort()
        If (t IsNot Nothing) Then t.Join()
        Me.thread = Nothing
    End Sub
    Public ReadOnly Property ReaderCount As Integer
        Get
            Return Me.readerNames.Count
        End Get
    End Property

    Public Sub Refresh()
        ' Run clears Me.thread when it exits, including when the context cannot be opened, so
        ' Refresh restarts a worker that has stopped.
        If (Me.thread Is Nothing) Then Me.StartThread()
    End Sub

    Public Event ListChanged As VoidDelegate
    ''' <summary>
    ''' Both events are raised from inside Run, which StartThread runs on a background thread.
    ''' </summary>
    Public Event CardPresented As CardPresented

    Public bStopThread As Boolean = True
    Public Sub Run()
        With Me
            Dim hContext As IntPtr = IntPtr.Zero
            Dim rv As UInt32 = 0
            Try
                ' If this fails, thread is cleared and the Finally still runs; hContext is still
                ' zero, so nothing is released.
                rv = SCARD.EstablishContext(2, IntPtr.Zero, IntPtr.Zero, hContext)
                If (rv <> 0) Then
                    Me.thread = Nothing
                    Exit Sub
                End If
                Dim dwState As UInt32 = 0

                Do While Not Me.bStopThread

                    ' VB sizes by upper bound, so ReaderCount + 1 slots: with 2 readers, index 0
                    ' is the pseudo reader and 1 and 2 are the readers.
                    Dim rgReaderStates(Me.ReaderCount) As SCARD.ReaderState
                    rgReaderStates(0) = New SCARD.ReaderState("\\?PNP?\NOTIFICATION")
                    rgReaderStates(0).dwCurrentState = dwState
                    Dim i As Integer = 0
                    'create the array of watched readers
                    If (readerNames IsNot Nothing) Then
                        For Each rdrName As String In readerNames
                            i += 1
                            rgReaderStates(i) = New SCARD.ReaderState(rdrName)
                            ' A current state of 0 makes the first wait report each reader's
                            ' present state, so a card already lying on a reader is handled.
                            rgReaderStates(i).dwCurrentState = 0
                        Next
                    End If

                    While Not Me.bStopThread
                        ' The array is passed in and out; each slot's dwEventState is filled for
                        ' the loop below.
                        rv = SCARD.GetStatusChange(hContext, 250, rgReaderStates, rgReaderStates.Length)
                        ' This one return code just repeats the wait; any other nonzero value
                        ' rebuilds the context.
                        If (rv = 2148532234) Then Continue While
                        If (rv <> 0) Then
                            ' A failed wait gets a new context after a pause; the reader list is
                            ' emptied and dwState reset so the pseudo reader reports the list again.
                            If (hContext <> IntPtr.Zero) Then SCARD.ReleaseContext(hContext)
                            hContext = IntPtr.Zero
                            Threading.Thread.Sleep(250)
                            ' If this fails hContext stays zero, so the next wait fails as well
                            ' and the release, pause and retry repeat every 250 ms until a context
                            ' is obtained.
                            If (SCARD.EstablishContext(2, IntPtr.Zero, IntPtr.Zero, hContext) <> 0) Then hContext = IntPtr.Zero
                            readerNames.Clear()
                            dwState = 0
                            Continue Do
                        End If
                        Dim bChanged As Boolean = False
                        For i = 0 To rgReaderStates.Length - 1
                            ' Bit 2 of dwEventState is the changed flag described below; slots
                            ' without it are skipped.
                            If ((rgReaderStates(i).dwEventState And 2) <> 0) Then
                                'the status has changed on this reader (or card has been inserted or removed)

                                If (i = 0) Then
                                    'the first reader in the array is the \\?PnP?\Notification pseudo reader. 
                                    'if its status has changed a new reader has been attached or one removed.
                                    'update the state and let'em know.
                                    dwState = rgReaderStates(0).dwEventState
                                    ' The group name is given with a double null ending.
                                    Dim newList As List(Of String) = GetReaderList(hContext, "SCard$AllReaders" & vbNullChar & vbNullChar)
                                    If (newList Is Nothing) Then
                                        readerNames.Clear()
                                    Else
                                        ' Either way bChanged leads to Continue Do, which rebuilds
                                        ' the array from the new list; after a Clear only the
                                        ' pseudo reader is watched.
                                        readerNames = newList
                                    End If
                                    RaiseEvent ListChanged()
                                    bChanged = True
                                Else
                                    'the event was in some other reader...

                                    rgReaderStates(i).dwCurrentState = rgReaderStates(i).dwEventState

                                    ' Bit 32 is the card-present flag; any changed state without
                                    ' it falls to the Else that resets lastCardFound.
                                    If ((rgReaderStates(i).dwEventState And 32) <> 0) Then
                                        'there is now a card present

                                        Dim rgAtr As Byte() = New Byte(rgReaderStates(i).cbAtr - 1) {}
                                        For ii As Integer = 0 To rgAtr.Length - 1
                                            rgAtr(ii) = rgReaderStates(i).rgbAtr(ii)
                                        Next
                                        Dim sAtr As String = SCARD.ToHex(rgAtr, "")
                                        Dim lastAtr As String
                                        lastCardFound.TryGetValue(rgReaderStates(i).szReader, lastAtr)
                                        ' TryGetValue leaves lastAtr Nothing for an unseen reader,
                                        ' so a first card always differs; a repeat report of the
                                        ' same card is ignored.
                                        If (sAtr <> lastAtr) Then
                                            'this is a new card; there...
                                            lastCardFound(rgReaderStates(i).szReader) = sAtr

                                            SCARD.SCardConnect(hContext, rgReaderStates(i).szReader, 2, 3, nCard, activeProtocol)
                                            Dim pioSendPci = New SCARD.SCARD_IO_REQUEST()
                                            pioSendPci.dwProtocol = activeProtocol

                                            'It's also important to specify the exact size of the structure.
                                            'See the remarks section for Marshal.SizeOf and View the FAQ's on using PC/SC 
                                            'for more information.
                                            pioSendPci.cbPciLength = System.Runtime.InteropServices.Marshal.SizeOf(pioSendPci)

                                            Dim SendBytes() As Byte = {&HFF, &HCA, &H0, &H0, &H0}
                                            Dim RecvBuff(255) As Byte
                                            ' Passed in as the buffer size, 256; SCardTransmit
                                            ' replaces it with the reply length used below.
                                            Dim RecvLen As Int32 = RecvBuff.Length


                                            Dim pioRecvPci = New SCARD.SCARD_IO_REQUEST()
                                            pioRecvPci.dwProtocol = activeProtocol
                                            pioRecvPci.cbPciLength = System.Runtime.InteropServices.Marshal.SizeOf(pioRecvPci)

                                            '4) Communicate with smart card.
                                            rv = CType(SCARD.SCardTransmit(nCard, pioSendPci, SendBytes,
                                            SendBytes.Length, pioRecvPci, RecvBuff, RecvLen), UInt32)
                                            ' The card is let go of (0, leave it as it is) once read,
                                            ' before the next card's connect takes nCard.
                                            SCARD.SCardDisconnect(nCard, 0)

                                            If rv = 0 Then

                                                ' Bytes {&H04, &HA1, &H3F} give "04-A1-3F", then
                                                ' "04A13F".
                                                Dim cardId As String = BitConverter.ToString(RecvBuff, 0, RecvLen).Replace("-", "")
                                                Dim hasData As Int32 = -1
                                                ' Needs at least 5 hex characters: a 2-byte reply
                                                ' ("04A1") is not looked up.
                                                If cardId.Length > 4 Then
                                                    Dim ds As DataSet _
                                                       = SQL_con("select Top 1 * from Bruger_a where CardId = '" & cardId & "'",
                                                                 "Tekst", "MTTKoderDGV_CellContentClick", Nothing, False, True, "", "")
                                                    ' Top 1 returns at most one row, so the Else means
                                                    ' the card is unknown and its id is stored for
                                                    ' registration.
                                                    If ds.Tables("Tekst").Rows.Count = 1 Then
                                                        hasData = ds.Tables("Tekst").Rows(0).Item("Id1")
                                                    Else
                                                        Planread_new_login.CheckInNewCardUID = cardId
                                                        CheckIn.CheckInNewCardUID = cardId
                                                    End If
                                                End If
                                                ' -1 marks no match; a found Id1 is checked in on
                                                ' both Planread_new_login and CheckIn.
                                                If hasData > -1 Then
                                                    Planread_new_login.CheckId1In(hasData)
                                                    CheckIn.CheckId1In(hasData)
                                                End If
                                            End If

                                            ' Raised for every new card, whether or not the
                                            ' transmit or lookup succeeded.
                                            RaiseEvent CardPresented(rgReaderStates(i).szReader, rgAtr)
                                        End If
                                    Else
                                        lastCardFound(rgReaderStates(i).szReader) = ""
                                    End If

                                End If
                            End If
                        Next
                        ' A reader-list change rebuilds the array; otherwise the inner wait reuses
                        ' it with the updated current states.
                        If (bChanged) Then Continue Do
                    End While
                Loop

            Catch ef As Exception
                ' StopThread ends the thread with Abort, so that exception is expected and not
                ' traced.
                If Not TypeOf ef Is Threading.ThreadAbortException Then System.Diagnostics.Trace.TraceError(ef.ToString())
                Exit Sub
            Finally
                If (hContext <> IntPtr.Zero) Then SCARD.ReleaseContext(hContext)
                Me.thread = Nothing
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Returns Nothing on either ListReaders failure, which the caller turns into an empty reader
    ''' list.
    ''' </summary>
    Private Function GetReaderList(hContext As IntPtr, sGroup As String) As List(Of String)
        With Me
            Dim rv As UInt32 = 0
            Dim nBytesRet As UInt32 = 0

            ' The first call passes no buffer and only gets the needed length in nBytesRet.
            rv = SCARD.ListReaders(hContext, sGroup, Nothing, nBytesRet)
            If (rv <> 0) Then
                Return Nothing

            End If
            'allocat the buffer and get the reader names...
            Dim buff As New String(" "c, nBytesRet)
            rv = SCARD.ListReaders(hContext, sGroup, buff, nBytesRet)
            If (rv <> 0) Then
                Return Nothing
            End If
            ' Names come back null-separated with a trailing double null: "A" & vbNullChar & "B" &
            ' vbNullChar & vbNullChar splits to A, B, "", "" and the loop below keeps A and B.
            Dim list = New List(Of String)(buff.Split(ChrW(0)))
            Dim i As Integer = 0
            While i < list.Count
                If (list(i).Trim().Length > 0) Then
                    i += 1
                Else
                    ' i is not advanced after a removal because the next item has moved into slot
                    ' i.
                    list.RemoveAt(i)
                End If
            End While
            Return list

        End With
    End Function

#Region "IEnumerable Support"
    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of String)
        ' Enumerates the list readerNames holds at the time; Run clears that list or replaces it
        ' with a new one when readers change.
        Return Me.readerNames.GetEnumerator()
    End Function

#End Region


    Private hCard As Int32

    Private Protocol As Int32

    Public connActive As Boolean = False

    Private readername As String = "ACS ACR122 0"

    ' reader variables
    Public SendBuff(0 To 262) As Byte
    ''' <summary>
    ''' Run declares its own local 256-byte RecvBuff, so it does not fill this 263-byte field.
    ''' </summary>
    Public RecvBuff(0 To 262) As Byte
    Public SendLen As Integer
    Public RecvLen As Integer
    Public nBytesRet As Integer
    Public reqType As Integer
    Public Aprotocol As Integer
    Public dwProtocol As Integer
    Public cbPciLength As Integer


End Class
