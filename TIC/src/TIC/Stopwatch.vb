Imports System.Windows.Forms
Namespace TIC
Public Class Stopwatch

    'class for carrying out various debug functions, ie testing timing and memory usage

    Private Shared aTimer As System.Timers.Timer
    Public Shared Sub startTimer()

        ' Hook up the Elapsed event for the timer.

        aTimer = New System.Timers.Timer(1)
        AddHandler aTimer.Elapsed, AddressOf OnTimedEvent
        aTimer.Interval = 1
        aTimer.Enabled = True

    End Sub

    Private Shared Sub OnTimedEvent(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)

    End Sub

End Class
End Namespace
