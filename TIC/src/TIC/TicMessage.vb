Namespace TIC
''' <summary>
''' Message boxes that close themselves: each one stays up for the given time in milliseconds and
''' holds the caller until then.
''' </summary>
Public Module TicMessage

    Public Sub PopupMsgBox(ByVal msg As String, ByVal timeMs As Integer)
        ' The title text is looked up under this key in the TIC.LanguageStrings resources, from
        ' the same assembly that holds gui.
        popup(msg, timeMs, SystemIcons.Information, "ApplicationName")
    End Sub

    Public Sub PopupErrorMsgBox(ByVal msg As String, ByVal timeMs As Integer)
        popup(msg, timeMs, SystemIcons.Error, "MsgBoxStandardErrorHeader")
    End Sub

    Private Sub popup(ByVal msg As String, ByVal timeMs As Integer, ByVal icon As Icon, ByVal titleKey As String)
        Dim LocRM As New Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)
        Dim box As New Form
        Dim pic As New PictureBox
        Dim lbl As New Label
        Dim closer As New System.Windows.Forms.Timer

        box.Text = LocRM.GetString(titleKey)
        box.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        ' With no control box the dialog has no close button, so the timer is what ends it.
        box.ControlBox = False
        box.ShowInTaskbar = False
        box.TopMost = True
        box.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        box.AutoSize = True
        box.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        box.Padding = New Padding(0, 0, 16, 16)
        pic.Image = icon.ToBitmap()
        pic.SizeMode = PictureBoxSizeMode.AutoSize
        pic.Location = New Point(16, 16)
        lbl.Text = msg
        lbl.AutoSize = True
        lbl.Location = New Point(64, 24)
        box.Controls.Add(pic)
        box.Controls.Add(lbl)

        ' A Windows Forms timer rejects an interval below 1, so a time of 0 or less becomes 1 ms.
        closer.Interval = Math.Max(1, timeMs)
        ' The tag carries the form, so the one shared handler closes the right box.
        closer.Tag = box
        AddHandler closer.Tick, AddressOf closeBox
        closer.Start()
        ' The modal loop blocks the caller, and the timer ticks on it, so the first tick ends
        ' ShowDialog.
        box.ShowDialog()
        closer.Dispose()
        box.Dispose()
    End Sub

    Private Sub closeBox(ByVal sender As Object, ByVal e As EventArgs)
        ' This assumes the sender is a timer whose Tag was set to a form in popup.
        CType(CType(sender, System.Windows.Forms.Timer).Tag, Form).Close()
    End Sub
End Module
End Namespace
