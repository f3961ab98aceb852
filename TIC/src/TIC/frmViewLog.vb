Namespace TIC
''' <summary>
''' Shows the command log (Log.vb, WorkingDir\log.txt). The Engineering window keeps one instance,
''' so closing only hides it and each showing reads the file again.
''' </summary>
Partial Public Class frmViewLog
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub showLog()
        Dim logFile As String = gui.WorkingDir & "\log.txt"
        If System.IO.File.Exists(logFile) Then
            txtLog.Text = System.IO.File.ReadAllText(logFile)
        Else
            txtLog.Text = ""
        End If
        ' Scrolls to the newest lines at the end.
        txtLog.SelectionStart = txtLog.TextLength
        txtLog.ScrollToCaret()
    End Sub

    Private Sub frmViewLog_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then showLog()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        showLog()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Log.clear()
        showLog()
    End Sub

    ' Hidden rather than closed, so the Engineering window can show the same instance again.
    Private Sub frmViewLog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        Me.Hide()
    End Sub

End Class
End Namespace
