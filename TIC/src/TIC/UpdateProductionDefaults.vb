Imports Utilities.TicBuild

Namespace TIC
''' <summary>
''' Used by the starting values step after the camera has restored its defaults: puts back the
''' production values kept in the working directory's initialisation files. Camera errors reach
''' the caller as SiLabsException.
''' </summary>
Public Class UpdateProductionDefaults

    ''' <summary>
    ''' For the build whose starting values are generated (P7150, see frmGenerateSetStartingValue),
    ''' writes the mode 0 FID and skimming biases and the Ulis 30 degree reference from
    ''' setStartingValue.ini to the camera, the way the starting values save does.
    ''' </summary>
    Public Sub updateSetStartingValuesDefault()
        Dim startingValues As ArrayList
        Dim modeParams As New ModeParameters
        Dim temp As New TemperatureParameters
        Dim peltierCounts As Integer

        If Config.model <> "P7150" Then Return

        startingValues = New frmGenerateSetStartingValue().LoadSetStartingValuesCSV()
        ' An unreadable file has been reported by LoadSetStartingValuesCSV and leaves an empty list.
        If startingValues.Count < 4 Then Return

        Notify.TicCmdObj.setCameraMode(0)
        modeParams.refresh()
        temp.refresh()
        ' As in frmProductionStartingValuesTest.applyCalibVolts, the Ulis reference in volts sets
        ' the Peltier counts of the biases, and its counts go to the Peltier controller.
        peltierCounts = New Utilities.Conversion.Peltier().calcCounts(New Utilities.Conversion.UlisRefPoint().calcMilliVolts(startingValues(3)))
        Notify.TicCmdObj.setBiasLevels(startingValues(1), startingValues(2), peltierCounts)
        Notify.TicCmdObj.setPeltierController(temp.Peltier_on, temp.Peltier_too_hot_temp, temp.Heatsink_too_hot_temp, startingValues(3))
    End Sub

    ''' <summary>
    ''' Puts the IP address from the working directory's network initialisation file (written by
    ''' the engineering window's generateNetworkSettingCSV) back into the camera's DSP parameters.
    ''' The MAC and streaming state stay as the camera holds them; the starting values save
    ''' derives the MAC from the serial number and takes this IP from the DSP parameters.
    ''' </summary>
    Public Sub updateDSPparameters()
        Dim dspPars As New DSPParameters
        Dim MACArray As New ArrayList
        Dim IPArray As New ArrayList
        Dim temp() As String
        Dim sr As System.IO.StreamReader

        Try
            sr = New System.IO.StreamReader(gui.WorkingDir & "\" & "vellatix_Argus4_ip.ini")
            While sr.Peek <> -1
                temp = Split(sr.ReadLine(), ",")
                If temp(0) = "IP" Then
                    For Each part As String In Split(temp(1), ".")
                        IPArray.Add(CInt(part))
                    Next
                End If
            End While
            sr.Close()
        Catch ex As System.Exception
            ' Reported under the same title as the engineering window's load of this file.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "File Not Found")
            Return
        End Try
        If IPArray.Count = 0 Then Return

        dspPars.refresh()
        MACArray.Add(dspPars.Mac_address_byte0_MSB)
        MACArray.Add(dspPars.Mac_address_byte1)
        MACArray.Add(dspPars.Mac_address_byte2)
        MACArray.Add(dspPars.Mac_address_byte3)
        MACArray.Add(dspPars.Mac_address_byte4)
        MACArray.Add(dspPars.Mac_address_byte5_LSB)
        Notify.TicCmdObj.setMAC_IP_Address(MACArray, IPArray, dspPars.MPEG4StreamingVideo)
    End Sub

End Class
End Namespace
