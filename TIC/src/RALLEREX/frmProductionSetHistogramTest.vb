' Puts the camera into a calibration mode chosen by the caller, shows that mode's bias settings
' and the camera histogram, and lets the user write new bias values. The caller sets
' selectCalibrationMode before the form loads. Load then prepares the three spinners and runs
' setup, which switches and checks the mode, reads the values back into the controls and turns on
' the histogram. The write button sends the spinner values and rereads them, and Close removes the
' histogram. The test flag is shared across these steps, cleared on failure and read back through
' TestResult.
Namespace RALLEREX
Public Class frmProductionSetHistogramTest
    Inherits System.Windows.Forms.Form

    Private LocRM As New System.Resources.ResourceManager("RALLEREX.LanguageStrings", GetType(gui).Assembly)
    ''' <summary>
    ''' Peltier set point as last read by readBiasVolts.
    ''' </summary>
    Dim peltier_set_point As Int32
    Dim blockExecuteOnLoad As Boolean 'used to detect change in value of controls
    '---This flag is to prevent the agitation of digital interrupt
    'when the system initialising the controls during the load procedure.
    Private calibrationMode As Integer

    ''' <summary>
    ''' Starts True so that setup's display branch runs on load; set False by any failed step and
    ''' returned by TestResult.
    ''' </summary>
    Dim test As Boolean = True
    ''' <summary>
    ''' Refreshed by checkMode and Mode0Setup; readBiasVolts uses its own local instance instead.
    ''' </summary>
    Dim mode As ModeParameters

    Public Sub New()


        InitializeComponent()

        mode = New ModeParameters

        ' The same three-model test recurs in readBiasVolts and histogram and must stay in step.
        ' These models use a gain, shown in a disabled combo filled by readBiasVolts, in place of
        ' the long and short integration options.
        If Utilities.TicBuild.Config.model = "P7150" Or Utilities.TicBuild.Config.model = "P7050" Or Utilities.TicBuild.Config.model = "P7040" Then
            grpInt.Text = "Gain"
            'Change the Long and Short options to pget gain
            optCalIntShort.Visible = False
            optCalIntLong.Visible = False
            cmbGain.Enabled = False
        Else
            cmbGain.Visible = False
        End If



    End Sub

    ''' <summary>
    ''' The spinners get their conversion types before setup fills them through readBiasVolts.
    ''' Because test takes setup's return value, a failed setup both closes the form and makes
    ''' TestResult False.
    ''' </summary>
    Private Sub frmReviewHistogram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        iniVFidSpinner()
        iniVskimSpinner()
        iniPeltierSpinner()

        test = setup()

        If test = False Then
            Me.Close()
        End If


    End Sub
    ''' <summary>
    ''' Mode 0 gets the full Mode0Setup; any other mode only gets a mode switch. Both paths are then
    ''' confirmed by checkMode. Returns True only when every step passes; a SiLabsException gives
    ''' False.
    ''' </summary>
    Private Function setup() As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            If calibrationMode = 0 Then
                If Not Mode0Setup() Then
                    Cursor.Current = Cursors.Default
                    PopupErrorMsgBox("Failed to complete Mode 0 Setup", 4000)
                    Return False
                End If
            Else
                setCameraMode(calibrationMode)
            End If

            If checkMode() = False Then
                Cursor.Current = Cursors.Default
                PopupErrorMsgBox("Failed to set Camera to Mode " & calibrationMode, 4000)
                Return False
            End If

            If test Then

                Cursor.Current = Cursors.Default
                readBiasVolts()

                histogram(True)

                PopupMsgBox("Mode Initialisation Complete.", 1000)

                Return True

            End If


        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            PopupErrorMsgBox("Failed to Initialise Camera for Mode " & calibrationMode, 4000)

            Return False

        End Try

    End Function
    ''' <summary>
    ''' Refreshes the shared parameters and shows the camera's actual mode even on a mismatch, so
    ''' the user sees where the camera is. Returns True only when that mode equals calibrationMode.
    ''' </summary>
    Private Function checkMode() As Boolean

        Dim cmode As Integer

        mode.refresh()

        cmode = mode.CurrentMode

        lblCurrentMode.Text = "Currently in Mode " & cmode

        If cmode <> calibrationMode Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Only after the camera confirms mode 0 does this write the stored mode 0 Vfid and Vskimming,
    ''' with the Peltier set point, back as bias levels. It then turns off auto sensitivity and
    ''' dynamic calibration and saves the settings. It returns False if mode 0 was not reached or on
    ''' a SiLabsException, in which case setup shows a second popup after this message box.
    ''' </summary>
    Private Function Mode0Setup() As Boolean

        Try
            Dim tmode As Integer

            'switch to Mode 0'
            setCameraMode(0)

            mode.refresh()

            tmode = mode.CurrentMode

            If tmode = 0 Then

                Cursor.Current = Cursors.WaitCursor

                'write back sats
                Notify.TicCmdObj.setBiasLevels(mode.Vfid_mode0, mode.Vskimming_mode0, mode.Peltier_set_point)

                PopupMsgBox("Writing Back Biases", 1000)


                Dim stat As TicBuildStatus


                ' The build status is read so that setAutoSensitivity passes the current DSP
                ' polling and auto reset flags back unchanged.
                stat = Notify.TicCmdObj.getBuildStatus

                'switch off auto sens
                Notify.TicCmdObj.setAutoSensitivity(False, stat.DspPollingActive, stat.DspAutoReset)
                Notify.TicCmdObj.setSensitivityModeStatus(False)

                PopupMsgBox("Auto Sensitivity Switched Off", 1000)


                'switch off GMD
                Notify.TicCmdObj.setDynamicCalOn(False)

                PopupMsgBox("Dynamic Calibration Switched Off", 1000)

                'save
                Notify.TicCmdObj.saveCurrentSettings()


                Return True

            Else
                Return False
            End If

        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox("Failed to switch off Auto Sensitivity and Dynamic Calibration.", MsgBoxStyle.Exclamation, "Error")

            Return False

        End Try
    End Function
    ''' <summary>
    ''' Picks the Vfid and Vskimming counts for calibrationMode, plus either the long integration
    ''' flag or the gain text from commonCalls.getGain. For a mode above 2 the spinners are left as
    ''' they are, tlg stays False so Short is checked, and tgain stays Nothing on gain models. The
    ''' Peltier value is applied for every mode.
    ''' </summary>
    Private Sub readBiasVolts()

        Dim tlg As Boolean
        Dim mode As New ModeParameters
        Dim commonC As New commonCalls
        Dim tgain As String

        'this sub gets the settings of the current camera mode 
        'if it is the cal mode. it displays the setting on the screen'

        mode.refresh()

        If calibrationMode = 0 Then

            FidMode.Counts = mode.Vfid_mode0
            SkimMode.Counts = mode.Vskimming_mode0

            If Utilities.TicBuild.Config.model <> "P7150" And Utilities.TicBuild.Config.model <> "P7050" And Utilities.TicBuild.Config.model <> "P7040" Then
                tlg = mode.Long_integration_mode_0
            Else
                tgain = commonC.getGain(0)
            End If

        ElseIf calibrationMode = 1 Then

            FidMode.Counts = mode.Vfid_mode1
            SkimMode.Counts = mode.Vskimming_mode1

            If Utilities.TicBuild.Config.model <> "P7150" And Utilities.TicBuild.Config.model <> "P7050" And Utilities.TicBuild.Config.model <> "P7040" Then
                tlg = mode.Long_integration_mode_1
            Else
                tgain = commonC.getGain(1)
            End If

        ElseIf calibrationMode = 2 Then

            FidMode.Counts = mode.Vfid_mode2
            SkimMode.Counts = mode.Vskimming_mode2

            If Utilities.TicBuild.Config.model <> "P7150" And Utilities.TicBuild.Config.model <> "P7050" And Utilities.TicBuild.Config.model <> "P7040" Then
                tlg = mode.Long_integration_mode_2
            Else
                tgain = commonC.getGain(2)
            End If


        End If

        ' For example, mode 1 on a non-gain model with Long_integration_mode_1 True checks the
        ' Long option.
        If Utilities.TicBuild.Config.model <> "P7150" And Utilities.TicBuild.Config.model <> "P7050" And Utilities.TicBuild.Config.model <> "P7040" Then
            If tlg = True Then
                optCalIntLong.Checked = True
            Else
                optCalIntShort.Checked = True
            End If
        Else
            cmbGain.Text = tgain
        End If

        peltier_set_point = mode.Peltier_set_point
        numPeltier_set_point.Counts = mode.Peltier_set_point

    End Sub
    Private Sub iniVFidSpinner()

        'initialise voltagespinner
        FidMode.FIDIni()
        FidMode.ConversionType = New Utilities.Conversion.Fid


    End Sub
    Private Sub iniVskimSpinner()

        'initialise voltagespinner
        SkimMode.SkimIni()
        SkimMode.ConversionType = New Utilities.Conversion.Skimming

    End Sub
    ''' <summary>
    ''' Limits the Peltier spinner to 0 to 3330 millivolts, with track bar ticks and small steps of
    ''' 1000 and large steps of 2000.
    ''' </summary>
    Private Sub iniPeltierSpinner()

        numPeltier_set_point.ConversionType = New Utilities.Conversion.Peltier

        numPeltier_set_point.MilliVoltsMax = 3330
        numPeltier_set_point.MilliVoltsMin = 0
        numPeltier_set_point.TrackBarTickFrequency = 1000
        numPeltier_set_point.TrackBarSmallChange = 1000
        numPeltier_set_point.TrackBarLargeChange = 2000


    End Sub
    ''' <summary>
    ''' When display is True on gain models, the histogram limits are set to 1000 and 3200 before it
    ''' is shown. Otherwise the histogram is removed. Either way the cursor is reset and a short
    ''' confirmation is popped up.
    ''' </summary>
    Private Sub histogram(ByVal display As Boolean)

        Dim commonC As New commonCalls

        If display = True Then
            If Utilities.TicBuild.Config.model = "P7150" Or Utilities.TicBuild.Config.model = "P7050" Or Utilities.TicBuild.Config.model = "P7040" Then
                commonC.setHistogramLimits(1000, 3200)
            End If

            Notify.TicCmdObj.histogram(True, True)

        Else

            'remove histogram'
            Notify.TicCmdObj.histogram(False, True)

        End If

        Cursor.Current = Cursors.Default

        If display = True Then
            PopupMsgBox("Histogram Displayed", 1000)
        Else
            PopupMsgBox("Histogram Removed", 1000)
        End If


    End Sub
    ''' <summary>
    ''' Sends the three spinner counts as they stand; the range check is left to the caller.
    ''' </summary>
    Private Sub applyCalSettings()

        'write bias volts to the camera
        Notify.TicCmdObj.setBiasLevels(FidMode.Counts, SkimMode.Counts, numPeltier_set_point.Counts)

    End Sub
    ''' <summary>
    ''' The parameter shadows the mode field; only the integer is passed on.
    ''' </summary>
    Private Sub setCameraMode(ByVal mode As Integer)

        Notify.TicCmdObj.setCameraMode(mode)

    End Sub
    ''' <summary>
    ''' Must be set before the form loads, since setup reads it on Load. The Object is converted to
    ''' Integer on assignment, and left unset it stays 0, which selects mode 0.
    ''' </summary>
    Public WriteOnly Property selectCalibrationMode() As Object
        Set(ByVal Value As Object)
            'source mode is  pass when form loads

            calibrationMode = Value

        End Set
    End Property

    Private Sub btnCalibVoltsWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalibVoltsWrite.Click

        Try

            ' Any spinner in an error state stops the write before anything reaches the camera.
            If FidMode.IsOutofRange Or SkimMode.IsOutofRange Or numPeltier_set_point.IsOutofRange Then
                btnCalibVoltsWrite.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
                btnCalibVoltsWrite.BalloonContent = "Change value(s) that are showing error state."
                btnCalibVoltsWrite.showBalloonHelp()
                Exit Sub
            End If

            Cursor.Current = Cursors.WaitCursor

            applyCalSettings()
            readBiasVolts()
            'reread values to account for Diff.Vs

            Cursor.Current = Cursors.Default

            PopupMsgBox("Settings successfully applied to the Camera.", 1000)

        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox("Error saving to Camera.", MsgBoxStyle.Exclamation, "Error")
            ' After a failed write, the histogram is removed where the camera still answers, and
            ' the form closes with TestResult False.
            test = False
            Cursor.Current = Cursors.WaitCursor
            ' A failure here is swallowed so that the form still closes after the failed write.
            Try
                histogram(False)
            Catch histogramEx As SiLabsException
            End Try
            Cursor.Current = Cursors.Default

            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Untyped, so it returns the Boolean as Object; it is True unless setup, a write or removing
    ''' the histogram failed.
    ''' </summary>
    Public ReadOnly Property TestResult()
        Get
            Return test
        End Get
    End Property
    ''' <summary>
    ''' Removes the histogram before closing. If that fails, TestResult becomes False but the form
    ''' still closes.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Try
            Cursor.Current = Cursors.WaitCursor
            histogram(False)
            Cursor.Current = Cursors.Default
            Me.Close()
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox("Error turning off histogram.", MsgBoxStyle.Exclamation, "Error")
            test = False
            Me.Close()
        End Try

    End Sub
End Class
End Namespace
