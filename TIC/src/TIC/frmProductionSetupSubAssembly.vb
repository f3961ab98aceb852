' Runs the production sub-assembly test steps against a connected camera through Notify.TicCmdObj,
' and records each step's outcome by passing its result button to Test.Pass or Test.Fail. Opening
' the form runs the USB setup step silently. The USB setup button shows the EEPROM dialog and
' enables the other step buttons when it succeeds. The starting-values step is the longest chain:
' build type, clock, biases, splash, operator check, then mode 2 biases, and each failure stops
' the chain. Streaming and zoom helpers are shared by several steps, and Exit puts some camera
' settings back for some models before closing.
Imports TicControlLibrary
Imports Utilities
Imports Utilities.TicBuild

Namespace TIC
Public Class frmProductionSetupSubAssembly

    Const VELLATIX_VID As String = "0x0FD3"
    Const VELLATIX_PID As String = "0x0100"

    ''' <summary>
    ''' True only while runUSBsetup is called from Load. In that case the EEPROM dialog is not shown
    ''' and a failure is not marked, so opening the form leaves the USB result hidden. Each caller
    ''' sets it before calling runUSBsetup.
    ''' </summary>
    Private runUSBsetup_OnLoad As Boolean
    Private currentMode0Vfid As Integer
    Private currentMode0Vskimming As Integer
    Private currentPeltierSetPoint As Integer

    ''' <summary>
    ''' Looks up localized text in the TIC.LanguageStrings resources of the assembly that holds gui.
    ''' Here it supplies the error box titles and the date error message.
    ''' </summary>
    Private LocRM As System.Resources.ResourceManager = New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Runs only if the operator confirms, and No is the default button. After the reset it reads
    ''' the status report back to check the result. The step passes only when the record count and
    ''' the transfer size both read zero. Answering No, or a SiLabsException, marks FAIL.
    ''' </summary>
    Private Sub btnResetRunTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnResetRunTime.Click
        Dim NumberOfRecords As Integer
        Dim transferSize As Integer
        Dim result As Boolean = True
        Dim statusReport As New ArrayList
        Dim reply As DialogResult

        ' The old result is hidden first, so a stale PASS or FAIL is not shown while the step
        ' runs.
        btnResetCntrResult.Visible = False

        reply = MessageBox.Show("Reset Run Time Counter", " ", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If (reply = DialogResult.Yes) Then
            Try
                Cursor.Current = Cursors.WaitCursor
                Notify.TicCmdObj.resetRuntimeCounter()
                Dim msg As String = "Requested records have been reset."
                TicMessage.PopupMsgBox(msg, 1000)

                statusReport = Notify.TicCmdObj.getStatusReport
                ' Element 11 is read as the record count, and elements 16 and 17 are combined by
                ' unsignedWordToInt into the transfer size. If either value is non-zero, for
                ' example 3 records with a size of 0, the step fails.
                NumberOfRecords = statusReport(11)
                transferSize = Conversion.DataType.unsignedWordToInt(statusReport(16), statusReport(17))

                Cursor.Current = Cursors.Default
                If NumberOfRecords = 0 And transferSize = 0 Then
                    result = True
                Else
                    result = False
                End If

            Catch ex As SiLabsException
                result = False
                Cursor.Current = Cursors.Default
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End Try
        Else
            ' Declining the confirmation counts as a failure, not as a skipped step.
            result = False
        End If

        If (result) Then
            Test.Pass.passTest(btnResetCntrResult)
        Else
            Test.Fail.failTest(btnResetCntrResult)
        End If

    End Sub

    ''' <summary>
    ''' The report dialog is modal. Its viewReportVerdict is read only after it closes, and that
    ''' value alone decides PASS or FAIL.
    ''' </summary>
    Private Sub btnViewReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewReport.Click
        Dim viewReportTest As New frmProductionViewReportTest

        btnViewReportResult.Visible = False


        viewReportTest.ShowDialog()
        If viewReportTest.viewReportVerdict Then
            Test.Pass.passTest(btnViewReportResult)
        Else
            Test.Fail.failTest(btnViewReportResult)
        End If

    End Sub
    ''' <summary>
    ''' Manual run: clearing the flag makes runUSBsetup show the EEPROM dialog and mark FAIL when
    ''' setup does not succeed.
    ''' </summary>
    Private Sub btnUSBsetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUSBTest.Click
        runUSBsetup_OnLoad = False
        runUSBsetup()
    End Sub

    ''' <summary>
    ''' The model is recorded before the EEPROM dialog and compared after it. If setup changed the
    ''' model, the earlier step results belonged to the old model, so they are hidden and the Mode 0
    ''' test is disabled again. A successful setup enables the step buttons and marks PASS.
    ''' </summary>
    Private Sub runUSBsetup()
        Dim localModel As String
        Dim setupFlag As Boolean = False
        Dim USBSetup As New frmEEPROM
        btnUSBsetupResult.Visible = False

        Try

            Cursor.Current = Cursors.WaitCursor
            Config.blockGUIRestart = True          'added to ensure model is not changed while configuration is not being done. ('cos target is reset)

            localModel = Config.model

            If runUSBsetup_OnLoad = False Then
                USBSetup.ShowDialog()
                setupFlag = Eeprom.isUSBState
            Else
                ' On load the flag is forced False, so enableControls is not called. The step
                ' buttons stay as the designer left them until a manual setup passes.
                setupFlag = False
            End If

            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            setupFlag = False
            MsgBox("USB Error", MsgBoxStyle.Exclamation, "Error")
        End Try

        If localModel <> Config.model Then
            btnSelectShutterMotorResult.Visible = False
            btnStartingValuesResult.Visible = False
            btnResetCntrResult.Visible = False
            btnViewReportResult.Visible = False
            btnStreamVideoResult.Visible = False
            btnMode0SensorSetupResult.Visible = False
            btnMode0Result.Visible = False
            btnFocusCameraResult.Visible = False
            btnMode0Test.Enabled = False
        End If

        If setupFlag Then
            enableControls(True)
            Test.Pass.passTest(btnUSBsetupResult)
        Else
            ' When run on load, a failed setup leaves the result label hidden instead of showing
            ' FAIL.
            If runUSBsetup_OnLoad = False Then
                Test.Fail.failTest(btnUSBsetupResult)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the PC clock and sends it to the camera RTC. Returns True only when setRTC returns
    ''' True. A False reply shows the localized date error for 4 seconds. A SiLabsException returns
    ''' False, while other exception types reach the caller.
    ''' </summary>
    Private Function writeDateTime() As Boolean
        Dim currentDateTime As Time.Rtc = New Time.Rtc

        Try
            Cursor.Current = Cursors.WaitCursor
            currentDateTime = Time.PC.readCurrentTime 'Read the PC's current DateTime         
            If Notify.TicCmdObj.setRTC(currentDateTime) = True Then
                Cursor.Current = Cursors.Default
                TicMessage.PopupMsgBox("Updating Camera Time and Date", 1000)
                Return True
            Else
                Cursor.Current = Cursors.Default
                TicMessage.PopupErrorMsgBox(LocRM.GetString("MsgBoxDateErr"), 4000)
                Return False
            End If
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox("Failed to set Date and Time", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The steps run in a fixed order, and each failure marks FAIL and exits. Order: build type
    ''' dialog, display settings config load, RTC, mode 0 biases with auto sensitivity and dynamic
    ''' calibration off, save, splash, operator starting-values dialog, mode 2 biases, and finally
    ''' the P7040 display flag.
    ''' </summary>
    Private Sub btnSetStartingValues_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetStartingValues.Click
        Dim productionStartingValues As New frmProductionStartingValuesTest
        Dim productionTicBuildType As New frmProductionTicBuildType
        Dim commonTests As New commonCalls
        Dim modePrm As New ModeParameters

        btnStartingValuesResult.Visible = False

        ' This form is minimized while the build type dialog is open and restored after the dialog
        ' closes.
        Me.WindowState = FormWindowState.Minimized
        productionTicBuildType.ShowDialog()
        Me.WindowState = FormWindowState.Normal

        If (productionTicBuildType.ticBuildVerdict = False) Then
            Test.Fail.failTest(btnStartingValuesResult)
            Exit Sub
        End If

        productionTicBuildType.loadDisplaySettingConfigFile()

        ' The verdict is read again after the config load, so a verdict that is False after
        ' loadDisplaySettingConfigFile also fails the step.
        If (productionTicBuildType.ticBuildVerdict = False) Then
            Test.Fail.failTest(btnStartingValuesResult)
            Exit Sub
        End If

        'Dont set the time & date for the P7040 camera as it reboots
        If Config.model <> "P7040" Then
            If writeDateTime() = False Then
                productionStartingValues.testResult = False
                Test.Fail.failTest(btnStartingValuesResult)
                Exit Sub
            End If
        End If

        'write Vfid and Vskimming to camera
        Try
            ' refresh re-reads the mode parameters before their mode 0 Vfid, Vskimming and Peltier
            ' set point are written back to the camera.
            modePrm.refresh()
            Notify.TicCmdObj.setBiasLevels(modePrm.Vfid_mode0, modePrm.Vskimming_mode0, modePrm.Peltier_set_point)
            TicMessage.PopupMsgBox("Writing Back Biases", 1000)
            Dim buildstatus As TicBuildStatus = Notify.TicCmdObj.getBuildStatus
            ' The current build status is read so that only auto sensitivity is switched off. DSP
            ' polling and auto reset are passed back with their present values.
            Notify.TicCmdObj.setAutoSensitivity(False, buildstatus.DspPollingActive, buildstatus.DspAutoReset)
            TicMessage.PopupMsgBox("Auto Sensitivity Switched Off", 1000)
            Notify.TicCmdObj.setDynamicCalOn(False)
            TicMessage.PopupMsgBox("Dynamic Calibration Switched Off", 1000)
            ' Saves the bias, auto sensitivity and dynamic calibration changes above. A
            ' SiLabsException before this line leaves any earlier writes in this block applied but
            ' unsaved.
            Notify.TicCmdObj.saveCurrentSettings()
            Cursor.Current = Cursors.Default
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error")
            productionStartingValues.testResult = False
            Test.Fail.failTest(btnStartingValuesResult)
            Exit Sub
        End Try


        TicMessage.PopupMsgBox("Preparing to send Splash...", 1000)

        'Set the controls on the default gui (main gui that is active behind the current modal gui) otherwise the exit on deck in a modal gui will kill the splash screen
        GuiFactory.getInstance.WindowState = FormWindowState.Normal
        ' TopMost is set only around setSplash and is cleared again on both outcomes. On both
        ' outcomes the main gui is minimized again too.
        Me.TopMost = True
        If setSplash() = False Then
            GuiFactory.getInstance.WindowState = FormWindowState.Minimized
            Me.TopMost = False
            Test.Fail.failTest(btnStartingValuesResult)
        Else
            Me.TopMost = False
            GuiFactory.getInstance().WindowState = FormWindowState.Minimized
            btnStartingValuesResult.Visible = False

            ' For these three models the histogram is shown, with limits 1000 and 3200, while the
            ' operator dialog is open. It is removed after the dialog closes.
            If (Config.model = "P7150") Or (Config.model = "P7050") Or (Config.model = "P7040") Then
                commonTests.setHistogramLimits(1000, 3200)
                Notify.TicCmdObj.histogram(True, True)
            End If

            ' The dialog's testResult decides whether the mode 2 bias write runs or the step
            ' fails.
            productionStartingValues.ShowDialog()

            If (Config.model = "P7150") Or (Config.model = "P7050") Or (Config.model = "P7040") Then
                commonTests.setHistogramLimits(1000, 3200)
                Notify.TicCmdObj.histogram(False, False)
            End If

            If (productionStartingValues.testResult = True) Then
                Try
                    'set Vfid and Vskimming to mode 2 values for coring purposes
                    If (Config.model <> "P7050") And (Config.model <> "P7040") Then
                        Cursor.Current = Cursors.WaitCursor
                        Notify.TicCmdObj.setCameraMode(2)
                        TicMessage.PopupMsgBox("Set Mode = 2", 1000)
                        ' Refreshed so that the Peltier set point passed with the fixed values is
                        ' the current one.
                        modePrm.refresh()
                        'NOT CORRECT FOR DIFFERENT MODELS
                        If Config.model = "P7150" Then
                            Notify.TicCmdObj.setBiasLevels(8192, 9681, modePrm.Peltier_set_point)
                        Else
                            Notify.TicCmdObj.setBiasLevels(4096, 6926, modePrm.Peltier_set_point)
                        End If
                        TicMessage.PopupMsgBox("Writing Back Biases for Mode 2", 1000)
                        Notify.TicCmdObj.setCameraMode(0)
                        TicMessage.PopupMsgBox("Set Mode = 0", 1000)
                        Notify.TicCmdObj.saveCurrentSettings()
                        Cursor.Current = Cursors.Default
                    End If

                    ' PASS is marked before the display settings work. An exception there still
                    ' turns the result to FAIL through the Catch below.
                    Test.Pass.passTest(btnStartingValuesResult)

                    'on a P7040 set the initial display settings to set the camera into small focus mode
                    Dim DSGui As New DisplaySettings
                    Dim DS As New DisplaySettings
                    ' Both display settings sets, selected by the False and True arguments, are
                    ' read for every model. They are written back, with P7040CameraAuthorisation
                    ' set, only for P7040.
                    DSGui = Notify.TicCmdObj.getDisplaySettings(False)
                    DS = Notify.TicCmdObj.getDisplaySettings(True)
                    If Config.model = "P7040" Then
                        DSGui.P7040CameraAuthorisation = True
                        DS.P7040CameraAuthorisation = True
                        Notify.TicCmdObj.setDisplaySettings(False, DSGui.compile)
                        Notify.TicCmdObj.setDisplaySettings(True, DS.compile)
                    End If

                Catch ex As Exception
                    Test.Fail.failTest(btnStartingValuesResult)
                End Try
            Else
                Test.Fail.failTest(btnStartingValuesResult)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Passes only when streaming turns on and the operator answers Yes to the checklist. No is the
    ''' default button. The listed models get the extra time, date and clock items.
    ''' </summary>
    Private Sub btnStreamVideo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStreamVideo.Click
        Dim player As New VideoPlayer
        Dim reply As DialogResult
        Dim result As Boolean

        btnStreamVideoResult.Visible = False

        result = streaming(True)

        If (result = True) Then
            player.launch()

            If (Config.model = "P7130") Or (Config.model = "P7109") Or (Config.model = "P7150") Or (Config.model = "P7050") Or (Config.model = "P7040") Then
                reply = MessageBox.Show("1. Ensure ALL graphics present" & vbNewLine & "2. Ensure Time & Date correct" & vbNewLine & "3. Ensure Clock ticking", "Graphics Check", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Else
                reply = MessageBox.Show("1. Ensure ALL graphics present", "Graphics Check", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            End If

            If (reply = DialogResult.Yes) Then
                result = True
            Else
                result = False
            End If

        End If

        If (result = True) Then
            Test.Pass.passTest(btnStreamVideoResult)
        Else
            Test.Fail.failTest(btnStreamVideoResult)
        End If

    End Sub

    ''' <summary>
    ''' When the camera is disconnected, OK closes the form without the settings work below, and
    ''' Cancel keeps it open. When connected, P7225 and P7250 with USB state set must read
    ''' Vfid_mode0 as 16383, or an error dialog is shown, and choosing Retry there cancels the exit.
    ''' P7150 gets its mode 0 biases restored and dynamic calibration turned back on before closing.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Dim modeProduction As New ModeParameters
        Dim sensitivityError As frmSCfidSettingError
        Dim USBFlag As Boolean

        If ConnectionState.CurrentState = ConnectionState.State.disconnected Then
            Dim msg As String = "Camera disconnected: exit anyway (without saving)?"
            Dim result As Microsoft.VisualBasic.MsgBoxResult = MsgBox(msg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation)
            If result = MsgBoxResult.Ok Then
                Me.Close()
            End If

        Else

            USBFlag = Eeprom.isUSBState

            If (USBFlag = True) And ((Config.model = "P7225") Or (Config.model = "P7250")) Then 'sc camera
                modeProduction.refresh()
                If modeProduction.Vfid_mode0 <> 16383 Then
                    sensitivityError = New frmSCfidSettingError
                    sensitivityError.ShowDialog()

                    If sensitivityError.Retry = True Then
                        ' Only P7225 and P7250 reach this branch, and they never enter the P7150
                        ' branch below. So the refresh there never runs on a Nothing reference.
                        modeProduction = Nothing
                        sensitivityError = Nothing
                        Exit Sub
                    End If

                    sensitivityError = Nothing
                End If

                modeProduction = Nothing

            End If

            ' Dynamic calibration, which the starting-values step switched off, is switched back
            ' on here. The fixed mode 0 biases are written while mode 0 is selected.
            If (Config.model = "P7150") Then
                Notify.TicCmdObj.setCameraMode(0)
                TicMessage.PopupMsgBox("Set Mode = 0", 1000)
                modeProduction.refresh()
                Notify.TicCmdObj.setBiasLevels(12287, 13404, modeProduction.Peltier_set_point)
                TicMessage.PopupMsgBox("Writing Back Mode 0 Biases", 1000)
                ' The streaming result is ignored, so the exit continues even if streaming cannot
                ' be turned off.
                streaming(False)

                Notify.TicCmdObj.setDynamicCalOn(True)
                TicMessage.PopupMsgBox("Dynamic Calibration Switched On", 1000)
                Notify.TicCmdObj.saveCurrentSettings()
            End If

            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Loads a custom splash and a per-model default splash, and requires each one it loaded to be
    ''' 320 by 240. It then sends the custom splash, if there is one, followed by the default,
    ''' through frmCameraSplash. Any load, size or send failure shows a message and returns False,
    ''' so no default is sent after a failed custom send.
    ''' </summary>
    Private Function setSplash() As Boolean
        Dim customSplash As Image
        Dim customSplashScreenPath As String
        Dim subAssemblySplash As Image
        Dim subAssemblyForm As New frmCameraSplash
        customSplashScreenPath = Config.customSplashScreenPath

        Try
            'Splash check
            If (Not (Config.model = "P7130CUSTOM")) Then
                ' For every model except P7130CUSTOM the custom file is always opened. A missing
                ' file raises, and the Catch below returns False.
                customSplash = System.Drawing.Bitmap.FromStream(IO.File.OpenRead(gui.WorkingDir & "\Production\Splash\CustomSplash.bmp"))       'Get the splash

            Else
                'Better to be safe
                If (Not (Config.customSplashScreenPath = "")) Then
                    customSplash = System.Drawing.Bitmap.FromStream(IO.File.OpenRead(Config.customSplashScreenPath))                'Get the splash
                Else
                    customSplash = Nothing
                End If

            End If

            If (Config.model = "P7130") Or (Config.model = "P7130CUSTOM") Then
                subAssemblySplash = System.Drawing.Bitmap.FromStream(IO.File.OpenRead(gui.WorkingDir & "\Production\Splash\DefaultSplash_HR320.bmp"))
            ElseIf (Config.model = "P7150") Then
                subAssemblySplash = System.Drawing.Bitmap.FromStream(IO.File.OpenRead(gui.WorkingDir & "\Production\Splash\DefaultSplash_320TECless.bmp"))
            ElseIf (Config.model = "P7050") Or (Config.model = "P7040") Then
                subAssemblySplash = System.Drawing.Bitmap.FromStream(IO.File.OpenRead(gui.WorkingDir & "\Production\Splash\DefaultSplash_TL160.bmp"))
            ElseIf (Config.model = "P7225") Or (Config.model = "P7250") Then
                subAssemblySplash = System.Drawing.Bitmap.FromStream(IO.File.OpenRead(gui.WorkingDir & "\Production\Splash\DefaultSplash_SC.bmp"))
            ElseIf (Config.model = "P7109") Then
                ' P7109 and any model not listed above use CustomSplash.bmp as their default image
                ' as well.
                subAssemblySplash = System.Drawing.Bitmap.FromStream(IO.File.OpenRead(gui.WorkingDir & "\Production\Splash\CustomSplash.bmp"))
            Else : subAssemblySplash = System.Drawing.Bitmap.FromStream(IO.File.OpenRead(gui.WorkingDir & "\Production\Splash\CustomSplash.bmp")) 'set to a default to eliminate build error
            End If


            If (Not (customSplash Is Nothing)) Then
                ' Or makes a wrong width or a wrong height enough to fail. 320x240 passes, but
                ' 320x256 fails on the height.
                If (((customSplash.Size.Width <> 320) Or (customSplash.Size.Height <> 240))) Then                        'Check if the splash is incorrect size
                    MsgBox("Custom Splash Incorrect Size", MsgBoxStyle.Information)
                    Return False
                End If
            End If

            If (((subAssemblySplash.Size.Width <> 320) Or (subAssemblySplash.Size.Height <> 240))) Then                        'Check if the splash is incorrect size
                MsgBox("Default Splash Incorrect Size", MsgBoxStyle.Information)
                Return False
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Return False
        End Try

        If (Not (customSplash Is Nothing)) Then
            TicMessage.PopupMsgBox("Attempting to send Custom Splash Please Wait...", 2000)
            subAssemblyForm.SplashImage = customSplash            'Set the splash image

            Try
                ' The splash form's send handler is called directly with Nothing arguments. This
                ' reuses its send logic without showing that form.
                subAssemblyForm.mItmCustomSend_Click(Nothing, Nothing)                                        'Send the splash
                TicMessage.PopupMsgBox("Custom Splash Sent", 1000)
                ' The main gui's progress bar and info text are cleared whether the send succeeds
                ' or fails.
                GuiFactory.getInstance().getProgressBar().Visible = False
                GuiFactory.getInstance().getProgInfoBar().Text = ""
                GuiFactory.getInstance.Refresh()
            Catch ex As SiLabsException
                Cursor.Current = Cursors.Default
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                GuiFactory.getInstance().getProgressBar().Visible = False
                GuiFactory.getInstance().getProgInfoBar().Text = ""
                GuiFactory.getInstance.Refresh()
                Return False
            End Try

        End If

        TicMessage.PopupMsgBox("Attempting to send Default Splash Please Wait...", 2000)
        subAssemblyForm.SplashImage = subAssemblySplash            'Set the splash image

        Try
            subAssemblyForm.mItmDefaultSend_Click(Nothing, Nothing)                                        'Send the splash
            TicMessage.PopupMsgBox("Default Splash Sent", 1000)
            GuiFactory.getInstance().getProgressBar().Visible = False
            GuiFactory.getInstance().getProgInfoBar().Text = ""
            GuiFactory.getInstance.Refresh()
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            GuiFactory.getInstance().getProgressBar().Visible = False
            GuiFactory.getInstance().getProgInfoBar().Text = ""
            GuiFactory.getInstance.Refresh()
            Return False
        Catch ex As Exception
            MsgBox("Failed to send Splash", MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Switches camera streaming on or off and returns True on success. A SiLabsException shows a
    ''' 4-second error popup and returns False. The manual streaming buttons, the video step and
    ''' Exit all use it.
    ''' </summary>
    Private Function streaming(ByVal turnOn As Boolean) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.setStreamingStatus(turnOn)
            Cursor.Current = Cursors.Default
            If turnOn = True Then
                TicMessage.PopupMsgBox("Setting Streaming Enabled", 1000)
            Else
                TicMessage.PopupMsgBox("Setting Streaming Disabled", 1000)
            End If

            Return True

        Catch ex As SiLabsException
            If turnOn = True Then
                TicMessage.PopupErrorMsgBox("Failed to turn on Streaming", 4000)
            Else
                TicMessage.PopupErrorMsgBox("Failed to turn off Streaming", 4000)
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sets every step button to the same state. The shutter motor button stays disabled for P7050
    ''' and P7040 whatever the argument is. btnMode0Test is not included, because it is enabled only
    ''' after the Mode 0 sensor setup passes.
    ''' </summary>
    Private Sub enableControls(ByVal enable As Boolean)
        btnUSBTest.Enabled = enable
        btnSetStartingValues.Enabled = enable
        btnResetRunTime.Enabled = enable
        btnViewReport.Enabled = enable
        btnStreamVideo.Enabled = enable
        btnFocusCamera.Enabled = enable
        btnStreamingOn.Enabled = enable
        btnStreamingOff.Enabled = enable
        btnMode0SensorSetup.Enabled = enable
        btnShowRemoveHistogram.Enabled = enable

        If (Config.model = "P7050") Or (Config.model = "P7040") Then
            btnSelectShutterMotor.Enabled = False           ' No automatic ND filter wheel control capabilities for these cameras
        Else
            btnSelectShutterMotor.Enabled = enable
        End If
    End Sub

    ''' <summary>
    ''' Saves four flags from each display settings set and turns spot sensor and zoom authorisation
    ''' on. It then zooms x2 for the operator's focus dialog and zooms out afterwards. The saved
    ''' flags are restored only when the test passed.
    ''' </summary>
    Private Sub btnFocusCamera_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusCamera.Click
        Dim focusTest As New frmProductionMeasureFocusTest
        ' These arrays hold four elements, indexes 0 to 3, in the order spot authorisation, spot
        ' sensor, x2 authorisation, x4 authorisation. The restore code below reads them in the
        ' same order.
        Dim currentSettingsArray(3) As Boolean
        Dim currentSpotArray(3) As Boolean
        Dim result As Boolean
        Dim DS As DisplaySettings
        Try
            Cursor.Current = Cursors.WaitCursor
            DS = Notify.TicCmdObj.getDisplaySettings(False)

            currentSettingsArray(0) = DS.SpotSensorAuthorisation
            currentSettingsArray(1) = DS.SpotSensor
            currentSettingsArray(2) = DS.ZoomX2Authorisation
            currentSettingsArray(3) = DS.ZoomX4Authorisation

            DS = Notify.TicCmdObj.getDisplaySettings(True)

            currentSpotArray(0) = DS.SpotSensorAuthorisation
            currentSpotArray(1) = DS.SpotSensor
            currentSpotArray(2) = DS.ZoomX2Authorisation
            currentSpotArray(3) = DS.ZoomX4Authorisation


            DS.SpotSensorAuthorisation = True
            DS.SpotSensor = True
            DS.ZoomX2Authorisation = True
            DS.ZoomX4Authorisation = True

            ' Both sets are written from the one object read from the True set, with the four
            ' flags forced on.
            Notify.TicCmdObj.setDisplaySettings(False, DS.compile)
            Notify.TicCmdObj.setDisplaySettings(True, DS.compile)

            result = True

            Cursor.Current = Cursors.Default

        Catch ex As Exception
            result = False
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))

        End Try

        btnFocusCameraResult.Visible = False
        If zoom(True) Then

            focusTest.ShowDialog()

            If focusTest.TestResult Then
                result = True
            Else
                result = False
            End If
        Else
            result = False
        End If

        ' Zoom out runs whether or not zooming in or the focus test succeeded.
        zoom(False)

        ' On failure the restore is skipped, so both sets keep the four flags switched on.
        If result Then
            Try
                Cursor.Current = Cursors.WaitCursor

                ' The restore reuses DS, which still holds the True set's other fields. Only the
                ' four saved flags differ between the two writes.
                DS.SpotSensorAuthorisation = currentSettingsArray(0)
                DS.SpotSensor = currentSettingsArray(1)
                DS.ZoomX2Authorisation = currentSettingsArray(2)
                DS.ZoomX4Authorisation = currentSettingsArray(3)
                Notify.TicCmdObj.setDisplaySettings(False, DS.compile)

                DS.SpotSensorAuthorisation = currentSpotArray(0)
                DS.SpotSensor = currentSpotArray(1)
                DS.ZoomX2Authorisation = currentSpotArray(2)
                DS.ZoomX4Authorisation = currentSpotArray(3)
                Notify.TicCmdObj.setDisplaySettings(True, DS.compile)

                result = True

                Cursor.Current = Cursors.Default
            Catch ex As Exception
                result = False
                Cursor.Current = Cursors.Default
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End Try
        End If

        If result Then
            Test.Pass.passTest(btnFocusCameraResult)
        Else
            Test.Fail.failTest(btnFocusCameraResult)
        End If

    End Sub

    ''' <summary>
    ''' Reads the True display settings set, sets ZoomX2 to the argument and always clears ZoomX4,
    ''' so zoom in means x2 only. It returns False with a popup on a SiLabsException, and other
    ''' exception types reach the caller.
    ''' </summary>
    Private Function zoom(ByVal zoomIn As Boolean) As Boolean
        Dim DS As DisplaySettings

        Try
            DS = Notify.TicCmdObj.getDisplaySettings(True)
            DS.ZoomX2 = zoomIn
            DS.ZoomX4 = False
            Notify.TicCmdObj.setDisplaySettings(True, DS.compile)
            Cursor.Current = Cursors.Default
            If zoomIn Then
                TicMessage.PopupMsgBox("Zooming In...", 1000)
            Else
                TicMessage.PopupMsgBox("Zooming Out...", 1000)
            End If
            Return True

        Catch ex As SiLabsException
            If zoomIn Then
                TicMessage.PopupErrorMsgBox("Failed to Zoom In", 4000)
            Else
                TicMessage.PopupErrorMsgBox("Failed to Zoom Out", 4000)
            End If
            Return False
        End Try

    End Function

    Private Sub btnStreamingOn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStreamingOn.Click
        streaming(True)
    End Sub

    Private Sub btnStreamingOff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStreamingOff.Click
        streaming(False)
    End Sub

    ''' <summary>
    ''' The sensor setup is delegated to frmProductionSetupSealedCamera for mode 0, which marks both
    ''' result buttons itself. The Mode 0 test is enabled only when the setup result text reads
    ''' exactly "PASS".
    ''' </summary>
    Private Sub btnMode0SensorSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMode0SensorSetup.Click
        Dim newProductionSetupSealedCamera As New frmProductionSetupSealedCamera

        newProductionSetupSealedCamera.sensorSetup(0, btnMode0SensorSetupResult, btnMode0Result)

        If btnMode0SensorSetupResult.Text = "PASS" Then
            btnMode0Test.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The result comes from setting the mode 0 sensor biases. The micro reset is optional, with No
    ''' as the default. If the reset fails, the handler exits without marking any result. Declining
    ''' the reset still marks the result from the bias step.
    ''' </summary>
    Private Sub btnModeCal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMode0Test.Click
        Dim newProductionSetupSealedCamera As New frmProductionSetupSealedCamera
        Dim result As Boolean = True

        btnMode0Result.Visible = False

        'sets sensitivity limits
        If result = True Then
            result = newProductionSetupSealedCamera.setSensorBiase(0)
        End If

        Dim reply As MsgBoxResult = MsgBox("Reset the Micro?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, "Are you sure?")

        If (reply = MsgBoxResult.Yes) Then
            Try
                Cursor.Current = Cursors.WaitCursor
                Notify.TicCmdObj.resetTarget()
                Cursor.Current = Cursors.Default
                TicMessage.PopupMsgBox("Micro Reset.", 1000)
            Catch ex As SiLabsException
                Cursor.Current = Cursors.Default
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                Exit Sub
            End Try
        End If

        If result = True Then
            Test.Pass.passTest(btnMode0Result)
        Else
            Test.Fail.failTest(btnMode0Result)
        End If

    End Sub

    ''' <summary>
    ''' Runs USB setup in its silent mode whenever the form opens.
    ''' </summary>
    Private Sub frmSubAssemblyTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        runUSBsetup_OnLoad = True
        runUSBsetup()
    End Sub


    ''' <summary>
    ''' The button text is the only record of whether the histogram is shown, and it is switched
    ''' before the command is sent. Removing passes (False, True), whereas the starting-values step
    ''' removes it with (False, False). A NAK reply is reported as an out-of-range value.
    ''' </summary>
    Private Sub btnShowRemoveHistogram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowRemoveHistogram.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            If btnShowRemoveHistogram.Text = "Show Histogram" Then
                btnShowRemoveHistogram.Text = "Remove Histogram"
                Notify.TicCmdObj.histogram(True, True)
                TicMessage.PopupMsgBox("Histogram Displayed", 1000)
            Else
                btnShowRemoveHistogram.Text = "Show Histogram"
                Notify.TicCmdObj.histogram(False, True)
                TicMessage.PopupMsgBox("Histogram Removed", 1000)
            End If
            Cursor.Current = Cursors.Default
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            If ex.getReason = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try

    End Sub

End Class
End Namespace
