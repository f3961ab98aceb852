Namespace TIC
Partial Class frmEngineering
    Inherits System.Windows.Forms.Form

    'Creates and lays out the controls that frmEngineering.designer.vb declares.
    'The TECless models move, resize and bring to front some of them in the constructor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.engineeringTab = New TabControl
        Me.btnSave = New Button
        Me.tabCalibration = New TabPage
        Me.tabTECless = New TabPage
        Me.tabTimeDate = New TabPage
        Me.tabDisplaySettings = New TabPage
        Me.tabDSP = New TabPage
        Me.tabPixel = New TabPage
        Me.tabMode = New TabPage
        Me.tabNetwork = New TabPage
        Me.tabTemp = New TabPage
        Me.tabSystem = New TabPage
        Me.grpCalVolts = New GroupBox
        Me.grpChangeMode = New GroupBox
        Me.grpFactCal = New GroupBox
        Me.GroupBox1 = New GroupBox
        Me.lblCalib = New Label
        Me.grpDynamicCal = New GroupBox
        Me.grpCalibrateBoresight = New GroupBox
        Me.grpStatusHistogram = New GroupBox
        Me.lblLowLimit = New Label
        Me.numLowLimit = New NumericUpDown
        Me.lblHighLimit = New Label
        Me.numHighLimit = New NumericUpDown
        Me.btnApplyHistogramLimits = New TicControlLibrary.TicButton
        Me.grpbox = New GroupBox
        Me.GroupBox13 = New GroupBox
        Me.grpGainTECless = New GroupBox
        Me.lblPreviewAllModesSettings = New Label
        Me.GroupBox14 = New GroupBox
        Me.Label72 = New Label
        Me.grpDateTime = New GroupBox
        Me.Label73 = New Label
        Me.cmbDisplaySettings = New ComboBox
        Me.grpShowOnCameraDisplay = New GroupBox
        Me.grpScreenColourSettings = New GroupBox
        Me.grpTempUnits = New GroupBox
        Me.grpCameraLanguage = New GroupBox
        Me.grpAuthorisation = New GroupBox
        Me.btnDisplayTempWrite = New TicControlLibrary.TicButton
        Me.btnDisplayPermWrite = New TicControlLibrary.TicButton
        Me.btnCopyDisplaySettings = New Button
        Me.btnDisplayRestoreDefault = New Button
        Me.btnGenInitFile = New Button
        Me.btnLoadInitFile = New Button
        Me.GroupBox7 = New GroupBox
        Me.GroupBox11 = New GroupBox
        Me.GroupBox19 = New GroupBox
        Me.GroupBox37 = New GroupBox
        Me.GroupBox21 = New GroupBox
        Me.GroupBox2 = New GroupBox
        Me.btnDspWrite = New TicControlLibrary.TicButton
        Me.grpPixCorrection = New GroupBox
        Me.grpEdit = New GroupBox
        Me.killPixDataGrid = New DataGrid
        Me.readDeadpix = New Button
        Me.deadPixDataGrid = New DataGrid
        Me.Label14 = New Label
        Me.txtDeadPixelSummary = New RichTextBox
        Me.grpBias0 = New GroupBox
        Me.grpInt0 = New GroupBox
        Me.cmbGainMode0ModesTab = New ComboBox
        Me.grpBias1 = New GroupBox
        Me.grpInt1 = New GroupBox
        Me.cmbGainMode1ModesTab = New ComboBox
        Me.grpBias2 = New GroupBox
        Me.grpInt2 = New GroupBox
        Me.cmbGainMode2ModesTab = New ComboBox
        Me.grpBias3 = New GroupBox
        Me.grpInt3 = New GroupBox
        Me.grpMode0 = New GroupBox
        Me.grpMode1 = New GroupBox
        Me.grpMode2 = New GroupBox
        Me.grpMode3 = New GroupBox
        Me.grpModes = New GroupBox
        Me.GroupBox5 = New GroupBox
        Me.btnModeWrite = New TicControlLibrary.TicButton
        Me.lblModesNotice = New Label
        Me.GroupBox4 = New GroupBox
        Me.GroupBox22 = New GroupBox
        Me.btnNetworkApply = New TicControlLibrary.TicButton
        Me.btnTempNetworkApply = New Button
        Me.GroupBox8 = New GroupBox
        Me.grpCurrentTemps = New GroupBox
        Me.GroupBox12 = New GroupBox
        Me.GroupBox10 = New GroupBox
        Me.GroupBox6 = New GroupBox
        Me.GroupBox3 = New GroupBox
        Me.btnApplyTempSettings = New TicControlLibrary.TicButton
        Me.GroupBox17 = New GroupBox
        Me.GroupBox25 = New GroupBox
        Me.GroupBox26 = New GroupBox
        Me.GroupBox23 = New GroupBox
        Me.Label57 = New Label
        Me.txtErrorStatus = New RichTextBox
        Me.Label38 = New Label
        Me.numVfid = New TicControlLibrary.VoltageTracker
        Me.Label39 = New Label
        Me.numVSkimming = New TicControlLibrary.VoltageTracker
        Me.lblPeltierSetPoint = New Label
        Me.numPeltier_set_point = New TicControlLibrary.VoltageTracker
        Me.grpInt = New GroupBox
        Me.btnCalibVoltsWrite = New TicControlLibrary.TicButton
        Me.lblCurrentMode = New Label
        Me.cmbModeChange = New ComboBox
        Me.btnChangeMode = New Button
        Me.Label41 = New Label
        Me.numCalibColdTemp = New TicControlLibrary.TicSpinner
        Me.Label9 = New Label
        Me.numCalibHotTemp = New TicControlLibrary.TicSpinner
        Me.btnFactoryCal = New TicControlLibrary.TicButton
        Me.btnTempSave = New TicControlLibrary.TicButton
        Me.chFactAutoMode = New CheckBox
        Me.btnCalAutoSense = New Button
        Me.Label42 = New Label
        Me.numDynCalRate1 = New TicControlLibrary.TicSpinner
        Me.Label44 = New Label
        Me.numDynCalRate2 = New TicControlLibrary.TicSpinner
        Me.Label45 = New Label
        Me.numDynCalRate3 = New TicControlLibrary.TicSpinner
        Me.Label69 = New Label
        Me.numDynCalRate4 = New TicControlLibrary.TicSpinner
        Me.btnUpdateDynCalRate = New TicControlLibrary.TicButton
        Me.btnDynamicCal = New Button
        Me.Label92 = New Label
        Me.numHorizontalPositiontabCal = New TicControlLibrary.NoCtxMnuUpDown
        Me.Label93 = New Label
        Me.numVerticalPositiontabCal = New TicControlLibrary.NoCtxMnuUpDown
        Me.btnApplyPositions = New TicControlLibrary.TicButton
        Me.btnDisplayHistogram = New Button
        Me.btnRemoveHistogram = New Button
        Me.optOpenLens = New RadioButton
        Me.optClosedLens = New RadioButton
        Me.btnApplyLensState = New Button
        Me.btnDisplayMTF = New Button
        Me.radbtnShutterMotorSolenoid = New RadioButton
        Me.radbtnShutterMotorPiezo = New RadioButton
        Me.btnPiezoMotorControl = New Button
        Me.cmbGain = New ComboBox
        Me.Label50 = New Label
        Me.numHorizontalPosition = New TicControlLibrary.NoCtxMnuUpDown
        Me.Label52 = New Label
        Me.cmbHorizontalFlip = New ComboBox
        Me.Label16 = New Label
        Me.numVerticalPosition = New TicControlLibrary.NoCtxMnuUpDown
        Me.Label53 = New Label
        Me.cmbVerticalFlip = New ComboBox
        Me.Label70 = New Label
        Me.numINTSK = New TicControlLibrary.NoCtxMnuUpDown
        Me.Label71 = New Label
        Me.numTint = New TicControlLibrary.NoCtxMnuUpDown
        Me.btnApply = New Button
        Me.btnDefaults = New Button
        Me.chUpdate = New CheckBox
        Me.optComputer = New RadioButton
        Me.optCamera = New RadioButton
        Me.GroupBox39 = New GroupBox
        Me.GroupBox40 = New GroupBox
        Me.GroupBox41 = New GroupBox
        Me.btnSendDateTime = New Button
        Me.monthCalendar = New MonthCalendar
        Me.chDateTimeVisible = New CheckBox
        Me.chSpotTempVisible = New CheckBox
        Me.chAmbTempVisible = New CheckBox
        Me.chTempBarVisible = New CheckBox
        Me.chSplash = New CheckBox
        Me.chUSDate = New CheckBox
        Me.chZoomx2 = New CheckBox
        Me.chZoomx4 = New CheckBox
        Me.chButtonMenu = New CheckBox
        Me.lblColourTheme = New Label
        Me.cmbColourThemes = New ComboBox
        Me.lblBrightness = New Label
        Me.cmbBrightness = New ComboBox
        Me.lblTextColour = New Label
        Me.cmbTextColour = New ComboBox
        Me.optCelUnits = New RadioButton
        Me.optFahrUnits = New RadioButton
        Me.optLanguageEnglish = New RadioButton
        Me.optLanguageFrench = New RadioButton
        Me.optLanguageGerman = New RadioButton
        Me.optLanguageOther = New RadioButton
        Me.chAuthZoomx2 = New CheckBox
        Me.chAuthZoomx4 = New CheckBox
        Me.chAuthSpot = New CheckBox
        Me.chAuthDate = New CheckBox
        Me.chAuthAmbient = New CheckBox
        Me.chModeSymbolAuthorisation = New CheckBox
        Me.chIRColourSchemeAuthorisation = New CheckBox
        Me.chIRImageScrollAuthorisation = New CheckBox
        Me.chZoomImageScrollAuth = New CheckBox
        Me.chButtonMenuAuth = New CheckBox
        Me.ch9HzOperationAuth = New CheckBox
        Me.chDemoModeAuth = New CheckBox
        Me.chUnallocated4Auth = New CheckBox
        Me.chUnallocated5Auth = New CheckBox
        Me.chUnallocated6Auth = New CheckBox
        Me.chUnallocated7Auth = New CheckBox
        Me.Label75 = New Label
        Me.Label74 = New Label
        Me.Label20 = New Label
        Me.numMode0_Upper_Threshold = New TicControlLibrary.TicSpinner
        Me.numMode0_Return_Threshold = New TicControlLibrary.TicSpinner
        Me.Label21 = New Label
        Me.numMode1_Upper_Threshold = New TicControlLibrary.TicSpinner
        Me.numMode1_Return_Threshold = New TicControlLibrary.TicSpinner
        Me.Label23 = New Label
        Me.numMode2_Upper_Threshold = New TicControlLibrary.TicSpinner
        Me.numMode2_Return_Threshold = New TicControlLibrary.TicSpinner
        Me.Label26 = New Label
        Me.numHistogramRangeHigh = New TicControlLibrary.TicSpinner
        Me.Label65 = New Label
        Me.numZoneSizeA = New TicControlLibrary.TicSpinner
        Me.Label66 = New Label
        Me.numHistogramRangeLow = New TicControlLibrary.TicSpinner
        Me.Label67 = New Label
        Me.numZoneSizeB = New TicControlLibrary.TicSpinner
        Me.Label22 = New Label
        Me.numSaturatedPixelA = New TicControlLibrary.TicSpinner
        Me.Label46 = New Label
        Me.numMinDynamicRange = New TicControlLibrary.TicSpinner
        Me.Label47 = New Label
        Me.numSaturatedPixelB = New TicControlLibrary.TicSpinner
        Me.Label6 = New Label
        Me.numEqualisationThreshold = New TicControlLibrary.TicSpinner
        Me.Label37 = New Label
        Me.ch_spatialFilterEnabled = New CheckBox
        Me.numSpatialFilterMode = New TicControlLibrary.TicSpinner
        Me.ch_temporalFilterEnabled = New CheckBox
        Me.numTemporalFilterMode = New TicControlLibrary.TicSpinner
        Me.ch_GammaFilterEnabled = New CheckBox
        Me.numGammaFilterMode = New TicControlLibrary.TicSpinner
        Me.ch_use_correction_tables = New CheckBox
        Me.ch_enable_dead_pixel_correction = New CheckBox
        Me.ch_enable_range_optimisation = New CheckBox
        Me.Label49 = New Label
        Me.numCentreArea_indication = New TicControlLibrary.TicSpinner
        Me.Label51 = New Label
        Me.numSpotArea_indication = New TicControlLibrary.TicSpinner
        Me.Label15 = New Label
        Me.numTempColWord0 = New TicControlLibrary.TicSpinner
        Me.Label48 = New Label
        Me.numTempColWord1 = New TicControlLibrary.TicSpinner
        Me.Label54 = New Label
        Me.numTempColWord2 = New TicControlLibrary.TicSpinner
        Me.Label55 = New Label
        Me.numTempColWord3 = New TicControlLibrary.TicSpinner
        Me.cmdEnterCorrection = New Button
        Me.cmdExitCorrection = New TicControlLibrary.TicButton
        Me.Label4 = New Label
        Me.numRows = New NumericUpDown
        Me.Label5 = New Label
        Me.numCols = New NumericUpDown
        Me.btnReview = New Button
        Me.btnKillPixel = New Button
        Me.Label56 = New Label
        Me.pnlMoveCursor = New Panel
        Me.Label13 = New Label
        Me.FidMode0 = New TicControlLibrary.VoltageTracker
        Me.Label12 = New Label
        Me.SkimMode0 = New TicControlLibrary.VoltageTracker
        Me.rdShort_int_mode_0 = New RadioButton
        Me.rdLong_int_mode_0 = New RadioButton
        Me.Label25 = New Label
        Me.FidMode1 = New TicControlLibrary.VoltageTracker
        Me.Label24 = New Label
        Me.SkimMode1 = New TicControlLibrary.VoltageTracker
        Me.rdShort_int_mode_1 = New RadioButton
        Me.rdLong_int_mode_1 = New RadioButton
        Me.Label28 = New Label
        Me.FidMode2 = New TicControlLibrary.VoltageTracker
        Me.Label29 = New Label
        Me.SkimMode2 = New TicControlLibrary.VoltageTracker
        Me.rdShort_int_mode_2 = New RadioButton
        Me.rdLong_int_mode_2 = New RadioButton
        Me.Label32 = New Label
        Me.FidMode3 = New TicControlLibrary.VoltageTracker
        Me.Label33 = New Label
        Me.SkimMode3 = New TicControlLibrary.VoltageTracker
        Me.rdShort_int_mode_3 = New RadioButton
        Me.rdLong_int_mode_3 = New RadioButton
        Me.cmbModes = New ComboBox
        Me.btnModesApply = New Button
        Me.chSensitivity_mode_auto = New CheckBox
        Me.chDspPolling = New CheckBox
        Me.chDspReset = New CheckBox
        Me.btnModesSensitivity = New Button
        Me.numMACaddress_byte0_MSB = New TicControlLibrary.TicSpinner
        Me.numMACaddress_byte1 = New TicControlLibrary.TicSpinner
        Me.numMACaddress_byte2 = New TicControlLibrary.TicSpinner
        Me.numMACaddress_byte3 = New TicControlLibrary.TicSpinner
        Me.numMACaddress_byte4 = New TicControlLibrary.TicSpinner
        Me.numMACaddress_byte5_LSB = New TicControlLibrary.TicSpinner
        Me.numIPaddress_byte0_MSB = New TicControlLibrary.TicSpinner
        Me.numIPaddress_byte1 = New TicControlLibrary.TicSpinner
        Me.numIPaddress_byte2 = New TicControlLibrary.TicSpinner
        Me.numIPaddress_byte3_LSB = New TicControlLibrary.TicSpinner
        Me.chMPEG4StreamingVideo = New CheckBox
        Me.btnStreamingVideo = New Button
        Me.btnTempStreamingVideo = New Button
        Me.Label34 = New Label
        Me.lblLensTemp = New Label
        Me.Label35 = New Label
        Me.lblSensorTemp = New Label
        Me.Label36 = New Label
        Me.lblSinkTemp = New Label
        Me.Label30 = New Label
        Me.lblSpotTemp = New Label
        Me.Label31 = New Label
        Me.lblAmbTemp = New Label
        Me.Label40 = New Label
        Me.lblCalTemp = New Label
        Me.Label43 = New Label
        Me.lblTarget_temp_first_point = New Label
        Me.Label1 = New Label
        Me.lblTarget_temp_second_point = New Label
        Me.ch_isPowerDown = New CheckBox
        Me.ch_isDisplayWarning = New CheckBox
        Me.ch_isDisplayThermometer = New CheckBox
        Me.chPeltier_on = New CheckBox
        Me.Label2 = New Label
        Me.numPeltier_too_hot_temp = New TicControlLibrary.TicSpinner
        Me.Label3 = New Label
        Me.numHeatsink_too_hot_temp = New TicControlLibrary.TicSpinner
        Me.Label19 = New Label
        Me.numUlis_30deg_ref_val = New TicControlLibrary.VoltageTracker
        Me.Label18 = New Label
        Me.numHumidityWarningThreshold = New TicControlLibrary.TicSpinner
        Me.Label7 = New Label
        Me.numHumidityResetThreshold = New TicControlLibrary.TicSpinner
        Me.lblUpper = New Label
        Me.numUpper = New TicControlLibrary.TicSpinner
        Me.lblLower = New Label
        Me.numLower = New TicControlLibrary.TicSpinner
        Me.Label8 = New Label
        Me.numSerialNum = New TicControlLibrary.TicSpinner
        Me.btnSerialNumApply = New TicControlLibrary.TicButton
        Me.chResetCounter = New CheckBox
        Me.chResetAmbient = New CheckBox
        Me.chResetHeatsink = New CheckBox
        Me.chResetHumidity = New CheckBox
        Me.chResetInternal = New CheckBox
        Me.chResetLensTemp = New CheckBox
        Me.chResetSensorTemp = New CheckBox
        Me.chResetColdStarts = New CheckBox
        Me.btnResetRecords = New Button
        Me.btnResetAllRecords = New Button
        Me.btnResetMicro = New Button
        Me.btnEraseDSP = New Button
        Me.btnBootloader = New Button
        Me.btnNewDspCode = New Button
        Me.btnRestoreFactoryDefaults = New Button
        Me.btn9Hz = New Button
        Me.txtBuildStatus = New RichTextBox
        Me.optCalIntShort = New RadioButton
        Me.optCalIntLong = New RadioButton
        Me.numHours = New NumericUpDown
        Me.numMinutes = New NumericUpDown
        Me.numSeconds = New NumericUpDown
        Me.pnlNorth = New Panel
        Me.pnlWest = New Panel
        Me.pnlEast = New Panel
        Me.pnlSouth = New Panel
        Me.MainMenu = New MainMenu
        Me.MenuItem4 = New MenuItem
        Me.MenuItem1 = New MenuItem
        Me.mItemRefresh = New MenuItem
        Me.mItemOpenFile = New MenuItem
        Me.mItemSaveFile = New MenuItem
        Me.MenuItem7 = New MenuItem
        Me.mItemExit = New MenuItem
        Me.mItmEnableLog = New MenuItem
        Me.mItmLog = New MenuItem
        Me.contextMnuTECless = New ContextMenu
        Me.cntxtmnuGetTestData = New MenuItem
        Me.cntxtmnuPreviewTestDataFile = New MenuItem
        Me.cntxtmnuClearTestDataFile = New MenuItem
        Me.MenuItem9 = New MenuItem
        Me.cntxtmnuLostYourTestdata = New MenuItem
        Me.cntxtmnuHelp = New MenuItem
        Me.cntMnuPreviewAllModesSettings = New ContextMenu
        Me.cntMnuPreviewAllModesSettingsItmPreview = New MenuItem
        Me.pixelContextMenu = New ContextMenu
        Me.mnuGoTo = New MenuItem
        Me.mnuRestore = New MenuItem
        Me.timerCursor = New Timer(Me.components)
        Me.timerRTC = New Timer(Me.components)
        Me.SuspendLayout()
        '
        'engineeringTab
        Me.tabCalibration.Text = "Calibration"
        Me.tabTECless.Text = "TECless"
        Me.tabTimeDate.Text = "Time/Date"
        Me.tabDisplaySettings.Text = "Display Settings"
        Me.tabDSP.Text = "DSP"
        Me.tabPixel.Text = "Pixel"
        Me.tabMode.Text = "Mode"
        Me.tabNetwork.Text = "Network"
        Me.tabTemp.Text = "Temperature"
        Me.tabSystem.Text = "System"
        Me.engineeringTab.Controls.AddRange(New Control() {Me.tabCalibration, Me.tabTECless, Me.tabTimeDate, Me.tabDisplaySettings, Me.tabDSP, Me.tabPixel, Me.tabMode, Me.tabNetwork, Me.tabTemp, Me.tabSystem})
        '
        'tabCalibration
        Me.grpCalVolts.Bounds = New Rectangle(8, 8, 376, 168)
        Me.grpCalVolts.Text = "Bias Voltages (current mode)"
        Me.grpChangeMode.Bounds = New Rectangle(8, 184, 376, 56)
        Me.grpChangeMode.Text = "Camera Mode"
        Me.grpFactCal.Bounds = New Rectangle(8, 248, 376, 84)
        Me.grpFactCal.Text = "Factory Calibration"
        Me.GroupBox1.Bounds = New Rectangle(8, 340, 376, 56)
        Me.GroupBox1.Text = "Auto Sensitivity"
        Me.lblCalib.Bounds = New Rectangle(392, 432, 384, 32)
        Me.lblCalib.Text = "Auto sensitivity is on: switch it off to change the biases, the mode or the factory calibration."
        Me.lblCalib.ForeColor = Color.Red
        Me.grpDynamicCal.Bounds = New Rectangle(392, 8, 384, 232)
        Me.grpDynamicCal.Text = "Dynamic Calibration"
        Me.grpCalibrateBoresight.Bounds = New Rectangle(392, 160, 384, 72)
        Me.grpCalibrateBoresight.Text = "Calibrate Boresight"
        Me.grpStatusHistogram.Bounds = New Rectangle(392, 248, 224, 176)
        Me.grpStatusHistogram.Text = "Histogram"
        Me.lblLowLimit.Bounds = New Rectangle(442, 336, 80, 16)
        Me.lblLowLimit.Text = "Low limit"
        Me.numLowLimit.Bounds = New Rectangle(442, 356, 72, 21)
        Me.numLowLimit.Maximum = 65535
        Me.lblHighLimit.Bounds = New Rectangle(528, 336, 80, 16)
        Me.lblHighLimit.Text = "High limit"
        Me.numHighLimit.Bounds = New Rectangle(528, 356, 72, 21)
        Me.numHighLimit.Maximum = 65535
        Me.btnApplyHistogramLimits.Bounds = New Rectangle(442, 386, 158, 26)
        Me.btnApplyHistogramLimits.Text = "Apply Limits"
        Me.grpbox.Bounds = New Rectangle(624, 248, 152, 132)
        Me.grpbox.Text = "Lens"
        Me.GroupBox13.Bounds = New Rectangle(8, 404, 376, 76)
        Me.GroupBox13.Text = "Shutter Type"
        Me.grpGainTECless.Bounds = New Rectangle(16, 116, 180, 48)
        Me.grpGainTECless.Text = "Gain"
        Me.lblPreviewAllModesSettings.Bounds = New Rectangle(192, 16, 184, 16)
        Me.lblPreviewAllModesSettings.Text = "Right-click: preview all modes"
        Me.lblPreviewAllModesSettings.ForeColor = Color.Blue
        Me.tabCalibration.Controls.AddRange(New Control() {Me.grpCalVolts, Me.grpChangeMode, Me.grpFactCal, Me.GroupBox1, Me.lblCalib, Me.grpDynamicCal, Me.grpCalibrateBoresight, Me.grpStatusHistogram, Me.lblLowLimit, Me.numLowLimit, Me.lblHighLimit, Me.numHighLimit, Me.btnApplyHistogramLimits, Me.grpbox, Me.GroupBox13, Me.grpGainTECless, Me.lblPreviewAllModesSettings})
        '
        'tabTECless
        Me.GroupBox14.Bounds = New Rectangle(8, 8, 360, 220)
        Me.GroupBox14.Text = "Sensor Parameters"
        Me.Label72.Bounds = New Rectangle(8, 236, 360, 16)
        Me.Label72.Text = "Right-click for the test data menu"
        Me.tabTECless.Controls.AddRange(New Control() {Me.GroupBox14, Me.Label72})
        '
        'tabTimeDate
        Me.grpDateTime.Bounds = New Rectangle(8, 8, 500, 236)
        Me.grpDateTime.Text = "Camera Date and Time"
        Me.tabTimeDate.Controls.AddRange(New Control() {Me.grpDateTime})
        '
        'tabDisplaySettings
        Me.Label73.Bounds = New Rectangle(8, 12, 60, 16)
        Me.Label73.Text = "Settings"
        Me.cmbDisplaySettings.Bounds = New Rectangle(70, 8, 150, 21)
        Me.cmbDisplaySettings.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbDisplaySettings.Items.AddRange(New Object() {"Factory Settings", "Customer Settings"})
        Me.grpShowOnCameraDisplay.Bounds = New Rectangle(8, 36, 250, 236)
        Me.grpShowOnCameraDisplay.Text = "Show on Camera Display"
        Me.grpScreenColourSettings.Bounds = New Rectangle(266, 36, 250, 110)
        Me.grpScreenColourSettings.Text = "Screen Colour Settings"
        Me.grpTempUnits.Bounds = New Rectangle(266, 152, 250, 48)
        Me.grpTempUnits.Text = "Temperature Units"
        Me.grpCameraLanguage.Bounds = New Rectangle(266, 206, 250, 66)
        Me.grpCameraLanguage.Text = "Camera Language"
        Me.grpAuthorisation.Bounds = New Rectangle(524, 36, 252, 236)
        Me.grpAuthorisation.Text = "Authorisation"
        Me.btnDisplayTempWrite.Bounds = New Rectangle(8, 284, 200, 28)
        Me.btnDisplayTempWrite.Text = "Write to Camera (RAM only)"
        Me.btnDisplayPermWrite.Bounds = New Rectangle(216, 284, 200, 28)
        Me.btnDisplayPermWrite.Text = "Write and Save Permanently"
        Me.btnCopyDisplaySettings.Bounds = New Rectangle(424, 284, 260, 28)
        Me.btnDisplayRestoreDefault.Bounds = New Rectangle(8, 320, 200, 28)
        Me.btnDisplayRestoreDefault.Text = "Restore Defaults"
        Me.btnGenInitFile.Bounds = New Rectangle(216, 320, 200, 28)
        Me.btnGenInitFile.Text = "Generate Initialisation Files"
        Me.btnLoadInitFile.Bounds = New Rectangle(424, 320, 200, 28)
        Me.btnLoadInitFile.Text = "Load Initialisation Files"
        Me.tabDisplaySettings.Controls.AddRange(New Control() {Me.Label73, Me.cmbDisplaySettings, Me.grpShowOnCameraDisplay, Me.grpScreenColourSettings, Me.grpTempUnits, Me.grpCameraLanguage, Me.grpAuthorisation, Me.btnDisplayTempWrite, Me.btnDisplayPermWrite, Me.btnCopyDisplaySettings, Me.btnDisplayRestoreDefault, Me.btnGenInitFile, Me.btnLoadInitFile})
        '
        'tabDSP
        Me.GroupBox7.Bounds = New Rectangle(8, 8, 300, 124)
        Me.GroupBox7.Text = "Mode Switch Thresholds"
        Me.GroupBox11.Bounds = New Rectangle(316, 8, 460, 124)
        Me.GroupBox11.Text = "Histogram and Equalisation"
        Me.GroupBox19.Bounds = New Rectangle(8, 140, 300, 104)
        Me.GroupBox19.Text = "Filters"
        Me.GroupBox37.Bounds = New Rectangle(316, 140, 230, 104)
        Me.GroupBox37.Text = "Corrections"
        Me.GroupBox21.Bounds = New Rectangle(554, 140, 222, 104)
        Me.GroupBox21.Text = "Area Indication"
        Me.GroupBox2.Bounds = New Rectangle(8, 252, 300, 84)
        Me.GroupBox2.Text = "Colour Temperature Words"
        Me.btnDspWrite.Bounds = New Rectangle(316, 256, 230, 32)
        Me.btnDspWrite.Text = "Write DSP Settings to Camera"
        Me.tabDSP.Controls.AddRange(New Control() {Me.GroupBox7, Me.GroupBox11, Me.GroupBox19, Me.GroupBox37, Me.GroupBox21, Me.GroupBox2, Me.btnDspWrite})
        '
        'tabPixel
        Me.grpPixCorrection.Bounds = New Rectangle(8, 8, 360, 56)
        Me.grpPixCorrection.Text = "Kill Pixel Mode"
        Me.grpEdit.Bounds = New Rectangle(376, 8, 400, 166)
        Me.grpEdit.Text = "Pixel (Kill Pixel Mode)"
        Me.grpEdit.Enabled = False
        Me.killPixDataGrid.Bounds = New Rectangle(8, 72, 360, 414)
        Me.killPixDataGrid.CaptionText = "Killed Pixels (right-click: Go To / Restore)"
        Me.killPixDataGrid.Enabled = False
        Me.readDeadpix.Bounds = New Rectangle(376, 182, 200, 26)
        Me.readDeadpix.Text = "Read Dead Pixels"
        Me.deadPixDataGrid.Bounds = New Rectangle(376, 212, 400, 168)
        Me.deadPixDataGrid.CaptionText = "Dead Pixels"
        Me.deadPixDataGrid.Enabled = False
        Me.Label14.Bounds = New Rectangle(376, 388, 200, 16)
        Me.Label14.Text = "Dead pixel summary"
        Me.txtDeadPixelSummary.Bounds = New Rectangle(376, 406, 400, 80)
        Me.tabPixel.Controls.AddRange(New Control() {Me.grpPixCorrection, Me.grpEdit, Me.killPixDataGrid, Me.readDeadpix, Me.deadPixDataGrid, Me.Label14, Me.txtDeadPixelSummary})
        '
        'tabMode
        Me.grpBias0.Bounds = New Rectangle(14, 28, 172, 104)
        Me.grpBias0.Text = "Bias Voltages"
        Me.grpInt0.Bounds = New Rectangle(14, 140, 172, 72)
        Me.grpInt0.Text = "Integration"
        Me.cmbGainMode0ModesTab.Bounds = New Rectangle(104, 160, 70, 21)
        Me.cmbGainMode0ModesTab.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbGainMode0ModesTab.Items.AddRange(New Object() {"1", "1.3", "2", "4"})
        Me.grpBias1.Bounds = New Rectangle(206, 28, 172, 104)
        Me.grpBias1.Text = "Bias Voltages"
        Me.grpInt1.Bounds = New Rectangle(206, 140, 172, 72)
        Me.grpInt1.Text = "Integration"
        Me.cmbGainMode1ModesTab.Bounds = New Rectangle(296, 160, 70, 21)
        Me.cmbGainMode1ModesTab.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbGainMode1ModesTab.Items.AddRange(New Object() {"1", "1.3", "2", "4"})
        Me.grpBias2.Bounds = New Rectangle(398, 28, 172, 104)
        Me.grpBias2.Text = "Bias Voltages"
        Me.grpInt2.Bounds = New Rectangle(398, 140, 172, 72)
        Me.grpInt2.Text = "Integration"
        Me.cmbGainMode2ModesTab.Bounds = New Rectangle(488, 160, 70, 21)
        Me.cmbGainMode2ModesTab.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbGainMode2ModesTab.Items.AddRange(New Object() {"1", "1.3", "2", "4"})
        Me.grpBias3.Bounds = New Rectangle(590, 28, 172, 104)
        Me.grpBias3.Text = "Bias Voltages"
        Me.grpInt3.Bounds = New Rectangle(590, 140, 172, 72)
        Me.grpInt3.Text = "Integration"
        Me.grpMode0.Bounds = New Rectangle(8, 8, 184, 216)
        Me.grpMode0.Text = "Mode 0"
        Me.grpMode1.Bounds = New Rectangle(200, 8, 184, 216)
        Me.grpMode1.Text = "Mode 1"
        Me.grpMode2.Bounds = New Rectangle(392, 8, 184, 216)
        Me.grpMode2.Text = "Mode 2"
        Me.grpMode3.Bounds = New Rectangle(584, 8, 184, 216)
        Me.grpMode3.Text = "Mode 3"
        Me.grpModes.Bounds = New Rectangle(8, 240, 280, 56)
        Me.grpModes.Text = "Camera Mode"
        Me.GroupBox5.Bounds = New Rectangle(296, 240, 300, 96)
        Me.GroupBox5.Text = "Sensitivity and DSP"
        Me.btnModeWrite.Bounds = New Rectangle(604, 260, 172, 64)
        Me.btnModeWrite.Text = "Write Modes to Camera"
        Me.lblModesNotice.Bounds = New Rectangle(8, 304, 280, 44)
        Me.lblModesNotice.Text = "Auto sensitivity is on: switch it off to edit the modes."
        Me.lblModesNotice.ForeColor = Color.Red
        Me.tabMode.Controls.AddRange(New Control() {Me.grpBias0, Me.grpInt0, Me.cmbGainMode0ModesTab, Me.grpBias1, Me.grpInt1, Me.cmbGainMode1ModesTab, Me.grpBias2, Me.grpInt2, Me.cmbGainMode2ModesTab, Me.grpBias3, Me.grpInt3, Me.grpMode0, Me.grpMode1, Me.grpMode2, Me.grpMode3, Me.grpModes, Me.GroupBox5, Me.btnModeWrite, Me.lblModesNotice})
        '
        'tabNetwork
        Me.GroupBox4.Bounds = New Rectangle(8, 8, 440, 56)
        Me.GroupBox4.Text = "MAC Address (byte 0 ... byte 5)"
        Me.GroupBox22.Bounds = New Rectangle(8, 72, 440, 56)
        Me.GroupBox22.Text = "IP Address (byte 0 ... byte 3)"
        Me.btnNetworkApply.Bounds = New Rectangle(8, 136, 216, 28)
        Me.btnNetworkApply.Text = "Apply and Save (next power-up)"
        Me.btnTempNetworkApply.Bounds = New Rectangle(232, 136, 216, 28)
        Me.btnTempNetworkApply.Text = "Apply to RAM Only"
        Me.GroupBox8.Bounds = New Rectangle(8, 176, 440, 84)
        Me.GroupBox8.Text = "MPEG4 Streaming Video"
        Me.tabNetwork.Controls.AddRange(New Control() {Me.GroupBox4, Me.GroupBox22, Me.btnNetworkApply, Me.btnTempNetworkApply, Me.GroupBox8})
        '
        'tabTemp
        Me.grpCurrentTemps.Bounds = New Rectangle(8, 8, 300, 206)
        Me.grpCurrentTemps.Text = "Temperatures"
        Me.GroupBox12.Bounds = New Rectangle(8, 222, 300, 96)
        Me.GroupBox12.Text = "Status"
        Me.GroupBox10.Bounds = New Rectangle(316, 8, 460, 164)
        Me.GroupBox10.Text = "Peltier Control"
        Me.GroupBox6.Bounds = New Rectangle(316, 180, 460, 78)
        Me.GroupBox6.Text = "Humidity"
        Me.GroupBox3.Bounds = New Rectangle(316, 266, 460, 56)
        Me.GroupBox3.Text = "Onset Temperatures"
        Me.btnApplyTempSettings.Bounds = New Rectangle(316, 330, 230, 28)
        Me.btnApplyTempSettings.Text = "Apply Temperature Settings"
        Me.tabTemp.Controls.AddRange(New Control() {Me.grpCurrentTemps, Me.GroupBox12, Me.GroupBox10, Me.GroupBox6, Me.GroupBox3, Me.btnApplyTempSettings})
        '
        'tabSystem
        Me.GroupBox17.Bounds = New Rectangle(8, 8, 300, 56)
        Me.GroupBox17.Text = "Serial Number"
        Me.GroupBox25.Bounds = New Rectangle(8, 72, 300, 250)
        Me.GroupBox25.Text = "Reset Records"
        Me.GroupBox26.Bounds = New Rectangle(8, 330, 300, 120)
        Me.GroupBox26.Text = "Camera"
        Me.GroupBox23.Bounds = New Rectangle(316, 8, 460, 150)
        Me.GroupBox23.Text = "Build Status"
        Me.Label57.Bounds = New Rectangle(316, 166, 200, 16)
        Me.Label57.Text = "Error status"
        Me.txtErrorStatus.Bounds = New Rectangle(316, 184, 460, 296)
        Me.tabSystem.Controls.AddRange(New Control() {Me.GroupBox17, Me.GroupBox25, Me.GroupBox26, Me.GroupBox23, Me.Label57, Me.txtErrorStatus})
        '
        'grpCalVolts
        Me.Label38.Bounds = New Rectangle(8, 26, 84, 16)
        Me.Label38.Text = "Vfid (mV)"
        Me.numVfid.Bounds = New Rectangle(8, 44, 80, 56)
        Me.Label39.Bounds = New Rectangle(96, 26, 84, 16)
        Me.Label39.Text = "Vskim (mV)"
        Me.numVSkimming.Bounds = New Rectangle(96, 44, 80, 56)
        Me.lblPeltierSetPoint.Bounds = New Rectangle(184, 26, 184, 16)
        Me.lblPeltierSetPoint.Text = "Peltier Set Point (mV)"
        Me.numPeltier_set_point.Bounds = New Rectangle(184, 44, 80, 56)
        Me.grpInt.Bounds = New Rectangle(8, 108, 180, 48)
        Me.grpInt.Text = "Integration"
        Me.btnCalibVoltsWrite.Bounds = New Rectangle(200, 118, 160, 28)
        Me.btnCalibVoltsWrite.Text = "Write to Camera"
        Me.grpCalVolts.Controls.AddRange(New Control() {Me.Label38, Me.numVfid, Me.Label39, Me.numVSkimming, Me.lblPeltierSetPoint, Me.numPeltier_set_point, Me.grpInt, Me.btnCalibVoltsWrite})
        '
        'grpChangeMode
        Me.lblCurrentMode.Bounds = New Rectangle(8, 26, 140, 16)
        Me.lblCurrentMode.Text = "Currently in Mode"
        Me.cmbModeChange.Bounds = New Rectangle(150, 22, 90, 21)
        Me.cmbModeChange.DropDownStyle = ComboBoxStyle.DropDownList
        Me.btnChangeMode.Bounds = New Rectangle(250, 20, 110, 26)
        Me.btnChangeMode.Text = "Change Mode"
        Me.grpChangeMode.Controls.AddRange(New Control() {Me.lblCurrentMode, Me.cmbModeChange, Me.btnChangeMode})
        '
        'grpFactCal
        Me.Label41.Bounds = New Rectangle(8, 24, 160, 16)
        Me.Label41.Text = "Cold scene temperature"
        Me.numCalibColdTemp.Bounds = New Rectangle(170, 20, 56, 21)
        Me.numCalibColdTemp.Minimum = Integer.MinValue
        Me.numCalibColdTemp.Maximum = Integer.MaxValue
        Me.Label9.Bounds = New Rectangle(8, 52, 160, 16)
        Me.Label9.Text = "Hot scene temperature"
        Me.numCalibHotTemp.Bounds = New Rectangle(170, 48, 56, 21)
        Me.numCalibHotTemp.Minimum = Integer.MinValue
        Me.numCalibHotTemp.Maximum = Integer.MaxValue
        Me.btnFactoryCal.Bounds = New Rectangle(236, 18, 132, 26)
        Me.btnFactoryCal.Text = "Start Calibration"
        Me.btnTempSave.Bounds = New Rectangle(236, 48, 132, 26)
        Me.btnTempSave.Text = "Save Temperatures"
        Me.grpFactCal.Controls.AddRange(New Control() {Me.Label41, Me.numCalibColdTemp, Me.Label9, Me.numCalibHotTemp, Me.btnFactoryCal, Me.btnTempSave})
        '
        'GroupBox1
        Me.chFactAutoMode.Bounds = New Rectangle(8, 24, 180, 20)
        Me.chFactAutoMode.Text = "Auto sensitivity on"
        Me.btnCalAutoSense.Bounds = New Rectangle(208, 18, 156, 26)
        Me.btnCalAutoSense.Text = "Apply"
        Me.GroupBox1.Controls.AddRange(New Control() {Me.chFactAutoMode, Me.btnCalAutoSense})
        '
        'grpDynamicCal
        Me.Label42.Bounds = New Rectangle(8, 24, 60, 16)
        Me.Label42.Text = "Rate 1"
        Me.numDynCalRate1.Bounds = New Rectangle(70, 20, 64, 21)
        Me.numDynCalRate1.Minimum = Integer.MinValue
        Me.numDynCalRate1.Maximum = Integer.MaxValue
        Me.Label44.Bounds = New Rectangle(196, 24, 60, 16)
        Me.Label44.Text = "Rate 2"
        Me.numDynCalRate2.Bounds = New Rectangle(258, 20, 64, 21)
        Me.numDynCalRate2.Minimum = Integer.MinValue
        Me.numDynCalRate2.Maximum = Integer.MaxValue
        Me.Label45.Bounds = New Rectangle(8, 52, 60, 16)
        Me.Label45.Text = "Rate 3"
        Me.numDynCalRate3.Bounds = New Rectangle(70, 48, 64, 21)
        Me.numDynCalRate3.Minimum = Integer.MinValue
        Me.numDynCalRate3.Maximum = Integer.MaxValue
        Me.Label69.Bounds = New Rectangle(196, 52, 60, 16)
        Me.Label69.Text = "Rate 4"
        Me.numDynCalRate4.Bounds = New Rectangle(258, 48, 64, 21)
        Me.numDynCalRate4.Minimum = Integer.MinValue
        Me.numDynCalRate4.Maximum = Integer.MaxValue
        Me.btnUpdateDynCalRate.Bounds = New Rectangle(8, 82, 180, 28)
        Me.btnUpdateDynCalRate.Text = "Update Rates (steps of 2 s)"
        Me.btnDynamicCal.Bounds = New Rectangle(196, 82, 180, 28)
        Me.btnDynamicCal.Text = "Force Dynamic Calibration"
        Me.grpDynamicCal.Controls.AddRange(New Control() {Me.Label42, Me.numDynCalRate1, Me.Label44, Me.numDynCalRate2, Me.Label45, Me.numDynCalRate3, Me.Label69, Me.numDynCalRate4, Me.btnUpdateDynCalRate, Me.btnDynamicCal})
        '
        'grpCalibrateBoresight
        Me.Label92.Bounds = New Rectangle(8, 24, 70, 16)
        Me.Label92.Text = "Horizontal"
        Me.numHorizontalPositiontabCal.Bounds = New Rectangle(80, 20, 56, 21)
        Me.numHorizontalPositiontabCal.Maximum = 127
        Me.Label93.Bounds = New Rectangle(8, 48, 70, 16)
        Me.Label93.Text = "Vertical"
        Me.numVerticalPositiontabCal.Bounds = New Rectangle(80, 44, 56, 21)
        Me.numVerticalPositiontabCal.Maximum = 127
        Me.btnApplyPositions.Bounds = New Rectangle(196, 30, 180, 28)
        Me.btnApplyPositions.Text = "Apply Positions"
        Me.grpCalibrateBoresight.Controls.AddRange(New Control() {Me.Label92, Me.numHorizontalPositiontabCal, Me.Label93, Me.numVerticalPositiontabCal, Me.btnApplyPositions})
        '
        'grpStatusHistogram
        Me.btnDisplayHistogram.Bounds = New Rectangle(8, 24, 100, 28)
        Me.btnDisplayHistogram.Text = "Display"
        Me.btnRemoveHistogram.Bounds = New Rectangle(116, 24, 100, 28)
        Me.btnRemoveHistogram.Text = "Remove"
        Me.grpStatusHistogram.Controls.AddRange(New Control() {Me.btnDisplayHistogram, Me.btnRemoveHistogram})
        '
        'grpbox
        Me.optOpenLens.Bounds = New Rectangle(8, 20, 136, 20)
        Me.optOpenLens.Text = "Force open"
        Me.optClosedLens.Bounds = New Rectangle(8, 42, 136, 20)
        Me.optClosedLens.Text = "Force closed"
        Me.btnApplyLensState.Bounds = New Rectangle(8, 66, 136, 26)
        Me.btnApplyLensState.Text = "Apply Lens State"
        Me.btnDisplayMTF.Bounds = New Rectangle(8, 98, 136, 26)
        Me.btnDisplayMTF.Text = "MTF / Focus Check"
        Me.grpbox.Controls.AddRange(New Control() {Me.optOpenLens, Me.optClosedLens, Me.btnApplyLensState, Me.btnDisplayMTF})
        '
        'GroupBox13
        Me.radbtnShutterMotorSolenoid.Bounds = New Rectangle(8, 22, 100, 20)
        Me.radbtnShutterMotorSolenoid.Text = "Solenoid"
        Me.radbtnShutterMotorPiezo.Bounds = New Rectangle(8, 46, 116, 20)
        Me.radbtnShutterMotorPiezo.Text = "Piezo motor"
        Me.btnPiezoMotorControl.Bounds = New Rectangle(228, 18, 136, 26)
        Me.btnPiezoMotorControl.Text = "Apply Shutter Type"
        Me.GroupBox13.Controls.AddRange(New Control() {Me.radbtnShutterMotorSolenoid, Me.radbtnShutterMotorPiezo, Me.btnPiezoMotorControl})
        '
        'grpGainTECless
        Me.cmbGain.Bounds = New Rectangle(8, 18, 80, 21)
        Me.cmbGain.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbGain.Items.AddRange(New Object() {"1", "1.3", "2", "4"})
        Me.grpGainTECless.Controls.AddRange(New Control() {Me.cmbGain})
        '
        'GroupBox14
        Me.Label50.Bounds = New Rectangle(8, 24, 140, 16)
        Me.Label50.Text = "Horizontal position"
        Me.numHorizontalPosition.Bounds = New Rectangle(150, 20, 64, 21)
        Me.numHorizontalPosition.Maximum = 127
        Me.Label52.Bounds = New Rectangle(8, 50, 140, 16)
        Me.Label52.Text = "Horizontal flip"
        Me.cmbHorizontalFlip.Bounds = New Rectangle(150, 46, 64, 21)
        Me.cmbHorizontalFlip.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbHorizontalFlip.Items.AddRange(New Object() {"NO", "YES"})
        Me.Label16.Bounds = New Rectangle(8, 76, 140, 16)
        Me.Label16.Text = "Vertical position"
        Me.numVerticalPosition.Bounds = New Rectangle(150, 72, 64, 21)
        Me.numVerticalPosition.Maximum = 127
        Me.Label53.Bounds = New Rectangle(8, 102, 140, 16)
        Me.Label53.Text = "Vertical flip"
        Me.cmbVerticalFlip.Bounds = New Rectangle(150, 98, 64, 21)
        Me.cmbVerticalFlip.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbVerticalFlip.Items.AddRange(New Object() {"NO", "YES"})
        Me.Label70.Bounds = New Rectangle(8, 128, 140, 16)
        Me.Label70.Text = "Integration step (INTSK)"
        Me.numINTSK.Bounds = New Rectangle(150, 124, 64, 21)
        Me.numINTSK.Maximum = 62
        Me.numINTSK.Increment = 2
        Me.Label71.Bounds = New Rectangle(8, 154, 140, 16)
        Me.Label71.Text = "Tint (clocks)"
        Me.numTint.Bounds = New Rectangle(150, 150, 64, 21)
        Me.numTint.Maximum = 65535
        Me.btnApply.Bounds = New Rectangle(8, 184, 120, 26)
        Me.btnApply.Text = "Apply"
        Me.btnDefaults.Bounds = New Rectangle(136, 184, 120, 26)
        Me.btnDefaults.Text = "Defaults"
        Me.GroupBox14.Controls.AddRange(New Control() {Me.Label50, Me.numHorizontalPosition, Me.Label52, Me.cmbHorizontalFlip, Me.Label16, Me.numVerticalPosition, Me.Label53, Me.cmbVerticalFlip, Me.Label70, Me.numINTSK, Me.Label71, Me.numTint, Me.btnApply, Me.btnDefaults})
        '
        'grpDateTime
        Me.chUpdate.Bounds = New Rectangle(8, 20, 170, 20)
        Me.chUpdate.Text = "Update clock continuously"
        Me.optComputer.Bounds = New Rectangle(184, 20, 120, 20)
        Me.optComputer.Text = "From computer"
        Me.optComputer.Checked = True
        Me.optCamera.Bounds = New Rectangle(310, 20, 120, 20)
        Me.optCamera.Text = "From camera"
        Me.GroupBox39.Bounds = New Rectangle(8, 48, 72, 48)
        Me.GroupBox39.Text = "Hours"
        Me.GroupBox40.Bounds = New Rectangle(88, 48, 72, 48)
        Me.GroupBox40.Text = "Minutes"
        Me.GroupBox41.Bounds = New Rectangle(168, 48, 72, 48)
        Me.GroupBox41.Text = "Seconds"
        Me.btnSendDateTime.Bounds = New Rectangle(8, 108, 232, 28)
        Me.btnSendDateTime.Text = "Send Date and Time to Camera"
        Me.monthCalendar.Location = New Point(256, 48)
        Me.grpDateTime.Controls.AddRange(New Control() {Me.chUpdate, Me.optComputer, Me.optCamera, Me.GroupBox39, Me.GroupBox40, Me.GroupBox41, Me.btnSendDateTime, Me.monthCalendar})
        '
        'grpShowOnCameraDisplay
        Me.chDateTimeVisible.Bounds = New Rectangle(8, 20, 234, 20)
        Me.chDateTimeVisible.Text = "Date and Time"
        Me.chSpotTempVisible.Bounds = New Rectangle(8, 44, 234, 20)
        Me.chSpotTempVisible.Text = "Spot Temperature Sensor"
        Me.chAmbTempVisible.Bounds = New Rectangle(8, 68, 234, 20)
        Me.chAmbTempVisible.Text = "Ambient Temperature Sensor"
        Me.chTempBarVisible.Bounds = New Rectangle(8, 92, 234, 20)
        Me.chTempBarVisible.Text = "Training Bar"
        Me.chSplash.Bounds = New Rectangle(8, 116, 234, 20)
        Me.chSplash.Text = "Custom Splash"
        Me.chUSDate.Bounds = New Rectangle(8, 140, 234, 20)
        Me.chUSDate.Text = "US Date Format"
        Me.chZoomx2.Bounds = New Rectangle(8, 164, 234, 20)
        Me.chZoomx2.Text = "Zoom x2 Enable"
        Me.chZoomx4.Bounds = New Rectangle(8, 188, 234, 20)
        Me.chZoomx4.Text = "Zoom x2 and x4 Enable"
        Me.chButtonMenu.Bounds = New Rectangle(8, 212, 234, 20)
        Me.chButtonMenu.Text = "Button Menu"
        Me.grpShowOnCameraDisplay.Controls.AddRange(New Control() {Me.chDateTimeVisible, Me.chSpotTempVisible, Me.chAmbTempVisible, Me.chTempBarVisible, Me.chSplash, Me.chUSDate, Me.chZoomx2, Me.chZoomx4, Me.chButtonMenu})
        '
        'grpScreenColourSettings
        Me.lblColourTheme.Bounds = New Rectangle(8, 24, 86, 16)
        Me.lblColourTheme.Text = "Colour Theme"
        Me.cmbColourThemes.Bounds = New Rectangle(96, 20, 146, 21)
        Me.cmbColourThemes.DropDownStyle = ComboBoxStyle.DropDownList
        Me.lblBrightness.Bounds = New Rectangle(8, 52, 86, 16)
        Me.lblBrightness.Text = "Brightness"
        Me.cmbBrightness.Bounds = New Rectangle(96, 48, 60, 21)
        Me.cmbBrightness.DropDownStyle = ComboBoxStyle.DropDownList
        Me.lblTextColour.Bounds = New Rectangle(8, 80, 86, 16)
        Me.lblTextColour.Text = "Text Colour"
        Me.cmbTextColour.Bounds = New Rectangle(96, 76, 100, 21)
        Me.cmbTextColour.DropDownStyle = ComboBoxStyle.DropDownList
        Me.grpScreenColourSettings.Controls.AddRange(New Control() {Me.lblColourTheme, Me.cmbColourThemes, Me.lblBrightness, Me.cmbBrightness, Me.lblTextColour, Me.cmbTextColour})
        '
        'grpTempUnits
        Me.optCelUnits.Bounds = New Rectangle(8, 20, 110, 20)
        Me.optCelUnits.Text = "Celsius"
        Me.optFahrUnits.Bounds = New Rectangle(124, 20, 110, 20)
        Me.optFahrUnits.Text = "Fahrenheit"
        Me.grpTempUnits.Controls.AddRange(New Control() {Me.optCelUnits, Me.optFahrUnits})
        '
        'grpCameraLanguage
        Me.optLanguageEnglish.Bounds = New Rectangle(8, 20, 110, 20)
        Me.optLanguageEnglish.Text = "English"
        Me.optLanguageFrench.Bounds = New Rectangle(124, 20, 110, 20)
        Me.optLanguageFrench.Text = "French"
        Me.optLanguageGerman.Bounds = New Rectangle(8, 42, 110, 20)
        Me.optLanguageGerman.Text = "German"
        Me.optLanguageOther.Bounds = New Rectangle(124, 42, 110, 20)
        Me.optLanguageOther.Text = "Other"
        Me.grpCameraLanguage.Controls.AddRange(New Control() {Me.optLanguageEnglish, Me.optLanguageFrench, Me.optLanguageGerman, Me.optLanguageOther})
        '
        'grpAuthorisation
        Me.chAuthZoomx2.Bounds = New Rectangle(8, 20, 236, 20)
        Me.chAuthZoomx2.Text = "Zoom x2"
        Me.chAuthZoomx4.Bounds = New Rectangle(8, 44, 236, 20)
        Me.chAuthZoomx4.Text = "Zoom x4"
        Me.chAuthSpot.Bounds = New Rectangle(8, 68, 236, 20)
        Me.chAuthSpot.Text = "Spot Function"
        Me.chAuthDate.Bounds = New Rectangle(8, 92, 236, 20)
        Me.chAuthDate.Text = "Date and Time"
        Me.chAuthAmbient.Bounds = New Rectangle(8, 116, 236, 20)
        Me.chAuthAmbient.Text = "Ambient Function"
        Me.chModeSymbolAuthorisation.Bounds = New Rectangle(8, 140, 236, 20)
        Me.chModeSymbolAuthorisation.Text = "Mode Symbol"
        Me.chIRColourSchemeAuthorisation.Bounds = New Rectangle(8, 164, 236, 20)
        Me.chIRColourSchemeAuthorisation.Text = "IR Colour Scheme"
        Me.chIRImageScrollAuthorisation.Bounds = New Rectangle(8, 188, 236, 20)
        Me.chIRImageScrollAuthorisation.Text = "IR Image Scroll"
        Me.chZoomImageScrollAuth.Text = "Zoom Colour Scroll"
        Me.chZoomImageScrollAuth.Visible = False
        Me.chButtonMenuAuth.Text = "Button Menu"
        Me.chButtonMenuAuth.Visible = False
        Me.ch9HzOperationAuth.Text = "9Hz Operation"
        Me.ch9HzOperationAuth.Visible = False
        Me.chDemoModeAuth.Text = "DEMO MODE"
        Me.chDemoModeAuth.Visible = False
        Me.chUnallocated4Auth.Text = "P7040 Camera"
        Me.chUnallocated4Auth.Visible = False
        Me.chUnallocated5Auth.Text = "Unallocated 5"
        Me.chUnallocated5Auth.Visible = False
        Me.chUnallocated6Auth.Text = "Unallocated 6"
        Me.chUnallocated6Auth.Visible = False
        Me.chUnallocated7Auth.Text = "Unallocated 7"
        Me.chUnallocated7Auth.Visible = False
        Me.grpAuthorisation.Controls.AddRange(New Control() {Me.chAuthZoomx2, Me.chAuthZoomx4, Me.chAuthSpot, Me.chAuthDate, Me.chAuthAmbient, Me.chModeSymbolAuthorisation, Me.chIRColourSchemeAuthorisation, Me.chIRImageScrollAuthorisation, Me.chZoomImageScrollAuth, Me.chButtonMenuAuth, Me.ch9HzOperationAuth, Me.chDemoModeAuth, Me.chUnallocated4Auth, Me.chUnallocated5Auth, Me.chUnallocated6Auth, Me.chUnallocated7Auth})
        '
        'GroupBox7
        Me.Label75.Bounds = New Rectangle(96, 20, 72, 16)
        Me.Label75.Text = "Upper"
        Me.Label74.Bounds = New Rectangle(176, 20, 72, 16)
        Me.Label74.Text = "Return"
        Me.Label20.Bounds = New Rectangle(8, 44, 80, 16)
        Me.Label20.Text = "Mode 0"
        Me.numMode0_Upper_Threshold.Bounds = New Rectangle(96, 40, 72, 21)
        Me.numMode0_Upper_Threshold.Minimum = Integer.MinValue
        Me.numMode0_Upper_Threshold.Maximum = Integer.MaxValue
        Me.numMode0_Return_Threshold.Bounds = New Rectangle(176, 40, 72, 21)
        Me.numMode0_Return_Threshold.Minimum = Integer.MinValue
        Me.numMode0_Return_Threshold.Maximum = Integer.MaxValue
        Me.Label21.Bounds = New Rectangle(8, 70, 80, 16)
        Me.Label21.Text = "Mode 1"
        Me.numMode1_Upper_Threshold.Bounds = New Rectangle(96, 66, 72, 21)
        Me.numMode1_Upper_Threshold.Minimum = Integer.MinValue
        Me.numMode1_Upper_Threshold.Maximum = Integer.MaxValue
        Me.numMode1_Return_Threshold.Bounds = New Rectangle(176, 66, 72, 21)
        Me.numMode1_Return_Threshold.Minimum = Integer.MinValue
        Me.numMode1_Return_Threshold.Maximum = Integer.MaxValue
        Me.Label23.Bounds = New Rectangle(8, 96, 80, 16)
        Me.Label23.Text = "Mode 2"
        Me.numMode2_Upper_Threshold.Bounds = New Rectangle(96, 92, 72, 21)
        Me.numMode2_Upper_Threshold.Minimum = Integer.MinValue
        Me.numMode2_Upper_Threshold.Maximum = Integer.MaxValue
        Me.numMode2_Return_Threshold.Bounds = New Rectangle(176, 92, 72, 21)
        Me.numMode2_Return_Threshold.Minimum = Integer.MinValue
        Me.numMode2_Return_Threshold.Maximum = Integer.MaxValue
        Me.GroupBox7.Controls.AddRange(New Control() {Me.Label75, Me.Label74, Me.Label20, Me.numMode0_Upper_Threshold, Me.numMode0_Return_Threshold, Me.Label21, Me.numMode1_Upper_Threshold, Me.numMode1_Return_Threshold, Me.Label23, Me.numMode2_Upper_Threshold, Me.numMode2_Return_Threshold})
        '
        'GroupBox11
        Me.Label26.Bounds = New Rectangle(8, 24, 140, 16)
        Me.Label26.Text = "Histogram range high"
        Me.numHistogramRangeHigh.Bounds = New Rectangle(150, 20, 64, 21)
        Me.numHistogramRangeHigh.Minimum = Integer.MinValue
        Me.numHistogramRangeHigh.Maximum = Integer.MaxValue
        Me.Label65.Bounds = New Rectangle(234, 24, 140, 16)
        Me.Label65.Text = "Zone size A"
        Me.numZoneSizeA.Bounds = New Rectangle(376, 20, 64, 21)
        Me.numZoneSizeA.Minimum = Integer.MinValue
        Me.numZoneSizeA.Maximum = Integer.MaxValue
        Me.Label66.Bounds = New Rectangle(8, 50, 140, 16)
        Me.Label66.Text = "Histogram range low"
        Me.numHistogramRangeLow.Bounds = New Rectangle(150, 46, 64, 21)
        Me.numHistogramRangeLow.Minimum = Integer.MinValue
        Me.numHistogramRangeLow.Maximum = Integer.MaxValue
        Me.Label67.Bounds = New Rectangle(234, 50, 140, 16)
        Me.Label67.Text = "Zone size B"
        Me.numZoneSizeB.Bounds = New Rectangle(376, 46, 64, 21)
        Me.numZoneSizeB.Minimum = Integer.MinValue
        Me.numZoneSizeB.Maximum = Integer.MaxValue
        Me.Label22.Bounds = New Rectangle(8, 76, 140, 16)
        Me.Label22.Text = "Saturated pixels A"
        Me.numSaturatedPixelA.Bounds = New Rectangle(150, 72, 64, 21)
        Me.numSaturatedPixelA.Minimum = Integer.MinValue
        Me.numSaturatedPixelA.Maximum = Integer.MaxValue
        Me.Label46.Bounds = New Rectangle(234, 76, 140, 16)
        Me.Label46.Text = "Min dynamic range"
        Me.numMinDynamicRange.Bounds = New Rectangle(376, 72, 64, 21)
        Me.numMinDynamicRange.Minimum = Integer.MinValue
        Me.numMinDynamicRange.Maximum = Integer.MaxValue
        Me.Label47.Bounds = New Rectangle(8, 102, 140, 16)
        Me.Label47.Text = "Saturated pixels B"
        Me.numSaturatedPixelB.Bounds = New Rectangle(150, 98, 64, 21)
        Me.numSaturatedPixelB.Minimum = Integer.MinValue
        Me.numSaturatedPixelB.Maximum = Integer.MaxValue
        Me.Label6.Bounds = New Rectangle(234, 102, 140, 16)
        Me.Label6.Text = "Equalisation threshold"
        Me.numEqualisationThreshold.Bounds = New Rectangle(376, 98, 64, 21)
        Me.numEqualisationThreshold.Minimum = Integer.MinValue
        Me.numEqualisationThreshold.Maximum = Integer.MaxValue
        Me.GroupBox11.Controls.AddRange(New Control() {Me.Label26, Me.numHistogramRangeHigh, Me.Label65, Me.numZoneSizeA, Me.Label66, Me.numHistogramRangeLow, Me.Label67, Me.numZoneSizeB, Me.Label22, Me.numSaturatedPixelA, Me.Label46, Me.numMinDynamicRange, Me.Label47, Me.numSaturatedPixelB, Me.Label6, Me.numEqualisationThreshold})
        '
        'GroupBox19
        Me.Label37.Bounds = New Rectangle(200, 16, 60, 16)
        Me.Label37.Text = "Mode"
        Me.ch_spatialFilterEnabled.Bounds = New Rectangle(8, 36, 180, 20)
        Me.ch_spatialFilterEnabled.Text = "Spatial filter enabled"
        Me.numSpatialFilterMode.Bounds = New Rectangle(200, 34, 56, 21)
        Me.numSpatialFilterMode.Minimum = Integer.MinValue
        Me.numSpatialFilterMode.Maximum = Integer.MaxValue
        Me.ch_temporalFilterEnabled.Bounds = New Rectangle(8, 58, 180, 20)
        Me.ch_temporalFilterEnabled.Text = "Temporal filter enabled"
        Me.numTemporalFilterMode.Bounds = New Rectangle(200, 56, 56, 21)
        Me.numTemporalFilterMode.Minimum = Integer.MinValue
        Me.numTemporalFilterMode.Maximum = Integer.MaxValue
        Me.ch_GammaFilterEnabled.Bounds = New Rectangle(8, 80, 180, 20)
        Me.ch_GammaFilterEnabled.Text = "Gamma filter enabled"
        Me.numGammaFilterMode.Bounds = New Rectangle(200, 78, 56, 21)
        Me.numGammaFilterMode.Minimum = Integer.MinValue
        Me.numGammaFilterMode.Maximum = Integer.MaxValue
        Me.GroupBox19.Controls.AddRange(New Control() {Me.Label37, Me.ch_spatialFilterEnabled, Me.numSpatialFilterMode, Me.ch_temporalFilterEnabled, Me.numTemporalFilterMode, Me.ch_GammaFilterEnabled, Me.numGammaFilterMode})
        '
        'GroupBox37
        Me.ch_use_correction_tables.Bounds = New Rectangle(8, 24, 210, 20)
        Me.ch_use_correction_tables.Text = "Use correction tables"
        Me.ch_enable_dead_pixel_correction.Bounds = New Rectangle(8, 48, 210, 20)
        Me.ch_enable_dead_pixel_correction.Text = "Dead pixel correction"
        Me.ch_enable_range_optimisation.Bounds = New Rectangle(8, 72, 210, 20)
        Me.ch_enable_range_optimisation.Text = "Range optimisation"
        Me.GroupBox37.Controls.AddRange(New Control() {Me.ch_use_correction_tables, Me.ch_enable_dead_pixel_correction, Me.ch_enable_range_optimisation})
        '
        'GroupBox21
        Me.Label49.Bounds = New Rectangle(8, 28, 100, 16)
        Me.Label49.Text = "Centre area"
        Me.numCentreArea_indication.Bounds = New Rectangle(120, 24, 64, 21)
        Me.numCentreArea_indication.Minimum = Integer.MinValue
        Me.numCentreArea_indication.Maximum = Integer.MaxValue
        Me.Label51.Bounds = New Rectangle(8, 56, 100, 16)
        Me.Label51.Text = "Spot area"
        Me.numSpotArea_indication.Bounds = New Rectangle(120, 52, 64, 21)
        Me.numSpotArea_indication.Minimum = Integer.MinValue
        Me.numSpotArea_indication.Maximum = Integer.MaxValue
        Me.GroupBox21.Controls.AddRange(New Control() {Me.Label49, Me.numCentreArea_indication, Me.Label51, Me.numSpotArea_indication})
        '
        'GroupBox2
        Me.Label15.Bounds = New Rectangle(8, 24, 50, 16)
        Me.Label15.Text = "Word 0"
        Me.numTempColWord0.Bounds = New Rectangle(60, 20, 72, 21)
        Me.numTempColWord0.Minimum = Integer.MinValue
        Me.numTempColWord0.Maximum = Integer.MaxValue
        Me.Label48.Bounds = New Rectangle(150, 24, 50, 16)
        Me.Label48.Text = "Word 1"
        Me.numTempColWord1.Bounds = New Rectangle(202, 20, 72, 21)
        Me.numTempColWord1.Minimum = Integer.MinValue
        Me.numTempColWord1.Maximum = Integer.MaxValue
        Me.Label54.Bounds = New Rectangle(8, 52, 50, 16)
        Me.Label54.Text = "Word 2"
        Me.numTempColWord2.Bounds = New Rectangle(60, 48, 72, 21)
        Me.numTempColWord2.Minimum = Integer.MinValue
        Me.numTempColWord2.Maximum = Integer.MaxValue
        Me.Label55.Bounds = New Rectangle(150, 52, 50, 16)
        Me.Label55.Text = "Word 3"
        Me.numTempColWord3.Bounds = New Rectangle(202, 48, 72, 21)
        Me.numTempColWord3.Minimum = Integer.MinValue
        Me.numTempColWord3.Maximum = Integer.MaxValue
        Me.GroupBox2.Controls.AddRange(New Control() {Me.Label15, Me.numTempColWord0, Me.Label48, Me.numTempColWord1, Me.Label54, Me.numTempColWord2, Me.Label55, Me.numTempColWord3})
        '
        'grpPixCorrection
        Me.cmdEnterCorrection.Bounds = New Rectangle(8, 20, 168, 26)
        Me.cmdEnterCorrection.Text = "Enter Kill Pixel Mode"
        Me.cmdExitCorrection.Bounds = New Rectangle(184, 20, 168, 26)
        Me.cmdExitCorrection.Text = "Exit Kill Pixel Mode"
        Me.cmdExitCorrection.Enabled = False
        Me.grpPixCorrection.Controls.AddRange(New Control() {Me.cmdEnterCorrection, Me.cmdExitCorrection})
        '
        'grpEdit
        Me.Label4.Bounds = New Rectangle(8, 24, 56, 16)
        Me.Label4.Text = "Row"
        Me.numRows.Bounds = New Rectangle(64, 20, 60, 21)
        Me.numRows.Maximum = 239
        Me.Label5.Bounds = New Rectangle(8, 52, 56, 16)
        Me.Label5.Text = "Column"
        Me.numCols.Bounds = New Rectangle(64, 48, 60, 21)
        Me.numCols.Maximum = 319
        Me.btnReview.Bounds = New Rectangle(8, 80, 116, 26)
        Me.btnReview.Text = "Review"
        Me.btnKillPixel.Bounds = New Rectangle(8, 112, 116, 26)
        Me.btnKillPixel.Text = "Kill Pixel"
        Me.Label56.Bounds = New Rectangle(150, 20, 120, 16)
        Me.Label56.Text = "Move cursor"
        Me.pnlMoveCursor.Bounds = New Rectangle(150, 36, 122, 122)
        Me.pnlMoveCursor.BorderStyle = BorderStyle.FixedSingle
        Me.grpEdit.Controls.AddRange(New Control() {Me.Label4, Me.numRows, Me.Label5, Me.numCols, Me.btnReview, Me.btnKillPixel, Me.Label56, Me.pnlMoveCursor})
        '
        'grpBias0
        Me.Label13.Bounds = New Rectangle(4, 20, 80, 16)
        Me.Label13.Text = "Vfid (mV)"
        Me.FidMode0.Bounds = New Rectangle(4, 40, 80, 56)
        Me.Label12.Bounds = New Rectangle(88, 20, 80, 16)
        Me.Label12.Text = "Vskim (mV)"
        Me.SkimMode0.Bounds = New Rectangle(88, 40, 80, 56)
        Me.grpBias0.Controls.AddRange(New Control() {Me.Label13, Me.FidMode0, Me.Label12, Me.SkimMode0})
        '
        'grpInt0
        Me.rdShort_int_mode_0.Bounds = New Rectangle(8, 20, 80, 20)
        Me.rdShort_int_mode_0.Text = "Short"
        Me.rdLong_int_mode_0.Bounds = New Rectangle(8, 44, 80, 20)
        Me.rdLong_int_mode_0.Text = "Long"
        Me.grpInt0.Controls.AddRange(New Control() {Me.rdShort_int_mode_0, Me.rdLong_int_mode_0})
        '
        'grpBias1
        Me.Label25.Bounds = New Rectangle(4, 20, 80, 16)
        Me.Label25.Text = "Vfid (mV)"
        Me.FidMode1.Bounds = New Rectangle(4, 40, 80, 56)
        Me.Label24.Bounds = New Rectangle(88, 20, 80, 16)
        Me.Label24.Text = "Vskim (mV)"
        Me.SkimMode1.Bounds = New Rectangle(88, 40, 80, 56)
        Me.grpBias1.Controls.AddRange(New Control() {Me.Label25, Me.FidMode1, Me.Label24, Me.SkimMode1})
        '
        'grpInt1
        Me.rdShort_int_mode_1.Bounds = New Rectangle(8, 20, 80, 20)
        Me.rdShort_int_mode_1.Text = "Short"
        Me.rdLong_int_mode_1.Bounds = New Rectangle(8, 44, 80, 20)
        Me.rdLong_int_mode_1.Text = "Long"
        Me.grpInt1.Controls.AddRange(New Control() {Me.rdShort_int_mode_1, Me.rdLong_int_mode_1})
        '
        'grpBias2
        Me.Label28.Bounds = New Rectangle(4, 20, 80, 16)
        Me.Label28.Text = "Vfid (mV)"
        Me.FidMode2.Bounds = New Rectangle(4, 40, 80, 56)
        Me.Label29.Bounds = New Rectangle(88, 20, 80, 16)
        Me.Label29.Text = "Vskim (mV)"
        Me.SkimMode2.Bounds = New Rectangle(88, 40, 80, 56)
        Me.grpBias2.Controls.AddRange(New Control() {Me.Label28, Me.FidMode2, Me.Label29, Me.SkimMode2})
        '
        'grpInt2
        Me.rdShort_int_mode_2.Bounds = New Rectangle(8, 20, 80, 20)
        Me.rdShort_int_mode_2.Text = "Short"
        Me.rdLong_int_mode_2.Bounds = New Rectangle(8, 44, 80, 20)
        Me.rdLong_int_mode_2.Text = "Long"
        Me.grpInt2.Controls.AddRange(New Control() {Me.rdShort_int_mode_2, Me.rdLong_int_mode_2})
        '
        'grpBias3
        Me.Label32.Bounds = New Rectangle(4, 20, 80, 16)
        Me.Label32.Text = "Vfid (mV)"
        Me.FidMode3.Bounds = New Rectangle(4, 40, 80, 56)
        Me.Label33.Bounds = New Rectangle(88, 20, 80, 16)
        Me.Label33.Text = "Vskim (mV)"
        Me.SkimMode3.Bounds = New Rectangle(88, 40, 80, 56)
        Me.grpBias3.Controls.AddRange(New Control() {Me.Label32, Me.FidMode3, Me.Label33, Me.SkimMode3})
        '
        'grpInt3
        Me.rdShort_int_mode_3.Bounds = New Rectangle(8, 20, 80, 20)
        Me.rdShort_int_mode_3.Text = "Short"
        Me.rdLong_int_mode_3.Bounds = New Rectangle(8, 44, 80, 20)
        Me.rdLong_int_mode_3.Text = "Long"
        Me.grpInt3.Controls.AddRange(New Control() {Me.rdShort_int_mode_3, Me.rdLong_int_mode_3})
        '
        'grpModes
        Me.cmbModes.Bounds = New Rectangle(8, 22, 100, 21)
        Me.cmbModes.DropDownStyle = ComboBoxStyle.DropDownList
        Me.btnModesApply.Bounds = New Rectangle(116, 20, 150, 26)
        Me.btnModesApply.Text = "Set Mode"
        Me.grpModes.Controls.AddRange(New Control() {Me.cmbModes, Me.btnModesApply})
        '
        'GroupBox5
        Me.chSensitivity_mode_auto.Bounds = New Rectangle(8, 20, 180, 20)
        Me.chSensitivity_mode_auto.Text = "Auto sensitivity"
        Me.chDspPolling.Bounds = New Rectangle(8, 44, 180, 20)
        Me.chDspPolling.Text = "DSP polling"
        Me.chDspReset.Bounds = New Rectangle(8, 68, 180, 20)
        Me.chDspReset.Text = "DSP auto reset"
        Me.btnModesSensitivity.Bounds = New Rectangle(196, 40, 96, 26)
        Me.btnModesSensitivity.Text = "Apply"
        Me.GroupBox5.Controls.AddRange(New Control() {Me.chSensitivity_mode_auto, Me.chDspPolling, Me.chDspReset, Me.btnModesSensitivity})
        '
        'GroupBox4
        Me.numMACaddress_byte0_MSB.Bounds = New Rectangle(8, 22, 60, 21)
        Me.numMACaddress_byte0_MSB.Minimum = Integer.MinValue
        Me.numMACaddress_byte0_MSB.Maximum = Integer.MaxValue
        Me.numMACaddress_byte1.Bounds = New Rectangle(78, 22, 60, 21)
        Me.numMACaddress_byte1.Minimum = Integer.MinValue
        Me.numMACaddress_byte1.Maximum = Integer.MaxValue
        Me.numMACaddress_byte2.Bounds = New Rectangle(148, 22, 60, 21)
        Me.numMACaddress_byte2.Minimum = Integer.MinValue
        Me.numMACaddress_byte2.Maximum = Integer.MaxValue
        Me.numMACaddress_byte3.Bounds = New Rectangle(218, 22, 60, 21)
        Me.numMACaddress_byte3.Minimum = Integer.MinValue
        Me.numMACaddress_byte3.Maximum = Integer.MaxValue
        Me.numMACaddress_byte4.Bounds = New Rectangle(288, 22, 60, 21)
        Me.numMACaddress_byte4.Minimum = Integer.MinValue
        Me.numMACaddress_byte4.Maximum = Integer.MaxValue
        Me.numMACaddress_byte5_LSB.Bounds = New Rectangle(358, 22, 60, 21)
        Me.numMACaddress_byte5_LSB.Minimum = Integer.MinValue
        Me.numMACaddress_byte5_LSB.Maximum = Integer.MaxValue
        Me.GroupBox4.Controls.AddRange(New Control() {Me.numMACaddress_byte0_MSB, Me.numMACaddress_byte1, Me.numMACaddress_byte2, Me.numMACaddress_byte3, Me.numMACaddress_byte4, Me.numMACaddress_byte5_LSB})
        '
        'GroupBox22
        Me.numIPaddress_byte0_MSB.Bounds = New Rectangle(8, 22, 60, 21)
        Me.numIPaddress_byte0_MSB.Minimum = Integer.MinValue
        Me.numIPaddress_byte0_MSB.Maximum = Integer.MaxValue
        Me.numIPaddress_byte1.Bounds = New Rectangle(78, 22, 60, 21)
        Me.numIPaddress_byte1.Minimum = Integer.MinValue
        Me.numIPaddress_byte1.Maximum = Integer.MaxValue
        Me.numIPaddress_byte2.Bounds = New Rectangle(148, 22, 60, 21)
        Me.numIPaddress_byte2.Minimum = Integer.MinValue
        Me.numIPaddress_byte2.Maximum = Integer.MaxValue
        Me.numIPaddress_byte3_LSB.Bounds = New Rectangle(218, 22, 60, 21)
        Me.numIPaddress_byte3_LSB.Minimum = Integer.MinValue
        Me.numIPaddress_byte3_LSB.Maximum = Integer.MaxValue
        Me.GroupBox22.Controls.AddRange(New Control() {Me.numIPaddress_byte0_MSB, Me.numIPaddress_byte1, Me.numIPaddress_byte2, Me.numIPaddress_byte3_LSB})
        '
        'GroupBox8
        Me.chMPEG4StreamingVideo.Bounds = New Rectangle(8, 22, 250, 20)
        Me.chMPEG4StreamingVideo.Text = "Streaming video on"
        Me.btnStreamingVideo.Bounds = New Rectangle(8, 48, 200, 26)
        Me.btnStreamingVideo.Text = "Apply and Save"
        Me.btnTempStreamingVideo.Bounds = New Rectangle(216, 48, 200, 26)
        Me.btnTempStreamingVideo.Text = "Apply to RAM Only"
        Me.GroupBox8.Controls.AddRange(New Control() {Me.chMPEG4StreamingVideo, Me.btnStreamingVideo, Me.btnTempStreamingVideo})
        '
        'grpCurrentTemps
        Me.Label34.Bounds = New Rectangle(8, 24, 150, 16)
        Me.Label34.Text = "Lens"
        Me.lblLensTemp.Bounds = New Rectangle(160, 24, 80, 16)
        Me.Label35.Bounds = New Rectangle(8, 46, 150, 16)
        Me.Label35.Text = "Sensor"
        Me.lblSensorTemp.Bounds = New Rectangle(160, 46, 80, 16)
        Me.Label36.Bounds = New Rectangle(8, 68, 150, 16)
        Me.Label36.Text = "Heatsink"
        Me.lblSinkTemp.Bounds = New Rectangle(160, 68, 80, 16)
        Me.Label30.Bounds = New Rectangle(8, 90, 150, 16)
        Me.Label30.Text = "Spot"
        Me.lblSpotTemp.Bounds = New Rectangle(160, 90, 80, 16)
        Me.Label31.Bounds = New Rectangle(8, 112, 150, 16)
        Me.Label31.Text = "Ambient"
        Me.lblAmbTemp.Bounds = New Rectangle(160, 112, 80, 16)
        Me.Label40.Bounds = New Rectangle(8, 134, 150, 16)
        Me.Label40.Text = "Calibration"
        Me.lblCalTemp.Bounds = New Rectangle(160, 134, 80, 16)
        Me.Label43.Bounds = New Rectangle(8, 156, 150, 16)
        Me.Label43.Text = "Target, first point"
        Me.lblTarget_temp_first_point.Bounds = New Rectangle(160, 156, 80, 16)
        Me.Label1.Bounds = New Rectangle(8, 178, 150, 16)
        Me.Label1.Text = "Target, second point"
        Me.lblTarget_temp_second_point.Bounds = New Rectangle(160, 178, 80, 16)
        Me.grpCurrentTemps.Controls.AddRange(New Control() {Me.Label34, Me.lblLensTemp, Me.Label35, Me.lblSensorTemp, Me.Label36, Me.lblSinkTemp, Me.Label30, Me.lblSpotTemp, Me.Label31, Me.lblAmbTemp, Me.Label40, Me.lblCalTemp, Me.Label43, Me.lblTarget_temp_first_point, Me.Label1, Me.lblTarget_temp_second_point})
        '
        'GroupBox12
        Me.ch_isPowerDown.Bounds = New Rectangle(8, 20, 280, 20)
        Me.ch_isPowerDown.Text = "Power down"
        Me.ch_isPowerDown.AutoCheck = False
        Me.ch_isDisplayWarning.Bounds = New Rectangle(8, 44, 280, 20)
        Me.ch_isDisplayWarning.Text = "Display warning"
        Me.ch_isDisplayWarning.AutoCheck = False
        Me.ch_isDisplayThermometer.Bounds = New Rectangle(8, 68, 280, 20)
        Me.ch_isDisplayThermometer.Text = "Display thermometer"
        Me.ch_isDisplayThermometer.AutoCheck = False
        Me.GroupBox12.Controls.AddRange(New Control() {Me.ch_isPowerDown, Me.ch_isDisplayWarning, Me.ch_isDisplayThermometer})
        '
        'GroupBox10
        Me.chPeltier_on.Bounds = New Rectangle(8, 22, 200, 20)
        Me.chPeltier_on.Text = "Peltier on"
        Me.Label2.Bounds = New Rectangle(8, 50, 180, 16)
        Me.Label2.Text = "Peltier too hot (deg C)"
        Me.numPeltier_too_hot_temp.Bounds = New Rectangle(200, 46, 64, 21)
        Me.numPeltier_too_hot_temp.Minimum = Integer.MinValue
        Me.numPeltier_too_hot_temp.Maximum = Integer.MaxValue
        Me.Label3.Bounds = New Rectangle(8, 76, 180, 16)
        Me.Label3.Text = "Heatsink too hot (deg C)"
        Me.numHeatsink_too_hot_temp.Bounds = New Rectangle(200, 72, 64, 21)
        Me.numHeatsink_too_hot_temp.Minimum = Integer.MinValue
        Me.numHeatsink_too_hot_temp.Maximum = Integer.MaxValue
        Me.Label19.Bounds = New Rectangle(8, 104, 180, 16)
        Me.Label19.Text = "ULIS 30 deg reference (mV)"
        Me.numUlis_30deg_ref_val.Bounds = New Rectangle(200, 98, 80, 56)
        Me.GroupBox10.Controls.AddRange(New Control() {Me.chPeltier_on, Me.Label2, Me.numPeltier_too_hot_temp, Me.Label3, Me.numHeatsink_too_hot_temp, Me.Label19, Me.numUlis_30deg_ref_val})
        '
        'GroupBox6
        Me.Label18.Bounds = New Rectangle(8, 24, 180, 16)
        Me.Label18.Text = "Warning threshold (%)"
        Me.numHumidityWarningThreshold.Bounds = New Rectangle(200, 20, 64, 21)
        Me.numHumidityWarningThreshold.Minimum = Integer.MinValue
        Me.numHumidityWarningThreshold.Maximum = Integer.MaxValue
        Me.Label7.Bounds = New Rectangle(8, 50, 180, 16)
        Me.Label7.Text = "Reset threshold (%)"
        Me.numHumidityResetThreshold.Bounds = New Rectangle(200, 46, 64, 21)
        Me.numHumidityResetThreshold.Minimum = Integer.MinValue
        Me.numHumidityResetThreshold.Maximum = Integer.MaxValue
        Me.GroupBox6.Controls.AddRange(New Control() {Me.Label18, Me.numHumidityWarningThreshold, Me.Label7, Me.numHumidityResetThreshold})
        '
        'GroupBox3
        Me.lblUpper.Bounds = New Rectangle(140, 24, 50, 16)
        Me.lblUpper.Text = "Upper"
        Me.numUpper.Bounds = New Rectangle(192, 20, 60, 21)
        Me.numUpper.Maximum = 255
        Me.numUpper.UpperLimit = 255
        Me.numUpper.LowerLimit = 1
        Me.numUpper.Value = 100
        Me.lblLower.Bounds = New Rectangle(8, 24, 50, 16)
        Me.lblLower.Text = "Lower"
        Me.numLower.Bounds = New Rectangle(60, 20, 60, 21)
        Me.numLower.Maximum = 255
        Me.numLower.UpperLimit = 255
        Me.numLower.LowerLimit = 1
        Me.numLower.Value = 40
        Me.GroupBox3.Controls.AddRange(New Control() {Me.lblUpper, Me.numUpper, Me.lblLower, Me.numLower})
        '
        'GroupBox17
        Me.Label8.Bounds = New Rectangle(8, 24, 90, 16)
        Me.Label8.Text = "Serial number"
        Me.numSerialNum.Bounds = New Rectangle(100, 20, 72, 21)
        Me.numSerialNum.Minimum = Integer.MinValue
        Me.numSerialNum.Maximum = Integer.MaxValue
        Me.btnSerialNumApply.Bounds = New Rectangle(180, 18, 110, 26)
        Me.btnSerialNumApply.Text = "Apply"
        Me.GroupBox17.Controls.AddRange(New Control() {Me.Label8, Me.numSerialNum, Me.btnSerialNumApply})
        '
        'GroupBox25
        Me.chResetCounter.Bounds = New Rectangle(8, 20, 280, 20)
        Me.chResetCounter.Text = "Run-time counter"
        Me.chResetAmbient.Bounds = New Rectangle(8, 44, 280, 20)
        Me.chResetAmbient.Text = "Highest ambient temperature"
        Me.chResetHeatsink.Bounds = New Rectangle(8, 68, 280, 20)
        Me.chResetHeatsink.Text = "Highest heatsink temperature"
        Me.chResetHumidity.Bounds = New Rectangle(8, 92, 280, 20)
        Me.chResetHumidity.Text = "Highest humidity"
        Me.chResetInternal.Bounds = New Rectangle(8, 116, 280, 20)
        Me.chResetInternal.Text = "Highest internal temperature"
        Me.chResetLensTemp.Bounds = New Rectangle(8, 140, 280, 20)
        Me.chResetLensTemp.Text = "Highest lens temperature"
        Me.chResetSensorTemp.Bounds = New Rectangle(8, 164, 280, 20)
        Me.chResetSensorTemp.Text = "Highest sensor temperature"
        Me.chResetColdStarts.Bounds = New Rectangle(8, 188, 280, 20)
        Me.chResetColdStarts.Text = "Number of cold starts"
        Me.btnResetRecords.Bounds = New Rectangle(8, 216, 136, 26)
        Me.btnResetRecords.Text = "Reset Selected"
        Me.btnResetAllRecords.Bounds = New Rectangle(152, 216, 136, 26)
        Me.btnResetAllRecords.Text = "Reset All Records"
        Me.GroupBox25.Controls.AddRange(New Control() {Me.chResetCounter, Me.chResetAmbient, Me.chResetHeatsink, Me.chResetHumidity, Me.chResetInternal, Me.chResetLensTemp, Me.chResetSensorTemp, Me.chResetColdStarts, Me.btnResetRecords, Me.btnResetAllRecords})
        '
        'GroupBox26
        Me.btnResetMicro.Bounds = New Rectangle(8, 20, 136, 26)
        Me.btnResetMicro.Text = "Reset Micro"
        Me.btnEraseDSP.Bounds = New Rectangle(152, 20, 136, 26)
        Me.btnEraseDSP.Text = "Erase DSP"
        Me.btnBootloader.Bounds = New Rectangle(8, 52, 136, 26)
        Me.btnBootloader.Text = "Bootloader Mode"
        Me.btnNewDspCode.Bounds = New Rectangle(152, 52, 136, 26)
        Me.btnNewDspCode.Text = "Upload DSP Code"
        Me.btnRestoreFactoryDefaults.Bounds = New Rectangle(8, 84, 136, 26)
        Me.btnRestoreFactoryDefaults.Text = "Restore Micro Defaults"
        Me.btn9Hz.Bounds = New Rectangle(152, 84, 136, 26)
        Me.btn9Hz.Text = "9Hz Operation"
        Me.GroupBox26.Controls.AddRange(New Control() {Me.btnResetMicro, Me.btnEraseDSP, Me.btnBootloader, Me.btnNewDspCode, Me.btnRestoreFactoryDefaults, Me.btn9Hz})
        '
        'GroupBox23
        Me.txtBuildStatus.Bounds = New Rectangle(8, 18, 444, 124)
        Me.GroupBox23.Controls.AddRange(New Control() {Me.txtBuildStatus})
        '
        'grpInt
        Me.optCalIntShort.Bounds = New Rectangle(8, 20, 80, 20)
        Me.optCalIntShort.Text = "Short"
        Me.optCalIntLong.Bounds = New Rectangle(92, 20, 80, 20)
        Me.optCalIntLong.Text = "Long"
        Me.grpInt.Controls.AddRange(New Control() {Me.optCalIntShort, Me.optCalIntLong})
        '
        'GroupBox39
        Me.numHours.Bounds = New Rectangle(8, 18, 56, 21)
        Me.numHours.Maximum = 23
        Me.GroupBox39.Controls.AddRange(New Control() {Me.numHours})
        '
        'GroupBox40
        Me.numMinutes.Bounds = New Rectangle(8, 18, 56, 21)
        Me.numMinutes.Maximum = 59
        Me.GroupBox40.Controls.AddRange(New Control() {Me.numMinutes})
        '
        'GroupBox41
        Me.numSeconds.Bounds = New Rectangle(8, 18, 56, 21)
        Me.numSeconds.Maximum = 59
        Me.GroupBox41.Controls.AddRange(New Control() {Me.numSeconds})
        '
        'pnlMoveCursor
        Me.pnlNorth.Bounds = New Rectangle(44, 4, 32, 32)
        Me.pnlNorth.BackColor = Color.SteelBlue
        Me.pnlWest.Bounds = New Rectangle(4, 44, 32, 32)
        Me.pnlWest.BackColor = Color.SteelBlue
        Me.pnlEast.Bounds = New Rectangle(84, 44, 32, 32)
        Me.pnlEast.BackColor = Color.SteelBlue
        Me.pnlSouth.Bounds = New Rectangle(44, 84, 32, 32)
        Me.pnlSouth.BackColor = Color.SteelBlue
        Me.pnlMoveCursor.Controls.AddRange(New Control() {Me.pnlNorth, Me.pnlWest, Me.pnlEast, Me.pnlSouth})
        '
        'menus
        Me.MenuItem4.Text = "&File"
        Me.MenuItem1.Text = "&Log"
        Me.MainMenu.MenuItems.AddRange(New MenuItem() {Me.MenuItem4, Me.MenuItem1})
        Me.mItemRefresh.Text = "&Refresh"
        Me.mItemOpenFile.Text = "&Open Settings..."
        Me.mItemSaveFile.Text = "&Save Settings..."
        Me.MenuItem7.Text = "-"
        Me.mItemExit.Text = "E&xit"
        Me.MenuItem4.MenuItems.AddRange(New MenuItem() {Me.mItemRefresh, Me.mItemOpenFile, Me.mItemSaveFile, Me.MenuItem7, Me.mItemExit})
        Me.mItmEnableLog.Text = "&Enable Logging"
        Me.mItmLog.Text = "&View Log"
        Me.MenuItem1.MenuItems.AddRange(New MenuItem() {Me.mItmEnableLog, Me.mItmLog})
        Me.cntxtmnuGetTestData.Text = "Get Test Data"
        Me.cntxtmnuPreviewTestDataFile.Text = "Preview Test Data File"
        Me.cntxtmnuClearTestDataFile.Text = "Clear Test Data File"
        Me.MenuItem9.Text = "-"
        Me.cntxtmnuLostYourTestdata.Text = "Lost Your Test Data?"
        Me.cntxtmnuHelp.Text = "Help"
        Me.contextMnuTECless.MenuItems.AddRange(New MenuItem() {Me.cntxtmnuGetTestData, Me.cntxtmnuPreviewTestDataFile, Me.cntxtmnuClearTestDataFile, Me.MenuItem9, Me.cntxtmnuLostYourTestdata, Me.cntxtmnuHelp})
        Me.cntMnuPreviewAllModesSettingsItmPreview.Text = "Preview All Modes Settings"
        Me.cntMnuPreviewAllModesSettings.MenuItems.AddRange(New MenuItem() {Me.cntMnuPreviewAllModesSettingsItmPreview})
        Me.mnuGoTo.Text = "Go To"
        Me.mnuRestore.Text = "Restore"
        Me.pixelContextMenu.MenuItems.AddRange(New MenuItem() {Me.mnuGoTo, Me.mnuRestore})
        Me.timerCursor.Interval = 200
        Me.timerRTC.Interval = 1000
        '
        'frmEngineering
        Me.engineeringTab.Bounds = New Rectangle(4, 4, 792, 520)
        Me.btnSave.Bounds = New Rectangle(596, 528, 200, 28)
        Me.btnSave.Text = "Save All Settings to Camera"
        Me.ClientSize = New Size(800, 582)
        Me.Controls.AddRange(New Control() {Me.engineeringTab, Me.btnSave})
        Me.Menu = Me.MainMenu
        Me.ContextMenu = Me.contextMnuTECless
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Engineering Mode"
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
