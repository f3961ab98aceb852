Imports System.IO
Imports TIC
Imports Utilities.TicBuild

''' <summary>
''' The Camera Final Test steps, each run from its button against the stand-in camera, with the
''' operator's answers given in the dialogs they open.
''' </summary>
Public Class FinalTestTests

    ''' <summary>
    ''' Every test starts here. It shows the single main window and pumps pending messages so its
    ''' load handlers run. It then insists the command object exists, because every later step talks
    ''' to the camera through Notify.TicCmdObj.
    ''' </summary>
    Private Shared Sub connect()
        GuiFactory.getInstance().Show()
        Application.DoEvents()
        Assert.NotNull(Notify.TicCmdObj)
    End Sub

    ''' <summary>
    ''' Runs act on the visible form named formName, on each timer tick until act returns True; a
    ''' modal dialog's loop keeps the timer going.
    ''' </summary>
    Private Shared Sub onDialog(ByVal formName As String, ByVal act As Func(Of Form, Boolean))
        ' This must be armed before the click that opens the dialog, because PerformClick does not
        ' return while the modal dialog is up. The WinForms timer fires on the UI thread every 100
        ' ms and keeps firing until act returns True.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       ' AndAlso keeps act from being called on hidden forms or
                                       ' forms with another name. An act that returns False is
                                       ' simply tried again on the next tick.
                                       If f.Name = formName AndAlso f.Visible AndAlso act(f) Then
                                           timer.Stop()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Clicks the button once it is enabled; returns whether it was.
    ''' </summary>
    Private Shared Function click(ByVal f As Form, ByVal buttonName As String) As Boolean
        ' Find searches nested controls too. Indexing (0) throws when no control has that name, so
        ' a misspelt name fails the test instead of returning False.
        Dim button As Button = CType(f.Controls.Find(buttonName, True)(0), Button)
        ' Returning False while the button is still disabled makes onDialog retry on the next
        ' tick, rather than clicking too early.
        If Not button.Enabled Then Return False
        button.PerformClick()
        Return True
    End Function

    Private Shared Function verdict(ByVal f As Form, ByVal buttonName As String) As String
        Dim mark As Control = f.Controls.Find(buttonName, True)(0)
        ' A verdict mark shows its text only when visible. A step that never ran reads as an empty
        ' string, which matches neither "PASS" nor "FAIL".
        Return IIf(mark.Visible, mark.Text, "")
    End Function

    Private Shared Function openFinalTest() As frmProductionSetupStandardFinal
        ' The form is shown modelessly and messages are pumped, so its Load has run before any
        ' button is clicked. Each caller closes it in Finally.
        Dim finalTest As New frmProductionSetupStandardFinal
        finalTest.Show()
        Application.DoEvents()
        Return finalTest
    End Function

    Private Shared Function cameraSerial() As Integer
        ' The serial number is two bytes of the status report: entry 12 is the high byte and entry
        ' 13 the low byte. For example, 16 and 225 give 16 * 256 + 225 = 4321.
        Dim report As ArrayList = Notify.TicCmdObj.getStatusReport()
        Return CInt(report(12)) * 256 + CInt(report(13))
    End Function

    <Fact>
    Public Sub StartPassesForTheLabelsSerialNumberAndFailsForAnother()
        connect()
        Dim finalTest As frmProductionSetupStandardFinal = openFinalTest()
        Try
            ' Start is run twice: once with the camera's own serial, which must give PASS, and
            ' once with that serial plus one, which must give FAIL.
            For Each entered As Integer In New Integer() {cameraSerial(), cameraSerial() + 1}
                ' A fresh timer is armed on each pass, and the lambda captures that pass's entered
                ' value.
                onDialog("frmProductionSerialNumTest", Function(f)
                                                           f.Controls.Find("txtSerialNum", True)(0).Text = entered.ToString
                                                           Return click(f, "btnOK")
                                                       End Function)
                ' Because the click returns only after the serial dialog closes, the verdict can
                ' be read straight afterwards.
                click(finalTest, "btnFinalTestStart")
                Assert.Equal(IIf(entered = cameraSerial(), "PASS", "FAIL"), verdict(finalTest, "btnStartVerdict"))
            Next
        Finally
            ' Closing in Finally keeps a leftover window from being matched by name in a later
            ' test's onDialog.
            finalTest.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SelfTestFollowsTheCamerasErrorAndWarningBytes()
        connect()
        Dim finalTest As frmProductionSetupStandardFinal = openFinalTest()
        Dim listed As String = Nothing
        Try
            onDialog("frmProductionSelfTest", Function(f)
                                                  ' The text is copied while the dialog is still open,
                                                  ' before OK closes it.
                                                  listed = f.Controls.Find("txtErrorStatus", True)(0).Text
                                                  Return click(f, "btnOK")
                                              End Function)
            click(finalTest, "btnFinalTestSelfTest")
            ' The expected verdict is taken from the camera's own build status, so the test holds
            ' whichever error and warning bytes the camera reports.
            Dim status As TicBuildStatus = Notify.TicCmdObj.getBuildStatus()
            Assert.Equal(IIf(status.isErrorOrWarning, "FAIL", "PASS"), verdict(finalTest, "btnSelfTestVerdict"))
            ' The list must start with the no-errors line exactly when the status flags no error
            ' or warning.
            Assert.Equal(Not status.isErrorOrWarning, listed.StartsWith("No Errors or Warnings Reported."))
        Finally
            finalTest.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The camera's IP address is pointed at this machine first, as the engineering window does;
    ''' the config file names the stand-in player, which records what it was asked to open.
    ''' </summary>
    <Fact>
    Public Sub FocusOpensTheCamerasStreamAndMarksTheOperatorsAnswer()
        connect()
        Dim dsp As New DSPParameters
        dsp.refresh()
        Dim mac As New ArrayList(New Byte() {CByte(dsp.Mac_address_byte0_MSB), CByte(dsp.Mac_address_byte1), CByte(dsp.Mac_address_byte2), _
            CByte(dsp.Mac_address_byte3), CByte(dsp.Mac_address_byte4), CByte(dsp.Mac_address_byte5_LSB)})
        Notify.TicCmdObj.setMAC_IP_Address(mac, New ArrayList(New Byte() {127, 0, 0, 1}), dsp.MPEG4StreamingVideo)
        ' GetTempFileName creates an empty file, so empty content means the player has not
        ' recorded anything yet.
        Dim playerLog As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("VIDEOPLAYER_LOG", playerLog)

        Dim finalTest As frmProductionSetupStandardFinal = openFinalTest()
        Try
            ' Fail is answered first, so the second pass must turn an existing FAIL mark into
            ' PASS.
            For Each answer As String In New String() {"btnFail", "btnPass"}
                onDialog("frmProductionMeasureFocusTest", Function(f) click(f, answer))
                click(finalTest, "btnFinalTestFocus")
                Assert.Equal(IIf(answer = "btnPass", "PASS", "FAIL"), verdict(finalTest, "btnFocusVerdict"))
            Next
            Dim waited As Integer = 0
            ' The player may write its log after the step returns. The file is polled every 100
            ' ms, up to 50 times, which is about five seconds.
            Do While File.ReadAllText(playerLog) = "" And waited < 50
                Threading.Thread.Sleep(100)
                waited += 1
            Loop
            ' Only the scheme and host of the recorded address are checked.
            Assert.StartsWith("rtsp://127.0.0.1/", File.ReadAllText(playerLog))
            ' Zoomed out again after the test.
            Assert.False(Notify.TicCmdObj.getDisplaySettings(True).ZoomX2)
        Finally
            finalTest.Close()
            File.Delete(playerLog)
        End Try
    End Sub

    <Fact>
    Public Sub DownloadImageCapturesAPictureShowsItAndMarksTheOperatorsAnswer()
        connect()
        Dim finalTest As frmProductionSetupStandardFinal = openFinalTest()
        ' The count is taken beforehand so the test can require exactly one new picture.
        Dim before As Integer = Notify.TicCmdObj.getnumPics
        Dim shown As Image = Nothing
        Try
            onDialog("frmProductionDownloadImageTest", Function(f)
                                                           ' The image is read while the dialog is open; a
                                                           ' non-null image shows that a picture was actually
                                                           ' displayed.
                                                           shown = CType(f.Controls.Find("picImage", True)(0), PictureBox).Image
                                                           Return click(f, "btnPass")
                                                       End Function)
            click(finalTest, "btnFinalTestDownload")
            Assert.Equal("PASS", verdict(finalTest, "btnDownloadVerdict"))
            Assert.NotNull(shown)
            Assert.Equal(before + 1, Notify.TicCmdObj.getnumPics)
        Finally
            finalTest.Close()
        End Try
    End Sub

    <Fact>
    Public Sub StatusReportShowsTheCamerasReport()
        connect()
        Dim finalTest As frmProductionSetupStandardFinal = openFinalTest()
        Dim report As String = Nothing
        Try
            onDialog("frmStatusReport", Function(f)
                                            report = f.Controls.Find("txtReport", True)(0).Text
                                            Return click(f, "btnClose")
                                        End Function)
            click(finalTest, "btnFinalTestStatusReport")
            ' The control name is used exactly as the form defines it.
            Assert.Equal("PASS", verdict(finalTest, "btnStatusRportVerdict"))
            ' The serial number appears in decimal after the label and a tab, built from the same
            ' two report bytes as cameraSerial.
            Assert.Contains("Serial Number:" & ControlChars.Tab & cameraSerial(), report)
        Finally
            finalTest.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClearImagesEmptiesTheCamera()
        connect()
        Dim finalTest As frmProductionSetupStandardFinal = openFinalTest()
        Try
            ' A picture is captured first, so a count of zero afterwards proves the clear did
            ' something.
            Notify.TicCmdObj.captureImage()
            click(finalTest, "btnFinalTestClearImg1")
            Assert.Equal("PASS", verdict(finalTest, "btnClearVerdict1"))
            Assert.Equal(0, Notify.TicCmdObj.getnumPics)
        Finally
            finalTest.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opened from the main window's menu; Exit leaves the filters as the camera's model wants them.
    ''' </summary>
    <Fact>
    Public Sub ExitFromTheMenuSetsTheModelsFiltersAndCloses()
        connect()
        Dim mainWindow As gui = GuiFactory.getInstance()
        Dim finalTestItem As MenuItem = Nothing
        ' Only second-level items are searched, and the text includes the access-key ampersand. If
        ' nothing matches, the PerformClick below throws on Nothing.
        For Each menu As MenuItem In mainWindow.Menu.MenuItems
            For Each item As MenuItem In menu.MenuItems
                If item.Text = "Camera &Final Test..." Then finalTestItem = item
            Next
        Next
        ' The temporal filter is turned off and gamma on, the opposite of what Exit is expected to
        ' leave. The final assertions therefore show that Exit changed both.
        Notify.TicCmdObj.setTemporalFilter(False, 1)
        Notify.TicCmdObj.setGamma(True, 2)
        Dim stillOpen As Boolean = False
        ' The handler clicks Exit and records whether the form is still visible. It then closes
        ' the form anyway, so the menu click can return even if Exit failed.
        onDialog("frmProductionSetupStandardFinal", Function(f)
                                                        click(f, "btnExit")
                                                        stillOpen = f.Visible
                                                        f.Close()
                                                        Return True
                                                    End Function)
        finalTestItem.PerformClick()
        Assert.False(stillOpen)
        Dim dsp As New DSPParameters
        dsp.refresh()
        ' The spatial filter is expected on for every model except "P7150".
        Assert.Equal(Config.model <> "P7150", dsp.SpatialFilterEnabled)
        Assert.True(dsp.TemporalFilterEnabled)
        Assert.False(dsp.GammaFilterEnabled)
    End Sub

End Class
