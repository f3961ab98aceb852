Namespace TIC
''' <summary>
''' Shows the camera's status report (as frmStatusReport lays it out) for the operator to confirm.
''' </summary>
Public Class frmProductionViewReportTest

    Private m_viewReportVerdict As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' True only when the operator confirmed the report.
    ''' </summary>
    Public ReadOnly Property viewReportVerdict() As Boolean
        Get
            Return m_viewReportVerdict
        End Get
    End Property

    Private Sub frmProductionViewReportTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Cursor.Current = Cursors.WaitCursor
            txtReport.Text = frmStatusReport.reportText()
        Catch ex As SiLabsException
            ' A report the camera did not send cannot be confirmed.
            txtReport.Text = ex.ToString
            btnReportCorrect.Enabled = False
        End Try
        txtReport.Select(0, 0)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnReportCorrect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReportCorrect.Click
        m_viewReportVerdict = True
        Me.Close()
    End Sub

    Private Sub btnReportIncorrect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReportIncorrect.Click
        m_viewReportVerdict = False
        Me.Close()
    End Sub

End Class
End Namespace
