' Prepares a camera for production by resetting it to defaults, showing its calibration voltages,
' temperature reference and serial number for editing, and writing them back. On load, the camera
' is reset to hard-coded and production defaults, display settings are adjusted for certain
' models, and the spinners are filled from the status report, mode 0 parameters and temperature
' parameters. For one model, a starting-values CSV then overrides those spinner values. Saving
' sends bias levels, Peltier controller values, a MAC derived from the serial number, the serial
' number and display settings to the camera, then reads everything back. The test flag, exposed as
' testResult, records the build verdict from load, the outcome of a save, or a cancel.
Imports Utilities
Imports Utilities.TicBuild

Namespace TIC
Public Class frmProductionStartingValuesTest

    ''' <summary>
    ''' These Peltier values are assigned only by readTemperatureSettings and passed back unchanged
    ''' by applyCalibVolts, so they carry the camera's own values through a save.
    ''' </summary>
    Dim numPeltier_too_hot_temp As Integer
    Dim numHeatsink_too_hot_temp As Integer
    Dim chPeltier_on As Boolean
    ''' <summary>
    ''' Localized message box titles and popup texts are looked up here from TIC.LanguageStrings in
    ''' the assembly that holds gui.
    ''' </summary>
    Dim LocRM As New Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)
    ''' <summary>
    ''' Backing field for testResult; the caller reads it after the form closes.
    ''' </summary>
    Dim test As Boolean


    ''' <summary>
    ''' Builds the form state from the camera. Any SiLabsException shows the error, leaves test
    ''' False and closes the form; other exception types are not caught here.
    ''' </summary>
    Private Sub frmStartingValues_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ticBuildObj As New frmProductionTicBuildType
        Dim UpdateDefaultsObj As UpdateCameraDefaults
        Dim setStartingValuatesList As New ArrayList
        Dim GenStartingValuesObj As New frmGenerateSetStartingValue
        Dim StatusReportData As New ArrayList

        ' Conversion types and limits are set before any Counts or Value is assigned below. The
        ' serial range 1..65535 fits the unsigned 16-bit word read from the status report, so a
        ' serial of 0 is flagged by doValidate.
        numVfid.FIDIni()
        numVSkimming.SkimIni()
        Me.numVfid.ConversionType = New Conversion.Fid
        Me.numVSkimming.ConversionType = New Conversion.Skimming
        Me.iniUlis_30deg_refSpinner()
        Me.numSerialNum.UpperLimit = 65535
        Me.numSerialNum.LowerLimit = 1

        Try
            Cursor.Current = Cursors.WaitCursor
            ' Hard-coded defaults are restored first and then overlaid by UpdateCameraDefaults, so
            ' the camera starts from a known state before any value is read back.
            Notify.TicCmdObj.restoreHardCodedDefaults()
            UpdateDefaultsObj = New UpdateCameraDefaults
            UpdateDefaultsObj.defaults()
            If Config.model = "P7130" Or Config.model = "P7150" Or Config.model = "P7050" Or Config.model = "P7040" Or _
            Config.model = "P7109" Or Config.model = "P7225" Or Config.model = "P7250" Then
                ' Both the False and True display settings are restored, the same pair that
                ' setDisplaySettings and saveDisplaySettings use elsewhere.
                Notify.TicCmdObj.restoreDisplayDefaults(False)
                Notify.TicCmdObj.restoreDisplayDefaults(True)
            End If
            If Config.model = "P7225" Or Config.model = "P7250" Then   'Attempt to set the display to show -50..+190 C. 
                ticBuildObj.loadDisplaySettingConfigFile()             'Load the Class files with the configration(.ini) file
                Dim DisplaySettingsObj As DisplaySettings
                DisplaySettingsObj = Notify.TicCmdObj.getDisplaySettings(True)   'Gets the full ZOOM Display setting object
                DisplaySettingsObj.ZoomX4 = False       'Modifies the value(property), sets the display to x1 not x4
                Notify.TicCmdObj.setDisplaySettings(True, DisplaySettingsObj.compile) 'compile all the settings and send them to the camera
                DisplaySettingsObj = Notify.TicCmdObj.getDisplaySettings(False)  'Gets the non-zoom display setting object
                DisplaySettingsObj.ZoomX4 = False    'Modifies the value, sets the display to x1 not x4
                Notify.TicCmdObj.setDisplaySettings(False, DisplaySettingsObj.compile) 'compile all the settings and send them to the camera.
            End If

            If Config.model = "P7150" Or Config.model = "P7050" Or Config.model = "P7040" Then
                ticBuildObj.loadDisplaySettingConfigFile()   'Load the Class files with the configration(.ini) file
            End If
            Notify.TicCmdObj.iniStatusReportDefault(True)    'Initialize the settings in the status report class object 
            StatusReportData = Notify.TicCmdObj.getStatusReport()  'Retrieve the status report class object 
            ' The serial number is the unsigned word made from status report items 12 and 13.
            Me.numSerialNum.Value = CType(Conversion.DataType.unsignedWordToInt(CByte(StatusReportData.Item(12)), CByte(StatusReportData.Item(13))), Decimal) 'Get the Status Report
            Dim updatePDefaultsObj As New UpdateProductionDefaults
            updatePDefaultsObj.updateSetStartingValuesDefault()  'Load the Class files with the configration(.ini) file
            updatePDefaultsObj.updateDSPparameters()    'update the DSPparameters
            Me.readCalibrationSettings()
            Me.readTemperatureSettings()
            ' For this model, the CSV values replace those just read by readCalibrationSettings
            ' and readTemperatureSettings. Items 1 to 3 are used, and item 0 is not read here.
            If Config.model = "P7150" Then
                setStartingValuatesList.Clear()
                setStartingValuatesList = GenStartingValuesObj.LoadSetStartingValuesCSV  'Load and read SetStartingValues.Csv(For Production).
                numVfid.Counts = CType(setStartingValuatesList(1), Integer)
                numVSkimming.Counts = CType(setStartingValuatesList(2), Integer)
                numUlis_30deg_ref_val.Counts = CType(setStartingValuatesList(3), Integer)
            End If
            Me.Refresh()
            ' doValidate marks an out-of-range serial, which btnSave_Click then checks through
            ' IsOutofRange.
            numSerialNum.doValidate()     'Initial check if the number that is in the window is within bounds
            Cursor.Current = Cursors.Default

            ' test mirrors the build object's verdict, so a successful load alone does not make
            ' testResult True.
            If ticBuildObj.ticBuildVerdict = False Then
                Me.test = False
            Else
                Me.test = True
            End If
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Me.test = False
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' The reference spinner takes its millivolt limits from the Range constants, with ticks and
    ''' small steps of 100 and large steps of 200.
    ''' </summary>
    Private Sub iniUlis_30deg_refSpinner()
        Me.numUlis_30deg_ref_val.ConversionType = New Conversion.UlisRefPoint
        Me.numUlis_30deg_ref_val.MilliVoltsMax = CType(Range.ULIS_REF_UPPER, Integer)
        Me.numUlis_30deg_ref_val.MilliVoltsMin = CType(Range.ULIS_REF_LOWER, Integer)
        Me.numUlis_30deg_ref_val.TrackBarTickFrequency = 100
        Me.numUlis_30deg_ref_val.TrackBarSmallChange = 100
        Me.numUlis_30deg_ref_val.TrackBarLargeChange = 200

    End Sub

    ''' <summary>
    ''' Switching to mode 0 before refresh makes ModeParameters read mode-0 values. The camera stays
    ''' in mode 0 afterwards, and the group caption shows the mode it reports.
    ''' </summary>
    Private Sub readCalibrationSettings()
        Dim ModeParamsObj As New ModeParameters

        Notify.TicCmdObj.setCameraMode(0)        'Sets the mode to 0(BEU)
        ModeParamsObj.refresh()
        grpCalVolts.Text = "Mode " + ModeParamsObj.CurrentMode.ToString + " Specific Settings"
        numVfid.Counts = ModeParamsObj.Vfid_mode0
        numVSkimming.Counts = ModeParamsObj.Vskimming_mode0
    End Sub

    ''' <summary>
    ''' Copies the temperature parameters. Only the reference value goes to a spinner, while the
    ''' other three are kept in fields for the next save.
    ''' </summary>
    Private Sub readTemperatureSettings()
        Dim temp As New TemperatureParameters
        temp.refresh()
        numUlis_30deg_ref_val.Counts = temp.Ulis_30deg_ref_val
        numPeltier_too_hot_temp = temp.Peltier_too_hot_temp
        numHeatsink_too_hot_temp = temp.Heatsink_too_hot_temp
        chPeltier_on = temp.Peltier_on
    End Sub
   
    ''' <summary>
    ''' The reference setting is sent twice in different scales. setBiasLevels gets counts
    ''' recomputed from the spinner's volts by Conversion.Peltier, while setPeltierController gets
    ''' the spinner's own Counts. saveCurrentSettings then stores both commands' values.
    ''' </summary>
    Private Sub applyCalibVolts()
        Dim ModeParamsObj As New ModeParameters
        Dim PeltierConvObj As New Conversion.Peltier
        Dim Ulis30DegPeltierVolts As Integer
        Dim Ulis30DegPeltierCnts As Integer

        ModeParamsObj.refresh()
        Ulis30DegPeltierVolts = numUlis_30deg_ref_val.VoltsValue
        Ulis30DegPeltierCnts = PeltierConvObj.calcCounts(Ulis30DegPeltierVolts)
        Notify.TicCmdObj.setBiasLevels( _
        numVfid.Counts, numVSkimming.Counts, Ulis30DegPeltierCnts)  'Sets the new values values in the Camera one -time command
        Notify.TicCmdObj.setPeltierController( _
        chPeltier_on, numPeltier_too_hot_temp, numHeatsink_too_hot_temp, numUlis_30deg_ref_val.Counts) 'Setting Ulis_30deg_ref_val in the temp on time cmd
        Notify.TicCmdObj.saveCurrentSettings()
    End Sub

    ''' <summary>
    ''' The MAC comes from the current serial number plus two fixed bytes, with byteE always 0 and
    ''' byteU chosen by model. The IP bytes are copied from DSPParameters in order from MSB to LSB.
    ''' </summary>
    Private Sub applyNetworkSettings()
        Dim mac_listl As New ArrayList
        Dim ipAdrListl As New ArrayList
        Dim byteE As Byte = &H0
        Dim byteU As Byte
        Dim INIDspParams As New DSPParameters
        INIDspParams.refresh()

        ' Each listed model has its own byteU, and any model not listed gets &H5.
        If Config.model = "P7130" Then
            byteU = &H4
        ElseIf Config.model = "P7150" Then
            byteU = &H8
        ElseIf Config.model = "P7225" Then
            byteU = &H7
        ElseIf Config.model = "P7250" Then
            byteU = &H6
        ElseIf Config.model = "P7050" Or Config.model = "P7040" Then
            byteU = &H9
        Else
            byteU = &H5
        End If

        Network.MacAddress.generateMACfromSerialNum(CType(Me.numSerialNum.Value, Integer), mac_listl, byteE, byteU)
        ipAdrListl.Add(INIDspParams.IP_address_byte0_MSB)
        ipAdrListl.Add(INIDspParams.IP_address_byte1)
        ipAdrListl.Add(INIDspParams.IP_address_byte2)
        ipAdrListl.Add(INIDspParams.IP_address_byte3_LSB)
        
        Notify.TicCmdObj.setMAC_IP_Address(mac_listl, ipAdrListl, False)
    End Sub

    ''' <summary>
    ''' A save is blocked while any of the four spinners is out of range. The balloon then explains
    ''' why, and the form stays open.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim statusReportList As New ArrayList

        If (numVfid.IsOutofRange Or numVSkimming.IsOutofRange Or _
            numUlis_30deg_ref_val.IsOutofRange Or numSerialNum.IsOutofRange) = True Then        'Checks if the user enter Out-of-bound values
            Me.btnSave.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
            Me.btnSave.BalloonContent = "Change value(s) that are showing error state."
            Me.btnSave.showBalloonHelp()
        Else
            Try
                Cursor.Current = Cursors.WaitCursor
                ' Calibration, network, serial and both display settings are sent first. The
                ' status report is then forced to update and saved, and every value is read back
                ' so the form shows what the camera now holds.
                applyCalibVolts()
                applyNetworkSettings()
                Notify.TicCmdObj.setSerialNumber(CType(numSerialNum.Value, Integer))
                Notify.TicCmdObj.saveDisplaySettings(True)
                Notify.TicCmdObj.saveDisplaySettings(False)
                Notify.TicCmdObj.forceStatusReportUpdate()
                Notify.TicCmdObj.saveCurrentSettings()
                statusReportList = Notify.TicCmdObj.getStatusReport()
                Me.numSerialNum.Value = CType(Conversion.DataType.unsignedWordToInt(CByte(statusReportList.Item(12)), CByte(statusReportList.Item(13))), Decimal) 'Get the Status Report
                Me.readCalibrationSettings()
                Me.readTemperatureSettings()
                Me.Refresh()
                Cursor.Current = Cursors.Default
                TicMessage.PopupMsgBox(LocRM.GetString("SavedToCamera"), 1000)
                ' Only a save that completes without a SiLabsException sets testResult True. The
                ' form closes on both the success and the failure path.
                Me.testResult = True
            Catch ex As SiLabsException
                Me.testResult = False
                Cursor.Current = Cursors.Default
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                Me.Close()
            End Try
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reports test to the caller, and the save and cancel handlers set it through this property.
    ''' </summary>
    Public Property testResult() As Boolean
        Get
            Return Me.test
        End Get

        Set(ByVal Value As Boolean)
            test = Value
        End Set
    End Property

    ''' <summary>
    ''' Cancel always leaves testResult False, whatever the load set.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
        Me.testResult = False
    End Sub

End Class
End Namespace
