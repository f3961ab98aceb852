' Shows one thumbnail's image full size in a picture box, with its own ThumbMenu as the
' right-click menu. initialisePic must be called with the thumbnail before showing the form.
' Closing the window only hides it, so the same instance and its loaded image stay available to
' show again.
Imports System.Resources
Namespace TIC
Public Class ImageZoom
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region
    Private thumb As ImageThumbnail
    Private zoomMenu As ThumbMenu

    Private LocRM As New ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

    Public Sub initialisePic(ByVal thumb As ImageThumbnail)
        Me.thumb = thumb
        Me.zoomMenu = New ThumbMenu(thumb, True)

        Dim oImage As TicImage = thumb.getImage

        picBox.Image = oImage.ImageforDisplay
        picBox.ContextMenu = zoomMenu


    End Sub
    Private Sub ImageZoom_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Do not close
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub ImageZoom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The caption comes from the TIC.LanguageStrings resources.
        Me.Text = LocRM.GetString("ImageZoom")
    End Sub
End Class
End Namespace
