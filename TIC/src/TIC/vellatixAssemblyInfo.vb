Namespace TIC
Public Class vellatixAssemblyInfo
    Public Const COPYRIGHT_YEAR As String = " (2011)"
End Class
End Namespace
