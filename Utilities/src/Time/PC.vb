' Snapshots the PC clock's local date and time into a new Rtc object.
Namespace Time
Public Class PC

    Public Shared Function readCurrentTime() As Time.Rtc
        Dim aRTCTime As Time.Rtc
        Dim currentDate As Date
        ' Date.Now is read once so that all six fields come from the same instant.
        currentDate = Date.Now()
        aRTCTime = New Time.Rtc
        aRTCTime.Hours = currentDate.Hour
        aRTCTime.Minutes = currentDate.Minute
        aRTCTime.Seconds = currentDate.Second
        aRTCTime.Years = currentDate.Year
        aRTCTime.Months = currentDate.Month
        aRTCTime.Days = currentDate.Day
        Return aRTCTime
    End Function

End Class
End Namespace
