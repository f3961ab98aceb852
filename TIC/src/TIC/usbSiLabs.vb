' Wraps two Silicon Labs native libraries behind the UsbConnection interface:
' CP210xManufacturing.dll reads and writes device configuration (vendor and product IDs, the baud
' table, reset), and SiUSBXp.dll opens the data channel and moves bytes. Both paths pick the last
' enumerated device and keep its handle in the one deviceHandle field. Each native result is
' stored in the shared status field, and a nonzero code is mostly turned into a SiLabsException.
' The eeprom calls expect eepromOpen first and eepromClose or eepromReset last. Data calls expect
' open first, which also applies timeouts through initialise, then close at the end; open and
' close read and update the shared ConnectionState, so a call made in the wrong state does
' nothing.
Namespace TIC
Public Class UsbSiLabs
    Implements UsbConnection

    ''' <summary>
    ''' A VB Structure is laid out sequentially, so the order and types of these fields are the
    ''' layout handed to the native baud-rate configuration calls; reordering or retyping them
    ''' changes what the DLL reads and writes.
    ''' </summary>
    Public Structure baudConfig
        Public BaudGen As UInt16
        Public Timer0Reload As UInt16
        Public Prescaler As Byte
        Public BaudRate As Integer
    End Structure

    'counters
    Private writeCount As Integer = 0
    ''' <summary>
    ''' Running total of bytes taken out of read buffers in readData; writeData keeps the matching
    ''' total in writeCount.
    ''' </summary>
    Private readCount As Integer = 0

    'generic
    Private Const SI_RETURN_SERIAL_NUMBER As Integer = &H0
    Private Const SI_RETURN_DESCRIPTION As Integer = &H1
    Private Const SI_RETURN_LINK_NAME As Integer = &H2
    Private Const SI_RETURN_VID As Integer = &H3
    Private Const SI_RETURN_PID As Integer = &H4

    'read status
    Private Const SI_SUCCESS As Integer = &H0
    Private Const SI_RX_NO_OVERRUN As Integer = &H0
    Private Const SI_RX_EMPTY As Integer = &H0
    ''' <summary>
    ''' Besides its queue meaning, this value is compared against call results in readData, both
    ''' flush methods and writeData, where a result of 1 is flushed rather than thrown.
    ''' </summary>
    Private Const SI_RX_OVERRUN As Integer = &H1
    Private Const SI_RX_READY As Integer = &H2

    'device interface
    Private Const SI_MAX_DEVICE_STRLEN As Integer = &H100
    Private Const SI_MAX_READ_SIZE As Integer = &H10000
    Private Const SI_MAX_WRITE_SIZE As Integer = &H1000

    'device handles
    Private deviceHandle As Integer


    'status
    Private status As Integer = 0
    ''' <summary>
    ''' Each native call's result lands in status and is compared with this; zero is the success
    ''' code checked throughout.
    ''' </summary>
    Private Const STATUS_OK As Integer = 0

    'CP210X
    Private Const CP2102_SUPPORTTED_BAUDRATES As Integer = 31

    'eeprom interface functions
    Private Declare Function CP210x_Open Lib "CP210xManufacturing.dll" (ByVal numDevices As Integer, ByRef deviceHandle As Integer) As Integer
    Private Declare Function CP210x_Close Lib "CP210xManufacturing.dll" (ByVal deviceHandle As Integer) As Integer
    Private Declare Function CP210x_SetVid Lib "CP210xManufacturing.dll" (ByVal deviceHandle As Integer, ByVal vid As UInt16) As Integer
    Private Declare Function CP210x_SetPid Lib "CP210xManufacturing.dll" (ByVal deviceHandle As Integer, ByVal pid As UInt16) As Integer
    Private Declare Function CP210x_Reset Lib "CP210xManufacturing.dll" (ByVal deviceHandle As Integer) As Integer
    Private Declare Function CP210x_SetBaudRateConfig Lib "CP210xManufacturing.dll" (ByVal deviceHandle As Integer, ByRef baudConfigData As baudConfig) As Integer
    Private Declare Function CP210x_GetNumDevices Lib "CP210xManufacturing.dll" (ByRef numDevices As Integer) As Integer
    Private Declare Function CP210x_GetProductString Lib "CP210xManufacturing.dll" (ByVal deviceNum As Integer, ByVal deviceString As String, ByVal options As Integer) As Integer
    Private Declare Function CP210x_GetDeviceVid Lib "CP210xManufacturing.dll" (ByVal deviceHandle As Integer, ByRef vid As Int16) As Integer
    Private Declare Function CP210x_GetDevicePid Lib "CP210xManufacturing.dll" (ByVal deviceHandle As Integer, ByRef pid As Int16) As Integer
    Private Declare Function CP210x_GetBaudRateConfig Lib "CP210xManufacturing.dll" (ByVal deviceHandle As Integer, ByRef baudConfigData As baudConfig) As Integer

    'device interface functions
    Private Declare Function SI_GetNumDevices Lib "SiUSBXp.dll" Alias _
        "SI_GetNumDevices" (ByRef numDevices As Integer) As Integer
    Private Declare Function SI_GetProductString Lib "SiUSBXp.dll" Alias _
        "SI_GetProductString" (ByVal deviceNum As Integer, ByVal deviceString _
        As String, ByVal options As Integer) As Integer
    Private Declare Function SI_Open Lib "SiUSBXp.dll" Alias _
        "SI_Open" (ByVal numDevices As Integer, ByRef deviceHandle As Integer) As Integer
    Private Declare Function SI_Close Lib "SiUSBXp.dll" Alias _
        "SI_Close" (ByVal deviceHandle As Integer) As Integer
    Private Declare Function SI_Read Lib "SiUSBXp.dll" (ByVal deviceHandle As Integer, ByRef lpvBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesReturned As Integer, ByVal lpOverlapped As Integer) As Integer
    Private Declare Function SI_Write Lib "SiUSBXp.dll" (ByVal deviceHandle As Integer, ByRef lpvBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesReturned As Integer, ByVal lpOverlapped As Integer) As Integer
    Private Declare Function SI_FlushBuffers Lib "SiUSBXp.dll" (ByVal deviceHandle As Integer, ByVal write As Byte, ByVal read As Byte) As Integer
    Private Declare Function SI_SetTimeouts Lib "SiUSBXp.dll" (ByVal ReadTimeout As Integer, ByVal WriteTimeout As Integer) As Integer
    Private Declare Function SI_GetTimeouts Lib "SiUSBXp.dll" (ByRef ReadTimeout As Integer, ByRef WriteTimeout As Integer) As Integer
    Private Declare Function SI_CheckRXQueue Lib "SiUSBXp.dll" (ByVal deviceHandle As Integer, ByRef NumBytesInQueue As UInt32, ByRef QueueStatus As UInt32) As Integer
    Private Declare Function SI_SetBaudRate Lib "SiUSBXp.dll" (ByVal deviceHandle As Integer, ByVal baud As Integer) As Integer
    Private Declare Function SI_SetLineControl Lib "SiUSBXp.dll" (ByVal deviceHandle As Integer, ByVal lineControl As Int16) As Integer
    Private Declare Function SI_SetFlowControl Lib "SiUSBXp.dll" (ByVal deviceHandle As Integer, ByVal CTS_MASKCODE As Byte, ByVal RTS_MASKCODE As Byte, ByVal DTR_MASKCODE As Byte, ByVal DSR_MASKCODE As Byte, ByVal DCD_MASKCODE As Byte, ByVal FLOWXONXOFF As Byte) As Integer


#Region "eeprom Interface Functions"

    ''' <summary>
    ''' Opens a configuration handle into deviceHandle, which the other eeprom methods use until
    ''' eepromClose or eepromReset.
    ''' </summary>
    Public Sub eepromOpen() Implements UsbConnection.eepromOpen

        'open the last device for eeprom operations
        Dim numDevices As Integer
        status = CP210x_GetNumDevices(numDevices)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))
        ' Indexes run from 0 to numDevices - 1, so the highest index is opened; with no devices -1
        ' is passed and only a nonzero status from the DLL raises an exception.
        status = CP210x_Open(numDevices - 1, deviceHandle)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

    End Sub

    Public Sub eepromClose() Implements UsbConnection.eepromClose

        'close the device handle
        status = CP210x_Close(deviceHandle)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

    End Sub

    ''' <summary>
    ''' Resets before closing because closing releases deviceHandle, which the reset call needs.
    ''' </summary>
    Public Sub eepromReset() Implements UsbConnection.eepromReset

        'reset and close device
        CP210x_Reset(deviceHandle)
        status = CP210x_Close(deviceHandle)

    End Sub

    Public Function eepromGetVendorID() As String Implements UsbConnection.eepromGetVendorID

        Dim vidbuf As Int16
        status = CP210x_GetDeviceVid(deviceHandle, vidbuf)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

        ' The value is read as Int16, so the x4 format gives its 16-bit two's-complement hex: 4660
        ' becomes "0x1234" and -1 becomes "0xFFFF".
        eepromGetVendorID = "0x" & vidbuf.ToString("x4").ToUpper

    End Function

    Public Function eepromGetProductID() As String Implements UsbConnection.eepromGetProductID

        Dim pidbuf As Int16

        status = CP210x_GetDevicePid(deviceHandle, pidbuf)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

        eepromGetProductID = "0x" & pidbuf.ToString("x4").ToUpper

    End Function

    Public Sub eepromSetProductID(ByVal pidnum As UInt16) Implements UsbConnection.eepromSetProductID

        status = CP210x_SetPid(deviceHandle, pidnum)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

    End Sub

    Public Sub eepromSetVendorID(ByVal vidnum As UInt16) Implements UsbConnection.eepromSetVendorID

        status = CP210x_SetVid(deviceHandle, vidnum)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

    End Sub

#End Region 'end of eeprom interface functions

    Public Function open() As Long Implements UsbConnection.open

        Dim numDevices As Integer
        Dim myException As SiLabsException
        ' Only a disconnected or problem state starts an open; in any other state the call returns
        ' without touching the device.
        If ConnectionState.CurrentState = ConnectionState.State.disconnected _
        Or ConnectionState.CurrentState = ConnectionState.State.problem Then
            'attemp get handles
            Log.write("Attempting USB Open...")
            status = SI_GetNumDevices(numDevices)
            ' Opens the last enumerated device, index numDevices - 1, as eepromOpen does; only
            ' this call's status is checked.
            status = SI_Open(numDevices - 1, deviceHandle)
            If Not status = STATUS_OK Then
                myException = New SiLabsException(CType(status, SiLabsException.Reason))
                Log.write("Open Failed " & myException.ToString & " [HANDLE=" & deviceHandle.ToString() & "]")
                ' GetSetting reads the TIC/USB/Handle entry from the application's registry
                ' settings and logs an empty string when none is saved.
                Log.write("Last Saved Good Handle=" & GetSetting("TIC", "USB", "Handle", ""))
                Throw myException
            End If
            'if open is successful initialize the device
            Me.initialise()
            Log.write("USB Opened successfully")
            ConnectionState.CurrentState = ConnectionState.State.connected
        End If

    End Function

    Public Sub close() Implements UsbConnection.close

        'attempt to close connection to device
        Dim myException As SiLabsException
        ' Only the connected and connected_no_response states close; a failed close throws before
        ' the state changes, so it still reads as open.
        If ConnectionState.CurrentState = ConnectionState.State.connected _
        Or ConnectionState.CurrentState = ConnectionState.State.connected_no_response Then
            Log.write("Attempting USB Close...")
            status = SI_Close(deviceHandle)
            If Not status = STATUS_OK Then
                myException = New SiLabsException(CType(status, SiLabsException.Reason))
                Log.write("Close Failed " & myException.ToString & " [HANDLE=" & deviceHandle.ToString() & "]")
                Throw myException
            End If
            Log.write("USB Closed successfully")
            ConnectionState.CurrentState = ConnectionState.State.disconnected
        End If

    End Sub

    Public Function getReadQueueLength() As Integer Implements UsbConnection.getReadQueueLength

        'find out how many bytes are available for reading
        Dim numBytesInQueue As UInt32
        Dim queueStatus As UInt32
        status = SI_CheckRXQueue(deviceHandle, numBytesInQueue, queueStatus)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))
        ' A count above Integer.MaxValue raises an OverflowException.
        Return CInt(numBytesInQueue)

    End Function

    ''' <summary>
    ''' SI_SetTimeouts takes no handle, so the 1000 read and write timeouts are set at library level
    ''' rather than on deviceHandle alone.
    ''' </summary>
    Public Sub initialise() Implements UsbConnection.initialise

        'set read and write timeouts
        Dim dummy As Int16 = &H809
        status = SI_SetTimeouts(1000, 1000)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

    End Sub

    ''' <summary>
    ''' Reads exactly the bytes the driver reports as queued and appends them to dataStore, so a
    ''' caller can poll repeatedly and build up a message.
    ''' </summary>
    Public Sub readData(ByRef dataStore As ArrayList) Implements UsbConnection.readData

        Dim bytesRead As Long = 0
        Dim buffer() As Byte
        Dim byteCounter As Integer

        'get array size of bytes waiting to be read
        Dim bufferLength As Long = Me.getReadQueueLength()
        ' A queue length of n gives indexes 0 to n-1; an empty queue gives no data.
        If bufferLength = 0 Then Return
        ' Example: 5 queued bytes give a 5-byte array; its first element is passed to SI_Read by
        ' reference as the start of the buffer, with bufferLength as its size.
        ReDim buffer(bufferLength - 1)

        'read all available bytes from the comms port
        status = SI_Read(deviceHandle, buffer(0), bufferLength, bytesRead, 0)

        'check read results status
        'on any error flush the read buffer; an overrun is not reported
        If status <> STATUS_OK Then
            Me.flushReadBuffer()
            ' A result equal to SI_RX_OVERRUN still reaches the count check below, so an overrun
            ' with a short read still throws READ_TIME_OUT.
            If status <> SI_RX_OVERRUN Then
                Throw New SiLabsException(CType(status, SiLabsException.Reason))
            End If
        End If

        'if we did not get all the requested bytes then report error
        If bytesRead <> bufferLength Then
            ' Example: 5 requested but 3 returned flushes the driver's receive side so leftover
            ' bytes do not lead the next read, then throws.
            Me.flushReadBuffer()        'flush read buffer on read error
            Throw New SiLabsException(SiLabsException.Reason.READ_TIME_OUT)
        End If

        'add read bytes to buffer
        ' Bytes are appended after whatever the caller's list already holds.
        For byteCounter = 0 To UBound(buffer)
            dataStore.Add(buffer(byteCounter))
        Next

        For byteCounter = 0 To UBound(buffer)
            readCount += 1
            ' Each pass adds one to readCount; Count - bufferLength + byteCounter indexes the
            ' bytes just appended, e.g. a list of 10 plus 5 new gives Count 15 and indexes 10 to
            ' 14.
            buffer(byteCounter) = CByte(dataStore.Item(dataStore.Count - bufferLength + byteCounter))
        Next

    End Sub

#Region "SiLabs Specific"

    Public Sub setBaud(ByVal baud As Integer) Implements UsbConnection.setBaud

        status = SI_SetBaudRate(deviceHandle, baud)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

    End Sub

    Public Sub setLineControl(ByVal lineControl As Integer) Implements UsbConnection.setLineControl

        ' CType to Int16 is checked, so a value outside -32768 to 32767 throws OverflowException
        ' before the driver is called.
        status = SI_SetLineControl(deviceHandle, CType(lineControl, Int16))
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

    End Sub

    Public Sub setFlowControl(ByVal ctsMaskCode As Byte, ByVal rtsMaskCode As Byte, ByVal dtrMaskCode As Byte, ByVal dsrMaskCode As Byte, ByVal dcdMaskCode As Byte, ByVal flowXonXoff As Byte) Implements UsbConnection.setFlowControl

        ' Arguments pass in the declared order CTS, RTS, DTR, DSR, DCD, then XON/XOFF; swapping
        ' them changes which line each code applies to.
        status = SI_SetFlowControl(deviceHandle, ctsMaskCode, rtsMaskCode, dtrMaskCode, dsrMaskCode, dcdMaskCode, flowXonXoff)
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

    End Sub

#End Region 'SiLabs specific

    Public Sub flushReadBuffer() Implements UsbConnection.flushReadBuffer

        'flushes all bytes from the usb driver
        status = SI_FlushBuffers(deviceHandle, 0, 1)
        ' The flags go write then read, so 0, 1 clears only the receive side; a result equal to
        ' SI_RX_OVERRUN is tolerated as in readData.
        If status <> STATUS_OK Then
            If status <> SI_RX_OVERRUN Then
                Throw New SiLabsException(CType(status, SiLabsException.Reason))
            End If
        End If

    End Sub

    Public Sub flushWriteBuffer() Implements UsbConnection.flushWriteBuffer

        'flushes all bytes from the usb driver
        status = SI_FlushBuffers(deviceHandle, 1, 0)
        ' Mirrors flushReadBuffer with flags 1, 0, which clears only the transmit side.
        If status <> STATUS_OK Then
            If status <> SI_RX_OVERRUN Then
                Throw New SiLabsException(CType(status, SiLabsException.Reason))
            End If
        End If

    End Sub

    Public Sub getBaudRateconfig() Implements UsbConnection.getBaudRateconfig

        ' An upper bound of CP2102_SUPPORTTED_BAUDRATES gives 32 entries, indexes 0 to 31; the
        ' first element is passed by reference as the start of the table.
        Dim baudConfigData(CP2102_SUPPORTTED_BAUDRATES) As baudConfig

        status = CP210x_GetBaudRateConfig(deviceHandle, baudConfigData(0))
        If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))

        ' Only the last entry is checked: if it does not already hold 625000, it gets the fixed
        ' generator, prescaler and reload values and the table is written back, so a device
        ' already set up is not rewritten.
        If Not (baudConfigData(CP2102_SUPPORTTED_BAUDRATES).BaudRate = 625000) Then
            baudConfigData(CP2102_SUPPORTTED_BAUDRATES).BaudGen = Convert.ToUInt16(&HFFDA)
            baudConfigData(CP2102_SUPPORTTED_BAUDRATES).BaudRate = 625000
            baudConfigData(CP2102_SUPPORTTED_BAUDRATES).Prescaler = 1
            baudConfigData(CP2102_SUPPORTTED_BAUDRATES).Timer0Reload = Convert.ToUInt16(&H8AD0)
            status = CP210x_SetBaudRateConfig(deviceHandle, baudConfigData(0))
            If status <> STATUS_OK Then Throw New SiLabsException(CType(status, SiLabsException.Reason))
        End If

    End Sub

    Public Function writeData(ByRef payload As ArrayList) As Integer Implements UsbConnection.writeData

        'write bytes to the stream
        Dim writeCount As Integer
        ' Upper bound Count - 1 gives one byte per payload item; CByte throws if an item cannot be
        ' converted into the range 0 to 255.
        Dim buffer(payload.Count - 1) As Byte
        Dim i As Long
        For i = 0 To payload.Count - 1
            ' Me.writeCount is the running total of bytes staged for writing; the local writeCount
            ' declared above receives the count the driver reports as written.
            Me.writeCount += 1
            buffer(CInt(i)) = CByte(payload.Item(CInt(i)))
        Next
        status = SI_Write(deviceHandle, buffer(0), payload.Count, writeCount, 0)

        If status = STATUS_OK Then
            ' A short write, e.g. 8 of 10 bytes, flushes the driver's transmit side before
            ' throwing.
            If writeCount <> payload.Count Then
                Me.flushWriteBuffer()       'flush write buffer on write error
                Throw New SiLabsException(SiLabsException.Reason.NOT_ALL_DATA_REQUESTED_WAS_WRITTEN)
            End If
            Return writeCount
            'if result is a write overrun then flush the buffer
        ElseIf status = SI_RX_OVERRUN Then
            ' An overrun result flushes the transmit side instead of throwing.
            Me.flushWriteBuffer()       'flush write buffer on write error
        Else 'some other error has occured
            Throw New SiLabsException(CType(status, SiLabsException.Reason))
        End If

    End Function

End Class 'usbSiLabs
End Namespace
