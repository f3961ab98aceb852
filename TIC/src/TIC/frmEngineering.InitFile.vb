' Saves the form's camera settings to a CSV file chosen by the user, writes the camera's current
' IP address to a fixed-name file, and applies the fields of a loaded row back to the form's
' controls. Each saved setting is a row of the form "label,value,", and each group of rows starts
' with "Group - name," and ends with "Group - End,". The writer takes each row label from a
' control's Text, but the per-group helpers match fixed literal strings, so a caption and its
' literal must stay identical for a setting to load back. Loading runs through the button handler:
' camera settings first, then the network file while loadIPaddress is True. Network sends the new
' IP to the camera and clears that flag after a successful save.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.IO.Ports
Imports System.Math



Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for a target file and writes four groups: on-screen display, screen colours,
    ''' authorisation and misc. A checkbox is written through string concatenation, so its row reads
    ''' e.g. "Date and Time,True,". The matching helper turns that text back into a Boolean when it
    ''' sets Checked.
    ''' </summary>
    Private Sub generateCameraSettingCSV()

        Dim GenerateInitFile As New SaveFileDialog

        With GenerateInitFile

            ' Removes the leading dot so the default extension is "csv": IndexOf(".") is 0, so
            ' Substring(1) returns "csv".
            .DefaultExt = ".csv".Substring(".csv".IndexOf(".") + 1)
            .FileName = ""
            .Filter = "Initialisation files (*.csv)|*.csv"
            .FilterIndex = 1
            .InitialDirectory = "C:\"
            .OverwritePrompt = True
            .Title = "Generate Initialisation File"

        End With

        ' Nothing is written unless the dialog returns OK, so cancelling leaves no file behind.
        If GenerateInitFile.ShowDialog = DialogResult.OK Then

            Dim DSPParameterWrite As System.IO.StreamWriter = Nothing
            Try

                ' The StreamWriter(path) constructor creates the file or overwrites an existing
                ' one, and the dialog has already asked before overwriting.
                DSPParameterWrite = New System.IO.StreamWriter(GenerateInitFile.FileName)

                ' Fills the first three lines of the file with the title, the owner line and the
                ' time stamp.
                writeHeaderCSV(DSPParameterWrite, GenerateInitFile.FileName)

                DSPParameterWrite.WriteLine()
                ' Column heading row. The third column holds the generated notes, such as the list
                ' of combo box options.
                DSPParameterWrite.WriteLine("Parameter,Setting,Auto generated comment,")
                DSPParameterWrite.WriteLine()

                DSPParameterWrite.WriteLine("Group - " & grpShowOnCameraDisplay.Text & ",")
                DSPParameterWrite.WriteLine(chDateTimeVisible.Text & "," & chDateTimeVisible.Checked & ",")
                DSPParameterWrite.WriteLine(chSpotTempVisible.Text & "," & chSpotTempVisible.Checked & ",")
                DSPParameterWrite.WriteLine(chAmbTempVisible.Text & "," & chAmbTempVisible.Checked & ",")
                DSPParameterWrite.WriteLine(chTempBarVisible.Text & "," & chTempBarVisible.Checked & ",")
                DSPParameterWrite.WriteLine(chSplash.Text & "," & chSplash.Checked & ",")
                DSPParameterWrite.WriteLine(chUSDate.Text & "," & chUSDate.Checked & ",")
                DSPParameterWrite.WriteLine(chZoomx2.Text & "," & chZoomx2.Checked & ",")
                DSPParameterWrite.WriteLine(chZoomx4.Text & "," & chZoomx4.Checked & ",")
                DSPParameterWrite.WriteLine(chButtonMenu.Text & "," & chButtonMenu.Checked & ",")

                DSPParameterWrite.WriteLine("Group - End,")
                DSPParameterWrite.WriteLine()

                DSPParameterWrite.WriteLine("Group - " & grpScreenColourSettings.Text & ",")
                Dim Loopint As Integer
                ' Uses Write, not WriteLine, so the next line finishes the same row with the first
                ' option as a note, giving e.g. "Colour Theme,2,0 - <item 0>,".
                DSPParameterWrite.Write(lblColourTheme.Text & "," & cmbColourThemes.SelectedIndex)
                DSPParameterWrite.WriteLine("," + "0 - " & cmbColourThemes.Items(0) & ",")
                ' Each remaining option gets its own row with two empty leading fields, so it
                ' falls in the comment column. A single-item list skips the loop, and an empty
                ' list throws on Items(0), which ends in the Catch below.
                For Loopint = 1 To cmbColourThemes.Items.Count - 1

                    DSPParameterWrite.WriteLine(",," & Convert.ToString(Loopint) & " - " & cmbColourThemes.Items(Loopint) & ",")

                Next

                ' Brightness is stored 1-based and the reader subtracts 1 again. For
                ' example, index 2 writes "Brightness,3,".
                DSPParameterWrite.WriteLine(lblBrightness.Text & "," & cmbBrightness.SelectedIndex + 1 & ",")
                ' The value written is a DisplaySettings.COLOUR member rather than the list index:
                ' index 0 writes WHITE and any other index writes BLACK. The reader assigns
                ' the stored value straight to SelectedIndex.
                DSPParameterWrite.Write(lblTextColour.Text & "," & IIf(cmbTextColour.SelectedIndex = 0, DisplaySettings.COLOUR.WHITE, DisplaySettings.COLOUR.BLACK))
                ' Finishes the text colour row with option 0 and then lists the other options, the
                ' same way as the colour theme.
                DSPParameterWrite.WriteLine("," + "0 - " & cmbTextColour.Items(0) & ",")
                For Loopint = 1 To cmbTextColour.Items.Count - 1

                    DSPParameterWrite.WriteLine(",," & Convert.ToString(Loopint) & " - " & cmbTextColour.Items(Loopint) & ",")

                Next

                DSPParameterWrite.WriteLine("Group - End,")
                DSPParameterWrite.WriteLine()

                'Authorisation
                DSPParameterWrite.WriteLine("Group - " & grpAuthorisation.Text & ",")
                ' Fifteen authorisation checkboxes follow, one row each, in the order that the
                ' Authorisation helper tests for them.
                DSPParameterWrite.WriteLine(chAuthZoomx2.Text & "," & chAuthZoomx2.Checked & ",")
                DSPParameterWrite.WriteLine(chAuthZoomx4.Text & "," & chAuthZoomx4.Checked & ",")
                DSPParameterWrite.WriteLine(chAuthSpot.Text & "," & chAuthSpot.Checked & ",")
                DSPParameterWrite.WriteLine(chAuthDate.Text & "," & chAuthDate.Checked & ",")
                DSPParameterWrite.WriteLine(chAuthAmbient.Text & "," & chAuthAmbient.Checked & ",")
                DSPParameterWrite.WriteLine(chModeSymbolAuthorisation.Text & "," & chModeSymbolAuthorisation.Checked & ",")
                DSPParameterWrite.WriteLine(chIRColourSchemeAuthorisation.Text & "," & chIRColourSchemeAuthorisation.Checked & ",")
                DSPParameterWrite.WriteLine(chIRImageScrollAuthorisation.Text & "," & chIRImageScrollAuthorisation.Checked & ",")
                DSPParameterWrite.WriteLine(chZoomImageScrollAuth.Text & "," & chZoomImageScrollAuth.Checked & ",")
                DSPParameterWrite.WriteLine(chButtonMenuAuth.Text & "," & chButtonMenuAuth.Checked & ",")
                DSPParameterWrite.WriteLine(chDemoModeAuth.Text & "," & chDemoModeAuth.Checked & ",")
                DSPParameterWrite.WriteLine(chUnallocated4Auth.Text & "," & chUnallocated4Auth.Checked & ",")
                DSPParameterWrite.WriteLine(chUnallocated5Auth.Text & "," & chUnallocated5Auth.Checked & ",")
                DSPParameterWrite.WriteLine(chUnallocated6Auth.Text & "," & chUnallocated6Auth.Checked & ",")
                DSPParameterWrite.WriteLine(chUnallocated7Auth.Text & "," & chUnallocated7Auth.Checked & ",")

                DSPParameterWrite.WriteLine("Group - End,")
                DSPParameterWrite.WriteLine()

                'Misc
                DSPParameterWrite.WriteLine("Group - Misc,")
                ' Temperature units are saved as the word "Celsius" or "Fahrenheit", not as a
                ' Boolean. The reader checks only for "Celsius".
                DSPParameterWrite.WriteLine(grpTempUnits.Text & "," & IIf(optCelUnits.Checked = True, "Celsius", "Fahrenheit") & ",")
                ' Saves the Text of the checked language option. When none of the first three is
                ' checked, the Other option's text is written.
                If optLanguageEnglish.Checked = True Then

                    DSPParameterWrite.WriteLine(grpCameraLanguage.Text & "," & optLanguageEnglish.Text & ",")

                ElseIf optLanguageFrench.Checked = True Then

                    DSPParameterWrite.WriteLine(grpCameraLanguage.Text & "," & optLanguageFrench.Text & ",")

                ElseIf optLanguageGerman.Checked = True Then

                    DSPParameterWrite.WriteLine(grpCameraLanguage.Text & "," & optLanguageGerman.Text & ",")

                Else

                    DSPParameterWrite.WriteLine(grpCameraLanguage.Text & "," & optLanguageOther.Text & ",")

                End If

                DSPParameterWrite.WriteLine("Group - End,")

                ' Close flushes the buffered text to disk. The second Close in Finally does no
                ' harm, because a StreamWriter can be disposed more than once.
                DSPParameterWrite.Close()

            Catch ex As Exception

                ' The full exception text is shown and not rethrown, and any rows written before
                ' the failure stay in the file.
                MessageBox.Show(ex.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Finally
                ' A step that throws leaves the file closed too.
                If DSPParameterWrite IsNot Nothing Then DSPParameterWrite.Close()

            End Try

        End If

    End Sub


    Private Sub generateNetworkSettingCSV()

        Dim dspPars As DSPParameters = New DSPParameters
      
        ' Only SiLabsException is caught here. A file error propagates to the caller, with the
        ' file closed.
        Dim DSPParameterWrite As System.IO.StreamWriter = Nothing
        Try
            ' The parameters are read before the file is opened, so a communication failure here
            ' leaves no file created or truncated.
            dspPars.refresh()

            Dim filename As String
            ' writeHeaderCSV cuts the name at its last dot, so this file's title line is built
            ' from the name without ".ini".
            filename = gui.WorkingDir & "\" & "vellatix_Argus4_ip.ini"

            DSPParameterWrite = New System.IO.StreamWriter(filename)

            writeHeaderCSV(DSPParameterWrite, filename)

            DSPParameterWrite.WriteLine()
            DSPParameterWrite.WriteLine("IP," _
                                        & Convert.ToString(dspPars.IP_address_byte0_MSB) & "." _
                                        & Convert.ToString(dspPars.IP_address_byte1) & "." _
                                        & Convert.ToString(dspPars.IP_address_byte2) & "." _
                                        & Convert.ToString(dspPars.IP_address_byte3_LSB) & ",")

            DSPParameterWrite.Close()

        Catch e As SiLabsException

            ' Resets the cursor before the message box. The Return still runs the Finally block.
            Cursor.Current = Cursors.Default
            MsgBox(e.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Return

        Finally
            If DSPParameterWrite IsNot Nothing Then DSPParameterWrite.Close()

        End Try

    End Sub

    '============================================================================================================================

    Private Sub writeHeaderCSV(ByRef fileWrite As StreamWriter, ByVal fileName As String)

        ' Takes the time once, so the year line and the "Generated" line agree.
        Dim module_date As DateTime
        module_date = System.DateTime.Now

        Dim model_str As String
        ' Maps the configured model code to a label in parentheses. Any other model gives
        ' "Unknown", with no parentheses.
        If Utilities.TicBuild.Config.model = "P7225" Or Utilities.TicBuild.Config.model = "P7250" Then
            model_str = "(Argus SC)"
        ElseIf Utilities.TicBuild.Config.model = "P7130" Then
            model_str = "(Argus 4 HR320)"
        ElseIf Utilities.TicBuild.Config.model = "P7150" Or Utilities.TicBuild.Config.model = "P7050" Or Utilities.TicBuild.Config.model = "P7040" Then
            model_str = "(Argus 4 320)"
        Else
            model_str = "Unknown"
        End If

        'Get the filename without the filepath, but without extension.
        Dim leftfiletypeIndex, rightfiletypeIndex As Integer
        ' LastIndexOf returns -1 when there is no backslash, so the name then starts at 0. For
        ' "C:\cfg\cam.csv", left is 7 and right is 10, giving "cam", and model P7225 gives the
        ' title "cam(Argus SC) Initialisation file,". A name with no dot gives a negative length,
        ' and Substring throws.
        leftfiletypeIndex = fileName.LastIndexOf("\") + 1
        rightfiletypeIndex = fileName.LastIndexOf(".")
        fileWrite.WriteLine(fileName.Substring(leftfiletypeIndex, rightfiletypeIndex - leftfiletypeIndex) & model_str & " Initialisation file,")
        fileWrite.WriteLine("vellatix technologies (UK) limited (" & module_date.Year.ToString & "),")
        ' Joining a DateTime to a string formats it in the current culture.
        fileWrite.WriteLine("Generated " & module_date & ",")

    End Sub


    ''' <summary>
    ''' Loads the camera settings first, then the network file only while loadIPaddress is still
    ''' True. Network sets the flag to False after the IP is saved to the camera.
    ''' </summary>
    Private Sub btnLoadInitFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadInitFile.Click

        loadCameraSettingCSV()
        If loadIPaddress = True Then
            loadNetworkSettingCSV()
        End If

    End Sub

    ''' <summary>
    ''' splitout(0) is the row's label and paramSetting its value. With Option Strict Off, "True" or
    ''' "False" converts to Boolean, while other text throws InvalidCastException. A label that
    ''' matches nothing is ignored.
    ''' </summary>
    Private Sub ShowOnCameraDisplay(ByVal splitout As Array, ByVal paramSetting As String)

        If splitout(0) = "Date and Time" Then

            chDateTimeVisible.Checked = paramSetting

        ElseIf splitout(0) = "Spot Temperature Sensor" Then

            chSpotTempVisible.Checked = paramSetting

        ElseIf splitout(0) = "Ambient Temperature Sensor" Then

            chAmbTempVisible.Checked = paramSetting

        ElseIf splitout(0) = "Training Bar" Then

            chTempBarVisible.Checked = paramSetting

        ElseIf splitout(0) = "Custom Splash" Then

            chSplash.Checked = paramSetting

        ElseIf splitout(0) = "US Date Format" Then

            chUSDate.Checked = paramSetting

        ElseIf splitout(0) = "Zoom x2 Enable" Then

            chZoomx2.Checked = paramSetting

        ElseIf splitout(0) = "Zoom x2 and x4 Enable" Then

            chZoomx4.Checked = paramSetting

        ElseIf splitout(0) = "Button Menu" Then

            chButtonMenu.Checked = paramSetting

        End If

    End Sub

    ''' <summary>
    ''' "Date and Time" and "Button Menu" are also labels in the display group, so the control that
    ''' changes depends on which helper the caller picks for the current group.
    ''' </summary>
    Private Sub Authorisation(ByVal splitout As Array, ByVal paramSetting As String)

        If splitout(0) = "Zoom x2" Then

            chAuthZoomx2.Checked = paramSetting

        ElseIf splitout(0) = "Zoom x4" Then

            chAuthZoomx4.Checked = paramSetting

        ElseIf splitout(0) = "Spot Function" Then

            chAuthSpot.Checked = paramSetting

        ElseIf splitout(0) = "Date and Time" Then

            chAuthDate.Checked = paramSetting

        ElseIf splitout(0) = "Ambient Function" Then

            chAuthAmbient.Checked = paramSetting

        ElseIf splitout(0) = "Mode Symbol" Then

            chModeSymbolAuthorisation.Checked = paramSetting

        ElseIf splitout(0) = "IR Colour Scheme" Then

            chIRColourSchemeAuthorisation.Checked = paramSetting

        ElseIf splitout(0) = "IR Image Scroll" Then

            chIRImageScrollAuthorisation.Checked = paramSetting

        ElseIf splitout(0) = "Zoom Colour Scroll" Then

            chZoomImageScrollAuth.Checked = paramSetting

        ElseIf splitout(0) = "Button Menu" Then

            chButtonMenuAuth.Checked = paramSetting

        ElseIf splitout(0) = "DEMO MODE" Then

            chDemoModeAuth.Checked = paramSetting

        ElseIf splitout(0) = "P7040 Camera" Then

            ' The "P7040 Camera" label sets chUnallocated4Auth, so that checkbox's caption must
            ' read exactly that for the round trip to work.
            chUnallocated4Auth.Checked = paramSetting

        ElseIf splitout(0) = "Unallocated 5" Then

            chUnallocated5Auth.Checked = paramSetting

        ElseIf splitout(0) = "Unallocated 6" Then

            chUnallocated6Auth.Checked = paramSetting

        ElseIf splitout(0) = "Unallocated 7" Then

            chUnallocated7Auth.Checked = paramSetting

        End If

    End Sub

    ''' <summary>
    ''' Values are assigned straight to SelectedIndex. A number outside a list's range makes the
    ''' ComboBox throw ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub ScreenColourSettings(ByVal splitout As Array, ByVal paramSetting As String)

        If splitout(0) = "Colour Theme" Then

            cmbColourThemes.SelectedIndex = paramSetting

        ElseIf splitout(0) = "Brightness" Then

            cmbBrightness.SelectedIndex = CInt(paramSetting) - 1

        ElseIf splitout(0) = "Text Colour" Then

            cmbTextColour.SelectedIndex = paramSetting

        End If

    End Sub

    ''' <summary>
    ''' Sets the unit and language radio buttons explicitly, so exactly one in each set ends up
    ''' checked whatever the value is.
    ''' </summary>
    Private Sub otherOptions(ByVal splitout As Array, ByVal paramSetting As String)

        If splitout(0) = "Temperature Units" Then

            If (paramSetting = "Celsius") Then

                optCelUnits.Checked = True
                optFahrUnits.Checked = False

            Else

                optCelUnits.Checked = False
                optFahrUnits.Checked = True

            End If

        ElseIf splitout(0) = "Camera Language" Then

            ' Matches the saved option Text. Any value other than these three, including an empty
            ' one, selects the Other option.
            If paramSetting = "English" Then

                optLanguageEnglish.Checked = True
                optLanguageFrench.Checked = False
                optLanguageGerman.Checked = False
                optLanguageOther.Checked = False

            ElseIf paramSetting = "French" Then

                optLanguageEnglish.Checked = False
                optLanguageFrench.Checked = True
                optLanguageGerman.Checked = False
                optLanguageOther.Checked = False

            ElseIf paramSetting = "German" Then

                optLanguageEnglish.Checked = False
                optLanguageFrench.Checked = False
                optLanguageGerman.Checked = True
                optLanguageOther.Checked = False

            Else

                optLanguageEnglish.Checked = False
                optLanguageFrench.Checked = False
                optLanguageGerman.Checked = False
                optLanguageOther.Checked = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Acts only on the "IP" row. The camera's current MAC is read back and sent unchanged together
    ''' with the new IP.
    ''' </summary>
    Private Sub Network(ByVal splitout As Array, ByVal paramSetting As String)

        Dim MACArray As Collections.ArrayList = New Collections.ArrayList
        Dim IPArray As Collections.ArrayList = New Collections.ArrayList
        Dim ipAddressParamInputArray As Array

        If splitout(0) = "IP" Then

            ipAddressParamInputArray = Split(paramSetting, ".")

            Try
                ' Set wait cursor as Engineering Load/Save the IP address to the camera
                Cursor.Current = Cursors.WaitCursor

                Dim dspPars As DSPParameters = New DSPParameters
                dspPars.refresh()

                ' Six MAC bytes are added from MSB to LSB, the order in which setMAC_IP_Address
                ' receives them.
                MACArray.Add(dspPars.Mac_address_byte0_MSB)
                MACArray.Add(dspPars.Mac_address_byte1)
                MACArray.Add(dspPars.Mac_address_byte2)
                MACArray.Add(dspPars.Mac_address_byte3)
                MACArray.Add(dspPars.Mac_address_byte4)
                MACArray.Add(dspPars.Mac_address_byte5_LSB)

                Dim splituinttoIParray As Integer
                For splituinttoIParray = 0 To ipAddressParamInputArray.Length - 1
                    ' A part that is not numeric throws InvalidCastException. Fewer than four
                    ' parts makes the IPArray(3) check throw. Neither is a SiLabsException,
                    ' so the handler below does not catch them.
                    IPArray.Add(CInt(ipAddressParamInputArray(splituinttoIParray)))
                Next

                ' Each of the four parts is checked against Range.IPaddress_Byte_Upper. If any
                ' part is above it, an error popup is shown and nothing is sent to the camera.
                If (IPArray(0) > Range.IPaddress_Byte_Upper) Or (IPArray(1) > Range.IPaddress_Byte_Upper) Or (IPArray(2) > Range.IPaddress_Byte_Upper) Or (IPArray(3) > Range.IPaddress_Byte_Upper) Then
                    TicMessage.PopupErrorMsgBox("Error: Invalid IP address, range must be 0 - 255", 4000)

                Else

                    ' Passes the MPEG4 streaming setting just read back from the camera, so that
                    ' setting is sent with its current value. saveCurrentSettings then keeps the
                    ' change, which takes effect at the next power-up.
                    TicCmdObj.setMAC_IP_Address(MACArray, IPArray, dspPars.MPEG4StreamingVideo)
                    TicCmdObj.saveCurrentSettings()
                    Cursor.Current = Cursors.Default
                    loadIPaddress = False
                    TicMessage.PopupMsgBox("Saved" + vbCrLf + "These changes will take effect at next Camera power up.", 4000)

                End If

            Catch e As SiLabsException

                Cursor.Current = Cursors.Default
                ' A NAK from the camera is reported as an out-of-range value. Any other failure
                ' shows the full exception text.
                If e.getReason() = SiLabsException.Reason.NAK_RECEIVED Then
                    MsgBox("Value out of range.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                Else
                    MsgBox(e.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                End If

            End Try

        End If

    End Sub

End Class
End Namespace
