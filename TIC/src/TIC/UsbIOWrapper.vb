Imports System.Threading
Imports Utilities.TicBuild

Namespace TIC
''' <summary>
''' Frames the camera's commands and replies over a UsbConnection. Both directions use one frame:
'''   STX(2) | data length (3 bytes, big-endian) | message id | type | data | ETX(3) | cs | 255 - cs
''' cs is the XOR of every byte before it. A request's type is its command number (or 10 / 84 for
''' pass-through frames) and its data the parameters; the reply echoes the message id, with type
''' ACK (6) and the reply data, or NAK (21) and none. Frames are delimited by their length, so no
''' byte is stuffed. writeRead's third argument is how many seconds the camera may stay silent
''' (0 takes the default), the fourth marks a picture packet and the fifth is its data length;
''' readData's second argument is the type of the pass-through frame whose answer it reads.
''' Each parameter goes out as its low eight bits, as on a byte link: 300 as 44, -1 as 255.
''' </summary>
Public Class UsbIOWrapper

    Private Const STX As Integer = 2
    Private Const ETX As Integer = 3
    Private Const ACK As Integer = 6
    Private Const NAK As Integer = 21
    Private Const TYPE_POSITION As Integer = 5
    Private Const HEADER_LENGTH As Integer = 6
    Private Const FOOTER_LENGTH As Integer = 3
    Private Const MAX_DATA_LENGTH As Integer = 80000
    Private Const DEFAULT_WAIT_SECONDS As Integer = 2

    Private conn As UsbConnection
    Private linkLock As New Object
    ''' <summary>
    ''' Bytes already taken from the driver that belong to the next frame.
    ''' </summary>
    Private received As New ArrayList
    Private messageId As Integer = 0
    ''' <summary>
    ''' Message id of the last frame built for each type, and of the frame whose answer is read.
    ''' </summary>
    Private frameIds As New Hashtable
    Private answeredId As Integer
    Private linkBaud As Integer

    Public Sub New(ByVal conn As UsbConnection)
        Me.conn = conn
        ' open() acts only from disconnected or problem, and a new link always needs its own
        ' handle.
        If ConnectionState.CurrentState <> ConnectionState.State.disconnected Then
            ConnectionState.CurrentState = ConnectionState.State.problem
        End If
        conn.open()
    End Sub

    Public Sub setBaud(ByVal baud As Integer)
        SyncLock linkLock
            conn.setBaud(baud)
            linkBaud = baud
        End SyncLock
    End Sub

    Public Sub setLineControl(ByVal lineControl As Integer)
        SyncLock linkLock
            conn.setLineControl(lineControl)
        End SyncLock
    End Sub

    Public Sub SetFlowControl(ByVal cts As Byte, ByVal rts As Byte, ByVal dtr As Byte, ByVal dsr As Byte, ByVal dcd As Byte, ByVal xonXoff As Byte)
        SyncLock linkLock
            conn.setFlowControl(cts, rts, dtr, dsr, dcd, xonXoff)
        End SyncLock
    End Sub

    Public Sub getBaudRateconfig()
        SyncLock linkLock
            conn.getBaudRateconfig()
        End SyncLock
    End Sub

    Public Sub dispose()
        SyncLock linkLock
            received.Clear()
            conn.close()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sends writePayload (command number first) and puts only the reply's data bytes into
    ''' readPayload. A picture packet is read at Config.imageDownloadBaudRate when one is set.
    ''' </summary>
    Public Sub writeRead(ByVal writePayload As ArrayList, ByVal readPayload As ArrayList, ByVal waitSeconds As Integer, ByVal picturePacket As Boolean, ByVal packetLength As Integer)
        Dim frame As New ArrayList
        Dim i As Integer
        For i = 1 To writePayload.Count - 1
            frame.Add(CByte(CInt(writePayload(i)) And 255))
        Next
        SyncLock linkLock
            readPayload.Clear()
            addRS232Header(CInt(writePayload(0)), frame)
            answeredId = messageId
            addRS232Footer(frame)
            addChecksum(frame)
            send(frame)
            If picturePacket And Config.imageDownloadBaudRate > 0 And Config.imageDownloadBaudRate <> linkBaud Then
                ' Newer camera firmware acknowledges at the link rate before it switches.
                If Config.waitForACKtoSwitchBaudRate AndAlso CInt(take(1, waitSeconds)(0)) <> ACK Then
                    fail(SiLabsException.Reason.NAK_RECEIVED)
                End If
                conn.setBaud(Config.imageDownloadBaudRate)
                Try
                    readReply(readPayload, waitSeconds, packetLength)
                Finally
                    conn.setBaud(linkBaud)
                End Try
            Else
                readReply(readPayload, waitSeconds, IIf(picturePacket, packetLength, 0))
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads the camera's answer to the last pass-through frame of the given type.
    ''' </summary>
    Public Sub readData(ByVal readPayload As ArrayList, ByVal type As Integer, ByVal picturePacket As Boolean, ByVal packetLength As Integer)
        SyncLock linkLock
            readPayload.Clear()
            answeredId = CInt(frameIds(type))
            readReply(readPayload, 0, IIf(picturePacket, packetLength, 0))
        End SyncLock
    End Sub

    ''' <summary>
    ''' The camera's verdict on the DSP block it was sent: ACK when burnt, NAK (21) to resend it.
    ''' </summary>
    Public Function dspUpLoadResult() As Integer
        SyncLock linkLock
            Return readFrame(New ArrayList, 0, 0)
        End SyncLock
    End Function

    ''' <summary>
    ''' Raw write of bytes already framed; written returns how many went out. An empty segment
    ''' sends nothing.
    ''' </summary>
    Public Sub writeDataSegment(ByVal segment As ArrayList, ByRef written As Integer)
        written = 0
        If segment.Count = 0 Then Return
        SyncLock linkLock
            send(segment)
        End SyncLock
        written = segment.Count
    End Sub

    Public Sub flushReadBuffer()
        SyncLock linkLock
            received.Clear()
            conn.flushReadBuffer()
        End SyncLock
    End Sub

    Public Sub flushWriteBuffer()
        SyncLock linkLock
            conn.flushWriteBuffer()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Puts the frame header in front of the data already in the list, with a new message id.
    ''' </summary>
    Public Sub addRS232Header(ByVal type As Integer, ByVal list As ArrayList)
        SyncLock linkLock
            messageId = messageId Mod 255 + 1
            list.InsertRange(0, New Integer() {STX, (list.Count >> 16) And 255, (list.Count >> 8) And 255, list.Count And 255, messageId, type})
            frameIds(type) = messageId
        End SyncLock
    End Sub

    Public Sub addRS232Footer(ByVal list As ArrayList)
        list.Add(ETX)
    End Sub

    Private Sub addChecksum(ByVal list As ArrayList)
        Dim checkSum As Integer = 0
        Dim value As Object
        For Each value In list
            checkSum = checkSum Xor CInt(value)
        Next
        list.Add(checkSum)
        list.Add(255 - checkSum)
    End Sub

    Private Sub send(ByVal bytes As ArrayList)
        If conn.writeData(bytes) <> bytes.Count Then
            fail(SiLabsException.Reason.NOT_ALL_DATA_REQUESTED_WAS_WRITTEN)
        End If
    End Sub

    Private Sub readReply(ByVal readPayload As ArrayList, ByVal waitSeconds As Integer, ByVal packetLength As Integer)
        If readFrame(readPayload, waitSeconds, packetLength) = NAK Then
            Throw New SiLabsException(SiLabsException.Reason.NAK_RECEIVED)
        End If
    End Sub

    ''' <summary>
    ''' Reads and checks one frame answering answeredId, puts its data into data and
    ''' returns its type (ACK or NAK). A packetLength above 0 is the data length the frame must have.
    ''' </summary>
    Private Function readFrame(ByVal data As ArrayList, ByVal waitSeconds As Integer, ByVal packetLength As Integer) As Integer
        Dim header As ArrayList = take(HEADER_LENGTH, waitSeconds)
        Dim length As Integer = CInt(header(1)) << 16 Or CInt(header(2)) << 8 Or CInt(header(3))
        Dim type As Integer = CInt(header(TYPE_POSITION))
        If CInt(header(0)) <> STX Or (type <> ACK And type <> NAK) Then fail(SiLabsException.Reason.INCORRECT_HEADER_RECEIVED)
        If length > MAX_DATA_LENGTH Then fail(SiLabsException.Reason.READ_BYTE_LIMIT_REACHED)
        If CInt(header(4)) <> answeredId Then fail(SiLabsException.Reason.INCORRECT_MESSAGE_ID_RECEIVED)
        If packetLength > 0 And type = ACK And length <> packetLength Then fail(SiLabsException.Reason.READ_EXPECTED_FOOTER)

        Dim body As ArrayList = take(length + FOOTER_LENGTH, waitSeconds)
        If CInt(body(length)) <> ETX Then fail(SiLabsException.Reason.INCORRECT_FOOTER_RECEIVED)
        Dim checkSum As Integer = 0
        Dim i As Integer
        For i = 0 To HEADER_LENGTH - 1
            checkSum = checkSum Xor CInt(header(i))
        Next
        For i = 0 To length
            checkSum = checkSum Xor CInt(body(i))
        Next
        If CInt(body(length + 1)) <> checkSum Or CInt(body(length + 2)) <> 255 - checkSum Then
            fail(SiLabsException.Reason.INCORRECT_CHECKSUM_RECEIVED)
        End If
        data.AddRange(body.GetRange(0, length))
        Return type
    End Function

    ''' <summary>
    ''' Takes count bytes from the link, waiting while the camera sends. waitSeconds of silence
    ''' (0 for the default) end in READ_TIME_OUT.
    ''' </summary>
    Private Function take(ByVal count As Integer, ByVal waitSeconds As Integer) As ArrayList
        Dim chunk As ArrayList
        Dim lastByte As DateTime = DateTime.Now
        If waitSeconds <= 0 Then waitSeconds = DEFAULT_WAIT_SECONDS
        Do While received.Count < count
            If conn.getReadQueueLength() >= 1 Then
                chunk = New ArrayList
                conn.readData(chunk)
                received.AddRange(chunk)
                lastByte = DateTime.Now
            ElseIf DateTime.Now.Subtract(lastByte).TotalSeconds >= waitSeconds Then
                fail(SiLabsException.Reason.READ_TIME_OUT)
            Else
                Thread.Sleep(1)
            End If
        Loop
        take = New ArrayList(received.GetRange(0, count))
        received.RemoveRange(0, count)
    End Function

    ''' <summary>
    ''' Drops the rest of a bad or late frame, then throws.
    ''' </summary>
    Private Sub fail(ByVal reason As SiLabsException.Reason)
        received.Clear()
        conn.flushReadBuffer()
        Throw New SiLabsException(reason)
    End Sub

End Class
End Namespace
