Namespace TIC
Partial Class frmProductionSelfTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtErrorStatus As System.Windows.Forms.RichTextBox
    Friend WithEvents btnVerdict As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtErrorStatus = New System.Windows.Forms.RichTextBox
        Me.btnVerdict = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtErrorStatus
        '
        Me.txtErrorStatus.BackColor = System.Drawing.Color.White
        Me.txtErrorStatus.Location = New System.Drawing.Point(8, 8)
        Me.txtErrorStatus.Name = "txtErrorStatus"
        Me.txtErrorStatus.ReadOnly = True
        Me.txtErrorStatus.Size = New System.Drawing.Size(376, 152)
        Me.txtErrorStatus.TabIndex = 0
        Me.txtErrorStatus.TabStop = False
        Me.txtErrorStatus.Text = ""
        '
        'btnVerdict
        '
        Me.btnVerdict.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVerdict.Location = New System.Drawing.Point(8, 168)
        Me.btnVerdict.Name = "btnVerdict"
        Me.btnVerdict.Size = New System.Drawing.Size(72, 32)
        Me.btnVerdict.TabIndex = 2
        Me.btnVerdict.TabStop = False
        Me.btnVerdict.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(88, 168)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(296, 32)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'frmProductionSelfTest
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(392, 208)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnVerdict)
        Me.Controls.Add(Me.txtErrorStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProductionSelfTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Self Test"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
