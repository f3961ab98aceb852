' Decides whether the program waits for an acknowledgement before switching baud rate, based on
' the device's microcode build. The flag in Config is set to True first. The version and checksum
' are then read from the build status and formatted as strings, and three tables of known
' version/checksum pairs are checked. A matching pair clears the flag. If nothing matches, it
' stays True.
Option Explicit On
Imports Utilities.TicBuild
Namespace TIC
Public Class checkPICcodeVersion
    Sub checkPICversion()

        Dim checkMicroVersion As New checkPICcodeVersion

        ' Replaced at once by the object that getBuildStatus returns.
        Dim tbs As New TicBuildStatus
        Dim microcodeVersion As String
        Dim microcodeChecksum As String
        ' True is the default, and each check can only set False, so the order of the checks below
        ' does not change the result.
        Config.waitForACKtoSwitchBaudRate = True
        tbs = Notify.TicCmdObj.getBuildStatus()  '' We need to get versions out of TIC so we can check against the microversion and microchecksum.
        ' The major and minor parts are joined with a dot. The checks compare whole strings, so
        ' the result must match entries such as "1.02" character for character.
        microcodeVersion = tbs.microCodeMajorVersion.ToString & "." & tbs.microCodeMinorVersion
        ' Produces lowercase hex without padding, then uppercases it. For example, 0x15E2 becomes
        ' "15e2" and then "15E2", while a value below 0x1000 gives fewer than four digits.
        microcodeChecksum = tbs.microChecksum.ToString("x").ToUpper()

        checkMicroVersion.qualifyHR320MicroVersion(microcodeVersion, microcodeChecksum)
        checkMicroVersion.qualifyLFBMicroVersion(microcodeVersion, microcodeChecksum)
        checkMicroVersion.qualifyHR3209HzmicroVersion(microcodeVersion, microcodeChecksum)

    End Sub
    Private Sub qualifyHR320MicroVersion(ByVal microVersion As String, ByVal microChecksum As String)
        ' In VB, And binds tighter than Or, so each line pairs one version with its own checksum.
        ' A device matches only when both agree on the same line.
        If microVersion = "1.02" And microChecksum = "FD30" Or
        microVersion = "1.03" And microChecksum = "6911" Or
        microVersion = "1.04" And microChecksum = "90C3" Or
        microVersion = "1.05" And microChecksum = "AF73" Or
        microVersion = "1.06" And microChecksum = "6405" Then
            Config.waitForACKtoSwitchBaudRate = False
        End If
    End Sub
    Private Sub qualifyHR3209HzmicroVersion(ByVal microVersion As String, ByVal microChecksum As String)
        ' Only this single version/checksum pair qualifies.
        If microVersion = "1.01" And microChecksum = "1771" Then
            Config.waitForACKtoSwitchBaudRate = False
        End If
    End Sub
    Private Sub qualifyLFBMicroVersion(ByVal microVersion As String, ByVal microChecksum As String)
        If microVersion = "1.00" And microChecksum = "15E2" Then
            Config.waitForACKtoSwitchBaudRate = False
        End If
    End Sub

    Private Sub qualifySCMicroVersion(ByVal microVersion As String, ByVal microChecksum As String)
        If microVersion = "1.00" And microChecksum = "4CF1" Or
        microVersion = "1.01" And microChecksum = "F2A8" Or
        microVersion = "1.02" And microChecksum = "FA7D" Or
        microVersion = "1.03" And microChecksum = "8FA8" Then
            Config.waitForACKtoSwitchBaudRate = False
        End If
    End Sub

    Private Sub qualifySCTIClessMicroVersion(ByVal microVersion As String, ByVal microChecksum As String)
        If microVersion = "1.00" And microChecksum = "AC7B" Then
            Config.waitForACKtoSwitchBaudRate = False
        End If
    End Sub

    Private Sub qualifySC9HzMicroVersion(ByVal microVersion As String, ByVal microChecksum As String)
        If microVersion = "1.00" And microChecksum = "3CA2" Or
        microVersion = "1.01" And microChecksum = "3FD6" Or
        microVersion = "1.02" And microChecksum = "28F5" Then
            Config.waitForACKtoSwitchBaudRate = False
        End If
    End Sub

    Private Sub qualifySCFeverMicroVersion(ByVal microVersion As String, ByVal microChecksum As String)
        ' These versions use a two-digit major part, so they match only if the formatted version
        ' begins with "00." exactly.
        If microVersion = "00.01" And microChecksum = "C6C3" Or
        microVersion = "00.02" And microChecksum = "C6D7" Or
        microVersion = "00.03" And microChecksum = "C913" Then
            Config.waitForACKtoSwitchBaudRate = False
        End If
    End Sub

    Private Sub qualifySCFever9HzMicroVersion(ByVal microVersion As String, ByVal microChecksum As String)
        ' Same rule as above, with "01." as the leading part.
        If microVersion = "01.00" And microChecksum = "B97F" Or
        microVersion = "01.01" And microChecksum = "BCDD" Or
        microVersion = "01.02" And microChecksum = "BBC8" Or
        microVersion = "01.03" And microChecksum = "EEA9" Then
            Config.waitForACKtoSwitchBaudRate = False
        End If
    End Sub
End Class
End Namespace
