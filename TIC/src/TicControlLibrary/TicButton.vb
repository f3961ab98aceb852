Namespace TicControlLibrary
''' <summary>
''' A button that can show a help text, BalloonTitle over BalloonContent, as a balloon tip on
''' itself.
''' </summary>
Public Class TicButton
    Inherits Button

    Private m_balloonTitle As String
    Private m_balloonContent As String
    Private balloon As New ToolTip

    Public Property BalloonTitle() As String
        Get
            Return m_balloonTitle
        End Get
        Set(ByVal value As String)
            m_balloonTitle = value
        End Set
    End Property

    Public Property BalloonContent() As String
        Get
            Return m_balloonContent
        End Get
        Set(ByVal value As String)
            m_balloonContent = value
        End Set
    End Property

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
