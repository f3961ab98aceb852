' Stateless helpers for splitting integers into bytes and nibbles, rebuilding words, decoding BCD,
' packing colours and reading big-endian lists.
Namespace Conversion
Public Class DataType
    Public Shared Function getBitFromByte(ByVal data As Byte, ByVal bitNum As Integer) As Boolean
        ' Masks with 2^bitNum: data 5 with bitNum 2 gives 5 And 4 = 4, so True.
        Return ((data And Math.Pow(2, bitNum)) = Math.Pow(2, bitNum))
    End Function

    Public Shared Function getHiByte(ByVal num As Integer) As Integer
        If num < 256 Then
            Return 0
        Else
            ' 4660 (0x1234) gives 18, and getLoByte then returns 4660 - 4608 = 52.
            Return Math.Floor(num / 256)
        End If
    End Function
    Public Shared Function getLoByte(ByVal num As Integer) As Integer
        If num < 256 Then
            Return num
        Else
            Return num - (256 * getHiByte(num))
        End If
    End Function

    Public Shared Function getHiNibble(ByVal num As Integer) As Integer
        If num < 16 Then
            Return 0
        Else
            ' Not masked to four bits, so 300 gives 18.
            Return Math.Floor(num / 16)
        End If
    End Function
    Public Shared Function getLoNibble(ByVal num As Integer) As Integer
        If num < 16 Then
            Return num
        Else
            Return num - (16 * getHiNibble(num))
        End If
    End Function

    Public Shared Function getByte(ByVal HiNibble As Byte, ByVal LoNibble As Byte) As Integer
        Return HiNibble * 16 + LoNibble
    End Function

    Public Shared Function unsignedWordToInt(ByVal HiByte As Byte, ByVal LoByte As Byte) As Integer
        Return HiByte * 256 + LoByte
    End Function
    Public Shared Function signedWordToInt(ByVal HiByte As Byte, ByVal LoByte As Byte) As Integer
        ' From 32768 up the word is a two's-complement negative: bytes 0xFF, 0xFE give 65534 -
        ' 65536 = -2.
        If unsignedWordToInt(HiByte, LoByte) >= 32768 Then
            Return HiByte * 256 + LoByte - 32768 - 32768
        Else
            Return HiByte * 256 + LoByte
        End If
    End Function

    Public Shared Function BytetoBCD(ByVal value As Byte) As Integer
        ' 0x42 gives 4*10 + 2 = 42; nibbles above 9 are not rejected.
        Return 10 * CByte(value >> 4) + (value And &HF)
    End Function

    ''' <summary>
    ''' Parameters come r, b, g but packing is r, g, b, so r=1, b=2, g=3 gives 0x010302.
    ''' </summary>
    Public Shared Function rgbto24Bit(ByVal r As Byte, ByVal b As Byte, ByVal g As Byte) As Integer
        Return r * 65536 + g * 256 + b * 1
    End Function

    Public Shared Function BigEndianWordtoLong(ByVal dataList As ArrayList) As Long
        Dim i As Integer
        ' Pads the caller's list in place with leading zeros to four entries, so [0x12, 0x34]
        ' yields 4660; entries beyond the fourth are ignored.
        For i = 1 To 4 - dataList.Count
            dataList.Insert(0, 0)
        Next
        Return dataList(0) * 16777216.0 + dataList(1) * 65536.0 + dataList(2) * 256.0 + dataList(3) * 1.0

    End Function
End Class
End Namespace
