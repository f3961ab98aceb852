' Caches per-mode settings for modes 0 to 3, plus the current mode and a Peltier set point, which
' refresh gathers from the build status and from parameter table pages 0, 4, 5 and 6. Single-bit
' flags come from page 0 through getBitVal, and 16-bit values are assembled from high/low byte
' pairs with getWord; both helpers are inherited from Parameters. Every property simply exposes a
' field, so values are only as current as the last refresh. Setters alter the cache alone until
' another refresh replaces their values.
Namespace TIC
Public Class ModeParameters
    Inherits Parameters


    ''' <summary>
    ''' Filled from Notify.TicCmdObj.getBuildStatus, not from a parameter table like the other
    ''' fields.
    ''' </summary>
    Dim m_currentMode As Integer
    Dim m_peltier_set_point As Integer
    Dim m_vfid_mode0 As Integer
    Dim m_vfid_mode1 As Integer
    Dim m_vfid_mode2 As Integer
    Dim m_vfid_mode3 As Integer
    Dim m_vskimming_mode0 As Integer
    Dim m_vskimming_mode1 As Integer
    Dim m_vskimming_mode2 As Integer
    Dim m_vskimming_mode3 As Integer
    Dim m_dynamic_cal_timeout_mode0 As Integer
    Dim m_dynamic_cal_timeout_mode1 As Integer
    Dim m_dynamic_cal_timeout_mode2 As Integer
    Dim m_dynamic_cal_timeout_mode3 As Integer

    ''' <summary>
    ''' These flags hold True when getBitVal returns a nonzero mask. For example, bit 3 set yields
    ''' 8, which VB converts to True.
    ''' </summary>
    Dim m_long_integration_mode_0 As Boolean
    Dim m_long_integration_mode_1 As Boolean
    Dim m_long_integration_mode_2 As Boolean
    Dim m_long_integration_mode_3 As Boolean
    Dim m_sensitivity_mode_auto As Boolean


    Public Property CurrentMode() As Integer
        Get
            Return m_currentMode
        End Get
        Set(ByVal Value As Integer)
            m_currentMode = Value
        End Set
    End Property

    Public Property Peltier_set_point() As Integer
        Get
            Return m_peltier_set_point
        End Get
        Set(ByVal Value As Integer)
            m_peltier_set_point = Value
        End Set
    End Property

    Public Property Vfid_mode0() As Integer
        Get
            Return m_vfid_mode0
        End Get
        Set(ByVal Value As Integer)
            m_vfid_mode0 = Value
        End Set
    End Property

    Public Property Vfid_mode1() As Integer
        Get
            Return m_vfid_mode1
        End Get
        Set(ByVal Value As Integer)
            m_vfid_mode1 = Value
        End Set
    End Property

    Public Property Vfid_mode2() As Integer
        Get
            Return m_vfid_mode2
        End Get
        Set(ByVal Value As Integer)
            m_vfid_mode2 = Value
        End Set
    End Property

    Public Property Vfid_mode3() As Integer
        Get
            Return m_vfid_mode3
        End Get
        Set(ByVal Value As Integer)
            m_vfid_mode3 = Value
        End Set
    End Property

    Public Property Vskimming_mode0() As Integer
        Get
            Return m_vskimming_mode0
        End Get
        Set(ByVal Value As Integer)
            m_vskimming_mode0 = Value
        End Set
    End Property

    Public Property Vskimming_mode1() As Integer
        Get
            Return m_vskimming_mode1
        End Get
        Set(ByVal Value As Integer)
            m_vskimming_mode1 = Value
        End Set
    End Property

    Public Property Vskimming_mode2() As Integer
        Get
            Return m_vskimming_mode2
        End Get
        Set(ByVal Value As Integer)
            m_vskimming_mode2 = Value
        End Set
    End Property

    Public Property Vskimming_mode3() As Integer
        Get
            Return m_vskimming_mode3
        End Get
        Set(ByVal Value As Integer)
            m_vskimming_mode3 = Value
        End Set
    End Property

    Public Property Dynamic_cal_timeout_mode0() As Integer
        Get
            Return m_dynamic_cal_timeout_mode0
        End Get
        Set(ByVal Value As Integer)
            m_dynamic_cal_timeout_mode0 = Value
        End Set
    End Property

    Public Property Dynamic_cal_timeout_mode1() As Integer
        Get
            Return m_dynamic_cal_timeout_mode1
        End Get
        Set(ByVal Value As Integer)
            m_dynamic_cal_timeout_mode1 = Value
        End Set
    End Property

    Public Property Dynamic_cal_timeout_mode2() As Integer
        Get
            Return m_dynamic_cal_timeout_mode2
        End Get
        Set(ByVal Value As Integer)
            m_dynamic_cal_timeout_mode2 = Value
        End Set
    End Property

    Public Property Dynamic_cal_timeout_mode3() As Integer
        Get
            Return m_dynamic_cal_timeout_mode3
        End Get
        Set(ByVal Value As Integer)
            m_dynamic_cal_timeout_mode3 = Value
        End Set
    End Property

    Public Property Long_integration_mode_0() As Boolean
        Get
            Return m_long_integration_mode_0
        End Get
        Set(ByVal Value As Boolean)
            m_long_integration_mode_0 = Value
        End Set
    End Property

    Public Property Long_integration_mode_1() As Boolean
        Get
            Return m_long_integration_mode_1
        End Get
        Set(ByVal Value As Boolean)
            m_long_integration_mode_1 = Value
        End Set
    End Property

    Public Property Long_integration_mode_2() As Boolean
        Get
            Return m_long_integration_mode_2
        End Get
        Set(ByVal Value As Boolean)
            m_long_integration_mode_2 = Value
        End Set
    End Property

    Public Property Long_integration_mode_3() As Boolean
        Get
            Return m_long_integration_mode_3
        End Get
        Set(ByVal Value As Boolean)
            m_long_integration_mode_3 = Value
        End Set
    End Property

    Public Property Sensitivity_mode_auto() As Boolean
        Get
            Return m_sensitivity_mode_auto
        End Get
        Set(ByVal Value As Boolean)
            m_sensitivity_mode_auto = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads four pages in the order 0, 4, 5, 6, each through a separate getTableData call that
    ''' returns a fresh list. table is reassigned each time, so the indexes that follow always refer
    ''' to the page fetched most recently.
    ''' </summary>
    Public Overrides Sub refresh()

        Dim table As New ArrayList
        ' Read before any page, from the build status object rather than from a table.
        m_currentMode = Notify.TicCmdObj.getBuildStatus.currentMode
        table.Clear()
        table = getTableData(PAGE_ZERO)

        ' Page 0 entry 7 packs the long-integration flags for modes 0 to 3 into its low four bits.
        ' A raw value of &H05 sets modes 0 and 2 to True and modes 1 and 3 to False.
        m_long_integration_mode_0 = getBitVal(table(7), BIT_NUM.BIT_0)
        m_long_integration_mode_1 = getBitVal(table(7), BIT_NUM.BIT_1)
        m_long_integration_mode_2 = getBitVal(table(7), BIT_NUM.BIT_2)
        m_long_integration_mode_3 = getBitVal(table(7), BIT_NUM.BIT_3)

        ' Uses the same bit position as the mode 3 flag above, but reads it from entry 10.
        m_sensitivity_mode_auto = getBitVal(table(10), BIT_NUM.BIT_3)

        table.Clear()
        table = getTableData(PAGE_FOUR)

        ' Page 4 holds the mode 0 and mode 1 values as high/low byte pairs starting at index 9, so
        ' the list needs at least 17 entries. Entries 9=&H01 and 10=&H2C give 256 + 44 = 300.
        m_vfid_mode0 = getWord(table(9), table(10))
        m_vskimming_mode0 = getWord(table(11), table(12))
        m_vfid_mode1 = getWord(table(13), table(14))
        m_vskimming_mode1 = getWord(table(15), table(16))

        table.Clear()
        table = getTableData(PAGE_FIVE)

        ' Page 5 continues with modes 2 and 3 starting at index 1 and never reads index 0. It
        ' needs at least 17 entries, because index 16 is read below.
        m_vfid_mode2 = getWord(table(1), table(2))
        m_vskimming_mode2 = getWord(table(3), table(4))
        m_vfid_mode3 = getWord(table(5), table(6))
        m_vskimming_mode3 = getWord(table(7), table(8))

        ' The timeouts for all four modes sit in page 5 entries 9 to 16, two bytes each, with the
        ' high byte first.
        m_dynamic_cal_timeout_mode0 = getWord(table(9), table(10))
        m_dynamic_cal_timeout_mode1 = getWord(table(11), table(12))
        m_dynamic_cal_timeout_mode2 = getWord(table(13), table(14))
        m_dynamic_cal_timeout_mode3 = getWord(table(15), table(16))

        table.Clear()
        table = getTableData(PAGE_SIX)

        ' Only entries 5 and 6 of page 6 are used, combined with the high byte first.
        m_peltier_set_point = getWord(table(5), table(6))


    End Sub

End Class
End Namespace
