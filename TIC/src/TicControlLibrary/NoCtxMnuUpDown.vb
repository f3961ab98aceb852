Namespace TicControlLibrary
''' <summary>
''' A NumericUpDown whose text box has no edit context menu, so nothing can be pasted into it.
''' </summary>
Public Class NoCtxMnuUpDown
    Inherits NumericUpDown

    Public Sub New()
        For Each part As Control In Controls
            part.ContextMenu = New ContextMenu
        Next
    End Sub
End Class
End Namespace
