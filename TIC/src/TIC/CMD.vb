Namespace TIC
''' <summary>
''' Camera parameter tables and attribute bits, and the key codes that numeric text boxes accept.
''' </summary>
Public Class CMD

    ''' <summary>
    ''' Table numbers for get/setParameterTable (cmd 4 and 5).
    ''' </summary>
    Public Class TABLE
        ''' <summary>
        ''' Page 0: target temperatures, attributes, filter and dynamic calibration settings.
        ''' </summary>
        Public Const STARTUP As Integer = 0
    End Class

    ''' <summary>
    ''' Bits of the attribute byte, entry 4 of the STARTUP table as read (entry 3 once the
    ''' leading byte is removed).
    ''' </summary>
    Public Class ATTR_MASK
        ''' <summary>
        ''' Bit 4: set for a shutter motor, clear for a solenoid.
        ''' </summary>
        Public Const motor_solenoid As Byte = &H10
    End Class

    Public Const BACKSPACE As Byte = 8
    Public Const ASCII_0 As Byte = 48
    Public Const ASCII_9 As Byte = 57
End Class
End Namespace
