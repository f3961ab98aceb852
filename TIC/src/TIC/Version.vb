' Reports version and platform facts through separate shared functions that keep no state and can
' be called in any order: the running program's file version, the file version of a DLL looked up
' in the working directory, the runtime's major.minor version, a Windows release name and the
' process bitness.
Namespace TIC

Public Class Version

    Shared Function getGUIVersion() As String
        Dim fvi As FileVersionInfo

        ' Reads the version resource of the executing assembly's file on disk, so this is the file
        ' version, not the assembly version.
        fvi = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        getGUIVersion = fvi.FileVersion
    End Function

    Shared Function getDLLVersion() As String
        Dim fvi As FileVersionInfo

        Try
            ' The path is built from the current working directory, not the program's folder, so
            ' the result depends on where the process was started; only a missing file becomes
            ' "???", other errors reach the caller.
            fvi = FileVersionInfo.GetVersionInfo(System.Environment.CurrentDirectory & "\" & "SiUSBXp.dll")
            getDLLVersion = fvi.FileVersion
        Catch e As IO.FileNotFoundException
            getDLLVersion = "???"
        End Try
    End Function

    Shared Function getFrameworkVersion() As String
        ' For example runtime 4.0.30319 gives "v4.0"; build and revision are dropped.
        Return "v" & System.Environment.Version.Major.ToString & "." & System.Environment.Version.Minor.ToString
    End Function

    Shared Function GetOSVersion() As String
        Dim soft As [String]
        ' A platform with no case, or NT 5.x with a minor above 2, assigns nothing, so Nothing is
        ' returned.
        Select Case System.Environment.OSVersion.Platform

            Case System.PlatformID.Win32S
                soft = "Win 3.1"

            Case System.PlatformID.Win32Windows
                Select Case System.Environment.OSVersion.Version.Minor
                    Case 0
                        soft = "Win95"
                    Case 10
                        soft = "Win98"
                    Case 90
                        soft = "WinME"
                    Case Else
                        soft = "Unknown"
                End Select

            Case System.PlatformID.Win32NT

                ' For example Major 6, Minor 1 gives "Windows 2008 R2 / Windows 7", while Major 10
                ' gives "Unknown".
                Select Case System.Environment.OSVersion.Version.Major
                    Case 3
                        soft = "NT 3.51"
                    Case 4
                        soft = "NT 4.0"
                    Case 5
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0
                                soft = "Win2000"
                            Case 1
                                soft = "WinXP"
                            Case 2
                                soft = "Win2003"
                        End Select
                    Case 6
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0
                                soft = "Windows Vista"
                            Case 1
                                soft = "Windows 2008 R2 / Windows 7"
                            Case 2
                                soft = "Windows 8"
                            Case 3
                                soft = "Windows 8.1"
                            Case Else
                                soft = "Unknown"
                        End Select
                    Case Else
                        soft = "Unknown"
                End Select

            Case System.PlatformID.WinCE
                soft = "Win CE"
        End Select
        Return soft
    End Function

    Shared Function GetWindowsRunningMode() As Integer
        ' IntPtr.Size is this process's pointer size, so a 32-bit process on 64-bit Windows
        ' returns 32.
        If IntPtr.Size = 8 Then
            GetWindowsRunningMode = 64
        Else
            GetWindowsRunningMode = 32
        End If
    End Function

End Class
End Namespace
