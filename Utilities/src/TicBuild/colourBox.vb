' Holds one shared flag, which is False until some caller sets it.
Namespace TicBuild
Public Class colourBox
    Public Shared firstTimePopUp As Boolean
End Class
End Namespace
