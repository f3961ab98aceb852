Namespace TIC


Partial Class frmAbout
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
    Friend WithEvents dumbpic As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.dumbpic = New System.Windows.Forms.PictureBox
        Me.aboutControl = New TicControlLibrary.userAboutControl
        Me.SuspendLayout()
        '
        'dumbpic
        '
        Me.dumbpic.BackColor = System.Drawing.Color.Transparent
        Me.dumbpic.BackgroundImage = CType(resources.GetObject("dumbpic.BackgroundImage"), System.Drawing.Image)
        Me.dumbpic.Location = New System.Drawing.Point(312, 32)
        Me.dumbpic.Name = "dumbpic"
        Me.dumbpic.Size = New System.Drawing.Size(152, 160)
        Me.dumbpic.TabIndex = 2
        Me.dumbpic.TabStop = False
        Me.dumbpic.Visible = False
        '
        'aboutControl
        '
        Me.aboutControl.BackColor = System.Drawing.Color.GhostWhite
        Me.aboutControl.BackgroundImage = CType(resources.GetObject("aboutControl.BackgroundImage"), System.Drawing.Image)
        Me.aboutControl.buildVersion = "Development Build: 0.0.11"
        Me.aboutControl.ImageVersion = Nothing
        Me.aboutControl.issueReference = "????"
        Me.aboutControl.lnkLicense = True
        Me.aboutControl.Location = New System.Drawing.Point(0, 0)
        Me.aboutControl.Name = "aboutControl"
        Me.aboutControl.releaseDate = "4th June 2010"
        Me.aboutControl.ShowLnkLicense = True
        Me.aboutControl.Size = New System.Drawing.Size(488, 280)
        Me.aboutControl.TabIndex = 3
        Me.aboutControl.Title = Nothing
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(482, 279)
        Me.Controls.Add(Me.aboutControl)
        Me.Controls.Add(Me.dumbpic)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About Argus® Viewer ..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents aboutControl As TicControlLibrary.userAboutControl

End Class

End Namespace
