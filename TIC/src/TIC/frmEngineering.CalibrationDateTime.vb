' Handles the engineering form's camera actions and keeps the form's controls in step with the
' camera. Each write handler follows the same order: check the inputs, show a wait cursor, send a
' command through Notify.TicCmdObj, reset the cursor, and then re-read or confirm. A
' SiLabsException from a command is shown in a message box. The shared rtc field holds the date
' and time: the calendar events update its date, the clock fields supply its time, and the timer
' refreshes it from either the PC clock or the camera. Settings can also be loaded from XML files
' into the tabs, or read from the camera and saved to XML.
#Region " Imports "

Imports System.Text
Imports System.Threading
Imports System.ComponentModel
Imports Utilities
Imports TicControlLibrary


#End Region

Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form

#Region " Member Declarations "

#End Region

    ''' <summary>
    ''' Range errors are checked before step errors, so a value that fails both only reports the
    ''' range problem. Each rate is sent to the camera divided by DYNAMIC_RATE_STEPS. For example,
    ''' if the constant is 2, a rate of 10 is sent as 5 and a rate of 11 is refused.
    ''' </summary>
    Private Sub btnUpdateDynCalRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateDynCalRate.Click
        Try
            If numDynCalRate1.IsOutofRange Or numDynCalRate2.IsOutofRange Or numDynCalRate3.IsOutofRange Or numDynCalRate4.IsOutofRange Then
                btnUpdateDynCalRate.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
                btnUpdateDynCalRate.BalloonContent = "Change value(s) that are showing error state."
                btnUpdateDynCalRate.showBalloonHelp()
                Return
            End If
            'Check values are in steps of 2
            If (numDynCalRate1.Value Mod DYNAMIC_RATE_STEPS <> 0) Or (numDynCalRate2.Value Mod DYNAMIC_RATE_STEPS <> 0) Or (numDynCalRate3.Value Mod DYNAMIC_RATE_STEPS <> 0) Or (numDynCalRate4.Value Mod DYNAMIC_RATE_STEPS <> 0) Then
                btnUpdateDynCalRate.BalloonTitle = "Cannot Proceed Rate(s) must be in steps of " & DYNAMIC_RATE_STEPS.ToString & " only"
                btnUpdateDynCalRate.BalloonContent = "Change appropraite rate(s)."
                btnUpdateDynCalRate.showBalloonHelp()
                Return
            End If
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.setDynamicCalRate(numDynCalRate1.Value / DYNAMIC_RATE_STEPS, numDynCalRate2.Value / DYNAMIC_RATE_STEPS, numDynCalRate3.Value / DYNAMIC_RATE_STEPS, numDynCalRate4.Value / DYNAMIC_RATE_STEPS)
            Windows.Forms.Cursor.Current = Cursors.Default
            TicMessage.PopupMsgBox("Successfully Applied.", 200)
        Catch exc As SiLabsException
            MsgBox(exc.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    Private Sub btnCalibVoltsWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalibVoltsWrite.Click
        ' Only models P7150, P7050 and P7040 take the TEC-less path, which also writes gain and
        ' mode settings. Every other model, including an empty model string, takes the normal
        ' path.
        If Utilities.TicBuild.Config.model <> "P7150" And Utilities.TicBuild.Config.model <> "P7050" And Utilities.TicBuild.Config.model <> "P7040" Then
            ModeSpecificSettingsNormalMode()
        Else
            ModeSpecificSettingsTEClessMode()
        End If
    End Sub

    ''' <summary>
    ''' Sends the three bias counts first and then the integration time, passing True when the long
    ''' option is checked. readCalibrationSettings(Nothing) then reloads the controls, so they show
    ''' what the camera accepted.
    ''' </summary>
    Private Sub ModeSpecificSettingsNormalMode()
        Try
            If numVfid.IsOutofRange Or numVSkimming.IsOutofRange Or numPeltier_set_point.IsOutofRange Then
                btnCalibVoltsWrite.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
                btnCalibVoltsWrite.BalloonContent = "Change value(s) that are showing error state."
                btnCalibVoltsWrite.showBalloonHelp()
                Return
            End If
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.setBiasLevels(numVfid.Counts, numVSkimming.Counts, numPeltier_set_point.Counts)
            Notify.TicCmdObj.setIntegrationTime(optCalIntLong.Checked)
            Windows.Forms.Cursor.Current = Cursors.Default
            readCalibrationSettings(Nothing)

            TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)
        Catch exc As SiLabsException
            Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(exc.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same input check as the normal path. It then combines the gain chosen in the form
    ''' with sensor and mode data read back from the camera, and writes the result to both the
    ''' sensor data and the mode selected in cmbModeChange.
    ''' </summary>
    Private Sub ModeSpecificSettingsTEClessMode()
        Dim gainVal As Byte
        Dim targetMode As Byte
        Dim collector As ArrayList
        Dim setState As Byte, singleEnded As Byte, cameraTick As Byte, seqMode As Byte
        Dim fastAdcFreq As Integer
        Dim slowAdcFreq As Integer

        Try

            If numVfid.IsOutofRange Or numVSkimming.IsOutofRange Or numPeltier_set_point.IsOutofRange Then
                btnCalibVoltsWrite.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
                btnCalibVoltsWrite.BalloonContent = "Change value(s) that are showing error state."
                btnCalibVoltsWrite.showBalloonHelp()
                Return
            End If

            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            '---------------------- setBiasLevels ----------------------
            Notify.TicCmdObj.setBiasLevels(numVfid.Counts, numVSkimming.Counts, numPeltier_set_point.Counts)

            ' The match is on the exact combo text. Higher gain maps to a lower code, and any
            ' other text, including an empty one, gives 0.
            If cmbGain.Text = "1" Then
                gainVal = 3
            ElseIf cmbGain.Text = "1.3" Then
                gainVal = 2
            ElseIf cmbGain.Text = "2" Then
                gainVal = 1
            Else
                gainVal = 0
            End If


            '---------------------- setSensordata ----------------------
            targetMode = cmbModeChange.SelectedIndex

            ' One list is reused for two camera reads. It is cleared between them, so the indices
            ' used later refer only to the most recent read.
            collector = New ArrayList
            collector.Clear()

            ' Send the 3 fields from sensor data and mask out gain setting from sensor data3
            Notify.TicCmdObj.getSensorData(collector)
            setState = CType(collector.Item(0), Byte)       'Read from camera and modify
            singleEnded = CType(collector.Item(1), Byte)    'Read from camera and modify
            ' Masking with 31 keeps only the low five bits (0 to 31) of the third byte. Its upper
            ' bits are replaced by the gain code further down.
            cameraTick = CType(collector.Item(2) And 31, Byte)       'Use as is from the camera as it's ISR sets that

            ' After this clear, items 5 and 6 below come from getModeSettings and not from the
            ' sensor data.
            collector.Clear()
            '---------------------------------------------------------

            Notify.TicCmdObj.getModeSettings(cmbModeChange.SelectedIndex, collector)
            ' Item 5 becomes the upper 16 bits and item 6 the lower bits. For example, item 5 = 1
            ' and item 6 = 34464 give 65536 + 34464 = 100000.
            fastAdcFreq = CType(collector.Item(5) << 16, Integer)
            fastAdcFreq = fastAdcFreq Or collector.Item(6)

            ' The slow value sent to setModeSettings is the combined value from items 5 and 6.
            slowAdcFreq = fastAdcFreq

            seqMode = gainVal
            ' Gain goes in bits 6 and 7, and the tick value in bits 0 to 4, so bit 5 is always
            ' clear. For example, gain "1.3" gives 2 << 6 = 128, and with a tick of 5 the result
            ' is 133. The largest gain, 3, shifts to 192, which still fits in a Byte.
            seqMode = CType(seqMode << 6, Byte) Or cameraTick

            ' The first two sensor bytes are sent back unchanged from the camera read. Only the
            ' third byte carries the new gain.
            Notify.TicCmdObj.setSensorData(setState, singleEnded, seqMode)

            Notify.TicCmdObj.setModeSettings(targetMode, numVfid.Counts, numVSkimming.Counts, slowAdcFreq, numPeltier_set_point.Counts, seqMode)

            readCalibrationSettings(Nothing)

            TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)

            ' The cursor is reset only after the popup on success; the Catch block resets it on
            ' failure.
            Windows.Forms.Cursor.Current = Cursors.Default

        Catch exc As SiLabsException
            Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(exc.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

    Private Sub killPixDataGrid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles killPixDataGrid.MouseDown
        If (e.Button = MouseButtons.Right) And cmdEnterCorrection.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' refreshTabs is given Nothing here, which reads the settings from the camera. The open-file
    ''' handler passes a loaded ParameterStore instead.
    ''' </summary>
    Private Sub mItemRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mItemRefresh.Click
        refreshTabs(engineeringTab, Nothing)
        TicMessage.PopupMsgBox("Settings read from the Camera.", 1000)
    End Sub

    Private Sub mItemOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mItemOpenFile.Click
        Dim fs As New OpenFileDialog()
        Dim parameters As New ParameterStore
        Dim xmlStore As New XmlSettings
        Dim result As DialogResult

        fs.RestoreDirectory = True
        fs.DefaultExt = "xml"
        fs.Title = "Open Settings File"
        fs.Filter = "XML files (*.xml)|*.xml"

        result = fs.ShowDialog()

        ' Cancelling the dialog changes nothing. Any exception from loading the file or refreshing
        ' the tabs produces the same generic error message.
        If result = DialogResult.OK Then
            Me.Refresh()
            Try
                xmlStore.load(fs.FileName.ToString, parameters)
                refreshTabs(engineeringTab, parameters)
                MsgBox("Settings Loaded.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Settings")
            Catch exc As Exception
                MsgBox("Could not open selected file", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Error")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Builds a ParameterStore from live camera data: display settings first, then each parameter
    ''' group refreshes itself. XmlSettings then writes it to the chosen file. Only SiLabsException
    ''' is caught here.
    ''' </summary>
    Private Sub mItemSaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mItemSaveFile.Click
        Dim fs As New SaveFileDialog()
        Dim parameters As ParameterStore
        Dim xmlStore As XmlSettings

        Try
            fs.RestoreDirectory = True
            fs.AddExtension = True
            fs.Title = "Save Settings"
            fs.Filter = "XML files (*.xml)|*.xml"

            If fs.ShowDialog = DialogResult.OK Then
                Me.Refresh()

                Cursor.Current = Cursors.WaitCursor

                'Reading Display settings form CPU
                parameters = New ParameterStore
                parameters.DisplaySettings = Notify.TicCmdObj.getDisplaySettings(False)
                parameters.CalibrationParameters.refresh()
                parameters.DSPParameters.refresh()
                parameters.ModeParameters.refresh()
                parameters.TemperatureParameters.refresh()

                xmlStore = New XmlSettings

                ' The cursor returns to normal before the file write, because the slow camera
                ' reads are already finished.
                Cursor.Current = Cursors.Default

                xmlStore.save(fs.FileName.ToString, parameters)

                MsgBox("Settings Saved.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Settings")
            End If
        Catch SiExc As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(SiExc.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try

    End Sub

    ''' <summary>
    ''' Sends True when the open-lens option is selected and False otherwise.
    ''' </summary>
    Private Sub btnApplyLensState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyLensState.Click
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.forceLensState(optOpenLens.Checked)
            Windows.Forms.Cursor.Current = Cursors.Default
            TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)
        Catch exc As SiLabsException
            Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(exc.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub

#Region " Date and Time Functions "

    ''' <summary>
    ''' Always locks the manual clock fields. The whole date/time group is disabled when
    ''' disconnected, but is not re-enabled here when connected.
    ''' </summary>
    Private Sub readTimeDate()

        enableClock(False)

        If ConnectionState.CurrentState = ConnectionState.State.disconnected Then
            grpDateTime.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Replaces the shared rtc value with the camera clock and copies it into the controls. On a
    ''' camera error, clicking the computer option switches the source, so later timer ticks read
    ''' the PC clock instead.
    ''' </summary>
    Private Sub readRTCDateTime()
        Try
            rtc = Notify.TicCmdObj.getRTC()
            numSeconds.Value = rtc.Seconds
            numHours.Value = rtc.Hours
            numMinutes.Value = rtc.Minutes
            monthCalendar.SetDate(rtc.getDate)
        Catch exc As SiLabsException
            MsgBox(exc.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            optComputer.PerformClick()
        End Try
    End Sub

    ''' <summary>
    ''' Only the time comes from the numeric fields. The date part of rtc was already set by the
    ''' calendar events, so the two are sent together. setRTC returning False gives an error popup
    ''' rather than an exception.
    ''' </summary>
    Private Sub writeDateTime()

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            rtc.Seconds = numSeconds.Value
            rtc.Hours = numHours.Value
            rtc.Minutes = numMinutes.Value

            If Notify.TicCmdObj.setRTC(rtc) Then
                TicMessage.PopupMsgBox(LocRM.GetString("SavedToCamera"), 1000)
            Else
                TicMessage.PopupErrorMsgBox(LocRM.GetString("MsgBoxDateErr"), 4000)
            End If

            Windows.Forms.Cursor.Current = Cursors.Default
        Catch exc As SiLabsException
            Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(exc.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try

    End Sub

    ''' <summary>
    ''' Selecting a date copies only year, month and day into rtc; the time fields are left alone.
    ''' </summary>
    Private Sub monthCalendar_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles monthCalendar.DateSelected
        rtc.Years = e.Start.Year
        rtc.Months = e.Start.Month
        rtc.Days = e.Start.Day
    End Sub

    ''' <summary>
    ''' Keeps rtc's date in step when the calendar date changes, in the same way as DateSelected.
    ''' </summary>
    Private Sub monthCalendar_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles monthCalendar.DateChanged
        rtc.Years = e.Start.Year
        rtc.Months = e.Start.Month
        rtc.Days = e.Start.Day
    End Sub

    ''' <summary>
    ''' The clock source depends on the computer option. Any exception that escapes the camera read
    ''' switches to the PC source and returns before the controls are updated.
    ''' </summary>
    Private Sub timerRTC_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerRTC.Tick
        If optComputer.Checked = True Then
            rtc = Utilities.Time.PC.readCurrentTime()
        Else
            Try
                readRTCDateTime()
            Catch exc As Exception
                optComputer.PerformClick()
                MsgBox(LocRM.GetString("MsgBoxTimeNotSet"), MsgBoxStyle.Exclamation, LocRM.GetString("ApplicationName"))
                Return
            End Try
        End If

        updateClockControl()
    End Sub

    ''' <summary>
    ''' Copies the shared rtc into the time fields and the calendar. It can be called after rtc
    ''' changes from either clock source.
    ''' </summary>
    Public Sub updateClockControl()
        numSeconds.Value = rtc.Seconds
        numHours.Value = rtc.Hours
        numMinutes.Value = rtc.Minutes
        monthCalendar.SetDate(rtc.getDate)
    End Sub

    ''' <summary>
    ''' With auto-update on, the fields are locked and the timer overwrites rtc on each tick. With
    ''' it off, the timer stops and the last rtc value stays in the fields for editing and sending.
    ''' </summary>
    Private Sub chUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chUpdate.CheckedChanged
        If chUpdate.Checked = True Then
            enableClock(False)
            timerRTC.Enabled = True
            timerRTC.Start()
        Else
            enableClock(True)
            timerRTC.Stop()
            timerRTC.Enabled = False
        End If
    End Sub

    Private Sub enableClock(ByVal enable As Boolean)
        numSeconds.Enabled = enable
        numHours.Enabled = enable
        numMinutes.Enabled = enable
    End Sub

    ''' <summary>
    ''' Resets the cursor when the form closes, in case a wait cursor was still showing.
    ''' </summary>
    Private Sub frmSetDateTime(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Cursor = Cursors.Default
    End Sub

    Private Sub btnSendDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendDateTime.Click
        writeDateTime()
    End Sub

    ''' <summary>
    ''' A NAK reply from the camera is reported as "Value out of range". All other errors show the
    ''' full exception text.
    ''' </summary>
    Private Sub btnChangeMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeMode.Click
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.setCameraMode(cmbModeChange.SelectedIndex)
            Windows.Forms.Cursor.Current = Cursors.Default
            readCalibrationSettings(Nothing)
            TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)

        Catch exc As SiLabsException
            Windows.Forms.Cursor.Current = Cursors.Default
            If exc.getReason = SiLabsException.Reason.NAK_RECEIVED Then
                MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Else
                MsgBox(exc.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Index 1 passes True to readDisplaySettings; every other index passes False.
    ''' </summary>
    Private Sub cmbDisplaySettings_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDisplaySettings.SelectedIndexChanged
        readDisplaySettings(Nothing, IIf(cmbDisplaySettings.SelectedIndex = 1, True, False))

    End Sub

#End Region

    ''' <summary>
    ''' The menu check mark and Log.Enabled are flipped together, so they always agree.
    ''' </summary>
    Private Sub mItmEnableLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mItmEnableLog.Click
        If mItmEnableLog.Checked Then
            mItmEnableLog.Checked = False
            Log.Enabled = False
        Else
            mItmEnableLog.Checked = True
            Log.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The log form is created once and then reused. Setting TopMost to True and then False brings
    ''' it to the front without keeping it above other windows.
    ''' </summary>
    Private Sub mItmLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mItmLog.Click
        Me.Refresh()
        If Me.frmViewLog Is Nothing Then
            Me.frmViewLog = New frmViewLog
        End If
        Me.frmViewLog.TopMost = True
        Me.frmViewLog.Show()
        Me.frmViewLog.TopMost = False
    End Sub

    ''' <summary>
    ''' The text box and summaryText are built in parallel. Finally always shows the message box,
    ''' with the counts on success or the exception text on failure.
    ''' </summary>
    Private Sub showDeadPixelSummary()
        Dim ai As ArrayList
        Dim Count As Integer
        Dim Groups As Integer
        Dim summaryText As String

        txtDeadPixelSummary.Clear()
        txtDeadPixelSummary.SelectedText = "DEAD PIXEL SUMMARY " & vbCr & vbCr
        summaryText = "DEAD PIXEL SUMMARY " & vbCr & vbCr

        Try
            Cursor.Current = Cursors.WaitCursor
            ai = Notify.TicCmdObj.getDeadPixelCount
            ' Item 0 is not used. For example, items 1, 2 and 3 of 4, 1 and 10 give 4 + 256 + 10 =
            ' 270.
            Count = ai(1) + (256 * ai(2)) + ai(3)
            Groups = ai(4)

            txtDeadPixelSummary.SelectedText = "Dead Pixel Count = " & Count.ToString & vbCr
            txtDeadPixelSummary.SelectedText = "Dead Pixel Groups = " & Groups.ToString

            summaryText = summaryText & "Count: " & Count.ToString & " Groups: " & Groups.ToString

        Catch SiExc As SiLabsException
            txtDeadPixelSummary.Clear()
            txtDeadPixelSummary.SelectedText = SiExc.ToString
            summaryText = summaryText & SiExc.ToString
            Cursor.Current = Cursors.Default
        Finally
            MsgBox(summaryText)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the camera settings CSV first and then the network settings CSV.
    ''' </summary>
    Private Sub btnGenInitFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenInitFile.Click
        Me.generateCameraSettingCSV()
        Me.generateNetworkSettingCSV()
    End Sub

End Class
End Namespace
