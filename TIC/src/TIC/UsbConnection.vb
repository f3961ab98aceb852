' Declares what a USB serial link must provide: opening and closing, reads and writes through
' ArrayList payloads, baud, line and flow control, buffer flushing, and EEPROM access to the
' vendor and product IDs.
Option Strict On
Option Explicit On 
Namespace TIC
Public Interface UsbConnection
    Function open() As Long
    Sub close()
    Function writeData(ByRef payload As ArrayList) As Integer
    Function getReadQueueLength() As Integer
    ''' <summary>
    ''' Fills the caller's list through ByRef rather than returning a new one.
    ''' </summary>
    Sub readData(ByRef payload As ArrayList)
    Sub initialise()
    Sub setBaud(ByVal baud As Integer)
    Sub flushReadBuffer()
    Sub flushWriteBuffer()
    Function eepromGetVendorID() As String
    Function eepromGetProductID() As String
    ''' <summary>
    ''' IDs are written as 16-bit numbers but read back as strings.
    ''' </summary>
    Sub eepromSetVendorID(ByVal vidnum As UInt16)
    Sub eepromSetProductID(ByVal pidnum As UInt16)
    Sub eepromOpen()
    Sub eepromClose()
    Sub eepromReset()
    Sub setLineControl(ByVal lineControl As Integer)

    Sub setFlowControl(ByVal CTS_MASKCODE As Byte, ByVal RTS_MASKCODE As Byte, ByVal DTR_MASKCODE As Byte, ByVal DSR_MASKCODE As Byte, ByVal DCD_MASKCODE As Byte, ByVal FLOWXONXOFF As Byte)
    Sub getBaudRateconfig()
End Interface
End Namespace
