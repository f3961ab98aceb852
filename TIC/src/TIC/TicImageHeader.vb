Imports Utilities
Imports Utilities.Conversion.DataType
Imports TicControlLibrary

Namespace TIC
''' <summary>
''' Decodes the 36-byte picture header: unique ID, BCD date and time, gain, and the spot and ambient
''' temperatures. It also reads the ambient sensor flags and date order from the camera when one is
''' connected.
''' </summary>
Public Class TicImageHeader
    Dim m_uniqueID As Long
    Dim m_dateYears As Integer
    Dim m_dateMonths As Integer
    Dim m_dateDays As Integer
    Dim m_timeHours As Integer
    Dim m_timeMin As Integer
    Dim m_timeSecs As Integer
    Dim m_gain As Long
    Dim m_spotTemp As Integer
    Dim m_ambientTemp As Integer
    Dim m_customer_ambient_present As Boolean
    Dim m_factory_ambient_present As Boolean

    Public Sub New(ByVal payload As ArrayList)
        getData(payload)
    End Sub

    'Query the camera settings to decide the type of the data format
    Public ReadOnly Property customerAmbientPresent() As Boolean
        Get
            Return m_customer_ambient_present
        End Get
    End Property

    'Query the camera settings that do you want a Customer ambient
    Public ReadOnly Property factoryAmbientPresent() As Boolean
        Get
            Return m_factory_ambient_present
        End Get
    End Property

    Public ReadOnly Property UniqueID() As Long
        Get
            Return Me.m_uniqueID
        End Get
    End Property

    Public ReadOnly Property DateYears() As Integer
        Get
            Return Me.m_dateYears
        End Get
    End Property

    Public ReadOnly Property DateMonths() As Integer
        Get
            Return Me.m_dateMonths
        End Get
    End Property

    Public ReadOnly Property DateDays() As Integer
        Get
            Return Me.m_dateDays
        End Get
    End Property

    Public ReadOnly Property TimeHours() As Integer
        Get
            Return Me.m_timeHours
        End Get
    End Property

    Public ReadOnly Property TimeMin() As Integer
        Get
            Return Me.m_timeMin
        End Get
    End Property

    Public ReadOnly Property TimeSecs() As Integer
        Get
            Return Me.m_timeSecs
        End Get
    End Property

    Public ReadOnly Property Gain() As Long
        Get
            Return Me.m_gain
        End Get
    End Property

    Public ReadOnly Property SpotTemp() As Integer
        Get
            Return Me.m_spotTemp
        End Get
    End Property

    Public ReadOnly Property AmbientTemp() As Integer

        Get
            Return Me.m_ambientTemp
        End Get

    End Property

    Private Sub getData(ByVal payload As ArrayList)
        Dim tempIndex As Integer
        Dim dateFormatUS As Boolean

        'from the global DisplaySettings class,
        Dim ds As New DisplaySettings

        Dim factorySettings As DisplaySettings = New DisplaySettings

        ' With no camera connected, the date order comes from the PC culture name. Only "en-US"
        ' and "en-CA" select month-first.
        If ConnectionState.CurrentState = ConnectionState.State.disconnected Then
            If System.Globalization.CultureInfo.CurrentCulture Is Nothing Then
                'when there is no current culture yet, assume that US dataFormat is the default
                '12.07.2010
                dateFormatUS = True
            Else
                Select Case System.Convert.ToString(System.Globalization.CultureInfo.CurrentCulture)
                    Case "en-US", "en-CA"

                        dateFormatUS = True
                    Case Else
                        dateFormatUS = False
                End Select
            End If

        Else

            Try
                'for cursor against image pointer during camera comms, 21 10 09 
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                'get the ambient sensor status from the camera. But first check if the camera supports a customer display settings
                'block otherwise use the 'factory' boolean values 
                '05.07.2010
                'NOte - however the 14-day timestamp display format setting is now a camera setting  -if the customer ambient sensor flag is set,

                ds = Notify.TicCmdObj.getDisplaySettings(True)
                If (ds.DateFormatUS = True) Then
                    dateFormatUS = True
                Else
                    dateFormatUS = False      'default to UK date format
                End If
                m_customer_ambient_present = ds.AmbientSensor

                'get the factory settings
                factorySettings = Notify.TicCmdObj.getDisplaySettings(False)
                m_factory_ambient_present = factorySettings.AmbientSensor
                System.Windows.Forms.Cursor.Current = Cursors.Default

            Catch ex As SiLabsException
                System.Windows.Forms.Cursor.Current = Cursors.Default

                ' communication error. 
                MsgBox(ex.ToString(), MsgBoxStyle.Exclamation, "Error")
            End Try
        End If

        ' The payload needs at least 36 items or Item throws. Bytes 17 to 19 hold year, month and
        ' day, and bytes 21 to 23 hold hours, minutes and seconds. Byte 20 is not read here.
        m_dateYears = BytetoBCD(CByte(payload.Item(17))) + 2000

        '26-08-2010, we should decode each byte on the real type (byte,word or longword) and NOT just on the 
        'true bcd parameters at 17, 18, 19 and 21, 22 and 23!
        m_dateMonths = BytetoBCD(CByte(payload.Item(18)))
        m_dateDays = BytetoBCD(CByte(payload.Item(19)))
        m_timeHours = BytetoBCD(CByte(payload.Item(21)))
        m_timeMin = BytetoBCD(CByte(payload.Item(22)))                           'the min and sec parameters need some box swap treatment -see the BytetoBCD function
        m_timeSecs = BytetoBCD(CByte(payload.Item(23)))
        ' Unique ID is bytes 12 to 15 and gain is bytes 24 to 27, both big-endian. Spot
        ' temperature is bytes 30 to 31 and ambient temperature is bytes 34 to 35, both signed
        ' 16-bit.
        m_uniqueID = BigEndianWordtoLong(getSubRange(payload, 12, 4))
        m_gain = BigEndianWordtoLong(getSubRange(payload, 24, 4))
        m_spotTemp = signedWordToInt(CByte(payload.Item(30)), CByte(payload.Item(31)))
        m_ambientTemp = signedWordToInt(CByte(payload.Item(34)), CByte(payload.Item(35)))
        ' The swap runs after decoding, so for US format the DateDays and DateMonths properties
        ' hold the two stored bytes exchanged.
        If dateFormatUS = True Then
            'reverse the logic so that dd stands for months and mm stands for days
            '26-08-2010
            tempIndex = m_dateDays
            m_dateDays = m_dateMonths
            m_dateMonths = tempIndex
        End If
    End Sub

    'Function that able to read a specific range of data from raw payload 
    Private Function getSubRange(ByVal dataList As ArrayList, ByVal startIndex As Integer, ByVal length As Integer) As ArrayList
        Dim subrangeData As New ArrayList

        'Iterate the value in the ArrayList 
        For i As Integer = startIndex To startIndex + length - 1
            subrangeData.Add(dataList.Item(i))
        Next

        Return subrangeData
    End Function

End Class
End Namespace
