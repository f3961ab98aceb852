Namespace TIC
Partial Class frmUserMessageSecondsTimeout
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblSecsCount As System.Windows.Forms.Label
    Friend WithEvents timerCount As System.Windows.Forms.Timer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblSecsCount = New System.Windows.Forms.Label
        Me.timerCount = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblMessage.Location = New System.Drawing.Point(8, 8)
        Me.lblMessage.Size = New System.Drawing.Size(368, 24)
        '
        'lblSecsCount
        '
        Me.lblSecsCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblSecsCount.ForeColor = System.Drawing.Color.Red
        Me.lblSecsCount.Location = New System.Drawing.Point(380, 8)
        Me.lblSecsCount.Size = New System.Drawing.Size(60, 24)
        '
        'timerCount
        '
        Me.timerCount.Interval = 1000
        '
        'frmUserMessageSecondsTimeout
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(454, 40)
        Me.Controls.AddRange(New Control() {Me.lblMessage, Me.lblSecsCount})
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
