Namespace TIC
Partial Class ImageThumbnail
    Inherits System.Windows.Forms.Panel

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()

    End Sub

End Class
End Namespace
