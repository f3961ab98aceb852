Imports Utilities

Namespace TIC
''' <summary>
''' The sensor steps of the camera setup for one mode. It is created to run them and is not
''' shown itself.
''' </summary>
Public Class frmProductionSetupSealedCamera
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the mode up and lets the operator review its histogram and biases
    ''' (frmProductionSetHistogramTest), then marks setupResult. The mode calibration mark in result
    ''' no longer holds for the new setup, so it is hidden.
    ''' </summary>
    Public Sub sensorSetup(ByVal mode As Integer, ByVal setupResult As Button, ByVal result As Button)
        Dim histogramTest As New frmProductionSetHistogramTest

        setupResult.Visible = False
        result.Visible = False

        histogramTest.selectCalibrationMode = mode
        histogramTest.ShowDialog()

        If histogramTest.TestResult Then
            Test.Pass.passTest(setupResult)
        Else
            Test.Fail.failTest(setupResult)
        End If
    End Sub

    ''' <summary>
    ''' Puts the camera in the mode and writes the mode's sensor biases, as left by the sensor
    ''' setup, back to it and saves them. False if the mode cannot be set or the camera fails.
    ''' </summary>
    Public Function setSensorBiase(ByVal mode As Integer) As Boolean
        Dim modeParams As New ModeParameters
        Dim vfid() As Integer
        Dim vskimming() As Integer

        Try
            Cursor.Current = Cursors.WaitCursor
            Notify.TicCmdObj.setCameraMode(mode)
            modeParams.refresh()
            If modeParams.CurrentMode <> mode Then
                Cursor.Current = Cursors.Default
                TicMessage.PopupErrorMsgBox("Failed to set Camera to Mode " & mode, 4000)
                Return False
            End If

            vfid = New Integer() {modeParams.Vfid_mode0, modeParams.Vfid_mode1, modeParams.Vfid_mode2, modeParams.Vfid_mode3}
            vskimming = New Integer() {modeParams.Vskimming_mode0, modeParams.Vskimming_mode1, modeParams.Vskimming_mode2, modeParams.Vskimming_mode3}
            Notify.TicCmdObj.setBiasLevels(vfid(mode), vskimming(mode), modeParams.Peltier_set_point)
            TicMessage.PopupMsgBox("Writing Back Biases for Mode " & mode, 1000)
            Notify.TicCmdObj.saveCurrentSettings()
            Cursor.Current = Cursors.Default
            Return True

        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

End Class
End Namespace
