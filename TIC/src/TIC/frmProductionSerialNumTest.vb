Namespace TIC
''' <summary>
''' Final test start: the operator enters the serial number printed on the camera's label, and it
''' is compared with the serial number the camera holds in its status report.
''' </summary>
Public Class frmProductionSerialNumTest
    Inherits System.Windows.Forms.Form

    Private m_testVerdict As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' True only when the entered number equals the camera's. Cancel or a camera error leaves it
    ''' False.
    ''' </summary>
    Public ReadOnly Property TestVerdict() As Boolean
        Get
            Return m_testVerdict
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim statusReport As ArrayList
        Dim labelSerial As Integer
        Dim cameraSerial As Integer
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            statusReport = Notify.TicCmdObj.getStatusReport()
            ' The serial number sits in bytes 12 and 13 of the status report.
            cameraSerial = unsignedWordToInt(CByte(statusReport(12)), CByte(statusReport(13)))
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            m_testVerdict = Integer.TryParse(txtSerialNum.Text.Trim, labelSerial) AndAlso labelSerial = cameraSerial
        Catch ex As SiLabsException
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            m_testVerdict = False
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error")
        End Try
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_testVerdict = False
        Me.Close()
    End Sub

End Class
End Namespace
