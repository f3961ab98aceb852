' Exception that carries a Reason code and turns it into a localized message only when ToString is
' called. The message is looked up in the TIC.LanguageStrings resources of the assembly containing
' gui. The reason's number is then appended, so the text is also identifiable when a resource is
' missing.
Namespace TIC
Public Class SiLabsException
    Inherits ApplicationException
    Private r As Reason
    Private LocRM As System.Resources.ResourceManager

    Public Sub New(ByVal reas As Reason)
        ' Each exception builds its own ResourceManager, and no lookup happens until ToString.
        LocRM = New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

        r = reas
    End Sub

    Public Function getReason() As Reason
        Return r
    End Function


    Public Overrides Function ToString() As String
        Dim theErrorString As String
        Select Case r
            Case Reason.SI_DEVICE_NOT_FOUND
                theErrorString = LocRM.GetString("ExceptionCameraNotConnected")
            ' Ranges rely on declaration order: this covers values 1 to 15, so reordering members
            ' of Reason would change which message applies.
            Case Reason.SI_INVALID_HANDLE To Reason.NOT_ALL_DATA_REQUESTED_WAS_WRITTEN
                theErrorString = LocRM.GetString("ExceptionUSBError") 'standar si labs errors should not happen
            ' Covers 16 to 21, from the header error through the byte stuffing error.
            Case Reason.INCORRECT_HEADER_RECEIVED To Reason.BYTE_STUFFING_ERROR_RECEIVED
                theErrorString = LocRM.GetString("ExceptionCameraDataCorrupt")
            Case Reason.NAK_RECEIVED
                theErrorString = LocRM.GetString("ExceptionCameraNAK")
            Case Reason.READ_TIME_OUT
                theErrorString = LocRM.GetString("ExceptionNoResonseFromCamera")
            Case Reason.DSP_NOT_READY_TIME_OUT
                theErrorString = LocRM.GetString("ExceptionCameraDSPTimeOut")
            Case Reason.NO_RTC
                theErrorString = LocRM.GetString("ExceptionNORTC")
            Case Reason.READ_BYTE_LIMIT_REACHED
                ' The one case returning fixed text instead of a resource string.
                theErrorString = "READ_BYTE_LIMIT_REACHED"
            Case Else
                ' Reached by UNKNOWN_ERROR (256) and by any number outside the named cases.
                theErrorString = LocRM.GetString("ExceptionUnkownProblem")
        End Select

        ' CType on an enum yields its number, so NAK_RECEIVED ends in its localized message, a
        ' line break, then the error-ID label with 22.
        theErrorString = theErrorString + "" + vbCrLf + "(" + LocRM.GetString("ExceptionErrorID") + ": " + CType(getReason(), String) + ")"

        Return theErrorString
    End Function

    ''' <summary>
    ''' Only 256 and 255 are fixed apart from the rest; members from SI_INVALID_HANDLE run
    ''' consecutively upward from 1 to NO_RTC at 26.
    ''' </summary>
    Public Enum Reason
        UNKNOWN_ERROR = &H100
        SI_DEVICE_NOT_FOUND = &HFF
        SI_INVALID_HANDLE = 1
        SI_READ_ERROR
        SI_RX_QUEUE_NOT_READY
        SI_WRITE_ERROR
        SI_RESET_ERROR
        SI_INVALID_PARAMETER
        SI_INVALID_REQUEST_LENGTH
        SI_DEVICE_IO_FAILED
        SI_INVALID_BAUDRATE
        SI_FUNCTION_NOT_SUPPORTED
        SI_GLOBAL_DATA_ERROR
        SI_SYSTEM_ERROR_CODE
        SI_READ_TIMED_OUT
        SI_WRITE_TIMED_OUT
        NOT_ALL_DATA_REQUESTED_WAS_WRITTEN
        INCORRECT_HEADER_RECEIVED
        INCORRECT_FOOTER_RECEIVED
        INCORRECT_CHECKSUM_RECEIVED
        INCORRECT_MESSAGE_ID_RECEIVED
        READ_EXPECTED_FOOTER
        BYTE_STUFFING_ERROR_RECEIVED
        NAK_RECEIVED
        READ_BYTE_LIMIT_REACHED 'readbytes
        READ_TIME_OUT
        DSP_NOT_READY_TIME_OUT
        NO_RTC
    End Enum

End Class
End Namespace
