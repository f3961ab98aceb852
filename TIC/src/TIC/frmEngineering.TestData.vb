' Engineering-form handlers that pull raw byte lists from the device through Notify.TicCmdObj,
' rebuild 16-bit values from big-endian byte pairs, and write them out as CSV text. Test data go
' through SaveDataToFile into two files: a working file the user can clear, and a backup that
' clearing never deletes. Every write goes through writecsvfile, which keeps each file read-only
' between writes. Mode settings are decoded into a separate CSV that is rewritten and opened on
' each request. Calibration handlers send boresight and histogram settings, request 9Hz mode after
' two confirmations, and keep each zoom check box opposite its chAuth partner.
Imports Microsoft.Win32
Imports System.IO
Imports TicControlLibrary
Imports Utilities

Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form

    Private Enum CURSOR_POSITION As Integer
        NORTH = 0
        SOUTH = 1
        EAST = 2
        WEST = 3
    End Enum

#Region "Test Data"
    ''' <summary>
    ''' Reads block 0 then block 1 of test data, joins them into one list, and appends one CSV row.
    ''' The row holds a date-time stamp from bytes 1-6, then one value per byte pair from byte 7 on.
    ''' Any exception is caught and only reported, including an index past the end when an odd
    ''' number of bytes follows the stamp.
    ''' </summary>
    Private Sub cntxtmnuGetTestData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntxtmnuGetTestData.Click
        Dim i, combinedValue As Integer
        Dim year, day, month, hour, minute, sec As String
        Dim samples As ArrayList

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim samplesLowHex As New ArrayList
            samplesLowHex.Clear()
            Notify.TicCmdObj.getTestData(0, samplesLowHex)

            Dim samplesHighHex As New ArrayList
            samplesHighHex.Clear()
            Notify.TicCmdObj.getTestData(1, samplesHighHex)

            samples = New ArrayList
            samples.Clear()

            ' Order matters: every index below counts from the start of block 0.
            For i = 0 To samplesLowHex.Count - 1
                samples.Add(samplesLowHex(i))
            Next

            For i = 0 To samplesHighHex.Count - 1
                samples.Add(samplesHighHex(i))
            Next

            For i = 0 To samples.Count - 1
                ' Byte 0 is skipped and never written.
                If i = 0 Then
                    Continue For
                ElseIf i = 1 Then
                    day = ""
                    month = ""
                    year = ""
                    hour = ""
                    minute = ""
                    sec = ""
                    ' Each stamp byte prints as high nibble then low nibble in decimal. For
                    ' example, 0x25 (37) gives 37 \ 16 = 2 and 37 Mod 16 = 5, so "25". A nibble
                    ' above 9 prints two digits: 0x1A (26) gives "1" and "10", so "110".
                    day = Convert.ToString(samples(1) \ 16)
                    day &= Convert.ToString(samples(1) Mod 16)
                    month = Convert.ToString(samples(2) \ 16)
                    month &= Convert.ToString(samples(2) Mod 16)
                    year = Convert.ToString(samples(3) \ 16)
                    year &= Convert.ToString(samples(3) Mod 16)
                    hour = Convert.ToString(samples(4) \ 16)
                    hour &= Convert.ToString(samples(4) Mod 16)
                    minute = Convert.ToString(samples(5) \ 16)
                    minute &= Convert.ToString(samples(5) Mod 16)
                    sec = Convert.ToString(samples(6) \ 16)
                    sec &= Convert.ToString(samples(6) Mod 16)
                    SaveDataToFile(" " & day & "-" & month & "-" & year & ", " & _
                    hour & ":" & minute & ":" & sec & ",")

                    ' Set to 6 so that Next moves on to byte 7, the first data byte.
                    i = 6
                Else
                    ' Big-endian pair: bytes 0x01, 0x2C give 1 << 8 = 256, and 256 Or 44 = 300.
                    ' Bumping i here plus the Next step advances by two bytes.
                    combinedValue = samples(i)
                    combinedValue = combinedValue << 8
                    combinedValue = combinedValue Or samples(i + 1)
                    SaveDataToFile(Convert.ToString(combinedValue) & ",")
                    i = i + 1
                End If
            Next
            ' CRLF ends the row only after every value, so a failure midway leaves an unterminated
            ' row already appended to both files.
            SaveDataToFile(vbCrLf)
            TicMessage.PopupMsgBox("Test Data Saved.", 1000)
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MessageBox.Show("Failed to get test data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cntxtmnuPreviewTestDataFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntxtmnuPreviewTestDataFile.Click
        PreviewTestFile(testdatafile)
    End Sub

    Private Sub cntxtmnuClearTestDataFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntxtmnuClearTestDataFile.Click
        ' Stays Nothing (DialogResult.None) when the file is missing, so neither branch below
        ' runs.
        Dim res As DialogResult = Nothing
        If IO.File.Exists(testdatafile) Then
            res = MessageBox.Show("Save Test Data..?", "Clear Test Data File...", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        Else
            MessageBox.Show("No file..!", "Preview File", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        ' Yes and No both clear the file; Cancel leaves everything as it is.
        If res = DialogResult.Yes Or res = DialogResult.No Then
            If res = DialogResult.Yes Then
                ' The viewer is given a copy of its own, so clearing the file below neither pulls
                ' the data from under it nor fails on the viewer's lock.
                Dim savedCopy As String = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(testdatafile) & Format(Now, "_yyyyMMdd_HHmmss") & ".csv")
                File.Copy(testdatafile, savedCopy, True)
                PreviewTestFile(savedCopy)
            End If
            ' Only the working file is removed. The backup gets a blank line and a fresh header,
            ' so the next session starts a new section in it, and SaveDataToFile recreates the
            ' working file with its header on the next write.
            If File.Exists(testdatafile) Then
                File.SetAttributes(testdatafile, FileAttributes.Normal) : File.Delete(testdatafile)
                Call writecsvfile(testDataBackUpFile, vbCrLf & csvHeader)
            End If
        End If
    End Sub

    Private Sub cntxtmnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntxtmnuHelp.Click
        MessageBox.Show("A Test Data file is created if there isn't one or if a new one is requested." & vbCrLf & _
           "Test Data are appended to the Test Data file." & vbCrLf & "Test Data can be saved elsewhere from the Preview.", "Help", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub cntxtmnuLostYourTestdata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntxtmnuLostYourTestdata.Click
        PreviewTestFile(testDataBackUpFile)
    End Sub

    ''' <summary>
    ''' Appends the same text to the working file and the backup, first writing csvHeader to either
    ''' one that does not exist yet.
    ''' </summary>
    Private Sub SaveDataToFile(ByVal str)
        If Not File.Exists(testdatafile) Then
            Call writecsvfile(testdatafile, csvHeader)
        End If
        Call writecsvfile(testdatafile, str)

        If Not File.Exists(testDataBackUpFile) Then
            Call writecsvfile(testDataBackUpFile, csvHeader)
        End If
        Call writecsvfile(testDataBackUpFile, str)
    End Sub

    ''' <summary>
    ''' Opens, appends and closes on each call. ReadOnly is cleared first because FileMode.Append
    ''' cannot open a read-only file for writing, then set again so the file stays read-only between
    ''' writes.
    ''' </summary>
    Private Sub writecsvfile(ByVal csvfile As String, ByVal str As String)
        If File.Exists(csvfile) Then File.SetAttributes(csvfile, FileAttributes.Normal)
        Dim csvStream As New IO.FileStream(csvfile, FileMode.Append)
        Dim csvWriter As New IO.StreamWriter(csvStream)
        csvWriter.Write(str)
        csvWriter.Flush()
        csvWriter.Close()
        File.SetAttributes(csvfile, FileAttributes.ReadOnly)
    End Sub

    ''' <summary>
    ''' Opens the file in the program associated with its extension. Process.Start returns without
    ''' waiting for that program, so the attribute is back to Normal right after the launch. Any
    ''' error, from the attribute calls or the launch, is shown as a message.
    ''' </summary>
    Private Sub PreviewTestFile(ByVal testFile As String)
        Try
            If IO.File.Exists(testFile) Then
                File.SetAttributes(testFile, IO.FileAttributes.ReadOnly)
                System.Diagnostics.Process.Start(testFile)
                File.SetAttributes(testFile, FileAttributes.Normal)
            Else
                MessageBox.Show("No file..!", "Preview File", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Preview Test Data Backup File ...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cntMnuPreviewAllModesSettingsItmPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntMnuPreviewAllModesSettingsItmPreview.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim samples As New ArrayList
            samples.Clear()
            ' Expects at least 30 bytes: three modes of ten bytes each, five big-endian pairs per
            ' mode.
            Notify.TicCmdObj.getAllModeSettings(0, samples)
            Dim textline, Vfid, VSkim, Tint, Vheat, Gain, INTSKStr, Mode As String
            Dim intHigherByte, i As Integer
            Dim INTSK, intLowerByte As Byte
            textline = "MODE,Vfid,Vskim,Tint,Vheat,Gain,INTSK" & vbCrLf & _
                       ",(mV),(mV),(clocks),(mV),," & vbCrLf
            ' i = 0, 10, 20 gives modes 0, 1 and 2. i / 10 is floating division, but whole results
            ' print without a decimal point.
            For i = 0 To 20 Step 10
                Mode = Convert.ToString(i / 10)
                ' Pair order in the data is Vfid, Vheat, Vskim, Tint, INTSK, while the CSV columns
                ' put Vheat after Tint.
                intHigherByte = samples(i + 0)
                intHigherByte = intHigherByte << 8
                intHigherByte = intHigherByte Or samples(i + 1)
                Vfid = Convert.ToString(intHigherByte)

                intHigherByte = samples(i + 2)
                intHigherByte = intHigherByte << 8
                intHigherByte = intHigherByte Or samples(i + 3)
                Vheat = Convert.ToString(intHigherByte)

                intHigherByte = samples(i + 4)
                intHigherByte = intHigherByte << 8
                intHigherByte = intHigherByte Or samples(i + 5)
                VSkim = Convert.ToString(intHigherByte)

                intHigherByte = samples(i + 6)
                intHigherByte = intHigherByte << 8
                intHigherByte = intHigherByte Or samples(i + 7)
                Tint = Convert.ToString(intHigherByte)

                intHigherByte = samples(i + 8)
                intHigherByte = intHigherByte << 8
                intHigherByte = intHigherByte Or samples(i + 9)
                ' Convert.ToByte throws for a pair above 255, which ends the whole preview in the
                ' Catch below.
                INTSK = Convert.ToByte(intHigherByte)

                ' The byte packs two fields: the low six bits, doubled, give the INTSK column, and
                ' the top two bits pick Gain. For example, 0x85 (133) gives 133 And &H3F = 5,
                ' printed as 10, and 133 >> 6 = 2, so Gain is "1.3".
                intLowerByte = INTSK
                intLowerByte = intLowerByte And &H3F
                INTSKStr = Convert.ToString(intLowerByte * 2)

                intLowerByte = INTSK
                intLowerByte = intLowerByte >> 6
                INTSK = intLowerByte And &H3
                If INTSK = 0 Then
                    Gain = "4"
                ElseIf INTSK = 1 Then
                    Gain = "2"
                ElseIf INTSK = 2 Then
                    Gain = "1.3"
                Else
                    Gain = "1"
                End If
                textline = textline & Mode & "," & Vfid & "," & VSkim & "," & _
                        Tint & "," & Vheat & "," & Gain & "," & INTSKStr & "," & vbCrLf
            Next
            ' Deleted first because writecsvfile appends, so the file holds only this read.
            If File.Exists(modessettingsfile) Then
                File.SetAttributes(modessettingsfile, FileAttributes.Normal)
                File.Delete(modessettingsfile)
            End If
            Call writecsvfile(modessettingsfile, textline)
            Process.Start(modessettingsfile)
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Failed to read all mode settings.", MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

    'END OF TEST DATA
#End Region


#Region "Calibration"
    Private Sub btnApplyPositions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyPositions.Click
        ApplySensorParameter(numHorizontalPositiontabCal.Value, numVerticalPositiontabCal.Value, grpCalibrateBoresight.Text)
    End Sub

    Private Sub btnApplyHistogramLimits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyHistogramLimits.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Limits are read back right after saving, so the boxes show what the device returns.
            ' Only SiLabsException is caught here; other exceptions reach the caller.
            common.setHistogramLimits(numLowLimit.Value, numHighLimit.Value)
            readHistogramLimits()
            TicMessage.PopupMsgBox("Histogram Markers Saved.", 1000)
            Cursor.Current = Cursors.Default
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox("Failed to save markers data.", MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

    Private Sub readHistogramLimits()
        Dim Data As New ArrayList
        Data.Clear()
        Notify.TicCmdObj.getHistogramLimits(Data)

        ' Four bytes make two big-endian values: for example, 0x01, 0x90 give 1 * 256 + 144 = 400.
        numLowLimit.Text = ((Data(0) * 256) + Data(1)).ToString
        numHighLimit.Text = ((Data(2) * 256) + Data(3)).ToString
    End Sub

    Private Sub btn9Hz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9Hz.Click
        ' The form stays hidden through both prompts, and every path, including the failure path,
        ' shows it again. Both prompts default to No.
        Me.Hide()
        If (DialogResult.Yes = MessageBox.Show("WARNING: Configure camera for 9Hz operation", "9Hz Operation", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)) Then
            If (DialogResult.Yes = MessageBox.Show("Are you sure", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)) Then
                Try
                    Cursor.Current = Cursors.WaitCursor
                    Notify.TicCmdObj.dSPEnter9HzOperationalMode(True)
                    TicMessage.PopupMsgBox("9Hz Operation Request Sent.", 1000)
                    Cursor.Current = Cursors.Default
                    Me.Show()
                Catch e1 As SiLabsException
                    Cursor.Current = Cursors.Default
                    MsgBox(e1.ToString, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, LocRM.GetString("MsgBoxStandardErrorHeader"))
                    Me.Show()
                End Try
            Else
                Me.Show()
            End If
        Else
            Me.Show()
        End If
    End Sub

    Private Sub chZoomx2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chZoomx2.CheckedChanged
        ' Each zoom box is kept the opposite of its chAuth partner. Setting Checked raises
        ' CheckedChanged only when the value changes, so the partner's handler writes back the
        ' value already there and the pair settles after one round.
        chAuthZoomx2.Checked = Not chZoomx2.Checked
    End Sub

    Private Sub chZoomx4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chZoomx4.CheckedChanged
        chAuthZoomx4.Checked = Not chZoomx4.Checked
    End Sub

    Private Sub chAuthZoomx2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chAuthZoomx2.CheckedChanged
        chZoomx2.Checked = Not chAuthZoomx2.Checked
    End Sub

    Private Sub chAuthZoomx4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chAuthZoomx4.CheckedChanged
        chZoomx4.Checked = Not chAuthZoomx4.Checked
    End Sub
#End Region

End Class
End Namespace
