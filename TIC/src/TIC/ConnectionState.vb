' Holds one process-wide connection status in a shared field, starting as disconnected, which any
' code can read or overwrite through CurrentState.
Namespace TIC
Public Class ConnectionState


    Private Shared m_currentState As State = State.disconnected
    Public Enum State
        connected
        disconnected
        connected_no_response
        problem
        virtual_com
    End Enum

    Public Shared Property CurrentState() As ConnectionState.State
        Get
            Return m_currentState
        End Get
        Set(ByVal Value As ConnectionState.State)
            m_currentState = Value

        End Set
    End Property

End Class
End Namespace
