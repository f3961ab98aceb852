Namespace TIC
''' <summary>
''' Shows userMessage and counts userSeconds down in lblSecsCount, one a second, then closes.
''' Callers set both fields, and may move lblSecsCount and resize the form, before ShowDialog.
''' </summary>
Partial Public Class frmUserMessageSecondsTimeout
    Inherits System.Windows.Forms.Form

    Public userSeconds As Integer
    Public userMessage As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmUserMessageSecondsTimeout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = userMessage
        lblSecsCount.Text = userSeconds.ToString
        ' The message runs up to the count, wherever the caller has put it.
        lblMessage.Width = lblSecsCount.Left - lblMessage.Left
        timerCount.Start()
    End Sub

    Private Sub timerCount_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerCount.Tick
        userSeconds -= 1
        lblSecsCount.Text = userSeconds.ToString
        If userSeconds <= 0 Then
            timerCount.Stop()
            Me.Close()
        End If
    End Sub

End Class
End Namespace
