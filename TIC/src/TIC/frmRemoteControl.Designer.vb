Namespace TIC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemoteControl
    Inherits System.Windows.Forms.Form

    Friend WithEvents picBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblImage As System.Windows.Forms.Label
    Friend WithEvents numImage As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnFetch As System.Windows.Forms.Button
    Friend WithEvents btnCapture As System.Windows.Forms.Button
    Friend WithEvents btnShowImage As System.Windows.Forms.Button
    Friend WithEvents btnShowVideo As System.Windows.Forms.Button
    Friend WithEvents btnShowSplash As System.Windows.Forms.Button
    Friend WithEvents chkCustomSplash As System.Windows.Forms.CheckBox
    Friend WithEvents btnEraseImage As System.Windows.Forms.Button
    Friend WithEvents btnEraseSplash As System.Windows.Forms.Button
    Friend WithEvents btnFormat As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picBox = New System.Windows.Forms.PictureBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblImage = New System.Windows.Forms.Label()
        Me.numImage = New System.Windows.Forms.NumericUpDown()
        Me.btnFetch = New System.Windows.Forms.Button()
        Me.btnCapture = New System.Windows.Forms.Button()
        Me.btnShowImage = New System.Windows.Forms.Button()
        Me.btnShowVideo = New System.Windows.Forms.Button()
        Me.btnShowSplash = New System.Windows.Forms.Button()
        Me.chkCustomSplash = New System.Windows.Forms.CheckBox()
        Me.btnEraseImage = New System.Windows.Forms.Button()
        Me.btnEraseSplash = New System.Windows.Forms.Button()
        Me.btnFormat = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'picBox
        '
        Me.picBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBox.Location = New System.Drawing.Point(12, 12)
        Me.picBox.Size = New System.Drawing.Size(322, 242)
        Me.lblInfo.Location = New System.Drawing.Point(12, 260)
        Me.lblInfo.Size = New System.Drawing.Size(322, 70)
        '
        'Picture number and commands
        '
        Me.lblImage.Location = New System.Drawing.Point(350, 15)
        Me.lblImage.Size = New System.Drawing.Size(60, 20)
        Me.lblImage.Text = "Picture"
        Me.numImage.Location = New System.Drawing.Point(410, 12)
        Me.numImage.Size = New System.Drawing.Size(70, 20)
        Me.numImage.Minimum = New Decimal(1)
        Me.numImage.Maximum = New Decimal(9999)
        Me.btnFetch.Location = New System.Drawing.Point(350, 40)
        Me.btnFetch.Size = New System.Drawing.Size(130, 24)
        Me.btnFetch.Text = "Download picture"
        Me.btnShowImage.Location = New System.Drawing.Point(350, 68)
        Me.btnShowImage.Size = New System.Drawing.Size(130, 24)
        Me.btnShowImage.Text = "Show on camera"
        Me.btnEraseImage.Location = New System.Drawing.Point(350, 96)
        Me.btnEraseImage.Size = New System.Drawing.Size(130, 24)
        Me.btnEraseImage.Text = "Erase picture"
        Me.btnCapture.Location = New System.Drawing.Point(350, 136)
        Me.btnCapture.Size = New System.Drawing.Size(130, 24)
        Me.btnCapture.Text = "Capture picture"
        Me.btnShowVideo.Location = New System.Drawing.Point(350, 164)
        Me.btnShowVideo.Size = New System.Drawing.Size(130, 24)
        Me.btnShowVideo.Text = "Show video"
        Me.chkCustomSplash.Location = New System.Drawing.Point(350, 200)
        Me.chkCustomSplash.Size = New System.Drawing.Size(130, 20)
        Me.chkCustomSplash.Text = "Custom splash"
        Me.btnShowSplash.Location = New System.Drawing.Point(350, 224)
        Me.btnShowSplash.Size = New System.Drawing.Size(130, 24)
        Me.btnShowSplash.Text = "Show splash"
        Me.btnEraseSplash.Location = New System.Drawing.Point(350, 252)
        Me.btnEraseSplash.Size = New System.Drawing.Size(130, 24)
        Me.btnEraseSplash.Text = "Erase splash"
        Me.btnFormat.Location = New System.Drawing.Point(350, 300)
        Me.btnFormat.Size = New System.Drawing.Size(130, 24)
        Me.btnFormat.Text = "Format flash"
        '
        'frmRemoteControl
        '
        Me.ClientSize = New System.Drawing.Size(495, 340)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.picBox, Me.lblInfo, Me.lblImage, Me.numImage, Me.btnFetch, Me.btnShowImage, Me.btnEraseImage, Me.btnCapture, Me.btnShowVideo, Me.chkCustomSplash, Me.btnShowSplash, Me.btnEraseSplash, Me.btnFormat})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmRemoteControl"
        Me.Text = "Remote Control"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
