Imports System.Configuration

Namespace TIC
''' <summary>
''' Opens the camera's video stream in an external player. The player program is the VideoPlayer
''' setting of the application's config file (a relative path counts from the program's folder),
''' and its arguments are the VideoPlayerArguments setting, where {0} stands for the camera's IP
''' address as the camera reports it (parameter page 2).
''' </summary>
Public Class VideoPlayer

    Public Sub launch()
        Dim dsp As New DSPParameters
        Dim address As String
        Dim player As ProcessStartInfo
        Try
            dsp.refresh()
            address = dsp.IP_address_byte0_MSB & "." & dsp.IP_address_byte1 & "." & dsp.IP_address_byte2 & "." & dsp.IP_address_byte3_LSB
            player = New ProcessStartInfo(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("VideoPlayer")), _
                String.Format(ConfigurationManager.AppSettings("VideoPlayerArguments"), address))
            player.UseShellExecute = False
            Process.Start(player)
        Catch ex As Exception
            TicMessage.PopupErrorMsgBox("Failed to start the video player (setting VideoPlayer): " & ex.Message, 4000)
        End Try
    End Sub

End Class
End Namespace
