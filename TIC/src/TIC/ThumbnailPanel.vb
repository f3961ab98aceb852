' Holds camera picture thumbnails in a panel laid out in two columns, filled either from the
' camera through two background workers or from .tic files on disk. getSingleThumbnail and
' getAllThumbnails start workers whose DoWork handlers fetch pictures through Notify.TicCmdObj and
' report progress to the GUI status bar, and whose completion handlers restore the cursor and
' camera controls. The image field is shared between singleDownload on the worker thread and its
' completion handler, and firstPic and lastPic are shared between fullDownload and the multi
' progress handler. Every thumbnail is added through add, which moves onto the UI thread and
' places it from the current control count, so sorting and tidying work by clearing Controls and
' re-adding in the wanted order.
Imports System.IO

Imports System.Collections
Imports System.Windows.Forms
Imports UsbRegistration
Imports System.ComponentModel
Imports System
Imports System.Globalization

Namespace TIC
Public Class ThumbnailPanel
    Inherits Panel


#Region "Member variables & declarations"
    ''' <summary>
    ''' Created on first use; WithEvents lets the Handles clauses below attach to whichever worker
    ''' instance is assigned.
    ''' </summary>
    Private WithEvents singleImageWorker As BackgroundWorker
    Private WithEvents multiImageWorker As BackgroundWorker

    Private numPics As Integer
    ''' <summary>
    ''' Inclusive picture range chosen in the range dialog; onMultiProgressChanged reads both to
    ''' show the position within the range.
    ''' </summary>
    Private firstPic, lastPic As Integer
    ''' <summary>
    ''' Set on the worker thread by singleDownload and then added to the panel by
    ''' onSingleRunWorkerCompleted.
    ''' </summary>
    Private image As ImageThumbnail

    Private imageList As ArrayList = New ArrayList()

    ''' <summary>
    ''' Chosen by the caller of getSingleThumbnail; decides whether the finished picture goes to the
    ''' remote control view or the main display.
    ''' </summary>
    Private remoteControlImage As Boolean

    Private language As New Language()
    Private LocRM As System.Resources.ResourceManager = New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

#End Region

#Region "Constuctors"
    ''' <summary>
    ''' Starts at 1000 by 1000; add resizes the panel as soon as the first thumbnail arrives.
    ''' </summary>
    Public Sub New(ByVal cmd As TicCommands)
        MyBase.New()
        Me.Size = New System.Drawing.Size(1000, 1000)

    End Sub

    Public Sub New()
        MyBase.New()
        Me.Size = New System.Drawing.Size(800, 600)

    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Nothing while a single download is running, because singleDownload clears the field before
    ''' fetching.
    ''' </summary>
    Public ReadOnly Property GetImage() As ImageThumbnail
        Get
            Return image
        End Get
    End Property

#End Region

#Region " New background worker "
    ''' <summary>
    ''' Results of determineVersionCompatibility; only issue 0.2 counts as OK.
    ''' </summary>
    Private Const IMAGE_VERSION_OK As Integer = 0
    Private Const IMAGE_VERSION_OLD As Integer = 1
    Private Const IMAGE_VERSION_NEW As Integer = 2

    ''' <summary>
    ''' The flag is stored before the worker starts so the completion handler can read it; the
    ''' picture number travels as the worker argument.
    ''' </summary>
    Public Sub getSingleThumbnail(ByVal imgNum As Integer, ByVal remoteControlImage As Boolean)

        Me.remoteControlImage = remoteControlImage

        If singleImageWorker Is Nothing Then
            singleImageWorker = New BackgroundWorker()
            singleImageWorker.WorkerReportsProgress = True
            singleImageWorker.WorkerSupportsCancellation = True

        End If

        singleImageWorker.RunWorkerAsync(imgNum)

    End Sub

    Public Sub getAllThumbnails()

        If multiImageWorker Is Nothing Then
            multiImageWorker = New BackgroundWorker()
            multiImageWorker.WorkerReportsProgress = True
            multiImageWorker.WorkerSupportsCancellation = True

        End If

        multiImageWorker.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Only sets the cancel flag; fullDownload checks it before each picture, so a picture already
    ''' being fetched still completes.
    ''' </summary>
    Public Sub cancel(ByVal singleImage As Boolean)

        If singleImage Then
            singleImageWorker.CancelAsync()
        Else
            multiImageWorker.CancelAsync()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so the cancel link and progress bar are changed through Invoke;
    ''' the cancel link is hidden because this path never checks for cancellation.
    ''' </summary>
    Private Sub singleDownload(ByVal imgNum As Integer)

        language.load()

        GuiFactory.getInstance().EnableCameraFeatures(False, True)

        GuiFactory.getInstance().Invoke(New MethodInvoker(AddressOf GuiFactory.getInstance().getCancelLink().Hide))
        GuiFactory.getInstance().setCursor(Cursors.WaitCursor)
        GuiFactory.getInstance().Invoke(New MethodInvoker(AddressOf GuiFactory.getInstance().getProgressBar().Show))

        image = Nothing

        ' The progress value carries the picture number, not a percentage; onSingleProgressChanged
        ' prints it as is.
        singleImageWorker.ReportProgress(imgNum)
        Notify.TicCmdObj.isDSPReady()
        image = New ImageThumbnail(Notify.TicCmdObj.getPicture(imgNum), False)

    End Sub

    ''' <summary>
    ''' Asks the user for a range, checks the 100-thumbnail limit, then fetches each picture in
    ''' turn, adding it as soon as it arrives.
    ''' </summary>
    Private Sub fullDownload()
        Dim downloadCount As Integer = 0
        Dim downloadImageRange As New frmImageDownloadRange

        language.load()

        GuiFactory.getInstance().EnableCameraFeatures(False, True)

        GuiFactory.getInstance().Invoke(New MethodInvoker(AddressOf GuiFactory.getInstance().getCancelLink().Show))
        GuiFactory.getInstance().setCursor(Cursors.WaitCursor)

        ' First the camera's picture count, used as the dialog maximum; later overwritten with the
        ' size of the chosen range.
        numPics = Notify.TicCmdObj.getnumPics

        downloadImageRange.setMaxImages = numPics

        ' show the dialog so that code execution doesn't continue until dialog closes...
        downloadImageRange.setCurrentImage = GuiFactory.getInstance().ImgNum.Value
        ' Invoke blocks until ShowDialog returns on the UI thread, so the range below is read only
        ' after the user closes the dialog.
        GuiFactory.getInstance().Invoke(New MethodInvoker(AddressOf downloadImageRange.ShowDialog))

        ' get values from dialog before it closes so we can use them...
        firstPic = CInt(downloadImageRange.getImageDownloadStart)
        lastPic = CInt(downloadImageRange.getImageDownloadEnd)
        GuiFactory.getInstance().Invoke(New MethodInvoker(AddressOf downloadImageRange.Dispose))
        ' For a range of 3 to 7 this gives 5.
        numPics = lastPic - firstPic + 1

        ' An invalid selection sets the cancel flag before leaving, so onMultiDoWork reports the
        ' run as cancelled.
        If downloadImageRange.errorSelection = True Then
            cancel(False)

            Exit Sub
        End If

        ' The panel keeps at most 100 thumbnails: with 90 already shown and 15 requested the total
        ' of 105 aborts the download with a message.
        If (GuiFactory.getInstance().getThumbPanel().imageCount() + numPics) > 100 Then

            cancel(False)
            MsgBox(LocRM.getstring("CANVAS_ERR_MSG1") + ControlChars.NewLine + ControlChars.NewLine + LocRM.getstring("CANVAS_ERR_MSG2"), MsgBoxStyle.Critical, LocRM.getstring("CANVAS_ERROR_TITLE"))
            Exit Sub

        Else
            For i As Integer = firstPic To lastPic
                Try
                    If (multiImageWorker.CancellationPending()) Then
                        Exit For
                    Else
                        image = Nothing
                        ' Reports the picture number; onMultiProgressChanged turns it into a
                        ' position within the range.
                        multiImageWorker.ReportProgress(i)
                        Notify.TicCmdObj.isDSPReady()
                        GuiFactory.getInstance().Invoke(New MethodInvoker(AddressOf GuiFactory.getInstance().getProgressBar().Show))
                        image = New ImageThumbnail(Notify.TicCmdObj.getPicture(i), False)
                        ' add marshals to the UI thread, so each picture appears while the rest
                        ' are still downloading.
                        Me.add(image)
                        multiImageWorker.ReportProgress(i)
                    End If
                Catch ex As Exception
                    ' Decrementing i makes Next repeat the same picture; downloadCount is never
                    ' reset, so three retries are allowed across the whole range, not per picture.
                    If downloadCount < 3 Then
                        downloadCount += 1
                        i = i - 1
                    Else
                        Dim downloadError As String = ex.ToString
                        Dim error24 As String = LocRM.getstring("ExceptionNoResonseFromCamera") + ControlChars.NewLine + "(" + LocRM.getstring("ExceptionErrorID") + ": 24)"


                        ' When the exception text equals the localized no-response message with
                        ' error ID 24, a message suggesting the 115k2 download speed setting is
                        ' thrown instead.
                        If downloadError = error24 Then
                            Throw New Exception(LocRM.getstring("PLEASE TRY") + " " + LocRM.getstring("IMAGEDOWNLOADSPEED") + " 115k2" + ControlChars.NewLine + ControlChars.NewLine + LocRM.getstring("CLICK") + " -> " + LocRM.getstring("TOOLS") + " -> " + LocRM.getstring("IMAGEDOWNLOADSPEED"))
                        Else
                            ' Thrown exceptions end the worker and reach the completion handler as
                            ' e.Error, which shows the message.
                            Throw New Exception(ex.ToString)

                        End If
                    End If
                End Try

            Next
        End If




    End Sub

    Private Sub onSingleDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles singleImageWorker.DoWork
        singleDownload(CInt(e.Argument))
    End Sub

    Private Sub onMultiDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles multiImageWorker.DoWork
        fullDownload()
        ' Also marks the range-error and over-limit exits as cancelled, since both call
        ' cancel(False).
        e.Cancel = multiImageWorker.CancellationPending
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after singleDownload, so the picture is added here and the controls
    ''' are updated directly.
    ''' </summary>
    Private Sub onSingleRunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles singleImageWorker.RunWorkerCompleted

        GuiFactory.getInstance().setCursor(Cursors.Default)
        GuiFactory.getInstance().getCancelLink().Visible = False

        GuiFactory.getInstance().EnableCameraFeatures(True, True)

        If Not e.Error Is Nothing Then
            MessageBox.Show(e.Error.Message)
        ElseIf e.Cancelled Then
            MessageBox.Show("Cancelled")
        Else

            Me.add(image)
            If remoteControlImage = True Then
                GuiFactory.getInstance().getRemoteControl().initialisePic(image)
            Else
                GuiFactory.getInstance().UpdateDisplay()
            End If

            GuiFactory.getInstance().getProgInfoBar().Text = ""
            GuiFactory.getInstance().getProgressBar().Visible = False
            GuiFactory.getInstance().getProgInfoBar().Refresh()



        End If

    End Sub

    ''' <summary>
    ''' Pictures were already added inside the download loop, so success only refreshes the display
    ''' and clears the progress bar.
    ''' </summary>
    Private Sub onMultiRunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles multiImageWorker.RunWorkerCompleted

        GuiFactory.getInstance().setCursor(Cursors.Default)
        GuiFactory.getInstance().getCancelLink().Visible = False

        GuiFactory.getInstance().EnableCameraFeatures(True, True)

        If Not e.Error Is Nothing Then
            MessageBox.Show(e.Error.Message)
        ElseIf e.Cancelled Then
            MessageBox.Show("Cancelled")
        Else
            GuiFactory.getInstance().UpdateDisplay()
            GuiFactory.getInstance().getProgInfoBar().Text = ""
            GuiFactory.getInstance().getProgressBar().Visible = False
            GuiFactory.getInstance().getProgInfoBar().Refresh()
        End If
    End Sub

    Private Sub onSingleProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles singleImageWorker.ProgressChanged
        GuiFactory.getInstance().getProgInfoBar().Text = LocRM.getstring("DownloadingPicture") + " " + e.ProgressPercentage.ToString
        GuiFactory.getInstance().getProgInfoBar().Refresh()

    End Sub

    Private Sub onMultiProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles multiImageWorker.ProgressChanged
        ' For a range of 3 to 7, picture 5 shows as 3 of 5.
        GuiFactory.getInstance().getProgInfoBar().Text = LocRM.getstring("DownloadingPicture") + " " + (e.ProgressPercentage() - firstPic + 1).ToString + " " + LocRM.getstring("Of") + " " + (lastPic - firstPic + 1).ToString
        GuiFactory.getInstance().getProgInfoBar().Refresh()
    End Sub


#End Region

#Region "File functions"

    ''' <summary>
    ''' Loads every .tic file in the folder, sorts the thumbnails by date before adding them, and
    ''' returns the file count; imgFormatOK ends False if any file is not version OK. One progress
    ''' step is taken per file, matching the count from getNumTICFilesinFolder.
    ''' </summary>
    Public Function createFromFolder(ByVal path As String, ByRef imgFormatOK As Boolean) As Integer
        Dim imageCount As Integer = 0
        Dim imageFiles As String()
        Dim image As TicImage
        Dim dirname As String
        Dim myFiles As New ArrayList

        ' Only the folder itself is searched, not its subfolders.
        imageFiles = Directory.GetFiles(path, "*.tic") 'retrieves as many tic files (unfiltered)

        Dim version As Integer
        imgFormatOK = True

        Dim imgPointer As ImageThumbnail

        For Each dirname In imageFiles


            imageCount += 1

            image = New TicImage(dirname.ToString)


            version = determineVersionCompatibility(image)

            myFiles.Add(New ImageThumbnail(image, False))


            If version = IMAGE_VERSION_OLD Or version = IMAGE_VERSION_NEW Then
                If imgFormatOK = True Then
                    imgFormatOK = False
                End If
            End If
            GuiFactory.getInstance().getProgressBar().PerformStep()

        Next

        ' Sorting before adding makes the two-column layout follow date order.
        myFiles.Sort(New imageChronologicalOrder(getDateformat()))

        For Each imgPointer In myFiles
            Me.add(imgPointer)
        Next

        Return imageCount

    End Function

    Public Function getNumTICFilesinFolder(ByVal path As String) As Integer

        Dim count As Integer
        Dim imageFiles As String() = Directory.GetFiles(path, "*.tic")
        count = imageFiles.Length
        Return count

    End Function

    ''' <summary>
    ''' Returns the version code of the image, not a count.
    ''' </summary>
    Public Function createFromFile(ByVal path As String) As Integer

        Dim image As New TicImage(path)
        Dim pic As ImageThumbnail = New ImageThumbnail(image, False)
        Me.add(pic)
        Return determineVersionCompatibility(image)

    End Function

    ''' <summary>
    ''' Compares the major and minor issue with 0.2: for example 0.2 is OK, 0.1 and -1.5 are old,
    ''' 0.3 and 1.0 are new.
    ''' </summary>
    Public Function determineVersionCompatibility(ByVal image As TicImage) As Integer
        Dim version As Integer

        If ((image.MajorIssue < 0) Or ((image.MajorIssue = 0) And (image.MinorIssue < 2))) Then
            version = IMAGE_VERSION_OLD
        ElseIf ((image.MajorIssue > 0) Or ((image.MajorIssue = 0) And (image.MinorIssue > 2))) Then
            version = IMAGE_VERSION_NEW
        Else
            version = IMAGE_VERSION_OK
        End If

        Return version

    End Function

    Delegate Sub addImageCallBack(ByVal image As ImageThumbnail)
    ''' <summary>
    ''' Position depends only on how many controls are already present, so callers re-lay out by
    ''' clearing Controls and adding in order.
    ''' </summary>
    Private Sub add(ByVal pic As ImageThumbnail)

        If Me.InvokeRequired Then
            ' Could be being called in a different thread
            Dim cb As New addImageCallBack(AddressOf add)

            Me.Invoke(cb, New Object() {pic})
        Else

            Dim number As Integer = Me.Controls.Count

            ' Count 0 places at (60,20), 1 at (460,20), 2 at (60,367), 3 at (460,367): columns 400
            ' apart and rows 347 apart.
            Dim x As Integer = (number Mod 2) * 400 + 60
            Dim y As Integer = Math.Floor(number / 2) * 347 + 20
            pic.Location = New System.Drawing.Point(x, y)

            Me.Controls.Add(pic)

            ' Display pictures in two columns so resize panel to two column width
            If y < 347 Then
                ' Only the first row is present, so one row height is enough; otherwise the height
                ' reaches to the bottom of the newest row.
                Me.Size = New System.Drawing.Size(860, 347)
            Else
                Me.Size = New System.Drawing.Size(860, y + 347)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every child control must be an ImageThumbnail for these loops to cast it.
    ''' </summary>
    Public Sub chronologicalSort()

        ' Use an ArrayList to order images chronologically.
        Dim imageFArrayList As ArrayList = New ArrayList
        Cursor.Current = Cursors.WaitCursor
        For Each pic As ImageThumbnail In Me.Controls
            imageFArrayList.Add(pic)
        Next

        ' Clearing resets Controls.Count to zero so add recomputes every position from the top.
        Me.Controls.Clear()
        ' Order images chronologically
        imageFArrayList.Sort(New imageChronologicalOrder(getDateformat()))
        For Each pic As ImageThumbnail In imageFArrayList
            Me.add(pic)
        Next
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Re-lays out the current thumbnails in their existing order, closing the gaps left by removed
    ''' ones.
    ''' </summary>
    Public Sub tidyUp()

        Dim imageFArrayList As ArrayList = New ArrayList

        For Each pic As ImageThumbnail In Me.Controls
            imageFArrayList.Add(pic)
        Next

        Me.Controls.Clear()
        For Each pic As ImageThumbnail In imageFArrayList
            Me.add(pic)
        Next

    End Sub

    Public Sub clear()

        ' The progress bar maximum equals the thumbnail count, so it fills after one step per
        ' thumbnail.
        GuiFactory.getInstance().getProgressBar().Value = 0
        GuiFactory.getInstance().getProgressBar().Maximum = Me.Controls.Count


        For Each pic As ImageThumbnail In Me.Controls 'This disposes of all the imagethumbnail PictureBox controls
            pic.clear()
            GuiFactory.getInstance.getProgressBar.PerformStep()
        Next

    End Sub

    ' scroll bar functionality
    Private Sub InitializeComponent()
        Me.AutoScroll = True
        Me.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Removes the control without re-layout, so the gap stays until tidyUp runs.
    ''' </summary>
    Public Function deleteThumbnail(ByVal thumbToDelete As ImageThumbnail) As Boolean

        Me.Controls.Remove(thumbToDelete)

    End Function


    ''' <summary>
    ''' True deletes the selected thumbnails, False the unselected ones. After each disposal the
    ''' index restarts at 0 and the limit is recounted, because disposing removes the control and
    ''' shifts the later indexes down.
    ''' </summary>
    Public Sub deleteSelection(ByVal deleteSelectionType As Boolean)


        ' Store the number of images currently in the panel
        Dim loopUpperLimit As Integer = GuiFactory.getInstance().getThumbPanel.Controls.Count
        ' Set coutner to 0 to start at first image
        Dim i As Integer = 0


        While i < loopUpperLimit
            If TypeOf (GuiFactory.getInstance.getThumbPanel.Controls(i)) Is ImageThumbnail Then

                Dim imgPtr As ImageThumbnail
                imgPtr = DirectCast(GuiFactory.getInstance().getThumbPanel.Controls(i), ImageThumbnail)

                If imgPtr.Selected = deleteSelectionType Then
                    ' Remove from list first
                    Me.Controls(i).Dispose()

                    ' Re-calculate the upper limit
                    loopUpperLimit = GuiFactory.getInstance().getThumbPanel.Controls.Count
                    ' Reset counter
                    i = 0
                Else
                    ' increment counter
                    i += 1
                End If

            End If
        End While

        ' Forces collection after disposing the thumbnails.
        For j As Integer = 1 To 5
            GC.Collect()
        Next

        ' Closes the gaps left by the disposed thumbnails.
        GuiFactory.getInstance.getThumbPanel.tidyUp()
    End Sub

    ''' <summary>
    ''' Counts the GUI's thumbnail panel, which fullDownload uses for the 100-image limit.
    ''' </summary>
    Public Function imageCount() As Integer

        ' get the current number of images in the panel
        Dim upperLimit As Integer = GuiFactory.getInstance().getThumbPanel.Controls.Count
        imageCount = upperLimit

    End Function

    ''' <summary>
    ''' True means US month/day order: when disconnected it follows the current culture name (only
    ''' en-US and en-CA), otherwise the camera's display settings.
    ''' </summary>
    Private Function getDateformat() As Boolean
        Dim choices As New DisplaySettings
        If ConnectionState.CurrentState = ConnectionState.State.disconnected Then
            Dim str As String = Convert.ToString(System.Globalization.CultureInfo.CurrentCulture)
            If (str = "en-US" Or str = "en-CA") Then
                getDateformat = True
            Else
                getDateformat = False
            End If
        Else
            choices = Notify.TicCmdObj.getDisplaySettings(True)

            If choices.DateFormatUS Then
                getDateformat = True
            Else
                getDateformat = False
            End If

        End If
    End Function


#End Region

#Region "Class for date/time comparison for sorting images"
    ' implemented the IComparer interface for date/time comparison 
    ' when sorting images
    Public Class imageChronologicalOrder : Implements IComparer
        Private usDateFormat As Boolean
        Public Sub New(ByVal DateFormat As Boolean)
            usDateFormat = DateFormat
        End Sub

        ''' <summary>
        ''' Builds a DateTime from each image header and compares them, giving ascending
        ''' oldest-first order. In US mode the DateMonths field is used as the day and DateDays as
        ''' the month: DateDays 12 with DateMonths 3 gives 12 March normally but 3 December in US
        ''' mode. A day or month out of range makes the DateTime constructor throw.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare


            Dim dayX As Integer
            Dim dayY As Integer
            Dim monthX As Integer
            Dim monthY As Integer

            If usDateFormat Then
                dayX = x.getImage().Header.DateMonths
                dayY = y.getImage().Header.DateMonths
                monthX = x.getImage().Header.DateDays
                monthY = y.getImage().Header.DateDays
            Else
                dayX = x.getImage().Header.DateDays
                dayY = y.getImage().Header.DateDays
                monthX = x.getImage().Header.DateMonths
                monthY = y.getImage().Header.DateMonths
            End If

            ' Would go wrong for images +- 1 second but there is no way I
            ' can think of to increase the acuracy

            Dim dateX As New DateTime(x.getImage().Header.DateYears, monthX, dayX, _
                x.getImage().Header.TimeHours, x.getImage().Header.TimeMin, _
                x.getImage().Header.TimeSecs)
            ' Resolution is one second, so pictures taken within the same second compare equal and
            ' keep no defined order.
            Dim dateY As New DateTime(y.getImage().Header.DateYears, monthY, dayY, _
                y.getImage().Header.TimeHours, y.getImage().Header.TimeMin, _
                y.getImage().Header.TimeSecs)

            Compare = dateX.CompareTo(dateY)

        End Function

    End Class
#End Region


End Class
End Namespace
