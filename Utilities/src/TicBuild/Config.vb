Namespace TicBuild
''' <summary>
''' Every setting is Shared, so all forms and converters in the process share one copy. Skimming
''' picks its constants from model.
''' </summary>
Public Class Config

    ''needed for diff camera models in Local Box GUI
    Public Shared model As String

    ''Functionality to block GUI restart (due to serializer port not responding) when firmware is being sent to camera over image download:
    Public Shared blockGUIRestart As Boolean = False

    ''TEMPORARY FUNCTIONALITY TO PROVE CAMERA BOOTS BUT FAILS TO DETECT SERIAL PORT:
    Public Shared detectCameraModelChange As String = ""

    Public Shared customSplashScreenPath As String
    Public Shared customInitFilePath As String

    Public Shared imageDownloadBaudRate As Integer

    Public Shared waitForACKtoSwitchBaudRate As Boolean

    Public Shared enteredBootloaderMode As Boolean = False

End Class
End Namespace
