Imports Utilities.TicBuild

Namespace TIC
''' <summary>
''' Run right after the camera has restored the hard-coded defaults from its program memory
''' (restoreHardCodedDefaults). Those defaults are the same for every build, so this applies the
''' ones that depend on the build in Config.model. Camera errors reach the caller as
''' SiLabsException, as the restore's own do.
''' </summary>
Public Class UpdateCameraDefaults

    Public Sub defaults()
        ' Dynamic calibration runs at the build's rates (TicCommands.setDynamicCalOn).
        Notify.TicCmdObj.setDynamicCalOn(True)

        ' The TECless builds review their histogram between 1000 and 3200.
        If Config.model = "P7150" Or Config.model = "P7050" Or Config.model = "P7040" Then
            Dim common As New commonCalls
            common.setHistogramLimits(1000, 3200)
        End If
    End Sub

End Class
End Namespace
