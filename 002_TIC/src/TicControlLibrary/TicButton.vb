Namespace TicControlLibrary
''' <summary>
''' A button that can show a help text, BalloonTitle over BalloonContent, as a balloon tip on
''' itself.
''' </summary>
Public Class TicButton
    Inherits Button

    Public Property BalloonTitle As String
    Public Property BalloonContent As String

    Private balloon As New ToolTip

    ''' <summary>
    ''' The balloon points at the middle of the button and closes after five seconds.
    ''' </summary>
    Public Sub showBalloonHelp()
        balloon.IsBalloon = True
        balloon.ToolTipTitle = BalloonTitle
        balloon.Show(BalloonContent, Me, Width \ 2, Height \ 2, 5000)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then balloon.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
