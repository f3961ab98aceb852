Namespace TicControlLibrary
''' <summary>
''' A spinner with limits of its own, apart from Minimum and Maximum, so that a value outside them
''' can still be entered: it is then shown in the error state and IsOutofRange is True.
''' </summary>
Public Class TicSpinner
    Inherits NumericUpDown

    Private m_lowerLimit As Integer
    Private m_upperLimit As Integer
    Private m_units As String
    Private rangeTip As ToolTip
    Private normalBackColor As Color
    Private marked As Boolean

    Public Property LowerLimit() As Integer
        Get
            Return m_lowerLimit
        End Get
        Set(ByVal value As Integer)
            m_lowerLimit = value
        End Set
    End Property

    Public Property UpperLimit() As Integer
        Get
            Return m_upperLimit
        End Get
        Set(ByVal value As Integer)
            m_upperLimit = value
        End Set
    End Property

    Public Property Units() As String
        Get
            Return m_units
        End Get
        Set(ByVal value As String)
            m_units = value
        End Set
    End Property

    ''' <summary>
    ''' Both limits are included, so a value equal to either one is in range.
    ''' </summary>
    Public ReadOnly Property IsOutofRange() As Boolean
        Get
            Return Value < LowerLimit Or Value > UpperLimit
        End Get
    End Property

    ''' <summary>
    ''' Shows the error state, with the limits as a tool tip, while the value is out of range, and
    ''' the normal back colour otherwise.
    ''' </summary>
    Public Sub doValidate()
        If IsOutofRange Then
            If Not marked Then
                normalBackColor = BackColor
                marked = True
            End If
            If rangeTip Is Nothing Then rangeTip = New ToolTip
            BackColor = Color.LightSalmon
            rangeTip.SetToolTip(Me, "Out of range: " & LowerLimit & " to " & UpperLimit & " " & Units)
        ElseIf marked Then
            BackColor = normalBackColor
            marked = False
            rangeTip.SetToolTip(Me, "")
        End If
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
        doValidate()
        MyBase.OnValueChanged(e)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing And rangeTip IsNot Nothing Then rangeTip.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
