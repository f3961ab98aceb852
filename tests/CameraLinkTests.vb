Imports TIC
Imports Utilities.TicBuild
Imports Utilities.Conversion.DataType

''' <summary>
''' The camera link as the program joins it: Notify.connect and TicCommands, through UsbIOWrapper
''' and UsbSiLabs, to the stand-in camera in stubs/camera (its libraries beside the tests).
''' </summary>
Public Class CameraLinkTests

    ''' <summary>
    ''' The main window's link; the window makes it when it loads.
    ''' </summary>
    Private Shared Function notifier() As Notify
        ' Show runs first so the main window has loaded and made its link before getNotifier is
        ' read.
        GuiFactory.getInstance().Show()
        Return GuiFactory.getInstance().getNotifier()
    End Function

    ''' <summary>
    ''' Fails the test at once unless connect(False) leaves the shared ConnectionState connected,
    ''' then hands back the shared TicCmdObj that every test drives.
    ''' </summary>
    Private Shared Function connect() As TicCommands
        notifier().connect(False)
        Assert.Equal(ConnectionState.State.connected, ConnectionState.CurrentState)
        Return Notify.TicCmdObj
    End Function

    <Fact>
    Public Sub ConnectChecksTheCameraIdentity()
        Assert.True(connect().isConnected())
        Dim link As UsbConnection = notifier().USBConnectionObj
        Assert.Equal("0x0FD3", link.eepromGetVendorID())
        Assert.Equal("0x0103", link.eepromGetProductID())
        Assert.Equal("P7150", Config.model)
        ' The eeprom close lets the handle go, and the next connect opens another.
        link.eepromClose()
        ' With the handle let go, the next eeprom read must throw SiLabsException; the connect
        ' after it opens the link again so later tests find it connected.
        Assert.Throws(Of SiLabsException)(Function() link.eepromGetVendorID())
        connect()
    End Sub

    ''' <summary>
    ''' The driver read adds what is queued after what the list holds; nothing queued adds nothing.
    ''' </summary>
    <Fact>
    Public Sub ReadAddsTheQueuedBytesToTheList()
        connect()
        Dim link As UsbConnection = notifier().USBConnectionObj
        ' The list starts with one byte so the test can tell that readData appends instead of
        ' replacing; with nothing queued, the first read leaves the count at 1.
        Dim got As New ArrayList(New Byte() {7})
        link.readData(got)
        Assert.Equal(1, got.Count)
        ' cmd 85 framed as UsbIOWrapper frames it: STX, length 0, id 1, type 85, ETX, XOR 85 and 255 - 85
        link.writeData(New ArrayList(New Byte() {2, 0, 0, 0, 1, 85, 3, 85, 170}))
        ' The frame just written makes the camera queue a reply, which this second read adds after
        ' the 7 already held.
        link.readData(got)
        ' Only the first eight elements are compared: the kept 7 and the first seven bytes of the
        ' reply, with anything after them unchecked.
        Assert.Equal(New Object() {CByte(7), CByte(2), CByte(0), CByte(0), CByte(4), CByte(1), CByte(6), CByte(&H1B)}, got.GetRange(0, 8).ToArray())
    End Sub

    <Fact>
    Public Sub CameraGoesBackToVideo()
        ' Passes as long as showVideoOnCam returns without throwing.
        connect().showVideoOnCam()
    End Sub

    <Fact>
    Public Sub ConnectWithoutCameraEndsDisconnected()
        ' With TIC_STUB_NO_CAMERA set, connect is expected to end disconnected rather than throw;
        ' the Finally clears the variable whatever happens so later connects are unaffected.
        Environment.SetEnvironmentVariable("TIC_STUB_NO_CAMERA", "1")
        Try
            notifier().connect(False)
            Assert.Equal(ConnectionState.State.disconnected, ConnectionState.CurrentState)
        Finally
            Environment.SetEnvironmentVariable("TIC_STUB_NO_CAMERA", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ParameterPageWrittenIsReadBack()
        Dim cmd As TicCommands = connect()
        Dim page As New ArrayList
        cmd.getParameterTable(0, page)
        ' The first element is dropped here and from the read back below, so only the elements
        ' after it are compared.
        page.RemoveAt(0)
        ' the shutter's motor/solenoid bit, as frmEngineering changes it
        page(3) = CByte(page(3) Xor &H10)
        ' Copied to an array before the write, so the expected values cannot follow any change
        ' setParameterTable makes to the list.
        Dim written As Object() = page.ToArray()
        cmd.setParameterTable(0, page)
        Dim back As New ArrayList
        cmd.getParameterTable(0, back)
        back.RemoveAt(0)
        Assert.Equal(written, back.ToArray())
    End Sub

    <Fact>
    Public Sub PictureDownloadKeepsTheHeaderDate()
        Dim cmd As TicCommands = connect()
        ' Makes sure picture 1 exists before it is read twice, once raw and once parsed.
        If cmd.getnumPics() = 0 Then cmd.captureImage()
        Dim packet As New ArrayList
        ' Reads picture 1's raw packet through the wrapper so its header bytes can be compared
        ' with what getPicture parses from the same picture.
        notifier().USBWrapperObj.writeRead(New ArrayList(New Integer() {7, 1, 0}), packet, 1, True, 38436)
        Dim image As TicImage = cmd.getPicture(1)
        ' Each header byte is decoded with BytetoBCD; the year byte holds only the years past
        ' 2000, so 2000 is added, and byte 20 is not compared.
        Assert.Equal(2000 + BytetoBCD(packet(17)), image.Header.DateYears)
        Assert.Equal(BytetoBCD(packet(18)), image.Header.DateMonths)
        Assert.Equal(BytetoBCD(packet(19)), image.Header.DateDays)
        Assert.Equal(BytetoBCD(packet(21)), image.Header.TimeHours)
        ' 76800 is 320 × 240, one temperature for each pixel.
        Assert.Equal(76800, image.Temperature.Count)
    End Sub

    <Fact>
    Public Sub RefusedCommandEndsInNak()
        Dim cmd As TicCommands = connect()
        ' The test expects setCameraMode(4) to be refused and the refusal to surface as a
        ' SiLabsException whose reason is NAK_RECEIVED, not as any other failure.
        Dim ex As SiLabsException = Assert.Throws(Of SiLabsException)(Sub() cmd.setCameraMode(4))
        Assert.Equal(SiLabsException.Reason.NAK_RECEIVED, ex.getReason())
    End Sub

    <Theory>
    <InlineData("checksum", SiLabsException.Reason.INCORRECT_CHECKSUM_RECEIVED)>
    <InlineData("footer", SiLabsException.Reason.INCORRECT_FOOTER_RECEIVED)>
    <InlineData("id", SiLabsException.Reason.INCORRECT_MESSAGE_ID_RECEIVED)>
    <InlineData("header", SiLabsException.Reason.INCORRECT_HEADER_RECEIVED)>
    <InlineData("length", SiLabsException.Reason.READ_BYTE_LIMIT_REACHED)>
    <InlineData("silent", SiLabsException.Reason.READ_TIME_OUT)>
    Public Sub CorruptReplyEndsInItsReason(ByVal fault As String, ByVal reason As SiLabsException.Reason)
        ' ConnectionState is shared by every test, so it is saved here and put back in the
        ' Finally, and a failure on the spoiled link cannot leave a changed state behind.
        Dim state As ConnectionState.State = ConnectionState.CurrentState
        Try
            ' Built straight on a CorruptLink, apart from Notify, so the main window's connection
            ' is never touched.
            Dim cmd As New TicCommands(New UsbIOWrapper(New CorruptLink(fault)))
            Dim ex As SiLabsException = Assert.Throws(Of SiLabsException)(Sub() cmd.getCameraUSBIdentification())
            Assert.Equal(reason, ex.getReason())
        Finally
            ConnectionState.CurrentState = state
        End Try
    End Sub

    ''' <summary>
    ''' Answers each request with a four-byte reply frame spoiled as asked.
    ''' </summary>
    Private Class CorruptLink
        Implements UsbConnection

        Private fault As String
        Private reply As New ArrayList

        Public Sub New(ByVal fault As String)
            Me.fault = fault
        End Sub

        Public Function writeData(ByRef payload As ArrayList) As Integer Implements UsbConnection.writeData
            ' Answers with a fixed eleven-byte frame that echoes the request's byte 4 at index 4,
            ' then appends the XOR of all eleven and 255 minus it; for an echoed 1 the XOR is 6,
            ' so 6 and 249 follow.
            Dim frame As New ArrayList(New Integer() {2, 0, 0, 4, CInt(payload(4)), 6, 1, 2, 3, 4, 3})
            Dim checkSum As Integer = 0
            For Each b As Integer In frame
                checkSum = checkSum Xor b
            Next
            frame.Add(checkSum)
            frame.Add(255 - checkSum)
            ' Each fault changes one thing: the checksum's low bit, the footer at index 10, the
            ' echoed id plus one, the first byte, the byte at index 1, or the whole frame emptied;
            ' any other text leaves the frame as built.
            Select Case fault
                Case "checksum" : frame(11) = checkSum Xor 1
                Case "footer" : frame(10) = 4
                Case "id" : frame(4) = CInt(payload(4)) + 1
                Case "header" : frame(0) = 0
                Case "length" : frame(1) = 2
                Case "silent" : frame.Clear()
            End Select
            For Each b As Integer In frame
                reply.Add(CByte(b))
            Next
            ' Reports every payload byte as written.
            Return payload.Count
        End Function

        ''' <summary>
        ''' The reply waits in the list until readData or flushReadBuffer empties it, so the queue
        ''' length is simply its count.
        ''' </summary>
        Public Function getReadQueueLength() As Integer Implements UsbConnection.getReadQueueLength
            Return reply.Count
        End Function

        Public Sub readData(ByRef payload As ArrayList) Implements UsbConnection.readData
            ' Appends to what the caller's list already holds, as ReadAddsTheQueuedBytesToTheList
            ' expects of the driver read, then empties the queue so each reply is read once.
            payload.AddRange(reply)
            reply.Clear()
        End Sub

        Public Function open() As Long Implements UsbConnection.open
            Return 0
        End Function

        Public Sub close() Implements UsbConnection.close
        End Sub
        Public Sub initialise() Implements UsbConnection.initialise
        End Sub
        Public Sub setBaud(ByVal baud As Integer) Implements UsbConnection.setBaud
        End Sub
        Public Sub flushReadBuffer() Implements UsbConnection.flushReadBuffer
            reply.Clear()
        End Sub
        Public Sub flushWriteBuffer() Implements UsbConnection.flushWriteBuffer
        End Sub
        Public Function eepromGetVendorID() As String Implements UsbConnection.eepromGetVendorID
            Return ""
        End Function
        Public Function eepromGetProductID() As String Implements UsbConnection.eepromGetProductID
            Return ""
        End Function
        Public Sub eepromSetVendorID(ByVal vidnum As UInt16) Implements UsbConnection.eepromSetVendorID
        End Sub
        Public Sub eepromSetProductID(ByVal pidnum As UInt16) Implements UsbConnection.eepromSetProductID
        End Sub
        Public Sub eepromOpen() Implements UsbConnection.eepromOpen
        End Sub
        Public Sub eepromClose() Implements UsbConnection.eepromClose
        End Sub
        Public Sub eepromReset() Implements UsbConnection.eepromReset
        End Sub
        Public Sub setLineControl(ByVal lineControl As Integer) Implements UsbConnection.setLineControl
        End Sub
        Public Sub setFlowControl(ByVal CTS_MASKCODE As Byte, ByVal RTS_MASKCODE As Byte, ByVal DTR_MASKCODE As Byte, ByVal DSR_MASKCODE As Byte, ByVal DCD_MASKCODE As Byte, ByVal FLOWXONXOFF As Byte) Implements UsbConnection.setFlowControl
        End Sub
        Public Sub getBaudRateconfig() Implements UsbConnection.getBaudRateconfig
        End Sub
    End Class

End Class
