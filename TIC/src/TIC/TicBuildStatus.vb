' Holds one status snapshot of the TIC unit: firmware and FPGA version numbers, checksums, a mode
' value, two error bytes, a warning byte and an internal flag byte, all filled in by callers
' through the writable properties. Read-only properties derive answers from these raw values:
' whether any error or warning bit is set, two inverted flag bits, and zero-padded minor version
' strings. The ErrorByte2 setter reads TicBuild.Config.model at assignment time, so the model must
' already be configured when the status is filled in. populateRichTextBox renders the error and
' warning bits as text, one line per set bit that has a message.
Imports Utilities
Imports Utilities.Conversion

Namespace TIC
Public Class TicBuildStatus
    ''' <summary>
    ''' Does nothing, so every field starts at zero: a fresh instance reports no errors or warnings,
    ''' and both minor version strings read "00".
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Raw values exactly as last assigned; the minor versions are kept as integers here and only
    ''' formatted when read.
    ''' </summary>
    Dim m_microChecksum As Integer
    Dim m_microCodeMajorVersion As Integer
    Dim m_microCodeMinorVersion As Integer
    Dim m_FPGACodeVersion As Integer
    Dim m_DSPCodeMajorVersion As Integer
    Dim m_DSPCodeMinorVersion As Integer
    Dim m_DSPChecksum As Integer
    Dim m_mode As Integer
    ''' <summary>
    ''' Bit fields: each set bit that has a case in populateRichTextBox maps to one message line.
    ''' </summary>
    Dim m_errorByte1 As Byte
    Dim m_errorByte2 As Byte
    Dim m_warningByte As Byte
    ''' <summary>
    ''' Only bit indexes 0 and 1 are interpreted in this class, and both are inverted, so a cleared
    ''' bit means the feature is on.
    ''' </summary>
    Dim m_internalFlags As Byte

    Public ReadOnly Property isErrorOrWarning() As Boolean
        Get
            ' Any nonzero error or warning byte counts. InternalFlags is ignored, so flag bits
            ' alone never make this True.
            If m_errorByte1 > 0 Or m_errorByte2 > 0 Or m_warningByte > 0 Then
                isErrorOrWarning = True
            Else
                isErrorOrWarning = False
            End If
        End Get
    End Property

    Public ReadOnly Property DspPollingActive() As Boolean
        Get
            ' Inverted: bit index 0 cleared reads as True, so an InternalFlags value of 0 reports
            ' polling as active.
            DspPollingActive = Not getBitFromByte(m_internalFlags, 0)
        End Get
    End Property

    Public ReadOnly Property DspAutoReset() As Boolean
        Get
            ' Same inversion on bit index 1, so with InternalFlags = 0 both DspPollingActive and
            ' DspAutoReset are True.
            DspAutoReset = Not getBitFromByte(m_internalFlags, 1)
        End Get
    End Property

    Public Property ErrorByte1() As Byte
        Get
            ErrorByte1 = m_errorByte1
        End Get
        Set(ByVal Value As Byte)
            m_errorByte1 = Value
        End Set
    End Property

    Public Property ErrorByte2() As Byte
        Get
            ErrorByte2 = m_errorByte2
        End Get
        Set(ByVal Value As Byte)
            ' The value is stored first and then, for the three listed models, masked with &HDF.
            ' The mask clears only the bit worth &H20 and keeps the others, so writing &H27 leaves
            ' &H07. Because the model is checked on every assignment, the getter can return less
            ' than what was written, and for other models the value is kept as given.
            m_errorByte2 = Value

            'P7050++ starting with 1.3.16 the firmware no longer reports a broken cryo-plug.
            If TicBuild.Config.model = "P7150" Or TicBuild.Config.model = "P7050" Or TicBuild.Config.model = "P7040" Then
                ' New software reports invalid error number in Errorbyte2.
                ' Filter out invalid bit, as this bit is H/W error
                ' at old systems (flash type JS28F640) which are not available
                ' anymore. This bit was not expected in later error collections,
                ' so ignore it.
                ' The bit masks can be found in file $/VSS/f1emb/TIC/defines_tic.h:
                '#define DSP_BROKEN_CRYOGENIC_PLUG_BIT              5
                m_errorByte2 = m_errorByte2 And &HDF
            End If
        End Set
    End Property

    Public Property WarningByte() As Byte
        Get
            WarningByte = m_warningByte
        End Get
        Set(ByVal Value As Byte)
            m_warningByte = Value
        End Set
    End Property

    Public Property InternalFlags() As Byte
        Get
            InternalFlags = m_internalFlags
        End Get
        Set(ByVal Value As Byte)
            m_internalFlags = Value
        End Set
    End Property

    ''' <summary>
    ''' The mode is stored and returned unchanged; this class attaches no meaning to its values.
    ''' </summary>
    Public Property currentMode() As Integer
        Get
            currentMode = m_mode
        End Get
        Set(ByVal Value As Integer)
            m_mode = Value
        End Set
    End Property

    Public Property microChecksum() As Integer
        Get
            microChecksum = m_microChecksum
        End Get
        Set(ByVal Value As Integer)
            m_microChecksum = Value
        End Set
    End Property

    Public Property microCodeMajorVersion() As Integer
        Get
            microCodeMajorVersion = m_microCodeMajorVersion
        End Get
        Set(ByVal Value As Integer)
            m_microCodeMajorVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Pads to at least two digits: 5 gives "05", 12 gives "12", and values of 100 or more give
    ''' three digits.
    ''' </summary>
    Public ReadOnly Property microCodeMinorVersion() As String
        Get
            If m_microCodeMinorVersion < 10 Then
                microCodeMinorVersion = "0" & m_microCodeMinorVersion.ToString
            Else
                microCodeMinorVersion = m_microCodeMinorVersion.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Writable integer counterpart of microCodeMinorVersion; its getter returns the unpadded
    ''' number, for example 5 rather than "05".
    ''' </summary>
    Public Property SetMicroCodeMinorVersion() As Integer
        Get
            SetMicroCodeMinorVersion = m_microCodeMinorVersion
        End Get
        Set(ByVal Value As Integer)
            m_microCodeMinorVersion = Value
        End Set
    End Property

    Public Property DSPCodeMajorVersion() As Integer
        Get
            DSPCodeMajorVersion = m_DSPCodeMajorVersion
        End Get
        Set(ByVal Value As Integer)
            m_DSPCodeMajorVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same two-digit padding as microCodeMinorVersion, applied to the DSP minor version.
    ''' </summary>
    Public ReadOnly Property DSPCodeMinorVersion() As String
        Get
            If m_DSPCodeMinorVersion < 10 Then
                DSPCodeMinorVersion = "0" & m_DSPCodeMinorVersion.ToString
            Else
                DSPCodeMinorVersion = m_DSPCodeMinorVersion.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Writable integer counterpart of DSPCodeMinorVersion; it reads and writes the raw number
    ''' behind the padded string.
    ''' </summary>
    Public Property SetDSPCodeMinorVersion() As Integer
        Get
            SetDSPCodeMinorVersion = m_DSPCodeMinorVersion
        End Get
        Set(ByVal Value As Integer)
            m_DSPCodeMinorVersion = Value
        End Set
    End Property

    Public Property DSPChecksum() As Integer
        Get
            DSPChecksum = m_DSPChecksum
        End Get
        Set(ByVal Value As Integer)
            m_DSPChecksum = Value
        End Set
    End Property

    Public Property FPGACodeVersion() As Integer
        Get
            FPGACodeVersion = m_FPGACodeVersion
        End Get
        Set(ByVal Value As Integer)
            m_FPGACodeVersion = Value
        End Set
    End Property


    ''' <summary>
    ''' Writes through SelectedText, which replaces the current selection or inserts at the caret.
    ''' The caller must therefore place the caret, for example at the end, before calling, because
    ''' nothing is cleared first. Every line ends with vbCr except the single no-errors message.
    ''' </summary>
    Public Sub populateRichTextBox(ByRef txtBox As System.Windows.Forms.RichTextBox)
        ' When all three bytes are zero, only this message is written. InternalFlags never appears
        ' anywhere in the output.
        If Me.ErrorByte1 = 0 And Me.ErrorByte2 = 0 And Me.WarningByte = 0 Then
            txtBox.SelectedText = "No Errors or Warnings Reported."
        Else
            ' The Errors heading is written only when an error byte is nonzero. With only warnings
            ' set, the output starts at the Warnings heading instead.
            If Me.ErrorByte1 <> 0 Or Me.ErrorByte2 <> 0 Then
                txtBox.SelectedText = "Errors:" & vbCr
            End If
            Dim iErrorByte1 As Integer
            ' Each bit index from 0 to 7 of ErrorByte1 has its own message, and messages are
            ' written in ascending bit order.
            For iErrorByte1 = 0 To 7
                Select Case iErrorByte1
                    Case 0
                        If getBitFromByte(Me.ErrorByte1, iErrorByte1) Then
                            txtBox.SelectedText = "DSP Connectivity Failed." & vbCr
                        End If
                    Case 1
                        If getBitFromByte(Me.ErrorByte1, iErrorByte1) Then
                            txtBox.SelectedText = "FPGA Connectivity Failed." & vbCr
                        End If
                    Case 2
                        If getBitFromByte(Me.ErrorByte1, iErrorByte1) Then
                            txtBox.SelectedText = "FPGA Configuration Failed." & vbCr
                        End If
                    Case 3
                        If getBitFromByte(Me.ErrorByte1, iErrorByte1) Then
                            txtBox.SelectedText = "Internal Parameter Check Failed." & vbCr
                        End If
                    Case 4
                        If getBitFromByte(Me.ErrorByte1, iErrorByte1) Then
                            txtBox.SelectedText = "Sensor Biases not present." & vbCr
                        End If
                    Case 5
                        If getBitFromByte(Me.ErrorByte1, iErrorByte1) Then
                            txtBox.SelectedText = "EEPROM Update Failure." & vbCr
                        End If
                    Case 6
                        If getBitFromByte(Me.ErrorByte1, iErrorByte1) Then
                            txtBox.SelectedText = "Program Memory Fail." & vbCr
                        End If
                    Case 7
                        If getBitFromByte(Me.ErrorByte1, iErrorByte1) Then
                            txtBox.SelectedText = "Customer Working Copy Restored" & vbCr
                        End If
                End Select
            Next
            Dim iErrorByte2 As Integer
            ' Indexes 0 to 6 have messages. Bit index 7 of ErrorByte2 is visited but has no case,
            ' so it prints nothing.
            For iErrorByte2 = 0 To 7
                Select Case iErrorByte2
                    Case 0
                        If getBitFromByte(Me.ErrorByte2, iErrorByte2) Then
                            txtBox.SelectedText = "Unable to update customer factory values from EEPROM." & vbCr
                        End If
                    Case 1
                        If getBitFromByte(Me.ErrorByte2, iErrorByte2) Then
                            txtBox.SelectedText = "Had to restore customer factory values to hard coded defaults." & vbCr
                        End If
                    Case 2
                        If getBitFromByte(Me.ErrorByte2, iErrorByte2) Then
                            txtBox.SelectedText = "Failed to restore factory values using hard coded defaults." & vbCr
                        End If
                    Case 3
                        If getBitFromByte(Me.ErrorByte2, iErrorByte2) Then
                            txtBox.SelectedText = "Flash error." & vbCr
                        End If
                    Case 4
                        If getBitFromByte(Me.ErrorByte2, iErrorByte2) Then
                            txtBox.SelectedText = "Failed to restore status report." & vbCr
                        End If
                    Case 5
                        If getBitFromByte(Me.ErrorByte2, iErrorByte2) Then
                            txtBox.SelectedText = "TEC controller fault." & vbCr
                        End If
                    Case 6
                        If getBitFromByte(Me.ErrorByte2, iErrorByte2) Then
                            txtBox.SelectedText = "DSP Checksum Failure." & vbCr
                        End If
                End Select
            Next
            ' The heading needs a value above 1. With both error bytes zero and WarningByte = 1,
            ' this branch is still entered but writes no heading and no lines, because index 0 has
            ' no case, so the output is empty even though isErrorOrWarning is True.
            If Me.WarningByte > 1 Then
                txtBox.SelectedText = vbCr & "Warnings:" & vbCr
            End If
            Dim iWarningByte As Integer
            ' Only indexes 1 to 5 produce text: indexes 0 and 6 fall through the Select, and index
            ' 7 is never visited.
            For iWarningByte = 0 To 6
                Select Case iWarningByte
                    Case 1
                        If getBitFromByte(Me.WarningByte, iWarningByte) Then
                            txtBox.SelectedText = "Factory Data memory failed." & vbCr
                        End If
                    Case 2
                        If getBitFromByte(Me.WarningByte, iWarningByte) Then
                            txtBox.SelectedText = "Customer Factory Data memory failed." & vbCr
                        End If
                    Case 3
                        If getBitFromByte(Me.WarningByte, iWarningByte) Then
                            txtBox.SelectedText = "Customer working Data memory failed." & vbCr
                        End If
                    Case 4
                        If getBitFromByte(Me.WarningByte, iWarningByte) Then
                            txtBox.SelectedText = "Sensor bias or FPGA failed to configure (Note: no picture if the FPGA has not configured successfully)." & vbCr
                        End If
                    Case 5
                        If getBitFromByte(Me.WarningByte, iWarningByte) Then
                            txtBox.SelectedText = "Humidity too high." & vbCr
                        End If
                End Select
            Next
        End If
    End Sub
End Class
End Namespace
