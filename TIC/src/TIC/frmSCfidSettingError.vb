Namespace TIC
''' <summary>
''' Tells the operator that the mode 0 VFID of an SC camera is not calibrated, and returns the
''' choice: Retry to stay in the setup window, or Continue Anyway to leave it. Closing the window
''' counts as Retry, so only Continue Anyway leaves the setup.
''' </summary>
Public Class frmSCfidSettingError
    Inherits System.Windows.Forms.Form

    Private m_retry As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public ReadOnly Property Retry() As Boolean
        Get
            Return m_retry
        End Get
    End Property

    Private Sub btnRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetry.Click
        m_retry = True
        Me.Close()
    End Sub

    Private Sub btnContinueAnyway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinueAnyway.Click
        m_retry = False
        Me.Close()
    End Sub

End Class
End Namespace
