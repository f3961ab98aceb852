Namespace TIC
''' <summary>
''' Focus test: while the camera shows its MTF test on the zoomed video, the operator judges the
''' focus and answers pass or fail. The MTF test is switched off again when the window closes.
''' </summary>
Public Class frmProductionMeasureFocusTest
    Inherits System.Windows.Forms.Form

    Private m_buildType As String
    Private m_testResult As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The camera model, shown in the title. Set it before ShowDialog.
    ''' </summary>
    Public WriteOnly Property buildType() As String
        Set(ByVal Value As String)
            m_buildType = Value
        End Set
    End Property

    Public ReadOnly Property TestResult() As Boolean
        Get
            Return m_testResult
        End Get
    End Property

    Private Sub frmProductionMeasureFocusTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If m_buildType <> "" Then
            Me.Text = Me.Text & " - " & m_buildType
        End If
        Try
            Notify.TicCmdObj.setProductionTestModes(True, False)
        Catch ex As SiLabsException
            TicMessage.PopupErrorMsgBox("Failed to show the MTF test", 4000)
        End Try
    End Sub

    Private Sub frmProductionMeasureFocusTest_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Notify.TicCmdObj.setProductionTestModes(False, False)
        Catch ex As SiLabsException
            TicMessage.PopupErrorMsgBox("Failed to remove the MTF test", 4000)
        End Try
    End Sub

    Private Sub btnPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPass.Click
        m_testResult = True
        Me.Close()
    End Sub

    Private Sub btnFail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFail.Click
        m_testResult = False
        Me.Close()
    End Sub

End Class
End Namespace
