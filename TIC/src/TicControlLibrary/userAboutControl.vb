Namespace TicControlLibrary
''' <summary>
''' The about panel: the program's title over its build and image versions, issue reference and
''' release date, with a licence link that can be shown or hidden.
''' </summary>
Public Class userAboutControl
    Inherits UserControl

    ''' <summary>
    ''' The labels hold the display text, each with its fixed prefix, while the m_ fields below hold
    ''' the bare value that the matching getter returns; Title has no field and reads straight back
    ''' from its label.
    ''' </summary>
    Private lblTitle As New Label
    Private lblBuild As New Label
    Private lblImage As New Label
    Private lblIssue As New Label
    Private lblRelease As New Label
    Private lnkLicence As New LinkLabel
    Private m_buildVersion, m_ImageVersion, m_issueReference, m_releaseDate As String
    ''' <summary>
    ''' Starts True to agree with the link label, which stays visible until ShowLnkLicense is set
    ''' False.
    ''' </summary>
    Private m_showLicence As Boolean = True

    ''' <summary>
    ''' Stacks the six labels in one column at x = 24, giving the title 56 pixels and every other
    ''' row 24, so the rows start at y 24, 80, 104, 128, 152 and 176; the LinkLabel fits in the
    ''' Label array because it derives from Label.
    ''' </summary>
    Public Sub New()
        lblTitle.Font = New Font("Tahoma", 18.0!, FontStyle.Bold)
        Dim y As Integer = 24
        For Each item As Label In New Label() {lblTitle, lblBuild, lblImage, lblIssue, lblRelease, lnkLicence}
            item.AutoSize = True
            item.BackColor = Color.Transparent
            item.Location = New Point(24, y)
            ' Both arms of IIf are plain constants, so IIf evaluating both of them costs nothing
            ' here.
            y += IIf(item Is lblTitle, 56, 24)
            Controls.Add(item)
        Next
        lnkLicence.Text = "Licence"
    End Sub

    Public Property Title() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            lblTitle.Text = value
        End Set
    End Property

    Public Property buildVersion() As String
        Get
            Return m_buildVersion
        End Get
        Set(ByVal value As String)
            m_buildVersion = value
            ' The label shows the prefix and the value, but the getter returns the value alone, so
            ' reading the property back never includes the prefix.
            lblBuild.Text = "Build: " & value
        End Set
    End Property

    Public Property ImageVersion() As String
        Get
            Return m_ImageVersion
        End Get
        Set(ByVal value As String)
            m_ImageVersion = value
            lblImage.Text = "Image version: " & value
        End Set
    End Property

    Public Property issueReference() As String
        Get
            Return m_issueReference
        End Get
        Set(ByVal value As String)
            m_issueReference = value
            lblIssue.Text = "Issue: " & value
        End Set
    End Property

    Public Property releaseDate() As String
        Get
            Return m_releaseDate
        End Get
        Set(ByVal value As String)
            m_releaseDate = value
            lblRelease.Text = "Released: " & value
        End Set
    End Property

    Public Property ShowLnkLicense() As Boolean
        Get
            Return m_showLicence
        End Get
        Set(ByVal value As Boolean)
            m_showLicence = value
            ' The flag and the label's visibility are set together, so the getter and lnkLicense
            ' always report what is on screen.
            lnkLicence.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The designer's name for ShowLnkLicense.
    ''' </summary>
    Public Property lnkLicense() As Boolean
        Get
            Return ShowLnkLicense
        End Get
        Set(ByVal value As Boolean)
            ShowLnkLicense = value
        End Set
    End Property
End Class
End Namespace
