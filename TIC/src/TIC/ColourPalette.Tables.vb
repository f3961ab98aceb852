Namespace TIC
''' <summary>
''' The colour look-up tables of the themes. Each plain table has 256 entries of three values,
''' stored blue, green, red. The heat-marker tables are indexed [temperature][(picture >> 2) * 3 + k]
''' with six-bit values (0 to 63), blue, green, red again: a grey picture, with the pixels at or
''' above HEATMARKER_TEMPERATURE in the marker's red.
''' </summary>
Partial Public Class ColourPalette

    Private Const HEATFINDER_LEVEL As Integer = 192
    Private Const HEATMARKER_TEMPERATURE As Integer = 192

    Public Shared LUT_GREYSCALE_WHITEHOT As Integer() = ramp(Nothing, 0, 255, Color.Black, Color.White)
    Public Shared LUT_GREYSCALE_BLACKHOT As Integer() = ramp(Nothing, 0, 255, Color.White, Color.Black)
    ' The heat finders are grey up to HEATFINDER_LEVEL and red above it.
    Public Shared LUT_HEATFINDER_RED_WHITEHOT As Integer() = ramp(ramp(Nothing, 0, HEATFINDER_LEVEL - 1, Color.Black, Color.Silver), HEATFINDER_LEVEL, 255, Color.DarkRed, Color.Red)
    Public Shared LUT_HEATFINDER_RED_BLACKHOT As Integer() = ramp(ramp(Nothing, 0, HEATFINDER_LEVEL - 1, Color.White, Color.DimGray), HEATFINDER_LEVEL, 255, Color.DarkRed, Color.Red)
    Public Shared LUT_HEATFINDER_SOFTRED_WHITEHOT As Integer() = ramp(ramp(Nothing, 0, HEATFINDER_LEVEL - 1, Color.Black, Color.Silver), HEATFINDER_LEVEL, 255, Color.IndianRed, Color.LightCoral)
    Public Shared LUT_HEATFINDER_SOFTRED_BLACKHOT As Integer() = ramp(ramp(Nothing, 0, HEATFINDER_LEVEL - 1, Color.White, Color.DimGray), HEATFINDER_LEVEL, 255, Color.IndianRed, Color.LightCoral)
    Public Shared LUT_GREENSCALE_WHITEHOT As Integer() = ramp(Nothing, 0, 255, Color.Black, Color.Green, Color.White)
    Public Shared LUT_HALFCOLOUR_WHITEHOT As Integer() = ramp(ramp(Nothing, 0, 127, Color.Black, Color.Gray), 128, 255, Color.Blue, Color.Lime, Color.Yellow, Color.Red)
    Public Shared LUT_FULLCOLOUR1_WHITEHOT As Integer() = ramp(Nothing, 0, 255, Color.Blue, Color.Cyan, Color.Lime, Color.Yellow, Color.Red)
    Public Shared LUT_FULLCOLOUR2_WHITEHOT As Integer() = ramp(Nothing, 0, 255, Color.Black, Color.Blue, Color.Magenta, Color.Red, Color.Yellow, Color.White)
    Public Shared LUT_FULLCOLOUR3_WHITEHOT As Integer() = ramp(Nothing, 0, 255, Color.Black, Color.Red, Color.Yellow, Color.White)
    Public Shared LUT_NIGHTSEEKER_RED_WHITEHOT As Integer() = ramp(Nothing, 0, 255, Color.Black, Color.Red)
    Public Shared LUT_NIGHTSEEKER_RED_BLACKHOT As Integer() = ramp(Nothing, 0, 255, Color.Red, Color.Black)
    Public Shared LUT_NIGHTSEEKER_GREEN_WHITEHOT As Integer() = ramp(Nothing, 0, 255, Color.Black, Color.Lime)
    Public Shared LUT_NIGHTSEEKER_GREEN_BLACKHOT As Integer() = ramp(Nothing, 0, 255, Color.Lime, Color.Black)
    Public Shared LUT_HEATMARKER_RED As Integer()() = heatMarker(Color.Red)
    Public Shared LUT_HEATMARKER_SOFTRED As Integer()() = heatMarker(Color.LightCoral)

    ''' <summary>
    ''' Fills entries first to last of lut (a new table when Nothing) with a gradient through the
    ''' given colours, spaced evenly.
    ''' </summary>
    Private Shared Function ramp(ByVal lut As Integer(), ByVal first As Integer, ByVal last As Integer, ByVal ParamArray stops As Color()) As Integer()
        If lut Is Nothing Then ReDim lut(256 * 3 - 1)
        For i As Integer = first To last
            Dim pos As Double = (i - first) / (last - first) * (stops.Length - 1)
            Dim s As Integer = Math.Min(CInt(Math.Floor(pos)), stops.Length - 2)
            Dim f As Double = pos - s
            lut(i * 3) = CInt(stops(s).B + (CInt(stops(s + 1).B) - stops(s).B) * f)
            lut(i * 3 + 1) = CInt(stops(s).G + (CInt(stops(s + 1).G) - stops(s).G) * f)
            lut(i * 3 + 2) = CInt(stops(s).R + (CInt(stops(s + 1).R) - stops(s).R) * f)
        Next
        Return lut
    End Function

    Private Shared Function heatMarker(ByVal marker As Color) As Integer()()
        Dim lut(255)() As Integer
        For t As Integer = 0 To 255
            ReDim lut(t)(64 * 3 - 1)
            For p As Integer = 0 To 63
                If t >= HEATMARKER_TEMPERATURE Then
                    lut(t)(p * 3) = marker.B >> 2
                    lut(t)(p * 3 + 1) = marker.G >> 2
                    lut(t)(p * 3 + 2) = marker.R >> 2
                Else
                    lut(t)(p * 3) = p
                    lut(t)(p * 3 + 1) = p
                    lut(t)(p * 3 + 2) = p
                End If
            Next
        Next
        Return lut
    End Function
End Class
End Namespace
