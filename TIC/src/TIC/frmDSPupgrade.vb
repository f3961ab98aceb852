Imports System.Convert
Namespace TIC
''' <summary>
''' Form for loading a hex code file into a 1,048,576-byte image, stamping an image checksum into
''' its last two bytes, and sending it to the camera in 32 blocks.
''' </summary>
Public Class frmDSPupgrade
    Inherits System.Windows.Forms.Form

    ' *************************************************************************
    '	Implements the Digital Signal Processor (DSP) code upload to the TIC camera
    ' *************************************************************************

#Region " Local form private objects and declarations "

#Region " C Win32 structures, etc. "
    ' API for extracting the number of icons, etc.
    Private Declare Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconExA" (ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As Integer) As Integer
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#End Region ' C Win32 structures, etc

#Region " Private constants "
    Private Const NO_DSP_CODE_FILE_LOADED As String = "*** No DSP code file loaded ***"
    ''' <summary>
    ''' 32 blocks of 32768 bytes make exactly DSP_CODE_IMAGE_SIZE (1,048,576), so these three
    ''' constants must change together.
    ''' </summary>
    Private Const DSP_IMAGE_BLOCK_SIZE As Integer = 32768
    Private Const DSP_IMAGE_MAX_NO_OF_BLOCKS As Byte = 32
    Private Const DSP_CODE_IMAGE_SIZE As Integer = 1048576
    Private Const DSP_CODE_IMAGE_CHECKSUM_LOCATIONS As Byte = 2
    ''' <summary>
    ''' The last two image bytes hold the checksum; the sum in insertImageChecksum covers addresses
    ''' 0 to 1048573 only, so these two slots never feed into their own value.
    ''' </summary>
    Private Const DSP_CODE_IMAGE_CHECKSUM_HIGH_LOCATION As Integer = 1048574
    Private Const DSP_CODE_IMAGE_CHECKSUM_LOW_LOCATION As Integer = 1048575

#End Region ' Local constants

#Region " Language Private Objects "
    ' allows the strings to be indexed from the appropriate string file as specified by the language selection
    Private LocRM As New Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)
#End Region

#Region " Private state variables "
    ''' <summary>
    ''' After validateFile this holds 1,048,576 entries, one byte value per image address, and the
    ''' send worker reads it by index.
    ''' </summary>
    Dim m_dspImage As New System.Collections.ArrayList
    Dim m_DspImageFileName As String
    Dim m_dspImageFileLoaded As Boolean
    ''' <summary>
    ''' Set by a worker when it stops on a cancel request, so that its completion handler closes the
    ''' form.
    ''' </summary>
    Dim m_cancelThreadSelected As Boolean
#End Region

#End Region ' Local form private objects and declarations

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#Region " Form worker thread objects "
    Private WithEvents threadValidateDspImageFile As System.ComponentModel.BackgroundWorker
    Private WithEvents threadSendDspImage As System.ComponentModel.BackgroundWorker
#End Region

#Region " Form Routines "

    Private Sub picLoadDspImageFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLoadDspImageFile.Click
        ' Loads the TMS32C40 DSP code file in the format Motorola HEX (MHX) ONLY to the camera DRAM

        With opnFileDialog
            .Title = "Select DSP Image File"
            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True
            .DefaultExt = "hex"
            .Filter = "DSP Image File (*.hex)|*.hex"
        End With

        picSendDspImage.Enabled = False
        txtDspCodeUpload.Text = ""
        txtFileName.Text = ""

        ' On cancel Send is re-enabled while m_dspImageFileLoaded is False, so pressing Send then
        ' only shows the "no file loaded" message.
        If (opnFileDialog.ShowDialog() = DialogResult.OK) Then
            txtDspCodeUpload.Text = "Reading file ..."
            m_DspImageFileName = opnFileDialog.FileName
            startThreadValidateDspImageFile()
        Else
            ' cancel was selected in the OpenFileDialog
            txtDspCodeUpload.Text = NO_DSP_CODE_FILE_LOADED
            txtFileName.Text = ""

            m_dspImageFileLoaded = False
            picSendDspImage.Enabled = True
        End If
    End Sub

    Private Sub picSendDspImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSendDspImage.Click
        ' Send the TMS32C40 DSP CODE file (from the DRAM to the camera) for burning to flash

        If (m_dspImageFileLoaded) Then
            enableControls(picSendDspImage, False)
            startThreadSendDspImage()
        Else
            MessageBox.Show("*** No DSP code file loaded ***" & vbCrLf & vbCrLf & "Please load DSP code file", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub PicCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicCancel.Click
        ' A worker field stays set until its run completes; while it is set, this button requests
        ' cancellation instead of closing the form.
        If (Not threadSendDspImage Is Nothing) Then
            TicMessage.PopupMsgBox(LocRM.GetString("CancelPending"), 1000)
            threadSendDspImage.CancelAsync()
        ElseIf (Not threadValidateDspImageFile Is Nothing) Then
            TicMessage.PopupMsgBox(LocRM.GetString("CancelPending"), 1000)
            threadValidateDspImageFile.CancelAsync()
        Else
            ' no threads are are currently runnng - so just exit
            Me.Close()
        End If
    End Sub


    Private Sub mnuMainMnuTrace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainMnuTrace.Click
        mnuMainMnuTrace.Checked = Not (mnuMainMnuTrace.Checked)
    End Sub

    ''' <summary>
    ''' The worker object is created once and reused for later sends.
    ''' </summary>
    Public Sub startThreadSendDspImage()
        If threadSendDspImage Is Nothing Then
            threadSendDspImage = New System.ComponentModel.BackgroundWorker
            threadSendDspImage.WorkerReportsProgress = False
            threadSendDspImage.WorkerSupportsCancellation = True
        End If
        threadSendDspImage.RunWorkerAsync()
    End Sub

    Private Sub threadSendDspImageDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles threadSendDspImage.DoWork
        SendDSPImage(m_dspImage)
    End Sub

    Private Sub threadSendDspImageRunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles threadSendDspImage.RunWorkerCompleted

        If (Not e.Error Is Nothing) Then
            ' An error occured on the send thread
            MessageBox.Show(e.Error.Message)
            threadSendDspImage = Nothing
            Me.Cursor = Cursors.Default
            txtDspCodeUpload.Text = "*** DSP Code Upload FAILED ***"
            enableControls(picSendDspImage, True)
        ElseIf (e.Cancelled) Then
            MessageBox.Show("Cancelled")
        Else
            threadSendDspImage = Nothing
            If (m_cancelThreadSelected) Then
                Me.Close()
            End If
        End If
    End Sub

    Public Sub startThreadValidateDspImageFile()
        If threadValidateDspImageFile Is Nothing Then
            threadValidateDspImageFile = New System.ComponentModel.BackgroundWorker
            threadValidateDspImageFile.WorkerReportsProgress = False
            threadValidateDspImageFile.WorkerSupportsCancellation = True
        End If
        threadValidateDspImageFile.RunWorkerAsync()
    End Sub

    Private Sub threadValidateDspImageFileDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles threadValidateDspImageFile.DoWork
        validateFile(m_DspImageFileName)
    End Sub

    Private Sub threadValidateDspImageFileRunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles threadValidateDspImageFile.RunWorkerCompleted
        If (Not e.Error Is Nothing) Then
            ' An error occured on the validation thread
            MessageBox.Show(e.Error.Message)
            threadValidateDspImageFile = Nothing
            m_dspImageFileLoaded = False
            picSendDspImage.Enabled = True
            txtDspCodeUpload.Text = "File validation...FAILED"
            Me.Cursor = Cursors.Default
            enableControls(picLoadDspImageFile, True)
        ElseIf (e.Cancelled) Then
            MessageBox.Show("Cancelled")
        Else
            threadValidateDspImageFile = Nothing
            If (m_cancelThreadSelected) Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub frmDSPupgrade_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' executed when the form is loaded - sets up the controls, icons and tooltips

        Dim phIconLarge As IntPtr ' Handle to large icon in the system image list
        Dim phIconSmall As IntPtr ' Handle to small icon in the system image list

        'Initialise form controls

        TopMost = True

        ' DSP code upload variables
        m_dspImageFileLoaded = False
        txtDspCodeUpload.Text = NO_DSP_CODE_FILE_LOADED

        ' take the picture box icons from the system shell icons

        ExtractIconEx(Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\shell32.dll"), 126, phIconLarge, phIconSmall, 1)
        ' Each call fetches one icon: the buttons use the large handle and the arrow uses the
        ' small one.
        picLoadDspImageFile.Image = System.Drawing.Icon.FromHandle(phIconLarge).ToBitmap
        DestroyIcon(phIconLarge) : DestroyIcon(phIconSmall)

        ExtractIconEx(Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\shell32.dll"), 123, phIconLarge, phIconSmall, 1)
        PicDownArrow.Image = System.Drawing.Icon.FromHandle(phIconSmall).ToBitmap
        DestroyIcon(phIconLarge) : DestroyIcon(phIconSmall)

        ExtractIconEx(Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\shell32.dll"), 12, phIconLarge, phIconSmall, 1)
        picSendDspImage.Image = System.Drawing.Icon.FromHandle(phIconLarge).ToBitmap
        DestroyIcon(phIconLarge) : DestroyIcon(phIconSmall)

        ExtractIconEx(Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\shell32.dll"), 131, phIconLarge, phIconSmall, 1)
        PicCancel.Image = System.Drawing.Icon.FromHandle(phIconLarge).ToBitmap
        DestroyIcon(phIconLarge) : DestroyIcon(phIconSmall)

        ' set up the tooltips for the form explaining the buttons
        ToolTip.SetToolTip(picLoadDspImageFile, "Load in code file for uploading to DSP")
        ToolTip.SetToolTip(picSendDspImage, "Send code file to DSP and burn to DSP FLASH")
        ToolTip.SetToolTip(PicCancel, "Exit")

        MessageBox.Show("       *** WARNING ***" & vbCrLf & vbCrLf & "MAKE SURE THAT THE CAMERA" & vbCrLf & " BATTERY IS FULLY CHARGED", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ' ************************** Local Private Sub-routines *************************

    Delegate Sub enableControlsCallBack(ByVal pictureBoxSelect As PictureBox, ByVal enable As [Boolean])
    Private Sub enableControls(ByVal pictureBoxSelect As PictureBox, ByVal enable As [Boolean])
        ' Load and the menu are always switched; Send is switched only when it is the box passed
        ' in.
        If Me.InvokeRequired Then
            Me.Invoke(New enableControlsCallBack(AddressOf enableControls), New Object() {pictureBoxSelect, enable})
            Exit Sub
        End If
        picLoadDspImageFile.Enabled = enable
        mnuMain.Enabled = enable
        If pictureBoxSelect Is picSendDspImage Then
            picSendDspImage.Enabled = enable
        End If
    End Sub

    Delegate Sub setOnFormThreadCallBack(ByVal target As Object, ByVal propertyName As String, ByVal value As Object)
    Delegate Function msgBoxCallBack(ByVal prompt As Object, ByVal buttons As MsgBoxStyle, ByVal title As Object) As MsgBoxResult
    Delegate Function messageBoxCallBack(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
    Delegate Function showDialogCallBack() As DialogResult
    ''' <summary>
    ''' Sets a property of this form or of a form or control it shows on the form's thread; the
    ''' validation and send workers touch the screen through it and through Invoke for dialogs.
    ''' </summary>
    Private Sub setOnFormThread(ByVal target As Object, ByVal propertyName As String, ByVal value As Object)
        If Me.InvokeRequired Then
            Me.Invoke(New setOnFormThreadCallBack(AddressOf setOnFormThread), New Object() {target, propertyName, value})
        Else
            CallByName(target, propertyName, CallType.Let, value)
        End If
    End Sub

    ''' <summary>
    ''' Record layout: colon, byte count (2 chars), address (4), type (2), data (2 per byte),
    ''' checksum (2). With no data a record is 11 characters, and its length is always odd.
    ''' </summary>
    Private Sub validateFile(ByVal codeFileName As String)
        ' loads in the TMS 32C40 DSP Motorola HEXadecimal format code file

        Dim dataRecord As String ' each record equivlent to one line
        Dim addressRecord As Integer
        Dim dataByte As Byte
        Dim noOfDataBytesPerRecord As Integer
        Dim dataRecordType As Integer

        Dim extSegAddress As Integer
        ' Running total across all lines and never reset; it stays correct because every line that
        ' passes leaves it a multiple of 256.
        Dim checksum As Integer

        Dim dspImageFileNo As Integer
        Dim i, j As Integer

        ' initialised variables

        extSegAddress = 0
        noOfDataBytesPerRecord = 0
        addressRecord = 0
        dataRecordType = 0
        dataByte = 0
        checksum = 0

        dspImageFileNo = FreeFile()

        ' clear code array and initialise to FF
        m_dspImage.Clear()
        ' Fills addresses 0 to 1048575 with 255, so any address no record writes is sent as FF and
        ' counted in the image checksum.
        For i = 0 To DSP_CODE_IMAGE_CHECKSUM_LOW_LOCATION
            m_dspImage.Add(255)
        Next

        setOnFormThread(Me, "Cursor", Cursors.WaitCursor)
        enableControls(picLoadDspImageFile, False)

        ' validate the file and load it into the m_dspImageFile - check to make sure it conforms to the MHX format
        FileOpen(dspImageFileNo, codeFileName, OpenMode.Input, OpenAccess.Read, OpenShare.LockWrite)

        setOnFormThread(txtDspCodeUpload, "Text", "Validating file ...")

        ' Now read each line from the file

        j = 1
        Do While Not EOF(dspImageFileNo)
            ' Input also stops at a comma, but hex records contain none, so each call returns one
            ' whole line.
            Input(dspImageFileNo, dataRecord)

            ' validate record

            Dim errorFlag As Boolean = False
            If Not Strings.Left(dataRecord, 1) = ":" Then
                ' if not a valid MHX type record then abort the process

                setOnFormThread(Me, "TopMost", False)
                ' Dropped around the message box so it is not hidden behind this topmost form.
                Me.Invoke(New msgBoxCallBack(AddressOf MsgBox), "line doesn't start with colon [line number " & Convert.ToString(j) & "] :" & getStrBytes(dataRecord), MsgBoxStyle.OkOnly, "Validation Error")
                setOnFormThread(Me, "TopMost", True)
                errorFlag = True
            ElseIf dataRecord.Length < 11 Then
                ' if not a valid MHX type record then abort the process

                setOnFormThread(Me, "TopMost", False)
                Me.Invoke(New msgBoxCallBack(AddressOf MsgBox), "line length too short [line number " & Convert.ToString(j) & "] :" & getStrBytes(dataRecord), MsgBoxStyle.OkOnly, "Validation Error")
                setOnFormThread(Me, "TopMost", True)
                errorFlag = True
            ElseIf dataRecord.Length Mod 2 <> 1 Then
                ' if not a valid MHX type record then abort the process

                setOnFormThread(Me, "TopMost", False)
                Me.Invoke(New msgBoxCallBack(AddressOf MsgBox), "line length wrong (even) [line number " & Convert.ToString(j) & "] :" & getStrBytes(dataRecord), MsgBoxStyle.OkOnly, "Validation Error")
                setOnFormThread(Me, "TopMost", True)
                errorFlag = True
            End If

            If Not errorFlag Then
                ' test record bytes - must be valid hex characters cat 0123456789ABCDEF

                For i = 1 To dataRecord.Length - 1
                    ' Starts at index 1 to skip the colon. The compare is case sensitive, so
                    ' lowercase hex digits are rejected.
                    If (char2int(dataRecord.Substring(i, 1)) = -1) Then
                        ' bad character - abort
                        setOnFormThread(Me, "TopMost", False)
                        Me.Invoke(New msgBoxCallBack(AddressOf MsgBox), "bad character(s) [line number " & Convert.ToString(j) & "] :" & getStrBytes(dataRecord), MsgBoxStyle.OkOnly, "Validation Error")
                        setOnFormThread(Me, "TopMost", True)
                        errorFlag = True
                        Exit For
                    End If
                Next
            End If

            If Not errorFlag Then
                ' calculate and test record checksum - line checksum is a 11 record for 16 "bytes"
                ' where byte = a pair of characters
                For i = 2 To dataRecord.Length - 1 Step 2
                    ' Adds every byte after the colon, the checksum byte included. Example
                    ' ":020010000102EB": 02+00+10+00+01+02 = 15h, plus EBh = 100h, so the sum mod
                    ' 256 is 0.
                    checksum += 16 * char2int(Mid(dataRecord, i, 1)) + char2int(Mid(dataRecord, i + 1, 1))
                Next

                If (checksum Mod 256) <> 0 Then
                    ' checksum incorrect - abort
                    setOnFormThread(Me, "TopMost", False)
                    Me.Invoke(New msgBoxCallBack(AddressOf MsgBox), "line checksum error [line number " & Convert.ToString(j) & "] :" & getStrBytes(dataRecord), MsgBoxStyle.OkOnly, "Validation Error")
                    setOnFormThread(Me, "TopMost", True)
                    errorFlag = True
                End If
            End If

            If Not errorFlag Then
                ' get the record type for the line
                dataRecordType = 16 * char2int(Mid(dataRecord, 8, 1)) + char2int(Mid(dataRecord, 9, 1))
                ' Only 00 (data), 01 (end) and 04 (segment) are accepted; any other type rejects
                ' the whole file.
                If (dataRecordType <> 0) And (dataRecordType <> 1) And (dataRecordType <> 4) Then
                    ' unknown data type - abort
                    setOnFormThread(Me, "TopMost", False)
                    ' This shows the bytes of the decimal text, so type 5 appears as "(Hex) 35 ".
                    Me.Invoke(New msgBoxCallBack(AddressOf MsgBox), "bad datatype [line number " & Convert.ToString(j) & "] :" & getStrBytes(CStr(dataRecordType)), MsgBoxStyle.OkOnly, "Validation Error")
                    setOnFormThread(Me, "TopMost", True)
                    errorFlag = True
                End If
            End If

            If Not errorFlag Then
                ' extract line data - type, length, etc

                noOfDataBytesPerRecord = 16 * char2int(Mid(dataRecord, 2, 1)) + char2int(Mid(dataRecord, 3, 1))
                addressRecord = 4096 * char2int(Mid(dataRecord, 4, 1)) + 256 * char2int(Mid(dataRecord, 5, 1)) + 16 * char2int(Mid(dataRecord, 6, 1)) + char2int(Mid(dataRecord, 7, 1))

                ' Subtracting 9000h maps segments 9000h to 900Fh onto 0 to 15. Example:
                ' ":020000049003" + "67" gives 3, so a later type-00 record at address 0010h
                ' writes from index 3*65536+16 = 196624.
                If dataRecordType = 4 Then
                    ' get the new code address segment for this line
                    ' data records type 04 have segment locations ranging from d000 to ffff
                    extSegAddress = (4096 * char2int(Mid(dataRecord, 10, 1))) + (256 * char2int(Mid(dataRecord, 11, 1))) + (16 * char2int(Mid(dataRecord, 12, 1))) + char2int(Mid(dataRecord, 13, 1)) - (16 * 16 * 16 * 9)
                ElseIf dataRecordType = 0 Then
                    ' data records type 00 have code to be stored
                    ' as a result of removing the high order byte of the type 04 segment data record for ease of simplified byte extraction
                    ' shift the segment location from 0 - cfff (ie : d000 - ffff)
                    For i = 0 To noOfDataBytesPerRecord - 1
                        dataByte = 16 * char2int(Mid(dataRecord, 2 * i + 10, 1)) + _
                                   char2int(Mid(dataRecord, 2 * i + 11, 1))
                        ' A segment outside 9000h-900Fh, or data running past address 0FFFFFh,
                        ' indexes outside the list, and the ArrayList setter throws once the file
                        ' is closed. When records overlap, the later line wins.
                        Try
                            m_dspImage.Item(65536 * extSegAddress + addressRecord + i) = dataByte
                        Catch
                            FileClose(dspImageFileNo)
                            Throw
                        End Try
                    Next
                ElseIf dataRecordType = 1 Then
                    ' exit the load file subroutine
                    Exit Do

                End If
            Else
                ' we have a line type error - abort

                FileClose(dspImageFileNo)
                m_dspImageFileLoaded = False
                setOnFormThread(picSendDspImage, "Enabled", True)
                setOnFormThread(txtDspCodeUpload, "Text", "File validation...FAILED")
                setOnFormThread(Me, "Cursor", Cursors.Default)

                enableControls(picLoadDspImageFile, True)
                Exit Sub
            End If

            ' *** OK - open this file and if CANCEL select exit sub the thread
            If (threadValidateDspImageFile.CancellationPending) Then
                ' Cancellation is checked once per record, after that record has been stored.
                m_cancelThreadSelected = True

                FileClose(dspImageFileNo)
                setOnFormThread(Me, "Cursor", Cursors.Default)
                enableControls(picLoadDspImageFile, True)
                Exit Sub
            End If

            ' move to next line
            j += 1

        Loop

        ' Reached on a type-01 record or at end of file. Any lines after the end record are never
        ' read.
        FileClose(dspImageFileNo)
        m_dspImageFileLoaded = True
        setOnFormThread(picSendDspImage, "Enabled", True)
        setOnFormThread(txtDspCodeUpload, "Text", "File validation...PASSED")

        ' Runs after every record has been stored, so the checksum covers the final image.
        insertImageChecksum()

        setOnFormThread(txtFileName, "Text", System.IO.Path.GetFileName(codeFileName))

        enableControls(picLoadDspImageFile, True)
        setOnFormThread(Me, "Cursor", Cursors.Default)
    End Sub

    Private Sub insertImageChecksum()
        ' inserts the checksum into the image file locations at 0xFFFFE/0xFFFFF

        ' calculate checksum for current loaded code

        Dim imageChecksum As Integer = 0

        ' The largest possible sum is 1048574*255 = 267,386,370, which fits in an Integer.
        For i As Integer = 0 To (DSP_CODE_IMAGE_SIZE - DSP_CODE_IMAGE_CHECKSUM_LOCATIONS - 1)
            imageChecksum += m_dspImage(i)
        Next

        ' GetBytes is little-endian here. For a sum of 12345h, address 0FFFFEh gets 45h and
        ' 0FFFFFh gets 23h; bits above 15 are dropped.
        m_dspImage(DSP_CODE_IMAGE_CHECKSUM_LOW_LOCATION) = BitConverter.GetBytes(imageChecksum)(1)
        m_dspImage(DSP_CODE_IMAGE_CHECKSUM_HIGH_LOCATION) = BitConverter.GetBytes(imageChecksum)(0)

    End Sub

    Private Sub SendDSPImage(ByRef dspImage As ArrayList)
        ' send the DSP code to the camera and burn to the FLASH

        ' block writes are sent over using 32K blocks using a commentary command

        Dim traceFileName As String = gui.WorkingDir & "\" & "dsp_block_image.hex"

        Dim blockChecksum, imageByte, cameraBlockNo As Byte
        Dim dspByteIndex, i, cameraRetryCount As Integer
        Dim normalCamRxBuffer As New System.Collections.ArrayList
        Dim dspImageFileNo As Integer
        Dim dspBlockBurnForm As frmRetryDspUpgrade = New frmRetryDspUpgrade

        ' initialise the image block transfer counters
        cameraRetryCount = 0
        cameraBlockNo = 0

        Dim applicationCode As New System.Collections.ArrayList

        Try
            setOnFormThread(Me, "Cursor", Cursors.WaitCursor)


            ' The trace file holds the raw 1,048,576 image bytes, one FilePut per byte, not hex
            ' records.
            If (mnuMainMnuTrace.Checked) Then
                dspImageFileNo = FreeFile()
                FileOpen(dspImageFileNo, traceFileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
                For dspByteIndex = 0 To dspImage.Count - 1
                    imageByte = dspImage.Item(dspByteIndex)
                    FilePut(dspImageFileNo, imageByte)
                Next

                FileClose(dspImageFileNo)
                setOnFormThread(Me, "Cursor", Cursors.Default)
            End If
        Catch ex As Exception
            setOnFormThread(Me, "Cursor", Cursors.Default)
            setOnFormThread(Me, "TopMost", False)
            Me.Invoke(New msgBoxCallBack(AddressOf MsgBox), "Unable to open file", MsgBoxStyle.Critical, "File Error")
            setOnFormThread(Me, "TopMost", True)
        End Try

        setOnFormThread(Me, "Cursor", Cursors.WaitCursor)
        ' Block numbers run 0 to 31. The loop ends after block 31 is accepted, or through Exit Do
        ' when the user cancels the retry dialog.
        Do While (cameraBlockNo < DSP_IMAGE_MAX_NO_OF_BLOCKS)
            ' send commentary block as hex : 0A 0B (block 0)
            ' cameraBlockNo = 0 to 31
            ' cameraRetryCount indicates if we've had a retry - we allow a total of 3 retries

            setOnFormThread(txtDspCodeUpload, "Text", "Status: Sending block " & cameraBlockNo + 1 & " of " & DSP_IMAGE_MAX_NO_OF_BLOCKS & " [retries " & cameraRetryCount & "]")

            ' clear the commenntary command build-up array
            applicationCode.Clear()

            ' add the command characters
            applicationCode.Add(cameraBlockNo) ' Block number to burn (ie 0x00 (block 0 = 0x0000)
            ' Packet layout: [0] block number, [1] 0, [2] XOR of the block bytes, [3] 0, [4] and
            ' [5] the image checksum bytes, then 32768 data bytes, for 32774 entries in all.
            applicationCode.Add(0) ' set checksum bytes to 0 - this is recalculated later before sending the commentary to the camera
            applicationCode.Add(0)
            applicationCode.Add(0)

            applicationCode.Add(dspImage(DSP_CODE_IMAGE_CHECKSUM_HIGH_LOCATION))
            applicationCode.Add(dspImage(DSP_CODE_IMAGE_CHECKSUM_LOW_LOCATION))

            ' now add the block bytes - cameraBlockNo : 0 - 31 (32768 bytes per block)
            ' dspByteIndex : Index into the DSP image - one block starts at DSP_IMAGE_BLOCK_SIZE * cameraBlockNo
            ' so dspByteIndex = cameraBlockNo * DSP_IMAGE_BLOCK_SIZE + i where i:0-32767
            ' blockChecksum holds the XOR checksum of the block bytes

            blockChecksum = 0
            ' Block 31 starts at 31*32768 = 1015808 and ends with the two checksum bytes, so those
            ' bytes are also sent inside the block data.
            dspByteIndex = cameraBlockNo * DSP_IMAGE_BLOCK_SIZE

            For i = 0 To DSP_IMAGE_BLOCK_SIZE - 1 ' (0 - 32767)
                imageByte = dspImage.Item(dspByteIndex + i)
                applicationCode.Add(imageByte)
                blockChecksum = blockChecksum Xor imageByte
            Next

            ' Filled in only after the XOR over all 32768 bytes has been computed.
            applicationCode.Item(2) = blockChecksum

            ' and initialise the normal camera reply buffer before calling the sendBlockToDsp function
            ' this should be nothing at this time of sending the command

            Try
                normalCamRxBuffer.Clear()

                Notify.TicCmdObj.sendBlockToDsp(applicationCode, normalCamRxBuffer)
            Catch ex As Exception
                setOnFormThread(Me, "Cursor", Cursors.Default)
                setOnFormThread(Me, "TopMost", False)
                Me.Invoke(New msgBoxCallBack(AddressOf MsgBox), "No response from camera", MsgBoxStyle.Critical, "Camera Communication Error")
                setOnFormThread(Me, "TopMost", True)
                'update the display and buttons
                setOnFormThread(txtDspCodeUpload, "Text", "*** DSP Code Upload FAILED ***")
                enableControls(picSendDspImage, True)

                Exit Sub
            End Try

            'the last byte is the reply byte - the thread hangs (and raise an exception) if no reply is received
            'if there is no response from the camera, then report the error and abort the code burn sequence

            If normalCamRxBuffer.Item(normalCamRxBuffer.Count - 1) = 21 Then
                ' burn block retry command received

                If cameraRetryCount < 3 Then
                    ' re-send the block
                    cameraRetryCount += 1
                Else
                    ' too many retries for the same block - so ask the user

                    dspBlockBurnForm.blockNumber = cameraBlockNo + 1
                    ' Reached on the fourth 21 in a row for one block: counts 0, 1 and 2 each
                    ' allow an automatic resend first.
                    setOnFormThread(Me, "WindowState", FormWindowState.Minimized)
                    setOnFormThread(dspBlockBurnForm, "TopMost", True)
                    Me.Invoke(New showDialogCallBack(AddressOf dspBlockBurnForm.ShowDialog))

                    setOnFormThread(Me, "WindowState", FormWindowState.Normal)
                    ' 1 resends the same block, 2 restarts from block 0, and any other value
                    ' abandons the upload, which is then reported as failed.
                    If (dspBlockBurnForm.userButtonSelect = 1) Then
                        ' try again
                        cameraRetryCount = 0
                    ElseIf (dspBlockBurnForm.userButtonSelect = 2) Then
                        ' restart the complete burn process from the first block
                        cameraBlockNo = 0
                        ' The block number stays at 0 after this, because the check below still
                        ' sees 21 and does not advance.
                        cameraRetryCount = 0
                    Else ' CANCEL was selected in the dialogbox
                        ' EXIT the sending DSP code to camera
                        Exit Do
                    End If

                End If
            End If


            ' Any last reply byte other than 21 counts as acceptance. An empty reply buffer makes
            ' index -1 throw here.
            If (normalCamRxBuffer.Item(normalCamRxBuffer.Count - 1) <> 21) Then
                ' incremenent the block number ONLY when get the "go to the next block" command from the camera

                cameraBlockNo = cameraBlockNo + 1
                cameraRetryCount = 0
            End If


            ' if cancel button pressed
            ' Cancel selected
            If threadSendDspImage.CancellationPending Then
                ' stop the image burn sequence and exit the send DSP image code
                m_cancelThreadSelected = True
                ' Cancellation takes effect only between blocks, never in the middle of a send.
                Exit Sub
            End If

        Loop

        ' updates the display on command successful or error - this is only reached if all packets sent
        setOnFormThread(Me, "Cursor", Cursors.Default)
        ' The result comes from the last reply byte: 21 here means the loop was left through the
        ' dialog's cancel.
        If (normalCamRxBuffer.Item(normalCamRxBuffer.Count - 1) <> 21) Then
            setOnFormThread(txtDspCodeUpload, "Text", "*** DSP Code Upload COMPLETED ***")
            setOnFormThread(Me, "TopMost", False)
            Me.Invoke(New messageBoxCallBack(AddressOf MessageBox.Show), "*** DSP Code Upload COMPLETED ***" & vbCrLf & vbCrLf & "Please follow instructions on camera display", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            setOnFormThread(Me, "TopMost", True)
        Else
            setOnFormThread(txtDspCodeUpload, "Text", "*** DSP Code Upload FAILED ***")
        End If

        enableControls(picSendDspImage, True)
    End Sub

    Private Shared Function StrToByteArray(ByVal str As String) As Byte()
        ' converts a string to its ASCII bytes
        Dim encoding As New System.Text.ASCIIEncoding
        ' Non-ASCII characters become "?" (3Fh) in the output.
        Return encoding.GetBytes(str)
    End Function

    Private Function char2int(ByVal str As String) As Integer
        ' returns the value of a hex character, or -1 if it is not a valid hex character
        Dim hexChars As String = "0123456789ABCDEF"
        ' An empty argument returns 0, not -1, because InStr matches an empty string at position
        ' 1.
        char2int = InStr(hexChars, str, CompareMethod.Binary) - 1
    End Function

    Private Function getStrBytes(ByVal str As String) As String
        ' returns the characters of a string as hex bytes for display
        Dim strBytes As String
        Dim strByte As Byte
        Dim byteArray() As Byte = StrToByteArray(str)

        strBytes = "(Hex) "
        For Each strByte In byteArray
            ' Hex adds no leading zero, so a byte 0Ah appears as "A".
            strBytes = strBytes & Hex(strByte) & " "
        Next

        getStrBytes = strBytes
    End Function

#End Region ' Form Routines

End Class
End Namespace
