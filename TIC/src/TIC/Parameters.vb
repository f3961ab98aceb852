' Provides the shared base for parameter groups that load their values from numbered parameter
' tables, plus a holder that keeps one instance of each group. Subclasses override refresh,
' fetching pages with getTableData and decoding bytes with getWord and getBitVal; the base refresh
' does nothing. ParameterStore creates each group once at construction and returns those same
' instances, which callers can replace through the setters.
Namespace TIC
Public Class ParameterStore
    Private m_displaySettings As New DisplaySettings()
    Private m_dspParameters As New DSPParameters()
    Private m_modeParameters As New ModeParameters()
    Private m_tempParameters As New TemperatureParameters()
    Private m_calParameters As New CalibrationParameters()

    Public Property DisplaySettings() As DisplaySettings
        Get
            Return m_displaySettings
        End Get
        Set(ByVal value As DisplaySettings)
            m_displaySettings = value
        End Set
    End Property

    Public Property DSPParameters() As DSPParameters
        Get
            Return m_dspParameters
        End Get
        Set(ByVal value As DSPParameters)
            m_dspParameters = value
        End Set
    End Property

    Public Property ModeParameters() As ModeParameters
        Get
            Return m_modeParameters
        End Get
        Set(ByVal value As ModeParameters)
            m_modeParameters = value
        End Set
    End Property

    Public Property TemperatureParameters() As TemperatureParameters
        Get
            Return m_tempParameters
        End Get
        Set(ByVal value As TemperatureParameters)
            m_tempParameters = value
        End Set
    End Property

    Public Property CalibrationParameters() As CalibrationParameters
        Get
            Return m_calParameters
        End Get
        Set(ByVal value As CalibrationParameters)
            m_calParameters = value
        End Set
    End Property

End Class
Public Class Parameters

    Protected Enum BYTE_NUM
        BYTE_0 = 0
        BYTE_1 = 1
        BYTE_2 = 2
        BYTE_3 = 3
        BYTE_4 = 4
        BYTE_5 = 5
        BYTE_6 = 6
        BYTE_7 = 7
        BYTE_8 = 8
        BYTE_9 = 9
        BYTE_10 = 10
        BYTE_11 = 11
        BYTE_12 = 12
        BYTE_13 = 13
        BYTE_14 = 14
        BYTE_15 = 15
        BYTE_16 = 16
    End Enum

    Protected Enum BIT_NUM
        BIT_0 = 0
        BIT_1 = 1
        BIT_2 = 2
        BIT_3 = 3
        BIT_4 = 4
        BIT_5 = 5
        BIT_6 = 6
        BIT_7 = 7
    End Enum

    ''' <summary>
    ''' Page numbers passed as tableNum to getTableData.
    ''' </summary>
    Protected Const PAGE_ZERO As Integer = 0
    Protected Const PAGE_ONE As Integer = 1
    Protected Const PAGE_TWO As Integer = 2
    Protected Const PAGE_THREE As Integer = 3
    Protected Const PAGE_FOUR As Integer = 4
    Protected Const PAGE_FIVE As Integer = 5
    Protected Const PAGE_SIX As Integer = 6
    Protected Const PAGE_SEVEN As Integer = 7

    ''' <summary>
    ''' Empty in the base class, so a group that does not override it keeps its field defaults.
    ''' </summary>
    Public Overridable Sub refresh()

    End Sub

    ''' <summary>
    ''' Creates a new empty list and passes it, with the page number, to
    ''' Notify.TicCmdObj.getParameterTable. It then returns that same reference, so the caller
    ''' receives whatever that call added. No length check is made here, so each caller's indexes
    ''' must stay within what the page supplies.
    ''' </summary>
    Protected Function getTableData(ByVal tableNum As Integer) As ArrayList

        Dim table As New ArrayList

        Notify.TicCmdObj.getParameterTable(tableNum, table)
        Return table

    End Function

    ''' <summary>
    ''' Combines two bytes with the high byte first: hiByte &amp;H12 and loByte &amp;H34 give
    ''' &amp;H1234 (4660). With both bytes in 0 to 255, the result stays within 0 to 65535.
    ''' </summary>
    Protected Function getWord(ByVal hiByte As Integer, ByVal loByte As Integer) As Integer

        Return (hiByte * &H100) + loByte

    End Function

    ''' <summary>
    ''' Returns the masked value, not 0 or 1: byteVal &amp;H0C gives 8 with BIT_3 and 0 with BIT_0.
    ''' Callers that need a flag rely on zero versus nonzero. A bitPos outside the enum matches no
    ''' case and returns 0.
    ''' </summary>
    Protected Function getBitVal(ByVal byteVal As Integer, ByVal bitPos As BIT_NUM) As Integer

        Dim returnBit As Integer

        Select Case bitPos
            Case BIT_NUM.BIT_0
                returnBit = (byteVal And &H1)
            Case BIT_NUM.BIT_1
                returnBit = (byteVal And &H2)
            Case BIT_NUM.BIT_2
                returnBit = (byteVal And &H4)
            Case BIT_NUM.BIT_3
                returnBit = (byteVal And &H8)
            Case BIT_NUM.BIT_4
                returnBit = (byteVal And &H10)
            Case BIT_NUM.BIT_5
                returnBit = (byteVal And &H20)
            Case BIT_NUM.BIT_6
                returnBit = (byteVal And &H40)
            Case BIT_NUM.BIT_7
                returnBit = (byteVal And &H80)
        End Select

        Return returnBit

    End Function
End Class
End Namespace
