Namespace TIC
Partial Class frmEngineering
    Inherits System.Windows.Forms.Form

    Friend WithEvents numMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox41 As System.Windows.Forms.GroupBox
    Friend WithEvents numSeconds As System.Windows.Forms.NumericUpDown
    Friend WithEvents optComputer As System.Windows.Forms.RadioButton
    Friend WithEvents timerCursor As System.Windows.Forms.Timer
    Friend WithEvents timerRTC As System.Windows.Forms.Timer
    Friend WithEvents btnSendDateTime As System.Windows.Forms.Button
    Friend WithEvents cmbModeChange As System.Windows.Forms.ComboBox
    Friend WithEvents lblCurrentMode As System.Windows.Forms.Label
    Friend WithEvents optCalIntShort As System.Windows.Forms.RadioButton
    Friend WithEvents optCalIntLong As System.Windows.Forms.RadioButton
    Friend WithEvents grpInt As System.Windows.Forms.GroupBox
    Friend WithEvents btnChangeMode As System.Windows.Forms.Button
    Friend WithEvents grpChangeMode As System.Windows.Forms.GroupBox
    Friend WithEvents btnModesApply As System.Windows.Forms.Button
    Friend WithEvents cmbModes As System.Windows.Forms.ComboBox
    Friend WithEvents btnModesSensitivity As System.Windows.Forms.Button
    Friend WithEvents lblModesNotice As System.Windows.Forms.Label
    Friend WithEvents grpModes As System.Windows.Forms.GroupBox
    Friend WithEvents grpMode0 As System.Windows.Forms.GroupBox
    Friend WithEvents grpBias0 As System.Windows.Forms.GroupBox
    Friend WithEvents grpBias1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpBias2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpBias3 As System.Windows.Forms.GroupBox
    Friend WithEvents grpInt3 As System.Windows.Forms.GroupBox
    Friend WithEvents grpInt2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpInt1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpInt0 As System.Windows.Forms.GroupBox
    Friend WithEvents btnFactoryCal As TicControlLibrary.TicButton
    Friend WithEvents btnModeWrite As TicControlLibrary.TicButton
    Friend WithEvents btnDspWrite As TicControlLibrary.TicButton
    Friend WithEvents numPeltier_too_hot_temp As TicControlLibrary.TicSpinner
    Friend WithEvents numHeatsink_too_hot_temp As TicControlLibrary.TicSpinner
    Friend WithEvents numHumidityWarningThreshold As TicControlLibrary.TicSpinner
    Friend WithEvents numHumidityResetThreshold As TicControlLibrary.TicSpinner
    Friend WithEvents btnApplyTempSettings As TicControlLibrary.TicButton
    Friend WithEvents readDeadpix As System.Windows.Forms.Button
    Friend WithEvents chUSDate As System.Windows.Forms.CheckBox
    Friend WithEvents cmbDisplaySettings As System.Windows.Forms.ComboBox
    Friend WithEvents btnDisplayPermWrite As TicControlLibrary.TicButton
    Friend WithEvents btnDisplayTempWrite As TicControlLibrary.TicButton
    Friend WithEvents btnCopyDisplaySettings As System.Windows.Forms.Button
    Friend WithEvents monthCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents cmbBrightness As System.Windows.Forms.ComboBox
    Friend WithEvents btnSerialNumApply As TicControlLibrary.TicButton
    Friend WithEvents lblAmbTemp As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents btnResetAllRecords As System.Windows.Forms.Button
    Friend WithEvents btnTempSave As TicControlLibrary.TicButton
    Friend WithEvents btnNetworkApply As TicControlLibrary.TicButton
    Friend WithEvents chModeSymbolAuthorisation As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mItmEnableLog As System.Windows.Forms.MenuItem
    Friend WithEvents mItmLog As System.Windows.Forms.MenuItem
    Friend WithEvents btnEraseDSP As System.Windows.Forms.Button
    Friend WithEvents chResetLensTemp As System.Windows.Forms.CheckBox
End Class
End Namespace
