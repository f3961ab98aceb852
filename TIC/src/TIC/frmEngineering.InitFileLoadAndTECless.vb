' This partial form loads engineering settings from CSV files and sends camera settings
' (streaming, network address, shutter/motor attribute, TECless sensor parameters) through
' Notify.TicCmdObj. It also runs the DSP upload and focus (MTF) test dialogs and keeps the
' lower/upper spinners at least 10 apart. Camera command failures arrive as SiLabsException; a NAK
' reason is reported as "Value out of range.", and any other reason shows the exception text. The
' TECless tab writes hardware values with ApplySensorParameter and reads them back with
' refreshTeclessTab, and the two agree on the bit layout: bit 7 of each position byte is the flip
' flag, and the integration step is stored halved.
Imports TicControlLibrary

Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

#Region " Load Engineering CSVFiles"

    'Reads Configuration CSV file from C:\
    'Stores values in aray  - Will disable everything first
    'Based on label stored in first column it will enable, load & save all views
    Private Sub loadCameraSettingCSV()
        ' str holds the name of the group currently open, or "" when no group is open; rows
        ' outside a recognised group are read but ignored.
        Dim sr As System.IO.StreamReader
        Dim temp() As String
        Dim str As String
        Dim openFileDialog As New OpenFileDialog()

        str = ""
        With openFileDialog
            ' IndexOf gives 0 for ".csv", so Mid starts at character 2 and DefaultExt becomes
            ' "csv" without the dot.
            .DefaultExt = Mid(".csv", ".csv".IndexOf(".") + 2)
            .FileName = ""
            .Filter = "Initialisation files (*.csv)|*.csv"
            .FilterIndex = 1
            .InitialDirectory = "C:\"  'Default to baseline. May in future want to default to WorkingDir?
            .Title = "Load Initialisation File"
        End With
        ' Nothing is read unless the user confirms a file; Cancel leaves every setting as it was.
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            sr = New System.IO.StreamReader(openFileDialog.FileName)
            While sr.Peek <> -1
                ' A line is read only when it has at least two fields, because temp(1) is passed
                ' on to the group handler.
                temp = Split(sr.ReadLine(), ",")
                ' Split always returns at least one element, so temp(0) exists even for an empty
                ' line, which gives a single "" field and is skipped.
                If temp(0) <> "" And temp.Length > 1 Then
                    ' A "Group - End" row closes the group and is not passed to any handler.
                    If temp(0) = "Group - End" Then
                        str = ""
                    ElseIf str = "" Then
                        Select Case temp(0)
                            Case "Group - Show on Camera Display"
                                str = temp(0)
                            Case "Group - Screen Colour Settings"
                                str = temp(0)
                            Case "Group - Authorisation"
                                str = temp(0)
                            Case "Group - Misc"
                                str = temp(0)
                        End Select
                    End If
                    ' The handler check runs after the header check, so the header row itself is
                    ' also passed to its group's handler. For example, "Group - Misc,x" opens the
                    ' group and calls otherOptions with that row, then "Foo,1" calls
                    ' otherOptions(temp, "1").
                    If str = "Group - Show on Camera Display" Then
                        ShowOnCameraDisplay(temp, temp(1))
                    ElseIf str = "Group - Screen Colour Settings" Then
                        ScreenColourSettings(temp, temp(1))
                    ElseIf str = "Group - Authorisation" Then
                        Authorisation(temp, temp(1))
                    ElseIf str = "Group - Misc" Then
                        otherOptions(temp, temp(1))
                    End If
                End If
            End While
            sr.Close()
        End If
    End Sub

    ' Reads Network Setting and places CSV file into array
    ' for the Network Subroutine to get data and read into matrix
    Private Sub loadNetworkSettingCSV()
        Try
            Dim file As String
            ' The network file has a fixed name and is always read from gui.WorkingDir, not chosen
            ' through a dialog.
            file = gui.WorkingDir & "\" & "vellatix_Argus4_ip.ini"

            ' Using disposes the reader even when a row handler throws.
            Using sr As New System.IO.StreamReader(file)
                Dim temp() As String
                Dim str As String = ""
                While sr.Peek <> -1
                    temp = Split(sr.ReadLine(), ",")
                    ' Every non-empty row goes to Network with its second field; there is no group
                    ' structure in this file.
                    If temp(0) <> "" Then
                        Network(temp, temp(1))
                    End If
                End While
            End Using
        Catch ex As System.Exception
            ' Any exception ends the read at that row and is reported under the title "File Not
            ' Found", whether or not the file was missing.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "File Not Found")
        End Try
    End Sub
#End Region

    ' <summary>Launches DSP Coff upload dialog.</summary>
    ' <param name="sender">Not used.</param>
    ' <param name="e">Not used.</param>
    ' <remarks>The dialog is Modal - requires OK or cancel to close.
    ' Main window is minimised and hidden while this is running.
    ' Once dialog is closed (i.e. show dialog returns), Main window is restored and un-hidden.</remarks> 

    Private Sub btnNewDspCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewDspCode.Click
        Dim dsp As New frmDSPupgrade()
        TicMessage.PopupMsgBox("Minimising and Hiding Main Window", 1000)
        Me.WindowState = FormWindowState.Minimized
        Me.Hide()
        dsp.ShowDialog()
        TicMessage.PopupMsgBox("Restoring Main Window", 1000)
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    ' <summary>Exit Menu item (File\Exit) event handler</summary>
    ' <param name="sender">Not used.</param>
    ' <param name="e">Not used.</param>
    Private Sub mItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mItemExit.Click
        Me.Close()
    End Sub

    Private Sub cmbColourThemes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColourThemes.SelectedIndexChanged

    End Sub

    ' Limit check the lower spinner 
    Private Sub numLower_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numLower.ValueChanged
        ' The lower value is clamped to Minimum+1..Maximum and then kept at least 10 below the
        ' upper spinner. For example, with upper at 50, entering 45 sets lower to 40. Setting
        ' Value here raises ValueChanged again, and that second pass finds the value already in
        ' range.
        If numLower.Value < numLower.Minimum + 1 Then
            numLower.Value = numLower.Minimum + 1
        End If
        If numLower.Value > numLower.Maximum Then
            numLower.Value = numLower.Maximum
        End If
        If numLower.Value > numUpper.Value - 10 Then
            numLower.Value = numUpper.Value - 10
        End If
    End Sub

    Private Sub numUpper_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numUpper.ValueChanged
        If numUpper.Value < numUpper.Minimum + 1 Then
            numUpper.Value = numUpper.Minimum + 1
        End If
        If numUpper.Value > numUpper.Maximum Then
            numUpper.Value = numUpper.Maximum
        End If
        ' This mirrors the lower check: with lower at 40, entering 45 for upper pushes it to 50.
        If numUpper.Value < numLower.Value + 10 Then
            numUpper.Value = numLower.Value + 10
        End If
    End Sub

    Private Sub btnDisplayMTF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayMTF.Click
        Dim measureContrastFocus As New frmProductionMeasureFocusTest

        Dim prepareDisplay As New frmProductionSetupStandardFinal

        Dim success As Boolean

        Dim frmVideo As New VideoPlayer
        ' The form stays minimised for the whole test and is restored only at the end, whatever
        ' the result.
        WindowState = FormWindowState.Minimized

        Try
            ' Spatial filter mode 2 is turned off before zooming. If this call throws, the test is
            ' skipped and reported as a fail.
            prepareDisplay.setSpatialFilterMode2(False)
            success = True
        Catch ex As System.Exception
            success = False
        End Try

        If success Then
            ' zoom(True) returning False counts as a fail. Controls are disabled only while the
            ' modal focus-test dialog is open.
            If prepareDisplay.zoom(True) Then
                prepareDisplay.enableControls(False)
                ' The focus test runs with the configured build model, and its TestResult decides
                ' pass or fail.
                measureContrastFocus.buildType = Utilities.TicBuild.Config.model
                measureContrastFocus.ShowDialog()
                If measureContrastFocus.TestResult Then
                    success = True
                Else
                    success = False
                End If
                prepareDisplay.enableControls(True)
            Else
                success = False
            End If
            ' Zoom is turned back off whether or not zoom(True) succeeded or the test passed.
            prepareDisplay.zoom(False)
            ' Spatial filter mode 2 is turned back on only after a pass, so a failed test leaves
            ' it off.
            If success Then
                Try
                    prepareDisplay.setSpatialFilterMode2(True)
                    success = True
                Catch ex As System.Exception
                    success = False
                End Try
            Else
                success = False
            End If
        End If

        If success Then
            TicMessage.PopupMsgBox("Pass", 1000)
        Else
            TicMessage.PopupErrorMsgBox("Fail", 1000)
        End If
        WindowState = FormWindowState.Normal
    End Sub

    Private Sub btnTempStreamingVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTempStreamingVideo.Click
        ' The temporary button passes False, so the camera takes the setting but
        ' saveCurrentSettings is not called.
        ControlMPEG4Streaming(PermanentlySave:=False)
    End Sub

    Private Sub btnTempNetworkApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTempNetworkApply.Click
        SetNetworkAddress(PermanentlySave:=False)
    End Sub

    Private Sub ControlMPEG4Streaming(ByVal PermanentlySave As Boolean)
        Try

            Cursor.Current = Cursors.WaitCursor

            ' The checkbox state is sent first. When saving permanently, saveCurrentSettings then
            ' stores it on the camera.
            Notify.TicCmdObj.setStreamingStatus(chMPEG4StreamingVideo.Checked)

            If PermanentlySave Then
                Notify.TicCmdObj.saveCurrentSettings()
            End If

            Cursor.Current = Cursors.Default

            If PermanentlySave Then
                TicMessage.PopupMsgBox("Saved", 1000)
            Else
                TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)
            End If

        Catch ex As SiLabsException
            If ex.getReason() = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try
    End Sub

    Private Sub SetNetworkAddress(ByVal PermanentlySave As Boolean)
        Dim MacData, IPData As New ArrayList
        Dim tDspParams As DSPParameters

        ' If any of the ten address fields is in its error state, nothing is sent. A balloon on
        ' btnNetworkApply tells the user to correct the fields.
        If (numMACaddress_byte0_MSB.IsOutofRange Or _
            numMACaddress_byte1.IsOutofRange Or _
            numMACaddress_byte2.IsOutofRange Or _
            numMACaddress_byte3.IsOutofRange Or _
            numMACaddress_byte4.IsOutofRange Or _
            numMACaddress_byte5_LSB.IsOutofRange Or _
            numIPaddress_byte0_MSB.IsOutofRange Or _
            numIPaddress_byte1.IsOutofRange Or _
            numIPaddress_byte2.IsOutofRange Or _
            numIPaddress_byte3_LSB.IsOutofRange) Then
            btnNetworkApply.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
            btnNetworkApply.BalloonContent = "Change value(s) that are showing error state."
            btnNetworkApply.showBalloonHelp()
            Exit Sub
        End If

        ' MAC bytes are added most significant first (byte0 to byte5), and IP bytes likewise
        ' (byte0 to byte3), so list index 0 is the MSB.
        MacData.Add(numMACaddress_byte0_MSB.Value)
        MacData.Add(numMACaddress_byte1.Value)
        MacData.Add(numMACaddress_byte2.Value)
        MacData.Add(numMACaddress_byte3.Value)
        MacData.Add(numMACaddress_byte4.Value)
        MacData.Add(numMACaddress_byte5_LSB.Value)
        IPData.Add(numIPaddress_byte0_MSB.Value)
        IPData.Add(numIPaddress_byte1.Value)
        IPData.Add(numIPaddress_byte2.Value)
        IPData.Add(numIPaddress_byte3_LSB.Value)

        Try
            Cursor.Current = Cursors.WaitCursor
            ' A newly refreshed DSPParameters supplies the MPEG4StreamingVideo value that
            ' setMAC_IP_Address sends along with the two addresses.
            tDspParams = New DSPParameters
            tDspParams.refresh()
            Notify.TicCmdObj.setMAC_IP_Address(MacData, IPData, tDspParams.MPEG4StreamingVideo)

            If PermanentlySave Then
                Notify.TicCmdObj.saveCurrentSettings()
            End If

            Cursor.Current = Cursors.Default

            If PermanentlySave Then
                ' The permanent-save message tells the user the address takes effect only at the
                ' next camera power up.
                TicMessage.PopupMsgBox("Saved" & vbNewLine & "These changes will take effect at next camera power up.", 4000)
            Else
                TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)
            End If
        Catch ex As SiLabsException
            If ex.getReason() = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try
    End Sub

    Private Sub btnPiezoMotorControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPiezoMotorControl.Click
        Dim paramArr As New ArrayList

        Try
            Cursor.Current = Cursors.WaitCursor

            paramArr.Clear()

            ' The STARTUP table is read, changed in one element and written back whole, so its
            ' other entries keep their current values.
            Notify.TicCmdObj.getParameterTable(CMD.TABLE.STARTUP, paramArr)
            ' The first element is dropped before indexing, so paramArr(3) is the fourth element
            ' after that removal. The shortened list is what setParameterTable receives.
            paramArr.RemoveAt(0)

            Dim attr As Byte = paramArr(3)
            If (radbtnShutterMotorSolenoid.Checked) Then
                'shutter selected, clear the motor/solenoid bit (bit4)
                attr = attr And Not CMD.ATTR_MASK.motor_solenoid
            Else
                'motor selected, set the motor/solenoid bit (bit4)
                attr = attr Or CMD.ATTR_MASK.motor_solenoid
            End If
            paramArr(3) = attr

            ' Only the motor/solenoid mask bits of the attribute byte change; all its other bits
            ' are written back as read.
            Notify.TicCmdObj.setParameterTable(CMD.TABLE.STARTUP, paramArr)

            ' Calibration settings are re-read after the write, before the success message.
            readCalibrationSettings(Nothing)

            Cursor.Current = Cursors.Default

            TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)

        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            If ex.getReason() = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try

    End Sub

#Region "TECless sensor parameter tab"

    'Limit entry to numbers
    Private Sub numTint_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numTint.KeyPress
        HandleKeyPress(e)
    End Sub

    Private Sub numHorizontalPosition_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numHorizontalPosition.KeyPress
        HandleKeyPress(e)
    End Sub

    Private Sub numVerticalPosition_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numVerticalPosition.KeyPress
        HandleKeyPress(e)
    End Sub

    Private Sub numINTSK_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numINTSK.KeyPress
        HandleKeyPress(e)
    End Sub

    Private Sub HandleKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim key_press_val As Byte = Asc(e.KeyChar)
        ' Only backspace and the digits 0 to 9 are let through. Marking any other key Handled
        ' stops it reaching the control, so a minus sign or decimal point cannot be typed.
        If ((key_press_val <> CMD.BACKSPACE) And (key_press_val < CMD.ASCII_0 Or key_press_val > CMD.ASCII_9)) Then
            'If not a numeric value, don't process
            e.Handled = True
        End If
    End Sub

    ' <summary>Apply button event handler - sends new settings to the camera.</summary>
    ' <param name="sender">Not used.</param>
    ' <param name="e">Not used.</param>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Passing Nothing as caller makes ApplySensorParameter also send Tint and the full mode
        ' settings.
        ApplySensorParameter(numHorizontalPosition.Value, numVerticalPosition.Value, Nothing)
    End Sub

    Private Sub ApplySensorParameter(ByVal horizontalPosition As Decimal, ByVal verticalPosition As Decimal, Optional ByVal caller As String = Nothing)
        Dim mode As Byte
        Dim modeSettings As ArrayList
        Try

            Cursor.Current = Cursors.WaitCursor

            ' The flip choice goes into bit 7 and the position into bits 0 to 6. For example,
            ' position 36 (&H24) with flip "YES" is sent as &HA4 (164).
            Dim hpos As Byte = Convert.ToByte(horizontalPosition)
            If (cmbHorizontalFlip.Text = "YES") Then
                hpos = hpos Or &H80
            Else
                hpos = hpos And &H7F
            End If

            Dim vpos As Byte = Convert.ToByte(verticalPosition)
            If (cmbVerticalFlip.Text = "YES") Then
                vpos = vpos Or &H80
            Else
                vpos = vpos And &H7F
            End If

            modeSettings = New ArrayList
            modeSettings.Clear()

            'Get the mode settings for this mode
            mode = Convert.ToByte(cmbModeChange.SelectedIndex)
            Notify.TicCmdObj.getModeSettings(mode, modeSettings)

            'Calculate the sensor integration time (and clock pre-scale)
            Dim INTSK As Integer = (modeSettings(9) * 256) + modeSettings(10)
            'Assuming the current clock pre-scale is correct, Integration time = (256 * INTSK) + contents of sensor Integration time register 1(0x4F)
            INTSK = INTSK And &HC0

            'Update Integration time with new value
            INTSK = INTSK Or Convert.ToByte(numINTSK.Value / 2)

            Notify.TicCmdObj.setSensorData(hpos, vpos, INTSK)

            ' With a String, = Nothing is also True for "", whereas refreshTeclessTab tests Is
            ' Nothing, so an empty caller counts as no caller here but not there.
            If caller = Nothing Then
                Dim vfid As Integer = numVfid.Counts
                Dim vskim As Integer = numVSkimming.Counts
                Dim tint As Integer = Convert.ToInt32((numTint.Value))
                Dim peltier_set_point As Integer = numPeltier_set_point.Counts

                ' Only the main Engineering path sends Tint and the mode settings. Named callers
                ' send just the position, flip and integration data.
                Notify.TicCmdObj.setIntegrationTimeTECless(tint)
                Notify.TicCmdObj.setModeSettings(mode, vfid, vskim, tint, peltier_set_point, INTSK)
            End If

            ' Reading back right after the write updates the controls with what the camera
            ' actually holds.
            refreshTeclessTab(caller)
            TicMessage.PopupMsgBox("Sensor Data Saved.", 1000)

            Cursor.Current = Cursors.Default

        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox("Failed to save sensor data.", MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click

        ' These defaults only fill in the controls; nothing reaches the camera until Apply is
        ' pressed. Flip index 1 is the entry refreshTeclessTab selects when the flip bit is set.
        numTint.Text = Convert.ToString(16)
        numHorizontalPosition.Text = Convert.ToString(36)
        cmbHorizontalFlip.SelectedIndex = 1
        numVerticalPosition.Text = Convert.ToString(28)
        cmbVerticalFlip.SelectedIndex = 1
        numINTSK.Text = Convert.ToString(2)
        Me.Refresh()

    End Sub

    Private Sub refreshTeclessTab(Optional ByVal caller As String = Nothing)     'caller could be .Instruments, or .Production ; used for target functions only and not to interfere with the main parameter setting from .Engineering
        Dim data As New ArrayList
        Dim val As Byte

        'Read in current horizontal and vertical position

        Try
            Cursor.Current = Cursors.WaitCursor
            data.Clear()

            ' getSensorData returns three bytes: horizontal and vertical positions with a flip
            ' flag in bit 7, then the integration step in bits 0 to 4.
            Notify.TicCmdObj.getSensorData(data)
            val = data(0) And &H7F              'Mask off H flip bit (MSB) - Debug
            ' With a caller, only the positions are shown, and they go to the calibration-tab
            ' spinners. The flip combos, integration step and Tint are left untouched.
            If caller Is Nothing Then
                numHorizontalPosition.Value = CDec(val)
            Else
                numHorizontalPositiontabCal.Value = CDec(val)
            End If

            If caller Is Nothing Then
                'Update H-flip combobox selected index
                If ((data(0) And &H80) = &H80) Then
                    cmbHorizontalFlip.SelectedIndex = 1
                Else
                    cmbHorizontalFlip.SelectedIndex = 0
                End If
            End If

            val = data(1) And &H7F              'Mask off V flip bit (MSB)
            If caller Is Nothing Then
                numVerticalPosition.Value = CDec(val)
            Else
                numVerticalPositiontabCal.Value = CDec(val)
            End If

            If caller Is Nothing Then
                'Update V-flip combobox selected index
                If ((data(1) And &H80) = &H80) Then
                    cmbVerticalFlip.SelectedIndex = 1
                Else
                    cmbVerticalFlip.SelectedIndex = 0
                End If
            End If

            If caller Is Nothing Then
                'Calculating INTEGRATION_TIME_STEP
                val = data(2) And &H1F
                val = val * 2
                numINTSK.Value = System.Convert.ToDecimal(val)
            End If

            'Tint
            If caller Is Nothing Then
                data.Clear()

                ' Tint comes from the current mode's settings, with element 5 as the high byte and
                ' element 6 as the low byte. For example, 0 and 16 give 16.
                Notify.TicCmdObj.getModeSettings(System.Convert.ToByte(cmbModeChange.SelectedIndex), data)

                Dim tint As Integer
                tint = CInt(data(5))
                tint = tint << 8
                tint = tint Or data(6)

                numTint.Value = System.Convert.ToDecimal(tint)
            End If

            data.Clear()

            Cursor.Current = Cursors.Default
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            data.Clear()
            MsgBox("Failed to read back sensor data.", MsgBoxStyle.Exclamation, "Error")
        End Try

        ' The form is redrawn even when the read failed, so the controls keep their previous
        ' values.
        Me.Refresh()
    End Sub

#End Region

End Class
End Namespace
