Namespace TIC
Partial Class frmEngineering
    Inherits System.Windows.Forms.Form

    Friend WithEvents numHistogramRangeLow As TicControlLibrary.TicSpinner
    Friend WithEvents btnDisplayMTF As System.Windows.Forms.Button
    Friend WithEvents btnTempStreamingVideo As System.Windows.Forms.Button
    Friend WithEvents btnTempNetworkApply As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents imgFlags As System.Windows.Forms.ImageList
    Friend WithEvents grpMode1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpMode2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpMode3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents radbtnShutterMotorPiezo As System.Windows.Forms.RadioButton
    Friend WithEvents radbtnShutterMotorSolenoid As System.Windows.Forms.RadioButton
    Friend WithEvents btnPiezoMotorControl As System.Windows.Forms.Button
    Friend WithEvents tabTECless As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbVerticalFlip As System.Windows.Forms.ComboBox
    Friend WithEvents cmbHorizontalFlip As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents contextMnuTECless As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents cntxtmnuGetTestData As System.Windows.Forms.MenuItem
    Friend WithEvents cntxtmnuPreviewTestDataFile As System.Windows.Forms.MenuItem
    Friend WithEvents cntxtmnuClearTestDataFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents cntxtmnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents cntxtmnuLostYourTestdata As System.Windows.Forms.MenuItem
    Friend WithEvents numTint As TicControlLibrary.NoCtxMnuUpDown
    Friend WithEvents numHorizontalPosition As TicControlLibrary.NoCtxMnuUpDown
    Friend WithEvents numVerticalPosition As TicControlLibrary.NoCtxMnuUpDown
    Friend WithEvents numINTSK As TicControlLibrary.NoCtxMnuUpDown
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents grpGainTECless As System.Windows.Forms.GroupBox
    Friend WithEvents cmbGain As System.Windows.Forms.ComboBox
    Friend WithEvents cntMnuPreviewAllModesSettings As System.Windows.Forms.ContextMenu
    Friend WithEvents cntMnuPreviewAllModesSettingsItmPreview As System.Windows.Forms.MenuItem
    Friend WithEvents lblPreviewAllModesSettings As System.Windows.Forms.Label
    Friend WithEvents numHighLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLowLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpStatusHistogram As System.Windows.Forms.GroupBox
    Friend WithEvents lblHighLimit As System.Windows.Forms.Label
    Friend WithEvents lblLowLimit As System.Windows.Forms.Label
    Friend WithEvents grpCalibrateBoresight As System.Windows.Forms.GroupBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents lblPeltierSetPoint As System.Windows.Forms.Label
    Friend WithEvents numHorizontalPositiontabCal As TicControlLibrary.NoCtxMnuUpDown
    Friend WithEvents numVerticalPositiontabCal As TicControlLibrary.NoCtxMnuUpDown
    Friend WithEvents btn9Hz As System.Windows.Forms.Button
    Friend WithEvents chUnallocated7Auth As System.Windows.Forms.CheckBox
    Friend WithEvents chUnallocated6Auth As System.Windows.Forms.CheckBox
End Class
End Namespace
