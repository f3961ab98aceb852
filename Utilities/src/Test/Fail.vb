' Marks a test result button as failed: red, labelled FAIL, visible and enabled.
Imports System.Drawing

Namespace Test

Public Class Fail

    Public Shared Sub failTest(ByVal button As Button)

        button.Text = "FAIL"
        button.BackColor = Color.Red
        button.Visible = True
        button.Enabled = True

    End Sub

End Class
End Namespace
