' A form that loads the mode 0 FID and skimming values and a temperature reference value from the
' camera into spinners, then saves them as a CSV-style setStartingValue.ini in WorkingDir. On load
' the spinners are configured first, then filled from the camera. Generate refuses to write while
' any spinner is out of range. After writing, it reads the file back and reloads the spinners from
' what was parsed.
Imports System.IO
Imports TicControlLibrary
Namespace TIC
Public Class frmGenerateSetStartingValue
    ''' <summary>
    ''' Supplies the localized caption for the SiLabsException message boxes.
    ''' </summary>
    Dim LocRM As System.Resources.ResourceManager = New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)
    Private Sub frmGenerateSetStartingValue_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Spinners are set up here, before the read methods assign Counts to them.
        numVfid.FIDIni()
        numVSkimming.SkimIni()
        
        numVfid.ConversionType = New Utilities.Conversion.Fid
        numVSkimming.ConversionType = New Utilities.Conversion.Skimming
        
        ' The limits must be set before readTemperatureSettings assigns Counts, so the stored
        ' value is checked against them.
        iniUlis_30deg_refSpinner()
        Try
            Cursor.Current = Cursors.WaitCursor
            readCalibrationSettings()
            readTemperatureSettings()
            Cursor.Current = Cursors.Default
            Me.Refresh()
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Information, LocRM.GetString("MsgBoxStandardErrorHeader"))
            Me.Close()
        End Try
    End Sub

    Private Sub iniUlis_30deg_refSpinner()
        numUlis_30deg_ref_val.ConversionType = New Utilities.Conversion.UlisRefPoint
        numUlis_30deg_ref_val.MilliVoltsMax = Range.ULIS_REF_UPPER
        numUlis_30deg_ref_val.MilliVoltsMin = Range.ULIS_REF_LOWER
        numUlis_30deg_ref_val.TrackBarTickFrequency = 100
        numUlis_30deg_ref_val.TrackBarSmallChange = 100
        numUlis_30deg_ref_val.TrackBarLargeChange = 200
    End Sub

    Private Sub readCalibrationSettings()
        Dim localParms As New ModeParameters
        Dim openingParms As New ModeParameters
        grpCalVolts.Text = "Mode " & localParms.CurrentMode.ToString & " Specific Settings"
        ' localParms is not refreshed yet, so the title names mode 0, whose fields the spinners get
        ' after the switch; the camera then goes back to the mode it was in.
        openingParms.refresh()
        ' Only the mode 0 fields are shown, so the camera is switched to mode 0 before refreshing.
        Notify.TicCmdObj.setCameraMode(0)
        localParms.refresh()
        numVfid.Counts = localParms.Vfid_mode0
        numVSkimming.Counts = localParms.Vskimming_mode0
        Notify.TicCmdObj.setCameraMode(openingParms.CurrentMode)
    End Sub

    Private Sub readTemperatureSettings()
        Dim localParms As New TemperatureParameters
        localParms.refresh()
        numUlis_30deg_ref_val.Counts = localParms.Ulis_30deg_ref_val
    End Sub

    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        Dim retV As New ArrayList
        ' Uses Or rather than OrElse, so all three flags are evaluated; any single one blocks
        ' generation.
        If numVfid.IsOutofRange = True Or numVSkimming.IsOutofRange = True Or numUlis_30deg_ref_val.IsOutofRange = True Then
            Me.btnGenerate.BalloonTitle = "Cannot Proceed Value(s) Out of Range"
            Me.btnGenerate.BalloonContent = "Change value(s) that are showing error state."
            Me.btnGenerate.showBalloonHelp()
        Else
            Try
                Cursor.Current = Cursors.WaitCursor
                Try
                    Dim Fname As String = WorkingDir & "\setStartingValue.ini"
                    ' StreamWriter replaces any existing file at this path, the same path
                    ' LoadSetStartingValuesCSV reads.
                    Dim fileWrite As New StreamWriter(Fname)

                    Call writeHeaderCSV(fileWrite)
                    fileWrite.WriteLine()
                    fileWrite.WriteLine("Mode,FID,SKIM,Peltier,")

                    ' A row such as "Mode 0,1234,567,890," ends with a comma, so Split yields five
                    ' fields, the last one empty.
                    fileWrite.WriteLine("Mode 0," & _
                        Convert.ToString(numVfid.Counts) & "," & _
                        Convert.ToString(numVSkimming.Counts) & "," & _
                        Convert.ToString(numUlis_30deg_ref_val.Counts) & ",")

                    fileWrite.Close()
                    TicMessage.PopupMsgBox("Settings Generated.", 1000)
                    retV.Clear()
                    ' The list holds the label at index 0 and the FID, skim and Peltier counts at
                    ' 1 to 3. If the readback fails, the list is empty, retV(1) throws, and the
                    ' inner catch reports the error.
                    retV = LoadSetStartingValuesCSV()
                    numVfid.Counts = retV(1)
                    numVSkimming.Counts = retV(2)
                    numUlis_30deg_ref_val.Counts = retV(3)

                    Cursor.Current = Cursors.Default
                    Me.Refresh()
                Catch ex As Exception
                    System.Windows.Forms.MessageBox.Show(ex.ToString, "Error", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            Catch ex As SiLabsException
                Cursor.Current = Cursors.Default
                MsgBox(ex.ToString, MsgBoxStyle.Information, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End Try
        End If
    End Sub

    Private Sub writeHeaderCSV(ByRef fileWrite As StreamWriter)
        Dim time As DateTime = DateTime.Now
        ' Each header line ends with a comma, matching the comma-terminated CSV rows.
        fileWrite.WriteLine("Set Starting Values Initialisation file,")
        fileWrite.WriteLine("Copyright vellatix technologies (UK) limited (2010),")
        fileWrite.WriteLine("Generated " & time & ",")
    End Sub

    ''' <summary>
    ''' Reads every line but keeps only a row whose first field is "Mode 0". A later such row
    ''' replaces an earlier one. Returns an empty list if no such row exists or on any error, such
    ''' as a missing file, a non-integer field or a short row.
    ''' </summary>
    Public Function LoadSetStartingValuesCSV() As ArrayList
 
        Dim startingValues As New ArrayList
        Dim fileReader As System.IO.StreamReader = Nothing
        Try
            Dim Fname As String = WorkingDir & "\setStartingValue.ini"
            fileReader = New System.IO.StreamReader(Fname)

            ' Peek returns -1 at end of stream.
            While fileReader.Peek <> -1
                Dim myArray As Array = Split(fileReader.ReadLine, ",")
                ' A blank line splits into a single empty field and is skipped.
                If myArray(0) <> "" Then
                    Select Case myArray(0)
                        Case "Mode 0"
                            startingValues.Clear()
                            startingValues.Add(myArray(0))
                            startingValues.Add(CType(myArray(1), Integer))
                            startingValues.Add(CType(myArray(2), Integer))
                            startingValues.Add(CType(myArray(3), Integer))
                    End Select
                End If
            End While
            fileReader.Close()
            TicMessage.PopupMsgBox("Settings Readback.", 1000)
        Catch ex As Exception
            ' Closes the reader on error so the file is not left open.
            If fileReader IsNot Nothing Then fileReader.Close()
            startingValues.Clear()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "File Not Found")

        End Try
        Return startingValues
    End Function


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


End Class
End Namespace
