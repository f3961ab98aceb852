' Event handlers for an engineering form that drive a thermal camera through the shared TicCmdObj
' command object. They cover display settings, factory calibration, dead-pixel review and killing,
' and the form's close and show behaviour. Display options are copied from the controls into the
' shared settings object, compiled, and sent either to the camera alone or to the camera and then
' made permanent. Almost every camera call can raise SiLabsException, which is caught locally and
' shown in a message box, so callers rarely see a failure. The firstLoad flag keeps the row and
' column spinners from sending pixel-review commands until the form has been shown once.
Option Explicit On 

Imports System.ComponentModel
Imports System.Threading
Imports Utilities.TicBuild

Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form

#Region "DISPLAY SETTINGS"

    '------------------------------------------
    ' Copies all settings from UI to "settings" object and 
    ' sends compiled data to Camera or flash (Camera are by default always stored in Flash). 
    Private Sub PermStoreDisplaySettings(ByVal customer As Boolean)
        ' Repaints the form before the blocking camera calls so the UI is not left half-drawn
        ' while the wait cursor is up.
        Me.Refresh()

        ' Settings are sent to the camera first, then made permanent, so the saved copy is the one
        ' just written. A write that fails is not made permanent.
        If writeDisplaySettings(customer) Then
            saveSettings(customer)
        End If

        ' Factory settings (customer = False) are written but not displayed, so a balloon on the
        ' button tells the user to switch to Customer Settings to see them.
        If (customer = False) Then
            btnDisplayPermWrite.BalloonTitle = "Factory Settings"
            btnDisplayPermWrite.BalloonContent = "These settings will not be visually shown on the Camera." + vbCrLf + _
                                                 "For this task switch to Customer Settings."
            btnDisplayPermWrite.showBalloonHelp()
        End If

        ' Re-reads the tabs so the controls reflect what the camera now holds.
        refreshTabs(Me.engineeringTab, Nothing)
    End Sub

    '------------------------------------------
    ' Copies all settings from UI to "settings" object and 
    ' sends compiled data to Camera only and NOT Flash.
    Private Sub TempStoreDisplaySettings(ByVal customer As Boolean)
        ' Same flow as PermStoreDisplaySettings, except saveSettings is never called, so the
        ' values last only until the camera next reloads them.
        Me.Refresh()

        writeDisplaySettings(customer)

        If (customer = False) Then
            btnDisplayTempWrite.BalloonTitle = "Factory Settings"
            btnDisplayTempWrite.BalloonContent = "These settings will not be visually shown on the Camera." + vbCrLf + _
                                                 "For this task switch to Customer Settings."
            btnDisplayTempWrite.showBalloonHelp()
        End If

        refreshTabs(Me.engineeringTab, Nothing)
    End Sub

    '*******************************************
    'Set Display Settings in Camera and dsplays errors
    ' - customer parameter determines whether permanent settings go to customer or factory
    Private Function writeDisplaySettings(ByVal customer As Boolean) As Boolean
        ' Returns True only when setDisplaySettings completes without raising SiLabsException;
        ' callers such as PermStoreDisplaySettings use this to decide whether to make the values
        ' permanent.
        Try
            'start hour glass cursor
            Cursor.Current = Cursors.WaitCursor

            With settings
                'Copies of UI data to data object
                .AmbientSensor = chAmbTempVisible.Checked

                ' Both branches compute the same value: list index 0 becomes brightness 1, index 2
                ' becomes 3, and so on.
                If Config.model = "P7225" Or Config.model = "P7250" Then
                    settings.Brightness = cmbBrightness.SelectedIndex + 1
                Else
                    settings.Brightness = cmbBrightness.SelectedIndex + 1
                End If

                ' The combo's index is cast straight to COLOUR_THEMES, so the list order must
                ' match the enum order.
                settings.ColourTheme = CType(cmbColourThemes.SelectedIndex, ColourPalette.COLOUR_THEMES)
                settings.CustomSplash = chSplash.Checked
                settings.DateFormatUS = chUSDate.Checked
                settings.DateTime = chDateTimeVisible.Checked
                settings.SpotSensor = chSpotTempVisible.Checked
                settings.TempBar = chTempBarVisible.Checked
                ' Celsius is used only when optCelUnits is checked; every other case sends
                ' Fahrenheit.
                settings.TempUnits = CType(IIf(optCelUnits.Checked, DisplaySettings.TEMP_UNITS.CENTIGRADE, DisplaySettings.TEMP_UNITS.FAHRENHEIT), DisplaySettings.TEMP_UNITS)
                ' If none of the three language buttons is checked, English is sent as the
                ' fallback.
                If optLanguageEnglish.Checked Then
                    settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.ENGLISH
                ElseIf optLanguageFrench.Checked Then
                    settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.FRENCH
                ElseIf optLanguageGerman.Checked Then
                    settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.GERMAN
                Else
                    settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.ENGLISH
                End If

                ' Only index 0 selects white; every other index, including no selection, gives
                ' black.
                settings.TextColour = CType(IIf(cmbTextColour.SelectedIndex = 0, DisplaySettings.COLOUR.WHITE, DisplaySettings.COLOUR.BLACK), DisplaySettings.COLOUR)
                ' The zoom authorisation flags are the inverse of the chZoomx boxes here, and the
                ' zoom states themselves are always sent as off.
                settings.ZoomX2Authorisation = Not chZoomx2.Checked
                settings.ZoomX4Authorisation = Not chZoomx4.Checked
                settings.ZoomX2 = False
                settings.ZoomX4 = False
                settings.ButtonMenu = chButtonMenu.Checked

                ' Assignment of new display options
                settings.IRColourSchemeAuthorisation = chIRColourSchemeAuthorisation.Checked
                settings.IRImageScrollAuthorisation = chIRImageScrollAuthorisation.Checked
                settings.ModeSymbolAuthorisation = chModeSymbolAuthorisation.Checked
                settings.AmbientSensorAuthorisation = chAuthAmbient.Checked
                settings.DateTimeAuthorisation = chAuthDate.Checked
                settings.SpotSensorAuthorisation = chAuthSpot.Checked
                ' These assignments replace the values set from chZoomx2 and chZoomx4 above, so
                ' the chAuthZoomx boxes decide what is compiled and sent.
                settings.ZoomX2Authorisation = chAuthZoomx2.Checked
                settings.ZoomX4Authorisation = chAuthZoomx4.Checked
                settings.ZoomImageScrollAuthorisation = chZoomImageScrollAuth.Checked
                settings.ButtonMenuAuthorisation = chButtonMenuAuth.Checked
                settings.Camera9HzOperationAuthorisation = ch9HzOperationAuth.Checked
                settings.DEMOMODEAuthorisation = chDemoModeAuth.Checked
                settings.P7040CameraAuthorisation = chUnallocated4Auth.Checked
                settings.Spare5Authorisation = chUnallocated5Auth.Checked
                settings.Spare6Authorisation = chUnallocated6Auth.Checked
                settings.Spare7Authorisation = chUnallocated7Auth.Checked

                ' compile turns the filled settings object into the data sent; customer selects
                ' whether the customer or the factory set is written.
                TicCmdObj.setDisplaySettings(customer, settings.compile)
            End With

            Cursor.Current = Cursors.Default

            PopupMsgBox("Acknowledged by Camera.", 1000)
            Return True
        Catch SlEx As SiLabsException
            ' A NAK from the camera means it rejected a value, so it is reported as out of range
            ' rather than with the raw exception text.
            If SlEx.getReason = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(SlEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Makes the display settings already on the camera permanent for the chosen customer or
    ''' factory set. A failure is reported here and not passed back, so PermStoreDisplaySettings
    ''' cannot tell whether the save worked.
    ''' </summary>
    Public Sub saveSettings(ByVal customer As Boolean)
        Try
            'start hour glass cursor
            Cursor.Current = Cursors.WaitCursor

            TicCmdObj.saveDisplaySettings(customer)

            'reset the cursor
            Cursor.Current = Cursors.Default
        Catch SiLabsEx As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    ''' <summary>
    ''' Restores defaults in both the factory (False) and the customer (True) sets, then reloads the
    ''' factory values into settings.
    ''' </summary>
    Private Sub btnDisplayRestoreDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayRestoreDefault.Click
        Try
            'start hour glass cursor
            Cursor.Current = Cursors.WaitCursor

            'sends to factory and customer
            TicCmdObj.restoreDisplayDefaults(False)
            ' This order matters: both sets are reset before the read-back, so getDisplaySettings
            ' returns post-reset values.
            TicCmdObj.restoreDisplayDefaults(True)

            ' readDisplaySettings is told to show the customer view when combo index 1 is selected
            ' and the factory view otherwise. writeDisplaySettings(False) then sends whatever the
            ' controls now hold to the factory set.
            settings = TicCmdObj.getDisplaySettings(False)

            ' Set the UI to the passed customer type, and don't identify any settings as out of range
            readDisplaySettings(Nothing, IIf(cmbDisplaySettings.SelectedIndex = 1, True, False))

            'copies uer NO refresh of UI paramters, since we are out
            'of camera communication mode
            writeDisplaySettings(False)

            'reset the cursor
            Cursor.Current = Cursors.Default

        Catch SiLabsEx As SiLabsException
            'reset the cursor
            Cursor.Current = Cursors.Default
            ' The cursor is reset before the box so the user is not left with an hourglass while
            ' reading the error.
            MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

#End Region

#Region "HISTOGRAM CALIBRATION TASK"

    ' ---------------------------------------------
    ' Forces a dynamic calibration on the Camera
    Private Sub btnDynamicCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDynamicCal.Click
        ' Asks the camera to run a dynamic calibration straight away; no settings are changed.
        Try
            Cursor.Current = Cursors.WaitCursor
            TicCmdObj.forceDynamicCal()
            Cursor.Current = Cursors.Default
            PopupMsgBox("Acknowledged by Camera.", 1000)

        Catch SiLabsEx As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    '*********************************************
    'Def: starts the non-linearity calibration task - gathers
    ' the required information for it from the user, and then
    ' starts the cal.
    '*********************************************
    Private Sub btnFactoryCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFactoryCal.Click
        ' Calibration runs in stages: validate the temperatures, confirm the mode, send the
        ' temperatures and enter calibration, process the scene, exit and read the result, report
        ' dead pixels, then reset the micro. Only a run that gets past scene processing reaches
        ' the micro reset at the end.
        Dim currentMode As New ModeParameters
        Dim calStatus As TicCommands.CAL_STATUS
        Dim calibration As FactoryCalibrationTest
        Dim deadPixelLow, deadPixelHigh, deadPixelGroups As Integer
        Dim returnedValue As ArrayList

        'Check for any temperatures out of range before initiating calibration
        If (Me.numCalibColdTemp.IsOutofRange() Or Me.numCalibHotTemp.IsOutofRange()) Then
            Me.btnFactoryCal.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
            Me.btnFactoryCal.BalloonContent = "Change value(s) that are showing error state."
            Me.btnFactoryCal.showBalloonHelp()
            Exit Sub
        End If

        ' The mode is read from the camera at click time so the confirmation and processSceneSeq
        ' use the camera's current mode, not a cached one.
        currentMode.refresh()
        If currentMode.CurrentMode = 0 Then
            PopupMsgBox("WARNING: Mode 0 Calibration Rates ALWAYS Saved Permanently.", 2000)
        End If

        If MsgBoxResult.Ok = MsgBox("Start Factory Calibration for Mode " & CStr(currentMode.CurrentMode) & " ?", MsgBoxStyle.OkCancel, "Factory Calibration") Then

            ' A histogram the user turned on is removed before calibration starts.
            If userEnabledHistogram Then
                removeHistogram()
            End If

            Me.Refresh()
            Cursor.Current = Cursors.WaitCursor

            'obtain on-screen calibration net temperatures for bias sense based calibration 
            Try
                ' CInt rounds the Decimal spinner values to the nearest even integer on a tie, so
                ' 20.5 is sent as 20 and 21.5 as 22.
                TicCmdObj.setCalibTemps(CInt(numCalibColdTemp.Value), _
                                        CInt(numCalibHotTemp.Value))
                ' If either setCalibTemps or the constructor fails, calibration is never set and
                ' the handler leaves before the stages that use it.
                calibration = New FactoryCalibrationTest(FactoryCalibrationTest.Test_Type.engineering)
            Catch EX As SiLabsException
                Cursor.Current = Cursors.Default
                Log.write("Failed to enter Calibration Mode")
                MsgBox("Failed to enter Calibration Mode" + vbCrLf + "Calibration Cancelled.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error")
                Exit Sub
            End Try

            'perform the requested calibration process, decide according to the results
            Try
                calStatus = calibration.processSceneSeq(currentMode.CurrentMode)

                ' Any status other than DSP_OK fails the run. DSP_BUSY is reported as a timeout,
                ' and every other status, such as DSP_ERROR, is reported as too many dead pixels.
                If calStatus <> TicCommands.CAL_STATUS.DSP_OK Then
                    Dim errorMessage As String = "Calibration Failed "
                    errorMessage += IIf(calStatus = TicCommands.CAL_STATUS.DSP_BUSY, "due to DSP Busy Timeout", "because there were too many dead pixels.")
                    MsgBox(errorMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error")
                    ' exitCalibration is called on each failure path after the calibration object
                    ' exists, so the camera is taken out of calibration mode before the handler
                    ' returns.
                    calibration.exitCalibration()
                    Exit Sub
                End If
            Catch EX As SiLabsException
                Cursor.Current = Cursors.Default
                Log.write("Failed to Process Scene")
                MsgBox("Failed to Process Scene" + vbCrLf + "Calibration Cancelled.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error")
                calibration.exitCalibration()
                Exit Sub
            End Try

            ' Normally, the calibration result is returned by exitCalibration.
            ' However, since we're running in DSP auto reset mode, the DSP may have timed-out
            ' before ever engineering has noticed.  In this case, the call to get the result
            ' of exitCalibration would fail.
            Try
                ' The failure message appears only when the query returns True and calStatus is
                ' then DSP_BUSY or DSP_ERROR; any other status shows nothing here.
                If calibration.exitCalibrationQuery(calStatus, currentMode.CurrentMode) AndAlso _
                    (calStatus = TicCommands.CAL_STATUS.DSP_BUSY Or calStatus = TicCommands.CAL_STATUS.DSP_ERROR) Then
                    Dim errorMessage As String = "Calibration Failed "
                    errorMessage += IIf(calStatus = TicCommands.CAL_STATUS.DSP_BUSY, "due to DSP Busy Timeout", "because there were too many dead pixels.")
                    MsgBox(errorMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error")
                End If
            Catch EX As SiLabsException
                ' After a failed query, waits one second before asking the command object directly
                ' to leave calibration.
                Thread.Sleep(1000)
                Try
                    ' If this call also fails, calStatus keeps the value it held before, and the
                    ' check below works on that value.
                    calStatus = TicCmdObj.exitCalibration()
                Catch exitEx As SiLabsException
                    Cursor.Current = Cursors.Default
                    Log.write("Failed to exit calibration")
                    MsgBox("Failed to exit calibration.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error")
                End Try
                If (calStatus = TicCommands.CAL_STATUS.DSP_BUSY Or calStatus = TicCommands.CAL_STATUS.DSP_ERROR) Then
                    Dim errorMessage As String = "Calibration Failed "
                    errorMessage += IIf(calStatus = TicCommands.CAL_STATUS.DSP_BUSY, "due to DSP Busy Timeout", "because there were too many dead pixels.")
                    MsgBox(errorMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error")
                End If
            End Try

            'Display Dead Pixel Count
            Try
                ' The reply is read by position: item 0 is a status where 0 means success, item 1
                ' is one count, items 2 and 3 are the high and low bytes of a second count, and
                ' item 4 is the group count.
                returnedValue = TicCmdObj.getDeadPixelCount()
                deadPixelHigh = CInt(returnedValue.Item(1))
                ' Example: items 2 and 3 of 1 and 44 give 256 × 1 + 44 = 300; with item 1 at 5 the
                ' total shown is 305.
                deadPixelLow = CInt(256 * returnedValue.Item(2) + returnedValue.Item(3))
                deadPixelGroups = CInt(returnedValue.Item(4))

                PopupMsgBox("Retrieving Dead Pixel Count", 2000)

                ' The counts are parsed before the status is checked, but they are displayed only
                ' when the status is 0.
                If returnedValue.Item(0) = 0 Then
                    MsgBox("Dead Pixel Count = " & CStr(deadPixelHigh + deadPixelLow) & vbCrLf & "Dead Pixel Groups = " & CStr(deadPixelGroups), MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Dead Pixel Count")
                Else
                    MsgBox("DSP error: dead pixel count could not be returned.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Dead Pixel Count")
                End If
            Catch EX As SiLabsException
                Cursor.Current = Cursors.Default
                Log.write("Failed to read Dead Pixel Count")
                MsgBox("Failed to read Dead Pixel Count.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Dead Pixel Count")
            End Try
            ' Resets the micro at the end of the run whether or not the dead-pixel read succeeded.
            btnResetMicro_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Sends the cold and hot calibration temperatures with the same call the calibration uses,
    ''' without starting a calibration.
    ''' </summary>
    Private Sub btnTempSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTempSave.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            TicCmdObj.setCalibTemps(CInt(numCalibColdTemp.Value), CInt(numCalibHotTemp.Value))
            Cursor.Current = Cursors.Default
            PopupMsgBox("Data Saved.", 1000)
        Catch SiLabsEx As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox("Failed to save Temperature data.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error")
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' The lblCalib notice is shown exactly when the calibration groups are disabled, so the two
    ''' always flip together.
    ''' </summary>
    Private Sub enableCalibration(ByVal state As Boolean)
        Me.grpFactCal.Enabled = state
        Me.grpCalVolts.Enabled = state
        Me.grpChangeMode.Enabled = state
        Me.lblCalib.Visible = Not state
    End Sub

    ''' <summary>
    ''' Enables or disables all mode, bias and integration groups together, and shows lblModesNotice
    ''' whenever they are disabled.
    ''' </summary>
    Private Sub enableModes(ByVal state As Boolean)
        Me.lblModesNotice.Visible = Not state
        Me.grpModes.Enabled = state
        Me.grpBias0.Enabled = state
        Me.grpBias1.Enabled = state
        Me.grpBias2.Enabled = state
        Me.grpBias3.Enabled = state
        Me.grpInt0.Enabled = state
        Me.grpInt1.Enabled = state
        Me.grpInt2.Enabled = state
        Me.grpInt3.Enabled = state
    End Sub

    ''' <summary>
    ''' Leaves the camera's histogram, RTC and kill-pixel modes before any save prompt, so those
    ''' modes are exited even when the close is later cancelled.
    ''' </summary>
    Private Sub frmEngineering_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim response As Integer

        If userEnabledHistogram Then
            removeHistogram()
        End If

        exitRTCRequired()
        exitKillPixelRequired()

        ' Yes saves and keeps the form open if the save fails, No drops the pending changes, and
        ' Cancel aborts the close.
        If SaveSettingsPending.State = True Then
            response = CInt(MsgBox(LocRM.GetString("SaveChanges"), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNoCancel, LocRM.GetString("ApplicationName")))

            If response = MsgBoxResult.Yes Then
                Try
                    Me.Refresh()
                    saveCurrentSettings()
                Catch SiLabsEx As SiLabsException
                    Cursor.Current = Cursors.Default
                    MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
                    ' Cancelling on a failed save lets the user retry instead of losing the
                    ' changes.
                    e.Cancel = True
                    Exit Sub
                End Try

            ElseIf response = MsgBoxResult.No Then
                SaveSettingsPending.State = False
            Else
                e.Cancel = True
                Exit Sub
            End If

        End If

        ' Every path that gets here cancels the close and hides the form, so the same instance is
        ' reused and VisibleChanged refreshes it when it is shown again.
        e.Cancel = True
        Me.Hide()

    End Sub

    Private Sub frmEngineering_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Tabs are refreshed each time the form becomes visible, except on the first change, when
        ' firstLoad is still set.
        If Me.Visible And Not firstLoad Then
            refreshTabs(engineeringTab, Nothing)
        End If

        ' Clearing firstLoad here also enables the spinner ValueChanged handlers below, which skip
        ' reviewPixel while it is set.
        If firstLoad = True Then firstLoad = False
    End Sub

#Region "DEAD PIXEL TASKS"

    Private Sub btnCalAutoSense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalAutoSense.Click
        Try
            ' The camera's current DSP polling and auto-reset flags are read first and passed on
            ' unchanged, so only the auto-sensitivity on or off state comes from the checkbox.
            Dim buildStatus As TicBuildStatus = TicCmdObj.getBuildStatus

            setSensitivity(Me.chFactAutoMode.Checked, buildStatus.DspPollingActive, buildStatus.DspAutoReset)
        Catch SiLabsEx As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    ''' <summary>
    ''' The optional flags default to True when a caller leaves them out. The auto-sensitivity
    ''' command is sent and the tabs refreshed before the mode status is recorded, so a failure in
    ''' setAutoSensitivity skips setSensitivityModeStatus.
    ''' </summary>
    Private Sub setSensitivity(ByVal enable As Boolean, Optional ByVal dspPolling As Boolean = True, Optional ByVal dspReset As Boolean = True)
        Try
            Cursor.Current = Cursors.WaitCursor
            TicCmdObj.setAutoSensitivity(enable, dspPolling, dspReset)
            Cursor.Current = Cursors.Default
            refreshTabs(engineeringTab, Nothing)
            TicCmdObj.setSensitivityModeStatus(enable)

            PopupMsgBox("Settings successfully applied to the Camera.", 1000)
        Catch SiLabsEx As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Hovering selects the grid row under the mouse and stores that row's pixel in pixelLocation,
    ''' which the Go To and Restore menu items use.
    ''' </summary>
    Private Sub killPixDataGrid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles killPixDataGrid.MouseMove
        Dim dataGridInstance As DataGrid = DirectCast(sender, DataGrid)
        Dim hti As DataGrid.HitTestInfo = dataGridInstance.HitTest(e.X, e.Y)

        Dim currentColumn As Integer
        Dim currentRow As Integer

        Try
            ' Hits outside the data rows, such as the header where Row is negative, leave the
            ' selection and pixelLocation unchanged.
            If hti.Row >= 0 And hti.Row < Me.killPixelTable.Rows.Count Then
                If previousRow >= 0 Then
                    killPixDataGrid.UnSelect(previousRow)
                End If
                killPixDataGrid.Select(hti.Row)
                ' Grid columns 1 and 2 hold the pixel's row and column; the Point stores row in X
                ' and column in Y, matching the reviewPixel(row, col) and restorePixel calls.
                currentRow = CInt(killPixDataGrid.Item(hti.Row, 1))
                currentColumn = CInt(killPixDataGrid.Item(hti.Row, 2))
                pixelLocation = New Point(currentRow, currentColumn)
                previousRow = hti.Row
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "KILL PIXEL TASK"

    ''' <summary>
    ''' After the kill command, the correction settings are read again so the kill-pixel table shows
    ''' the new entry.
    ''' </summary>
    Private Sub btnKillPixel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKillPixel.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            TicCmdObj.killPixel(CInt(numRows.Value), CInt(numCols.Value))
            readPixelCorrectionSettings()
            Cursor.Current = Cursors.Default
            PopupMsgBox("Pixel Killed", 1000)

        Catch SiLabsEx As SiLabsException
            MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    Private Sub btnReview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReview.Click
        reviewPixel(CInt(numRows.Value), CInt(numCols.Value))
    End Sub

    ''' <summary>
    ''' The four direction panels share one pattern: MouseDown records the direction and starts
    ''' timerCursor, each tick moves one pixel that way, and MouseUp stops the timer.
    ''' </summary>
    Private Sub pnlNorth_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlNorth.MouseUp
        If timerCursor.Enabled Then
            timerCursor.Stop()
            timerCursor.Enabled = False
        Else
            moveCursor(CURSOR_POSITION.NORTH)
        End If
    End Sub

    Private Sub pnlNorth_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlNorth.MouseDown
        curCursorDirection = CURSOR_POSITION.NORTH
        timerCursor.Enabled = True
        timerCursor.Start()
    End Sub

    Private Sub pnlSouth_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSouth.MouseUp
        If timerCursor.Enabled Then
            timerCursor.Stop()
            timerCursor.Enabled = False
        Else
            moveCursor(CURSOR_POSITION.SOUTH)
        End If
    End Sub

    Private Sub pnlSouth_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSouth.MouseDown
        curCursorDirection = CURSOR_POSITION.SOUTH
        timerCursor.Enabled = True
        timerCursor.Start()
    End Sub

    Private Sub pnlEast_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlEast.MouseUp
        If timerCursor.Enabled Then
            timerCursor.Stop()
            timerCursor.Enabled = False
        Else
            moveCursor(CURSOR_POSITION.EAST)
        End If
    End Sub

    Private Sub pnlEast_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlEast.MouseDown
        curCursorDirection = CURSOR_POSITION.EAST
        timerCursor.Enabled = True
        timerCursor.Start()
    End Sub

    Private Sub pnlWest_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlWest.MouseUp
        If timerCursor.Enabled Then
            timerCursor.Stop()
            timerCursor.Enabled = False
        Else
            moveCursor(CURSOR_POSITION.WEST)
        End If
    End Sub

    Private Sub pnlWest_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlWest.MouseDown
        curCursorDirection = CURSOR_POSITION.WEST
        timerCursor.Enabled = True
        timerCursor.Start()
    End Sub
    Private Sub timerCursor_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerCursor.Tick
        moveCursor(curCursorDirection)
    End Sub
    ''' <summary>
    ''' Each direction moves one pixel: from row 10, column 5, NORTH reviews (9, 5), SOUTH (11, 5),
    ''' EAST (10, 6) and WEST (10, 4).
    ''' </summary>
    Private Sub moveCursor(ByVal pos As CURSOR_POSITION)
        Try
            Select Case pos
                Case CURSOR_POSITION.NORTH
                    reviewPixel(CInt(numRows.Value - 1), CInt(numCols.Value))
                Case CURSOR_POSITION.SOUTH
                    reviewPixel(CInt(numRows.Value + 1), CInt(numCols.Value))
                Case CURSOR_POSITION.EAST
                    reviewPixel(CInt(numRows.Value), CInt(numCols.Value + 1))
                Case CURSOR_POSITION.WEST
                    reviewPixel(CInt(numRows.Value), CInt(numCols.Value - 1))
            End Select
        Catch ae As ArgumentException
        End Try
    End Sub
    Private Sub reviewPixel(ByVal row As Integer, ByVal col As Integer)
        ' Does nothing unless the pixel tab is selected, so spinner changes made on other tabs
        ' send no command.
        If (engineeringTab.SelectedTab Is tabPixel) Then
            Try
                Cursor.Current = Cursors.WaitCursor
                TicCmdObj.reviewPixel(row, col)
                Cursor.Current = Cursors.Default
                ' The spinners are updated only after the camera accepts the review. Each real
                ' value change raises its ValueChanged handler, which calls reviewPixel again with
                ' the spinners' values at that moment.
                numRows.Value = row
                numCols.Value = col
            Catch SiLabsEx As SiLabsException
                MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reviews the pixel last hovered in the kill-pixel grid; until the mouse has passed over a
    ''' row, pixelLocation keeps whatever value it already held.
    ''' </summary>
    Private Sub mnuGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoTo.Click
        Me.Refresh()

        reviewPixel(pixelLocation.X, pixelLocation.Y)
    End Sub

    ''' <summary>
    ''' Restores the hovered pixel and re-reads the correction settings so the grid drops it.
    ''' </summary>
    Private Sub mnuRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestore.Click
        Me.Refresh()
        Try
            Cursor.Current = Cursors.WaitCursor
            TicCmdObj.restorePixel(pixelLocation.X, pixelLocation.Y)
            readPixelCorrectionSettings()

            Cursor.Current = Cursors.Default
            PopupMsgBox("Restored", 1000)
        Catch SiLabsEx As SiLabsException
            MsgBox(SiLabsEx.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Both spinner handlers review the pixel at the current row and column, but only once
    ''' firstLoad has been cleared.
    ''' </summary>
    Private Sub numCols_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCols.ValueChanged
        If (Not firstLoad) Then reviewPixel(CInt(numRows.Value), CInt(numCols.Value))
    End Sub

    Private Sub numRows_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRows.ValueChanged
        If (Not firstLoad) Then reviewPixel(CInt(numRows.Value), CInt(numCols.Value))
    End Sub

End Class
End Namespace
