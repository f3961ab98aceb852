Namespace TIC
Partial Class frmEngineering
    Inherits System.Windows.Forms.Form

    Friend WithEvents chUnallocated5Auth As System.Windows.Forms.CheckBox
    Friend WithEvents chUnallocated4Auth As System.Windows.Forms.CheckBox
    Friend WithEvents chButtonMenuAuth As System.Windows.Forms.CheckBox
    Friend WithEvents cmbGainMode0ModesTab As System.Windows.Forms.ComboBox
    Friend WithEvents cmbGainMode1ModesTab As System.Windows.Forms.ComboBox
    Friend WithEvents cmbGainMode2ModesTab As System.Windows.Forms.ComboBox
    Friend WithEvents chZoomImageScrollAuth As System.Windows.Forms.CheckBox
    Friend WithEvents chDemoModeAuth As System.Windows.Forms.CheckBox
    Friend WithEvents ch9HzOperationAuth As System.Windows.Forms.CheckBox
    Friend WithEvents chButtonMenu As System.Windows.Forms.CheckBox
    Friend WithEvents btnApplyHistogramLimits As TicControlLibrary.TicButton
    Friend WithEvents btnApplyPositions As TicControlLibrary.TicButton
End Class
End Namespace
