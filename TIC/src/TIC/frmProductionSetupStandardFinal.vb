' Runs the final production checks for a camera, each from its own button, and marks a verdict
' button beside it as passed or failed. Most handlers follow the same order: hide the old verdict,
' call enableControls(False), show a modal test dialog, record the verdict, then call
' enableControls(True). The focus check also changes camera state: it drops the spatial filter to
' mode 1, zooms in while the focus dialog runs, zooms back out, then sets spatial filter mode 2.
' Closing the form through btnExit can first check calibration and write filter defaults to the
' camera.
Imports TicControlLibrary
Imports Utilities
Imports Utilities.TicBuild
Namespace TIC
Public Class frmProductionSetupStandardFinal
    Inherits System.Windows.Forms.Form

    Private formatTimer As TicControlLibrary.TicTimer
    ''' <summary>
    ''' Used only to look up the error caption shown when the exit handler's filter writes fail.
    ''' </summary>
    Private LocRM As New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly) 'create the resource manager

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' The verdict comes from the dialog's TestVerdict. A SiLabsException raised while the dialog
    ''' runs is shown and counted as a fail. enableControls(True) sits after the Try block, so it
    ''' runs on both paths.
    ''' </summary>
    Private Sub btnFinalTestStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalTestStart.Click
        Dim frm As New frmProductionSerialNumTest
        enableControls(False)
        Try
            btnStartVerdict.Visible = False
            frm.ShowDialog()
            If frm.TestVerdict = True Then
                Utilities.Test.Pass.passTest(btnStartVerdict)
            Else
                Utilities.Test.Fail.failTest(btnStartVerdict)
            End If
        Catch ex As SiLabsException
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error")
            Utilities.Test.Fail.failTest(btnStartVerdict)
        End Try
        enableControls(True)

    End Sub

    ''' <summary>
    ''' Unlike the start test, this handler catches nothing, so the verdict rests only on frm.Pass.
    ''' </summary>
    Private Sub btnFinalTestSelfTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalTestSelfTest.Click
        Dim frm As New frmProductionSelfTest
        btnSelfTestVerdict.Visible = False
        enableControls(False)
        frm.ShowDialog()
        If frm.Pass Then
            Utilities.Test.Pass.passTest(btnSelfTestVerdict)
        Else
            Utilities.Test.Fail.failTest(btnSelfTestVerdict)
        End If
        enableControls(True)

    End Sub

    ''' <summary>
    ''' The test passes only if four steps all succeed: switching to filter mode 1, zooming in, the
    ''' operator's focus verdict, and switching to mode 2. A failure at any step skips the steps
    ''' after it.
    ''' </summary>
    Private Sub btnFinalTestFocus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalTestFocus.Click
        Dim focus As New frmProductionMeasureFocusTest
        Dim testResult As Boolean
        Dim player As New VideoPlayer
        btnFocusVerdict.Visible = False

        Try
            ' Switches the spatial filter to mode 1 before focusing. Any exception here fails the
            ' test without launching the player or zooming.
            setSpatialFilterMode2(False)
            testResult = True
        Catch ex As Exception
            ' may error if camera is not in correct pip mode, so we will ignore errors
            testResult = False
        End Try

        If testResult Then
            player.launch()
            ' Controls are disabled only while the focus dialog is open, not during the filter or
            ' zoom calls.
            If zoom(True) Then
                enableControls(False)
                focus.ShowDialog()
                If focus.TestResult = True Then
                    testResult = True
                Else
                    testResult = False
                End If
                enableControls(True)
            Else
                testResult = False
            End If
            ' Zooms out even when zooming in failed, so a partly applied zoom is undone.
            zoom(False)

            If testResult Then
                ' attempt to enable the spatial filter
                Try
                    setSpatialFilterMode2(True)
                    testResult = True
                Catch ex As Exception
                    ' may error if the camera is not connected. will ignore error
                    testResult = False
                End Try

            Else
                testResult = False
            End If
        End If

        If testResult Then
            Utilities.Test.Pass.passTest(btnFocusVerdict)
        Else
            Utilities.Test.Fail.failTest(btnFocusVerdict)
        End If

    End Sub

    ''' <summary>
    ''' Reads the current DSP parameters, replaces only the spatial filter flag and mode, and sends
    ''' the full list back. Every other parameter is written back with the value just read.
    ''' </summary>
    Public Sub setSpatialFilterMode2(ByVal spatialFilterMode2 As Boolean)
        Dim parameterList As ArrayList = New ArrayList()
        Dim DSPParams As DSPParameters
        Dim hexConfiguration As Integer = 0
        DSPParams = New DSPParameters()
        DSPParams.refresh()

        ' If mode 1 is requested and the camera is already in mode 1, nothing is sent. A mode 2
        ' request is always written, even when mode 2 is already set.
        If (DSPParams.Spatial_filter_mode_setting = 1 And spatialFilterMode2 = False) Then
            ' already in spatial filter mode 1
            Return
        End If

        ' The order of these Add calls sets each value's position in the list passed to
        ' setDspParameters. Inserting or reordering an entry shifts every value after it.
        parameterList.Add(DSPParams.Mode0_upper_threshold)
        parameterList.Add(DSPParams.Mode1_upper_threshold)
        parameterList.Add(DSPParams.Mode2_upper_threshold)
        parameterList.Add(DSPParams.Mode2_return_threshold)
        parameterList.Add(DSPParams.Mode1_return_threshold)
        parameterList.Add(DSPParams.Mode0_return_threshold)
        parameterList.Add(DSPParams.Histogram_Range_High)
        parameterList.Add(DSPParams.Histogram_Range_Low)
        parameterList.Add(DSPParams.Saturated_Pixel_A)
        parameterList.Add(DSPParams.Saturated_Pixel_B)
        parameterList.Add(DSPParams.ZoneSize_A)
        parameterList.Add(DSPParams.ZoneSize_B)
        parameterList.Add(DSPParams.Min_Dynamic_Range)
        parameterList.Add(DSPParams.Equalisation_Threshold)
        parameterList.Add(DSPParams.CentreArea_indication)
        parameterList.Add(DSPParams.SpotArea_indication)
        ' Packs six booleans into one bit field. For example, correction tables on, dead pixel
        ' correction on, range optimisation off, spatial on, temporal off and gamma off gives 1 +
        ' 2 + 8 = 11.
        hexConfiguration += IIf(DSPParams.Use_correction_tables, 2 ^ 0, 0)
        hexConfiguration += IIf(DSPParams.Enable_dead_pixel_correction, 2 ^ 1, 0)
        hexConfiguration += IIf(DSPParams.Enable_range_optimisation, 2 ^ 2, 0)
        If spatialFilterMode2 = False Then
            DSPParams.SpatialFilterEnabled = False
        Else
            DSPParams.SpatialFilterEnabled = True
        End If
        ' This bit is computed after SpatialFilterEnabled is overwritten above, so it reflects the
        ' requested state rather than the value just read.
        hexConfiguration += IIf(DSPParams.SpatialFilterEnabled, 2 ^ 3, 0)
        hexConfiguration += IIf(DSPParams.TemporalFilterEnabled, 2 ^ 4, 0)
        hexConfiguration += IIf(DSPParams.GammaFilterEnabled, 2 ^ 5, 0)
        parameterList.Add(hexConfiguration)
        ' mode currently set to 1 mode should now be set to 2
        If spatialFilterMode2 = False Then
            DSPParams.Spatial_filter_mode_setting = 1
        Else
            DSPParams.Spatial_filter_mode_setting = 2
        End If
        parameterList.Add(DSPParams.Spatial_filter_mode_setting)
        parameterList.Add(DSPParams.Temporal_filter_mode_setting)
        parameterList.Add(DSPParams.Gamma_filter_mode_setting)
        If spatialFilterMode2 = False Then
            TicMessage.PopupMsgBox("Spatial filter disabled", 1000)
        Else
            TicMessage.PopupMsgBox("Spatial filter enabled", 1000)
        End If
        ' The list write comes first, then the explicit spatial filter call, then
        ' saveCurrentSettings, which runs only after both writes have returned.
        Notify.TicCmdObj.setDspParameters(parameterList)
        Notify.TicCmdObj.setSpatialFilter(DSPParams.SpatialFilterEnabled, DSPParams.Spatial_filter_mode_setting)
        Notify.TicCmdObj.saveCurrentSettings()
    End Sub


    ''' <summary>
    ''' Reads the display settings, sets 2x zoom on or off, and always clears 4x, so zooming out
    ''' leaves no zoom at all. Returns False only when a SiLabsException is raised. Any other
    ''' exception reaches the caller.
    ''' </summary>
    Public Function zoom(ByVal zoomIn As Boolean) As Boolean
        Dim settings As DisplaySettings
        Try
            settings = Notify.TicCmdObj.getDisplaySettings(True)
            settings.ZoomX2 = zoomIn
            settings.ZoomX4 = False
            ' The settings object must be compiled before it is passed back to the camera.
            Notify.TicCmdObj.setDisplaySettings(True, settings.compile())
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            If (zoomIn = True) Then
                TicMessage.PopupMsgBox("Zooming In...", 1000)
            Else
                TicMessage.PopupMsgBox("Zooming Out...", 1000)
            End If
            Return True
        Catch ex As SiLabsException
            If (zoomIn = True) Then
                TicMessage.PopupErrorMsgBox("Failed to Zoom In", 4000)
            Else
                TicMessage.PopupErrorMsgBox("Failed to Zoom Out", 4000)
            End If
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The verdict comes only from frm.Pass once the dialog closes.
    ''' </summary>
    Private Sub btnFinalTestDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalTestDownload.Click
        Dim frm As New frmProductionDownloadImageTest
        btnDownloadVerdict.Visible = False
        enableControls(False)

        frm.ShowDialog()
        If frm.Pass Then
            Utilities.Test.Pass.passTest(btnDownloadVerdict)
        Else
            Utilities.Test.Fail.failTest(btnDownloadVerdict)
        End If

        enableControls(True)
    End Sub

    ''' <summary>
    ''' The download and clear image buttons change only when Config.model is not "P7040". For that
    ''' model they keep whatever state they already have, including being disabled by the Load
    ''' handler.
    ''' </summary>
    Public Sub enableControls(ByVal enable As Boolean)
        btnFinalTestStart.Enabled = enable
        btnFinalTestSelfTest.Enabled = enable
        btnFinalTestFocus.Enabled = enable
        btnFinalTestStatusReport.Enabled = enable
        btnExit.Enabled = enable
        If Config.model <> "P7040" Then
            btnFinalTestDownload.Enabled = enable
            btnFinalTestClearImg1.Enabled = enable
            btnFinalTestClearImg2.Enabled = enable
            btnFinalTestDownload.Enabled = enable
        End If

    End Sub

    ''' <summary>
    ''' When Eeprom.isUSBState() is False, the form closes straight away, with no calibration check
    ''' and no filter writes.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' added check here because the exit button will disable spatial filter regardless of label.eeprom/CE code
        Dim usbState As Boolean = Eeprom.isUSBState()
        If usbState = True Then
            ' before exiting production setup, check if the VFID is calibrated.
            ' if not, we will give user a choice not to exit and cancel production setup.

            If Config.model = "P7225" Or Config.model = "P7250" Then
                Dim modeParam As ModeParameters = New ModeParameters()
                modeParam.refresh()
                ' For P7225 and P7250, any Vfid_mode0 value other than &H3FFF is treated as
                ' uncalibrated, and the operator is warned before closing.
                If (modeParam.Vfid_mode0 <> &H3FFF) Then
                    ' VFID mode 0 is not caibrated.
                    ' force user to click retry or continue, if user choose continue, pursue to close Production Setup.
                    Dim vfidError As frmSCfidSettingError = New frmSCfidSettingError()
                    ' Hides the retry button and moves continue to x = 112, keeping its vertical
                    ' position.
                    vfidError.btnRetry.Visible = False
                    vfidError.btnContinueAnyway.Location = New Point(112, vfidError.btnContinueAnyway.Location.Y)
                    vfidError.ShowDialog()
                    ' If the dialog reports Retry, the handler returns and the form stays open.
                    If vfidError.Retry = True Then
                        modeParam = Nothing
                        vfidError = Nothing
                        Return
                    End If

                    vfidError = Nothing
                End If
                modeParam = Nothing
            End If

            ' If P7050, P7040 or P7150 set the spatial, temporal and gamma filters
            If Config.model = "P7150" Or Config.model = "P7050" Or Config.model = "P7040" Then
                Try
                    ' P7150 ends with the spatial filter off, while P7050 and P7040 get it on in
                    ' mode 2. All three get the temporal filter on in mode 2 and gamma off, and
                    ' the settings are then saved.
                    If Config.model = "P7150" Then
                        Notify.TicCmdObj.setSpatialFilter(False, 2)
                    Else
                        Notify.TicCmdObj.setSpatialFilter(True, 2)
                    End If

                    Notify.TicCmdObj.setTemporalFilter(True, 2)
                    Notify.TicCmdObj.setGamma(False, 1)
                    Notify.TicCmdObj.saveCurrentSettings()
                    If Config.model = "P7150" Then
                        TicMessage.PopupMsgBox("Temporal Enabled,          Gamma, Spatial Disabled", 1000)
                    Else
                        TicMessage.PopupMsgBox("Spatial,Temporal Enabled,  Gamma, Disabled", 1000)
                    End If
                Catch ex As SiLabsException
                    ' The error is shown, but the handler still continues on to Me.Close.
                    MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                End Try
            End If

        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Counts as a pass whenever the report dialog closes; no result is read from it.
    ''' </summary>
    Private Sub btnViewStatusReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalTestStatusReport.Click
        Dim frm As New frmStatusReport
        btnStatusRportVerdict.Visible = False
        enableControls(False)

        frm.ShowDialog()
        Utilities.Test.Pass.passTest(btnStatusRportVerdict)
        enableControls(True)
    End Sub

    Private Sub btnFinalTestClearImg2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalTestClearImg2.Click
        clearImages(btnClearVerdict2)
    End Sub

    Private Sub btnFinalTestClearImg1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalTestClearImg1.Click
        clearImages(btnClearVerdict1)
    End Sub
    ''' <summary>
    ''' Shared by both clear buttons; only the verdict button passed in differs.
    ''' </summary>
    Private Sub clearImages(ByVal verdictButton As Button)
        Try
            verdictButton.Visible = False
            enableControls(False)
            TicMessage.PopupMsgBox("This may take a while....", 1000)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Erases image 1 and then reads the picture count again, repeating until the camera
            ' reports zero. With a count of 3, that means three erase calls and four count reads.
            ' A starting count of zero erases nothing and still passes.
            Dim numOfPics As Integer = Notify.TicCmdObj.getnumPics
            Do While numOfPics > 0
                Notify.TicCmdObj.eraseDSPImage(1)
                numOfPics = Notify.TicCmdObj.getnumPics
            Loop

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            TicMessage.PopupMsgBox("Images Cleared", 1000)
            Utilities.Test.Pass.passTest(verdictButton)

        Catch ex As SiLabsException
            Utilities.Test.Fail.failTest(verdictButton)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error")
        Finally
            ' Runs on both success and failure, so the buttons are always enabled again.
            enableControls(True)
        End Try
    End Sub

    ''' <summary>
    ''' When the display settings report P7040CameraAuthorisation, the download and both clear image
    ''' buttons start disabled.
    ''' </summary>
    Private Sub frmProductionSetupStandardFinal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As DisplaySettings
        ds = Notify.TicCmdObj.getDisplaySettings(False)
        If ds.P7040CameraAuthorisation = True Then
            Me.btnFinalTestClearImg1.Enabled = False
            Me.btnFinalTestDownload.Enabled = False
            Me.btnFinalTestClearImg2.Enabled = False
        End If

    End Sub

End Class
End Namespace
