' Loads camera network, serial-number and build details into the engineering form's controls and
' sends the operator's tool-button commands to the camera through Notify.TicCmdObj. Each action
' follows the same pattern: set the wait cursor, issue one or more commands, restore the cursor
' and show a short popup on success, or restore the cursor and show the SiLabsException text in a
' message box on failure. The read routines take a ParameterStore: Nothing means fetch live values
' from the camera, otherwise the cached DSPParameters are shown. Handlers share state through
' Utilities.TicBuild.Config.enteredBootloaderMode, which the bootloader button sets and the micro
' reset button reads and clears. SaveSettingsPending and userEnabledHistogram are updated only
' after the matching camera command succeeds.
Imports TicControlLibrary
Imports System.Resources
Imports Utilities
Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form


#Region "Display Tab Routines"
#Region "Network Settings Subroutines"
    ''' <summary>
    ''' Fills the MAC, IP and MPEG4 streaming controls from DSP parameters. The store is resolved
    ''' before the Try block, but any refresh happens inside it, so a SiLabsException raised while
    ''' reading the camera is reported like any other.
    ''' </summary>
    Private Sub readNetworkSettings(ByVal store As ParameterStore)
        Dim store_DSPParams As DSPParameters

        ' A missing store means read live from the camera. A supplied store is shown as cached,
        ' without a refresh.
        If (store Is Nothing) Then
            store_DSPParams = New DSPParameters
        Else
            store_DSPParams = store.DSPParameters
        End If

        'Read data
        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            If store Is Nothing Then
                store_DSPParams.refresh()
            End If

            'Network Settings
            numMACaddress_byte0_MSB.Value = store_DSPParams.Mac_address_byte0_MSB
            numMACaddress_byte1.Value = store_DSPParams.Mac_address_byte1
            numMACaddress_byte2.Value = store_DSPParams.Mac_address_byte2
            numMACaddress_byte3.Value = store_DSPParams.Mac_address_byte3
            numMACaddress_byte4.Value = store_DSPParams.Mac_address_byte4
            numMACaddress_byte5_LSB.Value = store_DSPParams.Mac_address_byte5_LSB

            numIPaddress_byte0_MSB.Value = store_DSPParams.IP_address_byte0_MSB
            numIPaddress_byte1.Value = store_DSPParams.IP_address_byte1
            numIPaddress_byte2.Value = store_DSPParams.IP_address_byte2
            numIPaddress_byte3_LSB.Value = store_DSPParams.IP_address_byte3_LSB

            chMPEG4StreamingVideo.Checked = store_DSPParams.MPEG4StreamingVideo
            ' The cursor is reset both here and in the catch because there is no Finally block.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try

    End Sub
#End Region
#Region "Display -> System Settings Tab Subroutines"
    ''' <summary>
    ''' Reads the status report and build status from the camera, shows the serial number, and
    ''' writes a tab-aligned build summary and the error status into two text boxes.
    ''' </summary>
    Private Sub readSystemSettings(ByVal store As ParameterStore)
        Dim bufferarray As New ArrayList
        Dim buildStatus As New TicBuildStatus

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Elements 12 and 13 of the returned status report are combined by unsignedWordToInt
            ' into the single serial-number value below.
            bufferarray = Notify.TicCmdObj.getStatusReport

            numSerialNum.Value = Conversion.DataType.unsignedWordToInt(bufferarray(12), bufferarray(13))

            buildStatus = Notify.TicCmdObj.getBuildStatus

            ' After Clear the caret sits at the end of the text, so each assignment to
            ' SelectedText appends at that point. The pairs below build one label/value line at a
            ' time, with Chr(13) ending each line.
            txtBuildStatus.Clear()

            txtBuildStatus.SelectedText = "Current Camera Mode :" & ChrW(9)
            txtBuildStatus.SelectedText = buildStatus.currentMode.ToString & Chr(13)

            txtBuildStatus.SelectedText = "Micro Code Version:" & ChrW(9)
            ' The minor version is concatenated as a plain number, so major 2 with minor 5 shows
            ' "2.5" and minor 10 shows "2.10". The result is display text, not a decimal.
            txtBuildStatus.SelectedText = buildStatus.microCodeMajorVersion.ToString & "." & buildStatus.microCodeMinorVersion & Chr(13)

            ' Shorter labels get two tabs so their values line up with the single-tab lines.
            txtBuildStatus.SelectedText = "Micro Checksum:" & ChrW(9) & ChrW(9)
            ' The checksum is shown in uppercase hex; for example, 2748 becomes "ABC".
            txtBuildStatus.SelectedText = buildStatus.microChecksum.ToString("x").ToUpper & Chr(13)

            txtBuildStatus.SelectedText = "DSP Code Version:" & ChrW(9)
            txtBuildStatus.SelectedText = buildStatus.DSPCodeMajorVersion.ToString & "." & buildStatus.DSPCodeMinorVersion & Chr(13)

            txtBuildStatus.SelectedText = "DSP Checksum:" & ChrW(9) & ChrW(9)
            txtBuildStatus.SelectedText = buildStatus.DSPChecksum.ToString("x").ToUpper & Chr(13)

            txtBuildStatus.SelectedText = "FPGA Code Version:" & ChrW(9)
            ' This is the last line, so it has no trailing Chr(13).
            txtBuildStatus.SelectedText = buildStatus.FPGACodeVersion.ToString

            ' Display the error status 
            txtErrorStatus.Clear()
            ' The build status object writes its own error report into the separate error box.
            buildStatus.populateRichTextBox(txtErrorStatus)

            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    'Tools button subroutines
    Private Sub btnResetRecords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetRecords.Click
        ' Records whether at least one reset checkbox was ticked, so an empty selection can be
        ' reported instead of a false success.
        Dim record_picked As Object = False
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Each ticked box sends its own reset command in sequence. If one throws, the later
            ' ones are not sent, and resets already sent stay in effect.
            If chResetCounter.Checked Then
                record_picked = True
                Notify.TicCmdObj.resetRuntimeCounter()
            End If
            If chResetAmbient.Checked Then
                record_picked = True
                Notify.TicCmdObj.resetHighestAmbientTemp()
            End If
            If chResetHeatsink.Checked Then
                record_picked = True
                Notify.TicCmdObj.resetHighestHeatsinkTemp()
            End If
            If chResetHumidity.Checked Then
                record_picked = True
                Notify.TicCmdObj.resetHighestHumidity()
            End If
            If chResetInternal.Checked Then
                record_picked = True
                Notify.TicCmdObj.resetHighestInternalTemp()
            End If
            If chResetLensTemp.Checked Then
                record_picked = True
                Notify.TicCmdObj.resetHighestLensTemp()
            End If
            If chResetSensorTemp.Checked Then
                record_picked = True
                Notify.TicCmdObj.resetHighestSensorTemp()
            End If
            If chResetColdStarts.Checked Then
                record_picked = True
                Notify.TicCmdObj.resetNoColdStarts()
            End If
            System.Windows.Forms.Cursor.Current = Cursors.Default

            ' With nothing ticked, no command was sent, and the error popup gets a longer timeout
            ' argument than the success popup.
            If (record_picked = True) Then
                TicMessage.PopupMsgBox("Requested records have been reset.", 1000)
            Else
                TicMessage.PopupErrorMsgBox("No Record Selected.", 3000)
            End If

        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub
    ''' <summary>
    ''' Resets every record with one command, regardless of which reset checkboxes are ticked.
    ''' </summary>
    Private Sub btnResetAllRecords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetAllRecords.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.iniStatusReportDefault(False)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            TicMessage.PopupMsgBox("All records have been reset.", 1000)
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    ''' <summary>
    ''' Sends two saves in order: current settings first, then display settings. The pending-save
    ''' flag is cleared only after both succeed, so a failure leaves it as it was and the save is
    ''' still flagged.
    ''' </summary>
    Private Sub saveCurrentSettings()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.saveCurrentSettings()
            ' Save the Display settings by extracting from Display and saving to Flash in Network Module
            Notify.TicCmdObj.saveDisplaySettings(True)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            TicMessage.PopupMsgBox("Saved", 1000)
            'save complete set parameters so lets set that we need to save again when this happens
            SaveSettingsPending.State = False
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation through a custom dialog that also supplies the power-up wait. After a
    ''' normal reset, it waits that many seconds and then queries the image download baud rate.
    ''' After bootloader mode, it only clears the bootloader flag.
    ''' </summary>
    Private Sub btnResetMicro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetMicro.Click

        Dim frmCameraPowerupMsgBox As New frmUserMessageSecondsTimeout
        Dim frmMsgBox As New frmCustomMsgBox

        ' In bootloader mode the confirmation dialog is shown with its height set to 112.
        If (Utilities.TicBuild.Config.enteredBootloaderMode) Then
            frmMsgBox.Size = New System.Drawing.Size(frmMsgBox.Width, 112)
        End If

        frmMsgBox.ShowDialog()
        ' The reset runs only when the dialog reports "Yes"; any other button press skips straight
        ' to disposal.
        If frmMsgBox.btnPressed = "Yes" Then
            Try
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Notify.TicCmdObj.resetTarget()
                TicMessage.PopupMsgBox("Micro Reset.", 1000)

                ' The bootloader flag set by btnBootloader_Click is consumed here, so the next
                ' reset takes the normal power-up path.
                If (Utilities.TicBuild.Config.enteredBootloaderMode) Then
                    Utilities.TicBuild.Config.enteredBootloaderMode = False
                Else
                    'wait for the camera to power up then query the hardware baud rate. the timer and wait may be different for different cameras
                    frmCameraPowerupMsgBox.userSeconds = frmMsgBox.numCameraPowerUpWait.Value
                    frmCameraPowerupMsgBox.userMessage = "Please wait CAMERA powering up..."
                    ' The seconds label is moved to x=380 and the form widened to 454 to fit the
                    ' longer message.
                    frmCameraPowerupMsgBox.lblSecsCount.Location = New System.Drawing.Point(380, frmCameraPowerupMsgBox.lblSecsCount.Location.Y)
                    frmCameraPowerupMsgBox.Size = New System.Drawing.Size(454, frmCameraPowerupMsgBox.Height)
                    frmCameraPowerupMsgBox.ShowDialog()

                    ' The baud rate query runs only after the wait dialog closes, giving the
                    ' camera time to come back up.
                    GuiFactory.getInstance.queryImageDownloadBaudRate()
                End If

                System.Windows.Forms.Cursor.Current = Cursors.Default
            Catch ex1 As SiLabsException
                System.Windows.Forms.Cursor.Current = Cursors.Default
                MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End Try
        End If
        ' Both dialogs are disposed whether the reset was declined, completed, or failed with a
        ' SiLabsException.
        frmMsgBox.Dispose()
        frmCameraPowerupMsgBox.Dispose()
    End Sub
    ''' <summary>
    ''' Asks for confirmation, with No as the default button, then sends the erase command and
    ''' blocks on a countdown dialog while the memory erases.
    ''' </summary>
    Private Sub btnEraseDSP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEraseDSP.Click
        Dim userwait As New frmUserMessageSecondsTimeout
        If (MsgBox("Erase the DSP’s program memory?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Are you sure?") = MsgBoxResult.Yes) Then
            Try
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Notify.TicCmdObj.eraseDspProgramMemory()
                System.Windows.Forms.Cursor.Current = Cursors.Default
                TicMessage.PopupMsgBox("Erase Request Sent.", 1000)
                ' This is a fixed 20-second countdown; it does not depend on any reply from the
                ' camera.
                userwait.userSeconds = 20 'wild guess

                userwait.userMessage = "Please wait for MEMORY to erase ..."
                ' The label and form sizes are set by hand to fit this message on a 480-wide,
                ' 40-high dialog.
                userwait.lblSecsCount.Location = New System.Drawing.Point(384, 8)
                userwait.Size = New System.Drawing.Size(480, 40)
                userwait.ShowDialog()
            Catch ex1 As SiLabsException
                System.Windows.Forms.Cursor.Current = Cursors.Default
                MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                ' After a failed erase the handler returns at once, without the countdown.
                Exit Sub
            End Try
        End If
        userwait = Nothing
    End Sub

    ''' <summary>
    ''' After confirmation, starts the external quick programmer unless a process with that name is
    ''' already running. It then puts the camera into bootloader mode and sets the flag that
    ''' btnResetMicro_Click later reads.
    ''' </summary>
    Private Sub btnBootloader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBootloader.Click
        If (MsgBox("Enter Bootloader Mode?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Are you sure?") = MsgBoxResult.Yes) Then
            Try
                ' The check is by process name, so any running process called P1618QP counts as
                ' already started.
                If Not GuiFactory.getInstance().IsProcessRunning("P1618QP") Then
                    Shell("C:\Program Files\P1618QP\P1618QP.exe")
                Else
                    ' An already running programmer is not an error; the handler still goes on to
                    ' set bootloader mode.
                    TicMessage.PopupMsgBox("Already running PIC18F/PIC16F Quick Programmer", 1000)
                End If

                Notify.TicCmdObj.setBootloaderMode()
                TicMessage.PopupMsgBox("Successfully Entered Bootloader Mode", 1000)
                Utilities.TicBuild.Config.enteredBootloaderMode = True
            Catch ex1 As System.IO.FileNotFoundException
                MsgBox("PIC18F/PIC16F Quick Programmer could not be executed from C:\Program Files\P1618QP\P1618QP.exe", MsgBoxStyle.Exclamation, "File not Found")
            Catch ex2 As SiLabsException
                System.Windows.Forms.Cursor.Current = Cursors.Default
                MsgBox(ex2.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End Try
        End If
    End Sub

#End Region

#Region "Display - > Temperature Settings Tab Subroutines"
    ' Apply Temperature Settings Parameters to the Network Module
    Private Sub btnApplyTempSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyTempSettings.Click
        ' Validates all five inputs before sending anything. It then sends the Peltier and
        ' humidity settings and reads the temperature settings back, so the controls show what the
        ' camera actually holds.
        Try
            ' If any control is in its error state, a balloon appears on the button and nothing is
            ' sent to the camera.
            If (numUlis_30deg_ref_val.IsOutofRange Or numPeltier_too_hot_temp.IsOutofRange Or numHeatsink_too_hot_temp.IsOutofRange Or _
                             numHumidityWarningThreshold.IsOutofRange Or numHumidityResetThreshold.IsOutofRange) Then
                btnApplyTempSettings.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
                btnApplyTempSettings.BalloonContent = "Change value(s) that are showing error state."
                btnApplyTempSettings.showBalloonHelp()
                Exit Sub
            End If

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Apply data to the Network module
            Notify.TicCmdObj.setPeltierController((chPeltier_on.Checked), Convert.ToInt32(numPeltier_too_hot_temp.Value), Convert.ToInt32(numHeatsink_too_hot_temp.Value), numUlis_30deg_ref_val.Counts)
            ' Humidity thresholds go out only after the Peltier call succeeds; if that call
            ' throws, they are not sent.
            Notify.TicCmdObj.setHumidityThreshold(Convert.ToInt32(numHumidityWarningThreshold.Value), Convert.ToInt32(numHumidityResetThreshold.Value))

            System.Windows.Forms.Cursor.Current = Cursors.Default
            ' Passing Nothing forces a live read rather than redisplaying cached values.
            Call readTemperatureSettings(Nothing)
            TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)
        Catch ex1 As SiLabsException
            ' A NAK means the camera rejected a value, so a short range message replaces the full
            ' exception text.
            If ex1.getReason = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try

    End Sub
#End Region

#Region "Display -> Temperature Settings Tab MAC Address Subroutines"
    ''' <summary>
    ''' Writes the serial number, then regenerates the MAC address from it and the chosen product
    ''' type. The MAC is resent together with the camera's current IP address and streaming flag,
    ''' and everything is saved. The order matters: the serial number is set before the MAC is
    ''' generated, and the save comes last.
    ''' </summary>
    Private Sub btnSerialNumApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSerialNumApply.Click
        Dim macAddress As New ArrayList
        Dim IPAddress As New ArrayList
        Dim buffer As Byte = 0
        Dim frmMACaddress As New frmMACaddressProductType

        ' An out-of-range serial number stops here with a balloon, and no dialog or command is
        ' issued.
        If numSerialNum.IsOutofRange Then
            btnSerialNumApply.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
            btnSerialNumApply.BalloonContent = "Change value(s) that are showing error state."
            btnSerialNumApply.showBalloonHelp()
        Else
            Dim MPEG4StreamingVideo As Boolean
            Try
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                ' launch MAC address ProductType select 
                frmMACaddress.ShowDialog()
                ' The product type is read from the selection dialog after it closes and passed on
                ' as a byte.
                Dim productType As Byte = CByte(frmMACaddress.productType)

                ' set serial number first before generation MAC
                Notify.TicCmdObj.setSerialNumber(Convert.ToInt32(numSerialNum.Value))

                ' A fresh DSPParameters is refreshed from the camera so that the existing IP bytes
                ' and streaming flag are resent unchanged alongside the new MAC.
                Dim camera_DSPParams As New DSPParameters
                camera_DSPParams.refresh()

                IPAddress.Add(camera_DSPParams.IP_address_byte0_MSB)
                IPAddress.Add(camera_DSPParams.IP_address_byte1)
                IPAddress.Add(camera_DSPParams.IP_address_byte2)
                IPAddress.Add(camera_DSPParams.IP_address_byte3_LSB)
                MPEG4StreamingVideo = camera_DSPParams.MPEG4StreamingVideo
                ' The macAddress list starts empty and is passed to generateMACfromSerialNum
                ' before being sent in setMAC_IP_Address.
                Utilities.Network.MacAddress.generateMACfromSerialNum(Convert.ToInt32(numSerialNum.Value), macAddress, buffer, productType)
                Notify.TicCmdObj.setMAC_IP_Address(macAddress, IPAddress, MPEG4StreamingVideo)
                ' Saving makes the new serial number and MAC persist. Forcing a status report
                ' update makes later status reads reflect them.
                Notify.TicCmdObj.saveCurrentSettings()
                Notify.TicCmdObj.forceStatusReportUpdate()

                System.Windows.Forms.Cursor.Current = Cursors.Default
                TicMessage.PopupMsgBox("Saved", 1000)

            Catch ex1 As SiLabsException
                If ex1.getReason = SiLabsException.Reason.NAK_RECEIVED Then
                    MsgBox("Value out of range.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                Else
                    MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                End If
            End Try
        End If

    End Sub
#End Region
#Region "Display -> Network Settings Tab Subroutines"
    ''Network Tab Routines
    Private Sub btnStreamingVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStreamingVideo.Click
        ControlMPEG4Streaming(True)
    End Sub

    Private Sub btnNetworkApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNetworkApply.Click
        SetNetworkAddress(True)
    End Sub

#End Region

#End Region

#Region "Histogram Display Routines"
    ''Enable and disable histogram
    Private Sub btnDisplayHistogram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayHistogram.Click
        ' For the three listed models, the histogram limits are read and sent before the histogram
        ' is turned on; other models only enable the display. The userEnabledHistogram flag is set
        ' only after the enable command succeeds.
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            If ((Utilities.TicBuild.Config.model = "P7150") Or _
                (Utilities.TicBuild.Config.model = "P7050") Or _
                (Utilities.TicBuild.Config.model = "P7040")) Then
                'Camera supports histogram limit setting
                readHistogramLimits()
                ' The limits sent are whatever numLowLimit and numHighLimit hold after
                ' readHistogramLimits runs.
                common.setHistogramLimits(numLowLimit.Value, numHighLimit.Value)
            End If
            Notify.TicCmdObj.histogram(True, True)
            userEnabledHistogram = True
            TicMessage.PopupMsgBox("Histogram Displayed", 1000)
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            If ex1.getReason = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try
    End Sub
    Private Sub btnRemoveHistogram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveHistogram.Click
        removeHistogram()
    End Sub
    ''' <summary>
    ''' Mirrors the display handler, sending False as the first argument instead of True. It clears
    ''' userEnabledHistogram only when the command succeeds.
    ''' </summary>
    Private Sub removeHistogram()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.histogram(False, True)
            userEnabledHistogram = False
            TicMessage.PopupMsgBox("Histogram Removed", 1000)
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            If ex1.getReason = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Once the camera accepts kill pixel mode, the pixel grids and edit group are enabled and the
    ''' enter/exit buttons swap, so only one is active. It then reviews the pixel at the current row
    ''' and column. If the command throws, the controls are left unchanged.
    ''' </summary>
    Private Sub cmdEnterCorrection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnterCorrection.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.enterKillPixelMode()
            deadPixDataGrid.Enabled = True
            killPixDataGrid.Enabled = True
            grpEdit.Enabled = True
            cmdExitCorrection.Enabled = True
            cmdEnterCorrection.Enabled = False
            ' The review runs only after the grids are enabled, using the row and column currently
            ' shown in the selectors.
            reviewPixel(numRows.Value, numCols.Value)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            TicMessage.PopupMsgBox("Entered Kill Pixel Mode", 1000)
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try

    End Sub

    Private Sub cmdExitCorrection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExitCorrection.Click
        exitKillPixelMode()
    End Sub
    ''' <summary>
    ''' Reverses cmdEnterCorrection_Click. On failure it shows a short error popup instead of the
    ''' exception text, and the editing controls stay enabled so the exit can be retried.
    ''' </summary>
    Private Sub exitKillPixelMode()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.exitKillPixelMode()
            deadPixDataGrid.Enabled = False
            killPixDataGrid.Enabled = False
            grpEdit.Enabled = False
            cmdExitCorrection.Enabled = False
            cmdEnterCorrection.Enabled = True
            System.Windows.Forms.Cursor.Current = Cursors.Default
            TicMessage.PopupMsgBox("Exited Kill Pixel Mode", 1000)
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            TicMessage.PopupErrorMsgBox("Could not exit kill pixel mode", 3000)
        End Try
    End Sub

    ' One Global Save command
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        saveCurrentSettings()
    End Sub

    ''' <summary>
    ''' After confirmation, with No as the default, the camera restores its hard-coded defaults
    ''' first. UpdateCameraDefaults then runs, so its work follows the restore. Declining sends
    ''' nothing.
    ''' </summary>
    Private Sub btnRestoreFactoryDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreFactoryDefaults.Click
        Try
            If (MsgBox("Restore Micro Defaults from Program Memory?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Are you sure?") = MsgBoxResult.Yes) Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Notify.TicCmdObj.restoreHardCodedDefaults()
                Dim newdefaults As New UpdateCameraDefaults
                newdefaults.defaults()
                System.Windows.Forms.Cursor.Current = Cursors.Default
                TicMessage.PopupMsgBox("Factory Defaults Restored", 1000)
            End If
        Catch ex1 As SiLabsException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex1.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub
End Class
End Namespace
