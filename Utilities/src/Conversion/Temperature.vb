' Decodes offset-by-50 temperature bytes and converts Celsius to Fahrenheit.
Namespace Conversion
Public Class Temperature
    Public Shared Function tempOffsetToInt(ByVal val As Byte) As Integer
        Return val - 50
    End Function

    Public Shared Function celsiusToFahrenheit(ByVal celsius As Integer)
        Dim fahrenheit As Integer
        ' 37 gives 98.6, rounded to 99 on storing.
        fahrenheit = (celsius * 9 / 5) + 32
        Return fahrenheit
    End Function
End Class
End Namespace
