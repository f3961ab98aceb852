Imports System.Resources

Namespace RALLEREX
Public Class frmImageDownloadRange

    ' Private Members
    Private m_maxImages, m_downloadStart, m_downloadEnd, m_currentImage As Decimal  ' Declare the return values of the dialog box 
    ''' <summary>
    ''' Only the Cancel handler sets this to True. It stays False after OK.
    ''' </summary>
    Private m_error As Boolean = False                                              ' Error is true if the user cancels the dialog box 
    Private selectionCorrected As Boolean                                           ' Set if user enters a bad range for images to download

    ' Create a new Resource Manager for multi-lingual support and link to the string resource file (LanguageStrings)
    Private LocRM As New System.Resources.ResourceManager("RALLEREX.LanguageStrings", GetType(gui).Assembly)

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim pic As New checkPICcodeVersion()        ' Create a new instance of the class that checks the code versions   
        ' Define the return values based on the user selection
        If radSelectCurrent.Checked = True Then
            ' Text is read rather than Value so that digits typed but not yet committed to Value
            ' are still picked up. A single image is returned as a range whose start and end are
            ' equal.
            m_downloadStart = Convert.ToDecimal(Me.numImageSelectionCurrent.Text)
            m_downloadEnd = m_downloadStart
        Else
            m_downloadStart = Convert.ToDecimal(Me.numImageSelectionStart.Text)
            m_downloadEnd = Convert.ToDecimal(Me.numImageSelectionEnd.Text)
        End If
        ' The version check runs only on OK, after the range is stored. Cancel skips it.
        pic.checkPICversion()          ' Checks for code updates
        ' No DialogResult is set, so the caller must read errorSelection to tell a cancel from a
        ' confirm.
        Me.Close()                     ' Close and return to the main form
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_error = True                 ' Set the error flag
        Me.Close()                     ' Close and return to the main form
    End Sub

    Private Sub frmImageDownloadRange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Update the text fields with strings from the string resource file (LanguageStrings)
        Me.Text = LocRM.GetString("GUIbtnGetAllImg")
        Me.radSelectCurrent.Text = LocRM.GetString("GUIbtnGetCurrentImg")
        Me.radSelectRange.Text = LocRM.GetString("GUIbtnGetAllImg")

        ' Disable the image selection until the user chooses that option
        Me.numImageSelectionStart.Enabled = False
        Me.lblRange.Enabled = False
        Me.numImageSelectionEnd.Enabled = False

        ' Set the values based on the variables sent from the main form at load
        Me.numImageSelectionCurrent.Maximum = Convert.ToDecimal(m_maxImages)
        ' Each Maximum must be raised before its Text is set. Otherwise a count above the
        ' designer's limit would be clamped when the text is applied.
        Me.numImageSelectionStart.Maximum = Convert.ToDecimal(m_maxImages)
        Me.numImageSelectionEnd.Maximum = Convert.ToDecimal(m_maxImages)
        Me.numImageSelectionCurrent.Text = Convert.ToString(m_currentImage)
        ' The range starts at 1 and ends at the image count, so the default covers every image.
        Me.numImageSelectionStart.Text = Convert.ToString(Me.numImageSelectionStart.Minimum)
        Me.numImageSelectionEnd.Text = Convert.ToString(m_maxImages)

    End Sub

    ' Sets the maximum number of images to be downloaded and the current index
    Public WriteOnly Property setMaxImages() As Object
        Set(ByVal Value As Object)
            ' The value is converted to Decimal on assignment. Both setters must be called before
            ' the form loads, because Load copies these fields into the controls.
            m_maxImages = Value
        End Set
    End Property
    Public WriteOnly Property setCurrentImage() As Object
        Set(ByVal Value As Object)
            m_currentImage = Value
        End Set
    End Property

    ' Returns the value of the selected download range
    Public ReadOnly Property getImageDownloadStart() As Object
        Get
            Return m_downloadStart
        End Get
    End Property
    Public ReadOnly Property getImageDownloadEnd() As Object
        Get
            Return m_downloadEnd
        End Get
    End Property

    ' Returns the error value if the user cancels
    Public ReadOnly Property errorSelection() As Object
        Get
            Return m_error
        End Get
    End Property

    ' Enables or disables the image selection based on the radio button choice
    Private Sub radSelectRange_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelectRange.CheckedChanged
        ' The current-image box is always the opposite of the range boxes, so only one choice can
        ' be edited at a time.
        Me.numImageSelectionStart.Enabled = radSelectRange.Checked
        Me.lblRange.Enabled = radSelectRange.Checked
        Me.numImageSelectionEnd.Enabled = radSelectRange.Checked
        Me.numImageSelectionCurrent.Enabled = Not radSelectRange.Checked
    End Sub

    ' Handles all keypresses in the Text boxes to check for invalid inputs 
    Private Sub numImageSelectionCurrent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numImageSelectionCurrent.KeyPress
        HandleKeyPress(e)
    End Sub
    Private Sub numImageSelectionStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numImageSelectionStart.KeyPress
        HandleKeyPress(e)
    End Sub
    Private Sub numImageSelectionEnd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numImageSelectionEnd.KeyPress
        HandleKeyPress(e)
    End Sub
    Private Sub HandleKeyPress(ByVal e As KeyPressEventArgs)
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' 8 is backspace and 48 to 57 are the digits 0 to 9. Signs and decimal points are
        ' rejected, so only whole non-negative numbers can be typed.
        If KeyAscii <> CMD.BACKSPACE Then  ' This checks for everything except the backspace key.
            If (KeyAscii < CMD.ASCII_0 Or KeyAscii > CMD.ASCII_9) Then
                e.Handled = True  ' Rejects everything that isn't a number.
            End If
        End If
    End Sub

    ' Handles when the text box loses focus
    Private Sub numImageSelectionCurrent_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numImageSelectionCurrent.LostFocus
        ValidateUserSelection(Me.numImageSelectionCurrent)
    End Sub
    Private Sub numImageSelectionStart_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numImageSelectionStart.LostFocus
        ValidateUserSelection(Me.numImageSelectionStart)
    End Sub
    Private Sub numImageSelectionEnd_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numImageSelectionEnd.LostFocus
        ValidateUserSelection(Me.numImageSelectionEnd)
    End Sub

    ' Validates to ensure the user has not input a range outside the boundaries of min and max 
    ' Non-descriptive variable names have been used to allow a generic function to check errors
    Private Sub ValidateUserSelection(ByVal obj As NumericUpDown)
        Dim tempExit, tempDefault As Decimal
        ' The branch is picked by control name. A renamed control matches no branch and leaves
        ' both values at 0.
        If (obj.Name = "numImageSelectionCurrent") Then
            tempExit = obj.Maximum
            tempDefault = obj.Minimum
        ElseIf (obj.Name = "numImageSelectionStart") Then
            ' An over-range start resets to 1, not to the maximum. For example, with 50 images,
            ' typing 70 gives 1.
            tempExit = obj.Minimum
            tempDefault = obj.Minimum
        ElseIf (obj.Name = "numImageSelectionEnd") Then
            tempExit = obj.Maximum
            tempDefault = obj.Maximum
        End If

        selectionCorrected = False
        ' This method verifies that the Value entered by the user falls within the acceptable range.  if it doesn't, 
        '  it is changed accordingly, and the user is informed.
        Try
            Dim value As Decimal = Convert.ToDecimal(obj.Text)
            If value > obj.Maximum Then
                obj.Text = Convert.ToString(tempExit)
                selectionCorrected = True
            ElseIf value < 1 Then
                obj.Text = Convert.ToString(tempDefault)
                selectionCorrected = True
            End If
        Catch ex As Exception
            ' Empty or non-numeric text, such as after every digit is deleted, falls back to the
            ' default.
            obj.Text = Convert.ToString(tempDefault)
        End Try

        ' This checks if the lower selected image becomes larger than the upper one.  If true, they will both be reset to default values
        If (Convert.ToDecimal(Me.numImageSelectionStart.Text) > Convert.ToDecimal(Me.numImageSelectionEnd.Text)) Then
            Me.numImageSelectionStart.Text = "1"
            Me.numImageSelectionEnd.Text = Convert.ToString(m_maxImages)
            selectionCorrected = True
        End If

    End Sub

End Class
End Namespace
