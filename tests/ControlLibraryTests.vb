Imports TIC
Imports TicControlLibrary

''' <summary>
''' The control library and the shared helpers: the spinners' limits and conversions, the colour
''' tables applied to a picture, and an exception's message read from the language resources.
''' </summary>
Public Class ControlLibraryTests

    <Fact>
    Public Sub TicSpinnerFlagsAndMarksAValueOutsideItsLimits()
        Using spin As New TicSpinner
            ' Maximum is raised past 65536 because NumericUpDown throws when Value is set above
            ' Maximum; TicSpinner's own limits are kept apart from it.
            spin.Maximum = 100000
            spin.LowerLimit = 1
            spin.UpperLimit = 65535
            ' Both limits are inclusive, so 65535 is in range and 65536, one above, is out.
            spin.Value = 65535
            ' Read while the value is in range, so it is the colour doValidate must give back once
            ' the value returns inside the limits.
            Dim normal As Color = spin.BackColor
            Assert.False(spin.IsOutofRange)

            spin.Value = 65536
            Assert.True(spin.IsOutofRange)
            Assert.NotEqual(normal, spin.BackColor)

            spin.Value = 1
            Assert.False(spin.IsOutofRange)
            Assert.Equal(normal, spin.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub VoltageTrackerConvertsCountsAndMilliVoltsAndFlagsTheFidRange()
        Using tracker As New VoltageTracker
            ' FIDIni sets 0 to 4000 mV before the conversion is chosen, so the limits are in place
            ' when the counts are first shown.
            tracker.FIDIni()
            tracker.ConversionType = New Utilities.Conversion.Fid

            ' Counts from the camera are shown in millivolts and kept unrounded.
            tracker.Counts = 8191
            ' 8191 counts show as 2000 mV, yet Counts stays 8191, because the spinner's
            ' settingCounts flag stops OnValueChanged recomputing counts from the rounded
            ' millivolts.
            Assert.Equal(2000, tracker.VoltsValue)
            Assert.Equal(8191, tracker.Counts)
            Assert.False(tracker.IsOutofRange)

            ' Millivolts entered are converted to counts; 4100 mV lies above the 4000 mV limit.
            tracker.VoltsValue = 4100
            ' OnValueChanged converts the entered 4100 mV back through calcCounts, giving 16793,
            ' and the spinner keeps the value though it is past the upper limit.
            Assert.Equal(16793, tracker.Counts)
            Assert.True(tracker.IsOutofRange)
        End Using
    End Sub

    ''' <summary>
    ''' Builds a picture from 36 zero entries followed by 320 × 240 pairs, each the temperature then
    ''' the level, so every pixel is alike.
    ''' </summary>
    Private Shared Function picture(ByVal temperature As Integer, ByVal level As Integer) As TicImage
        Dim payload As New ArrayList
        For i As Integer = 1 To 36
            payload.Add(0)
        Next
        For i As Integer = 1 To 320 * 240
            payload.Add(temperature)
            payload.Add(level)
        Next
        Return New TicImage(payload)
    End Function

    <Fact>
    Public Sub PaletteGivesTheColoursOfItsTable()
        Dim img As TicImage = picture(10, 200)
        img.Palette = ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT
        Dim lut As Integer() = ColourPalette.LUT_HEATFINDER_RED_WHITEHOT
        Dim shown As Color = CType(img.ImageforDisplay, Bitmap).GetPixel(100, 100)
        ' Level 200 selects entries 600 to 602, three per level, which the test reads as blue,
        ' green and red in that order.
        Assert.Equal(Color.FromArgb(lut(602), lut(601), lut(600)).ToArgb(), shown.ToArgb())
    End Sub

    <Fact>
    Public Sub HeatMarkerColoursEachPixelByItsTemperatureAndLevel()
        ' Two temperatures, so two different rows of the heat marker table are checked.
        For Each temperature As Integer In New Integer() {10, 250}
            Dim img As TicImage = picture(temperature, 200)
            img.Palette = ColourPalette.COLOUR_THEMES.HEATMARKER_RED
            Dim entry As Integer() = ColourPalette.LUT_HEATMARKER_RED(temperature)
            Dim shown As Color = CType(img.ImageforDisplay, Bitmap).GetPixel(100, 100)
            ' Entry 50 of the temperature's row, each component shifted left two bits, that is
            ' multiplied by 4, with blue first as in the palette test.
            Assert.Equal(Color.FromArgb(entry(50 * 3 + 2) << 2, entry(50 * 3 + 1) << 2, entry(50 * 3) << 2).ToArgb(), shown.ToArgb())
        Next
    End Sub

    <Fact>
    Public Sub NakExceptionReadsItsMessageFromTheResources()
        Dim text As String = New SiLabsException(SiLabsException.Reason.NAK_RECEIVED).ToString()
        ' The text is the resource message, a line break, then the reason's error ID in brackets.
        Assert.Equal("The camera rejected the command." & vbCrLf & "(Error ID: 22)", text)
    End Sub

End Class
