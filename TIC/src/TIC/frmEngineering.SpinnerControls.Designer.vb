Namespace TIC
Partial Class frmEngineering
    Inherits System.Windows.Forms.Form

    Friend WithEvents FidMode2 As TicControlLibrary.VoltageTracker
    Friend WithEvents FidMode3 As TicControlLibrary.VoltageTracker
    Friend WithEvents SkimMode0 As TicControlLibrary.VoltageTracker
    Friend WithEvents SkimMode1 As TicControlLibrary.VoltageTracker
    Friend WithEvents VoltageSpinner1 As TicControlLibrary.VoltageSpinner
    Friend WithEvents SkimMode2 As TicControlLibrary.VoltageTracker
    Friend WithEvents VoltageSpinner2 As TicControlLibrary.VoltageSpinner
    Friend WithEvents SkimMode3 As TicControlLibrary.VoltageTracker
    Friend WithEvents VoltageSpinner3 As TicControlLibrary.VoltageSpinner
    Friend WithEvents btnDisplayHistogram As System.Windows.Forms.Button
    Friend WithEvents btnRemoveHistogram As System.Windows.Forms.Button
    Friend WithEvents cmdEnterCorrection As System.Windows.Forms.Button
    Friend WithEvents numCentreArea_indication As TicControlLibrary.TicSpinner
    Friend WithEvents numSpotArea_indication As TicControlLibrary.TicSpinner
    Friend WithEvents numMode0_Upper_Threshold As TicControlLibrary.TicSpinner
    Friend WithEvents numMode1_Upper_Threshold As TicControlLibrary.TicSpinner
    Friend WithEvents numMode2_Upper_Threshold As TicControlLibrary.TicSpinner
    Friend WithEvents numMode2_Return_Threshold As TicControlLibrary.TicSpinner
    Friend WithEvents numMode0_Return_Threshold As TicControlLibrary.TicSpinner
    Friend WithEvents numMode1_Return_Threshold As TicControlLibrary.TicSpinner
    Friend WithEvents numSerialNum As TicControlLibrary.TicSpinner
    Friend WithEvents numMACaddress_byte0_MSB As TicControlLibrary.TicSpinner
    Friend WithEvents numMACaddress_byte1 As TicControlLibrary.TicSpinner
    Friend WithEvents numMACaddress_byte2 As TicControlLibrary.TicSpinner
    Friend WithEvents numMACaddress_byte3 As TicControlLibrary.TicSpinner
    Friend WithEvents numMACaddress_byte4 As TicControlLibrary.TicSpinner
    Friend WithEvents numMACaddress_byte5_LSB As TicControlLibrary.TicSpinner
    Friend WithEvents numIPaddress_byte0_MSB As TicControlLibrary.TicSpinner
    Friend WithEvents numIPaddress_byte1 As TicControlLibrary.TicSpinner
    Friend WithEvents numIPaddress_byte2 As TicControlLibrary.TicSpinner
    Friend WithEvents numIPaddress_byte3_LSB As TicControlLibrary.TicSpinner
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents grpCurrentTemps As System.Windows.Forms.GroupBox
    Friend WithEvents lblCalib As System.Windows.Forms.Label
    Friend WithEvents btnRestoreFactoryDefaults As System.Windows.Forms.Button
    Friend WithEvents BalloonToolTip As Balloon.NET.Hooks.WindowsHook
    Friend WithEvents btnUpdateDynCalRate As TicControlLibrary.TicButton
    Friend WithEvents btnCalibVoltsWrite As TicControlLibrary.TicButton
    Friend WithEvents cmdExitCorrection As TicControlLibrary.TicButton
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mItemRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents mItemOpenFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mItemSaveFile As System.Windows.Forms.MenuItem
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents grpbox As System.Windows.Forms.GroupBox
    Friend WithEvents optClosedLens As System.Windows.Forms.RadioButton
    Friend WithEvents optOpenLens As System.Windows.Forms.RadioButton
    Friend WithEvents btnApplyLensState As System.Windows.Forms.Button
    Friend WithEvents numCalibColdTemp As TicControlLibrary.TicSpinner
    Friend WithEvents numCalibHotTemp As TicControlLibrary.TicSpinner
    Friend WithEvents tabTimeDate As System.Windows.Forms.TabPage
    Friend WithEvents grpDateTime As System.Windows.Forms.GroupBox
    Friend WithEvents chUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents optCamera As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox39 As System.Windows.Forms.GroupBox
    Friend WithEvents numHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox40 As System.Windows.Forms.GroupBox
End Class
End Namespace
