' Caches calibration values from parameter table page 0: four dynamic rates from entries 12
' through 15, and a shutter-motor flag taken from entry 4. refresh must be called to load them.
' Until then every property returns 0, the Integer default.
Namespace TIC
Public Class CalibrationParameters
    Inherits Parameters

    Dim m_dynamic_rate_one As Integer
    Dim m_dynamic_rate_two As Integer
    Dim m_dynamic_rate_three As Integer
    Dim m_dynamic_rate_four As Integer
    Dim m_shutterMotor As Integer

    ''' <summary>
    ''' Read-only. After refresh it is always 0 or 1, because refresh reduces the raw entry to a
    ''' single flag.
    ''' </summary>
    Public ReadOnly Property ShutterMotor() As Integer
        Get
            Return m_shutterMotor
        End Get
    End Property

    ''' <summary>
    ''' The four rate setters change only the cached field, and the next refresh overwrites it with
    ''' the page 0 value.
    ''' </summary>
    Public Property Dynamic_rate_one() As Integer
        Get
            Return m_dynamic_rate_one
        End Get
        Set(ByVal Value As Integer)
            m_dynamic_rate_one = Value
        End Set
    End Property

    Public Property Dynamic_rate_two() As Integer
        Get
            Return m_dynamic_rate_two
        End Get
        Set(ByVal Value As Integer)
            m_dynamic_rate_two = Value
        End Set
    End Property

    Public Property Dynamic_rate_three() As Integer
        Get
            Return m_dynamic_rate_three
        End Get
        Set(ByVal Value As Integer)
            m_dynamic_rate_three = Value
        End Set
    End Property

    Public Property Dynamic_rate_four() As Integer
        Get
            Return m_dynamic_rate_four
        End Get
        Set(ByVal Value As Integer)
            m_dynamic_rate_four = Value
        End Set
    End Property

    Public Overrides Sub refresh()

        Dim table As New ArrayList
        ' The page 0 list must hold at least 16 entries, since index 15 is read. Each Object entry
        ' is converted to Integer when assigned.
        table = getTableData(PAGE_ZERO)
        m_dynamic_rate_one = table(12)
        m_dynamic_rate_two = table(13)
        m_dynamic_rate_three = table(14)
        m_dynamic_rate_four = table(15)
        m_shutterMotor = table(4)

        ' Only bit 4 (mask &H10) is kept. A raw entry of &H14 gives 1, and &H0B gives 0.
        If (m_shutterMotor And &H10) = 0 Then
            m_shutterMotor = 0
        Else
            m_shutterMotor = 1
        End If


    End Sub
End Class
End Namespace
