' A dialog that asks the user to pick a product type. Each click handler stores a fixed code and
' closes the form at once, and the caller reads the choice back from productType afterwards. If
' the form is closed without a click, productType stays 0.
Namespace TIC
Public Class frmMACaddressProductType
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Byte default 0 means nothing was chosen; the handlers set 4, 5, 6, 7 or 8.
    ''' </summary>
    Private m_productType As Byte


    Private Sub chkHR320_9Hz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHR320_9Hz.Click

        m_productType = 5
        Me.Close()

    End Sub

    Private Sub chkHR320_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHR320.Click

        m_productType = 4
        Me.Close()

    End Sub

    Private Sub chkHR320_SC25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHR320_SC25.Click

        m_productType = 7
        Me.Close()

    End Sub

    Private Sub chkHR320_SC50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHR320_SC50.Click

        m_productType = 6
        Me.Close()

    End Sub
    Private Sub chk320TECless_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk320TECless.Click
        m_productType = 8
        Me.Close()
    End Sub

    ''' <summary>
    ''' The property has no declared type, so it returns the Byte boxed as an Object.
    ''' </summary>
    Public ReadOnly Property productType()
        Get
            productType = m_productType
        End Get
    End Property

    Private Sub frmMACaddressProductType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The digit is appended to whatever text the label already has, once on every load.
        lblCompanyID.Text = lblCompanyID.Text & Convert.ToString(0)

    End Sub
End Class
End Namespace
