Namespace TIC
Partial Class frmProductionTicBuildType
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
    Friend WithEvents lblBuild As System.Windows.Forms.Label
    Friend WithEvents cmbBuild As System.Windows.Forms.ComboBox
    Friend WithEvents lblConfigFile As System.Windows.Forms.Label
    Friend WithEvents txtConfigFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseConfigFile As System.Windows.Forms.Button
    Friend WithEvents grpCustomSplash As System.Windows.Forms.GroupBox
    Friend WithEvents txtCustomSplash As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseCustomSplash As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblBuild = New System.Windows.Forms.Label
        Me.cmbBuild = New System.Windows.Forms.ComboBox
        Me.lblConfigFile = New System.Windows.Forms.Label
        Me.txtConfigFile = New System.Windows.Forms.TextBox
        Me.btnBrowseConfigFile = New System.Windows.Forms.Button
        Me.grpCustomSplash = New System.Windows.Forms.GroupBox
        Me.txtCustomSplash = New System.Windows.Forms.TextBox
        Me.btnBrowseCustomSplash = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpCustomSplash.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBuild
        '
        Me.lblBuild.Location = New System.Drawing.Point(8, 16)
        Me.lblBuild.Name = "lblBuild"
        Me.lblBuild.Size = New System.Drawing.Size(120, 20)
        Me.lblBuild.TabIndex = 0
        Me.lblBuild.Text = "Camera Build"
        '
        'cmbBuild
        '
        Me.cmbBuild.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBuild.Location = New System.Drawing.Point(136, 12)
        Me.cmbBuild.Name = "cmbBuild"
        Me.cmbBuild.Size = New System.Drawing.Size(160, 21)
        Me.cmbBuild.TabIndex = 1
        '
        'lblConfigFile
        '
        Me.lblConfigFile.Location = New System.Drawing.Point(8, 48)
        Me.lblConfigFile.Name = "lblConfigFile"
        Me.lblConfigFile.Size = New System.Drawing.Size(120, 20)
        Me.lblConfigFile.TabIndex = 2
        Me.lblConfigFile.Text = "Configuration File"
        '
        'txtConfigFile
        '
        Me.txtConfigFile.Location = New System.Drawing.Point(136, 44)
        Me.txtConfigFile.Name = "txtConfigFile"
        Me.txtConfigFile.Size = New System.Drawing.Size(280, 20)
        Me.txtConfigFile.TabIndex = 3
        '
        'btnBrowseConfigFile
        '
        Me.btnBrowseConfigFile.Location = New System.Drawing.Point(424, 43)
        Me.btnBrowseConfigFile.Name = "btnBrowseConfigFile"
        Me.btnBrowseConfigFile.Size = New System.Drawing.Size(32, 22)
        Me.btnBrowseConfigFile.TabIndex = 4
        Me.btnBrowseConfigFile.Text = "..."
        '
        'grpCustomSplash
        '
        Me.grpCustomSplash.Controls.Add(Me.txtCustomSplash)
        Me.grpCustomSplash.Controls.Add(Me.btnBrowseCustomSplash)
        Me.grpCustomSplash.Enabled = False
        Me.grpCustomSplash.Location = New System.Drawing.Point(8, 76)
        Me.grpCustomSplash.Name = "grpCustomSplash"
        Me.grpCustomSplash.Size = New System.Drawing.Size(448, 52)
        Me.grpCustomSplash.TabIndex = 5
        Me.grpCustomSplash.TabStop = False
        Me.grpCustomSplash.Text = "Custom Splash (320 x 240)"
        '
        'txtCustomSplash
        '
        Me.txtCustomSplash.Location = New System.Drawing.Point(8, 20)
        Me.txtCustomSplash.Name = "txtCustomSplash"
        Me.txtCustomSplash.Size = New System.Drawing.Size(400, 20)
        Me.txtCustomSplash.TabIndex = 0
        '
        'btnBrowseCustomSplash
        '
        Me.btnBrowseCustomSplash.Location = New System.Drawing.Point(416, 19)
        Me.btnBrowseCustomSplash.Name = "btnBrowseCustomSplash"
        Me.btnBrowseCustomSplash.Size = New System.Drawing.Size(24, 22)
        Me.btnBrowseCustomSplash.TabIndex = 1
        Me.btnBrowseCustomSplash.Text = "..."
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(288, 140)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 28)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(376, 140)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 28)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'frmProductionTicBuildType
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(464, 178)
        Me.Controls.Add(Me.lblBuild)
        Me.Controls.Add(Me.cmbBuild)
        Me.Controls.Add(Me.lblConfigFile)
        Me.Controls.Add(Me.txtConfigFile)
        Me.Controls.Add(Me.btnBrowseConfigFile)
        Me.Controls.Add(Me.grpCustomSplash)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmProductionTicBuildType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Camera Build Type"
        Me.grpCustomSplash.ResumeLayout(False)
        Me.grpCustomSplash.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
