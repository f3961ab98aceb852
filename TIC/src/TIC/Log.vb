' Appends lines to log.txt in the gui's working directory, and does so only while Enabled is set.
' Each write opens the file, flushes it and closes it, so no handle stays open between calls.
Namespace TIC

Public Class Log

    Private Shared m_enabled As Boolean
    Private Shared w As System.IO.StreamWriter
    Private Const LOG_FILE As String = "log.txt"

    Public Shared Property Enabled() As Boolean
        Get
            Return m_enabled
        End Get
        Set(ByVal Value As Boolean)
            m_enabled = Value
        End Set
    End Property

    Public Shared Sub writeHeader(ByVal data As String)

        write("------------" & data & "------------")

    End Sub

    Public Shared Sub write(ByVal data As String)

        If m_enabled Then

            ' AppendText creates the file when it is absent, so createLog need not run before the
            ' first write.
            w = System.IO.File.AppendText(gui.WorkingDir + "\" + LOG_FILE)

            w.WriteLine(data)

            w.Flush()
            w.Close()

        End If

    End Sub

    Public Shared Sub createLog()
        If Not System.IO.File.Exists(gui.WorkingDir + "\" + LOG_FILE) Then
            Dim wTmp As System.IO.StreamWriter = System.IO.File.CreateText(gui.WorkingDir + "\" + LOG_FILE)
            wTmp.Close()
        End If
    End Sub

    Public Shared Sub clear()

        If System.IO.File.Exists(gui.WorkingDir + "\" + LOG_FILE) Then
            System.IO.File.Delete(gui.WorkingDir + "\" + LOG_FILE)
            ' The file is recreated empty only when one already existed; calling clear with no
            ' file present leaves none.
            createLog()
        End If

    End Sub

End Class
End Namespace
