' Fills the engineering form's temperature, mode, DSP and display controls from camera parameter
' objects, and writes edited mode, DSP and display values back through Notify.TicCmdObj. The
' temperature, DSP and display readers take an optional ParameterStore: when given Nothing they
' refresh their own parameter object or query the camera, otherwise they use the store's
' already-loaded data. Each write handler first checks the numeric controls' IsOutofRange flags
' and shows a balloon on its button instead of sending when any is set. After a successful write
' it rereads from the camera, so the form shows what the camera now holds. SiLabsException is
' caught around the camera calls; a NAK reason is reported as an out-of-range value and any other
' reason shows the exception text.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports TicControlLibrary
Imports Utilities
Imports System.Threading

Namespace TIC

Partial Public Class frmEngineering
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Copies temperature parameters onto the form. Passing a store skips the refresh done here, so
	''' callers that already loaded one avoid a repeat read; a Nothing store makes this method fetch
	''' its own data.
	''' </summary>
	Private Sub readTemperatureSettings(ByVal store As ParameterStore)

		Dim tempParams As TemperatureParameters

		' If we haven't been passed a ParameterStore object, create and populate a local TemperatureParameters instance.
		If (store Is Nothing) Then
			tempParams = New TemperatureParameters()
			tempParams.refresh()
			' Otherwise assume the data in the store has already been refreshed - use it to populate the fields below.
		Else
			tempParams = store.TemperatureParameters
		End If

		numUlis_30deg_ref_val.Counts = tempParams.Ulis_30deg_ref_val
		numPeltier_too_hot_temp.Value = tempParams.Peltier_too_hot_temp
		numHeatsink_too_hot_temp.Value = tempParams.Heatsink_too_hot_temp
		numHumidityWarningThreshold.Value = tempParams.HumidityWarningThreshold
		numHumidityResetThreshold.Value = tempParams.HumidityResetThreshold
		chPeltier_on.Checked = tempParams.Peltier_on
		' Target points and live readings go into labels as text, so they are display-only and
		' nothing in this class writes them back from these controls.
		lblTarget_temp_first_point.Text = tempParams.Target_temp_first_point
		lblTarget_temp_second_point.Text = tempParams.Target_temp_second_point
		lblLensTemp.Text = tempParams.LensTemp
		lblSensorTemp.Text = tempParams.SensorTemp
		lblSinkTemp.Text = tempParams.HeatsinkTemp
		lblSpotTemp.Text = tempParams.SpotTemp
		lblAmbTemp.Text = tempParams.AmbientTemp
		lblCalTemp.Text = tempParams.Calibration_Temp
		ch_isPowerDown.Checked = tempParams.isPowerDown
		ch_isDisplayWarning.Checked = tempParams.isDisplayWarning
		ch_isDisplayThermometer.Checked = tempParams.isDisplayThermometer
	End Sub

	''' <summary>
	''' Unlike the other readers there is no store parameter: every call builds and refreshes a
	''' fresh ModeParameters, then fills bias counts, gain or integration choices, auto-sensitivity,
	''' the current mode and the polling flags.
	''' </summary>
	Private Sub readModeSettings()
		Dim modeParams As ModeParameters

		modeParams = New ModeParameters
		modeParams.refresh()

		' Populate the fields with data retrieved from the camera.
		FidMode0.Counts = modeParams.Vfid_mode0
		' Each mode 0-3 has its own FID and skimming count control; these same controls are the
		' source values in btnModeWrite_Click.
		FidMode1.Counts = modeParams.Vfid_mode1
		FidMode2.Counts = modeParams.Vfid_mode2
		FidMode3.Counts = modeParams.Vfid_mode3
		SkimMode0.Counts = modeParams.Vskimming_mode0
		SkimMode1.Counts = modeParams.Vskimming_mode1
		SkimMode2.Counts = modeParams.Vskimming_mode2
		SkimMode3.Counts = modeParams.Vskimming_mode3

		' The three listed models show gain combos for modes 0-2 only, taken from common.getGain;
		' every other model shows a long/short integration choice for all four modes instead.
		If (TicBuild.Config.model = "P7150" Or TicBuild.Config.model = "P7050" Or TicBuild.Config.model = "P7040") Then
			cmbGainMode0ModesTab.Text = common.getGain(0)
			cmbGainMode1ModesTab.Text = common.getGain(1)
			cmbGainMode2ModesTab.Text = common.getGain(2)
		Else
			If (modeParams.Long_integration_mode_0 = True) Then
				rdLong_int_mode_0.Checked = True
			Else
				rdShort_int_mode_0.Checked = True
			End If
			If (modeParams.Long_integration_mode_1 = True) Then
				rdLong_int_mode_1.Checked = True
			Else
				rdShort_int_mode_1.Checked = True
			End If
			If (modeParams.Long_integration_mode_2 = True) Then
				rdLong_int_mode_2.Checked = True
			Else
				rdShort_int_mode_2.Checked = True
			End If
			If (modeParams.Long_integration_mode_3 = True) Then
				rdLong_int_mode_3.Checked = True
			Else
				rdShort_int_mode_3.Checked = True
			End If
		End If

		chSensitivity_mode_auto.Checked = modeParams.Sensitivity_mode_auto
		enableModes(Not chSensitivity_mode_auto.Checked)   'Enable the prog. mode selection boxes if Senssitivity is off
		' The combo items are indexed by mode number. A mode the combo does not list leaves the
		' selection as it was.
		If modeParams.CurrentMode < cmbModes.Items.Count Then cmbModes.SelectedIndex = modeParams.CurrentMode

		' Polling period is controlled by bits 2 and 3 of stored user settings.
		Dim buildStatus As TicBuildStatus = Notify.TicCmdObj.getBuildStatus

		' Check Bit 2.
		chDspPolling.Checked = buildStatus.DspPollingActive

		' Check Bit 3.
		chDspReset.Checked = buildStatus.DspAutoReset

	End Sub

	Private Sub readDspSettings(ByVal store As ParameterStore)
		Dim dspParams As DSPParameters

		' If we haven't been passed a ParameterStore object, create and populate a local DSPParameters instance.
		If (store Is Nothing) Then
			dspParams = New DSPParameters
			dspParams.refresh()
			' Otherwise assume the data in the store has already been refreshed - use it to populate the fields below.
		Else
			dspParams = store.DSPParameters
		End If

		numCentreArea_indication.Value = dspParams.CentreArea_indication
		numSpotArea_indication.Value = dspParams.SpotArea_indication
		numMinDynamicRange.Value = dspParams.Min_Dynamic_Range
		numEqualisationThreshold.Value = dspParams.Equalisation_Threshold
		numHistogramRangeHigh.Value = dspParams.Histogram_Range_High
		numHistogramRangeLow.Value = dspParams.Histogram_Range_Low
		numSaturatedPixelA.Value = dspParams.Saturated_Pixel_A
		numSaturatedPixelB.Value = dspParams.Saturated_Pixel_B
		numZoneSizeA.Value = dspParams.ZoneSize_A
		numZoneSizeB.Value = dspParams.ZoneSize_B
		numMode0_Upper_Threshold.Value = dspParams.Mode0_upper_threshold
		numMode0_Return_Threshold.Value = dspParams.Mode0_return_threshold
		numMode1_Upper_Threshold.Value = dspParams.Mode1_upper_threshold
		numMode1_Return_Threshold.Value = dspParams.Mode1_return_threshold
		numMode2_Upper_Threshold.Value = dspParams.Mode2_upper_threshold
		numMode2_Return_Threshold.Value = dspParams.Mode2_return_threshold
		ch_enable_dead_pixel_correction.Checked = dspParams.Enable_dead_pixel_correction
		ch_enable_range_optimisation.Checked = dspParams.Enable_range_optimisation
		ch_use_correction_tables.Checked = dspParams.Use_correction_tables
		numGammaFilterMode.Value = dspParams.Gamma_filter_mode_setting
		numTemporalFilterMode.Value = dspParams.Temporal_filter_mode_setting
		numSpatialFilterMode.Value = dspParams.Spatial_filter_mode_setting
		ch_GammaFilterEnabled.Checked = dspParams.GammaFilterEnabled
		ch_spatialFilterEnabled.Checked = dspParams.SpatialFilterEnabled
		ch_temporalFilterEnabled.Checked = dspParams.TemporalFilterEnabled
		numTempColWord0.Value = dspParams.ColourTempParameterWord0
		numTempColWord1.Value = dspParams.ColourTempParameterWord1
		numTempColWord2.Value = dspParams.ColourTempParameterWord2
		numTempColWord3.Value = dspParams.ColourTempParameterWord3

	End Sub



	''' <summary>
	''' Validates the eight bias controls, then writes integration or gain per model, FID and
	''' skimming for all modes, and finally applies bias levels live for the camera's current mode.
	''' </summary>
	Private Sub btnModeWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModeWrite.Click

		Dim modeParams As ModeParameters
		Dim datacvtStates As ArrayList
		Dim GainReg As Byte
		Dim IntegrationReg As Integer

		modeParams = New ModeParameters
		datacvtStates = New ArrayList
		Try
			' Refuse and warn user if any settings are at an illegal value
			If FidMode0.IsOutofRange Or FidMode1.IsOutofRange Or FidMode2.IsOutofRange Or FidMode3.IsOutofRange _
			Or SkimMode0.IsOutofRange Or SkimMode1.IsOutofRange Or SkimMode2.IsOutofRange Or SkimMode3.IsOutofRange Then
				btnModeWrite.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
				btnModeWrite.BalloonContent = "Change value(s) that are showing error state."
				btnModeWrite.showBalloonHelp()
			Else
				Cursor.Current = Cursors.WaitCursor
				' Reload the data store to pick up the current mode and changes to bits 2 and 3 of
				' stored user settings.
				modeParams.refresh()
				'If using FOT13845 camera
				If TicBuild.Config.model <> "P7150" And TicBuild.Config.model <> "P7050" And TicBuild.Config.model <> "P7040" Then

					' Non-gain models send the four integration radio states in one command.
					Notify.TicCmdObj.setIntegrationAllModes(rdLong_int_mode_0.Checked, rdLong_int_mode_1.Checked, rdLong_int_mode_2.Checked, rdLong_int_mode_3.Checked)

					'If using FOT13631 camera
				Else
					' For gain models each of modes 0-2 is read back first so common.getFpgaRegB
					' can combine the existing register contents with the combo's gain text; the
					' list is cleared before each read so entries from the previous mode are not
					' mixed in.
					datacvtStates.Clear()
					Notify.TicCmdObj.getModeSettings(0, datacvtStates)
					GainReg = common.getFpgaRegB(datacvtStates, cmbGainMode0ModesTab.Text)
					' The integration value is packed from mode 0's readback only: element 5
					' becomes the upper 16 bits and element 6 is OR'd into the lower bits, e.g. 1
					' and 0x200 give 0x10200. The low word is expected to fit in 16 bits, and this
					' one value is then sent for modes 1 and 2 as well.
					IntegrationReg = datacvtStates(5) << 16
					IntegrationReg = IntegrationReg Or datacvtStates(6)
					Notify.TicCmdObj.setModeSettings(0, FidMode0.Counts, SkimMode0.Counts, IntegrationReg, numPeltier_set_point.Counts, GainReg)
					datacvtStates.Clear()
					Notify.TicCmdObj.getModeSettings(1, datacvtStates)
					GainReg = common.getFpgaRegB(datacvtStates, cmbGainMode1ModesTab.Text)
					Notify.TicCmdObj.setModeSettings(1, FidMode1.Counts, SkimMode1.Counts, IntegrationReg, numPeltier_set_point.Counts, GainReg)
					datacvtStates.Clear()
					Notify.TicCmdObj.getModeSettings(2, datacvtStates)
					GainReg = common.getFpgaRegB(datacvtStates, cmbGainMode2ModesTab.Text)
					Notify.TicCmdObj.setModeSettings(2, FidMode2.Counts, SkimMode2.Counts, IntegrationReg, numPeltier_set_point.Counts, GainReg)
				End If

				' FID and skimming for all four modes are sent regardless of model, after the
				' model-specific writes.
				Notify.TicCmdObj.setFIDAllModes(FidMode0.Counts, FidMode1.Counts, FidMode2.Counts, FidMode3.Counts)

				Notify.TicCmdObj.setSKIMAllModes(SkimMode0.Counts, SkimMode1.Counts, SkimMode2.Counts, SkimMode3.Counts)

				' CurrentMode comes from the refresh at the start of this handler; only that
				' mode's counts are applied with the Peltier set point, and a value outside 0-3
				' matches no case and skips this step.
				Select Case modeParams.CurrentMode
					Case 0 : Notify.TicCmdObj.setBiasLevels(FidMode0.Counts, SkimMode0.Counts, numPeltier_set_point.Counts)
					Case 1 : Notify.TicCmdObj.setBiasLevels(FidMode1.Counts, SkimMode1.Counts, numPeltier_set_point.Counts)
					Case 2 : Notify.TicCmdObj.setBiasLevels(FidMode2.Counts, SkimMode2.Counts, numPeltier_set_point.Counts)
					Case 3 : Notify.TicCmdObj.setBiasLevels(FidMode3.Counts, SkimMode3.Counts, numPeltier_set_point.Counts)
				End Select
				Cursor.Current = Cursors.Default
				' Rereading confirms the write and also reapplies the enable state of the mode
				' controls.
				readModeSettings()
				TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)
			End If
		Catch ex As SiLabsException
			Cursor.Current = Cursors.Default
			If (ex.getReason = SiLabsException.Reason.NAK_RECEIVED) Then
				MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
			Else
				MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
			End If
		End Try
	End Sub

	''' <summary>
	''' Sends the combo's index as the mode number; with no selection SelectedIndex is -1 and is
	''' sent unchanged, since no range check is made here.
	''' </summary>
	Private Sub btnModesApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModesApply.Click

		Try
			Cursor.Current = Cursors.WaitCursor
			Notify.TicCmdObj.setCameraMode(cmbModes.SelectedIndex)
			Cursor.Current = Cursors.Default
			readModeSettings()
			TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)
		Catch ex As SiLabsException
			Cursor.Current = Cursors.Default
			If (ex.getReason = SiLabsException.Reason.NAK_RECEIVED) Then
				MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
			Else
				MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
			End If
		End Try
	End Sub

	''' <summary>
	''' Passes the three checkbox states as they stand; no range validation applies to this button.
	''' </summary>
	Private Sub btnModesSensitivity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModesSensitivity.Click

		setSensitivity(chSensitivity_mode_auto.Checked, chDspPolling.Checked, chDspReset.Checked)

	End Sub

	''' <summary>
	''' Checks range errors in four groups, packs the filter and correction checkboxes into one flag
	''' word, sends the bulk DSP list, then sends the filters, corrections and colour temperature
	''' words as separate commands.
	''' </summary>
	Private Sub btnDspWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDspWrite.Click

		Dim parametersArray As New ArrayList
		Dim tempInt As Integer = 0
		Dim errPresent As Boolean = False

		' Each group is checked only while no error has been found, so once one is set the later
		' groups are skipped; the result is the same either way.
		If errPresent = False Then
			errPresent = numCentreArea_indication.IsOutofRange Or numSpotArea_indication.IsOutofRange Or numSpatialFilterMode.IsOutofRange _
			Or numTemporalFilterMode.IsOutofRange Or numGammaFilterMode.IsOutofRange
		End If

		If errPresent = False Then
			errPresent = numMode0_Upper_Threshold.IsOutofRange Or numMode1_Upper_Threshold.IsOutofRange _
			Or numMode2_Upper_Threshold.IsOutofRange Or numMode2_Return_Threshold.IsOutofRange _
			Or numMode1_Return_Threshold.IsOutofRange Or numMode0_Return_Threshold.IsOutofRange
		End If

		If errPresent = False Then
			errPresent = numTempColWord0.IsOutofRange Or numTempColWord1.IsOutofRange Or numTempColWord2.IsOutofRange Or numTempColWord3.IsOutofRange
		End If

		If errPresent = False Then
			errPresent = numHistogramRangeHigh.IsOutofRange Or numHistogramRangeLow.IsOutofRange Or numSaturatedPixelA.IsOutofRange _
			Or numSaturatedPixelB.IsOutofRange Or numZoneSizeA.IsOutofRange Or numZoneSizeB.IsOutofRange _
			Or numMinDynamicRange.IsOutofRange Or numEqualisationThreshold.IsOutofRange
		End If
		If errPresent = True Then
			' Refuse and warn user if any settings are at an illegal value
			btnDspWrite.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
			btnDspWrite.BalloonContent = "Change value(s) that are showing error state."
			btnDspWrite.showBalloonHelp()
		Else
			' Flag word bits: correction tables 1, dead pixel correction 2, range optimisation 4,
			' spatial filter 8, temporal filter 16, gamma filter 32. For example, correction
			' tables and spatial filter alone give 1 + 8 = 9.
			tempInt += IIf(ch_use_correction_tables.Checked, 1, 0)
			tempInt += IIf(ch_enable_dead_pixel_correction.Checked, 2, 0)
			tempInt += IIf(ch_enable_range_optimisation.Checked, 4, 0)
			tempInt += IIf(ch_spatialFilterEnabled.Checked, 8, 0)
			tempInt += IIf(ch_temporalFilterEnabled.Checked, 16, 0)
			tempInt += IIf(ch_GammaFilterEnabled.Checked, 32, 0)

			' The list is built in a fixed order of 20 entries: upper thresholds for modes 0, 1,
			' 2, then return thresholds for modes 2, 1, 0, histogram, saturation, zone, range and
			' area values, the flag word at index 16, then the spatial, temporal and gamma mode
			' settings. Keep that order when changing it.
			parametersArray.Add(CInt(numMode0_Upper_Threshold.Value))
			parametersArray.Add(CInt(numMode1_Upper_Threshold.Value))
			parametersArray.Add(CInt(numMode2_Upper_Threshold.Value))
			parametersArray.Add(CInt(numMode2_Return_Threshold.Value))
			parametersArray.Add(CInt(numMode1_Return_Threshold.Value))
			parametersArray.Add(CInt(numMode0_Return_Threshold.Value))
			parametersArray.Add(CInt(numHistogramRangeHigh.Value))
			parametersArray.Add(CInt(numHistogramRangeLow.Value))
			parametersArray.Add(CInt(numSaturatedPixelA.Value))
			parametersArray.Add(CInt(numSaturatedPixelB.Value))
			parametersArray.Add(CInt(numZoneSizeA.Value))
			parametersArray.Add(CInt(numZoneSizeB.Value))
			parametersArray.Add(CInt(numMinDynamicRange.Value))
			parametersArray.Add(CInt(numEqualisationThreshold.Value))
			parametersArray.Add(CInt(numCentreArea_indication.Value))
			parametersArray.Add(CInt(numSpotArea_indication.Value))
			parametersArray.Add(tempInt)
			parametersArray.Add(CInt(numSpatialFilterMode.Value))
			parametersArray.Add(CInt(numTemporalFilterMode.Value))
			parametersArray.Add(CInt(numGammaFilterMode.Value))

			Try
				Cursor.Current = Cursors.WaitCursor
				Notify.TicCmdObj.setDspParameters(parametersArray)
				' Filter, dead-pixel, range and correction-table states are also sent individually
				' after the bulk list; the colour temperature words go only through their own
				' command and are not part of the list.
				Notify.TicCmdObj.setSpatialFilter(ch_spatialFilterEnabled.Checked, numSpatialFilterMode.Value)
				Notify.TicCmdObj.setTemporalFilter(ch_temporalFilterEnabled.Checked, numTemporalFilterMode.Value)
				Notify.TicCmdObj.setGamma(ch_GammaFilterEnabled.Checked, numGammaFilterMode.Value)
				Notify.TicCmdObj.setDeadPixelStatus(ch_enable_dead_pixel_correction.Checked)
				Notify.TicCmdObj.setRangeOptimisation(ch_enable_range_optimisation.Checked)
				Notify.TicCmdObj.setCorrectionTable(ch_use_correction_tables.Checked)
				Notify.TicCmdObj.setColourTempParameters(numTempColWord0.Value, numTempColWord1.Value, numTempColWord2.Value, numTempColWord3.Value)
				Cursor.Current = Cursors.Default
				' Passing Nothing forces a fresh read from the camera rather than reusing any
				' stored data.
				readDspSettings(Nothing)
				TicMessage.PopupMsgBox("Settings successfully applied to the Camera.", 1000)
			Catch ex As SiLabsException
				If (ex.getReason = SiLabsException.Reason.NAK_RECEIVED) Then
					MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
				Else
					MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
				End If
			End Try
		End If

	End Sub

	''' <summary>
	''' The customer flag chooses which display settings set is read and also locks or unlocks the
	''' authorisation group and shows or hides the copy button. The result is kept in settings
	''' rather than a local variable.
	''' </summary>
	Private Sub readDisplaySettings(ByVal store As ParameterStore, ByVal customer As Boolean)

		If customer = True Then
			btnCopyDisplaySettings.Visible = False
			grpAuthorisation.Enabled = False
			grpAuthorisation.BackColor = System.Drawing.Color.WhiteSmoke
		Else
			grpAuthorisation.Enabled = True
			grpAuthorisation.BackColor = System.Drawing.Color.White
			btnCopyDisplaySettings.Visible = True
			btnCopyDisplaySettings.Text = "Permanently Save as Customer Settings"
		End If

		Try
			Cursor.Current = Cursors.WaitCursor

			' If we haven't been passed a ParameterStore object, retrieve display settings from camera.
			If (store Is Nothing) Then
				' The camera is asked for the set matching the customer flag.
				settings = Notify.TicCmdObj.getDisplaySettings(customer)
				' Otherwise assume the data in the store has already been refreshed and use it.
			Else
				settings = store.DisplaySettings
			End If

			chDateTimeVisible.Checked = settings.DateTime
			chAmbTempVisible.Checked = settings.AmbientSensor
			chSpotTempVisible.Checked = settings.SpotSensor
			chTempBarVisible.Checked = settings.TempBar
			chSplash.Checked = settings.CustomSplash
			chUSDate.Checked = settings.DateFormatUS

			' Each option is checked only on an exact match, so a unit or language value matching
			' none of the listed cases leaves every option in that group unchecked.
			optCelUnits.Checked = IIf(settings.TempUnits = DisplaySettings.TEMP_UNITS.CENTIGRADE, True, False)
			optFahrUnits.Checked = IIf(settings.TempUnits = DisplaySettings.TEMP_UNITS.FAHRENHEIT, True, False)

			optLanguageEnglish.Checked = IIf(settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.ENGLISH, True, False)
			optLanguageFrench.Checked = IIf(settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.FRENCH, True, False)
			optLanguageGerman.Checked = IIf(settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.GERMAN, True, False)
			optLanguageOther.Checked = IIf(settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.OTHER, True, False)

			' ColourTheme is used directly as the combo index, so the combo's item order must
			' follow the theme numbering.
			cmbColourThemes.SelectedIndex = settings.ColourTheme

			' WHITE maps to index 0, and any other colour maps to index 1.
			cmbTextColour.SelectedIndex = IIf(settings.TextColour = DisplaySettings.COLOUR.WHITE, 0, 1)

			If TicBuild.Config.model = "P7225" Or TicBuild.Config.model = "P7250" Then
				' Brightness is stored from 1 while the combo index starts at 0, e.g. brightness 3
				' selects index 2.
				cmbBrightness.SelectedIndex = settings.Brightness - 1
			Else
				cmbBrightness.SelectedIndex = settings.Brightness - 1
			End If

			chZoomx2.Checked = settings.ZoomX2
			chZoomx4.Checked = settings.ZoomX4
			chButtonMenu.Checked = settings.ButtonMenu

			' NOTE: User has to plug/unplug USB to bootload powerup authorisation defaults to all ON, do not lock
			' coolers out before powerup auth is resident in RAM!

			chAuthAmbient.Checked = settings.AmbientSensorAuthorisation
			' Authorisation checkboxes mirror the stored bits and are later used to enable the
			' matching visible-item checkboxes.
			chAuthDate.Checked = settings.DateTimeAuthorisation
			chAuthSpot.Checked = settings.SpotSensorAuthorisation
			chAuthZoomx2.Checked = settings.ZoomX2Authorisation
			chAuthZoomx4.Checked = settings.ZoomX4Authorisation

			' NOTE: Customer authorisation bits are only be available for setting from Service
			chModeSymbolAuthorisation.Checked = settings.ModeSymbolAuthorisation
			chIRColourSchemeAuthorisation.Checked = settings.IRColourSchemeAuthorisation
			chIRImageScrollAuthorisation.Checked = settings.IRImageScrollAuthorisation

			' A visible-item checkbox can be changed only when its feature is authorised.
			chDateTimeVisible.Enabled = settings.DateTimeAuthorisation
			chAmbTempVisible.Enabled = settings.AmbientSensorAuthorisation
			chSpotTempVisible.Enabled = settings.SpotSensorAuthorisation

			' Zoom checkboxes replace the ZoomX2 and ZoomX4 values loaded above with the inverse
			' of authorisation: an unauthorised zoom ends up disabled but checked, and an
			' authorised one is enabled and unchecked.
			chZoomx2.Enabled = settings.ZoomX2Authorisation
			chZoomx2.Checked = Not settings.ZoomX2Authorisation
			chZoomx4.Enabled = settings.ZoomX4Authorisation
			chZoomx4.Checked = Not settings.ZoomX4Authorisation
			chButtonMenu.Enabled = settings.ButtonMenuAuthorisation

			' Controls shadowing display setting bits 8 - 15. Not visible.
			chZoomImageScrollAuth.Checked = settings.ZoomImageScrollAuthorisation
			' Button menu authorisation appears twice: it enables the visible button menu checkbox
			' and is also mirrored in this hidden shadow control.
			chButtonMenuAuth.Checked = settings.ButtonMenuAuthorisation
			ch9HzOperationAuth.Checked = settings.Camera9HzOperationAuthorisation
			chDemoModeAuth.Checked = settings.DEMOMODEAuthorisation

			' The first unallocated slot carries the P7040 camera authorisation bit; the remaining
			' three carry spare bits.
			chUnallocated4Auth.Checked = settings.P7040CameraAuthorisation
			chUnallocated5Auth.Checked = settings.Spare5Authorisation
			chUnallocated6Auth.Checked = settings.Spare6Authorisation
			chUnallocated7Auth.Checked = settings.Spare7Authorisation

			Cursor.Current = Cursors.Default

		Catch ex As SiLabsException
			Cursor.Current = Cursors.Default
			MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
		End Try
	End Sub

	''' <summary>
	''' Selection 0 passes False and any other selection passes True.
	''' </summary>
	Private Sub btnDisplayTempWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayTempWrite.Click

		TempStoreDisplaySettings(IIf(cmbDisplaySettings.SelectedIndex = 0, False, True))

	End Sub

	Private Sub btnDisplayPermWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayPermWrite.Click

		' Uses the same selection mapping as the temporary write, with the permanent store.
		PermStoreDisplaySettings(IIf(cmbDisplaySettings.SelectedIndex = 0, False, True))

	End Sub

	Private Sub btnCopyDisplaySettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyDisplaySettings.Click

		' The mapping is the reverse of the two write buttons: selection 0 passes True, so the
		' displayed set is stored permanently under the other flag.
		PermStoreDisplaySettings(IIf(cmbDisplaySettings.SelectedIndex = 0, True, False))

	End Sub

End Class

End Namespace
