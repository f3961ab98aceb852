Namespace TicControlLibrary
''' <summary>
''' Measures the time since start() was last called.
''' </summary>
Public Class TicTimer
    Private watch As New System.Diagnostics.Stopwatch

    Public Sub start()
        watch.Reset()
        watch.Start()
    End Sub

    Public Function getElaspedTimeinMilliSec() As Long
        Return watch.ElapsedMilliseconds
    End Function
End Class
End Namespace
