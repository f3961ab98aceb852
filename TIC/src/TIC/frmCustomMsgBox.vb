' Shows a two-button dialog whose picture is an icon taken from user32.dll when the form loads.
' Clicking either button stores that button's caption and closes the form, so the caller reads
' btnPressed afterwards to learn the choice.
Imports TicControlLibrary

Namespace TIC
    Public Class frmCustomMsgBox
        Inherits System.Windows.Forms.Form

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()
        End Sub

        Private Declare Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconExA" (ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As Integer) As Integer
        Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

        Private m_btnPressed As String
        Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
            ' The result is the button's caption, so callers must compare against whatever text
            ' the button shows.
            m_btnPressed = btnYes.Text
            Me.Close()
        End Sub

        Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
            m_btnPressed = btnNo.Text
            Me.Close()
        End Sub

        Public ReadOnly Property btnPressed() As String
            Get
                Return m_btnPressed
            End Get
        End Property

        Private Sub frmCustomMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim tSmall As IntPtr

            Dim tLarge As IntPtr
            ' Cleared on every load, so a reused form reports an empty string until a button is
            ' clicked.
            m_btnPressed = ""
            Dim strDllDir As String = "%SystemRoot%\system32\user32.dll"
            ExtractIconEx(Environment.ExpandEnvironmentVariables(strDllDir), 1, tLarge, tSmall, 1)
            ' The bitmap is built before DestroyIcon runs, because the handle is invalid
            ' afterwards; both handles are released since ExtractIconEx allocates each.
            Me.picMsgIcon.Image = System.Drawing.Icon.FromHandle(tLarge).ToBitmap
            DestroyIcon(tLarge)
            DestroyIcon(tSmall)
        End Sub


        Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
            Get
                CreateParams = MyBase.CreateParams
                CreateParams.ClassStyle = &H208 ' CS_NOCLOSE Or CS_DBLCLKS: disables the close button
            End Get
        End Property

        Private Sub numCameraPowerUpWait_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numCameraPowerUpWait.KeyPress
            Dim intInput As Integer = Asc(e.KeyChar)
            ' Any key other than backspace or a code from CMD.ASCII_0 to CMD.ASCII_9 is discarded
            ' by marking it handled.
            If intInput <> CMD.BACKSPACE AndAlso (intInput < CMD.ASCII_0 Or intInput > CMD.ASCII_9) Then e.Handled = True

        End Sub

    End Class
End Namespace
