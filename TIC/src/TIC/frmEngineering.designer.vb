Namespace TIC
Partial Class frmEngineering
    Inherits System.Windows.Forms.Form

    Friend WithEvents ch_enable_range_optimisation As System.Windows.Forms.CheckBox
    Friend WithEvents rdShort_int_mode_3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdLong_int_mode_3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdShort_int_mode_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdLong_int_mode_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdShort_int_mode_1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdLong_int_mode_1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdShort_int_mode_0 As System.Windows.Forms.RadioButton
    Friend WithEvents rdLong_int_mode_0 As System.Windows.Forms.RadioButton
    Friend WithEvents chSensitivity_mode_auto As System.Windows.Forms.CheckBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents lblTarget_temp_first_point As System.Windows.Forms.Label
    Friend WithEvents lblTarget_temp_second_point As System.Windows.Forms.Label
    Friend WithEvents chPeltier_on As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents ch_spatialFilterEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ch_temporalFilterEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ch_GammaFilterEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents tabPixel As System.Windows.Forms.TabPage
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents lblSinkTemp As System.Windows.Forms.Label
    Friend WithEvents lblLensTemp As System.Windows.Forms.Label
    Friend WithEvents lblSpotTemp As System.Windows.Forms.Label
    Friend WithEvents lblSensorTemp As System.Windows.Forms.Label
    Friend WithEvents ch_isPowerDown As System.Windows.Forms.CheckBox
    Friend WithEvents ch_isDisplayWarning As System.Windows.Forms.CheckBox
    Friend WithEvents ch_isDisplayThermometer As System.Windows.Forms.CheckBox
    Friend WithEvents chDspPolling As System.Windows.Forms.CheckBox
    Friend WithEvents engineeringTab As System.Windows.Forms.TabControl
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents tabDisplaySettings As System.Windows.Forms.TabPage
    Friend WithEvents chDateTimeVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chSpotTempVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chAmbTempVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chTempBarVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chSplash As System.Windows.Forms.CheckBox
    Friend WithEvents chZoomx2 As System.Windows.Forms.CheckBox
    Friend WithEvents optCelUnits As System.Windows.Forms.RadioButton
    Friend WithEvents optFahrUnits As System.Windows.Forms.RadioButton
    Friend WithEvents btnDisplayRestoreDefault As System.Windows.Forms.Button
    Friend WithEvents btnDynamicCal As System.Windows.Forms.Button
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents grpDynamicCal As System.Windows.Forms.GroupBox
    Friend WithEvents grpFactCal As System.Windows.Forms.GroupBox
    Friend WithEvents grpCalVolts As System.Windows.Forms.GroupBox
    Friend WithEvents chAuthZoomx2 As System.Windows.Forms.CheckBox
    Friend WithEvents chAuthSpot As System.Windows.Forms.CheckBox
    Friend WithEvents chAuthAmbient As System.Windows.Forms.CheckBox
    Friend WithEvents chAuthDate As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chFactAutoMode As System.Windows.Forms.CheckBox
    Friend WithEvents btnCalAutoSense As System.Windows.Forms.Button
    Friend WithEvents killPixDataGrid As System.Windows.Forms.DataGrid
    Friend WithEvents deadPixDataGrid As System.Windows.Forms.DataGrid
    Friend WithEvents pnlNorth As System.Windows.Forms.Panel
End Class
End Namespace
