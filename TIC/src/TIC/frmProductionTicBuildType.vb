Imports Utilities.TicBuild

Namespace TIC
''' <summary>
''' The operator picks the camera build and its configuration file: the camera settings
''' (initialisation) file that the engineering window generates. The choice is kept in
''' Config.model and Config.customInitFilePath, so a later instance that is never shown loads the
''' same file.
''' </summary>
Public Class frmProductionTicBuildType

    ''' <summary>
    ''' Builds that share one set of USB IDs; the operator tells them apart.
    ''' </summary>
    Private Shared buildFamilies()() As String = { _
        New String() {"P7130", "P7130CUSTOM", "P7109"}, _
        New String() {"P7225", "P7250"}}

    Private m_ticBuildVerdict As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' True once the operator has confirmed a build and a file, and after every load that wrote
    ''' the file to the camera; False after Cancel or a failed load.
    ''' </summary>
    Public ReadOnly Property ticBuildVerdict() As Boolean
        Get
            Return m_ticBuildVerdict
        End Get
    End Property

    Private Sub frmProductionTicBuildType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim family() As String = New String() {Config.model}

        For Each builds As String() In buildFamilies
            If Array.IndexOf(builds, Config.model) >= 0 Then family = builds
        Next
        cmbBuild.Items.AddRange(family)
        cmbBuild.SelectedItem = Config.model
        txtConfigFile.Text = Config.customInitFilePath
        txtCustomSplash.Text = Config.customSplashScreenPath
    End Sub

    Private Sub cmbBuild_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBuild.SelectedIndexChanged
        ' Only the custom build carries its own splash (frmProductionSetupSubAssembly.setSplash).
        grpCustomSplash.Enabled = (cmbBuild.Text = "P7130CUSTOM")
    End Sub

    Private Sub btnBrowseConfigFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseConfigFile.Click
        browse(txtConfigFile, "Initialisation files (*.csv)|*.csv", "Load Initialisation File")
    End Sub

    Private Sub btnBrowseCustomSplash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseCustomSplash.Click
        browse(txtCustomSplash, "Splash bitmaps (*.bmp)|*.bmp", "Custom Splash")
    End Sub

    Private Sub browse(ByVal target As TextBox, ByVal filter As String, ByVal title As String)
        Dim openFileDialog As New OpenFileDialog

        With openFileDialog
            .Filter = filter
            .Title = title
            .InitialDirectory = gui.WorkingDir
        End With
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            target.Text = openFileDialog.FileName
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not System.IO.File.Exists(txtConfigFile.Text) Then
            MsgBox("Select the configuration file for this camera build.", MsgBoxStyle.Exclamation, "Camera Build")
            Return
        End If
        Config.model = cmbBuild.Text
        Config.customInitFilePath = txtConfigFile.Text
        If grpCustomSplash.Enabled Then
            Config.customSplashScreenPath = txtCustomSplash.Text
        End If
        m_ticBuildVerdict = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ticBuildVerdict = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the display settings held in the configuration file to the camera, into both the
    ''' customer and the factory set (RAM only; the starting values save them). Each set starts from
    ''' what the camera holds, so a row the file lacks keeps its value, as when the engineering
    ''' window loads the file and writes it back.
    ''' </summary>
    Public Sub loadDisplaySettingConfigFile()
        Dim settings As DisplaySettings

        Try
            Cursor.Current = Cursors.WaitCursor
            For Each customer As Boolean In New Boolean() {True, False}
                settings = Notify.TicCmdObj.getDisplaySettings(customer)
                readConfigFile(Config.customInitFilePath, settings)
                Notify.TicCmdObj.setDisplaySettings(customer, settings.compile)
            Next
            Cursor.Current = Cursors.Default
            TicMessage.PopupMsgBox("Configuration File Loaded", 1000)
            m_ticBuildVerdict = True
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Configuration File")
            m_ticBuildVerdict = False
        End Try
    End Sub

    ''' <summary>
    ''' Reads the groups that the engineering window reads back (frmEngineering.InitFileLoadAndTECless.vb
    ''' loadCameraSettingCSV) and maps their rows as its display settings write does
    ''' (frmEngineering.DisplayCalibrationPixel.vb writeDisplaySettings).
    ''' </summary>
    Private Sub readConfigFile(ByVal fileName As String, ByVal settings As DisplaySettings)
        Dim sr As New System.IO.StreamReader(fileName)
        Dim temp() As String
        Dim group As String = ""

        Try
            While sr.Peek <> -1
                temp = Split(sr.ReadLine(), ",")
                If temp(0) = "Group - End" Then
                    group = ""
                ElseIf temp(0).StartsWith("Group - ") Then
                    group = temp(0)
                ElseIf temp(0) <> "" Then
                    setDisplaySetting(settings, group, temp(0), temp(1))
                End If
            End While
        Finally
            sr.Close()
        End Try

        ' The zoom rows only mirror the authorisation; the write always sends zoom off.
        settings.ZoomX2 = False
        settings.ZoomX4 = False
    End Sub

    Private Sub setDisplaySetting(ByVal settings As DisplaySettings, ByVal group As String, ByVal name As String, ByVal value As String)
        Select Case group
            Case "Group - Show on Camera Display"
                Select Case name
                    Case "Date and Time" : settings.DateTime = value
                    Case "Spot Temperature Sensor" : settings.SpotSensor = value
                    Case "Ambient Temperature Sensor" : settings.AmbientSensor = value
                    Case "Training Bar" : settings.TempBar = value
                    Case "Custom Splash" : settings.CustomSplash = value
                    Case "US Date Format" : settings.DateFormatUS = value
                    Case "Button Menu" : settings.ButtonMenu = value
                End Select
            Case "Group - Screen Colour Settings"
                Select Case name
                    Case "Colour Theme" : settings.ColourTheme = CInt(value)
                    Case "Brightness" : settings.Brightness = CInt(value)
                    ' The row holds the list index, where 0 is white.
                    Case "Text Colour" : settings.TextColour = IIf(CInt(value) = 0, DisplaySettings.COLOUR.WHITE, DisplaySettings.COLOUR.BLACK)
                End Select
            Case "Group - Authorisation"
                Select Case name
                    Case "Zoom x2" : settings.ZoomX2Authorisation = value
                    Case "Zoom x4" : settings.ZoomX4Authorisation = value
                    Case "Spot Function" : settings.SpotSensorAuthorisation = value
                    Case "Date and Time" : settings.DateTimeAuthorisation = value
                    Case "Ambient Function" : settings.AmbientSensorAuthorisation = value
                    Case "Mode Symbol" : settings.ModeSymbolAuthorisation = value
                    Case "IR Colour Scheme" : settings.IRColourSchemeAuthorisation = value
                    Case "IR Image Scroll" : settings.IRImageScrollAuthorisation = value
                    Case "Zoom Colour Scroll" : settings.ZoomImageScrollAuthorisation = value
                    Case "Button Menu" : settings.ButtonMenuAuthorisation = value
                    Case "DEMO MODE" : settings.DEMOMODEAuthorisation = value
                    Case "P7040 Camera" : settings.P7040CameraAuthorisation = value
                    Case "Unallocated 5" : settings.Spare5Authorisation = value
                    Case "Unallocated 6" : settings.Spare6Authorisation = value
                    Case "Unallocated 7" : settings.Spare7Authorisation = value
                End Select
            Case "Group - Misc"
                Select Case name
                    Case "Temperature Units"
                        settings.TempUnits = IIf(value = "Celsius", DisplaySettings.TEMP_UNITS.CENTIGRADE, DisplaySettings.TEMP_UNITS.FAHRENHEIT)
                    Case "Camera Language"
                        ' Any other language falls back to English, as in the engineering write.
                        Select Case value
                            Case "French" : settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.FRENCH
                            Case "German" : settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.GERMAN
                            Case Else : settings.CameraLanguage = DisplaySettings.CAMERA_LANGUAGES.ENGLISH
                        End Select
                End Select
        End Select
    End Sub

End Class
End Namespace
