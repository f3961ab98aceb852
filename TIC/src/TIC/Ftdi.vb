' Defines an application exception that carries a Reason code for a failed device operation. The
' code is set once in the constructor and read back with getReason. ToString turns it into a fixed
' name that callers can log or display.
Namespace TIC
''' <summary>An exception class that should be thrown under unrecoverable software conditions</summary>
Public Class FtdiException : Inherits ApplicationException

    ''' <summary>An enum of all possible states that should cause a throw of this exception class</summary>
    ''' <remarks></remarks>
    Public Enum Reason

        ''' <summary>
        ''' Numbering starts at 1 and each later member counts up from it, blank lines included, so
        ''' FT_OTHER_ERROR is 17, UNKNOWN_ERROR is 18 and READ_TIME_OUT is 28; a Reason of zero
        ''' matches no member.
        ''' </summary>
        FT_INVALID_HANDLE = 1
        FT_DEVICE_NOT_FOUND
        FT_DEVICE_NOT_OPENED
        FT_IO_ERROR
        FT_INSUFFICIENT_RESOURCES
        FT_INVALID_PARAMETER
        FT_INVALID_BAUD_RATE

        FT_DEVICE_NOT_OPENED_FOR_ERASE
        FT_DEVICE_NOT_OPENED_FOR_WRITE
        FT_FAILED_TO_WRITE_DEVICE
        FT_EEPROM_READ_FAILED
        FT_EEPROM_WRITE_FAILED
        FT_EEPROM_ERASE_FAILED
        FT_EEPROM_NOT_PRESENT
        FT_EEPROM_NOT_PROGRAMMED
        FT_INVALID_ARGS
        FT_OTHER_ERROR

        UNKNOWN_ERROR
        INCORRECT_HEADER_RECEIVED
        INCORRECT_FOOTER_RECEIVED
        INCORRECT_CHECKSUM_RECEIVED
        READ_FAIL
        NAK_RECEIVED
        BYTE_STUFFING_ERROR_RECEIVED
        READ_BYTE_LIMIT_REACHED
        WRITE_FAIL
        READ_TIME_OUT

    End Enum

    ''' <summary>
    ''' Assigned only in the constructor and never changed afterwards, so an instance keeps the
    ''' reason it was created with.
    ''' </summary>
    Private r As Reason

    ''' <summary>The Constructor</summary>
    ''' <param name="reas">The reason enum that identifies the Reason for Throw</param>
    Public Sub New(ByVal reas As Reason)

        ' No message argument is passed to the base, so the reason is exposed only through
        ' getReason and ToString.
        MyBase.New()
        r = reas
    End Sub


    ''' <summary>Retrieves the Reason property</summary>
    ''' <returns>The value of the Reason property</returns>
    Public Function getReason() As Reason
        Return r
    End Function


    ''' <summary>Overrides the inherited ToString method with the identified reason for the throw</summary>
    ''' <returns>The string representation of this class instance</returns>
    Public Overrides Function ToString() As String

        ' Each Case spells out the member name as a literal, so a new Reason member needs its own
        ' Case or it gets the Case Else text.
        Select Case r
            Case Reason.FT_DEVICE_NOT_FOUND
                Return "FT_DEVICE_NOT_FOUND"
            Case Reason.FT_DEVICE_NOT_OPENED
                Return "FT_DEVICE_NOT_OPENED"
            Case Reason.FT_INSUFFICIENT_RESOURCES
                Return "FT_INSUFFICIENT_RESOURCES"
            Case Reason.FT_INVALID_HANDLE
                Return "FT_INVALID_HANDLE"
            Case Reason.FT_INVALID_PARAMETER
                Return "FT_INVALID_PARAMETER"
            Case Reason.FT_INVALID_BAUD_RATE
                Return "FT_INVALID_BAUD_RATE"
            Case Reason.FT_DEVICE_NOT_OPENED_FOR_ERASE
                Return "FT_DEVICE_NOT_OPENED_FOR_ERASE"
            Case Reason.FT_DEVICE_NOT_OPENED_FOR_WRITE
                Return "FT_DEVICE_NOT_OPENED_FOR_WRITE"
            Case Reason.FT_FAILED_TO_WRITE_DEVICE
                Return "FT_FAILED_TO_WRITE_DEVICE"
            Case Reason.FT_INVALID_ARGS
                Return "FT_INVALID_ARGS"
            Case Reason.FT_OTHER_ERROR
                Return "FT_OTHER_ERROR"
            Case Reason.UNKNOWN_ERROR
                Return "UNKNOWN_ERROR"
            Case Reason.INCORRECT_HEADER_RECEIVED
                Return "INCORRECT_HEADER_RECEIVED"
            Case Reason.INCORRECT_FOOTER_RECEIVED
                Return "INCORRECT_FOOTER_RECEIVED"
            Case Reason.INCORRECT_CHECKSUM_RECEIVED
                Return "INCORRECT_CHECKSUM_RECEIVED"
            Case Reason.READ_FAIL
                Return "READ_FAIL"
            Case Reason.NAK_RECEIVED
                Return "NAK_RECEIVED"
            Case Reason.BYTE_STUFFING_ERROR_RECEIVED
                Return "BYTE_STUFFING_ERROR_RECEIVED"
            Case Reason.READ_BYTE_LIMIT_REACHED
                Return "READ_BYTE_LIMIT_REACHED"
            Case Reason.WRITE_FAIL
                Return "WRITE_FAIL"
            Case Reason.READ_TIME_OUT
                Return "READ_TIME_OUT"
            ' Reached by FT_IO_ERROR, FT_EEPROM_READ_FAILED, FT_EEPROM_WRITE_FAILED,
            ' FT_EEPROM_ERASE_FAILED, FT_EEPROM_NOT_PRESENT and FT_EEPROM_NOT_PROGRAMMED, which
            ' have no Case above, and by any value outside the enum, such as zero.
            Case Else
                Return "Not defined in Exception Sepecification"
        End Select

    End Function
End Class
End Namespace
