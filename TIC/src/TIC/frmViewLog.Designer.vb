Namespace TIC
Partial Class frmViewLog
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtLog
        '
        Me.txtLog.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.txtLog.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.txtLog.Location = New System.Drawing.Point(8, 8)
        Me.txtLog.Multiline = True
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(584, 392)
        Me.txtLog.WordWrap = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnRefresh.Location = New System.Drawing.Point(432, 408)
        Me.btnRefresh.Size = New System.Drawing.Size(76, 24)
        Me.btnRefresh.Text = "Refresh"
        '
        'btnClear
        '
        Me.btnClear.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnClear.Location = New System.Drawing.Point(516, 408)
        Me.btnClear.Size = New System.Drawing.Size(76, 24)
        Me.btnClear.Text = "Clear"
        '
        'frmViewLog
        '
        Me.ClientSize = New System.Drawing.Size(600, 440)
        Me.Controls.AddRange(New Control() {Me.txtLog, Me.btnRefresh, Me.btnClear})
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Log"
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
