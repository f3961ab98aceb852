' Converts between counts and millivolts around an offset, choosing constants from the shared
' Config.model on every call. Models P7050 and P7040 map 0 to 16383 counts onto 2500 to 5000 mV.
' Any other model, including an unset one, maps them onto 3300 to 5500 mV, so changing
' Config.model changes the results of later calls.
Imports Utilities.TicBuild
Namespace Conversion
Public Class Skimming
    Implements CountsToVolts

    Private Const ARGUS4_P7050 As String = "P7050"
    Private Const ARGUS4_P7040 As String = "P7040"

    ''Argus 2, Argus 3 Skimming constants:
    Private Const CONSTANT_A As Integer = 16383
    Private Const MILLIVOLTS_FACTOR As Integer = 1000
    Private Const CONSTANT_B As Double = 2.2
    Private Const OFFSET_CONSTANT As Double = 3.3

    ''Argus 4 P7050,P7040 model Skimming constants:
    Private Const CONSTANT_B_P7050 As Double = 2.5
    Private Const OFFSET_CONSTANT_P7050 As Double = 2.5


    Public Function calcCounts(ByVal milliVolts As Double) As Integer Implements CountsToVolts.calcCounts
        Dim counts As Double
        ' Millivolts below the offset give negative counts: 1100 mV on other models gives 16383 /
        ' 2.2 * -2.2, about -16383.
        If (Config.model = ARGUS4_P7050 Or Config.model = ARGUS4_P7040) Then
            counts = (CONSTANT_A / CONSTANT_B_P7050) * ((milliVolts / MILLIVOLTS_FACTOR) - OFFSET_CONSTANT_P7050)
            counts = Math.Round(counts)
            Return CInt(counts)
        Else
            counts = (CONSTANT_A / CONSTANT_B) * ((milliVolts / MILLIVOLTS_FACTOR) - OFFSET_CONSTANT)
            counts = Math.Round(counts)
            Return CInt(counts)
        End If

    End Function

    Public Function calcMilliVolts(ByVal numCounts As Integer) As Integer Implements CountsToVolts.calcMilliVolts
        Dim voltage As Double
        If (Config.model = ARGUS4_P7050 Or Config.model = ARGUS4_P7040) Then
            ' Zero counts returns the offset itself, 2500 mV here and 3300 mV in the other branch.
            voltage = ((CONSTANT_B_P7050 / CONSTANT_A) * numCounts + OFFSET_CONSTANT_P7050) * MILLIVOLTS_FACTOR
            voltage = Math.Round(voltage)
            Return CInt(voltage)
        Else
            voltage = ((CONSTANT_B / CONSTANT_A) * numCounts + OFFSET_CONSTANT) * MILLIVOLTS_FACTOR
            voltage = Math.Round(voltage)
            Return CInt(voltage)
        End If

    End Function
End Class
End Namespace
