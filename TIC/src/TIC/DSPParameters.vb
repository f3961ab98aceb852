Namespace TIC
''' <summary>
''' Collects values spread across pages 0, 1, 2, 3, 4 and 6. Fields change only in refresh, so they
''' hold 0 or False until it runs.
''' </summary>
Public Class DSPParameters
    Inherits Parameters

    ''' <summary>
    ''' The histogram, saturation, zone size, minimum dynamic range and equalisation fields are
    ''' copied whole from page 2 entries 8 to 15. They are not paired into words, so each holds one
    ''' table entry exactly as the page returned it.
    ''' </summary>
    Dim m_HistogramRangeHigh As Integer
    Dim m_HistogramRangeLow As Integer
    Dim m_SaturatedPixelA As Integer
    Dim m_SaturatedPixelB As Integer
    Dim m_ZoneSizeA As Integer
    Dim m_ZoneSizeB As Integer
    Dim m_MinDynamicRange As Integer
    Dim m_EqualisationThreshold As Integer


    ''' <summary>
    ''' Both area indications are whole entries from page 0, entry 5 for the centre area and entry 6
    ''' for the spot area.
    ''' </summary>
    Dim m_centreArea_indication As Integer
    Dim m_spotArea_indication As Integer

    ''' <summary>
    ''' All six thresholds are 16-bit values built by getWord from two entries. The upper thresholds
    ''' come from page 3 and the return thresholds from page 4, so a mode's pair is only consistent
    ''' after a refresh has read both pages.
    ''' </summary>
    Dim m_mode0_upper_threshold As Integer
    Dim m_mode0_return_threshold As Integer
    Dim m_mode1_upper_threshold As Integer
    Dim m_mode1_return_threshold As Integer
    Dim m_mode2_upper_threshold As Integer
    Dim m_mode2_return_threshold As Integer

    ''' <summary>
    ''' The temporal mode setting is page 0 entry 9. The gamma and spatial mode settings are page 1
    ''' entries 6 and 7. Each is a whole entry, unlike the matching enable flags, which are single
    ''' bits.
    ''' </summary>
    Dim m_temporal_filter_mode_setting As Integer
    Dim m_gamma_filter_mode_setting As Integer
    Dim m_spatial_filter_mode_setting As Integer

    ''' <summary>
    ''' The six MAC bytes run most significant first. Bytes 0 to 3 come from page 1 and bytes 4 and
    ''' 5 from page 2, so both pages must be read to get one complete address.
    ''' </summary>
    Dim m_mac_address_byte0_MSB As Integer
    ''' <summary>
    ''' Byte 1 to byte 3 follow byte 0 in page 1 entries 14 to 16. Byte 4 and byte 5 are page 2
    ''' entries 1 and 2.
    ''' </summary>
    Dim m_mac_address_byte1 As Integer
    Dim m_mac_address_byte2 As Integer
    Dim m_mac_address_byte3 As Integer
    Dim m_mac_address_byte4 As Integer
    Dim m_mac_address_byte5_LSB As Integer

    ''' <summary>
    ''' The IP bytes also run most significant first, all taken from page 2 entries 3 to 6.
    ''' </summary>
    Dim m_ip_address_byte0_MSB As Integer
    Dim m_ip_address_byte1 As Integer
    Dim m_ip_address_byte2 As Integer
    Dim m_ip_address_byte3_LSB As Integer

    ''' <summary>
    ''' Word0 and Word1 come from page 6 entry pairs 1-2 and 3-4. Word2 and Word3 come from pairs
    ''' 9-10 and 11-12. Each pair is high byte first.
    ''' </summary>
    Dim m_TempColWord0 As Integer
    Dim m_TempColWord1 As Integer
    Dim m_TempColWord2 As Integer
    Dim m_TempColWord3 As Integer

    ''' <summary>
    ''' These flags come from single bits or whole entries; converting to Boolean turns any nonzero
    ''' value into True.
    ''' </summary>
    Dim m_use_correction_tables As Boolean
    ''' <summary>
    ''' Dead pixel correction is bit 1 and range optimisation is bit 2 of page 0 entry 11, next to
    ''' the correction-table flag at bit 0.
    ''' </summary>
    Dim m_enable_dead_pixel_correction As Boolean
    Dim m_enable_range_optimisation As Boolean

    ''' <summary>
    ''' The three filter enables are bits 3, 4 and 5 of that same entry 11. One entry therefore
    ''' carries six flags, and bits 6 and 7 are not read.
    ''' </summary>
    Dim m_spatialFilterEnabled As Boolean
    Dim m_temporalFilterEnabled As Boolean
    Dim m_gammaFilterEnabled As Boolean

    ''' <summary>
    ''' This flag comes from page 1, whereas every other Boolean field here comes from page 0 entry
    ''' 11.
    ''' </summary>
    Dim m_mpeg4_streaming_video As Boolean


    ''' <summary>
    ''' Each setter only replaces the in-memory field. Nothing in this class sends the value back,
    ''' and the next refresh overwrites whatever was set.
    ''' </summary>
    Public Property CentreArea_indication() As Integer
        Get
            Return m_centreArea_indication
        End Get
        Set(ByVal Value As Integer)
            m_centreArea_indication = Value
        End Set
    End Property

    Public Property SpotArea_indication() As Integer
        Get
            Return m_spotArea_indication
        End Get
        Set(ByVal Value As Integer)
            m_spotArea_indication = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds page 2 entry 14 after refresh. Equalisation_Threshold below holds entry 15.
    ''' </summary>
    Public Property Min_Dynamic_Range() As Integer
        Get
            Return m_MinDynamicRange
        End Get
        Set(ByVal Value As Integer)
            m_MinDynamicRange = Value
        End Set
    End Property

    Public Property Equalisation_Threshold() As Integer
        Get
            Return m_EqualisationThreshold
        End Get
        Set(ByVal Value As Integer)
            m_EqualisationThreshold = Value
        End Set
    End Property

    ''' <summary>
    ''' The histogram range pair is page 2 entries 8 and 9, and the saturated pixel pair below is
    ''' entries 10 and 11.
    ''' </summary>
    Public Property Histogram_Range_High() As Integer
        Get
            Return m_HistogramRangeHigh
        End Get
        Set(ByVal Value As Integer)
            m_HistogramRangeHigh = Value
        End Set
    End Property

    Public Property Histogram_Range_Low() As Integer
        Get
            Return m_HistogramRangeLow
        End Get
        Set(ByVal Value As Integer)
            m_HistogramRangeLow = Value
        End Set
    End Property

    Public Property Saturated_Pixel_A() As Integer
        Get
            Return m_SaturatedPixelA
        End Get
        Set(ByVal Value As Integer)
            m_SaturatedPixelA = Value
        End Set
    End Property

    Public Property Saturated_Pixel_B() As Integer
        Get
            Return m_SaturatedPixelB
        End Get
        Set(ByVal Value As Integer)
            m_SaturatedPixelB = Value
        End Set
    End Property

    ''' <summary>
    ''' The zone sizes are page 2 entries 12 and 13, copied without any byte combining.
    ''' </summary>
    Public Property ZoneSize_A() As Integer
        Get
            Return m_ZoneSizeA
        End Get
        Set(ByVal Value As Integer)
            m_ZoneSizeA = Value
        End Set
    End Property

    Public Property ZoneSize_B() As Integer
        Get
            Return m_ZoneSizeB
        End Get
        Set(ByVal Value As Integer)
            m_ZoneSizeB = Value
        End Set
    End Property

    ''' <summary>
    ''' Thresholds read by refresh span 0 to 65535 when both source entries are bytes, e.g. 255 and
    ''' 255 give 255 * 256 + 255 = 65535.
    ''' </summary>
    Public Property Mode0_upper_threshold() As Integer
        Get
            Return m_mode0_upper_threshold
        End Get
        Set(ByVal Value As Integer)
            m_mode0_upper_threshold = Value
        End Set
    End Property

    Public Property Mode0_return_threshold() As Integer
        Get
            Return m_mode0_return_threshold
        End Get
        Set(ByVal Value As Integer)
            m_mode0_return_threshold = Value
        End Set
    End Property

    Public Property Mode1_upper_threshold() As Integer
        Get
            Return m_mode1_upper_threshold
        End Get
        Set(ByVal Value As Integer)
            m_mode1_upper_threshold = Value
        End Set
    End Property

    Public Property Mode1_return_threshold() As Integer
        Get
            Return m_mode1_return_threshold
        End Get
        Set(ByVal Value As Integer)
            m_mode1_return_threshold = Value
        End Set
    End Property

    Public Property Mode2_upper_threshold() As Integer
        Get
            Return m_mode2_upper_threshold
        End Get
        Set(ByVal Value As Integer)
            m_mode2_upper_threshold = Value
        End Set
    End Property

    Public Property Mode2_return_threshold() As Integer
        Get
            Return m_mode2_return_threshold
        End Get
        Set(ByVal Value As Integer)
            m_mode2_return_threshold = Value
        End Set
    End Property

    Public Property Temporal_filter_mode_setting() As Integer
        Get
            Return m_temporal_filter_mode_setting
        End Get
        Set(ByVal Value As Integer)
            m_temporal_filter_mode_setting = Value
        End Set
    End Property

    Public Property Gamma_filter_mode_setting() As Integer
        Get
            Return m_gamma_filter_mode_setting
        End Get
        Set(ByVal Value As Integer)
            m_gamma_filter_mode_setting = Value
        End Set
    End Property

    Public Property Spatial_filter_mode_setting() As Integer
        Get
            Return m_spatial_filter_mode_setting
        End Get
        Set(ByVal Value As Integer)
            m_spatial_filter_mode_setting = Value
        End Set
    End Property

    ''' <summary>
    ''' Each MAC byte property exposes one byte only. A caller must read all six, byte0 first, to
    ''' rebuild the address.
    ''' </summary>
    Public Property Mac_address_byte0_MSB() As Integer
        Get
            Return m_mac_address_byte0_MSB
        End Get
        Set(ByVal Value As Integer)
            m_mac_address_byte0_MSB = Value
        End Set
    End Property

    Public Property Mac_address_byte1() As Integer
        Get
            Return m_mac_address_byte1
        End Get
        Set(ByVal Value As Integer)
            m_mac_address_byte1 = Value
        End Set
    End Property

    Public Property Mac_address_byte2() As Integer
        Get
            Return m_mac_address_byte2
        End Get
        Set(ByVal Value As Integer)
            m_mac_address_byte2 = Value
        End Set
    End Property

    Public Property Mac_address_byte3() As Integer
        Get
            Return m_mac_address_byte3
        End Get
        Set(ByVal Value As Integer)
            m_mac_address_byte3 = Value
        End Set
    End Property

    Public Property Mac_address_byte4() As Integer
        Get
            Return m_mac_address_byte4
        End Get
        Set(ByVal Value As Integer)
            m_mac_address_byte4 = Value
        End Set
    End Property

    Public Property Mac_address_byte5_LSB() As Integer
        Get
            Return m_mac_address_byte5_LSB
        End Get
        Set(ByVal Value As Integer)
            m_mac_address_byte5_LSB = Value
        End Set
    End Property

    Public Property IP_address_byte0_MSB() As Integer
        Get
            Return m_ip_address_byte0_MSB
        End Get
        Set(ByVal Value As Integer)
            m_ip_address_byte0_MSB = Value
        End Set
    End Property

    Public Property IP_address_byte1() As Integer
        Get
            Return m_ip_address_byte1
        End Get
        Set(ByVal Value As Integer)
            m_ip_address_byte1 = Value
        End Set
    End Property

    Public Property IP_address_byte2() As Integer
        Get
            Return m_ip_address_byte2
        End Get
        Set(ByVal Value As Integer)
            m_ip_address_byte2 = Value
        End Set
    End Property

    Public Property IP_address_byte3_LSB() As Integer
        Get
            Return m_ip_address_byte3_LSB
        End Get
        Set(ByVal Value As Integer)
            m_ip_address_byte3_LSB = Value
        End Set
    End Property

    ''' <summary>
    ''' These words are page 6 pairs decoded by getWord. A setter takes any Integer, and nothing
    ''' splits it back into two bytes.
    ''' </summary>
    Public Property ColourTempParameterWord0() As Integer
        Get
            Return m_TempColWord0
        End Get
        Set(ByVal Value As Integer)
            m_TempColWord0 = Value
        End Set
    End Property

    Public Property ColourTempParameterWord1() As Integer
        Get
            Return m_TempColWord1
        End Get
        Set(ByVal Value As Integer)
            m_TempColWord1 = Value
        End Set
    End Property

    Public Property ColourTempParameterWord2() As Integer
        Get
            Return m_TempColWord2
        End Get
        Set(ByVal Value As Integer)
            m_TempColWord2 = Value
        End Set
    End Property

    Public Property ColourTempParameterWord3() As Integer
        Get
            Return m_TempColWord3
        End Get
        Set(ByVal Value As Integer)
            m_TempColWord3 = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns True or False, never the masked bit weight that refresh converted when
    ''' assigning the field.
    ''' </summary>
    Public Property Use_correction_tables() As Boolean
        Get
            Return m_use_correction_tables
        End Get
        Set(ByVal Value As Boolean)
            m_use_correction_tables = Value
        End Set
    End Property

    Public Property Enable_dead_pixel_correction() As Boolean
        Get
            Return m_enable_dead_pixel_correction
        End Get
        Set(ByVal Value As Boolean)
            m_enable_dead_pixel_correction = Value
        End Set
    End Property

    Public Property Enable_range_optimisation() As Boolean
        Get
            Return m_enable_range_optimisation
        End Get
        Set(ByVal Value As Boolean)
            m_enable_range_optimisation = Value
        End Set
    End Property

    Public Property SpatialFilterEnabled() As Boolean
        Get
            Return m_spatialFilterEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_spatialFilterEnabled = Value
        End Set
    End Property

    Public Property TemporalFilterEnabled() As Boolean
        Get
            Return m_temporalFilterEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_temporalFilterEnabled = Value
        End Set
    End Property

    Public Property GammaFilterEnabled() As Boolean
        Get
            Return m_gammaFilterEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_gammaFilterEnabled = Value
        End Set
    End Property

    Public Property MPEG4StreamingVideo() As Boolean
        Get
            Return m_mpeg4_streaming_video
        End Get
        Set(ByVal Value As Boolean)
            m_mpeg4_streaming_video = Value
        End Set
    End Property

    ''' <summary>
    ''' Pages are read in the order 0, 1, 2, 3, 4, 6. Each getTableData call returns a new list, so
    ''' each Clear only empties the previous page's list. An index past the end of a page throws,
    ''' and fields set from earlier pages keep their new values.
    ''' </summary>
    Public Overrides Sub refresh()

        Dim table As New ArrayList
        table.Clear()
        ' Page 0 is read for entries 5, 6, 9 and 11, so it must hold at least 12 entries.
        table = getTableData(PAGE_ZERO)

        ' These are plain copies, so whatever width the entries have carries straight into the
        ' fields.
        m_centreArea_indication = table(5)
        m_spotArea_indication = table(6)
        m_temporal_filter_mode_setting = table(9)

        ' getBitVal returns the masked value rather than 0 or 1, e.g. bit 5 of &H3F gives 32. The
        ' Boolean conversion makes any nonzero result True.
        m_use_correction_tables = getBitVal(table(11), BIT_NUM.BIT_0)
        m_enable_dead_pixel_correction = getBitVal(table(11), BIT_NUM.BIT_1)
        m_enable_range_optimisation = getBitVal(table(11), BIT_NUM.BIT_2)
        m_spatialFilterEnabled = getBitVal(table(11), BIT_NUM.BIT_3)
        m_temporalFilterEnabled = getBitVal(table(11), BIT_NUM.BIT_4)
        m_gammaFilterEnabled = getBitVal(table(11), BIT_NUM.BIT_5)

        table.Clear()
        ' Index 16 is read on this page, so page 1 needs at least 17 entries.
        table = getTableData(PAGE_ONE)

        ' The gamma and spatial mode settings sit on page 1, while the temporal setting came from
        ' page 0 entry 9.
        m_gamma_filter_mode_setting = table(6)
        m_spatial_filter_mode_setting = table(7)
        ' The whole of entry 12 is taken rather than one bit, so any nonzero byte gives True.
        m_mpeg4_streaming_video = table(12)

        ' MAC bytes 0 to 3 sit at the end of page 1; the remaining two begin page 2.
        m_mac_address_byte0_MSB = table(13)
        m_mac_address_byte1 = table(14)
        m_mac_address_byte2 = table(15)
        m_mac_address_byte3 = table(16)

        table.Clear()
        ' Page 2 is read up to index 15, so it needs at least 16 entries. Entries 0 and 7 are not
        ' used.
        table = getTableData(PAGE_TWO)

        ' These two entries finish the MAC address begun from page 1 entries 13 to 16.
        m_mac_address_byte4 = table(1)
        m_mac_address_byte5_LSB = table(2)

        m_ip_address_byte0_MSB = table(3)
        m_ip_address_byte1 = table(4)
        m_ip_address_byte2 = table(5)
        m_ip_address_byte3_LSB = table(6)

        ' Entries 8 to 15 are copied one per field in declaration order, with no decoding.
        m_HistogramRangeHigh = table(8)
        m_HistogramRangeLow = table(9)
        m_SaturatedPixelA = table(10)
        m_SaturatedPixelB = table(11)

        m_ZoneSizeA = table(12)
        m_ZoneSizeB = table(13)
        m_MinDynamicRange = table(14)
        m_EqualisationThreshold = table(15)

        table.Clear()
        ' Page 3 must hold 17 entries because index 16 is read. Entries 0 to 10 are ignored by
        ' this class.
        table = getTableData(PAGE_THREE)

        ' Each upper threshold is a byte pair with the high byte first, e.g. entries holding 3 and
        ' 232 give 3 * 256 + 232 = 1000.
        m_mode0_upper_threshold = getWord(table(11), table(12))
        ' Mode 1 uses entries 13 and 14, and mode 2 uses 15 and 16, e.g. 0 and 100 give 100.
        m_mode1_upper_threshold = getWord(table(13), table(14))
        m_mode2_upper_threshold = getWord(table(15), table(16))

        table.Clear()
        ' ModeParameters also reads page 4, starting at entry 9. This class takes only entries 1
        ' to 6, so the two never read the same entry.
        table = getTableData(PAGE_FOUR)

        ' Return thresholds are stored in reverse mode order, mode 2 first, unlike the upper
        ' thresholds on page 3. Swapping these indices to match page 3 would assign each value to
        ' the wrong mode.
        m_mode2_return_threshold = getWord(table(1), table(2))
        ' Mode 1 keeps the middle position in either order, e.g. entries 3 and 4 holding 2 and 88
        ' give 2 * 256 + 88 = 600.
        m_mode1_return_threshold = getWord(table(3), table(4))
        m_mode0_return_threshold = getWord(table(5), table(6))

        table.Clear()
        ' Index 12 is the highest read, so page 6 needs at least 13 entries.
        table = getTableData(PAGE_SIX)

        ' Page 6 entries 5 to 8 are skipped here. ModeParameters reads entries 5 and 6 of this
        ' page as the Peltier set point.
        m_TempColWord0 = getWord(table(1), table(2))
        ' Entries 3 and 4 form Word1, e.g. high 1 and low 0 give 256.
        m_TempColWord1 = getWord(table(3), table(4))

        ' Word2 and Word3 resume after the skipped gap at entries 9-10 and 11-12, e.g. high 0 and
        ' low 255 give 255.
        m_TempColWord2 = getWord(table(9), table(10))
        m_TempColWord3 = getWord(table(11), table(12))

    End Sub

End Class
End Namespace
