Namespace TIC
Partial Class frmProductionViewReportTest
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
    Friend WithEvents txtReport As System.Windows.Forms.TextBox
    Friend WithEvents btnReportCorrect As System.Windows.Forms.Button
    Friend WithEvents btnReportIncorrect As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtReport = New System.Windows.Forms.TextBox
        Me.btnReportCorrect = New System.Windows.Forms.Button
        Me.btnReportIncorrect = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtReport
        '
        Me.txtReport.BackColor = System.Drawing.Color.White
        Me.txtReport.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReport.Location = New System.Drawing.Point(8, 8)
        Me.txtReport.Multiline = True
        Me.txtReport.Name = "txtReport"
        Me.txtReport.ReadOnly = True
        Me.txtReport.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReport.Size = New System.Drawing.Size(416, 264)
        Me.txtReport.TabIndex = 2
        Me.txtReport.TabStop = False
        '
        'btnReportCorrect
        '
        Me.btnReportCorrect.BackColor = System.Drawing.SystemColors.Control
        Me.btnReportCorrect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReportCorrect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReportCorrect.Location = New System.Drawing.Point(8, 280)
        Me.btnReportCorrect.Name = "btnReportCorrect"
        Me.btnReportCorrect.Size = New System.Drawing.Size(204, 32)
        Me.btnReportCorrect.TabIndex = 0
        Me.btnReportCorrect.Text = "Report Correct"
        '
        'btnReportIncorrect
        '
        Me.btnReportIncorrect.BackColor = System.Drawing.SystemColors.Control
        Me.btnReportIncorrect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReportIncorrect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReportIncorrect.Location = New System.Drawing.Point(220, 280)
        Me.btnReportIncorrect.Name = "btnReportIncorrect"
        Me.btnReportIncorrect.Size = New System.Drawing.Size(204, 32)
        Me.btnReportIncorrect.TabIndex = 1
        Me.btnReportIncorrect.Text = "Report Incorrect"
        '
        'frmProductionViewReportTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(432, 320)
        Me.Controls.Add(Me.btnReportIncorrect)
        Me.Controls.Add(Me.btnReportCorrect)
        Me.Controls.Add(Me.txtReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmProductionViewReportTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "View Status Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
