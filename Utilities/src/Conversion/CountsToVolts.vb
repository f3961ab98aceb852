' Contract for converting raw counts to millivolts and millivolts back to counts.
Namespace Conversion
Public Interface CountsToVolts
    Function calcMilliVolts(ByVal numCounts As Integer) As Integer
    Function calcCounts(ByVal milliVolts As Double) As Integer
End Interface
End Namespace
