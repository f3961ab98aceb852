' Holds date and time components as plain integers with no range checks, filled through the
' properties or the six-argument constructor. getDate builds a Date from the year, month and day
' only and drops the time fields.
Namespace Time
Public Class Rtc

    Private m_seconds As Integer
    Private m_minutes As Integer
    Private m_hours As Integer
    Private m_days As Integer
    Private m_years As Integer
    Private m_months As Integer

    ''' <summary>
    ''' Leaves every field at 0, so getDate fails until years, months and days are set.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Arguments run seconds, minutes, hours, days, years, months, with years before months, and
    ''' callers must match that order.
    ''' </summary>
    Public Sub New(ByVal seconds As Integer, ByVal minutes As Integer, ByVal hours As Integer, ByVal days As Integer, ByVal years As Integer, ByVal months As Integer)
        m_seconds = seconds
        m_minutes = minutes
        m_hours = hours
        m_days = days
        m_months = months
        m_years = years
    End Sub

    Public Property Seconds() As Integer
        Get
            ' Assigning to the property name sets the value that Get returns.
            Seconds = m_seconds
        End Get
        Set(ByVal Value As Integer)
            m_seconds = Value
        End Set
    End Property

    Public Property Minutes() As Integer
        Get
            Minutes = m_minutes
        End Get
        Set(ByVal Value As Integer)
            m_minutes = Value
        End Set
    End Property

    Public Property Hours() As Integer
        Get
            Hours = m_hours
        End Get
        Set(ByVal Value As Integer)
            m_hours = Value
        End Set
    End Property

    Public Property Days() As Integer
        Get
            Days = m_days
        End Get
        Set(ByVal Value As Integer)
            m_days = Value
        End Set
    End Property

    Public Property Months() As Integer
        Get
            Months = m_months
        End Get
        Set(ByVal Value As Integer)
            m_months = Value
        End Set
    End Property

    Public Property Years() As Integer
        Get
            Years = m_years
        End Get
        Set(ByVal Value As Integer)
            m_years = Value
        End Set
    End Property

    Public ReadOnly Property getDate() As Date

        Get
            ' Throws ArgumentOutOfRangeException when the fields do not form a valid calendar
            ' date.
            Return New Date(m_years, m_months, m_days)
        End Get

    End Property

End Class
End Namespace
