' Dialog whose OK button copies both checkbox states into fields and closes, letting the caller
' read the choices afterwards.
Option Explicit On 
Option Strict On

Namespace RALLEREX
Public Class frmResetCounters

    ''' <summary>
    ''' Boxed Boolean that stays Nothing unless OK is clicked, so closing otherwise yields Nothing
    ''' rather than False.
    ''' </summary>
    Private m_resetRunTimeCounter As Object
    Private m_resetColdStartCounter As Object

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property ResetRunTimeCounter() As Object
        Get
            Return m_resetRunTimeCounter
        End Get
    End Property

    Public ReadOnly Property ResetColdStartCounter() As Object
        Get
            Return m_resetColdStartCounter
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_resetRunTimeCounter = CheckBoxRunTimeCounter.Checked
        m_resetColdStartCounter = CheckBoxColdStartCounter.Checked

        Me.Close()
    End Sub

End Class
End Namespace
