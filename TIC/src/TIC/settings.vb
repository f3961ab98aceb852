Imports System.Xml
Imports System.Xml.Serialization


'=====================================================================================
'
' REFERENCE MATERIAL (see contentserver under Projects)
'
'   XML Specification: /pack/TI_Camera_V3.0/Uniq_Camera_Specification/MOB-15-0420-01
'   XML Schema: IDD/FIR-05-0282-008.xsd
'
'=====================================================================================
Namespace TIC

    Public Class XmlSettings

        ''' <summary>
        ''' The private store and update helpers read and write the groups only through this field,
        ''' so load and save assign it before calling any of them.
        ''' </summary>
        Private parameterStore As ParameterStore

        Sub New()
        End Sub

        ''' <summary>
        ''' Returns the same store object it was given after overwriting its mapped fields; a
        ''' missing file throws before any field changes, and malformed XML throws from the
        ''' serializer, also before any copy.
        ''' </summary>
        Public Function load(filename As String, ByRef parameterStore As ParameterStore) As ParameterStore
            ' This instance is replaced by the deserialized one; sections or fields absent from
            ' the file keep the XML classes' starting values, New instances holding 0 and False,
            ' and those values are then copied into the store.
            Dim cameraSettings As New CameraSettings

            Me.parameterStore = parameterStore

            'Use SerializableData load command to fill in class
            cameraSettings = DirectCast((SerializableData.load(filename, GetType(CameraSettings))), CameraSettings)
            ' SerializableData.load gives Nothing for a missing file; there is nothing to read then.
            If cameraSettings Is Nothing Then
                Throw New IO.FileNotFoundException("Settings file not found", filename)
            End If

            'Assign fields of CameraSettings to the paramter store
            Call updateDisplaySettings(cameraSettings.displaySettingsXml)
            Call updateDSPParameters(cameraSettings.dSPParametersXml)
            Call updateCalibrationParametersXml(cameraSettings.calibrationParametersXml)
            Call updateTemperatureParametersXml(cameraSettings.temperatureParametersXml)

            ' The ByRef parameter is never reassigned, so the returned reference and the caller's
            ' own reference point to the same store.
            Return parameterStore
        End Function

        ''' <summary>
        ''' The file content comes only from the store, so nothing from an existing file at that
        ''' path is kept; the write goes through SerializableData.save and its temporary file.
        ''' </summary>
        Public Sub save(filename As String, ByRef parameterStore As ParameterStore)
            'Create new settings object and copy parameters across
            Dim cameraSettings As New CameraSettings

            Me.parameterStore = parameterStore

            'Copy each of the parameter classes to a camera settings object
            Call storeDisplaySettingsXml(cameraSettings.displaySettingsXml)
            Call storeDSPParametersXml(cameraSettings.dSPParametersXml)
            Call storeCalibrationParametersXml(cameraSettings.calibrationParametersXml)
            Call storeTemperatureParametersXml(cameraSettings.temperatureParametersXml)

            'Use SerializableData save function to add the class to the file
            Call cameraSettings.save(filename)
        End Sub

#Region "DisplaySettings"

        ''' <summary>
        ''' Copies each display field from the store into the XML object; the XML field name, not
        ''' the store property name, sets the element written to the file.
        ''' </summary>
        Private Sub storeDisplaySettingsXml(displaySettingsXml As DisplaySettingsXml)
            With displaySettingsXml
                .Brightness = parameterStore.DisplaySettings.Brightness
                .CameraLanguage = parameterStore.DisplaySettings.CameraLanguage
                .ZoomX2 = parameterStore.DisplaySettings.ZoomX2
                .ZoomX4 = parameterStore.DisplaySettings.ZoomX4
                .SpotSensor = parameterStore.DisplaySettings.SpotSensor
                .AmbientSensor = parameterStore.DisplaySettings.AmbientSensor
                .TempBar = parameterStore.DisplaySettings.TempBar
                .DateTime = parameterStore.DisplaySettings.DateTime
                .CustomSplash = parameterStore.DisplaySettings.CustomSplash
                .DateFormatGB = parameterStore.DisplaySettings.DateFormatGB
                .ZoomX2Authorisation = parameterStore.DisplaySettings.ZoomX2Authorisation
                .ZoomX4Authorisation = parameterStore.DisplaySettings.ZoomX4Authorisation
                .SpotSensorAuthorisation = parameterStore.DisplaySettings.SpotSensorAuthorisation
                .AmbientSensorAuthorisation = parameterStore.DisplaySettings.AmbientSensorAuthorisation
                .DateTimeAuthorisation = parameterStore.DisplaySettings.DateTimeAuthorisation
                ' The element in the file is ColorTheme while the store property is ColourTheme,
                ' so only renaming the XML field changes the file format.
                .ColorTheme = parameterStore.DisplaySettings.ColourTheme    'added v1.0.0.4
                .TempUnits = parameterStore.DisplaySettings.TempUnits       'added v1.0.0.5
                .TextColour = parameterStore.DisplaySettings.TextColour     'added v1.0.0.6
            End With
        End Sub

        ''' <summary>
        ''' Reads back the same fields that storeDisplaySettingsXml writes; a field added to one
        ''' side and not the other is not carried through a save and a later load.
        ''' </summary>
        Private Sub updateDisplaySettings(displaySettingsXml As DisplaySettingsXml)
            With displaySettingsXml
                parameterStore.DisplaySettings.Brightness = .Brightness
                parameterStore.DisplaySettings.CameraLanguage = .CameraLanguage
                parameterStore.DisplaySettings.ZoomX2 = .ZoomX2
                parameterStore.DisplaySettings.ZoomX4 = .ZoomX4
                parameterStore.DisplaySettings.SpotSensor = .SpotSensor
                parameterStore.DisplaySettings.AmbientSensor = .AmbientSensor
                parameterStore.DisplaySettings.TempBar = .TempBar
                parameterStore.DisplaySettings.DateTime = .DateTime
                parameterStore.DisplaySettings.CustomSplash = .CustomSplash
                parameterStore.DisplaySettings.DateFormatGB = .DateFormatGB
                parameterStore.DisplaySettings.ZoomX2Authorisation = .ZoomX2Authorisation
                parameterStore.DisplaySettings.ZoomX4Authorisation = .ZoomX4Authorisation
                parameterStore.DisplaySettings.SpotSensorAuthorisation = .SpotSensorAuthorisation
                parameterStore.DisplaySettings.AmbientSensorAuthorisation = .AmbientSensorAuthorisation
                parameterStore.DisplaySettings.DateTimeAuthorisation = .DateTimeAuthorisation
                parameterStore.DisplaySettings.ColourTheme = .ColorTheme   'added v1.0.0.4
                parameterStore.DisplaySettings.TempUnits = .TempUnits       'added v1.0.0.5
                parameterStore.DisplaySettings.TextColour = .TextColour     'added v1.0.0.6
            End With
        End Sub

#End Region

#Region "DSPParameters"

        ''' <summary>
        ''' Copies the 25 DSP values, thresholds, zone sizes, filter mode settings and their
        ''' separate enable flags, from the store; no value is range-checked on the way.
        ''' </summary>
        Private Sub storeDSPParametersXml(dspParametersXml As DSPParametersXml)
            With dspParametersXml
                .CentreArea_indication = parameterStore.DSPParameters.CentreArea_indication
                .Enable_dead_pixel_correction = parameterStore.DSPParameters.Enable_dead_pixel_correction
                .Enable_range_optimisation = parameterStore.DSPParameters.Enable_range_optimisation
                .Gamma_filter_mode_setting = parameterStore.DSPParameters.Gamma_filter_mode_setting
                .GammaFilterEnabled = parameterStore.DSPParameters.GammaFilterEnabled
                .Min_Dynamic_Range = parameterStore.DSPParameters.Min_Dynamic_Range
                .Equalisation_Threshold = parameterStore.DSPParameters.Equalisation_Threshold
                .Histogram_Range_High = parameterStore.DSPParameters.Histogram_Range_High
                .Histogram_Range_Low = parameterStore.DSPParameters.Histogram_Range_Low
                .Saturated_Pixel_A = parameterStore.DSPParameters.Saturated_Pixel_A
                .Saturated_Pixel_B = parameterStore.DSPParameters.Saturated_Pixel_B
                .ZoneSize_A = parameterStore.DSPParameters.ZoneSize_A
                .ZoneSize_B = parameterStore.DSPParameters.ZoneSize_B
                .Mode0_return_threshold = parameterStore.DSPParameters.Mode0_return_threshold
                .Mode0_upper_threshold = parameterStore.DSPParameters.Mode0_upper_threshold
                .Mode1_return_threshold = parameterStore.DSPParameters.Mode1_return_threshold
                .Mode1_upper_threshold = parameterStore.DSPParameters.Mode1_upper_threshold
                .Mode2_return_threshold = parameterStore.DSPParameters.Mode2_return_threshold
                .Mode2_upper_threshold = parameterStore.DSPParameters.Mode2_upper_threshold
                .Spatial_filter_mode_setting = parameterStore.DSPParameters.Spatial_filter_mode_setting
                .SpatialFilterEnabled = parameterStore.DSPParameters.SpatialFilterEnabled
                .SpotArea_indication = parameterStore.DSPParameters.SpotArea_indication
                .Temporal_filter_mode_setting = parameterStore.DSPParameters.Temporal_filter_mode_setting
                .TemporalFilterEnabled = parameterStore.DSPParameters.TemporalFilterEnabled
                .Use_correction_tables = parameterStore.DSPParameters.Use_correction_tables
            End With
        End Sub

        ''' <summary>
        ''' Reads back the same 25 fields that storeDSPParametersXml writes, in the same order, into
        ''' the store's DSP group.
        ''' </summary>
        Private Sub updateDSPParameters(dspParametersXml As DSPParametersXml)
            With dspParametersXml
                parameterStore.DSPParameters.CentreArea_indication = .CentreArea_indication
                parameterStore.DSPParameters.Enable_dead_pixel_correction = .Enable_dead_pixel_correction
                parameterStore.DSPParameters.Enable_range_optimisation = .Enable_range_optimisation
                parameterStore.DSPParameters.Gamma_filter_mode_setting = .Gamma_filter_mode_setting
                parameterStore.DSPParameters.GammaFilterEnabled = .GammaFilterEnabled
                parameterStore.DSPParameters.Min_Dynamic_Range = .Min_Dynamic_Range
                parameterStore.DSPParameters.Equalisation_Threshold = .Equalisation_Threshold
                parameterStore.DSPParameters.Histogram_Range_High = .Histogram_Range_High
                parameterStore.DSPParameters.Histogram_Range_Low = .Histogram_Range_Low
                parameterStore.DSPParameters.Saturated_Pixel_A = .Saturated_Pixel_A
                parameterStore.DSPParameters.Saturated_Pixel_B = .Saturated_Pixel_B
                parameterStore.DSPParameters.ZoneSize_A = .ZoneSize_A
                parameterStore.DSPParameters.ZoneSize_B = .ZoneSize_B
                parameterStore.DSPParameters.Mode0_return_threshold = .Mode0_return_threshold
                parameterStore.DSPParameters.Mode0_upper_threshold = .Mode0_upper_threshold
                parameterStore.DSPParameters.Mode1_return_threshold = .Mode1_return_threshold
                parameterStore.DSPParameters.Mode1_upper_threshold = .Mode1_upper_threshold
                parameterStore.DSPParameters.Mode2_return_threshold = .Mode2_return_threshold
                parameterStore.DSPParameters.Mode2_upper_threshold = .Mode2_upper_threshold
                parameterStore.DSPParameters.Spatial_filter_mode_setting = .Spatial_filter_mode_setting
                parameterStore.DSPParameters.SpatialFilterEnabled = .SpatialFilterEnabled
                parameterStore.DSPParameters.SpotArea_indication = .SpotArea_indication
                parameterStore.DSPParameters.Temporal_filter_mode_setting = .Temporal_filter_mode_setting
                parameterStore.DSPParameters.TemporalFilterEnabled = .TemporalFilterEnabled
                parameterStore.DSPParameters.Use_correction_tables = .Use_correction_tables
            End With
        End Sub

#End Region

#Region "Calibration Parameters"

        ''' <summary>
        ''' The four dynamic rates are copied one for one, and updateCalibrationParametersXml reads
        ''' the same four back.
        ''' </summary>
        Private Sub storeCalibrationParametersXml(calibrationParametersXml As CalibrationParametersXml)
            With calibrationParametersXml
                .Dynamic_rate_one = parameterStore.CalibrationParameters.Dynamic_rate_one
                .Dynamic_rate_two = parameterStore.CalibrationParameters.Dynamic_rate_two
                .Dynamic_rate_three = parameterStore.CalibrationParameters.Dynamic_rate_three
                .Dynamic_rate_four = parameterStore.CalibrationParameters.Dynamic_rate_four
            End With
        End Sub

        Private Sub updateCalibrationParametersXml(calibrationParametersXml As CalibrationParametersXml)
            With calibrationParametersXml
                parameterStore.CalibrationParameters.Dynamic_rate_one = .Dynamic_rate_one
                parameterStore.CalibrationParameters.Dynamic_rate_two = .Dynamic_rate_two
                parameterStore.CalibrationParameters.Dynamic_rate_three = .Dynamic_rate_three
                parameterStore.CalibrationParameters.Dynamic_rate_four = .Dynamic_rate_four
            End With
        End Sub

#End Region

#Region "Temperature Parameters"

        ''' <summary>
        ''' Copies the six temperature and humidity values, including the Peltier on flag, from the
        ''' store into the XML section.
        ''' </summary>
        Private Sub storeTemperatureParametersXml(temperatureParametersXml As TemperatureParametersXml)
            With temperatureParametersXml
                .Heatsink_too_hot_temp = parameterStore.TemperatureParameters.Heatsink_too_hot_temp
                .Peltier_on = parameterStore.TemperatureParameters.Peltier_on
                .Peltier_too_hot_temp = parameterStore.TemperatureParameters.Peltier_too_hot_temp
                .HumidityResetThreshold = parameterStore.TemperatureParameters.HumidityResetThreshold
                .HumidityWarningThreshold = parameterStore.TemperatureParameters.HumidityWarningThreshold
                .Ulis_30deg_ref_val = parameterStore.TemperatureParameters.Ulis_30deg_ref_val
            End With
        End Sub

        ''' <summary>
        ''' Reads back the six fields written by storeTemperatureParametersXml; a file with no
        ''' temperature section sets all six to 0 or False in the store.
        ''' </summary>
        Private Sub updateTemperatureParametersXml(temperatureParametersXml As TemperatureParametersXml)
            With temperatureParametersXml
                parameterStore.TemperatureParameters.Heatsink_too_hot_temp = .Heatsink_too_hot_temp
                parameterStore.TemperatureParameters.Peltier_on = .Peltier_on
                parameterStore.TemperatureParameters.Peltier_too_hot_temp = .Peltier_too_hot_temp
                parameterStore.TemperatureParameters.HumidityResetThreshold = .HumidityResetThreshold
                parameterStore.TemperatureParameters.HumidityWarningThreshold = .HumidityWarningThreshold
                parameterStore.TemperatureParameters.Ulis_30deg_ref_val = .Ulis_30deg_ref_val
            End With
        End Sub

#End Region

    End Class

    'Container class for storing the camera settings
    Public Class CameraSettings
        Inherits SerializableData

        ''' <summary>
        ''' Each section starts as a New instance, so a save never writes a missing section and the
        ''' store helpers always receive an object to fill; field names become the child element
        ''' names under the CameraSettings root.
        ''' </summary>
        Public displaySettingsXml As New DisplaySettingsXml
        Public dSPParametersXml As New DSPParametersXml
        Public temperatureParametersXml As New TemperatureParametersXml
        Public calibrationParametersXml As New CalibrationParametersXml

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create this object while
        ''' reading a file.
        ''' </summary>
        Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Public fields serialize as elements named after the field, so renaming a field here makes
    ''' older files load that value as 0 or False.
    ''' </summary>
    Public Class DisplaySettingsXml
        Inherits SerializableData

        Public ZoomX2 As Boolean
        Public ZoomX4 As Boolean
        Public SpotSensor As Boolean
        Public AmbientSensor As Boolean
        Public TempBar As Boolean
        Public DateTime As Boolean
        Public CustomSplash As Boolean
        Public DateFormatGB As Boolean 'Date Format Setting (true = GB and false = US)
        Public ZoomX2Authorisation As Boolean
        Public ZoomX4Authorisation As Boolean
        Public SpotSensorAuthorisation As Boolean
        Public AmbientSensorAuthorisation As Boolean
        Public DateTimeAuthorisation As Boolean
        Public Brightness As Integer
        Public CameraLanguage As Integer
        Public HotColour As Integer
        Public TextColour As Integer    'added v1.0.0.6
        Public TempUnits As Integer     'added v1.0.0.5
        Public ColorTheme As Integer    'added v1.0.0.4

        Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Holds the DSP section; each Integer keeps whatever number the store supplies, and each
    ''' Boolean becomes true or false text in the file.
    ''' </summary>
    Public Class DSPParametersXml
        Inherits SerializableData

        Public CentreArea_indication As Integer
        Public Enable_dead_pixel_correction As Boolean
        Public Enable_range_optimisation As Boolean
        Public Gamma_filter_mode_setting As Integer
        Public GammaFilterEnabled As Boolean
        Public Min_Dynamic_Range As Integer
        Public Equalisation_Threshold As Integer
        Public Histogram_Range_High As Integer
        Public Histogram_Range_Low As Integer
        Public Saturated_Pixel_A As Integer
        Public Saturated_Pixel_B As Integer
        Public ZoneSize_A As Integer
        Public ZoneSize_B As Integer
        Public Mode0_return_threshold As Integer
        Public Mode0_upper_threshold As Integer
        Public Mode1_return_threshold As Integer
        Public Mode1_upper_threshold As Integer
        Public Mode2_return_threshold As Integer
        Public Mode2_upper_threshold As Integer
        Public Saturated_pixel_count_zone_0_spot As Integer
        Public Saturated_pixel_count_zone_1_all As Integer
        Public Spatial_filter_mode_setting As Integer
        Public SpatialFilterEnabled As Boolean
        Public SpotArea_indication As Integer
        Public Temporal_filter_mode_setting As Integer
        Public TemporalFilterEnabled As Boolean
        Public Use_correction_tables As Boolean

        Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Holds the temperature section, filled and read only by the two temperature helpers of
    ''' XmlSettings.
    ''' </summary>
    Public Class TemperatureParametersXml
        Inherits SerializableData

        Public Ulis_30deg_ref_val As Integer
        Public Heatsink_too_hot_temp As Integer
        Public Peltier_on As Boolean
        Public Peltier_too_hot_temp As Integer
        Public HumidityWarningThreshold As Integer
        Public HumidityResetThreshold As Integer

        Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Holds the four calibration rates as plain Integers with no limits applied.
    ''' </summary>
    Public Class CalibrationParametersXml
        Inherits SerializableData

        Public Dynamic_rate_one As Integer
        Public Dynamic_rate_two As Integer
        Public Dynamic_rate_three As Integer
        Public Dynamic_rate_four As Integer

        Sub New()
        End Sub

    End Class

    'SerializableData:
    '   Contains generic functions that allow the calling function to save and load
    ' variables in a class.
    Public Class SerializableData

        Sub New()
        End Sub

        '--------------------------------------------------------------------------------------
        ' save:
        '
        'inputs: filename (string) - name of file to save to
        'outputs: none
        '
        ' This function uses the overloaded version of itself with a stream input to
        ' save variables to the file specified in the filename.
        '--------------------------------------------------------------------------------------
        Public Function save(filename As String)
            'Copy classes across to settings file
            Dim tempFileName As String = filename + ".temp"
            ' For example filename "camera.xml" gives "camera.xml.temp" in the same folder; a temp
            ' file left from an earlier run is removed first.
            Dim tempFile As New System.IO.FileInfo(tempFileName)
            If tempFile.Exists Then
                tempFile.Delete()
            End If
            'write output to temp file before coping across, in case there is a write error
            Dim stream As New System.IO.FileStream(tempFileName, System.IO.FileMode.Create)
            ' If serialization throws here, the copy below is never reached, so the existing
            ' target file keeps its old content.
            save(stream)
            ' Closing before the copy flushes the written XML and releases the temp file so it can
            ' be copied and then deleted.
            stream.Close()
            ' Overwrite is allowed, so an existing settings file is replaced by the finished temp
            ' file in one copy, and the temp file is removed afterwards.
            tempFile.CopyTo(filename, True)
            tempFile.Delete()
        End Function

        '--------------------------------------------------------------------------------------
        ' save:
        '
        'inputs: stream - stream to output to
        'outputs: none
        '--------------------------------------------------------------------------------------
        Private Function save(stream As System.IO.Stream)
            ' Me.GetType is the runtime type, so a CameraSettings instance is written with its own
            ' root element and all its sections, not as a bare SerializableData.
            Dim ser As New XmlSerializer(Me.GetType)

            'Save current object
            ser.Serialize(stream, Me)
        End Function

        '--------------------------------------------------------------------------------------
        ' load:
        '
        'inputs: filename - string - name of file to input from
        '       type - type of new object to create - calling function should use:
        '               GettType(<Class Name that called this function>)
        '         stream - stream
        'outputs: object - object of type type

        ' This function uses the overloaded version of itself with a stream input to
        ' load a class, specified by newType, from the file specified in the filename and
        ' returns it to the calling function.
        '--------------------------------------------------------------------------------------
        Public Shared Function load(filename As String, newType As System.Type) As Object
            'check the file exists and open it

            Dim file As New IO.FileInfo(filename)
            ' A missing file returns Nothing instead of throwing; XmlSettings.load turns that
            ' Nothing into FileNotFoundException.
            If Not (file.Exists) Then
                Return Nothing
            End If

            ' FileMode.Open needs the file to exist, and the Finally below closes the stream even
            ' when deserialization throws, so the file is not left open.
            Dim stream As New IO.FileStream(filename, IO.FileMode.Open)
            Dim retObject As Object
            Try
                retObject = load(stream, newType)
            Finally
                stream.Close()
            End Try
            Return retObject
        End Function

        '--------------------------------------------------------------------------------------
        ' load:
        '
        'inputs: stream - stream to load from
        '       type - type of new object to create - calling function should use:
        '               GettType(<Class Name that called this function>)
        '
        'outputs: object - object of type
        '--------------------------------------------------------------------------------------
        Private Shared Function load(stream As System.IO.Stream, newType As System.Type) As Object
            ' newType must match the root element in the stream, or Deserialize throws
            ' InvalidOperationException; a new serializer is built on each call, and the caller
            ' casts the returned Object to its type.
            Dim ser As New XmlSerializer(newType)

            Return ser.Deserialize(stream)
        End Function

    End Class

End Namespace
