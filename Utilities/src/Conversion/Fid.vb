' Linear conversion in which 16383 counts span 4000 mV with zero offset. Both directions round to
' the nearest integer, with midpoints going to even.
Namespace Conversion
Public Class Fid
    Implements CountsToVolts

    Private Const CONSTANT_A As Integer = 16383
    Private Const CONSTANT_B As Integer = 4
    Private Const OFFSET_CONSTANT As Integer = 0
    Private Const MILLIVOLTS_FACTOR As Integer = 1000

    Public Function calcCounts(ByVal milliVolts As Double) As Integer Implements CountsToVolts.calcCounts
        Dim counts As Double
        ' Example: 2000 mV gives 4095.75 * 2 = 8191.5, which Math.Round takes to the even 8192.
        counts = (CONSTANT_A / CONSTANT_B) * ((milliVolts / MILLIVOLTS_FACTOR) - OFFSET_CONSTANT)
        counts = Math.Round(counts)
        Return CInt(counts)
    End Function
    Public Function calcMilliVolts(ByVal numCounts As Integer) As Integer Implements CountsToVolts.calcMilliVolts
        Dim voltage As Double
        ' 8192 counts gives about 2000.12 mV, which rounds back to 2000.
        voltage = ((CONSTANT_B / CONSTANT_A) * numCounts + OFFSET_CONSTANT) * MILLIVOLTS_FACTOR
        voltage = Math.Round(voltage)
        Return CInt(voltage)
    End Function
End Class
End Namespace
