Imports Utilities.Conversion
Imports Utilities.Network
Imports Utilities.Time
Imports Utilities.Test
Imports Utilities.TicBuild

Public Class UtilitiesTests

    <Fact>
    Public Sub ConvertersMapCountsToMilliVoltsAndBack()
        Dim fid As New Fid()
        ' At these points the conversions round-trip: 8192 counts give 2000 mV, and 2000 mV give
        ' back 8192 counts.
        Assert.Equal(2000, fid.calcMilliVolts(8192))
        Assert.Equal(8192, fid.calcCounts(2000))
        Dim peltier As New Peltier()
        Assert.Equal(1650, peltier.calcMilliVolts(8192))
        Assert.Equal(8192, peltier.calcCounts(1650))
        Dim ulis As New UlisRefPoint()
        Assert.Equal(1610, ulis.calcMilliVolts(512))
        Assert.Equal(512, ulis.calcCounts(1610))
    End Sub

    <Fact>
    Public Sub SkimmingUsesTheModelsConstants()
        Dim skim As New Skimming()
        ' The connected camera's model, which the window tests that follow rely on.
        Dim model As String = Config.model
        Try
            Config.model = "P7150"
            Assert.Equal(3300, skim.calcMilliVolts(0))
            ' 16383, the largest 14-bit value, is reached at 5500 mV on this model and at 5000 mV
            ' on the other.
            Assert.Equal(16383, skim.calcCounts(5500))
            Config.model = "P7050"
            Assert.Equal(2500, skim.calcMilliVolts(0))
            Assert.Equal(16383, skim.calcCounts(5000))
        Finally
            Config.model = model
        End Try
    End Sub

    <Fact>
    Public Sub DataTypeSplitsAndJoinsBytesWordsAndBcd()
        ' &H5 is binary 101, counting bits from 0: bit 2 is set and bit 1 is clear.
        Assert.True(DataType.getBitFromByte(&H5, 2))
        Assert.False(DataType.getBitFromByte(&H5, 1))
        ' 300 = 1 × 256 + 44.
        Assert.Equal(1, DataType.getHiByte(300))
        Assert.Equal(44, DataType.getLoByte(300))
        Assert.Equal(2, DataType.getHiNibble(&H2B))
        Assert.Equal(11, DataType.getLoNibble(&H2B))
        Assert.Equal(&H2B, DataType.getByte(2, 11))
        ' &HFFFE, high byte first, reads as 65534 unsigned and as -2 signed.
        Assert.Equal(65534, DataType.unsignedWordToInt(&HFF, &HFE))
        Assert.Equal(-2, DataType.signedWordToInt(&HFF, &HFE))
        Assert.Equal(42, DataType.BytetoBCD(&H42))
        ' The third argument lands in the middle byte and the second in the low byte.
        Assert.Equal(&H102030, DataType.rgbto24Bit(&H10, &H30, &H20))
        ' Big-endian {1, 0} gives 1 × 256 + 0 = 256.
        Assert.Equal(256L, DataType.BigEndianWordtoLong(New ArrayList({1, 0})))
    End Sub

    <Fact>
    Public Sub MacAddressIsBuiltFromCompanyProductAndSerial()
        Dim mac As New ArrayList()
        MacAddress.generateMACfromSerialNum(5, mac, 1, 2)
        ' Serial 5 appears as the last byte.
        Assert.Equal(New Object() {0, &H18, &H28, &H10, &H20, &H5}, mac.ToArray())
    End Sub

    <Fact>
    Public Sub TemperatureOffsetAndFahrenheit()
        ' The offset byte minus 50: 0 gives -50 and 255 gives 205.
        Assert.Equal(-50, Temperature.tempOffsetToInt(0))
        Assert.Equal(205, Temperature.tempOffsetToInt(255))
        ' 37 °C is 98.6 °F, which CInt rounds to 99.
        Assert.Equal(99, CInt(Temperature.celsiusToFahrenheit(37)))
    End Sub

    <Fact>
    Public Sub RtcGivesItsDateAndRejectsAnEmptyOne()
        ' The fourth argument is the day, the fifth the year and the sixth the month.
        Dim clock As New Rtc(5, 4, 3, 15, 2026, 12)
        Assert.Equal(New Date(2026, 12, 15), clock.getDate)
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New Rtc().getDate)
    End Sub

    <Fact>
    Public Sub PcTimeIsNow()
        Dim before As Date = Date.Now
        Dim clock As Rtc = PC.readCurrentTime()
        Dim read As New Date(clock.Years, clock.Months, clock.Days, clock.Hours, clock.Minutes, clock.Seconds)
        ' The one-second margin on each side covers truncation to whole seconds.
        Assert.InRange(read, before.AddSeconds(-1), Date.Now.AddSeconds(1))
    End Sub

    <Fact>
    Public Sub PassAndFailMarkTheButton()
        Dim button As New Button()
        button.Visible = False
        ' Checks that passTest enables a button that was disabled.
        button.Enabled = False
        Pass.passTest(button)
        Assert.Equal("PASS", button.Text)
        Assert.Equal(Color.LightGreen, button.BackColor)
        Assert.True(button.Enabled)
        Fail.failTest(button)
        Assert.Equal("FAIL", button.Text)
    End Sub

End Class
