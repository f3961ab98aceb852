Imports System.IO
Imports System.Reflection
Imports TIC
Imports Utilities.TicBuild

''' <summary>
''' The Camera First Setup steps, each run from its button (or the piece it runs) against the stand-in
''' camera, with the operator's answers given in the dialogs they open.
''' </summary>
Public Class FirstSetupTests

    ''' <summary>
    ''' This shows the main window, lets its load run, and requires the command object that every
    ''' step uses.
    ''' </summary>
    Private Shared Sub connect()
        GuiFactory.getInstance().Show()
        Application.DoEvents()
        Assert.NotNull(Notify.TicCmdObj)
    End Sub

    ''' <summary>
    ''' Runs act once on the last visible open form that passes test and has no modal box (a pop-up
    ''' of its own Load) above it; a modal dialog's loop keeps the timer going.
    ''' </summary>
    Friend Shared Sub onDialog(ByVal test As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        ' Forms are scanned from the newest back to the oldest, so a dialog is found before the
        ' windows beneath it.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim forms As FormCollection = Application.OpenForms
                                   For i As Integer = forms.Count - 1 To 0 Step -1
                                       If forms(i).Visible AndAlso test(forms(i)) Then
                                           ' The timer is stopped before act runs, because act may
                                           ' itself open a modal dialog that blocks this tick. A
                                           ' running timer would then re-enter the handler.
                                           timer.Stop()
                                           act(forms(i))
                                           Return
                                       End If
                                       ' A visible modal form that fails the test ends this tick's
                                       ' scan. For example, a message box raised during the
                                       ' target's Load hides the target until the box is closed.
                                       If forms(i).Visible AndAlso forms(i).Modal Then Return
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Private Shared Sub onDialog(ByVal formName As String, ByVal buttonText As String)
        ' A form matches on either its Name or its type name.
        onDialog(Function(f) f.Name = formName Or f.GetType().Name = formName, Sub(f) click(f, buttonText))
    End Sub

    ''' <summary>
    ''' Clicks the button named, or on a message box the one with that text.
    ''' </summary>
    Friend Shared Sub click(ByVal f As Form, ByVal button As String)
        ' Direct children are checked first for a button whose text, with ampersands removed,
        ' equals the argument, so "&Yes" matches "Yes". Otherwise the name is searched through
        ' nested controls, and a missing name throws.
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = button Then CType(c, Button).PerformClick() : Return
        Next
        CType(f.Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    Private Shared Function mark(ByVal f As Form, ByVal name As String) As String
        Dim c As Control = f.Controls.Find(name, True)(0)
        ' A hidden result mark reads as an empty string, so a step that never ran matches neither
        ' verdict.
        Return IIf(c.Visible, c.Text, "")
    End Function

    Private Shared Function invoke(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' This calls a non-public instance method by reflection. If no method has that name,
        ' GetMethod returns Nothing and the call throws.
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Opens Camera First Setup and runs its USB setup, which enables the other steps.
    ''' </summary>
    Private Shared Function openSetup() As frmProductionSetupSubAssembly
        connect()
        Dim setup As New frmProductionSetupSubAssembly
        setup.Show()
        Application.DoEvents()
        ' This is armed before the USB click and closes the first frmEEPROM window that appears.
        onDialog(Function(f) TypeOf f Is frmEEPROM, Sub(f) f.Close())
        click(setup, "btnUSBTest")
        Return setup
    End Function

    ''' <summary>
    ''' A camera settings file in the engineering window's format; "Date and Time" is a display row
    ''' and an authorisation row.
    ''' </summary>
    Private Shared Function configFile(ByVal dir As String) As String
        ' A random name gives each call its own file, which the caller deletes.
        Dim file As String = Path.Combine(dir, Path.GetRandomFileName() & ".csv")
        ' The BuildType test expects these rows to load as follows. Date and Time is True for
        ' display but False for authorisation. Training Bar gives TempBar False. Brightness is 2.
        ' Text Colour 1 gives BLACK. Zoom x4 gives authorisation False. Celsius gives CENTIGRADE
        ' and German gives GERMAN.
        IO.File.WriteAllLines(file, New String() {"cam(Argus 4 HR320) Initialisation file,", "", "Parameter,Setting,Auto generated comment,", _
            "Group - Show on Camera Display,", "Date and Time,True,", "Training Bar,False,", "Group - End,", _
            "Group - Screen Colour Settings,", "Brightness,2,", "Text Colour,1,0 - White,", ",,1 - Black,", "Group - End,", _
            "Group - Authorisation,", "Date and Time,False,", "Zoom x4,False,", "Group - End,", _
            "Group - Misc,", "Temperature Units,Celsius,", "Camera Language,German,", "Group - End,"})
        Return file
    End Function

    <Fact>
    Public Sub BuildTypeLoadsTheConfigurationFileIntoBothDisplaySets()
        connect()
        Dim file As String = configFile(Path.GetTempPath())
        Try
            ' loadDisplaySettingConfigFile reads its file from this Config setting.
            Config.customInitFilePath = file
            Dim buildType As New frmProductionTicBuildType
            buildType.loadDisplaySettingConfigFile()
            Assert.True(buildType.ticBuildVerdict)
            ' Both display sets, customer True and False, must receive identical values.
            For Each customer As Boolean In New Boolean() {True, False}
                Dim ds As DisplaySettings = Notify.TicCmdObj.getDisplaySettings(customer)
                Assert.True(ds.DateTime)
                Assert.False(ds.DateTimeAuthorisation)
                Assert.False(ds.TempBar)
                Assert.False(ds.ZoomX4Authorisation)
                Assert.Equal(2, ds.Brightness)
                Assert.Equal(DisplaySettings.COLOUR.BLACK, ds.TextColour)
                Assert.Equal(DisplaySettings.TEMP_UNITS.CENTIGRADE, ds.TempUnits)
                Assert.Equal(DisplaySettings.CAMERA_LANGUAGES.GERMAN, ds.CameraLanguage)
            Next
        Finally
            ' Both sets are restored to their defaults so later tests start from the camera's
            ' defaults.
            Notify.TicCmdObj.restoreDisplayDefaults(True)
            Notify.TicCmdObj.restoreDisplayDefaults(False)
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' Set Starting Values on the TECless build reads the two files shipped beside the program, and
    ''' the Starting Values dialog's load puts their values into the camera. The files are given
    ''' values the camera's defaults lack, then put back as shipped.
    ''' </summary>
    <Fact>
    Public Sub StartingValuesLoadPutsTheShippedFilesValuesIntoTheCamera()
        Dim setup As frmProductionSetupSubAssembly = openSetup()
        ' These are the real files in the working directory. Their bytes are kept so Finally can
        ' write them back exactly as shipped.
        Dim files As String() = {Path.Combine(gui.WorkingDir, "setStartingValue.ini"), Path.Combine(gui.WorkingDir, "vellatix_Argus4_ip.ini")}
        Dim values As String() = {"Mode 0,12000,9000,600,", "IP,127.0.0.2,"}
        Dim shipped(1)() As Byte
        Dim config As String = configFile(Path.GetTempPath())
        Try
            For i As Integer = 0 To 1
                shipped(i) = IO.File.ReadAllBytes(files(i))
                Dim lines As String() = IO.File.ReadAllLines(files(i))
                lines(lines.Length - 1) = values(i)
                IO.File.WriteAllLines(files(i), lines)
            Next
            onDialog(Function(f) TypeOf f Is frmProductionTicBuildType, Sub(f)
                                                                            ' The build-type dialog is given the temporary
                                                                            ' configuration file.
                                                                            f.Controls.Find("txtConfigFile", True)(0).Text = config
                                                                            click(f, "btnOK")
                                                                        End Sub)
            ' Cancel is clicked, so whatever ends up in the camera comes only from the dialog's
            ' load.
            onDialog("frmProductionStartingValuesTest", "btnCancel")
            click(setup, "btnSetStartingValues")

            Dim mode As New ModeParameters
            Dim temperature As New TemperatureParameters
            Dim dsp As New DSPParameters
            mode.refresh()
            temperature.refresh()
            dsp.refresh()
            ' The values are compared as arrays so one assertion reports all three.
            Assert.Equal(New Integer() {12000, 9000, 600}, New Integer() {mode.Vfid_mode0, mode.Vskimming_mode0, temperature.Ulis_30deg_ref_val})
            Assert.Equal(New Integer() {127, 0, 0, 2}, New Integer() {dsp.IP_address_byte0_MSB, dsp.IP_address_byte1, dsp.IP_address_byte2, dsp.IP_address_byte3_LSB})
        Finally
            For i As Integer = 0 To 1
                ' The null guard means that if reading stopped partway, only the files actually
                ' read are written back.
                If shipped(i) IsNot Nothing Then IO.File.WriteAllBytes(files(i), shipped(i))
            Next
            Notify.TicCmdObj.restoreHardCodedDefaults()
            setup.Close()
            IO.File.Delete(config)
        End Try
    End Sub

    <Fact>
    Public Sub UsbSetupFindsTheModelFromTheCamerasIdsAndEnablesTheSteps()
        ' The model is cleared so that the assertion below proves the USB setup found it.
        Config.model = ""
        Dim setup As frmProductionSetupSubAssembly = openSetup()
        Try
            Assert.Equal("PASS", mark(setup, "btnUSBsetupResult"))
            Assert.Equal("P7150", Config.model)
            Assert.True(setup.Controls.Find("btnSetStartingValues", True)(0).Enabled)
            Assert.Equal(ConnectionState.State.connected, ConnectionState.CurrentState)
        Finally
            setup.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ResetReportVideoAndFocusMarkTheOperatorsAnswers()
        Dim setup As frmProductionSetupSubAssembly = openSetup()
        Try
            ' Each step is answered pass first, then fail, so every mark has to change from PASS
            ' to FAIL.
            For Each pass As Boolean In New Boolean() {True, False}
                Dim verdict As String = IIf(pass, "PASS", "FAIL")
                ' A message box is matched by its type name and answered by button text.
                onDialog("MessageBoxForm", IIf(pass, "Yes", "No"))
                click(setup, "btnResetRunTime")
                Assert.Equal(verdict, mark(setup, "btnResetCntrResult"))
                onDialog("frmProductionViewReportTest", IIf(pass, "btnReportCorrect", "btnReportIncorrect"))
                click(setup, "btnViewReport")
                Assert.Equal(verdict, mark(setup, "btnViewReportResult"))
                onDialog("MessageBoxForm", IIf(pass, "Yes", "No"))
                click(setup, "btnStreamVideo")
                Assert.Equal(verdict, mark(setup, "btnStreamVideoResult"))
                onDialog("frmProductionMeasureFocusTest", IIf(pass, "btnPass", "btnFail"))
                click(setup, "btnFocusCamera")
                Assert.Equal(verdict, mark(setup, "btnFocusCameraResult"))
            Next
            Dim report As ArrayList = Notify.TicCmdObj.getStatusReport()
            Assert.Equal(0, CInt(report(11)))
            ' After the focus step the camera must be zoomed out again.
            Assert.False(Notify.TicCmdObj.getDisplaySettings(True).ZoomX2)
        Finally
            setup.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SensorSetupReviewsTheHistogramAndEnablesModeCalibration()
        Dim setup As frmProductionSetupSubAssembly = openSetup()
        Try
            onDialog("frmProductionSetHistogramTest", "btnClose")
            click(setup, "btnMode0SensorSetup")
            Assert.Equal("PASS", mark(setup, "btnMode0SensorSetupResult"))
            Assert.True(setup.Controls.Find("btnMode0Test", True)(0).Enabled)

            ' The calibration prompt is answered No.
            onDialog("MessageBoxForm", "No")
            click(setup, "btnMode0Test")
            Assert.Equal("PASS", mark(setup, "btnMode0Result"))

            ' The camera stops answering before the biases are written: the window says so, still
            ' closes, and the step fails. The window's Load ends in a pop-up, so this waits for the
            ' window to be shown.
            onDialog(Function(f) f.Controls.OfType(Of Label)().Any(Function(l) l.Text = "Mode Initialisation Complete."),
                     Sub(box)
                         ' Last() picks the newest histogram window, the one whose Load raised
                         ' this box. Hooking Shown delays the failure setup until that window is
                         ' actually displayed.
                         Dim review As Form = Application.OpenForms.OfType(Of RALLEREX.frmProductionSetHistogramTest)().Last()
                         AddHandler review.Shown, Sub()
                                                      ' Closing the USB connection makes the camera stop
                                                      ' answering before the biases are written.
                                                      GuiFactory.getInstance().getNotifier().USBConnectionObj.close()
                                                      ' This is armed before the write click, because the
                                                      ' error box it answers is modal.
                                                      onDialog("MessageBoxForm", "OK")
                                                      click(review, "btnCalibVoltsWrite")
                                                  End Sub
                     End Sub)
            click(setup, "btnMode0SensorSetup")
            Assert.Equal("FAIL", mark(setup, "btnMode0SensorSetupResult"))
        Finally
            ' The connection is reopened in Finally so later tests can still reach the camera.
            GuiFactory.getInstance().getNotifier().connect(False)
            setup.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExitWritesBackTheMode0BiasesAndCloses()
        Dim setup As frmProductionSetupSubAssembly = openSetup()
        ' Parameters are refreshed only after Exit, so they show what Exit wrote for mode 0.
        Dim mode As New ModeParameters
        Try
            click(setup, "btnExit")
            Assert.False(setup.Visible)
            mode.refresh()
            Assert.Equal(New Integer() {0, 12287, 13404}, New Integer() {mode.CurrentMode, mode.Vfid_mode0, mode.Vskimming_mode0})
        Finally
            setup.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The custom build with no custom splash sends the default splash only, which keeps this short.
    ''' </summary>
    <Fact>
    Public Sub StartingValuesTakeTheBuildAndFileThenSendTheSplashAndSaveTheSerialNumber()
        Dim setup As frmProductionSetupSubAssembly = openSetup()
        ' The working directory and model are saved and restored in Finally, because both are
        ' shared settings.
        Dim workingDir As String = gui.WorkingDir
        Dim model As String = Config.model
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Try
            ' Pointing the working directory at the temporary folder makes the step read the
            ' splash and IP files created below.
            gui.WorkingDir = dir
            Config.model = "P7130"
            Config.customSplashScreenPath = ""
            ' CreateDirectory makes both folder levels. The 320 by 240 default splash goes where
            ' the step looks for it.
            Call New Bitmap(320, 240).Save(Directory.CreateDirectory(Path.Combine(dir, "Production", "Splash")).FullName & "/DefaultSplash_HR320.bmp", Imaging.ImageFormat.Bmp)
            IO.File.WriteAllLines(Path.Combine(dir, "vellatix_Argus4_ip.ini"), New String() {"cam Initialisation file,", "", "IP,127.0.0.1,"})
            ' The splash is erased first, so splashSaved(False) can only be true if this step sent
            ' it.
            Notify.TicCmdObj.eraseDSPSplash(False)
            onDialog(Function(f) TypeOf f Is frmProductionTicBuildType, Sub(f)
                                                                            f.Controls.Find("cmbBuild", True)(0).Text = "P7130CUSTOM"
                                                                            ' The configuration file is created inside the
                                                                            ' temporary folder, so the recursive delete removes
                                                                            ' it.
                                                                            f.Controls.Find("txtConfigFile", True)(0).Text = configFile(dir)
                                                                            click(f, "btnOK")
                                                                        End Sub)
            onDialog(Function(f) TypeOf f Is frmProductionStartingValuesTest, Sub(f)
                                                                                  ' Serial 4321 is saved and read back from report
                                                                                  ' bytes 12 and 13 as 16 * 256 + 225.
                                                                                  CType(f.Controls.Find("numSerialNum", True)(0), NumericUpDown).Value = 4321
                                                                                  click(f, "btnSave")
                                                                              End Sub)
            click(setup, "btnSetStartingValues")

            Assert.Equal("PASS", mark(setup, "btnStartingValuesResult"))
            Assert.True(Notify.TicCmdObj.splashSaved(False))
            Dim report As ArrayList = Notify.TicCmdObj.getStatusReport()
            Assert.Equal(4321, CInt(report(12)) * 256 + CInt(report(13)))
        Finally
            gui.WorkingDir = workingDir
            Config.model = model
            setup.Close()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub MissingOrWrongSizedSplashGivesTheCodesOwnMessage()
        connect()
        Dim workingDir As String = gui.WorkingDir
        ' The folder is temp/random/Production/Splash. Going up two levels gives temp/random,
        ' which becomes the working directory.
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "Production", "Splash")).FullName
        Dim message As String = Nothing
        Dim readMessage As Action(Of Form) = Sub(f)
                                                 ' The text is read from the box's private
                                                 ' msgbox_text field. Closing the box then lets
                                                 ' setSplash return.
                                                 message = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                                 f.Close()
                                             End Sub
        Dim isMessageBox As Func(Of Form, Boolean) = Function(f) f.GetType().Name = "MessageBoxForm"
        Dim model As String = Config.model
        Try
            gui.WorkingDir = Path.GetDirectoryName(Path.GetDirectoryName(dir))
            Config.model = "P7130"
            ' The form is built but never shown, and setSplash is called directly through
            ' reflection.
            Dim setup As New frmProductionSetupSubAssembly

            ' This is armed before the call, because the message box is modal and would block it.
            onDialog(isMessageBox, readMessage)
            Assert.False(CBool(invoke(setup, "setSplash")))
            ' With the splash folder empty, the message names the missing CustomSplash.bmp.
            Assert.Contains("CustomSplash.bmp", message)

            ' The custom splash is 100 by 100 while the default beside it is 320 by 240, and
            ' setSplash rejects it with the size message.
            Call New Bitmap(100, 100).Save(Path.Combine(dir, "CustomSplash.bmp"), Imaging.ImageFormat.Bmp)
            Call New Bitmap(320, 240).Save(Path.Combine(dir, "DefaultSplash_HR320.bmp"), Imaging.ImageFormat.Bmp)
            onDialog(isMessageBox, readMessage)
            Assert.False(CBool(invoke(setup, "setSplash")))
            Assert.Equal("Custom Splash Incorrect Size", message)
        Finally
            gui.WorkingDir = workingDir
            Config.model = model
            ' Deleting two levels up removes the whole random folder tree.
            Directory.Delete(Path.GetDirectoryName(Path.GetDirectoryName(dir)), True)
        End Try
    End Sub

End Class
