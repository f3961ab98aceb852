Namespace TicControlLibrary
''' <summary>
''' A millivolt spinner above a track bar that spans MilliVoltsMin to MilliVoltsMax. Counts holds
''' the camera's counts; the spinner and the bar show them in millivolts through ConversionType.
''' A value outside the range can be typed in the spinner, where it shows the error state, while
''' the bar stops at its end.
''' </summary>
Public Class VoltageTracker
    Inherits UserControl

    Private components As New System.ComponentModel.Container
    Private spinner As New VoltageSpinner(components)
    Private trackBar As New TrackBar
    Private barTip As New ToolTip(components)
    Private m_milliVoltsMin As Integer
    Private m_milliVoltsMax As Integer
    Private m_toolTip As String

    Public Sub New()
        spinner.Minimum = Integer.MinValue
        spinner.Maximum = Integer.MaxValue
        spinner.Dock = DockStyle.Top
        trackBar.AutoSize = False
        trackBar.Dock = DockStyle.Fill
        trackBar.TickStyle = TickStyle.BottomRight
        ' The bar, first in the z-order, fills what the spinner leaves; controls that a form adds
        ' to the tracker later sit behind both.
        Controls.Add(trackBar)
        Controls.Add(spinner)
        AddHandler spinner.ValueChanged, AddressOf spinnerValueChanged
        AddHandler trackBar.Scroll, AddressOf trackBarScroll
    End Sub

    Public Property ConversionType() As Utilities.Conversion.CountsToVolts
        Get
            Return spinner.ConversionType
        End Get
        Set(ByVal value As Utilities.Conversion.CountsToVolts)
            spinner.ConversionType = value
        End Set
    End Property

    Public Property Counts() As Integer
        Get
            Return spinner.Counts
        End Get
        Set(ByVal value As Integer)
            spinner.Counts = value
        End Set
    End Property

    ''' <summary>
    ''' The value in millivolts; setting it sets Counts through ConversionType.
    ''' </summary>
    Public Property VoltsValue() As Integer
        Get
            Return spinner.MilliVolts
        End Get
        Set(ByVal value As Integer)
            spinner.MilliVolts = value
        End Set
    End Property

    Public Property MilliVoltsMin() As Integer
        Get
            Return m_milliVoltsMin
        End Get
        Set(ByVal value As Integer)
            m_milliVoltsMin = value
            setRange()
        End Set
    End Property

    Public Property MilliVoltsMax() As Integer
        Get
            Return m_milliVoltsMax
        End Get
        Set(ByVal value As Integer)
            m_milliVoltsMax = value
            setRange()
        End Set
    End Property

    Public Property TrackBarTickFrequency() As Integer
        Get
            Return trackBar.TickFrequency
        End Get
        Set(ByVal value As Integer)
            trackBar.TickFrequency = value
        End Set
    End Property

    Public Property TrackBarSmallChange() As Integer
        Get
            Return trackBar.SmallChange
        End Get
        Set(ByVal value As Integer)
            trackBar.SmallChange = value
        End Set
    End Property

    Public Property TrackBarLargeChange() As Integer
        Get
            Return trackBar.LargeChange
        End Get
        Set(ByVal value As Integer)
            trackBar.LargeChange = value
        End Set
    End Property

    Public Property ToolTip() As String
        Get
            Return m_toolTip
        End Get
        Set(ByVal value As String)
            m_toolTip = value
            barTip.SetToolTip(trackBar, value)
        End Set
    End Property

    Public ReadOnly Property IsOutofRange() As Boolean
        Get
            Return spinner.IsOutofRange
        End Get
    End Property

    Public Sub doValidate()
        spinner.doValidate()
    End Sub

    ''' <summary>
    ''' The FID range of Range.vb, 0 to 4000 mV, with a tick every 1000 mV.
    ''' </summary>
    Public Sub FIDIni()
        MilliVoltsMax = CInt(Range.VFID_UPPER)
        MilliVoltsMin = CInt(Range.VFID_LOWER)
        TrackBarTickFrequency = 1000
        TrackBarSmallChange = 1000
        TrackBarLargeChange = 2000
    End Sub

    ''' <summary>
    ''' The skimming range of Range.vb, 3300 to 5500 mV, with a tick every 500 mV.
    ''' </summary>
    Public Sub SkimIni()
        MilliVoltsMax = CInt(Range.VSKIM_UPPER)
        MilliVoltsMin = CInt(Range.VSKIM_LOWER)
        TrackBarTickFrequency = 500
        TrackBarSmallChange = 500
        TrackBarLargeChange = 1000
    End Sub

    Private Sub setRange()
        spinner.LowerLimit = m_milliVoltsMin
        spinner.UpperLimit = m_milliVoltsMax
        trackBar.SetRange(m_milliVoltsMin, Math.Max(m_milliVoltsMin, m_milliVoltsMax))
        showOnTrackBar()
        spinner.doValidate()
    End Sub

    Private Sub showOnTrackBar()
        trackBar.Value = Math.Min(Math.Max(spinner.MilliVolts, trackBar.Minimum), trackBar.Maximum)
    End Sub

    Private Sub spinnerValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        showOnTrackBar()
    End Sub

    Private Sub trackBarScroll(ByVal sender As Object, ByVal e As EventArgs)
        spinner.MilliVolts = trackBar.Value
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
