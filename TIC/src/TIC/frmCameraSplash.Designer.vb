Namespace TIC
Partial Class frmCameraSplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents mnuSplash As System.Windows.Forms.MainMenu
    Friend WithEvents mItmFile As System.Windows.Forms.MenuItem
    Friend WithEvents mItmOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mItmSend As System.Windows.Forms.MenuItem
    Friend WithEvents mItmCustomSend As System.Windows.Forms.MenuItem
    Friend WithEvents mItmDefaultSend As System.Windows.Forms.MenuItem
    Friend WithEvents picSplash As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuSplash = New System.Windows.Forms.MainMenu(Me.components)
        Me.mItmFile = New System.Windows.Forms.MenuItem
        Me.mItmOpen = New System.Windows.Forms.MenuItem
        Me.mItmSend = New System.Windows.Forms.MenuItem
        Me.mItmCustomSend = New System.Windows.Forms.MenuItem
        Me.mItmDefaultSend = New System.Windows.Forms.MenuItem
        Me.picSplash = New System.Windows.Forms.PictureBox
        CType(Me.picSplash, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuSplash
        '
        Me.mnuSplash.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmFile, Me.mItmSend})
        '
        'mItmFile
        '
        Me.mItmFile.Index = 0
        Me.mItmFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmOpen})
        Me.mItmFile.Text = "&File"
        '
        'mItmOpen
        '
        Me.mItmOpen.Index = 0
        Me.mItmOpen.Text = "&Open Splash..."
        '
        'mItmSend
        '
        Me.mItmSend.Index = 1
        Me.mItmSend.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmCustomSend, Me.mItmDefaultSend})
        Me.mItmSend.Text = "&Send"
        '
        'mItmCustomSend
        '
        Me.mItmCustomSend.Index = 0
        Me.mItmCustomSend.Text = "As &Custom Splash"
        '
        'mItmDefaultSend
        '
        Me.mItmDefaultSend.Index = 1
        Me.mItmDefaultSend.Text = "As &Default Splash"
        '
        'picSplash
        '
        Me.picSplash.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSplash.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSplash.Location = New System.Drawing.Point(8, 8)
        Me.picSplash.Name = "picSplash"
        Me.picSplash.Size = New System.Drawing.Size(322, 242)
        Me.picSplash.TabIndex = 0
        Me.picSplash.TabStop = False
        '
        'frmCameraSplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(338, 258)
        Me.Controls.Add(Me.picSplash)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Menu = Me.mnuSplash
        Me.Name = "frmCameraSplash"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Camera Splash"
        CType(Me.picSplash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
