Namespace TIC
''' <summary>
''' Hands out the one main window, creating it on first use.
''' </summary>
Public Class GuiFactory

    Private Shared instance As gui

    Public Shared Function getInstance() As gui
        If instance Is Nothing Then
            instance = New gui()
        End If
        Return instance
    End Function

End Class
End Namespace
