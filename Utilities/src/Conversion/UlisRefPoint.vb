' Linear mapping in which 1024 counts span 3220 mV with no offset, rounding the result to the
' nearest integer in both directions.
Namespace Conversion
Public Class UlisRefPoint
    Implements CountsToVolts

    Private Const CONSTANT_A As Integer = 1024
    Private Const CONSTANT_B As Double = 3.22
    Private Const OFFSET_CONSTANT As Integer = 0
    Private Const MILLIVOLTS_FACTOR As Integer = 1000

    Public Function calcCounts(ByVal milliVolts As Double) As Integer Implements CountsToVolts.calcCounts
        Dim counts As Double
        ' Example: 1610 mV gives 1024 / 3.22 * 1.61, about 512 counts.
        counts = (CONSTANT_A / CONSTANT_B) * ((milliVolts / MILLIVOLTS_FACTOR) - OFFSET_CONSTANT)
        counts = Math.Round(counts)
        Return CInt(counts)
    End Function
    Public Function calcMilliVolts(ByVal numCounts As Integer) As Integer Implements CountsToVolts.calcMilliVolts
        Dim voltage As Double
        ' Each count is worth about 3.14 mV, which limits how closely a round trip matches.
        voltage = ((CONSTANT_B / CONSTANT_A) * numCounts + OFFSET_CONSTANT) * MILLIVOLTS_FACTOR
        voltage = Math.Round(voltage)
        Return CInt(voltage)
    End Function
End Class
End Namespace
