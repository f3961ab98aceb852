Namespace TIC
''' <summary>
''' Sends a 320 x 240 splash image to the camera, as the custom or the default (standard) splash.
''' The image goes in four quarters of 60 rows, two bytes (RGB 5-6-5, high byte first) a pixel,
''' with the main window's progress bar showing the upload.
''' </summary>
Public Class frmCameraSplash

    Const SPLASH_WIDTH As Integer = 320
    Const SPLASH_HEIGHT As Integer = 240
    Const QUARTER_ROWS As Integer = SPLASH_HEIGHT \ 4
    Private LocRM As New Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public WriteOnly Property SplashImage() As Image
        Set(ByVal Value As Image)
            picSplash.Image = Value
        End Set
    End Property

    Private Sub mItmOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmOpen.Click
        Dim openFileDialog As New OpenFileDialog
        Dim splash As Image

        openFileDialog.Filter = "Splash bitmaps (*.bmp)|*.bmp"
        openFileDialog.InitialDirectory = gui.WorkingDir
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            splash = System.Drawing.Bitmap.FromFile(openFileDialog.FileName)
            If splash.Width <> SPLASH_WIDTH Or splash.Height <> SPLASH_HEIGHT Then
                MsgBox("Splash Incorrect Size", MsgBoxStyle.Information)
            Else
                SplashImage = splash
            End If
        End If
    End Sub

    ''' <summary>
    ''' Camera errors reach the caller as SiLabsException.
    ''' </summary>
    Public Sub mItmCustomSend_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        sendSplash(True)
    End Sub

    Public Sub mItmDefaultSend_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        sendSplash(False)
    End Sub

    ''' <summary>
    ''' The Send menu does what First Setup does around the public sends: it says how the send
    ''' went and puts the main window's bar and label back.
    ''' </summary>
    Private Sub mItmSendAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mItmCustomSend.Click, mItmDefaultSend.Click
        Try
            If sendSplash(sender Is mItmCustomSend) Then
                TicMessage.PopupMsgBox(IIf(sender Is mItmCustomSend, "Custom Splash Sent", "Default Splash Sent"), 1000)
            End If
        Catch ex As SiLabsException
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        End Try
        GuiFactory.getInstance().getProgressBar().Visible = False
        GuiFactory.getInstance().getProgInfoBar().Text = ""
        GuiFactory.getInstance().Refresh()
    End Sub

    ''' <summary>
    ''' False when there is no image to send.
    ''' </summary>
    Private Function sendSplash(ByVal customSplash As Boolean) As Boolean
        Dim splash As Bitmap
        Dim quarterData As New ArrayList
        Dim colour As Color
        Dim rgb565 As Integer

        If picSplash.Image Is Nothing Then
            MsgBox("No splash image to send.", MsgBoxStyle.Information)
            Return False
        End If
        splash = New Bitmap(picSplash.Image)

        Cursor.Current = Cursors.WaitCursor
        GuiFactory.getInstance().getProgressBar().Visible = True
        GuiFactory.getInstance().getProgInfoBar().Text = IIf(customSplash, "Sending Custom Splash", "Sending Default Splash")
        GuiFactory.getInstance().Refresh()

        For quarter As Integer = 0 To 3
            quarterData.Clear()
            For y As Integer = quarter * QUARTER_ROWS To (quarter + 1) * QUARTER_ROWS - 1
                For x As Integer = 0 To SPLASH_WIDTH - 1
                    colour = splash.GetPixel(x, y)
                    rgb565 = ((CInt(colour.R) >> 3) << 11) Or ((CInt(colour.G) >> 2) << 5) Or (CInt(colour.B) >> 3)
                    quarterData.Add(rgb565 >> 8)
                    quarterData.Add(rgb565 And &HFF)
                Next
            Next
            Notify.TicCmdObj.setSplashScreen(quarter, customSplash, quarterData)
        Next
        Cursor.Current = Cursors.Default
        Return True
    End Function

End Class
End Namespace
