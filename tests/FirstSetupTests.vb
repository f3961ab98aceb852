Imports System.IO
Imports System.Reflection
Imports TIC
Imports Utilities.TicBuild

''' <summary>
''' The Camera First Setup pieces, run against the stand-in camera through the main window's link.
''' </summary>
Public Class FirstSetupTests

    Private Shared Sub connect()
        GuiFactory.getInstance().Show()
        Application.DoEvents()
        Assert.NotNull(Notify.TicCmdObj)
    End Sub

    ''' <summary>
    ''' Runs act on the first open form that passes test; a modal dialog's loop keeps the timer going.
    ''' </summary>
    Private Shared Sub onDialog(ByVal test As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim found As Form = Nothing
                                   For Each f As Form In Application.OpenForms
                                       If test(f) Then found = f
                                   Next
                                   If found IsNot Nothing Then
                                       timer.Stop()
                                       act(found)
                                   End If
                               End Sub
        timer.Start()
    End Sub

    Private Shared Sub click(ByVal f As Form, ByVal buttonName As String)
        CType(f.Controls.Find(buttonName, True)(0), Button).PerformClick()
    End Sub

    Private Shared Function invoke(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    <Fact>
    Public Sub BuildTypeLoadsTheConfigurationFileIntoBothDisplaySets()
        connect()
        Dim file As String = Path.GetTempFileName()
        ' Engineering format; "Date and Time" is a display row and an authorisation row.
        IO.File.WriteAllLines(file, New String() {"cam(Argus 4 HR320) Initialisation file,", "", "Parameter,Setting,Auto generated comment,", _
            "Group - Show on Camera Display,", "Date and Time,True,", "Training Bar,False,", "Group - End,", _
            "Group - Screen Colour Settings,", "Brightness,2,", "Text Colour,1,0 - Black,", ",,1 - White,", "Group - End,", _
            "Group - Authorisation,", "Date and Time,False,", "Zoom x4,False,", "Group - End,", _
            "Group - Misc,", "Temperature Units,Celsius,", "Camera Language,German,", "Group - End,"})
        Try
            Config.customInitFilePath = file
            Dim buildType As New frmProductionTicBuildType
            buildType.loadDisplaySettingConfigFile()
            Assert.True(buildType.ticBuildVerdict)
            For Each customer As Boolean In New Boolean() {True, False}
                Dim ds As DisplaySettings = Notify.TicCmdObj.getDisplaySettings(customer)
                Assert.True(ds.DateTime)
                Assert.False(ds.DateTimeAuthorisation)
                Assert.False(ds.TempBar)
                Assert.False(ds.ZoomX4Authorisation)
                Assert.Equal(2, ds.Brightness)
                Assert.Equal(DisplaySettings.COLOUR.WHITE, ds.TextColour)
                Assert.Equal(DisplaySettings.TEMP_UNITS.CENTIGRADE, ds.TempUnits)
                Assert.Equal(DisplaySettings.CAMERA_LANGUAGES.GERMAN, ds.CameraLanguage)
            Next
        Finally
            Notify.TicCmdObj.restoreDisplayDefaults(True)
            Notify.TicCmdObj.restoreDisplayDefaults(False)
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub CameraDefaultsApplyTheBuildsCalibrationRatesAndHistogramLimits()
        connect()
        Dim limits As New ArrayList
        Dim calibration As New CalibrationParameters
        Config.model = "P7150"
        Notify.TicCmdObj.setDynamicCalOn(False)
        Call New commonCalls().setHistogramLimits(0, 100)

        Call New UpdateCameraDefaults().defaults()

        calibration.refresh()
        Assert.Equal(New Integer() {3, 10, 30, 30}, New Integer() {calibration.Dynamic_rate_one, calibration.Dynamic_rate_two, calibration.Dynamic_rate_three, calibration.Dynamic_rate_four})
        Notify.TicCmdObj.getHistogramLimits(limits)
        Assert.Equal(New Integer() {1000, 3200}, New Integer() {limits(0) * 256 + limits(1), limits(2) * 256 + limits(3)})
    End Sub

    <Fact>
    Public Sub ProductionDefaultsPutBackStartingValuesAndIpAddress()
        connect()
        Dim workingDir As String = gui.WorkingDir
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Try
            gui.WorkingDir = dir
            Config.model = "P7150"
            IO.File.WriteAllLines(Path.Combine(dir, "setStartingValue.ini"), New String() {"Set Starting Values Initialisation file,", "", "Mode,FID,SKIM,Peltier,", "Mode 0,12000,9000,600,"})
            IO.File.WriteAllLines(Path.Combine(dir, "vellatix_Argus4_ip.ini"), New String() {"cam Initialisation file,", "", "IP,10.1.2.3,"})
            Notify.TicCmdObj.restoreHardCodedDefaults()

            Dim production As New UpdateProductionDefaults
            production.updateSetStartingValuesDefault()
            production.updateDSPparameters()

            Dim mode As New ModeParameters
            Dim temperature As New TemperatureParameters
            Dim dsp As New DSPParameters
            mode.refresh()
            temperature.refresh()
            dsp.refresh()
            Assert.Equal(New Integer() {12000, 9000, 600}, New Integer() {mode.Vfid_mode0, mode.Vskimming_mode0, temperature.Ulis_30deg_ref_val})
            Assert.Equal(New Integer() {10, 1, 2, 3}, New Integer() {dsp.IP_address_byte0_MSB, dsp.IP_address_byte1, dsp.IP_address_byte2, dsp.IP_address_byte3_LSB})
        Finally
            gui.WorkingDir = workingDir
            Notify.TicCmdObj.restoreHardCodedDefaults()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub SensorSetupAndModeCalibrationMarkTheirResults()
        connect()
        Dim setupResult As New Button
        Dim calibrationResult As New Button With {.Visible = True}
        Dim sealedCamera As New frmProductionSetupSealedCamera
        Config.model = "P7130"

        onDialog(Function(f) TypeOf f Is RALLEREX.frmProductionSetHistogramTest, Sub(f) click(f, "btnClose"))
        sealedCamera.sensorSetup(0, setupResult, calibrationResult)

        Assert.Equal("PASS", setupResult.Text)
        Assert.False(calibrationResult.Visible)
        Assert.True(sealedCamera.setSensorBiase(0))
    End Sub

    <Fact>
    Public Sub ViewReportMarksTheOperatorsVerdict()
        connect()
        Dim setup As New frmProductionSetupSubAssembly
        For Each verdict As String In New String() {"PASS", "FAIL"}
            Dim button As String = IIf(verdict = "PASS", "btnReportCorrect", "btnReportIncorrect")
            onDialog(Function(f) TypeOf f Is frmProductionViewReportTest, Sub(f) click(f, button))
            invoke(setup, "btnViewReport_Click", Nothing, EventArgs.Empty)
            Assert.Equal(verdict, setup.Controls.Find("btnViewReportResult", True)(0).Text)
        Next
    End Sub

    <Fact>
    Public Sub SplashIsSentInQuartersAsTheCustomSplash()
        connect()
        Dim splash As New frmCameraSplash
        Notify.TicCmdObj.eraseDSPSplash(True)
        splash.SplashImage = New Bitmap(320, 240)

        splash.mItmCustomSend_Click(Nothing, Nothing)

        Assert.True(Notify.TicCmdObj.splashSaved(True))
    End Sub

    <Fact>
    Public Sub MissingOrWrongSizedSplashGivesTheCodesOwnMessage()
        connect()
        Dim workingDir As String = gui.WorkingDir
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "Production", "Splash")).FullName
        Dim message As String = Nothing
        Dim readMessage As Action(Of Form) = Sub(f)
                                                 message = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                                 f.Close()
                                             End Sub
        Dim isMessageBox As Func(Of Form, Boolean) = Function(f) f.GetType().Name = "MessageBoxForm"
        Try
            gui.WorkingDir = Path.GetDirectoryName(Path.GetDirectoryName(dir))
            Config.model = "P7130"
            Dim setup As New frmProductionSetupSubAssembly

            onDialog(isMessageBox, readMessage)
            Assert.False(CBool(invoke(setup, "setSplash")))
            Assert.Contains("CustomSplash.bmp", message)

            Call New Bitmap(100, 100).Save(Path.Combine(dir, "CustomSplash.bmp"), Imaging.ImageFormat.Bmp)
            Call New Bitmap(320, 240).Save(Path.Combine(dir, "DefaultSplash_HR320.bmp"), Imaging.ImageFormat.Bmp)
            onDialog(isMessageBox, readMessage)
            Assert.False(CBool(invoke(setup, "setSplash")))
            Assert.Equal("Custom Splash Incorrect Size", message)
        Finally
            gui.WorkingDir = workingDir
            Directory.Delete(Path.GetDirectoryName(Path.GetDirectoryName(dir)), True)
        End Try
    End Sub

End Class
