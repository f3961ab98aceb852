Namespace TicControlLibrary
''' <summary>
''' Shows a balloon tip from a tray icon.
''' </summary>
Public Class NotifyBalloon

    Public Enum BalloonMessageTypes
        Info = ToolTipIcon.Info
    End Enum

    Public Sub showNotifyBalloon(ByVal icon As NotifyIcon, ByVal title As String, ByVal content As String, ByVal timeMs As Integer, ByVal type As BalloonMessageTypes)
        icon.ShowBalloonTip(timeMs, title, content, CType(type, ToolTipIcon))
    End Sub
End Class
End Namespace
