Namespace TIC
Partial Class frmDSPupgrade

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents opnFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtDspCodeUpload As System.Windows.Forms.TextBox
    Friend WithEvents munMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuMain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainMnuTrace As System.Windows.Forms.MenuItem
    Friend WithEvents picLoadDspImageFile As System.Windows.Forms.PictureBox
    Friend WithEvents picSendDspImage As System.Windows.Forms.PictureBox
    Friend WithEvents PicCancel As System.Windows.Forms.PictureBox
    Friend WithEvents PicDownArrow As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents EmptyMenuPreventRightClickMenu As System.Windows.Forms.ContextMenu

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDSPupgrade))
        Me.opnFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.txtDspCodeUpload = New System.Windows.Forms.TextBox
        Me.munMain = New System.Windows.Forms.MainMenu
        Me.mnuMain = New System.Windows.Forms.MenuItem
        Me.mnuMainMnuTrace = New System.Windows.Forms.MenuItem
        Me.picLoadDspImageFile = New System.Windows.Forms.PictureBox
        Me.picSendDspImage = New System.Windows.Forms.PictureBox
        Me.PicCancel = New System.Windows.Forms.PictureBox
        Me.PicDownArrow = New System.Windows.Forms.PictureBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.EmptyMenuPreventRightClickMenu = New System.Windows.Forms.ContextMenu
        Me.SuspendLayout()
        '
        'txtDspCodeUpload
        '
        Me.txtDspCodeUpload.AutoSize = False
        Me.txtDspCodeUpload.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.txtDspCodeUpload.ContextMenu = Me.EmptyMenuPreventRightClickMenu
        Me.txtDspCodeUpload.Location = New System.Drawing.Point(8, 56)
        Me.txtDspCodeUpload.Name = "txtDspCodeUpload"
        Me.txtDspCodeUpload.ReadOnly = True
        Me.txtDspCodeUpload.Size = New System.Drawing.Size(208, 24)
        Me.txtDspCodeUpload.TabIndex = 65
        Me.txtDspCodeUpload.Tag = "'ctv"
        Me.txtDspCodeUpload.Text = ""
        Me.txtDspCodeUpload.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'munMain
        '
        Me.munMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMain})
        '
        'mnuMain
        '
        Me.mnuMain.Index = 0
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMainMnuTrace})
        Me.mnuMain.Text = "Debug"
        '
        'mnuMainMnuTrace
        '
        Me.mnuMainMnuTrace.Index = 0
        Me.mnuMainMnuTrace.Text = "Trace"
        '
        'picLoadDspImageFile
        '
        Me.picLoadDspImageFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picLoadDspImageFile.Location = New System.Drawing.Point(16, 16)
        Me.picLoadDspImageFile.Name = "picLoadDspImageFile"
        Me.picLoadDspImageFile.Size = New System.Drawing.Size(32, 32)
        Me.picLoadDspImageFile.TabIndex = 66
        Me.picLoadDspImageFile.TabStop = False
        '
        'picSendDspImage
        '
        Me.picSendDspImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSendDspImage.Location = New System.Drawing.Point(96, 16)
        Me.picSendDspImage.Name = "picSendDspImage"
        Me.picSendDspImage.Size = New System.Drawing.Size(32, 32)
        Me.picSendDspImage.TabIndex = 67
        Me.picSendDspImage.TabStop = False
        '
        'PicCancel
        '
        Me.PicCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicCancel.Location = New System.Drawing.Point(176, 16)
        Me.PicCancel.Name = "PicCancel"
        Me.PicCancel.Size = New System.Drawing.Size(32, 32)
        Me.PicCancel.TabIndex = 68
        Me.PicCancel.TabStop = False
        '
        'PicDownArrow
        '
        Me.PicDownArrow.Location = New System.Drawing.Point(96, 8)
        Me.PicDownArrow.Name = "PicDownArrow"
        Me.PicDownArrow.Size = New System.Drawing.Size(16, 16)
        Me.PicDownArrow.TabIndex = 69
        Me.PicDownArrow.TabStop = False
        '
        'txtFileName
        '
        Me.txtFileName.BackColor = System.Drawing.SystemColors.Menu
        Me.txtFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.ForeColor = System.Drawing.Color.Red
        Me.txtFileName.Location = New System.Drawing.Point(8, 88)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(208, 20)
        Me.txtFileName.TabIndex = 70
        Me.txtFileName.Text = ""
        '
        'frmDSPupgrade
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(222, 111)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.txtDspCodeUpload)
        Me.Controls.Add(Me.PicDownArrow)
        Me.Controls.Add(Me.PicCancel)
        Me.Controls.Add(Me.picSendDspImage)
        Me.Controls.Add(Me.picLoadDspImageFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.munMain
        Me.MinimizeBox = False
        Me.Name = "frmDSPupgrade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DSP Code Upload"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
