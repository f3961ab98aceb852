' Same linear counts and millivolts mapping as the other converters, with 16383 counts spanning
' 3300 mV and no offset.
Namespace Conversion
Public Class Peltier
    Implements CountsToVolts

    Private Const CONSTANT_A As Integer = 16383
    Private Const CONSTANT_B As Double = 3.3
    Private Const OFFSET_CONSTANT As Integer = 0
    Private Const MILLIVOLTS_FACTOR As Integer = 1000

    Public Function calcCounts(ByVal milliVolts As Double) As Integer Implements CountsToVolts.calcCounts
        Dim counts As Double
        ' Example: 3300 mV gives 16383 / 3.3 * 3.3, about 16383, which rounds to 16383.
        counts = (CONSTANT_A / CONSTANT_B) * ((milliVolts / MILLIVOLTS_FACTOR) - OFFSET_CONSTANT)
        counts = Math.Round(counts)
        Return CInt(counts)
    End Function
    Public Function calcMilliVolts(ByVal numCounts As Integer) As Integer Implements CountsToVolts.calcMilliVolts
        Dim voltage As Double
        ' Zero counts gives 0 mV, and each count is worth about 0.2 mV before rounding.
        voltage = ((CONSTANT_B / CONSTANT_A) * numCounts + OFFSET_CONSTANT) * MILLIVOLTS_FACTOR
        voltage = Math.Round(voltage)
        Return CInt(voltage)
    End Function
End Class
End Namespace
