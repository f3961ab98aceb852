Namespace TIC
''' <summary>
''' Works the camera from the PC: fetches and shows one of its pictures, and sends the commands
''' that capture, show and erase pictures and the splash screen.
''' </summary>
Public Class frmRemoteControl
    Inherits System.Windows.Forms.Form

    Private LocRM As New Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the picture downloaded for this window.
    ''' </summary>
    Public Sub initialisePic(ByVal thumb As ImageThumbnail)
        picBox.Image = thumb.getImage().ImageforDisplay
        lblInfo.Text = thumb.Info
    End Sub

    ''' <summary>
    ''' Hidden rather than closed, so the main window can keep handing it pictures.
    ''' </summary>
    Private Sub frmRemoteControl_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub btnFetch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFetch.Click
        GuiFactory.getInstance().getThumbPanel().getSingleThumbnail(CInt(numImage.Value), True)
    End Sub

    ''' <summary>
    ''' Runs one camera command; the camera's refusal or a lost link is shown, not thrown.
    ''' </summary>
    Private Sub send(ByVal sender As Object, ByVal e As EventArgs) Handles btnCapture.Click, btnShowImage.Click, btnShowVideo.Click, btnShowSplash.Click, btnEraseImage.Click, btnEraseSplash.Click, btnFormat.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            If sender Is btnCapture Then
                Notify.TicCmdObj.captureImage()
            ElseIf sender Is btnShowImage Then
                If Not Notify.TicCmdObj.showImageOnCam(CInt(numImage.Value)) Then
                    MsgBox("The camera has no picture " & numImage.Value.ToString & ".", MsgBoxStyle.Exclamation, Me.Text)
                End If
            ElseIf sender Is btnShowVideo Then
                Notify.TicCmdObj.showVideoOnCam()
            ElseIf sender Is btnShowSplash Then
                Notify.TicCmdObj.showSplashOnCam(chkCustomSplash.Checked)
            ElseIf sender Is btnEraseImage Then
                Notify.TicCmdObj.eraseDSPImage(CInt(numImage.Value))
            ElseIf sender Is btnEraseSplash Then
                Notify.TicCmdObj.eraseDSPSplash(chkCustomSplash.Checked)
            ElseIf MsgBox("Erase every picture and splash screen on the camera?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes Then
                Notify.TicCmdObj.formatFlash()
            End If
        Catch ex As SiLabsException
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
