Imports System.Collections.ArrayList
Imports Balloon

Namespace TIC
Public Class commonCalls
    ' This medhod returns the gain value settings for receive channel.  Gain settings uses the 
    ' lower two bits of the LNA_GAIN_BIAS (Register D) after multiplying it by 2 (or shift 
    ' left by one bit) and adding the gain settings of the Register B.
    ' Register variables
    '
    'NOTE: Other setting are incorporated in some of the other register values.  Reg values are combined
    '           as follows:
    '       Reg B, bit 7  - not used
    '       Reg B, bits 6,5 - not used for now (gain setting is incorporated in the high bytes)
    '       Reg B bits 0-5 - not used for now (gain setting is incorporated in the high bytes)
    '
    '       Reg D, bit 4 - biase_en (Legacy set to 1, configed)
    '       Reg D, bit 3 used in legacy_mode on TX/RX board
    '       Reg D, bit 2 used in rf_plus_bb on TX/RX board
    '       Reg D, bit 1 used in use_rssi on TX/RX board
    '       Reg D, bit 0 - RSSI_MODE (If TRUE use AGC mode and RSSI modes.  If FALSE RSSI and AGC modes off)   '


    Public Function getGain(ByVal sensitivityMode As Byte) As String
        Dim gain As Byte
        Dim getModeArrayList As ArrayList

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            getModeArrayList = New ArrayList()
            getModeArrayList.Clear()
            ' The list must hold at least 11 items. A shorter list throws, which lands in the
            ' Catch.
            TicCmdObj.getModeSettings(sensitivityMode, getModeArrayList)

            ' Only bits 6 and 7 of item 10 survive the mask, because 192 is below 256 and so drops
            ' all of item 9. The shift leaves a code from 0 to 3. For example, item 10 = 197 gives
            ' 197 And 192 = 192, which shifts to 3 and shows as "1".
            gain = ((getModeArrayList.Item(9) * 256 + getModeArrayList.Item(10)) And 192) >> 6


            ' The code-to-level mapping must stay the exact inverse of convertGainTextToGain.
            If gain = 0 Then
                Return "4"
            Else
                If gain = 1 Then
                    Return "2"
                Else
                    If gain = 2 Then
                        Return "1.3"
                    Else
                        Return "1"
                    End If
                End If
            End If

        Catch ex As Exception
            ' No Return runs on this path, so the caller receives Nothing.
            MsgBox("Failed to read data")
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function


    ' This function sets the exciter interface in histogram transmit mode
    ' - puts chip in transmit histogram
    ' - sets limits value for band detection in histogram mode
    '   lowLimit combined to form 16 bit value (lowLimit_high * 256 + lowLimit_low)
    '   highLimit combined to form 16 bit value (highLimit_high * 256 + highLimit_low)
    ' - them puts chip in received histogram mode

    Public Sub setHistogramLimits(ByVal lowLimit As Integer, ByVal highLimit As Integer)
        Dim lowLimit_high As Byte
        Dim lowLimit_low As Byte
        Dim highLimit_high As Byte
        Dim highLimit_low As Byte

        ' CByte throws unless each limit is 0 to 65535. For example, 1000 gives a high byte of 3
        ' and a low byte of 232.
        lowLimit_high = CByte(lowLimit \ (256))
        lowLimit_low = CByte(lowLimit Mod (256))

        highLimit_high = CByte(highLimit \ (256))
        highLimit_low = CByte(highLimit Mod (256))

        TicCmdObj.setHistogramLimits(lowLimit_high, lowLimit_low, highLimit_high, highLimit_low)

    End Sub

    ''' <summary>
    ''' Keeps bits 0-5 and puts the gain code in bits 6-7. For example, low bits 5 with "1.3" give 2
    ''' &lt;&lt; 6 Or 5 = 133.
    ''' </summary>
    Public Function getFpgaRegB(ByRef dataList As ArrayList, ByVal userSelectedGain As String) As Byte
        Dim databyteVar As Integer

        'get Reg D data  - 3rd byte and 4th byte of Mode 
        databyteVar = dataList(9) * 256 + dataList(10)
        'REMOVE reserve bits 7 & 6
        databyteVar = databyteVar And 63   'bits 0-5 kept in reg D which are not used in reg B 

        'get gain units and shift those value bits to 6th and 7th bit.
        databyteVar = convertGainTextToGain(userSelectedGain) << 6 Or databyteVar

        getFpgaRegB = databyteVar

    End Function

    ''' <summary>
    ''' Any unrecognised text falls through to code 0, the "4" gain.
    ''' </summary>
    Private Function convertGainTextToGain(ByVal userSelectedGain As String) As Byte
        If userSelectedGain = "1" Then
            convertGainTextToGain = 3
        Else
            If userSelectedGain = "1.3" Then
                convertGainTextToGain = 2
            Else
                If userSelectedGain = "2" Then
                    convertGainTextToGain = 1
                Else
                    convertGainTextToGain = 0 ' choose 4 gain
                End If
            End If
        End If
    End Function


End Class


End Namespace
