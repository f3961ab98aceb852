Namespace TIC
''' <summary>
''' Final test self test: the camera's build status is read and its error and warning bytes are
''' listed as TicBuildStatus words them. The test passes only when all of them are clear.
''' </summary>
Public Class frmProductionSelfTest
    Inherits System.Windows.Forms.Form

    Private m_pass As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public ReadOnly Property Pass() As Boolean
        Get
            Return m_pass
        End Get
    End Property

    Private Sub frmProductionSelfTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim buildStatus As TicBuildStatus
        txtErrorStatus.Clear()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            buildStatus = Notify.TicCmdObj.getBuildStatus
            buildStatus.populateRichTextBox(txtErrorStatus)
            ' The lines end in vbCr, which a RichTextBox under Mono does not break on.
            txtErrorStatus.Text = txtErrorStatus.Text.Replace(vbCr, vbLf)
            m_pass = Not buildStatus.isErrorOrWarning
        Catch ex As SiLabsException
            m_pass = False
            txtErrorStatus.Text = ex.ToString
        End Try
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If m_pass Then
            Utilities.Test.Pass.passTest(btnVerdict)
        Else
            Utilities.Test.Fail.failTest(btnVerdict)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
End Namespace
