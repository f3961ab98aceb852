' Builds a six-byte MAC address from a fixed three-byte prefix and a serial number merged with
' company and product IDs.
Namespace Network
Public Class MacAddress

    Const VELLATIX_MAC_ADDRESS As Integer = &H1828

    Public Shared Sub generateMACfromSerialNum(ByVal serialNum As Integer, ByRef macArray As ArrayList, ByVal companyId As Byte, ByVal productID As Byte)
        Dim combinedOUIIDandProductID As Integer

        combinedOUIIDandProductID = companyId
        combinedOUIIDandProductID = combinedOUIIDandProductID << 8
        combinedOUIIDandProductID = combinedOUIIDandProductID Or productID
        ' companyId ends in bits 20-27 and productID in bits 12-19, ORed over the serial number.
        combinedOUIIDandProductID = combinedOUIIDandProductID << 12
        serialNum = serialNum Or combinedOUIIDandProductID

        ' Appends six entries without clearing, so the list should start empty.
        macArray.Add(0)


        macArray.Add(&H18)
        macArray.Add(&H28)

        ''3 LSBytes of serial number
        macArray.Add(serialNum >> 16 And &HFF)
        macArray.Add(serialNum >> 8 And &HFF)
        macArray.Add(serialNum And &HFF)

    End Sub
End Class
End Namespace
