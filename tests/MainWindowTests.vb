Imports System.IO
Imports System.Reflection
Imports TIC

''' <summary>
''' The main window's image jobs and Tools dialogs, through gui and its ThumbnailPanel as the program
''' joins them, with the stand-in camera for downloads and .tic files made by TicImage.save.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Returns the main window from GuiFactory after showing it and pumping pending messages, so
    ''' its handles and layout exist before a test touches it. Each test reaches the window only
    ''' through this call, and most begin with clearPanel, so thumbnails left in the panel by
    ''' earlier tests do not affect their counts.
    ''' </summary>
    Private Shared Function mainWindow() As gui
        ' As under Application.Run, the downloads' progress and completion come back on this thread.
        If Not TypeOf Threading.SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then
            ' The context is installed only when none is current, so repeated calls keep the one
            ' already in place.
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        End If
        GuiFactory.getInstance().Show()
        ' Lets the Show take effect before the window is returned.
        Application.DoEvents()
        Return GuiFactory.getInstance()
    End Function

    ''' <summary>
    ''' Depth-first search of a menu tree by caption, with ampersands removed, so "Sort
    ''' &amp;chronologically" matches "Sort chronologically". An item's submenus are searched before
    ''' its later siblings, and the first match wins. It returns Nothing when no caption matches,
    ''' and callers that click the result then fail with a NullReferenceException.
    ''' </summary>
    Private Shared Function menuItem(ByVal items As Menu.MenuItemCollection, ByVal text As String) As MenuItem
        For Each item As MenuItem In items
            If item.Text.Replace("&", "") = text Then Return item
            ' Recurses into the submenu; an item without one has an empty collection, which
            ' returns Nothing at once.
            Dim found As MenuItem = menuItem(item.MenuItems, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' PerformClick runs the handler on this thread and returns only when it does, so any modal
    ''' dialog it opens must already have an onDialog handler or a timer ready to answer it.
    ''' </summary>
    Private Shared Sub clickMenu(ByVal text As String)
        menuItem(mainWindow().Menu.MenuItems, text).PerformClick()
    End Sub

    ''' <summary>
    ''' Snapshot of the panel's controls in their Controls order, which the tests treat as display
    ''' order. The typed For Each throws InvalidCastException if the panel ever holds a control that
    ''' is not an ImageThumbnail.
    ''' </summary>
    Private Shared Function thumbnails() As List(Of ImageThumbnail)
        Dim list As New List(Of ImageThumbnail)
        For Each pic As ImageThumbnail In mainWindow().getThumbPanel().Controls
            list.Add(pic)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Polls for up to 30 seconds, pumping messages every 20 ms so work posted back to this thread
    ''' (download progress and completion) can run. The final Assert.True checks once more, so a
    ''' condition met right at the deadline still passes, and one never met fails the test instead
    ''' of hanging it.
    ''' </summary>
    Private Shared Sub waitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Date.Now.AddSeconds(30)
        While Not done() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(done())
    End Sub

    ''' <summary>
    ''' A camera picture as the camera sends it: header with the BCD date and time and the spot
    ''' temperature, then temperature and picture bytes interleaved.
    ''' </summary>
    Private Shared Function cameraPicture(ByVal day As Integer, ByVal hour As Integer, ByVal spot As Integer) As TicImage
        ' Builds 36 header bytes followed by 2 × 76800 data bytes, 153636 in all, and hands the
        ' ArrayList to the TicImage constructor.
        Dim payload As New ArrayList
        For i As Integer = 0 To 36 + 2 * 76800 - 1
            ' Header bytes start at zero; each data byte is (i \ 2) Mod 256, so bytes 36 and 37
            ' both hold 18, and bytes 38 and 39 both hold 19.
            payload.Add(CByte(IIf(i >= 36, (i \ 2) Mod 256, 0)))
        Next
        payload(17) = CByte(&H26)
        payload(18) = CByte(&H11)
        ' Packs the day as two BCD digits: day 14 gives 1 × 16 + 4 = 20, which is &H14, so the hex
        ' digits read as the decimal day. Hour 9 gives &H09 in the same way.
        payload(19) = CByte((day \ 10) * 16 + day Mod 10)
        payload(21) = CByte((hour \ 10) * 16 + hour Mod 10)
        ' The spot value is stored as a raw byte; savedPicture always passes 37, which the first
        ' test looks for in the thumbnail's Info.
        payload(31) = CByte(spot)
        Return New TicImage(payload)
    End Function

    ''' <summary>
    ''' The file name without ".tic" becomes the loaded image's Name, as the first test checks with
    ''' "scene".
    ''' </summary>
    Private Shared Function savedPicture(ByVal folder As String, ByVal name As String, ByVal day As Integer, ByVal hour As Integer) As String
        Dim file As String = Path.Combine(folder, name & ".tic")
        cameraPicture(day, hour, 37).save(file)
        Return file
    End Function

    Private Shared Function newFolder() As String
        ' The "N" format gives 32 hex digits with no hyphens, so each call gets a fresh, empty
        ' folder. The folders are not removed afterwards.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "tic" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Earlier tests may have erased the camera's pictures, so it takes new ones as needed.
    ''' </summary>
    Private Shared Sub cameraHolds(ByVal pictures As Integer)
        ' Captures until the count reaches the target; it never erases, so a camera that already
        ' holds more pictures keeps them all.
        mainWindow()
        While Notify.TicCmdObj.getnumPics() < pictures
            Notify.TicCmdObj.captureImage()
        End While
    End Sub

    ''' <summary>
    ''' Used at the start of tests so the panel holds only the thumbnails the test itself adds.
    ''' </summary>
    Private Shared Sub clearPanel()
        clickMenu("Clear")
        Assert.Empty(thumbnails())
    End Sub

    <Fact>
    Public Sub SavedTicFileLoadsWithNameDateAndTemperature()
        clearPanel()
        mainWindow().loadTICImage(savedPicture(newFolder(), "scene", 14, 9))
        Dim pic As ImageThumbnail = Assert.Single(thumbnails())
        Assert.Equal("scene", pic.getImage().Name)
        ' Day 14 and hour 9, written as BCD by cameraPicture, come back as "14" and "09" in the
        ' displayed date.
        Assert.Contains("14/11/2026 09:", pic.Info)
        Assert.Contains("37 ", pic.Info)
        ' 2 × 76800 interleaved data bytes yield 76800 temperature values.
        Assert.Equal(76800, pic.getImage().Temperature.Count)
    End Sub

    <Fact>
    Public Sub EmptyOrForeignFileIsRefused()
        ' Only checks that some exception is thrown; the exact type is not pinned for either the
        ' zero-length file or the text file.
        Dim folder As String = newFolder()
        File.WriteAllBytes(Path.Combine(folder, "empty.tic"), New Byte() {})
        File.WriteAllText(Path.Combine(folder, "notes.tic"), "not a picture")
        Assert.ThrowsAny(Of Exception)(Sub() mainWindow().loadTICImage(Path.Combine(folder, "empty.tic")))
        Assert.ThrowsAny(Of Exception)(Sub() mainWindow().loadTICImage(Path.Combine(folder, "notes.tic")))
    End Sub

    <Fact>
    Public Sub FolderOpensInDateOrderAndSortKeepsIt()
        clearPanel()
        Dim folder As String = newFolder()
        savedPicture(folder, "a_late", 20, 10)
        savedPicture(folder, "b_early", 3, 8)
        savedPicture(folder, "c_middle", 11, 23)
        Dim formatOK As Boolean
        ' Files are named a, b, c but dated days 20, 3 and 11, so the expected order b, c, a
        ' proves the folder loads by date and not by name. createFromFolder reports the count, and
        ' it sets formatOK through the argument.
        Assert.Equal(3, mainWindow().getThumbPanel().createFromFolder(folder, formatOK))
        Assert.True(formatOK)
        Assert.Equal({"b_early", "c_middle", "a_late"}, thumbnails().ConvertAll(Function(p) p.getImage().Name))
        mainWindow().loadTICImage(savedPicture(folder, "d_first", 1, 0))
        ' Wherever loadTICImage places d_first, day 1 at hour 0 must sort ahead of days 3, 11 and
        ' 20.
        clickMenu("Sort chronologically")
        Assert.Equal("d_first", thumbnails()(0).getImage().Name)
    End Sub

    <Fact>
    Public Sub DeleteSelectedOrUnselectedThenClear()
        clearPanel()
        Dim folder As String = newFolder()
        ' Loads p1 to p4 in this order, dated days 1 to 4.
        For day As Integer = 1 To 4
            mainWindow().loadTICImage(savedPicture(folder, "p" & day, day, 12))
        Next
        ' Indexes 0 and 2 are p1 and p3, so deleting the selection leaves p2 and p4.
        thumbnails()(0).Selected = True
        thumbnails()(2).Selected = True
        clickMenu("Delete selected")
        Assert.Equal({"p2", "p4"}, thumbnails().ConvertAll(Function(p) p.getImage().Name))
        ' Index 1 is now p4, so deleting the unselected pictures removes p2.
        thumbnails()(1).Selected = True
        clickMenu("Delete unselected")
        Assert.Equal("p4", Assert.Single(thumbnails()).getImage().Name)
        ' Leaves the panel empty for the tests that follow.
        clearPanel()
    End Sub

    ''' <summary>
    ''' One picture alone in the panel, selected, as the thumbnail menu's items work on the selection.
    ''' </summary>
    Private Shared Function onePicture() As ImageThumbnail
        clearPanel()
        mainWindow().loadTICImage(savedPicture(newFolder(), "menu", 5, 5))
        Dim pic As ImageThumbnail = Assert.Single(thumbnails())
        pic.Selected = True
        Return pic
    End Function

    ''' <summary>
    ''' Picks an item of the picture's thumbnail menu; with an extension, a new file of that type is
    ''' given to the file dialog it opens, and returned.
    ''' </summary>
    Private Shared Function thumbMenu(ByVal pic As ImageThumbnail, ByVal item As String, Optional ByVal extension As String = Nothing) As String
        ' With no extension, the name is just "menu", no dialog handler is registered, and callers
        ' that pass no extension ignore the returned path.
        Dim file As String = Path.Combine(newFolder(), "menu" & extension)
        ' The handler must be registered before the click, because the click opens the modal file
        ' dialog and does not return until that dialog closes. It answers the first modal form
        ' that appears.
        If extension IsNot Nothing Then FirstSetupTests.onDialog(Function(f) f.Modal, Sub(f) EngineeringTests.fileDialog(f, file))
        menuItem(pic.ContextMenu.MenuItems, item).PerformClick()
        Return file
    End Function

    <Fact>
    Public Sub PaletteChosenFromTheThumbnailMenuRecoloursThePicture()
        Dim pic As ImageThumbnail = onePicture()
        ' The menu item is found by the theme's display string, as ColourPalette produces it.
        thumbMenu(pic, New ColourPalette().getColourThemeString(ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT))
        Assert.Equal(ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT, pic.getImage().Palette)
        Dim saved As String = Path.Combine(newFolder(), "colour.tic")
        pic.getImage().save(saved)
        ' Reloading the saved file through the TicImage path constructor shows that the palette is
        ' stored in the .tic file as well as on the image in memory.
        Assert.Equal(ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT, New TicImage(saved).Palette)
    End Sub

    <Fact>
    Public Sub SaveFromTheThumbnailMenuWritesATicFileThatLoadsBack()
        Dim pic As ImageThumbnail = onePicture()
        ' The reloaded file is expected as the second thumbnail, and its Info and every
        ' temperature value must equal the original's.
        mainWindow().loadTICImage(thumbMenu(pic, "Save as TIC image...", ".tic"))
        Assert.Equal(pic.Info, thumbnails()(1).Info)
        Assert.Equal(pic.getImage().Temperature, thumbnails()(1).getImage().Temperature)
    End Sub

    <Fact>
    Public Sub ExportFromTheThumbnailMenuWritesTheCardAsABitmap()
        Dim pic As ImageThumbnail = onePicture()
        Using exported As New Bitmap(thumbMenu(pic, "Export...", ".bmp"))
            ' The exported card is 360 × 320, and the picture sits inside it offset by (20, 15):
            ' image pixel (100, 100) matches card pixel (120, 115).
            Assert.Equal(New Size(360, 320), exported.Size)
            Assert.Equal(CType(pic.getImage().ImageforDisplay, Bitmap).GetPixel(100, 100).ToArgb(), exported.GetPixel(120, 115).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub RemoveFromTheThumbnailMenuTakesThePictureAway()
        thumbMenu(onePicture(), "Remove")
        Assert.Empty(thumbnails())
    End Sub

    <Fact>
    Public Sub RightClickOnThePictureShowsItZoomed()
        Dim pic As ImageThumbnail = onePicture()
        ' Reflection calls the protected Control.OnMouseUp on the thumbnail's first child control,
        ' raising a right-button release at (5, 5) without a real mouse.
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pic.Controls(0), New Object() {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
        Dim zoom As Form = Nothing
        For Each f As Form In Application.OpenForms
            ' The last visible ImageZoom found is kept; if none is found, zoom stays Nothing and
            ' the lookup below throws.
            If TypeOf f Is ImageZoom AndAlso f.Visible Then zoom = f
        Next
        Dim shown As Bitmap = CType(CType(zoom.Controls("picBox"), PictureBox).Image, Bitmap)
        ' The zoom window must show the same colour as the displayed image at (100, 100).
        Assert.Equal(CType(pic.getImage().ImageforDisplay, Bitmap).GetPixel(100, 100).ToArgb(), shown.GetPixel(100, 100).ToArgb())
        ' Closed so the zoom form does not stay open into later tests.
        zoom.Close()
    End Sub

    ''' <summary>
    ''' Names the bar or the Cancel link each time the download shows or hides it off the window's
    ''' thread.
    ''' </summary>
    Private Shared Function shownOffThread(ByVal download As Action) As List(Of String)
        ' VisibleChanged runs on whichever thread changed the visibility, so InvokeRequired inside
        ' the handler tells whether the change came from off the window's thread. An empty result
        ' means every show and hide happened on the window's thread.
        Dim offThread As New List(Of String)
        Dim watch As EventHandler = Sub(sender, e) If CType(sender, Control).InvokeRequired Then offThread.Add(CType(sender, Control).Name)
        Dim bar As Control = mainWindow().getProgressBar()
        Dim link As Control = mainWindow().getCancelLink()
        AddHandler bar.VisibleChanged, watch
        AddHandler link.VisibleChanged, watch
        ' The action has to wait for the download itself, because changes made after it returns
        ' are no longer observed.
        download()
        ' The handlers are removed so later tests do not add to a list nobody reads.
        RemoveHandler bar.VisibleChanged, watch
        RemoveHandler link.VisibleChanged, watch
        Return offThread
    End Function

    <Fact>
    Public Sub CurrentPictureDownloadsFromTheCamera()
        clearPanel()
        ' Ensures the camera holds at least one picture to download.
        cameraHolds(1)
        Assert.Empty(shownOffThread(Sub()
                                        clickMenu("Get current image")
                                        ' Waiting for the bar to hide as well as for the thumbnail
                                        ' covers the download's completion step and not just its
                                        ' first result.
                                        waitFor(Function() thumbnails().Count = 1 AndAlso Not mainWindow().getProgressBar().Visible)
                                    End Sub))
        Dim pic As ImageThumbnail = thumbnails()(0)
        Assert.Equal("Camera Location 1", pic.getImage().Name)
        ' Shows the header date came from the camera and not from zeroed bytes.
        Assert.True(pic.getImage().Header.DateYears >= 2000)
        Assert.Contains(pic.getImage().Header.DateYears.ToString(), pic.Info)
    End Sub

    ''' <summary>
    ''' Asks for pictures 1 to last from the camera, answering the range dialog; the list returned
    ''' gets True if that dialog is not the window's thread's.
    ''' </summary>
    Private Shared Function getImages(ByVal last As Integer) As List(Of Boolean)
        ' clickMenu does not return while the range dialog is open, so a Windows Forms timer,
        ' which ticks through this thread's message loop, finds the dialog and fills it in. The
        ' returned list gets one entry for the dialog that was answered.
        Dim dialogOffThread As New List(Of Boolean)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Copying OpenForms first means the collection being enumerated
                                   ' does not change when the OK click closes the dialog.
                                   For Each f As Form In New ArrayList(Application.OpenForms)
                                       If TypeOf f Is RALLEREX.frmImageDownloadRange AndAlso f.Visible Then
                                           dialogOffThread.Add(f.InvokeRequired)
                                           ' Invoke runs the edits on the dialog's own thread,
                                           ' whichever thread that is, and blocks until they
                                           ' finish.
                                           f.Invoke(New Action(Sub()
                                                                   CType(f.Controls.Find("radSelectRange", True)(0), RadioButton).Checked = True
                                                                   f.Controls.Find("numImageSelectionStart", True)(0).Text = "1"
                                                                   f.Controls.Find("numImageSelectionEnd", True)(0).Text = last.ToString()
                                                                   CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                               End Sub))
                                           ' Stopped after the first answer so the timer cannot
                                           ' answer a later dialog.
                                           timer.Stop()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        ' The handler returns once the dialog is answered, and the download continues afterwards,
        ' which is why callers then use waitFor.
        clickMenu("Get images...")
        Return dialogOffThread
    End Function

    <Fact>
    Public Sub RangeChosenInTheDialogDownloadsEachPicture()
        clearPanel()
        cameraHolds(2)
        Dim dialogOffThread As List(Of Boolean) = Nothing
        Assert.Empty(shownOffThread(Sub()
                                        dialogOffThread = getImages(2)
                                        waitFor(Function() thumbnails().Count = 2 AndAlso Not mainWindow().getCancelLink().Visible)
                                    End Sub))
        ' A single False means the range dialog was owned by the window's thread.
        Assert.Equal({False}, dialogOffThread)
        Assert.Equal({"Camera Location 1", "Camera Location 2"}, thumbnails().ConvertAll(Function(p) p.getImage().Name))
    End Sub

    ''' <summary>
    ''' The download shows the bar and the link through the window's thread, which paints them and
    ''' takes the click, posted to the link's window as the mouse's is; the download then says it
    ''' was cancelled.
    ''' </summary>
    <Fact>
    Public Sub CancelClickedDuringARangeDownloadStopsIt()
        clearPanel()
        ' The count from before the test, so the pictures this test adds can be erased afterwards.
        Dim held As Integer = Notify.TicCmdObj.getnumPics()
        cameraHolds(16)
        getImages(16)
        ' The first thumbnail means the download is under way, with the bar and the link still
        ' shown.
        waitFor(Function() thumbnails().Count > 0)
        Dim link As LinkLabel = mainWindow().getCancelLink()
        Assert.True(link.Visible And mainWindow().getProgressBar().Visible)
        Assert.False(link.InvokeRequired Or mainWindow().getProgressBar().InvokeRequired)
        Dim said As New List(Of String)
        ' Collects the message box's text from the Windows Forms message box's private msgbox_text
        ' field, then closes it so the download can finish.
        FirstSetupTests.onDialog(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f)
                                                                                     said.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                                                                     f.Close()
                                                                                 End Sub)
        Dim msg As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
        ' Finds the Windows Forms assembly's internal XplatUI.PostMessage through reflection, so
        ' the click is queued to the link's window and arrives through the message loop, as a real
        ' mouse click does.
        Dim post As Reflection.MethodInfo = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
        For Each button As Integer In {&H201, &H202}
            ' The two messages are posted in turn, forming the press and the release. The last
            ' argument packs the point (5, 5) as its high and low 16 bits: 5 << 16 Or 5 = 327685.
            post.Invoke(Nothing, {link.Handle, [Enum].ToObject(msg, button), New IntPtr(1), New IntPtr(5 << 16 Or 5)})
        Next
        waitFor(Function() Not link.Visible)
        waitFor(Function() said.Contains("Cancelled"))
        ' At least one picture came in before the cancel, and fewer than the 16 requested.
        Assert.InRange(thumbnails().Count, 1, 15)
        ' A full camera takes no more pictures, which other tests capture.
        While Notify.TicCmdObj.getnumPics() > held
            ' Erases picture number held + 1 repeatedly until the count is back to held.
            Notify.TicCmdObj.eraseDSPImage(held + 1)
        End While
    End Sub

    ''' <summary>
    ''' Searches only the form's direct children, unlike Controls.Find(..., True) elsewhere. It
    ''' returns the first control of type T with the given Text, or the first of type T when text is
    ''' Nothing, or Nothing when none matches.
    ''' </summary>
    Private Shared Function control(Of T As Control)(ByVal f As Form, ByVal text As String) As T
        For Each c As Control In f.Controls
            If TypeOf c Is T AndAlso (text Is Nothing OrElse c.Text = text) Then Return CType(c, T)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub RemoteControlCapturesShowsAndErasesPictures()
        clearPanel()
        cameraHolds(1)
        clickMenu("Remote control...")
        Dim remote As frmRemoteControl = mainWindow().getRemoteControl()
        Dim count As Integer = Notify.TicCmdObj.getnumPics()
        control(Of Button)(remote, "Capture picture").PerformClick()
        Assert.Equal(count + 1, Notify.TicCmdObj.getnumPics())
        ' Selects the picture just captured: if the camera held 3, the new picture is number 4.
        control(Of NumericUpDown)(remote, Nothing).Value = count + 1
        control(Of Button)(remote, "Download picture").PerformClick()
        waitFor(Function() control(Of PictureBox)(remote, Nothing).Image IsNot Nothing AndAlso thumbnails().Count = 1)
        ' The label names the downloaded picture by its number, so picture 4 shows "Camera
        ' Location 4".
        Assert.Contains("Camera Location " & (count + 1), control(Of Label)(remote, Nothing).Text)
        control(Of Button)(remote, "Show on camera").PerformClick()
        control(Of Button)(remote, "Erase picture").PerformClick()
        ' Erasing brings the count back to what it was before the capture.
        Assert.Equal(count, Notify.TicCmdObj.getnumPics())
        remote.Close()
        Assert.False(remote.Visible)
    End Sub

    ''' <summary>
    ''' One send the camera takes, then one it refuses while calibrating; both end with the main
    ''' window's bar and label put back, and say how they went. Timers do not tick inside their own
    ''' tick, so one sends and one answers the boxes.
    ''' </summary>
    <Fact>
    Public Sub SplashSentFromTheMenuSaysHowItWentAndPutsTheBarBack()
        Dim said As New List(Of String)
        Dim ends As New List(Of String)
        Dim answer As New Timer With {.Interval = 100}
        Dim send As New Timer With {.Interval = 100}
        ' Records and closes each visible message box, and records the text of a plain Form's
        ' second control once; the Contains check keeps it from being recorded again on every tick
        ' while that form is shown.
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In New ArrayList(Application.OpenForms)
                                        If f.Visible AndAlso f.GetType().Name = "MessageBoxForm" Then
                                            said.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                            f.Close()
                                        ElseIf f.Visible AndAlso f.GetType() Is GetType(Form) AndAlso Not said.Contains(f.Controls(1).Text) Then
                                            said.Add(f.Controls(1).Text)
                                        End If
                                    Next
                                End Sub
        AddHandler send.Tick, Sub()
                                  For Each splash As Form In New ArrayList(Application.OpenForms)
                                      If Not TypeOf splash Is frmCameraSplash Then Continue For
                                      ' Stopped first so later ticks do not send again while this
                                      ' handler is still running.
                                      send.Stop()
                                      CType(splash, frmCameraSplash).SplashImage = New Bitmap(320, 240)
                                      ' The first send is made normally; the second is made after
                                      ' enterCalibration, when the camera refuses it.
                                      For Each calibrating As Boolean In {False, True}
                                          If calibrating Then Notify.TicCmdObj.enterCalibration()
                                          menuItem(splash.Menu.MenuItems, "As Custom Splash").PerformClick()
                                          ' Records the bar's visibility and the progress label's
                                          ' text after each send; "False|" means the bar is hidden
                                          ' and the label is empty.
                                          ends.Add(mainWindow().getProgressBar().Visible & "|" & mainWindow().getProgInfoBar().Text)
                                      Next
                                      splash.Close()
                                  Next
                              End Sub
        answer.Start()
        send.Start()
        Try
            ' Returns only when the splash window closes, which the send timer does after both
            ' sends.
            clickMenu("Splash screen...")
        Finally
            answer.Stop()
            ' Leaves calibration even if a send or the menu throws, so later tests do not start
            ' with a calibrating camera.
            Notify.TicCmdObj.simpleExitCal()
        End Try
        Assert.Equal({"False|", "False|"}, ends)
        ' The refused send reports the text of a SiLabsException with reason NAK_RECEIVED.
        Assert.Equal({"Custom Splash Sent", New SiLabsException(SiLabsException.Reason.NAK_RECEIVED).ToString()}, said)
    End Sub

    <Fact>
    Public Sub WithoutCameraTheCameraFeaturesAreOff()
        ' Fetched before disconnecting, so the same item is checked after reconnecting.
        Dim getCurrent As MenuItem = menuItem(mainWindow().Menu.MenuItems, "Get current image")
        Environment.SetEnvironmentVariable("TIC_STUB_NO_CAMERA", "1")
        Try
            mainWindow().getNotifier().connect(False)
            Assert.Equal(ConnectionState.State.disconnected, ConnectionState.CurrentState)
            Assert.False(getCurrent.Enabled)
            Assert.False(menuItem(mainWindow().Menu.MenuItems, "Engineering...").Enabled)
        Finally
            ' Cleared even on failure, so later connects find the camera again.
            Environment.SetEnvironmentVariable("TIC_STUB_NO_CAMERA", Nothing)
        End Try
        ' Reconnects to put the window back into its connected state for the tests that follow.
        mainWindow().getNotifier().connect(False)
        Assert.True(getCurrent.Enabled)
    End Sub

    <Fact>
    Public Sub GenerateSetStartingValuesWritesTheValuesEntered()
        mainWindow()
        Dim file As String = Path.Combine(gui.WorkingDir, "setStartingValue.ini")
        Dim before As Byte() = Nothing
        ' Keeps the file's current bytes so the Finally block can restore them, or delete the file
        ' if it did not exist.
        If IO.File.Exists(file) Then before = IO.File.ReadAllBytes(file)
        Try
            FirstSetupTests.onDialog(Function(f) TypeOf f Is frmGenerateSetStartingValue, Sub(f)
                                                                                             Dim values As Integer() = {12100, 9100, 610}
                                                                                             Dim names As String() = {"numVfid", "numVSkimming", "numUlis_30deg_ref_val"}
                                                                                             For i As Integer = 0 To 2
                                                                                                 CType(f.Controls.Find(names(i), True)(0), TicControlLibrary.VoltageTracker).Counts = values(i)
                                                                                             Next
                                                                                             FirstSetupTests.click(f, "btnGenerate")
                                                                                             FirstSetupTests.click(f, "btnClose")
                                                                                         End Sub)
            clickMenu("Generate Set Starting Values...")
            ' ReadAllLines gives a string array, so this checks that one whole line equals the
            ' text exactly, not merely contains it.
            Assert.Contains("Mode 0,12100,9100,610,", IO.File.ReadAllLines(file))
        Finally
            If before Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllBytes(file, before)
        End Try
    End Sub

    ''' <summary>
    ''' The stand-in keeps the cold starts in byte 6 of the status report and the run time in bytes
    ''' 8 to 11 (11 counts the records, which forceStatusReportUpdate raises).
    ''' </summary>
    <Fact>
    Public Sub ResetCountersClearsTheRunTimeAndColdStartCounts()
        mainWindow()
        Notify.TicCmdObj.forceStatusReportUpdate()
        ' Checks that the record count is non-zero before the reset, so the zeros asserted
        ' afterwards prove the reset changed something.
        Assert.NotEqual(0, CInt(Notify.TicCmdObj.getStatusReport()(11)))
        FirstSetupTests.onDialog(Function(f) TypeOf f Is RALLEREX.frmResetCounters, Sub(f)
                                                                                       CType(f.Controls.Find("CheckBoxRunTimeCounter", True)(0), CheckBox).Checked = True
                                                                                       CType(f.Controls.Find("CheckBoxColdStartCounter", True)(0), CheckBox).Checked = True
                                                                                       FirstSetupTests.click(f, "btnOK")
                                                                                   End Sub)
        clickMenu("Reset Counters...")
        Dim report As ArrayList = Notify.TicCmdObj.getStatusReport()
        ' Byte 6 and bytes 8 to 11 of the status report must all read zero after both counters are
        ' reset.
        Assert.Equal(New Integer() {0, 0, 0, 0, 0}, New Integer() {report(6), report(8), report(9), report(10), report(11)})
    End Sub

End Class
