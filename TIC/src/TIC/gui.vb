Imports System.IO
Imports Utilities

Namespace TIC
''' <summary>
''' The main window: the thumbnail panel with the camera download controls, the status bar, and
''' the menus that open the image functions and the engineering and production windows. It owns
''' the tray form Notify, which holds the camera link.
''' </summary>
Public Class gui

    ''' <summary>
    ''' The program's folder, without a trailing "\".
    ''' </summary>
    Public Shared WorkingDir As String = IO.Path.GetDirectoryName(GetType(gui).Assembly.Location)

    ''' <summary>
    ''' The camera's answer to getImageDownloadBaudrate: this code asks for its fast rate, which the
    ''' USB chip reaches through its 300 baud entry (Notify.getImageDownloadBaudRate). Any other
    ''' code keeps the download at 115k2.
    ''' </summary>
    Private Const FAST_DOWNLOAD_RATE_CODE As Integer = 1
    ''' <summary>
    ''' The download rate stored when the camera answers FAST_DOWNLOAD_RATE_CODE;
    ''' queryImageDownloadBaudRate is the only place here that picks it.
    ''' </summary>
    Private Const FAST_DOWNLOAD_BAUD As Integer = 300
    ''' <summary>
    ''' Stored when the user has ticked 115k2 or the camera answers any code other than
    ''' FAST_DOWNLOAD_RATE_CODE.
    ''' </summary>
    Private Const STANDARD_BAUD As Integer = 115200

    ''' <summary>
    ''' Set by setSplash before the window loads; gui_Load tells it the main window is ready, and
    ''' skips it when setSplash was never called.
    ''' </summary>
    Private splash As frmAbout
    ''' <summary>
    ''' Created in gui_Load, so getNotifier returns Nothing until this window has loaded.
    ''' </summary>
    Private notifier As Notify
    ''' <summary>
    ''' Created by the menu on first use and again only once disposed; its Closing handler hides it,
    ''' so one instance keeps receiving pictures from the thumbnail panel.
    ''' </summary>
    Private remoteControl As frmRemoteControl
    ''' <summary>
    ''' Created on the first Engineering menu click; later clicks show the same instance.
    ''' </summary>
    Private engineering As frmEngineering
    Private LocRM As New Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

    ''' <summary>
    ''' Keeps the splash until the window is ready; it paints now, before the pictures load.
    ''' </summary>
    Public Sub setSplash(ByVal splash As frmAbout)
        Me.splash = splash
        Application.DoEvents()
    End Sub

    Public Sub loadTICImage(ByVal fileName As String)
        ' A result of 0 from createFromFile counts as a matching format, and anything else raises
        ' the warning; an exception from loading is not caught here, and mItmOpenFile_Click
        ' reports it.
        showVersionWarning(thumbPanel.createFromFile(fileName) = 0)
    End Sub

    Public Function getNotifier() As Notify
        Return notifier
    End Function

    Public Function getThumbPanel() As ThumbnailPanel
        Return thumbPanel
    End Function

    Public Function getRemoteControl() As frmRemoteControl
        Return remoteControl
    End Function

    Public Function getProgressBar() As ProgressBar
        Return progressBar
    End Function

    Public Function getProgInfoBar() As Label
        Return lblProgInfo
    End Function

    Public Function getCancelLink() As LinkLabel
        Return lnkCancel
    End Function

    Delegate Sub setCursorCallBack(ByVal aCursor As Cursor)
    Public Sub setCursor(ByVal aCursor As Cursor)
        ' From a worker thread, Invoke runs this same method on the window's thread and waits for
        ' it; there InvokeRequired is False, so the Else branch sets the cursor.
        If Me.InvokeRequired Then
            Me.Invoke(New setCursorCallBack(AddressOf setCursor), New Object() {aCursor})
        Else
            Me.Cursor = aCursor
        End If
    End Sub

    Delegate Sub enableCallBack(ByVal enable As Boolean, ByVal cameraWindows As Boolean)
    ''' <summary>
    ''' The download controls follow enable. With cameraWindows the menus of the windows that
    ''' talk to the camera follow it too.
    ''' </summary>
    Public Sub EnableCameraFeatures(ByVal enable As Boolean, ByVal cameraWindows As Boolean)
        ' The same marshalling as setCursor; Exit Sub stops the calling thread from touching the
        ' controls once Invoke has returned.
        If Me.InvokeRequired Then
            Me.Invoke(New enableCallBack(AddressOf EnableCameraFeatures), New Object() {enable, cameraWindows})
            Exit Sub
        End If
        ' The download group and these five items always follow enable; with cameraWindows False
        ' the camera windows' items keep their state, so EnableCameraFeatures(False, False) greys
        ' downloading but leaves Engineering as it was.
        grpDownload.Enabled = enable
        mItmGetCurrent.Enabled = enable
        mItmGetAll.Enabled = enable
        mItmRemoteControl.Enabled = enable
        mItmSplash.Enabled = enable
        If cameraWindows Then
            mItmEngineering.Enabled = enable
            mItmFirstSetup.Enabled = enable
            mItmFinalTest.Enabled = enable
            mItmGenerateStartingValues.Enabled = enable
            mItmResetCounters.Enabled = enable
        End If
    End Sub

    ''' <summary>
    ''' Asks the camera which rate it sends pictures at, unless the user chose 115k2.
    ''' </summary>
    Public Sub queryImageDownloadBaudRate()
        ' With 115k2 ticked no command is sent to the camera; otherwise an exception from
        ' getImageDownloadBaudrate is not caught here and reaches the caller.
        If mItmSpeed115k2.Checked Then
            TicBuild.Config.imageDownloadBaudRate = STANDARD_BAUD
        ElseIf Notify.TicCmdObj.getImageDownloadBaudrate() = FAST_DOWNLOAD_RATE_CODE Then
            TicBuild.Config.imageDownloadBaudRate = FAST_DOWNLOAD_BAUD
        Else
            TicBuild.Config.imageDownloadBaudRate = STANDARD_BAUD
        End If
    End Sub

    Public Function IsProcessRunning(ByVal name As String) As Boolean
        ' GetProcessesByName takes a bare name, so "C:\Tools\app.exe" is reduced to "app" first;
        ' the result is True when at least one process has that name.
        Return Process.GetProcessesByName(Path.GetFileNameWithoutExtension(name)).Length > 0
    End Function

    ''' <summary>
    ''' Brings the newest picture into view after a download.
    ''' </summary>
    Public Sub UpdateDisplay()
        ' An empty panel has nothing to scroll to, so only Refresh runs; otherwise the last
        ' control in the collection is scrolled into view.
        If thumbPanel.Controls.Count > 0 Then
            pnlScroll.ScrollControlIntoView(thumbPanel.Controls(thumbPanel.Controls.Count - 1))
        End If
        thumbPanel.Refresh()
    End Sub

    Private Sub gui_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        notifier = New Notify()
        ' Showing runs Notify's Load, which puts the tray menu on its icon; the form itself stays
        ' hidden.
        notifier.Show()
        notifier.Hide()
        ' Called after Show and Hide, so Notify's Load has already put the tray menu in place
        ' before the link opens.
        notifier.connect(False)
        If splash IsNot Nothing Then
            splash.mainGuiReady()
        End If
        thumbPanel.Show()
        ' ThumbnailPanel shows the Cancel link and the bar through this window's Invoke. Their windows
        ' are made here, so they belong to this thread, which paints them and takes the click.
        Dim made() As IntPtr = {lnkCancel.Handle, progressBar.Handle}
    End Sub

    Private Sub showVersionWarning(ByVal imgFormatOK As Boolean)
        If Not imgFormatOK Then
            MsgBox("This image format is not the one this program was made for, so it may not show correctly.", MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End If
    End Sub

#Region "Image functions"
    Private Sub btnGetCurrent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetCurrent.Click, mItmGetCurrent.Click
        ' ImgNum's decimal value is rounded to the picture number by CInt.
        thumbPanel.getSingleThumbnail(CInt(ImgNum.Value), False)
    End Sub

    Private Sub btnGetAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetAll.Click, mItmGetAll.Click
        thumbPanel.getAllThumbnails()
    End Sub

    Private Sub lnkCancel_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkCancel.LinkClicked
        thumbPanel.cancel(False)
    End Sub

    Private Sub mItmOpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmOpenFile.Click
        Dim dlg As New OpenFileDialog()
        dlg.Filter = "TIC images (*.tic)|*.tic"
        ' Only OK loads a file; any exception while loading shows one fixed message rather than
        ' ex.Message.
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            Try
                loadTICImage(dlg.FileName)
            Catch ex As Exception
                MsgBox(LocRM.GetString("MsgBoxLoadImageFromFileError"), MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End Try
        End If
    End Sub

    Private Sub mItmOpenFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmOpenFolder.Click
        Dim dlg As New FolderBrowserDialog()
        Dim imgFormatOK As Boolean
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            ' The bar is reset and sized to the folder's TIC file count before createFromFolder
            ' runs, and is hidden again after the Try whether or not loading threw.
            progressBar.Value = 0
            progressBar.Step = 1
            progressBar.Maximum = thumbPanel.getNumTICFilesinFolder(dlg.SelectedPath)
            progressBar.Visible = True
            Try
                thumbPanel.createFromFolder(dlg.SelectedPath, imgFormatOK)
                showVersionWarning(imgFormatOK)
            Catch ex As Exception
                MsgBox(LocRM.GetString("MsgBoxLoadImageFromFileError"), MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
            End Try
            progressBar.Visible = False
        End If
    End Sub

    Private Sub mItmSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmSort.Click
        thumbPanel.chronologicalSort()
    End Sub

    Private Sub mItmDeleteSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmDeleteSelected.Click
        thumbPanel.deleteSelection(True)
    End Sub

    Private Sub mItmDeleteUnselected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmDeleteUnselected.Click
        thumbPanel.deleteSelection(False)
    End Sub

    Private Sub mItmClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmClear.Click
        progressBar.Visible = True
        thumbPanel.clear()
        ' The controls are copied into an ArrayList first, since disposing a control removes it
        ' from thumbPanel.Controls and would change that collection while it is being walked.
        For Each pic As Control In New ArrayList(thumbPanel.Controls)
            pic.Dispose()
        Next
        progressBar.Visible = False
    End Sub

    Private Sub mItmSpeed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmSpeedCamera.Click, mItmSpeed115k2.Click
        ' Exactly one of the two speed items ends up checked: the one clicked.
        mItmSpeedCamera.Checked = (sender Is mItmSpeedCamera)
        mItmSpeed115k2.Checked = (sender Is mItmSpeed115k2)
        ' The rate is queried again only while connected; otherwise queryImageDownloadBaudRate
        ' reads the new tick the next time it runs.
        If ConnectionState.CurrentState = ConnectionState.State.connected Then
            notifier.getImageDownloadBaudRate()
        End If
    End Sub

    Private Sub mItmExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Camera windows"
    Private Sub mItmRemoteControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmRemoteControl.Click
        ' Recreated when the earlier instance has been disposed, so Show is never called on a
        ' disposed form.
        If remoteControl Is Nothing OrElse remoteControl.IsDisposed Then
            remoteControl = New frmRemoteControl()
        End If
        remoteControl.Show()
    End Sub

    Private Sub mItmSplash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmSplash.Click
        ' Each of these dialogs is a new instance per click, shown modally with this window as
        ' owner, so the main window waits until it closes.
        Dim splash As New frmCameraSplash()
        splash.ShowDialog(Me)
    End Sub

    Private Sub mItmEngineering_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmEngineering.Click
        If engineering Is Nothing Then
            engineering = New frmEngineering()
        End If
        engineering.Show()
    End Sub

    Private Sub mItmFirstSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmFirstSetup.Click
        Dim setup As New frmProductionSetupSubAssembly()
        setup.ShowDialog(Me)
    End Sub

    Private Sub mItmFinalTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmFinalTest.Click
        Dim finalTest As New frmProductionSetupStandardFinal()
        finalTest.ShowDialog(Me)
    End Sub

    Private Sub mItmGenerateStartingValues_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmGenerateStartingValues.Click
        Dim generate As New frmGenerateSetStartingValue()
        generate.ShowDialog(Me)
    End Sub

    Private Sub mItmResetCounters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmResetCounters.Click
        Dim counters As New frmResetCounters()
        counters.ShowDialog(Me)
        Try
            ' Each counter is reset only when its property is set and converts to True; Nothing
            ' skips it, and the commands go out only after the dialog has closed.
            If counters.ResetRunTimeCounter IsNot Nothing AndAlso CBool(counters.ResetRunTimeCounter) Then
                Notify.TicCmdObj.resetRuntimeCounter()
            End If
            ' If the run time reset throws, this reset is not sent, and the camera's error is
            ' shown once.
            If counters.ResetColdStartCounter IsNot Nothing AndAlso CBool(counters.ResetColdStartCounter) Then
                Notify.TicCmdObj.resetNoColdStarts()
            End If
        Catch ex As SiLabsException
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
    End Sub
#End Region

End Class
End Namespace
