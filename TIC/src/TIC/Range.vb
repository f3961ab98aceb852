' Gathers lower and upper limits, plus some unit labels, for numeric settings as public constants
' with no logic. Each setting has a pair named with an UPPER/LOWER or Upper/Lower suffix. The
' first block is typed String, and the rest are Integer. String limits compare as text unless
' converted first, so "60" sorts above "500"; convert both sides before checking a value against
' them.
Namespace TIC
Public Class Range

    ''' <summary>
    ''' From here to the ULIS reference, limits and units are text rather than numbers.
    ''' </summary>
    Public Const PIXEL_COUNT_ZONE_0_UPPER As String = "255"
    Public Const PIXEL_COUNT_ZONE_0_LOWER As String = "0"
    Public Const TARGET_TEMP_FIRST_POINT_UPPER As String = "255"
    Public Const TARGET_TEMP_FIRST_POINT_LOWER As String = "0"
    Public Const TARGET_TEMP_SECOND_POINT_UPPER As String = "255"
    Public Const TARGET_TEMP_SECOND_POINT_LOWER As String = "0"
    ''' <summary>
    ''' Unit labels carry their own parentheses or brackets, ready to place after a value.
    ''' </summary>
    Public Const TARGET_TEMP_UNITS As String = "(ºC)"
    Public Const NUM_FIELDS_CENTRE_UPPER As String = "255"
    Public Const NUM_FIELDS_CENTRE_LOWER As String = "0"
    Public Const NUM_FIELDS_SPOT_UPPER As String = "255"
    Public Const NUM_FIELDS_SPOT_LOWER As String = "0"
    ''' <summary>
    ''' The limit is in the same units as the label below, not in milliseconds.
    ''' </summary>
    Public Const DAC_SETTLE_TIME_UPPER As String = "2550"
    Public Const DAC_SETTLE_TIME_LOWER As String = "0"
    Public Const DAC_SETTLE_TIME_UNITS As String = "[10 ms Steps]"
    ''' <summary>
    ''' All four dynamic update rates share the same 0 to 500 limits and the same seconds label.
    ''' </summary>
    Public Const DYNAMIC_UPDATE_RATE_1_UPPER As String = "500"
    Public Const DYNAMIC_UPDATE_RATE_1_LOWER As String = "0"
    Public Const DYNAMIC_UPDATE_RATE_1_UNITS As String = "(s)"
    Public Const DYNAMIC_UPDATE_RATE_2_UPPER As String = "500"
    Public Const DYNAMIC_UPDATE_RATE_2_LOWER As String = "0"
    Public Const DYNAMIC_UPDATE_RATE_2_UNITS As String = "(s)"
    Public Const DYNAMIC_UPDATE_RATE_3_UPPER As String = "500"
    Public Const DYNAMIC_UPDATE_RATE_3_LOWER As String = "0"
    Public Const DYNAMIC_UPDATE_RATE_3_UNITS As String = "(s)"
    Public Const DYNAMIC_UPDATE_RATE_4_UPPER As String = "500"
    Public Const DYNAMIC_UPDATE_RATE_4_LOWER As String = "0"
    Public Const DYNAMIC_UPDATE_RATE_4_UNITS As String = "(s)"
    Public Const VFID_UPPER As String = "4000"
    Public Const VFID_LOWER As String = "0"
    Public Const VFID_UNITS As String = "(mV)"
    Public Const VSKIM_UPPER As String = "5500"
    ''' <summary>
    ''' Unlike most settings here, the lower limit is not zero, so 0 lies outside the range.
    ''' </summary>
    Public Const VSKIM_LOWER As String = "3300"
    Public Const VSKIM_UNITS As String = "(mV)"

    Public Const PELTIER_SET_POINT_UPPER As String = "3330"
    Public Const PELTIER_SET_POINT_LOWER As String = "0"
    Public Const PELTIER_SET_POINT_UNITS As String = "(mV)"

    Public Const ULIS_REF_UPPER As String = "2077"
    ''' <summary>
    ''' Another nonzero lower limit, 1535, just like VSKIM.
    ''' </summary>
    Public Const ULIS_REF_LOWER As String = "1535"
    Public Const ULIS_REF_UNITS As String = "(mV)"

    ''' <summary>
    ''' Integer limits start here; zone 0's count limits are the String pair above.
    ''' </summary>
    Public Const PIXEL_COUNT_ZONE_1_UPPER As Integer = 65535
    Public Const PIXEL_COUNT_ZONE_1_LOWER As Integer = 0
    Public Const SPATIAL_FILTER_MODE_UPPER As Integer = 4
    ''' <summary>
    ''' The three filter mode ranges start at 1, so 0 falls outside them.
    ''' </summary>
    Public Const SPATIAL_FILTER_MODE_LOWER As Integer = 1
    Public Const GAMMA_FILTER_MODE_UPPER As Integer = 3
    Public Const GAMMA_FILTER_MODE_LOWER As Integer = 1
    Public Const TEMPORAL_FILTER_MODE_UPPER As Integer = 8
    Public Const TEMPORAL_FILTER_MODE_LOWER As Integer = 1
    Public Const MIN_DYNAMIC_RANGE_UPPER As Integer = 20
    Public Const MIN_DYNAMIC_RANGE_LOWER As Integer = 1
    ''' <summary>
    ''' These six settings all share the range 0 to 100.
    ''' </summary>
    Public Const EQUALISATION_THRESHOLD_UPPER As Integer = 100
    Public Const EQUALISATION_THRESHOLD_LOWER As Integer = 0
    Public Const HISTOGRAM_RANGE_HIGH_UPPER As Integer = 100
    Public Const HISTOGRAM_RANGE_HIGH_LOWER As Integer = 0
    Public Const HISTOGRAM_RANGE_LOW_UPPER As Integer = 100
    Public Const HISTOGRAM_RANGE_LOW_LOWER As Integer = 0
    Public Const SATURATED_PIXEL_A_UPPER As Integer = 100
    Public Const SATURATED_PIXEL_A_LOWER As Integer = 0
    Public Const SATURATED_PIXEL_B_UPPER As Integer = 100
    Public Const SATURATED_PIXEL_B_LOWER As Integer = 0
    Public Const ZONE_SIZE_A_UPPER As Integer = 8
    Public Const ZONE_SIZE_A_LOWER As Integer = 0
    Public Const ZONE_SIZE_B_UPPER As Integer = 8
    Public Const ZONE_SIZE_B_LOWER As Integer = 0


    ''' <summary>
    ''' Same values as the Mode0 to Mode2 Upper_Threshold pairs below; changing one set does not
    ''' change the other.
    ''' </summary>
    Public Const MODE0_ADJUST_UPPERTHRESHOLD_UPPER As Integer = 65535
    Public Const MODE0_ADJUST_UPPERTHRESHOLD_LOWER As Integer = 0

    Public Const MODE1_ADJUST_UPPERTHRESHOLD_UPPER As Integer = 65535
    Public Const MODE1_ADJUST_UPPERTHRESHOLD_LOWER As Integer = 0

    Public Const MODE2_ADJUST_UPPERTHRESHOLD_UPPER As Integer = 65535
    Public Const MODE2_ADJUST_UPPERTHRESHOLD_LOWER As Integer = 0


    Public Const CentreArea_indication_Upper As Integer = 255
    Public Const CentreArea_indication_Lower As Integer = 0

    Public Const SpotArea_indication_Upper As Integer = 255
    Public Const SpotArea_indication_Lower As Integer = 0

    ''' <summary>
    ''' 65535 is the largest value two unsigned bytes can hold, and 255 is the largest for one.
    ''' </summary>
    Public Const Mode0_Upper_Threshold_Upper As Integer = 65535
    Public Const Mode0_Upper_Threshold_Lower As Integer = 0

    Public Const Mode1_Upper_Threshold_Upper As Integer = 65535
    Public Const Mode1_Upper_Threshold_Lower As Integer = 0

    Public Const Mode2_Upper_Threshold_Upper As Integer = 65535
    Public Const Mode2_Upper_Threshold_Lower As Integer = 0


    ''' <summary>
    ''' Return thresholds share the 0 to 65535 range of the upper thresholds.
    ''' </summary>
    Public Const Mode0_Return_Threshold_Upper As Integer = 65535
    Public Const Mode0_Return_Threshold_Lower As Integer = 0

    Public Const Mode1_Return_Threshold_Upper As Integer = 65535
    Public Const Mode1_Return_Threshold_Lower As Integer = 0

    Public Const Mode2_Return_Threshold_Upper As Integer = 65535
    Public Const Mode2_Return_Threshold_Lower As Integer = 0

    ''' <summary>
    ''' Allows four mode numbers, 0 through 3.
    ''' </summary>
    Public Const CurrentMode_Upper As Integer = 3
    Public Const CurrentMode_Lower As Integer = 0

    Public Const MACaddress_Byte_Upper As Integer = 255
    Public Const MACaddress_Byte_Lower As Integer = 0

    Public Const IPaddress_Byte_Upper As Integer = 255
    Public Const IPaddress_Byte_Lower As Integer = 0

    Public Const Serial_Number_Upper As Integer = 65535
    ''' <summary>
    ''' The lower limit of 1 means a serial number of 0 is outside the range.
    ''' </summary>
    Public Const Serial_Number_Lower As Integer = 1

    Public Const calibrationColdTemp_Upper As Integer = 255
    Public Const calibrationColdTemp_Lower As Integer = 0


    Public Const calibrationHotTemp_Upper As Integer = 255
    Public Const calibrationHotTemp_Lower As Integer = 0

    Public Const dspResetTime_Upper As Integer = 1000
    Public Const dspResetTime_Lower As Integer = 0

    ''' <summary>
    ''' Lower ceiling than the 255 used for the heatsink limit below.
    ''' </summary>
    Public Const peltierTooHot_Upper As Integer = 205
    Public Const peltierTooHot_Lower As Integer = 0


    Public Const heatsinkTooHot_Upper As Integer = 255
    Public Const heatsinkTooHot_Lower As Integer = 0

    ''' <summary>
    ''' Enable and reset thresholds share the 0 to 100 range, and no constant relates one to the
    ''' other.
    ''' </summary>
    Public Const humidityWarningEnableThreshold_Upper As Integer = 100
    Public Const humidityWarningEnableThreshold_Lower As Integer = 0

    Public Const humidityWarningResetThreshold_Upper As Integer = 100
    Public Const humidityWarningResetThreshold_Lower As Integer = 0

    Public Const ColourTemperatureParameter_Upper As Integer = 65535
    Public Const ColourTemperatureParameter_Lower As Integer = 0

End Class
End Namespace
