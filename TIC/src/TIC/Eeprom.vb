' Works out which device model is connected from the vendor and product IDs read over the
' notifier's USB connection, and stores the result in the shared build configuration model string.
' For one product ID it also reads DSP parameters and display settings, which can replace the
' model chosen from the ID alone. The VID and PID properties read the same IDs on demand.
Namespace TIC
Public Class Eeprom

    Enum UsbState
        COM
        USB
        Unknown
    End Enum

    Private Shared conn As UsbConnection
    Public Shared Function isUSBState() As Boolean

        Dim usbConn As UsbConnection = GuiFactory.getInstance.getNotifier.USBConnectionObj

        Try
            Dim vid As String = usbConn.eepromGetVendorID()
            Dim pid As String = usbConn.eepromGetProductID()

            ' Cleared first so that an unmatched vendor or product ID leaves the model empty,
            ' which makes the function return False.
            Utilities.TicBuild.Config.model = ""

            If vid = "0x0FD3" Then

                If pid = "0x0101" Then

                    Utilities.TicBuild.Config.model = "P7130"

                ElseIf pid = "0x0103" Then

                    Utilities.TicBuild.Config.model = "P7150"

                    Dim dsp As New DSPParameters
                    dsp.refresh()
                    ' Strip off fist 4 bits
                    Dim tibHigherByte As Byte = CByte(dsp.Mac_address_byte4)
                    ' Keeps the upper nibble and shifts it down: 0x93 And 0xF0 gives 0x90, and
                    ' shifting right by four gives 0x9, which selects P7050.
                    tibHigherByte = tibHigherByte And &HF0
                    tibHigherByte >>= 4
                    If (tibHigherByte = &H9) Then Utilities.TicBuild.Config.model = "P7050"

                    Dim displaySettings As DisplaySettings = Notify.TicCmdObj.getDisplaySettings(False)
                    ' Checked after the nibble test, so when this flag is set P7040 replaces both
                    ' P7150 and P7050.
                    If displaySettings.P7040CameraAuthorisation = True Then Utilities.TicBuild.Config.model = "P7040"

                ElseIf pid = "0x0102" Then

                    Utilities.TicBuild.Config.model = "P7250"
                End If

            End If

            If Utilities.TicBuild.Config.model = "" Then

                Return False
            End If
            Return True

        Catch ex As Exception
            ' An exception from any of the reads is reported as False instead of being passed to
            ' the caller.
            Return False
        End Try

    End Function

    Public Shared ReadOnly Property VID() As String
        Get
            conn = GuiFactory.getInstance.getNotifier.USBConnectionObj
            Return conn.eepromGetVendorID()
        End Get
    End Property
    Public Shared ReadOnly Property PID() As String
        Get
            conn = GuiFactory.getInstance.getNotifier.USBConnectionObj
            Return conn.eepromGetProductID()
        End Get
    End Property
End Class
End Namespace
