Namespace TIC
''' <summary>
''' Final test image download: the camera captures a picture, the picture is downloaded as the
''' main window downloads one, and the operator confirms that it is shown correctly.
''' </summary>
Public Class frmProductionDownloadImageTest
    Inherits System.Windows.Forms.Form

    Private m_pass As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public ReadOnly Property Pass() As Boolean
        Get
            Return m_pass
        End Get
    End Property

    ''' <summary>
    ''' Runs once the window is on screen. Pass stays disabled unless a picture came back.
    ''' </summary>
    Private Sub frmProductionDownloadImageTest_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim picture As TicImage
        Dim numOfPics As Integer
        Me.Refresh()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Notify.TicCmdObj.captureImage()
            ' The picture just captured is the camera's last one.
            numOfPics = Notify.TicCmdObj.getnumPics
            Notify.TicCmdObj.isDSPReady()
            picture = Notify.TicCmdObj.getPicture(numOfPics)
            picImage.Image = picture.ImageforDisplay
            lblInfo.Text = "Picture " & numOfPics & " downloaded. Is it shown correctly?"
            btnPass.Enabled = True
        Catch ex As SiLabsException
            lblInfo.Text = "Download failed."
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error")
        End Try
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub btnPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPass.Click
        m_pass = True
        Me.Close()
    End Sub

    Private Sub btnFail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFail.Click
        m_pass = False
        Me.Close()
    End Sub

End Class
End Namespace
