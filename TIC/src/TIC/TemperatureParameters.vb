' Holds a camera's temperature readings together with its Peltier and humidity settings. refresh
' fills every field from the camera, and write sends the settable values back. Both go through
' Notify.TicCmdObj, which only Notify.connect assigns, so a connection must be made before either
' is called. Several values are kept as raw bytes carrying a 50-degree offset and are converted
' only in their getters.
Namespace TIC
Public Class TemperatureParameters
    Inherits Parameters

    Private m_target_temp_first_point, m_target_temp_second_point, m_peltier_too_hot_temp, m_heatsink_too_hot_temp As Integer
    Private m_spotTemp, m_heatsinkTemp, m_ulis_30deg_ref_val, m_humidityWarningThreshold, m_humidityResetThreshold As Integer

    Private m_lensTemp, m_sensorTemp, m_ambTemp, m_calibTemp As Integer
    Private m_peltier_on, m_PowerDown, m_displayWarning, m_displayThermometer As Boolean


    ''' <summary>
    ''' The stored byte carries a +50 offset, so a raw 75 reads as 25. The property has no declared
    ''' type, so it returns Object.
    ''' </summary>
    Public ReadOnly Property Calibration_Temp()
        Get
            Return m_calibTemp - 50
        End Get
    End Property

    Public Property Ulis_30deg_ref_val() As Integer
        Get
            Return m_ulis_30deg_ref_val
        End Get
        Set(ByVal Value As Integer)
            m_ulis_30deg_ref_val = Value
        End Set
    End Property

    ' Property for Humidity Warning Threshold
    Public Property HumidityWarningThreshold() As Integer
        Get
            Return m_humidityWarningThreshold
        End Get
        Set(ByVal Value As Integer)
            m_humidityWarningThreshold = Value
        End Set
    End Property

    ' Property for Humidity Reset Threshold
    Public Property HumidityResetThreshold() As Integer
        Get
            Return m_humidityResetThreshold
        End Get
        Set(ByVal Value As Integer)
            m_humidityResetThreshold = Value
        End Set
    End Property
    Public ReadOnly Property Target_temp_first_point() As Integer
        Get
            Return m_target_temp_first_point
        End Get
    End Property
    Public ReadOnly Property Target_temp_second_point() As Integer
        Get
            Return m_target_temp_second_point
        End Get
    End Property

    ''' <summary>
    ''' The getter and setter undo each other's offset, so the field keeps the raw byte as read from
    ''' page one and write sends it unchanged. Setting 60, for example, stores 110.
    ''' </summary>
    Public Property Peltier_too_hot_temp() As Integer
        Get
            Peltier_too_hot_temp = m_peltier_too_hot_temp - 50
        End Get
        Set(ByVal Value As Integer)
            m_peltier_too_hot_temp = Value + 50
        End Set
    End Property


    ''' <summary>
    ''' Unlike Peltier_too_hot_temp, this value passes through with no offset in either direction.
    ''' </summary>
    Public Property Heatsink_too_hot_temp() As Integer
        Get
            Return m_heatsink_too_hot_temp
        End Get
        Set(ByVal Value As integer)
            m_heatsink_too_hot_temp = Value
        End Set
    End Property

    Public ReadOnly Property SpotTemp() As Integer
        Get
            Return m_spotTemp
        End Get
    End Property


    Public ReadOnly Property HeatsinkTemp() As Integer
        Get
            Return m_heatsinkTemp
        End Get
    End Property

    Public ReadOnly Property LensTemp() As Integer
        Get
            Return m_lensTemp
        End Get
    End Property

    Public ReadOnly Property AmbientTemp() As Integer
        Get
            Return m_ambTemp
        End Get
    End Property

    Public ReadOnly Property SensorTemp() As Integer
        Get
            Return m_sensorTemp
        End Get
    End Property

    Public Property Peltier_on() As Boolean
        Get
            Return m_peltier_on
        End Get
        Set(ByVal Value As Boolean)
            m_peltier_on = Value
        End Set
    End Property

    Public ReadOnly Property isPowerDown() As Boolean
        Get
            Return m_PowerDown
        End Get
    End Property


    Public ReadOnly Property isDisplayWarning() As Boolean
        Get
            Return m_displayWarning
        End Get
    End Property


    Public ReadOnly Property isDisplayThermometer() As Boolean
        Get
            Return m_displayThermometer
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Every field is overwritten from the camera, including the settable ones, so any change not
    ''' yet sent by write is lost.
    ''' </summary>
    Public Overrides Sub refresh()
        Dim values_list As New ArrayList

        'Get the current temperature
        values_list = Notify.TicCmdObj.getAllTemperatures()
        ' Each reading is a big-endian pair, with the high byte first, taken from consecutive list
        ' entries.
        m_spotTemp = signedWordToInt(CByte(values_list(0)), CByte(values_list(1)))
        m_heatsinkTemp = signedWordToInt(CByte(values_list(2)), CByte(values_list(3)))
        m_lensTemp = signedWordToInt(CByte(values_list(4)), CByte(values_list(5)))
        ' The sensor temperature is a single offset byte at index 6. Index 7 holds flag bits,
        ' which is why the ambient temperature starts at index 8.
        m_sensorTemp = tempOffsetToInt(CByte(values_list(6)))
        m_ambTemp = signedWordToInt(CByte(values_list(8)), CByte(values_list(9)))

        'Display warning info
        m_PowerDown = (getBitVal(CInt(values_list(7)), BIT_NUM.BIT_0))
        m_displayWarning = (getBitVal(CInt(values_list(7)), BIT_NUM.BIT_1))
        m_displayThermometer = (getBitVal(CInt(values_list(7)), BIT_NUM.BIT_3))

        values_list.Clear()

        'Peltier control values
        values_list = getTableData(PAGE_ZERO)
        m_target_temp_first_point = CInt(values_list(2))
        m_target_temp_second_point = CInt(values_list(3))
        ' The Peltier on/off state is bit 2 of entry 10 of page zero, while the two target points
        ' come from entries 2 and 3.
        m_peltier_on = (getBitVal(CInt(values_list(10)), BIT_NUM.BIT_2))

        values_list.Clear()

        values_list = getTableData(PAGE_ONE)
        m_peltier_too_hot_temp = CInt(values_list(1))
        m_heatsink_too_hot_temp = CInt(values_list(2))

        'Humidity Warning Data
        m_humidityWarningThreshold = CInt(values_list(8))
        m_humidityResetThreshold = CInt(values_list(9))

        values_list.Clear()

        ' Immersion Key Calibration Temp:
        values_list = getTableData(PAGE_TWO)
        m_calibTemp = CInt(values_list(7))

        values_list.Clear()

        values_list = getTableData(PAGE_SIX)
        ' Entries 7 and 8 of page six are combined into one word.
        m_ulis_30deg_ref_val = getWord(CInt(values_list(7)), CInt(values_list(8)))
    End Sub

    Public Sub write()
        ' The target temperature points are read-only here and are never sent back. The too-hot
        ' value goes out still carrying its +50 offset.
        Notify.TicCmdObj.setPeltierController(m_peltier_on, m_peltier_too_hot_temp, m_heatsink_too_hot_temp, m_ulis_30deg_ref_val)

        Notify.TicCmdObj.setHumidityThreshold(m_humidityWarningThreshold, m_humidityResetThreshold)
    End Sub

    Private Function tempOffsetToInt(ByVal val As Byte) As Integer
        ' Byte minus an Integer literal yields an Integer, so the result ranges from -50 to 205
        ' and never wraps.
        Return val - 50
    End Function

    Private Function signedWordToInt(ByVal HiByte As Byte, ByVal LoByte As Byte) As Integer
        ' This applies two's complement to 16 bits. With a high byte of 255 and a low byte of 246,
        ' the word is 65526, which gives 65526 - 65536 = -10.
        If (unsignedWordToInt(HiByte, LoByte) >= 32768) Then
            Return (HiByte * 256 + LoByte - 32768 - 32768)
        Else
            Return (HiByte * 256 + LoByte)
        End If
    End Function

    Private Function unsignedWordToInt(ByVal HiByte As Byte, ByVal LoByte As Byte) As Integer
        Return (HiByte * 256 + LoByte)
    End Function
End Class
End Namespace
