Imports System.Drawing.Imaging

Namespace TIC
''' <summary>
''' Context menu of a thumbnail and of the zoom window. With meOnly it works on its own picture;
''' otherwise on every selected picture in the panel.
''' </summary>
Public Class ThumbMenu
    Inherits ContextMenu

    Private thumb As ImageThumbnail
    Private meOnly As Boolean
    Private palettes As New ColourPalette()

    Public Sub New(ByVal thumb As ImageThumbnail, ByVal meOnly As Boolean)
        MyBase.New()
        Me.thumb = thumb
        Me.meOnly = meOnly
        MenuItems.Add("Save as TIC image...", AddressOf mItmSave_Click)
        MenuItems.Add("Export...", AddressOf mItmExport_Click)
        Dim mItmPalette As MenuItem = MenuItems.Add("Colour palette")
        ' GetValues lists the themes in value order, so the submenu follows the enum numbering.
        ' Each label comes from getColourThemeString, and each item's Tag keeps its theme, so one
        ' handler serves every item.
        For Each theme As ColourPalette.COLOUR_THEMES In [Enum].GetValues(GetType(ColourPalette.COLOUR_THEMES))
            Dim mItmTheme As MenuItem = mItmPalette.MenuItems.Add(palettes.getColourThemeString(theme), AddressOf mItmPalette_Click)
            mItmTheme.Tag = theme
        Next
        MenuItems.Add("Remove", AddressOf mItmRemove_Click)
    End Sub

    ''' <summary>
    ''' Builds a fresh list each time. The panel branch takes selected pictures in the order of the
    ''' panel's Controls collection.
    ''' </summary>
    Private Function targets() As ArrayList
        Dim thumbs As New ArrayList()
        If meOnly Then
            thumbs.Add(thumb)
        Else
            For Each pic As ImageThumbnail In GuiFactory.getInstance().getThumbPanel().Controls
                If pic.Selected Then thumbs.Add(pic)
            Next
        End If
        Return thumbs
    End Function

    ''' <summary>
    ''' One picture is saved under the name the user gives; several go into the chosen folder under
    ''' their own names.
    ''' </summary>
    Private Function chooseFiles(ByVal thumbs As ArrayList, ByVal extension As String) As ArrayList
        Dim files As New ArrayList()
        ' When there are no targets, neither dialog opens and the list stays empty.
        If thumbs.Count = 1 Then
            Dim dlg As New SaveFileDialog()
            dlg.FileName = CType(thumbs(0), ImageThumbnail).getImage().Name & extension
            dlg.Filter = "*" & extension & "|*" & extension
            ' A cancelled dialog adds nothing, so the callers' loops run zero times.
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then files.Add(dlg.FileName)
        ElseIf thumbs.Count > 1 Then
            Dim dlg As New FolderBrowserDialog()
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                For Each pic As ImageThumbnail In thumbs
                    ' Every picture gets a path, in the same order as thumbs, so index i in both
                    ' lists refers to the same picture.
                    files.Add(System.IO.Path.Combine(dlg.SelectedPath, pic.getImage().Name & extension))
                Next
            End If
        End If
        Return files
    End Function

    Private Sub mItmSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim thumbs As ArrayList = targets()
        Dim files As ArrayList = chooseFiles(thumbs, ".tic")
        ' This loop relies on files(i) matching thumbs(i), as chooseFiles builds them.
        For i As Integer = 0 To files.Count - 1
            CType(thumbs(i), ImageThumbnail).getImage().save(CStr(files(i)))
        Next
    End Sub

    Private Sub mItmExport_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim thumbs As ArrayList = targets()
        Dim files As ArrayList = chooseFiles(thumbs, ".bmp")
        For i As Integer = 0 To files.Count - 1
            Dim pic As ImageThumbnail = CType(thumbs(i), ImageThumbnail)
            ' The bitmap is rendered from the thumbnail's Info and written in BMP format, whatever
            ' extension the user typed.
            pic.getImage().getImageforExport(pic.Info).Save(CStr(files(i)), ImageFormat.Bmp)
        Next
    End Sub

    Private Sub mItmPalette_Click(ByVal sender As Object, ByVal e As EventArgs)
        For Each pic As ImageThumbnail In targets()
            Dim img As TicImage = pic.getImage()
            ' The theme is read back from the Tag that the constructor set on the clicked item,
            ' then the changed image is handed back through setImage.
            img.Palette = CType(CType(sender, MenuItem).Tag, ColourPalette.COLOUR_THEMES)
            pic.setImage(img)
        Next
    End Sub

    Private Sub mItmRemove_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim panel As ThumbnailPanel = GuiFactory.getInstance().getThumbPanel()
        ' targets() is built in full before the loop starts, so deleting thumbnails does not
        ' change the list being walked.
        For Each pic As ImageThumbnail In targets()
            panel.deleteThumbnail(pic)
            pic.Dispose()
        Next
        ' Called once, after all the removals.
        panel.tidyUp()
    End Sub

End Class
End Namespace
