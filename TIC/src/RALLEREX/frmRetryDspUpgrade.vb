' Dialog offering to retry a numbered block, restart the upload or cancel it; the caller sets
' blockNumber before showing it, and each button stores a code and closes for the caller to read
' from userButtonSelect.
Option Explicit On
Option Strict On
Namespace RALLEREX
Public Class frmRetryDspUpgrade

    ''' <summary>
    ''' Codes: 0 cancel, 1 retry block, 2 restart upload; 0 is the default, so closing without a
    ''' button reads as cancel.
    ''' </summary>
    Private m_userButtonSelect As Byte, m_blockNumber As Byte

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' blockNumber must be set before loading, or the button shows block 0.
    ''' </summary>
    Private Sub frmRetryDspUpgrade_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnRetryBlock.Text = "Retry Block # " & m_blockNumber
    End Sub

    Private Sub btnRetryBlock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRetryBlock.Click
        m_userButtonSelect = 1
        Close()
    End Sub

    Private Sub btnRestartUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRestartUpload.Click
        m_userButtonSelect = 2
        Close()
    End Sub

    Private Sub btnCancelUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelUpload.Click
        m_userButtonSelect = 0
        Close()
    End Sub
    Public ReadOnly Property userButtonSelect() As Byte
        Get
            Return m_userButtonSelect
        End Get
    End Property
    Public WriteOnly Property blockNumber() As Byte
        Set(ByVal Value As Byte)
            m_blockNumber = Value
        End Set
    End Property
End Class
End Namespace
