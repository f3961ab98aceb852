' Drives the camera's numbered command protocol over a USB wrapper. Each public method clears the
' shared writePayload list, puts a one-byte command code first and its parameters after it, and
' writes a log header. It then hands the list to usbIO.writeRead, which puts the reply into
' readPayload or into a list the caller supplies. Wide values go as a pair of bytes, high part
' first. Slow operations poll the device through isDSPReady or getCalibrationStatus under
' millisecond timers, and the two bulk uploads (splash screen and DSP block) wrap the caller's
' data in framing bytes and XOR checksums, switch the link to pass-through mode, stream the data
' in segments and restore the streaming state they saved at the start. Every method reuses the
' same two payload lists, so calls on one instance must not overlap.
Imports System.Threading
Imports System.Threading.Thread
Imports TicControlLibrary
Imports Utilities
Imports Utilities.Conversion
Imports Utilities.Conversion.DataType
Imports Utilities.TicBuild

Namespace TIC
    ''' <summary>
    ''' Holds no device state of its own beyond the USB wrapper and two reusable payload lists.
    ''' Every command therefore builds its request from scratch on each call, and the order of the
    ''' Add calls is the wire order.
    ''' </summary>
    Public Class TicCommands

        ''' <summary>
        ''' Set once by the constructor; isConnected only tests this reference, and every command
        ''' dereferences it.
        ''' </summary>
        Private usbIO As UsbIOWrapper
        ''' <summary>
        ''' Request buffer shared by all commands. Each method clears it before adding its command
        ''' byte, so leftover contents from an earlier call never leak into a new request. The bulk
        ''' uploads also reuse it as the receive buffer for readData.
        ''' </summary>
        Private writePayload As New ArrayList
        ''' <summary>
        ''' Default reply buffer. Methods that return it hand back this field itself, not a copy, so
        ''' the caller holds the same list object that the next command passes to writeRead.
        ''' </summary>
        Private readPayload As New ArrayList
        ''' <summary>
        ''' Running total for the bulk uploads. It is reset at the start of each upload and
        ''' increased after every writeDataSegment call by the value left in that call's packet
        ''' variable.
        ''' </summary>
        Private bytesWritten As Integer

        Private messageId As Integer

        Private Const MAX_DATA_LENGTH As Integer = 80000
        Private Const ACK_CHARACTER As Integer = 6

        Private Const TYPE_POSITION As Integer = 5
#Region "TicCommands"

        ''' <summary>
        ''' Any wrapper, including Nothing, is accepted. With Nothing, isConnected returns False and
        ''' any command call fails when it dereferences usbIO.
        ''' </summary>
        Public Sub New(ByVal usbIO As UsbIOWrapper)

            Me.usbIO = usbIO

        End Sub

        ''' <summary>
        ''' Sends command 1 and maps the reply positionally: bytes 0 and 1 are the DSP version, 2-3
        ''' and 4-5 are two checksum words, 6 is the FPGA version, 7 and 8 are error bytes, 10 and
        ''' 11 are the micro version, 12 is internal flags and 13 is a warning byte. The reply must
        ''' hold at least 14 entries or the indexing throws.
        ''' </summary>
        Public Function getBuildStatus() As TicBuildStatus

            Dim status As New TicBuildStatus

            writePayload.Clear()
            writePayload.Add(1)
            Log.writeHeader("getBuildStatus")
            usbIO.writeRead(writePayload, readPayload, 0, False, 1)

            status.DSPCodeMajorVersion = CInt(readPayload(0))
            status.SetDSPCodeMinorVersion = CInt(readPayload(1))

            ' Each checksum arrives as two separate reply bytes, and unsignedWordToInt rebuilds
            ' one value from the pair, earlier byte first.
            status.DSPChecksum = unsignedWordToInt(CType(readPayload(2), Byte), CType(readPayload(3), Byte))
            status.microChecksum = unsignedWordToInt(CType(readPayload(4), Byte), CType(readPayload(5), Byte))

            status.FPGACodeVersion = CInt(readPayload(6))
            status.ErrorByte1 = CType(readPayload(7), Byte)
            status.ErrorByte2 = CType(readPayload(8), Byte)

            status.microCodeMajorVersion = CInt(readPayload(10))
            status.SetMicroCodeMinorVersion = CInt(readPayload(11))
            status.InternalFlags = CType(readPayload(12), Byte)
            status.WarningByte = CType(readPayload(13), Byte)

            ' Byte 9 is read last and logged under its own header. Only its low two bits are kept,
            ' so the mode is always 0 to 3; for example a byte of 6 (binary 110) gives mode 2.
            Log.writeHeader("getCameraMode")
            status.currentMode = CInt(readPayload(9) And 3)

            Return status

        End Function

        ' command 2
        Public Sub saveCurrentSettings()

            ' Waits for the DSP ready flag before saving. The wait throws if the flag does not
            ' appear within five seconds, in which case command 2 is never sent.
            isDSPReady()
            writePayload.Clear()
            writePayload.Add(2)
            Log.writeHeader("saveCurrentSettings")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        'command 3
        Public Sub saveCalibrationData(ByVal mode As Integer)

            ' Unlike saveCurrentSettings, this does not wait for the DSP to be ready before
            ' sending.
            writePayload.Clear()
            writePayload.Add(3)
            writePayload.Add(mode)
            Log.writeHeader("saveCalibrationData")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub
        ''' <summary>
        ''' The reply goes straight into the caller's list instead of readPayload, so the caller's
        ''' list object receives the table.
        ''' </summary>
        Public Sub getParameterTable(ByVal tableNum As Integer, ByRef dataList As ArrayList)

            writePayload.Clear()
            writePayload.Add(4)
            writePayload.Add(tableNum)
            Log.writeHeader("getParameterTable")
            usbIO.writeRead(writePayload, dataList, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Copies every entry of dataList after the command and table number, in order. The same
        ''' dataList is then passed as the reply target, so after the call the caller's list holds
        ''' whatever writeRead puts there.
        ''' </summary>
        Public Sub setParameterTable(ByVal tableNum As Integer, ByRef dataList As ArrayList)

            writePayload.Clear()
            writePayload.Add(5)
            writePayload.Add(tableNum)
            Dim I As Integer
            For I = 0 To dataList.Count - 1
                writePayload.Add(dataList(I))
            Next
            Log.writeHeader("setParameterTable")
            usbIO.writeRead(writePayload, dataList, 2, False, 2)

        End Sub

        Public Sub restoreHardCodedDefaults()

            writePayload.Clear()
            writePayload.Add(6)
            Log.writeHeader("restoreHardCodedDefaults")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Fetches one stored picture in four requests and joins them into a single TicImage, with
        ''' streaming switched off for the duration.
        ''' </summary>
        Public Function getPicture(ByVal pictureNum As Integer) As TicImage

            Const MAX_PACKETS As Integer = 4
            Dim rawDataSet As ArrayList = New ArrayList
            Dim frame As TicImage
            Dim packetC1 As Byte
            Dim Q1Q2 As Boolean
            Dim packetC2 As Integer
            Dim defaultDsp As DSPParameters = New DSPParameters
            Dim streamStatus As Boolean
            ' Saves the current streaming state and turns streaming off. If reading the DSP
            ' parameters or sending the command throws, the exception is swallowed and streaming
            ' is set to whatever streamStatus holds at that moment, which is False if refresh
            ' failed before the assignment.
            Try
                defaultDsp.refresh()
                streamStatus = defaultDsp.MPEG4StreamingVideo
                setStreamingStatus(False)
            Catch ex As Exception
                setStreamingStatus(streamStatus)
            End Try

            ' The packet numbers requested depend on a radio button in the shared GUI: when
            ' optStandard is not checked, packets 4 to 7 are asked for instead of 0 to 3.
            Q1Q2 = Not GuiFactory.getInstance.optStandard.Checked

            rawDataSet.Clear()


            For packetC2 = 0 To (MAX_PACKETS - 1)

                writePayload.Clear()
                writePayload.Add(7)
                writePayload.Add(pictureNum)

                ' Example: with Q1Q2 True, loop pass 2 sends packet byte 6; with it False, pass 2
                ' sends 2.
                packetC1 = CByte(IIf(Q1Q2, 4 + packetC2, packetC2))

                writePayload.Add(packetC1)

                If (packetC2 = 0) Then
                    Log.writeHeader("getPicture")
                End If

                ' Only the first request logs a header, so one picture appears as one log entry
                ' even though four reads are made.
                usbIO.writeRead(writePayload, readPayload, 1, True, 38436)

                Dim d1, d2 As Integer
                ' The first packet's reply is kept whole. Later packets drop entries 0 to 35, so
                ' the 36 leading entries appear only once, at the front of rawDataSet, before all
                ' four bodies.
                If (packetC2 = 0) Then
                    For d1 = 0 To readPayload.Count - 1
                        rawDataSet.Add(readPayload(d1))
                    Next
                Else
                    For d2 = 36 To readPayload.Count - 1
                        rawDataSet.Add(readPayload(d2))
                    Next
                End If

                ' The image is built only after the fourth packet, from all the accumulated data,
                ' and named from the requested picture number, e.g. "Camera Location 3".
                If (packetC2 = 3) Then
                    frame = New TicImage(rawDataSet)
                    frame.Name = "Camera Location " & pictureNum.ToString
                End If
            Next packetC2

            ' Streaming is put back to the saved state only after all four reads complete, so an
            ' exception during a read leaves streaming off.
            setStreamingStatus(streamStatus)
            Return frame

        End Function


        Public Sub setBootloaderMode()

            writePayload.Clear()
            writePayload.Add(8)
            Log.writeHeader("setBootloaderMode")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub resetTarget()

            writePayload.Clear()
            writePayload.Add(9)
            Log.writeHeader("resetTarget")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ' programSplash - 10, must have special write and read
        Public Sub setSplashScreen(ByVal quarter As Integer, ByVal customSplash As Boolean, ByRef dataList As ArrayList)

            ' Uploads one quarter of a splash image. The caller's dataList is framed in place,
            ' streamed in segments, and the method then waits out a fixed five seconds.
            Dim timer As New TicControlLibrary.TicTimer
            Dim I As Integer = 0
            Dim waitTime As Integer = 0
            Dim splashCurrentPacket As Integer = 0

            Dim defaultDsp As DSPParameters = New DSPParameters

            defaultDsp.refresh()
            Dim streamStatus As Boolean = defaultDsp.MPEG4StreamingVideo
            setStreamingStatus(False)

            ' The DSP must report ready before the upload; otherwise the wait throws and no data
            ' is framed or sent.
            Me.isDSPReady()

            'create write - split into quadrants so must create header
            createSplashPayload(quarter, customSplash, dataList)
            ' Pass-through mode is set before the framed bytes are streamed; the length given is
            ' the same constant the progress bar uses per quarter.
            setPassThroughMode(9606)
            timer.start()
            writePayload.Clear()
            ' Clears anything left in the read buffer and pauses 100 ms so the later readData sees
            ' only the reply to this upload.
            usbIO.flushReadBuffer()
            Sleep(100)
            ' The bar covers four quarters of 9606 times 4 units each: 9606 x 4 x 4 = 153696, the
            ' Maximum. Quarter 2, for example, starts at 2 x 9606 x 4 = 76848.
            GuiFactory.getInstance().getProgressBar().Value = quarter * 9606 * 4
            GuiFactory.getInstance().getProgressBar().Maximum = 153696

            bytesWritten = splashCurrentPacket
            GuiFactory.getInstance().getProgressBar().Value = quarter * 9606 * 4 + bytesWritten

            ' 1000 bytes per packet.

            For I = 0 To dataList.Count - 1

                writePayload.Add(dataList(I))
                ' Writes a segment when the index is a nonzero multiple of 1000. The first segment
                ' therefore holds indices 0 to 1000 (1001 entries) and later ones 1000 each; for
                ' 2500 entries the sends are 1001, 1000 and a final 499. If the last index is
                ' itself such a multiple, the final write below receives an empty list.
                If ((I Mod 1000 = 0) And (I <> 0)) Then
                    usbIO.writeDataSegment(writePayload, splashCurrentPacket)

                    bytesWritten += splashCurrentPacket
                    GuiFactory.getInstance().getProgressBar().Value = quarter * 9606 * 4 + bytesWritten
                    writePayload.Clear()
                End If
            Next

            'program the last segment
            usbIO.writeDataSegment(writePayload, splashCurrentPacket)
            bytesWritten += splashCurrentPacket
            GuiFactory.getInstance().getProgressBar().Value = quarter * 9606 * 4 + bytesWritten

            writePayload.Clear()
            ' The reply to the upload is read into writePayload, which is reused here as a receive
            ' buffer; its contents are not examined.
            usbIO.readData(writePayload, 10, False, 1)

            ' Busy-waits until five seconds have passed since the timer started before the first
            ' segment was written, not five seconds after the last one.
            Do
            Loop Until (timer.getElaspedTimeinMilliSec() >= 5000)

            setStreamingStatus(streamStatus)

        End Sub

        ''' <summary>
        ''' Returns the shared readPayload itself, so the next command's reply lands in the same
        ''' list object the caller holds.
        ''' </summary>
        Public Function getAllTemperatures() As ArrayList

            writePayload.Clear()
            writePayload.Add(11)
            Log.writeHeader("getAllTemperatures")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            Return readPayload

        End Function


        ''' <summary>
        ''' Payload is enable (1/0), the sensor limit plus 50, the heatsink limit as given, then the
        ''' set point as high and low bytes. For example a sensor limit of -10 is sent as 40.
        ''' </summary>
        Public Sub setPeltierController(ByVal enable As Boolean, ByVal giveUpSensor As Integer, ByVal giveUpHeatsink As Integer, ByVal setPoint As Integer)

            writePayload.Clear()
            writePayload.Add(12)

            writePayload.Add(IIf(enable, 1, 0))
            writePayload.Add(giveUpSensor + 50)
            writePayload.Add(giveUpHeatsink)
            writePayload.Add(getHiByte(setPoint))
            writePayload.Add(getLoByte(setPoint))

            Log.writeHeader("setPeltierController")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub


        ''' <summary>
        ''' Used only by the two bulk uploads to announce how much data follows before they start
        ''' streaming.
        ''' </summary>
        Private Sub setPassThroughMode(ByVal length As Integer)

            writePayload.Clear()
            writePayload.Add(13)
            writePayload.Add(getHiByte(length))
            writePayload.Add(getLoByte(length))
            ' The logged length is rebuilt from the two bytes actually sent rather than copied
            ' from the argument, so the log shows what the device received.
            Log.writeHeader("setPassThroughMode" & " [Length : " & unsignedWordToInt(getHiByte(length), getLoByte(length)).ToString & " Packets]")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub


        'setDspParams - 14

        Public Sub setDspParameters(ByRef dataList As ArrayList)

            ' The first six entries are sent as two bytes each and the rest as single bytes. A
            ' list of 8 entries gives 1 + 12 + 2 = 15 payload bytes.
            writePayload.Clear()
            writePayload.Add(14)
            Dim I As Integer
            For I = 0 To dataList.Count - 1
                If (I < 6) Then
                    writePayload.Add(getHiByte(CInt(dataList.Item(I))))
                    writePayload.Add(getLoByte(CInt(dataList.Item(I))))
                Else
                    writePayload.Add(dataList(I))
                End If
            Next
            Log.writeHeader("setDspParameters")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            ' Sets the shared pending-save flag after the write; nothing in this class clears it,
            ' not even saveCurrentSettings.
            SaveSettingsPending.State = True

        End Sub

        Public Sub forceDynamicCal()

            writePayload.Clear()
            writePayload.Add(15)
            Log.writeHeader("forceDynamicCal")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' All four rates are sent as single bytes in parameter order; setDynamicCalOn calls this
        ''' with all zeros to switch dynamic calibration off.
        ''' </summary>
        Public Sub setDynamicCalRate(ByVal rate1 As Integer, ByVal rate2 As Integer, ByVal rate3 As Integer, ByVal rate4 As Integer)

            writePayload.Clear()
            writePayload.Add(17)
            writePayload.Add(rate1)
            writePayload.Add(rate2)
            writePayload.Add(rate3)
            writePayload.Add(rate4)
            Log.writeHeader("setDynamicCalRate")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        ' calib scene - 18

        Public Enum CAL_STATUS
            ''' <summary>
            ''' The polling loops stop on DSP_OK or DSP_ERROR. Any other byte value, named or not,
            ''' is converted into this enum unchanged and treated like DSP_BUSY.
            ''' </summary>
            DSP_OK = &H0
            DSP_BUSY = &H2
            DSP_ERROR = &H4
        End Enum


        ''' <summary>
        ''' Starts processing of a calibration scene, then polls getCalibrationStatus back to back
        ''' with no pause until it reports OK or ERROR, or 60 seconds pass. On timeout the last
        ''' status, normally DSP_BUSY, is returned.
        ''' </summary>
        Public Function processCalibScene(ByVal scene As Integer) As CAL_STATUS

            Dim returnedStatus As CAL_STATUS
            Dim Timer As New TicControlLibrary.TicTimer

            writePayload.Clear()
            writePayload.Add(18)
            writePayload.Add(scene)
            Log.writeHeader("processCalibScene")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            'now check if our calibration is complete
            Timer.start()
            Do
                ' Each poll sends command 23 through the shared buffers, overwriting the scene
                ' request, which has already been sent.
                returnedStatus = getCalibrationStatus()
                If ((returnedStatus = CAL_STATUS.DSP_OK) Or (returnedStatus = CAL_STATUS.DSP_ERROR)) Then
                    Exit Do
                End If
                If (Timer.getElaspedTimeinMilliSec() >= 60000) Then
                    Log.writeHeader("DSP BUSY TIMEOUT, Time Elapsed (ms): " & Timer.getElaspedTimeinMilliSec())
                    Exit Do
                End If
            Loop

            If (returnedStatus = CAL_STATUS.DSP_OK) Then
                Log.writeHeader("DSP_OK")
            ElseIf (returnedStatus = CAL_STATUS.DSP_BUSY) Then
                Log.writeHeader("DSP_BUSY")
            ElseIf (returnedStatus = CAL_STATUS.DSP_ERROR) Then
                Log.writeHeader("DSP_ERROR")
            End If

            Return returnedStatus

        End Function

        Public Sub setBiasLevels(ByVal vfid As Integer, ByVal vskimming As Integer, ByVal peltierSetPoint As Integer)

            writePayload.Clear()
            writePayload.Add(20)
            writePayload.Add(getHiByte(vfid))
            writePayload.Add(getLoByte(vfid))
            writePayload.Add(getHiByte(vskimming))
            writePayload.Add(getLoByte(vskimming))
            writePayload.Add(getHiByte(peltierSetPoint))
            writePayload.Add(getLoByte(peltierSetPoint))
            Log.writeHeader("setBiasLevels")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        ''' <summary>
        ''' Enabling first forces the lens open. The one-second pause happens on every call,
        ''' including when disabling, before command 27 is sent. The gain flag maps True to 1 and
        ''' False to 2, not 0.
        ''' </summary>
        Public Sub histogram(ByVal enable As Boolean, ByVal gain As Boolean)
            If enable Then
                forceLensState(True)
            End If
            Sleep(1000)
            writePayload.Clear()
            writePayload.Add(27)
            writePayload.Add(IIf(enable, 1, 0))
            writePayload.Add(IIf(gain, 1, 2))
            Log.writeHeader("Histogram")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Returns the first reply byte as the status; the reply buffer argument 20 differs from
        ''' most commands and is kept as is.
        ''' </summary>
        Public Function getCalibrationStatus() As CAL_STATUS

            writePayload.Clear()
            writePayload.Add(23)
            Log.writeHeader("getCalibrationStatus")
            usbIO.writeRead(writePayload, readPayload, 20, False, 1)
            Return CInt(readPayload(0))

        End Function

        ''' <summary>
        ''' Wraps a command-23 query in enterCalibration and simpleExitCal. Unlike the other getters
        ''' it copies the reply into a new list, converting each entry to Integer, so later commands
        ''' do not affect the result.
        ''' </summary>
        Public Function getDeadPixelCount() As ArrayList

            Dim returnList As New ArrayList
            enterCalibration()

            writePayload.Clear()
            writePayload.Add(23)
            Log.writeHeader("getDeadPixelCount - (get system calibration status")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            Dim value As Integer
            For Each value In readPayload
                returnList.Add(value)
            Next
            simpleExitCal()
            Return returnList

        End Function

        ''' <summary>
        ''' Pixel commands share code 24 with row, column high, column low, action and a final 1.
        ''' The column is split with integer division: column 300 gives 1 and 44. Action 0 here, 1
        ''' for restore and 2 for kill.
        ''' </summary>
        Public Sub reviewPixel(ByVal row As Integer, ByVal col As Integer)

            writePayload.Clear()
            writePayload.Add(24)
            writePayload.Add(row)
            writePayload.Add(col \ 256)
            writePayload.Add(col Mod 256)
            writePayload.Add(0)
            writePayload.Add(1)
            Log.writeHeader("reviewPixel")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub restorePixel(ByVal row As Integer, ByVal col As Integer)

            writePayload.Clear()
            writePayload.Add(24)
            writePayload.Add(row)
            writePayload.Add(col \ 256)
            writePayload.Add(col Mod 256)
            writePayload.Add(1)
            writePayload.Add(1)
            Log.writeHeader("restorePixel")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub killPixel(ByVal row As Integer, ByVal col As Integer)

            writePayload.Clear()
            writePayload.Add(24)
            writePayload.Add(row)
            writePayload.Add(col \ 256)
            writePayload.Add(col Mod 256)
            writePayload.Add(2)
            writePayload.Add(1)
            Log.writeHeader("killPixel")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Sends the same code-24 layout with fixed row and column values and a final byte of 1;
        ''' exitKillPixelMode sends the identical bytes except for a final 0.
        ''' </summary>
        Public Sub enterKillPixelMode()

            writePayload.Clear()

            writePayload.Add(24)
            writePayload.Add(119)
            writePayload.Add(0)
            writePayload.Add(159)
            writePayload.Add(0)
            writePayload.Add(1)
            Log.writeHeader("enterKillPixelMode")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub exitKillPixelMode()

            writePayload.Clear()

            writePayload.Add(24)
            writePayload.Add(119)
            writePayload.Add(0)
            writePayload.Add(159)
            writePayload.Add(0)
            writePayload.Add(0)
            Log.writeHeader("exitKillPixelMode")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Returns the shared readPayload itself rather than a copy.
        ''' </summary>
        Public Function getKilledPixels() As ArrayList

            writePayload.Clear()
            writePayload.Add(25)
            Log.writeHeader("getKilledPixels")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            Return readPayload

        End Function

        Public Sub setCorrectionTable(ByVal enable As Boolean)

            writePayload.Clear()
            writePayload.Add(26)
            writePayload.Add(IIf(enable, 1, 0))
            Log.writeHeader("setCorrectionTable")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Command 28; getDeadPixelCount brackets its query between this and simpleExitCal.
        ''' </summary>
        Public Sub enterCalibration()

            writePayload.Clear()
            writePayload.Add(28)
            Log.writeHeader("enterCalibration")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Waits up to 60 seconds for the calibration status to become OK or ERROR, logging each
        ''' busy poll, then sends exit command 29 whatever the outcome. The status is returned so
        ''' callers can tell a timeout (usually DSP_BUSY) from success or error.
        ''' </summary>
        Public Function exitCalibration() As CAL_STATUS
            Dim returnedStatus As CAL_STATUS
            Dim timer As New TicTimer

            timer.start()
            Do
                returnedStatus = getCalibrationStatus()
                If ((returnedStatus = CAL_STATUS.DSP_OK) Or (returnedStatus = CAL_STATUS.DSP_ERROR)) Then
                    Exit Do
                Else
                    Log.writeHeader("DSP STILL BUSY, Time Elapsed (ms): " & timer.getElaspedTimeinMilliSec())
                End If
                If (timer.getElaspedTimeinMilliSec() >= 60000) Then
                    Log.writeHeader("DSP BUSY TIMEOUT, Time Elapsed (ms): " & timer.getElaspedTimeinMilliSec())
                    Exit Do
                End If
            Loop

            If (returnedStatus = CAL_STATUS.DSP_OK) Then
                Log.writeHeader("DSP_OK")
            ElseIf (returnedStatus = CAL_STATUS.DSP_BUSY) Then
                Log.writeHeader("DSP_BUSY")
            ElseIf (returnedStatus = CAL_STATUS.DSP_ERROR) Then
                Log.writeHeader("DSP_ERROR")
            End If


            writePayload.Clear()
            writePayload.Add(29)
            Log.writeHeader("simpleExitCalibration")
            usbIO.writeRead(writePayload, readPayload, 20, False, 1)

            Return returnedStatus

        End Function

        ''' <summary>
        ''' Sends exit command 29 at once, without the status polling that exitCalibration does.
        ''' Declared as a Function with no return, so callers get Nothing.
        ''' </summary>
        Public Function simpleExitCal()

            writePayload.Clear()
            writePayload.Add(29)
            Log.writeHeader("exitCalibration")
            usbIO.writeRead(writePayload, readPayload, 20, False, 1)

        End Function

        Public Sub setDeadPixelStatus(ByVal enable As Boolean)

            writePayload.Clear()
            writePayload.Add(30)
            writePayload.Add(IIf(enable, 1, 0))
            Log.writeHeader("setDeadPixelStatus")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub setRangeOptimisation(ByVal enable As Boolean)

            writePayload.Clear()
            writePayload.Add(31)
            writePayload.Add(IIf(enable, 1, 0))
            Log.writeHeader("setRangeOptimisation")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Spatial, temporal and gamma setters share the layout enable (1/0) then mode byte, each
        ''' with its own command code, and all set the pending-save flag.
        ''' </summary>
        Public Sub setSpatialFilter(ByVal enable As Boolean, ByVal mode As Integer)

            writePayload.Clear()
            writePayload.Add(32)
            writePayload.Add(IIf(enable, 1, 0))
            writePayload.Add(mode)
            Log.writeHeader("setSpatialFilter")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        Public Sub setTemporalFilter(ByVal enable As Boolean, ByVal mode As Integer)

            writePayload.Clear()
            writePayload.Add(33)
            writePayload.Add(IIf(enable, 1, 0))
            writePayload.Add(mode)
            Log.writeHeader("setTemporalFilter")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        Public Sub setGamma(ByVal enable As Boolean, ByVal mode As Integer)

            writePayload.Clear()
            writePayload.Add(34)
            writePayload.Add(IIf(enable, 1, 0))
            writePayload.Add(mode)
            Log.writeHeader("setGamma")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        ''' <summary>
        ''' The year goes as Years minus 2000, so only years from 2000 on can be sent; for earlier
        ''' years nothing is sent and False is returned. getRTC adds the 2000 back when reading.
        ''' </summary>
        Public Function setRTC(ByRef rtc As Utilities.Time.Rtc) As Boolean

            If (rtc.Years >= 2000) Then
                writePayload.Clear()
                writePayload.Add(35)
                writePayload.Add(rtc.Hours)
                writePayload.Add(rtc.Minutes)
                writePayload.Add(rtc.Seconds)
                writePayload.Add(rtc.Days)
                writePayload.Add(rtc.Months)
                writePayload.Add(rtc.Years - 2000)
                Log.writeHeader("setRTC")
                usbIO.writeRead(writePayload, readPayload, 2, False, 1)
                Return True
            Else
                Return False
            End If

        End Function


        ''' <summary>
        ''' Column number is split into high and low parts with integer division and Mod 256, so
        ''' column 300 is sent as 1 then 44. Returns the shared readPayload itself.
        ''' </summary>
        Public Function getDeadPixelData(ByVal col As Integer) As ArrayList

            writePayload.Clear()
            writePayload.Add(36)
            writePayload.Add(col \ 256)
            writePayload.Add(col Mod 256)
            Log.writeHeader("getDeadPixelData" & " column num =" & col.ToString)
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            Return readPayload

        End Function

        ''' <summary>
        ''' Each attempt sends the request, waits 10 ms and re-reads the current mode through
        ''' ModeParameters.
        ''' </summary>
        Public Sub setCameraMode(ByVal requestedMode As Integer)

            Dim parameters As New ModeParameters
            Dim count As Integer = 0

            ' The DSP sometimes hangs when it is swapping modes, it will try up to 6 times
            Do
                writePayload.Clear()
                writePayload.Add(37)
                writePayload.Add(requestedMode)
                Log.writeHeader("setCameraMode")
                usbIO.writeRead(writePayload, readPayload, 2, False, 1)
                count += 1
                Thread.Sleep(10)
                parameters.refresh()
                If (parameters.CurrentMode = requestedMode) Then
                    Exit Do
                End If
            Loop Until (count >= 6)


        End Sub

        ''' <summary>
        ''' Command 38 with a single byte, 1 for long and 0 for short. setIntegrationTimeTECless
        ''' sends the same code with a two-byte value instead.
        ''' </summary>
        Public Sub setIntegrationTime(ByVal setAsLong As Boolean)

            writePayload.Clear()
            writePayload.Add(38)

            If (setAsLong) Then
                writePayload.Add(1)
                Log.writeHeader("setIntegration Time - Long")
            Else
                writePayload.Add(0)
                Log.writeHeader("setIntegration Time - Short")
            End If

            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        Public Sub setAutoSensitivity(ByVal autoSensitivity As Boolean, ByVal DspPolling As Boolean, ByVal dspReset As Boolean)

            Dim bits As Byte = 0  ' no bits set

            ' The two flag bits are set when the options are False: bit 0 when polling is off and
            ' bit 1 when reset is off. Polling on with reset off gives bits = 2; both off gives 3.
            Dim mode As Integer = IIf(autoSensitivity, 1, 0)
            bits = bits Or (IIf(DspPolling, 0, 1))   ' polling
            bits = bits Or (IIf(dspReset, 0, 2))  ' reset

            writePayload.Clear()
            writePayload.Add(40)
            writePayload.Add(mode)
            writePayload.Add(bits)
            Log.writeHeader("setSenistivityMode")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        ''' <summary>
        ''' Reads, changes and writes back both the customer and factory display settings, four
        ''' commands in total (51, 41, 50, 19), so the mode symbol visibility matches in both sets.
        ''' </summary>
        Public Sub setSensitivityModeStatus(ByVal visible As Boolean)

            Dim settings As DisplaySettings = getDisplaySettings(True)
            settings.ModeSymbolVisible = visible
            Log.writeHeader("setSenistivityModeStatus")
            setDisplaySettings(True, settings.compile())

            settings = getDisplaySettings(False)
            settings.ModeSymbolVisible = visible
            setDisplaySettings(False, settings.compile())

        End Sub

        Public Sub setCalibTemps(ByVal coldTemp As Integer, ByVal hotTemp As Integer)

            writePayload.Clear()
            writePayload.Add(42)
            writePayload.Add(coldTemp)
            writePayload.Add(hotTemp)
            Log.writeHeader("setCalibTemps")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub captureImage()

            Me.isDSPReady()
            writePayload.Clear()
            writePayload.Add(43)
            Log.writeHeader("captureImage")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Splash, video and stored-image display all use command 44 with three parameter bytes:
        ''' splash is (2 custom or 1 standard, 1, 0), video is (0, 0, 1) and image is (0, 1, image
        ''' number).
        ''' </summary>
        Public Sub showSplashOnCam(ByVal custom As Boolean)

            Me.isDSPReady()

            writePayload.Clear()
            writePayload.Add(44)
            If (custom) Then
                writePayload.Add(2)
            Else
                writePayload.Add(1)
            End If

            writePayload.Add(1)
            writePayload.Add(0)
            Log.writeHeader("showSplashOnCam")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub showVideoOnCam()

            Me.isDSPReady()

            writePayload.Clear()
            writePayload.Add(44)
            writePayload.Add(0)
            writePayload.Add(0)
            ' just a dummy command to have 3 parameters and close payload
            writePayload.Add(1)
            Log.writeHeader("showVideoOnCam")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Function showImageOnCam(ByVal imgNum As Integer) As Boolean

            ' Only the upper bound is checked. getnumPics itself polls for readiness and can throw
            ' on timeout; isDSPReady then polls again before sending.
            If (imgNum <= Me.getnumPics) Then
                Me.isDSPReady()
                writePayload.Clear()
                writePayload.Add(44)
                writePayload.Add(0)
                writePayload.Add(1)
                writePayload.Add(imgNum)
                Log.writeHeader("showImageOnCam")
                usbIO.writeRead(writePayload, readPayload, 2, False, 1)
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Erase commands share code 45 with four parameter bytes; which position is nonzero
        ''' chooses the action: first for a splash (2 custom, 1 standard), second for an image
        ''' number, third set to 1 for a flash format.
        ''' </summary>
        Public Sub eraseDSPSplash(ByVal customer As Boolean)

            Me.isDSPReady()
            writePayload.Clear()
            writePayload.Add(45)
            writePayload.Add(IIf(customer, 2, 1))
            writePayload.Add(0)  ' not used
            writePayload.Add(0) ' not used
            writePayload.Add(0) ' not used
            Log.writeHeader("eraseDSPSplash")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub eraseDSPImage(ByVal imageNum As Integer)

            Me.isDSPReady()
            writePayload.Clear()
            writePayload.Add(45)
            writePayload.Add(0)
            writePayload.Add(imageNum)
            writePayload.Add(0) ' not used
            writePayload.Add(0) ' not used
            Log.writeHeader("eraseDSPImage")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub formatFlash()

            Me.isDSPReady()
            writePayload.Clear()
            writePayload.Add(45)
            writePayload.Add(0) ' not used
            writePayload.Add(0) ' not used
            writePayload.Add(1)
            writePayload.Add(0) ' not used
            Log.writeHeader("formatFlash")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub


        ''' <summary>
        ''' Command 46 is the same query used for the ready check; this returns reply bytes 1 and 2
        ''' in a new list, leaving byte 0 (the ready flag) out.
        ''' </summary>
        Public Function getImageInfo() As ArrayList

            Dim returnList As New ArrayList
            Me.isDSPReady()

            writePayload.Clear()
            writePayload.Add(46)
            Log.writeHeader("getDSPImageStatus")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)
            returnList.Add(readPayload(1))
            returnList.Add(readPayload(2))
            Return returnList

        End Function

        ''' <summary>
        ''' Repeats the isDSPReady polling loop, but returns byte 1 of the reply from the poll that
        ''' succeeded, so the count comes from the same reply that confirmed readiness.
        ''' </summary>
        Public Function getnumPics() As Integer

            Log.writeHeader("getnumPics")
            Dim dspReady As Boolean
            Dim timer = New TicControlLibrary.TicTimer

            dspReady = False
            timer.start()
            Do
                ' The timeout is checked before each poll, so at least one poll is always made;
                ' after five seconds without a ready flag of 1 the DSP-not-ready timeout exception
                ' is thrown.
                If (timer.getElaspedTimeinMilliSec() >= 5000) Then
                    Log.writeHeader("DSP Ready TIMEOUT, Time Elapsed (ms): " & timer.getElaspedTimeinMilliSec())
                    Throw New SiLabsException(SiLabsException.Reason.DSP_NOT_READY_TIME_OUT)
                End If
                Log.writeHeader("isDSPReady")
                writePayload.Clear()
                writePayload.Add(46)
                usbIO.writeRead(writePayload, readPayload, 2, False, 1)
                If (readPayload(0) = 1) Then
                    Exit Do
                Else
                    Log.writeHeader("DSP Not Ready, Time Elapsed (ms): " & timer.getElaspedTimeinMilliSec())
                End If
            Loop

            Log.writeHeader("DSP Ready, Time Elapsed (ms): " & timer.getElaspedTimeinMilliSec())

            Return readPayload(1)

        End Function

        ''' <summary>
        ''' Polls command 46 back to back until reply byte 0 equals 1. Callers rely on the exception
        ''' after five seconds to abort their own command before it is sent.
        ''' </summary>
        Public Sub isDSPReady()

            Dim dspReady As Boolean
            Dim timer = New TicControlLibrary.TicTimer

            dspReady = False
            timer.start()
            Do
                If (timer.getElaspedTimeinMilliSec() >= 5000) Then
                    Log.writeHeader("DSP Ready TIMEOUT, Time Elapsed (ms): " & timer.getElaspedTimeinMilliSec())
                    Throw New SiLabsException(SiLabsException.Reason.DSP_NOT_READY_TIME_OUT)
                End If
                Log.writeHeader("isDSPReady")
                writePayload.Clear()
                writePayload.Add(46)
                usbIO.writeRead(writePayload, readPayload, 2, False, 1)
                If (readPayload(0) = 1) Then
                    Exit Do
                Else
                    Log.writeHeader("DSP Not Ready, Time Elapsed (ms): " & timer.getElaspedTimeinMilliSec())
                End If
            Loop
            Log.writeHeader("DSP Ready, Time Elapsed (ms): " & timer.getElaspedTimeinMilliSec())

        End Sub

        ''' <summary>
        ''' Reply byte 3 encodes which splash images are stored: 1 standard only, 2 customer only, 3
        ''' both. Any other value, including 0, returns False for both kinds.
        ''' </summary>
        Public Function splashSaved(ByVal customer As Boolean) As Boolean

            Me.isDSPReady()
            writePayload.Clear()
            writePayload.Add(46)
            Log.writeHeader("isSplashSaved?")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            If (customer) Then
                Return ((readPayload(3) = 2) Or (readPayload(3) = 3))
            Else
                Return ((readPayload(3) = 1) Or (readPayload(3) = 3))
            End If

        End Function


        ''' <summary>
        ''' Each reply byte holds two decimal digits. getHiNibble gives the tens and getLoNibble the
        ''' units, so if they yield 2 and 3 the field is 23. The year adds 2000 to its two digits.
        ''' </summary>
        Public Function getRTC() As Utilities.Time.Rtc

            Dim rtc As New Utilities.Time.Rtc
            writePayload.Clear()
            writePayload.Add(52)
            Log.writeHeader("getRTC")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)
            rtc.Hours = getHiNibble(CInt(readPayload(0))) * 10 + getLoNibble(CInt(readPayload(0)))
            rtc.Minutes = getHiNibble(CInt(readPayload(1))) * 10 + getLoNibble(CInt(readPayload(1)))
            rtc.Seconds = getHiNibble(CInt(readPayload(2))) * 10 + getLoNibble(CInt(readPayload(2)))
            rtc.Days = getHiNibble(CInt(readPayload(3))) * 10 + getLoNibble(CInt(readPayload(3)))
            rtc.Months = getHiNibble(CInt(readPayload(4))) * 10 + getLoNibble(CInt(readPayload(4)))
            rtc.Years = 2000 + getHiNibble(CInt(readPayload(5))) * 10 + getLoNibble(CInt(readPayload(5)))
            Return rtc

        End Function

        ''' <summary>
        ''' Sent as two bytes, so only the part of the serial number that fits those two bytes
        ''' reaches the device.
        ''' </summary>
        Public Sub setSerialNumber(ByVal serialNum As Integer)

            writePayload.Clear()
            writePayload.Add(53)
            writePayload.Add(getHiByte(serialNum))
            writePayload.Add(getLoByte(serialNum))
            Log.writeHeader("setSerialNumber")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub setHumidityThreshold(ByVal warningTheshold As Integer, ByVal ResetThreshold As Integer)

            writePayload.Clear()
            writePayload.Add(54)
            writePayload.Add(warningTheshold)
            writePayload.Add(ResetThreshold)
            Log.writeHeader("setHumidityThreshold")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Returns the shared readPayload itself rather than a copy.
        ''' </summary>
        Public Function getStatusReport() As ArrayList

            writePayload.Clear()
            writePayload.Add(55)
            Log.writeHeader("getStatusReport")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            ' Return byte1 to byte7, list the Flags in the GUI
            Return readPayload

        End Function

        Public Sub resetRuntimeCounter()

            writePayload.Clear()
            writePayload.Add(56)
            Log.writeHeader("resetRuntimeCounter")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub resetHighestAmbientTemp()

            writePayload.Clear()
            writePayload.Add(57)
            Log.writeHeader("resetHighestAmbientTemp")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub resetHighestHeatsinkTemp()

            writePayload.Clear()
            writePayload.Add(58)
            Log.writeHeader("resetHighestHeatsinkTemp")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub resetHighestHumidity()

            writePayload.Clear()
            writePayload.Add(59)
            Log.writeHeader("resetHighestHumidity")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub resetHighestInternalTemp()

            writePayload.Clear()
            writePayload.Add(60)
            Log.writeHeader("resetHighestInternalTemp")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' The reset commands run 56 to 60 and then 63, 64 and 80; codes are not consecutive, so a
        ''' new one cannot be derived from its neighbours.
        ''' </summary>
        Public Sub resetHighestSensorTemp()

            writePayload.Clear()
            writePayload.Add(63)
            Log.writeHeader("resetHighestSensorTemp")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub resetNoColdStarts()

            writePayload.Clear()
            writePayload.Add(64)
            Log.writeHeader("resetNoColdStarts")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub iniStatusReportDefault(ByVal resetSerial As Boolean)

            writePayload.Clear()
            writePayload.Add(65)

            If (resetSerial) Then
                writePayload.Add(1) ' do reset serial number parameter
            Else
                writePayload.Add(0) ' do not reset serial number parameter
            End If
            Log.writeHeader("initAllStatusReportDefault")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub forceStatusReportUpdate()

            writePayload.Clear()
            writePayload.Add(66)

            Log.writeHeader("forceStatusReportUpdate")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub setDspResetProcess(ByVal resetTime As Integer)

            writePayload.Clear()
            writePayload.Add(67)
            writePayload.Add(getHiByte(resetTime))
            writePayload.Add(getLoByte(resetTime))
            Log.writeHeader("setDspResetProcess")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Sends every MAC entry and then every IP entry, with no count check, then the streaming
        ''' flag. Each entry is converted to Byte by the For Each, so a value outside 0 to 255
        ''' throws OverflowException before anything is sent.
        ''' </summary>
        Public Sub setMAC_IP_Address(ByVal macAddress As ArrayList, ByVal ipAddress As ArrayList, ByVal streamingEnabled As Boolean)

            writePayload.Clear()
            writePayload.Add(68)
            Dim eachOctet As Byte
            For Each eachOctet In macAddress
                writePayload.Add(eachOctet)
            Next

            For Each eachOctet In ipAddress
                writePayload.Add(eachOctet)
            Next
            writePayload.Add(IIf(streamingEnabled, 1, 0))

            Log.writeHeader("setMAC_IP_Address")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)
        End Sub

        ''' <summary>
        ''' Used by getPicture and both bulk uploads to turn streaming off during a transfer and
        ''' then restore the saved state.
        ''' </summary>
        Public Sub setStreamingStatus(ByVal streamingEnabled As Boolean)

            writePayload.Clear()
            writePayload.Add(69)
            writePayload.Add(IIf(streamingEnabled, 1, 0))
            Log.writeHeader("setStreamingStatus")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)
        End Sub

        ''' <summary>
        ''' Four 16-bit values, each sent high byte then low byte, give an eight-byte body after
        ''' command 70. The FID, SKIM and colour-temperature setters below use the same layout.
        ''' </summary>
        Public Sub setDynamicCalTimeout(ByVal mode0 As Integer, ByVal mode1 As Integer, ByVal mode2 As Integer, ByVal mode3 As Integer)

            writePayload.Clear()
            writePayload.Add(70)
            writePayload.Add(getHiByte(mode0))
            writePayload.Add(getLoByte(mode0))
            writePayload.Add(getHiByte(mode1))
            writePayload.Add(getLoByte(mode1))
            writePayload.Add(getHiByte(mode2))
            writePayload.Add(getLoByte(mode2))
            writePayload.Add(getHiByte(mode3))
            writePayload.Add(getLoByte(mode3))
            Log.writeHeader("setDynamicCalTimeout")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub setIntegrationAllModes(ByVal mode0Long As Boolean, ByVal mode1Long As Boolean, ByVal mode2Long As Boolean, ByVal mode3Long As Boolean)

            writePayload.Clear()
            writePayload.Add(71)
            Dim newBit As Byte = 0
            ' One bit per mode, mode 0 in bit 0 up to mode 3 in bit 3. Long on modes 0 and 2 gives
            ' 1 + 4 = 5.
            newBit = newBit Or (IIf(mode0Long, 1, 0))
            newBit = newBit Or (IIf(mode1Long, 2, 0))
            newBit = newBit Or (IIf(mode2Long, 4, 0))
            newBit = newBit Or (IIf(mode3Long, 8, 0))
            writePayload.Add(newBit)
            Log.writeHeader("setIntegrationAllModes")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub setFIDAllModes(ByVal mode0 As Integer, ByVal mode1 As Integer, ByVal mode2 As Integer, ByVal mode3 As Integer)

            writePayload.Clear()
            writePayload.Add(72)
            writePayload.Add(getHiByte(mode0))
            writePayload.Add(getLoByte(mode0))
            writePayload.Add(getHiByte(mode1))
            writePayload.Add(getLoByte(mode1))
            writePayload.Add(getHiByte(mode2))
            writePayload.Add(getLoByte(mode2))
            writePayload.Add(getHiByte(mode3))
            writePayload.Add(getLoByte(mode3))
            Log.writeHeader("setFIDAllModes")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub setSKIMAllModes(ByVal mode0 As Integer, ByVal mode1 As Integer, ByVal mode2 As Integer, ByVal mode3 As Integer)

            writePayload.Clear()
            writePayload.Add(73)
            writePayload.Add(getHiByte(mode0))
            writePayload.Add(getLoByte(mode0))
            writePayload.Add(getHiByte(mode1))
            writePayload.Add(getLoByte(mode1))
            writePayload.Add(getHiByte(mode2))
            writePayload.Add(getLoByte(mode2))
            writePayload.Add(getHiByte(mode3))
            writePayload.Add(getLoByte(mode3))
            Log.writeHeader("setSKIMAllModes")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub


        Public Sub forceLensState(ByVal open As Boolean)

            writePayload.Clear()
            writePayload.Add(79)
            ' The value is inverted: open sends 0 and closed sends 1. histogram calls this with
            ' True before enabling.
            writePayload.Add(IIf(open, 0, 1))
            Log.writeHeader("forceLensState")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub resetHighestLensTemp()

            writePayload.Clear()
            writePayload.Add(80)
            Log.writeHeader("resetHighestLensTemp")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub eraseDspProgramMemory()

            writePayload.Clear()
            writePayload.Add(81)
            Log.writeHeader("EraseDspProgramMemory")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub setColourTempParameters(ByVal tempWord0 As Integer, ByVal tempWord1 As Integer, ByVal tempWord2 As Integer, ByVal tempWord3 As Integer)

            writePayload.Clear()
            writePayload.Add(82)
            writePayload.Add(getHiByte(tempWord0))
            writePayload.Add(getLoByte(tempWord0))
            writePayload.Add(getHiByte(tempWord1))
            writePayload.Add(getLoByte(tempWord1))
            writePayload.Add(getHiByte(tempWord2))
            writePayload.Add(getLoByte(tempWord2))
            writePayload.Add(getHiByte(tempWord3))
            writePayload.Add(getLoByte(tempWord3))
            Log.writeHeader("setColourTempParameters")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Sub setProductionTestModes(ByVal showMTFTest As Boolean, ByVal showSensitivityTest As Boolean)

            writePayload.Clear()
            writePayload.Add(83)
            Dim testMode As Byte = 0
            ' Bit 0 selects the MTF test and bit 1 the sensitivity test; both gives 3.
            testMode = testMode Or (IIf(showMTFTest, 1, 0))
            testMode = testMode Or (IIf(showSensitivityTest, 2, 0))
            writePayload.Add(testMode)
            Log.writeHeader("setProductionTestModes")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Sends the same command 11 as getAllTemperatures but returns nothing; the reply stays in
        ''' readPayload.
        ''' </summary>
        Public Sub getAllTemperaturesTest()

            writePayload.Clear()
            writePayload.Add(11)
            Log.writeHeader("getAllTemperaturesTest")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        Public Function getCameraUSBIdentification() As ArrayList

            writePayload.Clear()
            writePayload.Add(85)
            Log.writeHeader("getCameraUSBIdentification")
            ' Passes 4 as the last writeRead argument where almost every other command passes 1.
            usbIO.writeRead(writePayload, readPayload, 2, False, 4)

            Return readPayload
        End Function


        ''' <summary>
        ''' Customer settings use command 51 and factory settings 50; the raw reply is parsed into a
        ''' new DisplaySettings object.
        ''' </summary>
        Public Function getDisplaySettings(ByVal customer As Boolean) As DisplaySettings

            Dim returnData As New DisplaySettings
            writePayload.Clear()

            If (customer) Then
                writePayload.Add(51)
            Else
                writePayload.Add(50)
            End If

            Log.writeHeader("getDisplaySettings")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)
            returnData.parse(readPayload)
            Return returnData

        End Function

        ''' <summary>
        ''' Customer settings are written with command 41 and factory with 19, followed by every
        ''' entry of dataList converted to Integer; setSensitivityModeStatus feeds this the output
        ''' of DisplaySettings.compile.
        ''' </summary>
        Public Sub setDisplaySettings(ByVal customer As Boolean, ByRef dataList As ArrayList)

            writePayload.Clear()

            If (customer) Then
                writePayload.Add(41)
                Log.writeHeader("setDisplaySettings - Customer")
            Else
                writePayload.Add(19)
                Log.writeHeader("setDisplaySettings - Factory")
            End If

            Dim byteData As Integer
            For Each byteData In dataList
                writePayload.Add(byteData)
            Next

            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Waits for DSP readiness first, then saves with 48 for customer or 47 for factory.
        ''' </summary>
        Public Sub saveDisplaySettings(ByVal customer As Boolean)

            isDSPReady()
            writePayload.Clear()
            If (customer) Then
                Log.writeHeader("SaveDisplaySettings-Customer")
                writePayload.Add(48)
            Else
                Log.writeHeader("SaveDisplaySettings - Factory")
                writePayload.Add(47)
            End If
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Customer defaults use command 22 and factory 21, with no readiness wait.
        ''' </summary>
        Public Sub restoreDisplayDefaults(ByVal customer As Boolean)

            writePayload.Clear()
            If (customer) Then
                writePayload.Add(22)
                Log.writeHeader("restoreDisplayDefaults - Customer")
            Else
                writePayload.Add(21)
                Log.writeHeader("restoreDisplayDefaults - Factory")
            End If
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub

        ''' <summary>
        ''' Returns only the first reply byte, as an Integer.
        ''' </summary>
        Public Function getImageDownloadBaudrate() As Integer

            writePayload.Clear()
            writePayload.Add(86)
            Log.writeHeader("getCameraUSBIdentification")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            Return CInt(readPayload(0))
        End Function

        Public Sub setDynamicCalOn(ByVal turnOn As Boolean)

            ' When turning on, the rates depend on the configured model string: the three listed
            ' models get 3, 10, 30, 30 and all others 3, 15, 60, 150. Turning off sends four
            ' zeros.
            If (turnOn) Then

                If (Utilities.TicBuild.Config.model = "P7150" Or Utilities.TicBuild.Config.model = "P7050" Or Utilities.TicBuild.Config.model = "P7040") Then
                    setDynamicCalRate(3, 10, 30, 30)
                Else
                    setDynamicCalRate(3, 15, 60, 150)
                End If
            Else
                setDynamicCalRate(0, 0, 0, 0)
            End If

        End Sub

        ''' <summary>
        ''' Frames a splash quarter for upload. The inner frame comes first, then the RS232 header
        ''' and footer with code 10, and finally an XOR checksum over the whole list followed by its
        ''' complement to 255. For example, entries 18 and 52 give 18 XOR 52 = 38, then 217.
        ''' </summary>
        Private Sub createSplashPayload(ByVal quarter As Integer, ByVal customSplash As Boolean, ByRef dataList As ArrayList)

            Dim checkSum As Integer = 0
            createUploadwritePayload(quarter, customSplash, dataList)
            usbIO.addRS232Header(10, dataList)
            usbIO.addRS232Footer(dataList)

            Dim byteData As Integer
            For Each byteData In dataList
                checkSum = checkSum Xor byteData
            Next
            ' Bytes in 0 to 255 XOR to a value in the same range, so 255 - checkSum stays a valid
            ' byte only while every entry is at most 255.
            dataList.Add(checkSum)
            dataList.Add(255 - checkSum)

        End Sub

        ''' <summary>
        ''' Inserts six header entries before the image data, the last one selecting the target
        ''' slot. A custom splash uses quarter times 2 and a standard one adds 1, so quarters 0 to 3
        ''' give 0, 2, 4, 6 or 1, 3, 5, 7.
        ''' </summary>
        Private Sub createUploadwritePayload(ByVal quarter As Integer, ByVal customSplash As Boolean, ByRef dataList As ArrayList)

            Dim checkSum As Integer = 0
            dataList.Insert(0, 0)
            dataList.Insert(1, 204)
            dataList.Insert(2, 255)
            dataList.Insert(3, 47)
            dataList.Insert(4, 255)

            If (customSplash) Then
                dataList.Insert(5, &H0 + quarter * 2)
            Else
                dataList.Insert(5, &H1 + quarter * 2)
            End If

            ' This checksum covers the header and data only; it is taken before the trailer
            ' entries are appended.
            Dim byteData As Integer
            For Each byteData In dataList
                checkSum = checkSum Xor byteData
            Next

            dataList.Add(0)
            dataList.Add(0)
            dataList.Add(0)
            dataList.Add(204) ' Command, (use WRP to compensate volume error??)
            dataList.Add(240)
            dataList.Add(checkSum)
            dataList.Add(255 - checkSum)

        End Sub

        ''' <summary>
        ''' Checks only that a wrapper was supplied; it sends nothing to the device.
        ''' </summary>
        Public Function isConnected() As Boolean

            Return Not (usbIO Is Nothing)

        End Function

        Public Sub flushWriteBuffer()

            usbIO.flushWriteBuffer()

        End Sub

        Public Sub flushreadBuffer()

            usbIO.flushReadBuffer()

        End Sub


        ''' <summary>
        ''' Uploads a block to the DSP: frames it, sets pass-through mode, streams it in the same
        ''' 1000-entry segments as the splash upload, waits five seconds from the timer start, then
        ''' appends the upload result. Reply entries are added to returnedStatus without clearing it
        ''' first.
        ''' </summary>
        Public Sub sendBlockToDsp(ByRef dataList As ArrayList, ByRef returnedStatus As ArrayList)

            Dim timer As New TicControlLibrary.TicTimer
            Dim I As Integer = 0
            Dim waitTime As Integer = 0
            Dim currentPacket As Integer = 0

            Dim defaultDsp As DSPParameters = New DSPParameters

            defaultDsp.refresh()
            Dim streamStatus As Boolean = defaultDsp.MPEG4StreamingVideo
            setStreamingStatus(False)

            Me.isDSPReady()
            encapsulateHeaderFooter(dataList)
            ' Unlike setSplashScreen, the 100 ms pause comes before the timer starts, so the
            ' five-second wait begins after the pause.
            setPassThroughMode(8198) ' 8198
            Sleep(100)
            timer.start()
            writePayload.Clear()
            usbIO.flushReadBuffer()

            bytesWritten = currentPacket

            For I = 0 To dataList.Count - 1

                writePayload.Add(dataList(I))
                If ((I Mod 1000 = 0) And (I <> 0)) Then
                    usbIO.writeDataSegment(writePayload, currentPacket)
                    bytesWritten += currentPacket
                    writePayload.Clear()
                End If
            Next

            'program the last segment
            usbIO.writeDataSegment(writePayload, currentPacket)
            bytesWritten += currentPacket
            writePayload.Clear()
            ' The readData reply of up to code 84 is read into writePayload and then copied entry
            ' by entry into returnedStatus, ahead of the upload result added at the end.
            usbIO.readData(writePayload, 84, False, 1)

            For I = 0 To writePayload.Count - 1
                returnedStatus.Add(writePayload(I))
            Next
            Do
            Loop Until (timer.getElaspedTimeinMilliSec() >= 5000)

            returnedStatus.Add(usbIO.dspUpLoadResult())
            setStreamingStatus(streamStatus)

        End Sub



        ''' <summary>
        ''' Builds two checksum layers. The inner XOR covers the five header bytes and the data and
        ''' is appended after a four-entry trailer. The outer XOR, taken after the RS232 header
        ''' (code 84) and footer are added, covers everything including the inner checksum pair.
        ''' </summary>
        Private Sub encapsulateHeaderFooter(ByRef dataList As ArrayList)
            Dim checkSum As Integer = 0

            dataList.Insert(0, 0)
            dataList.Insert(1, 204)
            dataList.Insert(2, 255)
            dataList.Insert(3, 58)
            dataList.Insert(4, 254)

            Dim byteData As Integer
            For Each byteData In dataList
                checkSum = checkSum Xor byteData
            Next

            dataList.Add(0)
            dataList.Add(0)
            dataList.Add(204) ' Command, (use WRP to compensate volume error??)
            dataList.Add(240)

            dataList.Add(checkSum)
            dataList.Add(255 - checkSum)

            usbIO.addRS232Header(84, dataList)
            usbIO.addRS232Footer(dataList)

            ' Must be reset to zero here; otherwise the outer checksum would start from the inner
            ' value instead of covering the list afresh.
            checkSum = 0
            Dim byteDa As Integer
            For Each byteDa In dataList
                checkSum = checkSum Xor byteDa
            Next

            dataList.Add(checkSum)
            dataList.Add(255 - checkSum)

        End Sub


        ''' <summary>
        ''' The reply lands in the caller's list rather than readPayload; getSensorData,
        ''' getTestData, getAllModeSettings and getHistogramLimits do the same.
        ''' </summary>
        Public Sub getModeSettings(ByVal mode As Byte, ByRef dataList As ArrayList)

            writePayload.Clear()
            writePayload.Add(93) '0x5D
            writePayload.Add(mode)
            Log.writeHeader("getModeSettings")
            usbIO.writeRead(writePayload, dataList, 2, False, 1)

        End Sub

        ''' <summary>
        ''' The three register values are sent as given, one byte each, in parameter order.
        ''' </summary>
        Public Sub setSensorData(ByVal fpgaReg9 As Byte, ByVal fpgaRegA As Byte, ByVal fpgaRegB As Byte)

            writePayload.Clear()
            writePayload.Add(87) ' 0x57'
            writePayload.Add(fpgaReg9)
            writePayload.Add(fpgaRegA)
            writePayload.Add(fpgaRegB)
            Log.writeHeader("setSensorData")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        ''' <summary>
        ''' Splits the value with integer division: 1000 gives high 3 and low 232. A value below 0
        ''' or above 65535 does not fit the Byte locals and throws OverflowException before anything
        ''' is sent.
        ''' </summary>
        Public Sub setIntegrationTimeTECless(ByVal tINT As Integer)

            Dim hibyte As Byte = tINT \ 256
            Dim lobyte As Byte = tINT Mod 256

            writePayload.Clear()
            writePayload.Add(38) 'changed to match new firmware spec
            writePayload.Add(hibyte)
            writePayload.Add(lobyte)
            Log.writeHeader("setIntegration Time")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub


        ''' <summary>
        ''' Sends the mode then five 16-bit values, each split as high then low byte, 12 bytes after
        ''' the command code. As in setIntegrationTimeTECless, any value outside 0 to 65535 throws
        ''' OverflowException when assigned to its Byte local.
        ''' </summary>
        Public Sub setModeSettings(ByVal mode As Byte, ByVal vfid As Integer, ByVal vskim As Integer, ByVal tint As Integer, _
                                   ByVal vheat As Integer, ByVal vgain As Integer)

            Dim vfid_hi As Byte = vfid \ 256
            Dim vfid_lo As Byte = vfid Mod 256
            Dim vskim_hi As Byte = vskim \ 256
            Dim vskim_lo As Byte = vskim Mod 256
            Dim tint_hi As Byte = tint \ 256 ' This is not a typo for vint!
            Dim tint_lo As Byte = tint Mod 256

            Dim vheat_hi As Byte = vheat \ 256
            Dim vheat_lo As Byte = vheat Mod 256
            Dim vgain_hi As Byte = vgain \ 256
            Dim vgain_lo As Byte = vgain Mod 256

            writePayload.Clear()
            writePayload.Add(92)
            writePayload.Add(mode)
            writePayload.Add(vfid_hi)
            writePayload.Add(vfid_lo)
            writePayload.Add(vskim_hi)
            writePayload.Add(vskim_lo)
            writePayload.Add(tint_hi)
            writePayload.Add(tint_lo)
            writePayload.Add(vheat_hi)
            writePayload.Add(vheat_lo)
            writePayload.Add(vgain_hi)
            writePayload.Add(vgain_lo)
            Log.writeHeader("setModeSettings")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        Public Sub getSensorData(ByRef dataList As ArrayList)

            writePayload.Clear()
            writePayload.Add(88) ' 0x58'
            Log.writeHeader("getSensorData")
            usbIO.writeRead(writePayload, dataList, 2, False, 1)

        End Sub

        Public Sub getTestData(ByVal pageNum As Integer, ByRef datalist As ArrayList)

            writePayload.Clear()
            writePayload.Add(91)
            ' CByte throws OverflowException for a page number outside 0 to 255, before the
            ' payload is sent.
            writePayload.Add(CByte(pageNum))
            Log.writeHeader("getTestData page " & Convert.ToString(pageNum))
            usbIO.writeRead(writePayload, datalist, 2, False, 1)

        End Sub

        Public Sub getAllModeSettings(ByVal pageNum As Byte, ByRef dataList As ArrayList)

            writePayload.Clear()
            writePayload.Add(94) '0x5e
            writePayload.Add(pageNum)
            Log.writeHeader("getAllModeSettings page " & Convert.ToString(pageNum))
            usbIO.writeRead(writePayload, dataList, 2, False, 1)

        End Sub

        ''' <summary>
        ''' The caller passes both limits already split into high and low bytes; this sends them
        ''' unchanged, left limit first.
        ''' </summary>
        Public Sub setHistogramLimits(ByVal lefthibyte As Byte, ByVal leftlobyte As Byte, ByVal righthibyte As Byte, ByVal rightlobyte As Byte)

            writePayload.Clear()
            writePayload.Add(89) '0x59
            writePayload.Add(lefthibyte)
            writePayload.Add(leftlobyte)
            writePayload.Add(righthibyte)
            writePayload.Add(rightlobyte)
            Log.writeHeader("setHistogramLimits")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

            SaveSettingsPending.State = True

        End Sub

        Public Sub getHistogramLimits(ByRef datalist As ArrayList)

            writePayload.Clear()
            writePayload.Add(90) ' 0x5a
            Log.writeHeader("getHistogramLimits")
            usbIO.writeRead(writePayload, datalist, 2, False, 1)

        End Sub

        Public Sub dSPEnter9HzOperationalMode(ByVal mode9Hz As Boolean) 'True 9Hz | False 30Hz'

            writePayload.Clear()
            writePayload.Add(95) '0x5f'
            ' The Boolean itself is added to the payload, unlike the other toggles, which convert
            ' to 1 or 0 with IIf.
            writePayload.Add(mode9Hz)
            Log.writeHeader("configureCamera9HzOperation")
            usbIO.writeRead(writePayload, readPayload, 2, False, 1)

        End Sub


#End Region


    End Class
End Namespace
