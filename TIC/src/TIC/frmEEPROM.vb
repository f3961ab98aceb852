' Hands the USB device over to an external CP210x ID tool while the form is open. Loading drops
' any live connection and turns off the USB listener, and closing turns the listener back on and
' reconnects; the button runs the tool and blocks until it exits.
Namespace TIC
Public Class frmEEPROM

    Private Sub frmEEPROM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (ConnectionState.CurrentState = ConnectionState.State.connected) Then
            GuiFactory.getInstance.getNotifier.disconnect()
        End If
        GuiFactory.getInstance.getNotifier.EnableUSBListener = False
    End Sub

    Private Sub frmEEPROM_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Try
            Cursor.Current = Cursors.WaitCursor
            GuiFactory.getInstance.getNotifier.EnableUSBListener = True
            GuiFactory.getInstance.getNotifier.connect(True)
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("USB Error", MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

    Private Sub btnEEPROMProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEEPROMProgram.Click
        Try
            ' Shell waits for the tool to finish, so the form cannot close and reconnect while the
            ' tool still holds the device.
            Shell("CP210xSetIDs.exe", AppWinStyle.NormalFocus, True)
        Catch ex1 As System.IO.FileNotFoundException
            MsgBox("EEPROM Programmer", MsgBoxStyle.Exclamation, "File not Found")
        End Try                     'LAUNCH CP2103 EEPROM PROGRAMMER
    End Sub
End Class
End Namespace
