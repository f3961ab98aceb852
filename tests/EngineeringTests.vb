Imports System.IO
Imports System.Reflection
Imports TIC
Imports Utilities.TicBuild

''' <summary>
''' The Engineering window's jobs, tab by tab, opened from the main window's Tools menu against
''' the stand-in camera; values written through a tab are read back by refreshing it.
''' </summary>
Public Class EngineeringTests

    ''' <summary>
    ''' The text of every box answerDialogs has answered, in order; shared by all tests and cleared
    ''' by open, so each test sees only its own.
    ''' </summary>
    Private Shared messages As New List(Of String)
    ''' <summary>
    ''' A test's own handler for the forms that appear: it sees each visible form first and returns
    ''' True when it has dealt with it, which keeps the default answers away from that form.
    ''' </summary>
    Private Shared answer As Func(Of Form, Boolean)
    ''' <summary>
    ''' A Windows Forms timer, so it ticks only while a message loop runs, inside a modal box's own
    ''' loop or during DoEvents and wait; that is what lets a test click a button that opens a modal
    ''' box and still get the box answered.
    ''' </summary>
    Private Shared watcher As Timer
    ''' <summary>
    ''' Found in OpenForms after the menu click, then read by ctl for every control a test touches.
    ''' </summary>
    Private Shared eng As frmEngineering

#Region "Helpers"
    Private Shared Sub open(ByVal tab As String)
        ' Showing the main window and pumping messages lets it finish loading, after which the
        ' shared TicCmdObj is expected to exist.
        GuiFactory.getInstance().Show()
        Application.DoEvents()
        Assert.NotNull(Notify.TicCmdObj)
        messages.Clear()
        answer = Nothing
        ' The timer and its handler are made once and reused, so the handler is never attached
        ' twice.
        If watcher Is Nothing Then
            watcher = New Timer With {.Interval = 50}
            AddHandler watcher.Tick, AddressOf answerDialogs
        End If
        watcher.Start()
        ' Searches each top-level menu for the item whose text, mnemonic included, is exactly
        ' "&Engineering..." and clicks it.
        For Each menu As MenuItem In GuiFactory.getInstance().Menu.MenuItems
            For Each item As MenuItem In menu.MenuItems
                If item.Text = "&Engineering..." Then item.PerformClick()
            Next
        Next
        ' The click gives no reference to the window, so it is found by type; if several are open,
        ' the last one listed is kept.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmEngineering Then eng = CType(f, frmEngineering)
        Next
        ' The tab is picked through ctl like any other control, so its name must match the
        ' window's own.
        ctl("engineeringTab").SelectedTab = CType(ctl(tab), TabPage)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Closes the window as the user does (it hides), with nothing left to save.
    ''' </summary>
    Private Shared Sub finish()
        ' Cleared before Close so the window has no pending change to offer; with one pending,
        ' ExitWithAChangePendingSavesItWhenAnsweredYes shows a question is asked.
        SaveSettingsPending.State = False
        eng.Close()
        Application.DoEvents()
        ' The timer stops only after the close has been pumped, so a box raised while closing is
        ' still answered.
        watcher.Stop()
    End Sub

    ''' <summary>
    ''' Answers the modal boxes: the test's own answer first, then message boxes (Yes/OK) and the
    ''' timed pop-ups, whose texts are kept in messages.
    ''' </summary>
    Private Shared Sub answerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        ' A copy is walked because closing a form inside the loop would change OpenForms itself.
        For Each f As Form In New ArrayList(Application.OpenForms)
            ' Hidden forms are skipped; the test's handler runs before the defaults, and a True
            ' from it skips them.
            If Not f.Visible OrElse (answer IsNot Nothing AndAlso answer(f)) Then Continue For
            ' Message boxes are matched by their internal type name, and their text is read from
            ' the private msgbox_text field by reflection, since the form offers no public way to
            ' get it.
            If f.GetType().Name = "MessageBoxForm" Then
                messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                ' Setting DialogResult closes a modal form; boxes titled "Factory Calibration" get
                ' OK and every other box Yes.
                f.DialogResult = IIf(f.Text = "Factory Calibration", DialogResult.OK, DialogResult.Yes)
            ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.Count = 2 Then
                messages.Add(f.Controls(1).Text)
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Types fileName into an open or save file dialog and presses its Open/Save button.
    ''' </summary>
    Friend Shared Function fileDialog(ByVal f As Form, ByVal fileName As String) As Boolean
        ' The dialog's window is reached through its private owner field; a form whose owner is
        ' not a FileDialog returns False, so a handler can try fileDialog first and fall through
        ' to its own checks.
        Dim owner As FieldInfo = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
        If owner Is Nothing OrElse Not TypeOf owner.GetValue(f) Is FileDialog Then Return False
        Dim dialog As Object = owner.GetValue(f)
        ' Reads a named private field of FileDialog from this dialog, as a Control.
        Dim field As Func(Of String, Control) = Function(name) CType(GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Control)
        field("fileNameComboBox").Text = fileName
        CType(field("openSaveButton"), Button).PerformClick()
        Return True
    End Function

    Private Shared Function ctl(ByVal name As String) As Object
        ' Reads a control by name from a non-public instance property of the window; a misspelt
        ' name gives Nothing from GetProperty, and the call then throws.
        Return GetType(frmEngineering).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(eng, Nothing)
    End Function

    Private Shared Sub click(ByVal name As String)
        Dim item As Object = ctl(name)
        ' Menu items are clicked without checks; any other control must be enabled and visible,
        ' else the test fails naming it, and it must be a Button for the cast below.
        If TypeOf item Is MenuItem Then
            CType(item, MenuItem).PerformClick()
        Else
            Assert.True(CType(item, Control).Enabled AndAlso CType(item, Control).Visible, name & " can't be clicked")
            CType(item, Button).PerformClick()
        End If
        ' Pumps messages so anything the click queues is handled before the test's next step.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' finish runs in the Finally, so a failing assertion still closes the window and stops the
    ''' timer before the next test.
    ''' </summary>
    Private Shared Sub onTab(ByVal tab As String, ByVal job As Action)
        open(tab)
        Try
            job()
        Finally
            finish()
        End Try
    End Sub

    Private Shared Sub refresh()
        click("mItemRefresh")
    End Sub

    ' Spinners hold a Value, the voltage trackers their Counts.
    Private Shared Function num(ByVal name As String) As Decimal
        Dim item As Object = ctl(name)
        ' Late bound: anything derived from NumericUpDown, VoltageSpinner included, gives its
        ' Value, so a VoltageSpinner yields millivolts; any other control is asked for Counts.
        Return If(TypeOf item Is NumericUpDown, item.Value, item.Counts)
    End Function

    Private Shared Sub setNum(ByVal name As String, ByVal value As Decimal)
        Dim item As Object = ctl(name)
        ' Same split as num; the Decimal is converted to Integer when a control's Counts takes it.
        If TypeOf item Is NumericUpDown Then item.Value = value Else item.Counts = value
    End Sub

    ''' <summary>
    ''' Switches auto sensitivity from the Calibration tab, which enables or disables the manual
    ''' calibration controls.
    ''' </summary>
    Private Shared Sub autoSensitivity(ByVal enable As Boolean)
        ' The box is set first and the button pressed after it, so the click acts on the new
        ' state.
        ctl("chFactAutoMode").Checked = enable
        click("btnCalAutoSense")
    End Sub
    Private Shared Sub wait(ByVal ms As Integer)
        ' Keeps the message loop running, so this test's timer and the window's own timers fire,
        ' with a 20 ms sleep between pumps to avoid a busy loop.
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' A mouse click on a control that has no PerformClick (picture boxes, check boxes).
    ''' </summary>
    Private Shared Sub clickControl(ByVal c As Control)
        ' OnClick is protected, so it is invoked by reflection; it raises Click alone, with no
        ' mouse down or up.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Presses (OnMouseDown) or releases (OnMouseUp) the left button over a control.
    ''' </summary>
    Private Shared Sub mouse(ByVal name As String, ByVal handler As String)
        ' A single left click at (5, 5) in the control's own coordinates.
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl(name), New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>
    ''' The grid's rows as "row,column" of the last two cells, one a line.
    ''' </summary>
    Private Shared Function gridText(ByVal grid As DataGrid) As String
        Dim lines As New List(Of String)
        ' Rows are read through the grid's CurrencyManager so they come in the grid's order; a row
        ' whose last two cells are 7 and 9 gives the line "7,9".
        For Each item As Object In CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager).List
            Dim row As DataRowView = CType(item, DataRowView)
            Dim cells As Object() = row.Row.ItemArray
            lines.Add(cells(cells.Length - 2).ToString & "," & cells(cells.Length - 1).ToString)
        Next
        Return String.Join(vbLf, lines)
    End Function

    ''' <summary>
    ''' The checksum of an Intel HEX record, the byte sum modulo 256 negated: for "00000001" the sum
    ''' is 1 and the result "FF", the end record's checksum, while a sum of 0 gives "00" through the
    ''' outer Mod.
    ''' </summary>
    Private Shared Function hexSum(ByVal record As String) As String
        Dim sum As Integer = 0
        For i As Integer = 0 To record.Length - 1 Step 2
            sum += Convert.ToInt32(record.Substring(i, 2), 16)
        Next
        Return ((256 - sum Mod 256) Mod 256).ToString("X2")
    End Function

    ''' <summary>
    ''' The command log written while job runs, "" if nothing reached the camera.
    ''' </summary>
    Private Shared Function logged(ByVal job As Action) As String
        ' The old log is deleted first, so whatever the file holds afterwards was written during
        ' job; File.Delete does nothing when the file is absent.
        Dim logFile As String = gui.WorkingDir & "\log.txt"
        IO.File.Delete(logFile)
        ' Logging is switched off in the Finally, so a job that throws does not leave it on for
        ' later tests.
        Log.Enabled = True
        Try
            job()
        Finally
            Log.Enabled = False
        End Try
        If Not IO.File.Exists(logFile) Then Return ""
        Return IO.File.ReadAllText(logFile)
    End Function

    ''' <summary>
    ''' Sets the bias enable bit (bit 4 of register D, the high byte of the gain word) in a mode's
    ''' settings on the camera, the way a legacy setup leaves it.
    ''' </summary>
    Private Shared Sub setBiasEnable(ByVal mode As Integer)
        ' getModeSettings fills data from index 1 with big-endian byte pairs; each pair goes back
        ' as one word, except that the last word's high byte is replaced by &H10, so a data(10) of
        ' 2 becomes &H1002.
        Dim data As New ArrayList
        Notify.TicCmdObj.getModeSettings(mode, data)
        Notify.TicCmdObj.setModeSettings(mode, data(1) * 256 + data(2), data(3) * 256 + data(4), data(5) * 256 + data(6), data(7) * 256 + data(8), &H1000 Or data(10))
    End Sub
#End Region

#Region "Calibration"
    <Fact>
    Public Sub CalibrationAutoSensitivitySwitchesTheManualControls()
        onTab("tabCalibration", Sub()
            autoSensitivity(False)
            Dim modes As New ModeParameters
            ' A separate ModeParameters, refreshed on its own, gives a view of the mode apart from
            ' the window's controls.
            modes.refresh()
            Assert.False(modes.Sensitivity_mode_auto)
            Assert.True(ctl("grpCalVolts").Enabled)
            autoSensitivity(True)
            Assert.False(ctl("grpCalVolts").Enabled)
            Assert.True(ctl("chFactAutoMode").Checked)
        End Sub)
    End Sub

    <Fact>
    Public Sub CalibrationBiasesAndGainWrittenAreReadBack()
        onTab("tabCalibration", Sub()
            autoSensitivity(False)
            ' num gives counts for voltage trackers and values for spinners, so the offsets are in
            ' the control's own unit; the results are kept to compare after the refresh.
            setNum("numVfid", num("numVfid") + 20)
            setNum("numVSkimming", num("numVSkimming") - 30)
            Dim fid As Decimal = num("numVfid"), skim As Decimal = num("numVSkimming")
            ctl("cmbGain").Text = "2"
            click("btnCalibVoltsWrite")
            ' These later edits are never written, so if the refresh shows the written values they
            ' came from the camera and not from the controls.
            ctl("cmbGain").Text = "1"
            setNum("numVfid", fid - 100)
            refresh()
            Assert.Equal(fid, num("numVfid"))
            Assert.Equal(skim, num("numVSkimming"))
            Assert.Equal("2", ctl("cmbGain").Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub CalibrationChangeModeSetsTheCamerasMode()
        onTab("tabCalibration", Sub()
            autoSensitivity(False)
            ' Index 1 of the list is expected to set mode 1, as the label then reports.
            ctl("cmbModeChange").SelectedIndex = 1
            click("btnChangeMode")
            Assert.Equal("Currently in Mode 1", ctl("lblCurrentMode").Text)
            ' A mode the lists do not hold is still read, on this tab and on the Mode tab.
            Notify.TicCmdObj.setCameraMode(3)
            ' Mode 3 was set on the camera directly, apart from the window, so only a read can
            ' show it.
            refresh()
            Assert.Equal("Currently in Mode 3", ctl("lblCurrentMode").Text)
            ' Moving to the Mode tab and back lets each tab read the unlisted mode; picking index
            ' 0 afterwards puts the camera back in mode 0 for later tests.
            ctl("engineeringTab").SelectedTab = CType(ctl("tabMode"), TabPage)
            ctl("engineeringTab").SelectedTab = CType(ctl("tabCalibration"), TabPage)
            ctl("cmbModeChange").SelectedIndex = 0
            click("btnChangeMode")
            Assert.Equal("Currently in Mode 0", ctl("lblCurrentMode").Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub CalibrationFactoryCalibrationRunsBothScenesAndSavesTheTemperatures()
        onTab("tabCalibration", Sub()
            autoSensitivity(False)
            setNum("numCalibColdTemp", 35)
            setNum("numCalibHotTemp", 65)
            ' Declines the frmCustomMsgBox with its No button;
            ' CalibrationLinkLostWhileSavingIsReportedAndTheMicroResetOffered shows that box is
            ' the micro reset offer.
            answer = Function(f)
                         If Not TypeOf f Is frmCustomMsgBox Then Return False
                         CType(f.Controls.Find("btnNo", True)(0), Button).PerformClick()
                         Return True
                     End Function
            click("btnFactoryCal")
            ' The scene prompts and the dead pixel count reach messages through the default
            ' answers, which shows each step ran.
            Assert.Contains("Apply Cold Scene", messages)
            Assert.Contains("Apply Hot Scene", messages)
            Assert.Contains(messages, Function(m) m.StartsWith("Dead Pixel Count = "))
            ' Cold is changed only in the window; the refresh must bring back the 35 the
            ' calibration saved.
            setNum("numCalibColdTemp", 40)
            refresh()
            Assert.Equal(35D, num("numCalibColdTemp"))
            Assert.Equal(65D, num("numCalibHotTemp"))
        End Sub)
    End Sub

    ''' <summary>
    ''' The link lost while the calibration is saved: each failing step is reported and the micro
    ''' reset is still offered.
    ''' </summary>
    <Fact>
    Public Sub CalibrationLinkLostWhileSavingIsReportedAndTheMicroResetOffered()
        onTab("tabCalibration", Sub()
            Dim offered As Boolean = False
            autoSensitivity(False)
            answer = Function(f)
                         ' Once the hot scene prompt has been recorded, the next "Factory
                         ' Calibration" box closes the link but still returns False, so the
                         ' default answer then lets the save go on against a closed link.
                         If f.Text = "Factory Calibration" AndAlso messages.Contains("Apply Hot Scene") Then
                             GuiFactory.getInstance().getNotifier().USBConnectionObj.close()
                         ElseIf TypeOf f Is frmCustomMsgBox Then
                             offered = True
                             CType(f.Controls.Find("btnNo", True)(0), Button).PerformClick()
                             Return True
                         End If
                         Return False
                     End Function
            Try
                click("btnFactoryCal")
            Finally
                ' Reconnecting and leaving calibration in the Finally returns the camera to normal
                ' use for later tests, even if the click throws.
                GuiFactory.getInstance().getNotifier().connect(False)
                Notify.TicCmdObj.simpleExitCal()
            End Try
            Assert.Contains("Failed to exit calibration.", messages)
            Assert.Contains("Failed to read Dead Pixel Count.", messages)
            Assert.True(offered)
        End Sub)
    End Sub

    <Fact>
    Public Sub CalibrationAllModesPreviewPutsEachValueUnderItsHeading()
        onTab("tabCalibration", Sub()
            Dim data As New ArrayList
            ' Mode 1's settings are read before the preview so the file can be compared with them.
            Notify.TicCmdObj.getModeSettings(1, data)
            click("cntMnuPreviewAllModesSettingsItmPreview")
            Dim lines As String() = IO.File.ReadAllLines(gui.WorkingDir & "\TEClessModesSettings.csv")
            Assert.Equal("MODE,Vfid,Vskim,Tint,Vheat,Gain,INTSK", lines(0))
            Dim words As New List(Of String)
            For i As Integer = 1 To 7 Step 2
                words.Add(CStr(data(i) * 256 + data(i + 1)))
            Next
            Assert.StartsWith("1," & String.Join(",", words) & ",", lines(3))
        End Sub)
    End Sub

    ''' <summary>
    ''' The link carries bytes: a temperature wider than one is sent as its low eight bits.
    ''' </summary>
    <Fact>
    Public Sub CalibrationTemperatureWiderThanAByteIsSavedAsItsLowByte()
        onTab("tabCalibration", Sub()
            autoSensitivity(False)
            ' 300 does not fit in a byte, so after the refresh the spinner shows 300 And 255,
            ' which is 44.
            setNum("numCalibColdTemp", 300)
            click("btnTempSave")
            Assert.Contains("Data Saved.", messages)
            refresh()
            Assert.Equal(CDec(300 And 255), num("numCalibColdTemp"))
        End Sub)
    End Sub

    <Fact>
    Public Sub CalibrationDynamicRatesWrittenAreReadBackAndForcedCalibrationIsAcknowledged()
        onTab("tabCalibration", Sub()
            setNum("numDynCalRate1", 10)
            setNum("numDynCalRate4", 80)
            click("btnUpdateDynCalRate")
            ' Changed only in the window; the refresh must restore the 10 that was written.
            setNum("numDynCalRate1", 2)
            refresh()
            Assert.Equal(10D, num("numDynCalRate1"))
            Assert.Equal(80D, num("numDynCalRate4"))
            click("btnDynamicCal")
            Assert.Contains("Acknowledged by Camera.", messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub CalibrationHistogramLimitsAndPositionsWrittenAreReadBack()
        onTab("tabCalibration", Sub()
            setNum("numLowLimit", 1200)
            setNum("numHighLimit", 3000)
            click("btnApplyHistogramLimits")
            setNum("numHorizontalPositiontabCal", 20)
            setNum("numVerticalPositiontabCal", 10)
            click("btnApplyPositions")
            click("btnDisplayHistogram")
            Assert.Contains("Histogram Displayed", messages)
            ' Two values are spoiled locally, so the refresh shows the camera's values for both
            ' the limits and the positions.
            setNum("numLowLimit", 0)
            setNum("numHorizontalPositiontabCal", 0)
            refresh()
            Assert.Equal(1200D, num("numLowLimit"))
            Assert.Equal(3000D, num("numHighLimit"))
            Assert.Equal(20D, num("numHorizontalPositiontabCal"))
            Assert.Equal(10D, num("numVerticalPositiontabCal"))
            click("btnRemoveHistogram")
            Assert.Contains("Histogram Removed", messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub CalibrationLensStateIsSentAndShutterTypeIsReadBack()
        onTab("tabCalibration", Sub()
            ctl("optClosedLens").Checked = True
            click("btnApplyLensState")
            Assert.Contains("Settings successfully applied to the Camera.", messages)
            Dim piezo As Boolean = ctl("radbtnShutterMotorPiezo").Checked
            ' Picks whichever shutter type is not checked now, so the write always changes it and
            ' the read back can tell.
            ctl(IIf(piezo, "radbtnShutterMotorSolenoid", "radbtnShutterMotorPiezo")).Checked = True
            click("btnPiezoMotorControl")
            refresh()
            Assert.Equal(Not piezo, ctl("radbtnShutterMotorPiezo").Checked)
        End Sub)
    End Sub
#End Region

#Region "TECless"
    <Fact>
    Public Sub TeclessSensorParametersWrittenAreReadBack()
        onTab("tabTECless", Sub()
            setNum("numHorizontalPosition", 18)
            ctl("cmbVerticalFlip").Text = "YES"
            setNum("numTint", 200)
            ' The bias enable bit is set on the mode selected in cmbModeChange before Apply is
            ' pressed.
            setBiasEnable(ctl("cmbModeChange").SelectedIndex)
            click("btnApply")
            ' Defaults changes the window only, showing 36; the refresh then brings back the 18
            ' applied before.
            click("btnDefaults")
            Assert.Equal(36D, num("numHorizontalPosition"))
            refresh()
            Assert.Equal(18D, num("numHorizontalPosition"))
            Assert.Equal("YES", ctl("cmbVerticalFlip").Text)
            Assert.Equal(200D, num("numTint"))
        End Sub)
    End Sub

    ''' <summary>
    ''' Get test data appends a row (date, time, then one value a column) whose Vfid and Vskim are
    ''' the current mode's, as the Calibration tab shows them in counts.
    ''' </summary>
    <Fact>
    Public Sub TeclessGetTestDataAppendsARowWithTheCurrentModesBiases()
        onTab("tabTECless", Sub()
            click("cntxtmnuGetTestData")
            Assert.Contains("Test Data Saved.", messages)
            Dim lines As String() = IO.File.ReadAllLines(gui.WorkingDir & "\TEClessTestData.csv")
            Dim row As String() = lines(lines.Length - 1).Split(","c)
            Assert.Equal(lines(0).Split(","c).Length + 1, row.Length)
            ' The Calibration tab is refreshed to read the same mode's biases, in counts, for
            ' comparison with fields 2 and 3 of the row.
            ctl("engineeringTab").SelectedTab = CType(ctl("tabCalibration"), TabPage)
            refresh()
            Assert.Equal(num("numVfid"), CDec(row(2)))
            Assert.Equal(num("numVSkimming"), CDec(row(3)))
        End Sub)
    End Sub
#End Region

#Region "Time and date"
    <Fact>
    Public Sub TimeDateSendsThePcsDateAndShowsTheCamerasClock()
        onTab("tabTimeDate", Sub()
            ' The camera's clock is set far from now, so only a real update can make the later
            ' asserts pass.
            Notify.TicCmdObj.setRTC(New Utilities.Time.Rtc With {.Years = 2001, .Months = 2, .Days = 3, .Hours = 4})
            ctl("chUpdate").Checked = True
            ' With chUpdate ticked the window keeps updating, and 1200 ms of pumped messages gives
            ' that update time to run before the box is cleared.
            wait(1200)
            ctl("chUpdate").Checked = False
            click("btnSendDateTime")
            ' Switching to the camera's clock and updating again shows what the camera now holds,
            ' which must be today's date and the current hour.
            ctl("optCamera").Checked = True
            ctl("chUpdate").Checked = True
            wait(1200)
            ctl("chUpdate").Checked = False
            Assert.Equal(Date.Today, ctl("monthCalendar").SelectionStart.Date)
            Assert.Equal(Date.Now.Hour, CInt(num("numHours")))
            Assert.Equal(Date.Today, Notify.TicCmdObj.getRTC().getDate.Date)
        End Sub)
    End Sub
#End Region

#Region "Display settings"
    <Fact>
    Public Sub DisplayCustomerAndFactorySettingsWrittenAreReadBack()
        onTab("tabDisplaySettings", Sub()
            ' Index 1 is the customer set and 0 the factory set; getDisplaySettings takes True for
            ' the customer set.
            For Each customer As Integer In New Integer() {1, 0}
                ctl("cmbDisplaySettings").SelectedIndex = customer
                Application.DoEvents()
                Dim us As Boolean = ctl("chUSDate").Checked
                ' The temporary write must reach the camera at once; the permanent write then
                ' stores the original date format, and the refresh shows it with brightness index
                ' 1.
                ctl("chUSDate").Checked = Not us
                ctl("cmbBrightness").SelectedIndex = 1
                click("btnDisplayTempWrite")
                Assert.Equal(Not us, Notify.TicCmdObj.getDisplaySettings(customer = 1).DateFormatUS)
                ctl("chUSDate").Checked = us
                click("btnDisplayPermWrite")
                refresh()
                Assert.Equal(us, ctl("chUSDate").Checked)
                Assert.Equal(1, ctl("cmbBrightness").SelectedIndex)
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub DisplayRestoreDefaultsResetsBothSets()
        onTab("tabDisplaySettings", Sub()
            ctl("cmbDisplaySettings").SelectedIndex = 1
            Application.DoEvents()
            Dim training As Boolean = ctl("chTempBarVisible").Checked
            ctl("chTempBarVisible").Checked = Not training
            click("btnDisplayTempWrite")
            refresh()
            Assert.Equal(Not training, ctl("chTempBarVisible").Checked)
            click("btnDisplayRestoreDefault")
            refresh()
            ' After the restore, the customer set's temperature bar must match the factory set's,
            ' and the window must show the same.
            Dim factory As DisplaySettings = Notify.TicCmdObj.getDisplaySettings(False)
            Assert.Equal(factory.TempBar, Notify.TicCmdObj.getDisplaySettings(True).TempBar)
            Assert.Equal(factory.TempBar, ctl("chTempBarVisible").Checked)
        End Sub)
    End Sub

    <Fact>
    Public Sub DisplayFactoryViewIsPermanentlySavedAsCustomerSettings()
        onTab("tabDisplaySettings", Sub()
            Dim customer As DisplaySettings = Notify.TicCmdObj.getDisplaySettings(True)
            ctl("cmbDisplaySettings").SelectedIndex = 0
            Application.DoEvents()
            Dim us As Boolean = ctl("chUSDate").Checked
            ctl("chUSDate").Checked = Not us
            ' The Finally writes back the customer set read at the start, since the copy
            ' overwrites it on the camera.
            Try
                ' The log must show the customer save, and the camera must then hold the toggled
                ' format as customer and the original as factory.
                Assert.Contains("SaveDisplaySettings-Customer", logged(Sub() click("btnCopyDisplaySettings")))
                Assert.Equal(Not us, Notify.TicCmdObj.getDisplaySettings(True).DateFormatUS)
                Assert.Equal(us, Notify.TicCmdObj.getDisplaySettings(False).DateFormatUS)
            Finally
                Notify.TicCmdObj.setDisplaySettings(True, customer.compile())
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub DisplayTextColourShownAndSentIsTheCamerasOwn()
        onTab("tabDisplaySettings", Sub()
            Dim settings As DisplaySettings = Notify.TicCmdObj.getDisplaySettings(True)
            settings.TextColour = DisplaySettings.COLOUR.WHITE
            Notify.TicCmdObj.setDisplaySettings(True, settings.compile)
            ctl("cmbDisplaySettings").SelectedIndex = 1
            refresh()
            Assert.Equal("White", ctl("cmbTextColour").Text)
            ' Black is chosen by its displayed text; the camera must then report COLOUR.BLACK, and
            ' the original set is written back afterwards.
            ctl("cmbTextColour").SelectedItem = "Black"
            click("btnDisplayTempWrite")
            Assert.Equal(DisplaySettings.COLOUR.BLACK, Notify.TicCmdObj.getDisplaySettings(True).TextColour)
            Notify.TicCmdObj.setDisplaySettings(True, settings.compile)
        End Sub)
    End Sub

    <Fact>
    Public Sub DisplayInitialisationFilesGeneratedLoadBackIntoTheTab()
        ' Opened without onTab so the Finally can remove the file and restore the .ini before
        ' finish.
        open("tabDisplaySettings")
        Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".csv")
        Dim ipFile As String = Path.Combine(gui.WorkingDir, "vellatix_Argus4_ip.ini")
        ' Generating rewrites this shipped file, as the NotEqual assert expects, so its bytes are
        ' kept and written back in the Finally.
        Dim shipped As Byte() = IO.File.ReadAllBytes(ipFile)
        Try
            Dim us As Boolean = ctl("chUSDate").Checked
            answer = Function(f) fileDialog(f, file)
            click("btnGenInitFile")
            Assert.True(IO.File.Exists(file))
            Assert.NotEqual(shipped, IO.File.ReadAllBytes(ipFile))
            ' Toggled in the window after generating, so loading the file must put back the value
            ' it was saved with.
            ctl("chUSDate").Checked = Not us
            click("btnLoadInitFile")
            Assert.Equal(us, ctl("chUSDate").Checked)
        Finally
            IO.File.Delete(file)
            IO.File.WriteAllBytes(ipFile, shipped)
            finish()
        End Try
    End Sub
#End Region

#Region "DSP"
    <Fact>
    Public Sub DspSettingsWrittenAreReadBack()
        onTab("tabDSP", Sub()
            Dim high As Decimal = num("numHistogramRangeHigh")
            ' High is lowered by one and written, then put back only in the window, so the refresh
            ' shows whether the camera kept high - 1.
            setNum("numHistogramRangeHigh", high - 1)
            setNum("numTempColWord2", 3700)
            click("btnDspWrite")
            setNum("numHistogramRangeHigh", high)
            refresh()
            Assert.Equal(high - 1, num("numHistogramRangeHigh"))
            Assert.Equal(3700D, num("numTempColWord2"))
        End Sub)
    End Sub
#End Region

#Region "Pixel"
    <Fact>
    Public Sub PixelKilledIsListedAndRestored()
        onTab("tabPixel", Sub()
            ' Correction mode is entered first; Review then goes to row 8, column 9, and releasing
            ' the mouse over pnlNorth is expected to move the row to 7.
            click("cmdEnterCorrection")
            setNum("numRows", 8)
            setNum("numCols", 9)
            click("btnReview")
            mouse("pnlNorth", "OnMouseUp")
            Assert.Equal(7D, num("numRows"))
            ' The killed pixel is expected in the grid as "7,9"; numRows is zeroed so that GoTo
            ' must set it back.
            click("btnKillPixel")
            setNum("numRows", 0)
            Dim grid As DataGrid = ctl("killPixDataGrid")
            ' The grid row index is the line's position in gridText, which lists rows in the
            ' grid's order.
            Dim row As Integer = Array.IndexOf(gridText(grid).Split(CChar(vbLf)), "7,9")
            Assert.True(row >= 0)
            ' The pointer over a row picks the pixel for the grid's menu.
            Dim cell As Rectangle = grid.GetCellBounds(row, 1)
            ' A move two pixels inside the cell's corner, with no button held, is how the row
            ' under the pointer is picked.
            GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.None, 0, cell.X + 2, cell.Y + 2, 0)})
            click("mnuGoTo")
            Assert.Equal(7D, num("numRows"))
            click("mnuRestore")
            Assert.Contains("Restored", messages)
            ' After the restore the grid must no longer hold "7,9".
            Assert.DoesNotContain("7,9", gridText(grid))
            click("cmdExitCorrection")
        End Sub)
    End Sub

    <Fact>
    Public Sub PixelDeadPixelsAreRead()
        onTab("tabPixel", Sub()
            ' The pixel is killed on the camera directly, read back through the tab, and restored
            ' at the end so the camera keeps no extra dead pixel.
            Notify.TicCmdObj.killPixel(5, 6)
            click("readDeadpix")
            Assert.Contains("Dead Pixels successfully read.", messages)
            Assert.Contains("5,6", gridText(ctl("deadPixDataGrid")))
            Notify.TicCmdObj.restorePixel(5, 6)
        End Sub)
    End Sub

    ''' <summary>
    ''' The camera hears the step past the edge; the window stops at its spinner's limit.
    ''' </summary>
    <Fact>
    Public Sub PixelEastHeldStopsAtTheLastColumnWithNoMessage()
        onTab("tabPixel", Sub()
            click("cmdEnterCorrection")
            ' Cleared after entering correction so only texts raised by the held button count.
            messages.Clear()
            setNum("numCols", 318)
            ' Starts one short of 319 and holds for 700 ms, long enough for repeated steps, so the
            ' hold runs into the spinner's limit.
            mouse("pnlEast", "OnMouseDown")
            wait(700)
            mouse("pnlEast", "OnMouseUp")
            Assert.Equal(319D, num("numCols"))
            Assert.Empty(messages)
            click("cmdExitCorrection")
        End Sub)
    End Sub
#End Region

#Region "Mode"
    <Fact>
    Public Sub ModeBiasesAndGainsWrittenAreReadBack()
        onTab("tabMode", Sub()
            ' Manual sensitivity must be sent before the bias group is enabled, which the next
            ' assert checks.
            ctl("chSensitivity_mode_auto").Checked = False
            click("btnModesSensitivity")
            Assert.True(ctl("grpBias1").Enabled)
            Dim fid As Decimal = num("FidMode1")
            setNum("FidMode1", fid + 50)
            ctl("cmbGainMode2ModesTab").Text = "2"
            ' Mode 2, whose gain is changed here, gets the bias enable bit set on the camera
            ' before the write.
            setBiasEnable(2)
            click("btnModeWrite")
            setNum("FidMode1", fid)
            refresh()
            Assert.Equal(fid + 50, num("FidMode1"))
            Assert.Equal("2", ctl("cmbGainMode2ModesTab").Text)
            ' Mode 2 is applied and checked through a separate ModeParameters, then mode 0 is
            ' applied again so later tests start there.
            ctl("cmbModes").SelectedIndex = 2
            click("btnModesApply")
            Dim modes As New ModeParameters
            modes.refresh()
            Assert.Equal(2, CInt(modes.CurrentMode))
            ctl("cmbModes").SelectedIndex = 0
            click("btnModesApply")
        End Sub)
    End Sub

    ''' <summary>
    ''' On the TECless build the camera's current mode gets its own biases.
    ''' </summary>
    <Fact>
    Public Sub ModeWriteOnTeclessBuildGivesTheCurrentModeItsOwnBiases()
        ' Config.model is shared, so it is saved and restored in the Finally around the forced
        ' build.
        Dim model As String = Config.model
        Config.model = "P7150"
        Try
            onTab("tabMode", Sub()
                ctl("chSensitivity_mode_auto").Checked = False
                click("btnModesSensitivity")
                ctl("cmbModes").SelectedIndex = 2
                click("btnModesApply")
                ' The trackers take millivolts through VoltsValue; mode 2 is the current mode and
                ' mode 0 is not, and after the refresh all four values must be as written.
                ctl("FidMode2").VoltsValue = 2200 : ctl("SkimMode2").VoltsValue = 4400
                ctl("FidMode0").VoltsValue = 2650 : ctl("SkimMode0").VoltsValue = 4500
                click("btnModeWrite")
                refresh()
                Assert.Equal(New Integer() {2200, 4400, 2650, 4500}, New Integer() {ctl("FidMode2").VoltsValue, ctl("SkimMode2").VoltsValue, ctl("FidMode0").VoltsValue, ctl("SkimMode0").VoltsValue})
                ctl("cmbModes").SelectedIndex = 0
                click("btnModesApply")
            End Sub)
        Finally
            Config.model = model
        End Try
    End Sub
#End Region

#Region "Network"
    <Fact>
    Public Sub NetworkAddressesAndStreamingWrittenAreReadBack()
        onTab("tabNetwork", Sub()
            ' The address byte is first applied temporarily as 77, then the original is applied
            ' permanently, each step checked by a refresh.
            Dim ip As Decimal = num("numIPaddress_byte3_LSB")
            setNum("numIPaddress_byte3_LSB", 77)
            click("btnTempNetworkApply")
            refresh()
            Assert.Equal(77D, num("numIPaddress_byte3_LSB"))
            setNum("numIPaddress_byte3_LSB", ip)
            click("btnNetworkApply")
            refresh()
            Assert.Equal(ip, num("numIPaddress_byte3_LSB"))
            ' Streaming is toggled the same way: a temporary change, then the original saved
            ' permanently.
            Dim streaming As Boolean = ctl("chMPEG4StreamingVideo").Checked
            ctl("chMPEG4StreamingVideo").Checked = Not streaming
            click("btnTempStreamingVideo")
            refresh()
            Assert.Equal(Not streaming, ctl("chMPEG4StreamingVideo").Checked)
            ctl("chMPEG4StreamingVideo").Checked = streaming
            click("btnStreamingVideo")
            refresh()
            Assert.Equal(streaming, ctl("chMPEG4StreamingVideo").Checked)
        End Sub)
    End Sub
#End Region

#Region "Temperature"
    <Fact>
    Public Sub TemperatureSettingsWrittenAreReadBack()
        onTab("tabTemp", Sub()
            Dim warning As Decimal = num("numHumidityWarningThreshold")
            ' The threshold is lowered by 5 and written, then restored only in the window, so the
            ' refresh shows the camera's value.
            setNum("numHumidityWarningThreshold", warning - 5)
            setNum("numPeltier_too_hot_temp", 55)
            click("btnApplyTempSettings")
            setNum("numHumidityWarningThreshold", warning)
            refresh()
            Assert.Equal(warning - 5, num("numHumidityWarningThreshold"))
            Assert.Equal(55D, num("numPeltier_too_hot_temp"))
        End Sub)
    End Sub

    ''' <summary>
    ''' A value outside the spinner's limits is refused with the button's own balloon, and no
    ''' command reaches the camera (the command log stays empty).
    ''' </summary>
    <Fact>
    Public Sub TemperatureOutOfRangeValueIsRefusedAndNothingIsSent()
        onTab("tabTemp", Sub()
            Dim spinner As TicControlLibrary.TicSpinner = ctl("numHumidityWarningThreshold")
            ' Value may pass UpperLimit because TicSpinner's limits are kept apart from Maximum;
            ' the refresh afterwards puts back the camera's in-range value.
            spinner.Value = spinner.UpperLimit + 1
            ' An empty log shows nothing reached the camera, and the button's balloon title
            ' carries the refusal.
            Assert.Equal("", logged(Sub() click("btnApplyTempSettings")))
            Assert.Equal("Cannot Proceed Value(s) Out of Range", ctl("btnApplyTempSettings").BalloonTitle)
            refresh()
            Assert.False(spinner.IsOutofRange)
        End Sub)
    End Sub
#End Region

#Region "System"
    <Fact>
    Public Sub SystemSerialNumberIsSetAndTheMacFollowsIt()
        onTab("tabSystem", Sub()
            Dim serial As Decimal = num("numSerialNum")
            setNum("numSerialNum", serial + 1)
            ' The MAC dialog is answered by ticking chk320TECless through OnClick; returning True
            ' keeps the defaults off that form.
            answer = Function(f)
                         If Not TypeOf f Is frmMACaddressProductType Then Return False
                         clickControl(f.Controls.Find("chk320TECless", True)(0))
                         Return True
                     End Function
            click("btnSerialNumApply")
            Assert.Contains("Saved", messages)
            setNum("numSerialNum", 0)
            refresh()
            Assert.Equal(serial + 1, num("numSerialNum"))
            Dim mac As New ArrayList
            ' The expected MAC is made from serial + 1 by the same helper, and its byte 5 must
            ' match what a refreshed DSPParameters reports.
            Utilities.Network.MacAddress.generateMACfromSerialNum(CInt(serial + 1), mac, 0, 8)
            Dim dsp As New DSPParameters
            dsp.refresh()
            Assert.Equal(CInt(mac(5)), CInt(dsp.Mac_address_byte5_LSB))
        End Sub)
    End Sub

    <Fact>
    Public Sub SystemRecordsAreReset()
        onTab("tabSystem", Sub()
            ' The status report is refreshed first; after resetting all records, its element 11
            ' must be 0.
            Notify.TicCmdObj.forceStatusReportUpdate()
            ctl("chResetColdStarts").Checked = True
            click("btnResetRecords")
            Assert.Contains("Requested records have been reset.", messages)
            click("btnResetAllRecords")
            Assert.Contains("All records have been reset.", messages)
            Assert.Equal(0, CInt(Notify.TicCmdObj.getStatusReport()(11)))
        End Sub)
    End Sub

    ''' <summary>
    ''' The upload validates the file and sends it block by block, each burnt for 5 s; two blocks
    ''' acknowledged show the run, then Cancel stops it, leaving the program still incomplete. A file
    ''' whose segment lies outside the image fails first, and the form takes the next file.
    ''' </summary>
    <Fact>
    Public Sub SystemEraseDspIsReportedAndUploadSendsTheFileBlockByBlock()
        open("tabSystem")
        Dim hexFile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".hex")
        ' The segment record (0x9000 is segment 0), one data record and the end record.
        IO.File.WriteAllLines(hexFile, New String() {":020000049000" & hexSum("020000049000"), ":0400000001020304" & hexSum("0400000001020304"), ":00000001FF"})
        ' The same records, but with segment A000 in place of 9000, which the upload must reject.
        Dim outside As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".hex")
        IO.File.WriteAllLines(outside, New String() {":02000004A000" & hexSum("02000004A000"), ":0400000001020304" & hexSum("0400000001020304"), ":00000001FF"})
        Dim giveUp As Date = Date.Now.AddMinutes(2)
        Dim counted As String = Nothing
        Dim stage As Integer = 0
        Try
            answer = Function(f)
                         ' The countdown pop-up is closed at once and its first text kept; the
                         ' first box recorded, beginning "Erase the DSP", is answered by the
                         ' default Yes.
                         If Not TypeOf f Is frmUserMessageSecondsTimeout Then Return False
                         counted = f.Controls(1).Text
                         f.Close()
                         Return True
                     End Function
            click("btnEraseDSP")
            Assert.StartsWith("Erase the DSP", messages(0))
            Assert.Equal("20", counted)
            refresh()
            ' After the erase the error status must no longer read "No Errors".
            Assert.DoesNotContain("No Errors", ctl("txtErrorStatus").Text)

            answer = Function(f)
                         ' stage is raised before the posted click runs, so the file dialog opened
                         ' from stage 0 gets the outside file and the one opened by stage 1's
                         ' second load gets the good file.
                         If fileDialog(f, IIf(stage = 1, outside, hexFile)) Then Return True
                         If Not TypeOf f Is frmDSPupgrade Then Return False
                         Dim status As String = f.Controls.Find("txtDspCodeUpload", True)(0).Text
                         ' The run expected: stage 0 loads while no "..." text shows, stage 1
                         ' loads again after FAILED, stage 2 sends after PASSED, stage 3 cancels
                         ' once block 3 of 32 is being sent; stages 1 and 2 also wait for the
                         ' default cursor, and every step needs its button enabled.
                         Dim steps As String() = {"", "File validation...FAILED", "File validation...PASSED", "Status: Sending block 3 of 32 [retries 0]"}
                         Dim buttons As String() = {"picLoadDspImageFile", "picLoadDspImageFile", "picSendDspImage", "PicCancel"}
                         ' The validation still works after its PASSED text, until it puts the cursor back.
                         If stage < 4 AndAlso (stage > 0 Or Not status.Contains("...")) AndAlso status.StartsWith(steps(stage)) AndAlso (stage Mod 3 = 0 OrElse f.Cursor Is Cursors.Default) AndAlso f.Controls.Find(buttons(stage), True)(0).Enabled Then
                             Dim pic As Control = f.Controls.Find(buttons(stage), True)(0)
                             ' BeginInvoke posts the click so it runs after this tick returns,
                             ' rather than opening a dialog from inside the timer handler.
                             f.BeginInvoke(Sub() clickControl(pic))
                             stage += 1
                         ElseIf Date.Now > giveUp Then
                             ' A form stuck short of the next step is closed, so the test ends.
                             f.Close()
                         End If
                         ' Every upgrade form is claimed, so the default answers never close it.
                         Return True
                     End Function
            click("btnNewDspCode")
            ' All four steps must have run before the form closed.
            Assert.Equal(4, stage)
            refresh()
            Assert.DoesNotContain("No Errors", ctl("txtErrorStatus").Text)
        Finally
            IO.File.Delete(hexFile)
            IO.File.Delete(outside)
            finish()
        End Try
    End Sub

    <Fact>
    Public Sub SystemResetMicroWaitsForTheCameraToPowerUp()
        onTab("tabSystem", Sub()
            Dim counted As New List(Of String)
            ' The DSP program is erased directly so the error status shows an error that the micro
            ' reset must clear.
            Notify.TicCmdObj.eraseDspProgramMemory()
            refresh()
            Assert.DoesNotContain("No Errors", ctl("txtErrorStatus").Text)
            answer = Function(f)
                         If TypeOf f Is frmCustomMsgBox Then
                             ' The power-up wait is set to 2 seconds and Yes pressed; each
                             ' countdown text is kept once, in order, so they must be "2" then
                             ' "1".
                             CType(f.Controls.Find("numCameraPowerUpWait", True)(0), NumericUpDown).Value = 2
                             CType(f.Controls.Find("btnYes", True)(0), Button).PerformClick()
                         ElseIf TypeOf f Is frmUserMessageSecondsTimeout Then
                             If Not counted.Contains(f.Controls(1).Text) Then counted.Add(f.Controls(1).Text)
                         Else
                             Return False
                         End If
                         Return True
                     End Function
            click("btnResetMicro")
            Assert.Contains("Micro Reset.", messages)
            Assert.Equal(New String() {"2", "1"}, counted.ToArray())
            refresh()
            Assert.Contains("No Errors", ctl("txtErrorStatus").Text)
        End Sub)
    End Sub

    ''' <summary>
    ''' The camera's own restore leaves the histogram limits, which the TECless build then sets.
    ''' </summary>
    <Fact>
    Public Sub SystemRestoreDefaultsAppliesTheBuildsCalibrationRatesAndHistogramLimits()
        onTab("tabSystem", Sub()
            Dim limits As New ArrayList
            Dim calibration As New CalibrationParameters
            ' Forces the build model, switches dynamic calibration off and narrows the histogram
            ' limits to 0 and 100, so the restore must replace each of them.
            Utilities.TicBuild.Config.model = "P7150"
            Notify.TicCmdObj.setDynamicCalOn(False)
            Call New commonCalls().setHistogramLimits(0, 100)
            click("btnRestoreFactoryDefaults")
            Assert.Contains("Factory Defaults Restored", messages)
            calibration.refresh()
            Assert.Equal(New Integer() {3, 10, 30, 30}, New Integer() {calibration.Dynamic_rate_one, calibration.Dynamic_rate_two, calibration.Dynamic_rate_three, calibration.Dynamic_rate_four})
            Notify.TicCmdObj.getHistogramLimits(limits)
            ' The limits come back as two big-endian byte pairs and must be 1000 and 3200.
            Assert.Equal(New Integer() {1000, 3200}, New Integer() {limits(0) * 256 + limits(1), limits(2) * 256 + limits(3)})
        End Sub)
    End Sub
#End Region

#Region "Menus"
    <Fact>
    Public Sub FileSaveAndOpenSettingsRoundTripThroughXml()
        ' Opened without onTab so the Finally can delete the file before finish.
        open("tabDSP")
        Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xml")
        Try
            Dim low As Decimal = num("numHistogramRangeLow")
            ' One answer serves both the save and the open dialog, so both use file.
            answer = Function(f) fileDialog(f, file)
            click("mItemSaveFile")
            Assert.Contains("Settings Saved.", messages)
            ' low + 1 is written to the camera after saving, so opening the file must bring low
            ' back into the window; the second write and refresh confirm the camera holds it
            ' again.
            setNum("numHistogramRangeLow", low + 1)
            click("btnDspWrite")
            click("mItemOpenFile")
            Assert.Contains("Settings Loaded.", messages)
            Assert.Equal(low, num("numHistogramRangeLow"))
            click("btnDspWrite")
            refresh()
            Assert.Equal(low, num("numHistogramRangeLow"))
        Finally
            IO.File.Delete(file)
            finish()
        End Try
    End Sub

    <Fact>
    Public Sub LogEnabledShowsTheCommandsSent()
        onTab("tabTemp", Sub()
            click("mItmEnableLog")
            Assert.True(Log.Enabled)
            ' The log is cleared while enabled so only the refresh's commands remain; the
            ' Temperature tab's refresh must log getAllTemperatures.
            Log.clear()
            refresh()
            click("mItmEnableLog")
            Assert.False(Log.Enabled)
            click("mItmLog")
            Dim viewer As Form = Nothing
            For Each f As Form In Application.OpenForms
                If TypeOf f Is frmViewLog Then viewer = f
            Next
            ' The viewer's first control holds the log text.
            Assert.Contains("getAllTemperatures", viewer.Controls(0).Text)
            viewer.Close()
        End Sub)
    End Sub

    ''' <summary>
    ''' A rate written leaves a change pending; File > Exit asks, and Yes saves the settings and the
    ''' customer display settings before the window hides.
    ''' </summary>
    <Fact>
    Public Sub ExitWithAChangePendingSavesItWhenAnsweredYes()
        onTab("tabCalibration", Sub()
            ' The rate write leaves a change pending, so mItemExit has something to save and must
            ' send both saves before the window hides.
            click("btnUpdateDynCalRate")
            Assert.True(SaveSettingsPending.State)
            Dim sent As String = logged(Sub() click("mItemExit"))
            Assert.Contains("saveCurrentSettings", sent)
            Assert.Contains("SaveDisplaySettings-Customer", sent)
            Assert.False(SaveSettingsPending.State)
            Assert.False(eng.Visible)
        End Sub)
    End Sub
#End Region

End Class
