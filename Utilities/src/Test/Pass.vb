' Marks a test result button as passed: light green, labelled PASS, visible and enabled.
Imports System.Drawing

Namespace Test

Public Class Pass

    Public Shared Sub passTest(ByVal button As Button)

        button.Text = "PASS"
        button.BackColor = Color.LightGreen
        button.Visible = True
        button.Enabled = True

    End Sub

End Class
End Namespace
