' Reads camera settings into the engineering form's tabs and sets up the controls that show them.
' On load the form sets the spinner limits, fills the combo boxes and attaches a voltage
' conversion to each voltage control. Only after that does it run the first refreshTabs, so every
' control has its range and conversion before any camera value is written into it. refreshTabs is
' the one entry point for reading: it checks the connection state, calls the read routine for the
' selected tab, and then validates the spinners and voltage trackers on that tab. Changing tabs
' repeats this, then leaves kill-pixel mode if it is active and checks optComputer.
' readCalibrationSettings shows how the store argument works: with Nothing it builds and refreshes
' its own parameter objects, and otherwise it uses the store's.
Imports System.Text
Imports TicControlLibrary
Imports Utilities
Imports System.Runtime.InteropServices

Namespace TIC

Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form

#Region "Form Events"

    Private Sub frmEngineering_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The menu check mirrors the logging state, so the menu starts in step with Log.Enabled.
        mItmEnableLog.Checked = Log.Enabled

        ' The order matters. Limits come first, then the combos, which give the mode combos their
        ' entries and set cmbDisplaySettings to index 0, then the conversions. The refresh below
        ' depends on all three, for example when readCalibrationSettings sets
        ' cmbModeChange.SelectedIndex and spinner Counts.
        iniRange()
        initialiseCombos()

        iniVoltageConversions()

        ' Passing Nothing as the store makes the read routines build their own parameter objects
        ' instead of using stored ones. The tab read is whichever tab is selected when the form
        ' loads.
        refreshTabs(engineeringTab, Nothing)

        'Disable mode2 radio if camera type is 7225 or 7250
        If (Utilities.TicBuild.Config.model = "P7225") Or (Utilities.TicBuild.Config.model = "P7250") Then
            ' Both branches set all five mode 2 controls explicitly, so their state depends only
            ' on the model check and not on how the form was designed.
            grpMode2.Enabled = False
            rdShort_int_mode_2.Enabled = False
            rdLong_int_mode_2.Enabled = False
            FidMode2.Enabled = False
            SkimMode2.Enabled = False
        Else
            grpMode2.Enabled = True
            rdShort_int_mode_2.Enabled = True
            rdLong_int_mode_2.Enabled = True
            FidMode2.Enabled = True
            SkimMode2.Enabled = True
        End If

        'There is no mode 3 - disable it
        grpMode3.Enabled = False
        ' The mode 3 controls are disabled for every model, whichever branch ran above. The mode
        ' combos never list Mode 3 either.
        rdShort_int_mode_3.Enabled = False
        rdLong_int_mode_3.Enabled = False
        FidMode3.Enabled = False
        SkimMode3.Enabled = False

    End Sub

#End Region

#Region "Initialise functions"

    '''''''''''''''''''
    ' Initialise Combos

    Private Sub initialiseCombos()
        ' Both objects are used only to turn enum values into the display strings the combos hold.
        Dim curr As ColourPalette = New ColourPalette()
        Dim disp As DisplaySettings = New DisplaySettings()

        ' On these two models the theme list is built by hand. Its order is the order of these Add
        ' calls rather than enum order, and it keeps the night-seeker themes that the other branch
        ' removes.
        If (Utilities.TicBuild.Config.model = "P7225") Or (Utilities.TicBuild.Config.model = "P7250") Then
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.GREYSCALE_WHITEHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.GREYSCALE_BLACKHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_BLACKHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.HEATFINDER_RED_BLACKHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT))
            cmbColourThemes.Items.Add(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.FULLCOLOUR3_WHITEHOT))
        Else

            Dim objColour As ColourPalette.COLOUR_THEMES
            Dim objColThemes As Array

            ' On every other model, each theme enum value is added in enum order before the
            ' unwanted ones are taken out below.
            objColThemes = [Enum].GetValues(GetType(ColourPalette.COLOUR_THEMES))

            For Each objColour In objColThemes
                cmbColourThemes.Items.Add(curr.getColourThemeString(objColour))
            Next

            ' Removal works by display string. Items.Remove does nothing when the string is not
            ' present, so this relies on getColourThemeString returning exactly the string that
            ' was added above.
            cmbColourThemes.Items.Remove(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT))
            cmbColourThemes.Items.Remove(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT))
            cmbColourThemes.Items.Remove(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT))
            cmbColourThemes.Items.Remove(curr.getColourThemeString(ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_BLACKHOT))
        End If

        ' Fill text colour selection control with enum value
        ' Populate combobox through the enumerator
        Dim objText As DisplaySettings.COLOUR
        Dim objTextCol As Array

        ' Create an instance of the Array type so that we can assign values to the object type
        objTextCol = [Enum].GetValues(GetType(DisplaySettings.COLOUR))

        ' Let's iterate through the list of values and populate the combo-box
        For Each objText In objTextCol
            ' The text colour combo lists every DisplaySettings.COLOUR value in enum order, with
            ' no model filtering.
            cmbTextColour.Items.Add(disp.getTextColourString(objText))
        Next

        ' Brightness entries are the integers 1 to 7, so an item's index is one less than its
        ' value.
        cmbBrightness.Items.Add(1)
        cmbBrightness.Items.Add(2)
        cmbBrightness.Items.Add(3)
        cmbBrightness.Items.Add(4)
        cmbBrightness.Items.Add(5)
        cmbBrightness.Items.Add(6)
        cmbBrightness.Items.Add(7)

        ' Index 1 selects the value 2, not 1, because the list starts at 1.
        cmbBrightness.SelectedIndex = 1

        ' In both mode combos the entry index equals the mode number. readCalibrationSettings
        ' relies on this when it sets SelectedIndex directly to the camera's current mode.
        cmbModeChange.Items.Add("Mode 0")    'Change this for Denver.
        cmbModeChange.Items.Add("Mode 1")

        cmbModes.Items.Add("Mode 0")
        cmbModes.Items.Add("Mode 1")

        'Mode3 wasn't suppoesed to be included for 7130's (LS dev board)
        If (Utilities.TicBuild.Config.model = "P7130") Or (Utilities.TicBuild.Config.model = "P7109") _
            Or (Utilities.TicBuild.Config.model = "P7150") Or (Utilities.TicBuild.Config.model = "P7050") Or (Utilities.TicBuild.Config.model = "P7040") Then

            ' For the five listed models both combos get a third entry, so Count becomes 3 and
            ' mode 2 can be selected. On other models Count stays 2.
            cmbModeChange.Items.Add("Mode 2")
            cmbModes.Items.Add("Mode 2")

        End If

        ' Selecting index 0 here, before the first refresh, means readDisplaySettings is first
        ' called with False.
        cmbDisplaySettings.SelectedIndex = 0

    End Sub


    ' Initialise Voltage Conversions

    Public Sub iniVoltageConversions()

        ' Define the VFID conversion for the first and second spinners used for VFID
        numVfid.ConversionType = New Conversion.Fid()
        ' Define the VSK conversion for the first and second spinners used for VSK
        numVSkimming.ConversionType = New Conversion.Skimming()
        ' PELTIER 
        numPeltier_set_point.ConversionType = New Conversion.Peltier()
        ' ULIS
        numUlis_30deg_ref_val.ConversionType = New Conversion.UlisRefPoint()

        'VFID Mode 0 to 3
        FidMode0.ConversionType = New Conversion.Fid()
        ' Each control gets its own conversion instance. The per-mode VFID and VSK controls use
        ' the same conversion types as the main numVfid and numVSkimming spinners, so counts from
        ' any mode convert the same way.
        FidMode1.ConversionType = New Conversion.Fid()
        FidMode2.ConversionType = New Conversion.Fid()
        FidMode3.ConversionType = New Conversion.Fid()

        'VSK Mode 0 to 3
        SkimMode0.ConversionType = New Conversion.Skimming()
        SkimMode1.ConversionType = New Conversion.Skimming()
        SkimMode2.ConversionType = New Conversion.Skimming()
        SkimMode3.ConversionType = New Conversion.Skimming()

        'Peltier and Ulis on Tempereature tab
        'Done in tab select initialization

    End Sub

#End Region

#Region "Tab Change Handlers Main"
    ''' <summary>
    ''' The sender is cast to TabControl, so this handler assumes it is raised only by
    ''' engineeringTab.
    ''' </summary>
    Private Sub tabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles engineeringTab.SelectedIndexChanged

        Dim tControl As TabControl = CType(sender, TabControl)

        ' While firstLoad is set, tab changes are ignored. Otherwise the newly selected tab is
        ' read fresh from the camera.
        If Not firstLoad Then
            ' Call the referesh engineering tab functionality with null object indicates the
            ' request to request new data from the camera
            refreshTabs(tControl, Nothing)
            ' These run after the new tab has been read. Kill-pixel mode is exited only when
            ' cmdExitCorrection is enabled, while optComputer is checked on every tab change.
            Call exitKillPixelRequired()
            Call exitRTCRequired()

        End If


    End Sub


#End Region


#Region "Validate Form Fields"
    ''' <summary>
    ''' Every spinner range comes from a Range constant. The four voltage controls are set up first
    ''' through their own init routines rather than through plain limits.
    ''' </summary>
    Public Sub iniRange()
        'TIC Specific
        'Same range for both VFID tab and mode tab
        iniVFidSpinner()
        iniVskimSpinner()
        iniPeltierSpinner()
        iniUlis_30deg_refSpinner()


        'Dynamic Calibration On Rates
        numDynCalRate1.UpperLimit = CInt(Range.DYNAMIC_UPDATE_RATE_1_UPPER)
        ' CInt converts the rate limits to whole numbers for the spinner. readCalibrationSettings
        ' fills these spinners with the stored rate multiplied by DYNAMIC_RATE_STEPS, so the
        ' limits apply to that scaled value.
        numDynCalRate1.LowerLimit = CInt(Range.DYNAMIC_UPDATE_RATE_1_LOWER)
        numDynCalRate1.Units = "(s)"
        numDynCalRate2.UpperLimit = CInt(Range.DYNAMIC_UPDATE_RATE_2_UPPER)
        numDynCalRate2.LowerLimit = CInt(Range.DYNAMIC_UPDATE_RATE_2_LOWER)
        numDynCalRate2.Units = "(s)"
        numDynCalRate3.UpperLimit = CInt(Range.DYNAMIC_UPDATE_RATE_3_UPPER)
        numDynCalRate3.LowerLimit = CInt(Range.DYNAMIC_UPDATE_RATE_3_LOWER)
        numDynCalRate3.Units = "(s)"
        numDynCalRate4.UpperLimit = CInt(Range.DYNAMIC_UPDATE_RATE_4_UPPER)
        numDynCalRate4.LowerLimit = CInt(Range.DYNAMIC_UPDATE_RATE_4_LOWER)
        numDynCalRate4.Units = "(s)"

        'DSP
        numSpatialFilterMode.UpperLimit = Range.SPATIAL_FILTER_MODE_UPPER
        numSpatialFilterMode.LowerLimit = Range.SPATIAL_FILTER_MODE_LOWER
        numTemporalFilterMode.UpperLimit = Range.TEMPORAL_FILTER_MODE_UPPER
        numTemporalFilterMode.LowerLimit = Range.TEMPORAL_FILTER_MODE_LOWER
        numGammaFilterMode.UpperLimit = Range.GAMMA_FILTER_MODE_UPPER
        numGammaFilterMode.LowerLimit = Range.GAMMA_FILTER_MODE_LOWER

        'Limit Minimum Dynamic range, to fit the equalisation pages
        numMinDynamicRange.UpperLimit = Range.MIN_DYNAMIC_RANGE_UPPER
        numMinDynamicRange.LowerLimit = Range.MIN_DYNAMIC_RANGE_LOWER
        numEqualisationThreshold.UpperLimit = Range.EQUALISATION_THRESHOLD_UPPER
        numEqualisationThreshold.LowerLimit = Range.EQUALISATION_THRESHOLD_LOWER

        numHistogramRangeHigh.UpperLimit = Range.HISTOGRAM_RANGE_HIGH_UPPER
        numHistogramRangeHigh.LowerLimit = Range.HISTOGRAM_RANGE_HIGH_LOWER

        numHistogramRangeLow.UpperLimit = Range.HISTOGRAM_RANGE_LOW_UPPER
        numHistogramRangeLow.LowerLimit = Range.HISTOGRAM_RANGE_LOW_LOWER

        numSaturatedPixelA.UpperLimit = Range.SATURATED_PIXEL_A_UPPER
        numSaturatedPixelA.LowerLimit = Range.SATURATED_PIXEL_A_LOWER

        numSaturatedPixelB.UpperLimit = Range.SATURATED_PIXEL_B_UPPER
        numSaturatedPixelB.LowerLimit = Range.SATURATED_PIXEL_B_LOWER

        numZoneSizeA.UpperLimit = Range.ZONE_SIZE_A_UPPER
        numZoneSizeA.LowerLimit = Range.ZONE_SIZE_A_LOWER
        numZoneSizeB.UpperLimit = Range.ZONE_SIZE_B_UPPER
        numZoneSizeB.LowerLimit = Range.ZONE_SIZE_B_LOWER

        'Display Settings
        numCentreArea_indication.UpperLimit = Range.CentreArea_indication_Upper
        numCentreArea_indication.LowerLimit = Range.CentreArea_indication_Lower
        numSpotArea_indication.UpperLimit = Range.SpotArea_indication_Upper
        numSpotArea_indication.LowerLimit = Range.SpotArea_indication_Lower

        'Modes 0 and 1
        numMode0_Upper_Threshold.UpperLimit = Range.Mode0_Upper_Threshold_Upper
        numMode0_Upper_Threshold.LowerLimit = Range.Mode0_Upper_Threshold_Lower
        numMode1_Upper_Threshold.UpperLimit = Range.Mode1_Upper_Threshold_Upper
        numMode1_Upper_Threshold.LowerLimit = Range.Mode1_Upper_Threshold_Lower
        numMode2_Upper_Threshold.UpperLimit = Range.Mode2_Upper_Threshold_Upper
        numMode2_Upper_Threshold.LowerLimit = Range.Mode2_Upper_Threshold_Lower

        numMode0_Return_Threshold.UpperLimit = Range.Mode0_Return_Threshold_Upper
        numMode0_Return_Threshold.LowerLimit = Range.Mode0_Return_Threshold_Lower
        numMode1_Return_Threshold.UpperLimit = Range.Mode1_Return_Threshold_Upper
        numMode1_Return_Threshold.LowerLimit = Range.Mode1_Return_Threshold_Lower
        numMode2_Return_Threshold.UpperLimit = Range.Mode2_Return_Threshold_Upper
        numMode2_Return_Threshold.LowerLimit = Range.Mode2_Return_Threshold_Lower

        ' All six MAC byte spinners share one pair of Range constants, and all four IP byte
        ' spinners below share another, so changing a constant changes every byte's limit
        ' together.
        numMACaddress_byte0_MSB.UpperLimit = Range.MACaddress_Byte_Upper
        numMACaddress_byte0_MSB.LowerLimit = Range.MACaddress_Byte_Lower
        numMACaddress_byte1.UpperLimit = Range.MACaddress_Byte_Upper
        numMACaddress_byte1.LowerLimit = Range.MACaddress_Byte_Lower
        numMACaddress_byte2.UpperLimit = Range.MACaddress_Byte_Upper
        numMACaddress_byte2.LowerLimit = Range.MACaddress_Byte_Lower
        numMACaddress_byte3.UpperLimit = Range.MACaddress_Byte_Upper
        numMACaddress_byte3.LowerLimit = Range.MACaddress_Byte_Lower
        numMACaddress_byte4.UpperLimit = Range.MACaddress_Byte_Upper
        numMACaddress_byte4.LowerLimit = Range.MACaddress_Byte_Lower
        numMACaddress_byte5_LSB.UpperLimit = Range.MACaddress_Byte_Upper
        numMACaddress_byte5_LSB.LowerLimit = Range.MACaddress_Byte_Lower

        numIPaddress_byte0_MSB.UpperLimit = Range.IPaddress_Byte_Upper
        numIPaddress_byte0_MSB.LowerLimit = Range.IPaddress_Byte_Lower
        numIPaddress_byte1.UpperLimit = Range.IPaddress_Byte_Upper
        numIPaddress_byte1.LowerLimit = Range.IPaddress_Byte_Lower
        numIPaddress_byte2.UpperLimit = Range.IPaddress_Byte_Upper
        numIPaddress_byte2.LowerLimit = Range.IPaddress_Byte_Lower
        numIPaddress_byte3_LSB.UpperLimit = Range.IPaddress_Byte_Upper
        numIPaddress_byte3_LSB.LowerLimit = Range.IPaddress_Byte_Lower

        numSerialNum.UpperLimit = Range.Serial_Number_Upper
        numSerialNum.LowerLimit = Range.Serial_Number_Lower

        numCalibColdTemp.UpperLimit = Range.calibrationColdTemp_Upper
        numCalibColdTemp.LowerLimit = Range.calibrationColdTemp_Lower
        numCalibHotTemp.UpperLimit = Range.calibrationHotTemp_Upper
        numCalibHotTemp.LowerLimit = Range.calibrationHotTemp_Lower

        numPeltier_too_hot_temp.UpperLimit = Range.peltierTooHot_Upper
        numPeltier_too_hot_temp.LowerLimit = Range.peltierTooHot_Lower
        numHeatsink_too_hot_temp.UpperLimit = Range.heatsinkTooHot_Upper
        numHeatsink_too_hot_temp.LowerLimit = Range.heatsinkTooHot_Lower

        numHumidityWarningThreshold.UpperLimit = Range.humidityWarningEnableThreshold_Upper
        numHumidityWarningThreshold.LowerLimit = Range.humidityWarningEnableThreshold_Lower

        numHumidityResetThreshold.UpperLimit = Range.humidityWarningResetThreshold_Upper
        numHumidityResetThreshold.LowerLimit = Range.humidityWarningResetThreshold_Lower

        ' The four colour temperature words also share a single range.
        numTempColWord0.UpperLimit = Range.ColourTemperatureParameter_Upper
        numTempColWord0.LowerLimit = Range.ColourTemperatureParameter_Lower
        numTempColWord1.UpperLimit = Range.ColourTemperatureParameter_Upper
        numTempColWord1.LowerLimit = Range.ColourTemperatureParameter_Lower
        numTempColWord2.UpperLimit = Range.ColourTemperatureParameter_Upper
        numTempColWord2.LowerLimit = Range.ColourTemperatureParameter_Lower
        numTempColWord3.UpperLimit = Range.ColourTemperatureParameter_Upper
        numTempColWord3.LowerLimit = Range.ColourTemperatureParameter_Lower

    End Sub
#End Region


#Region "Main refreshTabs Function"

    ''' <summary>
    ''' The store argument is passed through to the tab readers that take one. Nothing asks them for
    ''' fresh reads.
    ''' </summary>
    Private Sub refreshTabs(ByVal objTabControl As TabControl, ByVal store As ParameterStore)

        ' Repainting first lets the form catch up before the camera reads below block the UI
        ' thread.
        Refresh()

        Try
            'Check ConnectionState to see if connected
            Cursor.Current = Cursors.WaitCursor

            ' Only the disconnected and connected states change the tab's Enabled flag; any other
            ' state leaves it as it was. wasDisconnected makes the reconnect message show once, on
            ' the first connected refresh after a disconnected one. The tab read below runs in
            ' every state.
            Select Case ConnectionState.CurrentState
                Case ConnectionState.State.disconnected
                    objTabControl.SelectedTab.Enabled = False
                    wasDisconnected = True
                    TicMessage.PopupErrorMsgBox(LocRM.GetString("CamDisconnected"), 3000)
                Case ConnectionState.State.connected
                    If wasDisconnected Then
                        wasDisconnected = False
                        TicMessage.PopupMsgBox(LocRM.GetString("CamReConnected"), 3000)
                    End If
                    objTabControl.SelectedTab.Enabled = True
            End Select


            ' TIC Calibration Tab
            If objTabControl.SelectedTab Is tabCalibration Then
                ' Only the calibration tab checks TicCmdObj before reading. When it is Nothing the
                ' tab keeps its old values but is still validated below.
                If Not TicCmdObj Is Nothing Then
                    readCalibrationSettings(store)
                    readHistogramLimits()
                End If

            ElseIf objTabControl.SelectedTab Is tabPixel Then
                readPixelCorrectionSettings()

                'Dynamic Range Usage Tab
            ElseIf objTabControl.SelectedTab Is tabDSP Then
                'Read DSP Levels and DSP filters from camera
                readDspSettings(store)

                'Display Seetings Tab
            ElseIf objTabControl.SelectedTab Is tabDisplaySettings Then
                ' The second argument is True only when the second display-settings entry (index
                ' 1) is chosen. Index 0 or no selection passes False.
                readDisplaySettings(store, CBool(IIf(cmbDisplaySettings.SelectedIndex = 1, True, False)))

                'Read Modes from camera
            ElseIf objTabControl.SelectedTab Is tabMode Then

                readModeSettings()

            ElseIf objTabControl.SelectedTab Is tabSystem Then

                readSystemSettings(store)

            ElseIf objTabControl.SelectedTab Is tabTemp Then

                readTemperatureSettings(store)

            ElseIf objTabControl.SelectedTab Is tabNetwork Then
                readNetworkSettings(store)

            ElseIf objTabControl.SelectedTab Is tabTimeDate Then
                readTimeDate()
            ElseIf objTabControl.SelectedTab Is tabTECless Then
                ' The TECless tab uses the refreshTeclessTab overload with no argument.
                ' readCalibrationSettings calls the one that takes a caption.
                refreshTeclessTab()
            End If

            ' Validation runs after every refresh, even when no branch above matched, so the
            ' controls recheck whatever values they now hold.
            validateChildControls(objTabControl)

            'Set Back To Default Mouse Curser
            Cursor.Current = Cursors.Default

        Catch ex As SiLabsException
            ' Only SiLabsException is caught. The cursor is reset here because the normal reset
            ' above was skipped. Any other exception passes to the caller with the wait cursor
            ' still set.
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString(), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try


    End Sub
    Private Sub validateChildControls(ByVal objTabControl As TabControl)
        ' Only two levels are visited: the direct children of the selected tab page, and their
        ' children. A spinner placed directly on the page, or nested inside a second container, is
        ' not validated.
        For Each mainControl As Control In objTabControl.SelectedTab.Controls
            For Each Control As Control In mainControl.Controls

                If TypeOf Control Is TicSpinner Then
                    Dim Spin As TicSpinner = CType(Control, TicSpinner)
                    Spin.doValidate()
                ElseIf TypeOf Control Is VoltageTracker Then
                    Dim Volt As VoltageTracker = CType(Control, VoltageTracker)
                    Volt.doValidate()
                End If
            Next Control
        Next mainControl
    End Sub

#End Region

#Region "TabControl specific funcitons"


    Private Sub iniVFidSpinner()

        ' Settings for TIC

        numVfid.FIDIni()
        FidMode0.FIDIni()
        FidMode1.FIDIni()
        FidMode2.FIDIni()
        FidMode3.FIDIni()

    End Sub

    Private Sub iniVskimSpinner()

        ' TIC
        numVSkimming.SkimIni()
        SkimMode0.SkimIni()
        SkimMode1.SkimIni()
        SkimMode2.SkimIni()
        SkimMode3.SkimIni()

    End Sub


    Private Sub iniPeltierSpinner()
        ' The Peltier range comes from Range. A small change equals the tick spacing of 1000, and
        ' a large change is twice that.
        numPeltier_set_point.MilliVoltsMax = CInt(Range.PELTIER_SET_POINT_UPPER)
        numPeltier_set_point.MilliVoltsMin = CInt(Range.PELTIER_SET_POINT_LOWER)
        numPeltier_set_point.TrackBarTickFrequency = 1000
        numPeltier_set_point.TrackBarSmallChange = 1000
        numPeltier_set_point.TrackBarLargeChange = 2000
    End Sub


    Private Sub iniUlis_30deg_refSpinner()
        ' The reference value uses steps ten times finer than the Peltier control: ticks and small
        ' changes of 100, and large changes of 200.
        numUlis_30deg_ref_val.MilliVoltsMax = CInt(Range.ULIS_REF_UPPER)
        numUlis_30deg_ref_val.MilliVoltsMin = CInt(Range.ULIS_REF_LOWER)
        numUlis_30deg_ref_val.TrackBarTickFrequency = 100
        numUlis_30deg_ref_val.TrackBarSmallChange = 100
        numUlis_30deg_ref_val.TrackBarLargeChange = 200
    End Sub

    Private Sub readPixelCorrectionSettings()

        ' Each call builds a new PixelCorrection and DataSet. The table is kept in killPixelTable
        ' for other code on the form. The grid binds to it by data member name, which has to match
        ' the TableName of the returned table.
        Dim pCorrection As New PixelCorrection(TicCmdObj)


        Dim tablePix As New DataSet


        Try
            Cursor.Current = Cursors.WaitCursor
            Me.killPixelTable = pCorrection.getKilledPixelDataSet()
            tablePix.Tables.Add(Me.killPixelTable)

            killPixDataGrid.SetDataBinding(tablePix, "Kill Pixel Table")
            Cursor.Current = Cursors.Default

        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            ' Only SiLabsException is handled here. Other exceptions pass to refreshTabs, which
            ' also handles only that type.
            MsgBox("Could not retrieve killed pixel information.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try

        ' Repaints after binding or after the error message, so the grid shows its new state.
        Refresh()


    End Sub

    Private Sub readDeadpix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles readDeadpix.Click

        Dim pCorrection As New PixelCorrection(TicCmdObj)


        Dim tablePix As New DataSet

        ' DefaultButton2 makes No the default, so pressing Enter cancels the slow read. Answering
        ' No returns before the cursor or the grid is touched.
        If MsgBox("Reading Dead Pixels may take a while...", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "Are you sure?") = MsgBoxResult.No Then
            Exit Sub

        End If

        Try
            Cursor.Current = Cursors.WaitCursor
            ' Repainting here clears the closed message box from the form before the long read
            ' blocks the UI thread.
            Refresh()
            Me.deadPixelTable = pCorrection.getDeadPixelDataSet()
            tablePix.Tables.Add(Me.deadPixelTable)

            ' Binding replaces whatever the dead pixel grid showed before. The data member has to
            ' match the returned table's name.
            deadPixDataGrid.SetDataBinding(tablePix, "Dead Pixel Table")

            ' Message to user that DP read was successful
            Call TicMessage.PopupMsgBox("Dead Pixels successfully read.", 1000)

            Cursor.Current = Cursors.Default


        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox("Could not retrieve dead pixel information.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(LocRM.GetString("SoftwareError"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try

    End Sub


    ''' <summary>
    ''' An enabled cmdExitCorrection is taken as the sign that kill-pixel mode is still running.
    ''' </summary>
    Private Function exitKillPixelRequired() As Boolean
        ' Exit from killpixel mode if still running
        If cmdExitCorrection.Enabled = True Then
            exitKillPixelMode()
        End If

    End Function

    Private Function exitRTCRequired() As Boolean
        ' Runs on every tab change, whatever was selected before.
        optComputer.Checked = True

    End Function


    Private Sub readCalibrationSettings(ByVal store As ParameterStore)
        Dim calibParams As CalibrationParameters
        Dim modeParams As New ModeParameters()
        ' Mode parameters are always refreshed from the camera, even when a store is supplied.
        ' Only the calibration and temperature parameters can come from the store.
        modeParams.refresh()
        Dim tempParams As TemperatureParameters

        ' With no store, each object is created and refreshed here. With a store, its objects are
        ' used as they are, with no further refresh.
        If store Is Nothing Then
            calibParams = New CalibrationParameters()
            tempParams = New TemperatureParameters
            tempParams.refresh()
            calibParams.refresh()
        Else
            calibParams = store.CalibrationParameters
            tempParams = store.TemperatureParameters
        End If

        ' The label shows the raw mode number, so mode 3 appears even though no combo lists it.
        lblCurrentMode.Text = "Currently in Mode " + modeParams.CurrentMode.ToString

        'Mode Calibration
        ' A mode the combo does not list (mode 3, or mode 2 on two-mode models) leaves the
        ' selection as it was.
        If modeParams.CurrentMode < cmbModeChange.Items.Count Then cmbModeChange.SelectedIndex = modeParams.CurrentMode
        ' Each case loads the current mode's VFID and VSK counts into the single pair of
        ' calibration spinners. For example, CurrentMode 1 shows Vfid_mode1 and Vskimming_mode1. A
        ' mode outside 0 to 3 matches no case and leaves the spinners and integration options
        ' unchanged.
        Select Case modeParams.CurrentMode
            Case 0
                numVfid.Counts = modeParams.Vfid_mode0
                numVSkimming.Counts = modeParams.Vskimming_mode0
                'Disable immediate integration mode on TECless camera
                If (Utilities.TicBuild.Config.model <> "P7150") And (Utilities.TicBuild.Config.model <> "P7050") And (Utilities.TicBuild.Config.model <> "P7040") Then
                    ' The long and short options are always set as opposites. On the three TECless
                    ' models neither one is touched, in any mode.
                    optCalIntLong.Checked = modeParams.Long_integration_mode_0
                    optCalIntShort.Checked = Not modeParams.Long_integration_mode_0
                End If

            Case 1
                numVfid.Counts = modeParams.Vfid_mode1
                numVSkimming.Counts = modeParams.Vskimming_mode1

                'Disable immediate integration mode on TECless camera
                If (Utilities.TicBuild.Config.model <> "P7150") And (Utilities.TicBuild.Config.model <> "P7050") And (Utilities.TicBuild.Config.model <> "P7040") Then
                    optCalIntLong.Checked = modeParams.Long_integration_mode_1
                    optCalIntShort.Checked = Not modeParams.Long_integration_mode_1
                End If

            Case 2
                numVfid.Counts = modeParams.Vfid_mode2
                numVSkimming.Counts = modeParams.Vskimming_mode2

                'Disable immediate integration mode on TECless camera
                If (Utilities.TicBuild.Config.model <> "P7150") And (Utilities.TicBuild.Config.model <> "P7050") And (Utilities.TicBuild.Config.model <> "P7040") Then
                    optCalIntLong.Checked = modeParams.Long_integration_mode_2
                    optCalIntShort.Checked = Not modeParams.Long_integration_mode_2
                End If

            Case 3
                numVfid.Counts = modeParams.Vfid_mode3
                numVSkimming.Counts = modeParams.Vskimming_mode3

                'Disable immediate integration mode on TECless camera
                If (Utilities.TicBuild.Config.model <> "P7150") And (Utilities.TicBuild.Config.model <> "P7050") And (Utilities.TicBuild.Config.model <> "P7040") Then
                    optCalIntLong.Checked = modeParams.Long_integration_mode_3
                    optCalIntShort.Checked = Not modeParams.Long_integration_mode_3
                End If

        End Select
        'TECless Calibration
        If (Utilities.TicBuild.Config.model = "P7150") Or (Utilities.TicBuild.Config.model = "P7050") Or (Utilities.TicBuild.Config.model = "P7040") Then
            ' The gain follows the camera's current mode, as the biases above do.
            cmbGain.Text = common.getGain(CByte(modeParams.CurrentMode))
            ' The gain is looked up from the current mode number. The TECless tab is then
            ' refreshed through the overload that takes the boresight group's caption.
            refreshTeclessTab(grpCalibrateBoresight.Text)
        End If

        ' Calibration controls are enabled only when auto sensitivity mode is off.
        ' Sensitivity_mode_auto True leads to enableCalibration(False).
        chFactAutoMode.Checked = modeParams.Sensitivity_mode_auto
        enableCalibration(Not chFactAutoMode.Checked)

        ' Peltier Calibration

        numPeltier_set_point.Counts = modeParams.Peltier_set_point

        ' Dynamic Calibration
        ' TECless camera has a minimum rate of about 2 seconds. Larger values do not give any visual change either. The interval can be adjustable in the future as the camera ages.

        ' Note - All these decimal values are represented as shorts (int16) as they have
        ' to have a value added to the maximum value otherwise will overflow eg:  255 + 1 = 0
        ' The Nifti parameters state that the lowest value should be added to the stored value
        ' eg: (estimated true value) = (stored value) + (offset), where offset is the lowest 
        ' estimated true value (for the decimal range described, this lowest value may imply
        ' negative values. 
        ' In this case, the "offset" value can be dynamically adjusted to handle negative or
        ' positive values.  Currently the default is 0...
        '
        ' Hence for the TIC, with an offset of 0:
        ' theoretical / arbitrary estimated true value = stored value + (default) offset value
        numDynCalRate1.Value = (calibParams.Dynamic_rate_one * DYNAMIC_RATE_STEPS)
        ' All four rates are scaled the same way. A stored rate of 5 shows as 5 times
        ' DYNAMIC_RATE_STEPS, and that scaled value is what the limits from iniRange apply to.
        numDynCalRate2.Value = (calibParams.Dynamic_rate_two * DYNAMIC_RATE_STEPS)
        numDynCalRate3.Value = (calibParams.Dynamic_rate_three * DYNAMIC_RATE_STEPS)
        numDynCalRate4.Value = (calibParams.Dynamic_rate_four * DYNAMIC_RATE_STEPS)

        ' Temperature Calibration, the TIC neuCs do not have temperatures,
        ' but we do have fixed ADC counts associated
        numCalibColdTemp.Value = tempParams.Target_temp_first_point
        ' The cold and hot spinners take the two target points from tempParams, which come from
        ' the store when one is supplied.
        numCalibHotTemp.Value = tempParams.Target_temp_second_point

        ' A ShutterMotor value of 0 selects the solenoid; any non-zero value selects the piezo.
        ' Both radio buttons are set explicitly, so neither depends on the other being in the same
        ' group.
        If calibParams.ShutterMotor = 0 Then
            radbtnShutterMotorSolenoid.Checked = True
            radbtnShutterMotorPiezo.Checked = False
        Else
            radbtnShutterMotorSolenoid.Checked = False
            radbtnShutterMotorPiezo.Checked = True
        End If


        ' A final repaint shows all the values loaded above at once.
        Refresh()
    End Sub

#End Region


End Class

End Namespace
