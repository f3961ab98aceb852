Namespace TIC
''' <summary>
''' Shows the camera's status report with the fields this program knows. Other forms show the
''' same text through the shared reportText.
''' </summary>
Public Class frmStatusReport
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Reads the status report (command 55) and lays it out: bytes 1 to 7 are the flags, byte 11
    ''' the record count, bytes 12-13 the serial number and bytes 16-17 the transfer size. Every
    ''' byte of the reply follows in hex. A camera error reaches the caller as a SiLabsException.
    ''' </summary>
    Public Shared Function reportText() As String
        Dim report As ArrayList = Notify.TicCmdObj.getStatusReport()
        Dim text As New System.Text.StringBuilder
        Dim i As Integer
        text.Append("Serial Number:" & ControlChars.Tab & unsignedWordToInt(CByte(report(12)), CByte(report(13))) & ControlChars.NewLine)
        text.Append("Records:" & ControlChars.Tab & ControlChars.Tab & CInt(report(11)) & ControlChars.NewLine)
        text.Append("Transfer Size:" & ControlChars.Tab & unsignedWordToInt(CByte(report(16)), CByte(report(17))) & ControlChars.NewLine)
        For i = 1 To 7
            text.Append("Flags " & i & ":" & ControlChars.Tab & ControlChars.Tab & Convert.ToString(CInt(report(i)), 2).PadLeft(8, "0"c) & ControlChars.NewLine)
        Next
        text.Append(ControlChars.NewLine & "Report bytes:" & ControlChars.NewLine)
        For i = 0 To report.Count - 1
            text.Append(CInt(report(i)).ToString("X2"))
            text.Append(IIf((i Mod 16) = 15, ControlChars.NewLine, " "))
        Next
        Return text.ToString
    End Function

    Private Sub frmStatusReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            txtReport.Text = reportText()
        Catch ex As SiLabsException
            txtReport.Text = ex.ToString
        End Try
        txtReport.Select(0, 0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace
