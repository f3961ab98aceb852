' Stores one shared Boolean flag, False at start, that any code reads or sets through State.
Namespace TIC
Public Class SaveSettingsPending

    Private Shared currentState As Boolean = False

    Public Shared Property State() As Boolean
        Get
            Return currentState
        End Get
        Set(ByVal Value As Boolean)
            currentState = Value

        End Set
    End Property
End Class
End Namespace
