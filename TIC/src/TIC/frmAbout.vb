Imports System.Windows.Forms.UserControl
Imports System.Threading

Namespace TIC
''' <summary>
''' The splash and about screen. The timer starts on Load, and mainGuiReady holds the splash until
''' at least three seconds have passed since then.
''' </summary>
Public Class frmAbout
    Private isSplash As Boolean
    Const FIRE_CUSTOMER_SAP_ISSUE As String = "DAS768552AG-7"
    Const FIRE_GUI_RELEASE_DATE As String = "1st February 2011"

    Sub New(ByVal isSplash As Boolean)
        MyBase.New()
        ToolTip = New System.Windows.Forms.ToolTip
        Me.isSplash = isSplash
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        aboutControl.Title = "Fire Viewer"
        ' These are set after InitializeComponent, so they replace the values set in the designer.
        aboutControl.issueReference = FIRE_CUSTOMER_SAP_ISSUE
        aboutControl.releaseDate = FIRE_GUI_RELEASE_DATE
    End Sub

    Dim timer As New TicControlLibrary.TicTimer

    Private m_MainProgramReady As Boolean = False
    Dim LocRM As New Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        aboutControl.buildVersion = Version.getGUIVersion().ToString()
        ' Always shows "v0.2".
        aboutControl.ImageVersion = "v" & TicImage.CURRENT_ISSUE_MAJOR.ToString() & "." & TicImage.CURRENT_ISSUE_MINOR.ToString()

        If isSplash Then
            ' The splash has no border and no licence link. The about dialog has a fixed border
            ' and no maximize or minimize box.
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.aboutControl.ShowLnkLicense = False
        Else
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.aboutControl.ShowLnkLicense = True
        End If

        timer.start()
    End Sub

    Public Sub mainGuiReady()
        ' This makes sure the control is visible - it was already invalidated for
        ' loading when this object was constructed and DoEvents could be called before it painted
        ' the first time.
        Me.Refresh()

        'Make sure the splash screen sits for at least three seconds before it is closed
        Dim elapsed As Long = timer.getElaspedTimeinMilliSec
        If elapsed < 3000 Then
            ' This sleeps on the calling thread. For example, if 1200 ms have passed, it blocks
            ' for 1800 ms more.
            System.Threading.Thread.Sleep(CInt(3000 - elapsed))
        End If

        Me.Close()
    End Sub

    Private Sub panelVellatix_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Call to vellatix
        System.Diagnostics.Process.Start("www.vellatix.com")
    End Sub

    Public ReadOnly Property issueReference() As String
        Get
            Return FIRE_CUSTOMER_SAP_ISSUE
        End Get
    End Property

End Class

End Namespace
