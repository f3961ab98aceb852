' Constructs the form by calling InitializeComponent; no other logic is defined here.
Option Explicit On 
Option Strict On

Namespace RALLEREX
Public Class frmRenameProjectEXE

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
