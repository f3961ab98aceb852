Namespace TicControlLibrary
''' <summary>
''' A spinner that shows millivolts while Counts holds the camera's counts, converted through
''' ConversionType. Counts set from the camera are kept as they are until the millivolts are
''' changed, so a value read and written back unchanged is not rounded.
''' </summary>
Public Class VoltageSpinner
    Inherits TicSpinner

    Private m_conversion As Utilities.Conversion.CountsToVolts
    Private m_counts As Integer
    Private settingCounts As Boolean

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New()
        If container IsNot Nothing Then container.Add(Me)
        Units = "(mV)"
    End Sub

    ''' <summary>
    ''' Setting it shows the current counts in the new conversion's millivolts.
    ''' </summary>
    Public Property ConversionType() As Utilities.Conversion.CountsToVolts
        Get
            Return m_conversion
        End Get
        Set(ByVal value As Utilities.Conversion.CountsToVolts)
            m_conversion = value
            Counts = m_counts
        End Set
    End Property

    Public Property Counts() As Integer
        Get
            Return m_counts
        End Get
        Set(ByVal value As Integer)
            m_counts = value
            If m_conversion IsNot Nothing Then
                settingCounts = True
                Try
                    MilliVolts = m_conversion.calcMilliVolts(value)
                Finally
                    settingCounts = False
                End Try
            End If
        End Set
    End Property

    Public Property MilliVolts() As Integer
        Get
            Return CInt(Value)
        End Get
        Set(ByVal value As Integer)
            Me.Value = value
        End Set
    End Property

    Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
        If Not settingCounts And m_conversion IsNot Nothing Then
            m_counts = m_conversion.calcCounts(Value)
        End If
        MyBase.OnValueChanged(e)
    End Sub
End Class
End Namespace
