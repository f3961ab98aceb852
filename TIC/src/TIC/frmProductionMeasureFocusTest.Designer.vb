Namespace TIC
Partial Class frmProductionMeasureFocusTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents btnPass As System.Windows.Forms.Button
    Friend WithEvents btnFail As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.btnPass = New System.Windows.Forms.Button
        Me.btnFail = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblInstructions
        '
        Me.lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.Location = New System.Drawing.Point(8, 8)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(320, 56)
        Me.lblInstructions.TabIndex = 0
        Me.lblInstructions.Text = "Point the camera at the focus target and check the zoomed video and its MTF test." & ControlChars.NewLine & ControlChars.NewLine & "Is the picture in focus?"
        '
        'btnPass
        '
        Me.btnPass.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPass.Location = New System.Drawing.Point(8, 72)
        Me.btnPass.Name = "btnPass"
        Me.btnPass.Size = New System.Drawing.Size(156, 32)
        Me.btnPass.TabIndex = 1
        Me.btnPass.Text = "In Focus (Pass)"
        '
        'btnFail
        '
        Me.btnFail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFail.Location = New System.Drawing.Point(172, 72)
        Me.btnFail.Name = "btnFail"
        Me.btnFail.Size = New System.Drawing.Size(156, 32)
        Me.btnFail.TabIndex = 2
        Me.btnFail.Text = "Out of Focus (Fail)"
        '
        'frmProductionMeasureFocusTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(336, 112)
        Me.Controls.Add(Me.btnFail)
        Me.Controls.Add(Me.btnPass)
        Me.Controls.Add(Me.lblInstructions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProductionMeasureFocusTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Location = New System.Drawing.Point(8, 8)
        Me.Text = "Measure Focus"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
