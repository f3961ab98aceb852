Namespace TIC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGenerateSetStartingValue
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grpCalVolts As System.Windows.Forms.GroupBox
    Friend WithEvents numUlis_30deg_ref_val As TicControlLibrary.VoltageTracker
    Friend WithEvents VoltageSpinner1 As TicControlLibrary.VoltageSpinner
    Friend WithEvents VoltageSpinner2 As TicControlLibrary.VoltageSpinner
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numVSkimming As TicControlLibrary.VoltageTracker
    Friend WithEvents VoltageSpinner3 As TicControlLibrary.VoltageSpinner
    Friend WithEvents VoltageSpinner21 As TicControlLibrary.VoltageSpinner
    Friend WithEvents VoltageSpinner22 As TicControlLibrary.VoltageSpinner
    Friend WithEvents VoltageSpinner23 As TicControlLibrary.VoltageSpinner
    Friend WithEvents VoltageSpinner24 As TicControlLibrary.VoltageSpinner
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numVfid As TicControlLibrary.VoltageTracker
    Friend WithEvents VoltageSpinner4 As TicControlLibrary.VoltageSpinner
    Friend WithEvents VoltageSpinner25 As TicControlLibrary.VoltageSpinner
    Friend WithEvents VoltageSpinner26 As TicControlLibrary.VoltageSpinner
    Friend WithEvents VoltageSpinner27 As TicControlLibrary.VoltageSpinner
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnGenerate As TicControlLibrary.TicButton
    Friend WithEvents btnClose As TicControlLibrary.TicButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.grpCalVolts = New System.Windows.Forms.GroupBox
        Me.numUlis_30deg_ref_val = New TicControlLibrary.VoltageTracker
        Me.VoltageSpinner1 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.VoltageSpinner2 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.numVSkimming = New TicControlLibrary.VoltageTracker
        Me.VoltageSpinner3 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.VoltageSpinner21 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.VoltageSpinner22 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.VoltageSpinner23 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.VoltageSpinner24 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.numVfid = New TicControlLibrary.VoltageTracker
        Me.VoltageSpinner4 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.VoltageSpinner25 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.VoltageSpinner26 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.VoltageSpinner27 = New TicControlLibrary.VoltageSpinner(Me.components)
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnGenerate = New TicControlLibrary.TicButton
        Me.btnClose = New TicControlLibrary.TicButton
        Me.grpCalVolts.SuspendLayout()
        Me.numUlis_30deg_ref_val.SuspendLayout()
        CType(Me.VoltageSpinner1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VoltageSpinner2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.numVSkimming.SuspendLayout()
        CType(Me.VoltageSpinner3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VoltageSpinner21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VoltageSpinner22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VoltageSpinner23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VoltageSpinner24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.numVfid.SuspendLayout()
        CType(Me.VoltageSpinner4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VoltageSpinner25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VoltageSpinner26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VoltageSpinner27, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpCalVolts
        '
        Me.grpCalVolts.Controls.Add(Me.numUlis_30deg_ref_val)
        Me.grpCalVolts.Controls.Add(Me.Label3)
        Me.grpCalVolts.Controls.Add(Me.numVSkimming)
        Me.grpCalVolts.Controls.Add(Me.Label5)
        Me.grpCalVolts.Controls.Add(Me.numVfid)
        Me.grpCalVolts.Controls.Add(Me.Label6)
        Me.grpCalVolts.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCalVolts.Location = New System.Drawing.Point(16, 8)
        Me.grpCalVolts.Name = "grpCalVolts"
        Me.grpCalVolts.Size = New System.Drawing.Size(168, 312)
        Me.grpCalVolts.TabIndex = 3
        Me.grpCalVolts.TabStop = False
        '
        'numUlis_30deg_ref_val
        '
        Me.numUlis_30deg_ref_val.BackColor = System.Drawing.Color.White
        Me.numUlis_30deg_ref_val.Controls.Add(Me.VoltageSpinner1)
        Me.numUlis_30deg_ref_val.Controls.Add(Me.VoltageSpinner2)
        Me.numUlis_30deg_ref_val.ConversionType = Nothing
        Me.numUlis_30deg_ref_val.Counts = 0
        Me.numUlis_30deg_ref_val.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numUlis_30deg_ref_val.Location = New System.Drawing.Point(8, 248)
        Me.numUlis_30deg_ref_val.MilliVoltsMax = 0
        Me.numUlis_30deg_ref_val.MilliVoltsMin = 0
        Me.numUlis_30deg_ref_val.Name = "numUlis_30deg_ref_val"
        Me.numUlis_30deg_ref_val.Size = New System.Drawing.Size(80, 56)
        Me.numUlis_30deg_ref_val.TabIndex = 80
        Me.numUlis_30deg_ref_val.ToolTip = Nothing
        Me.numUlis_30deg_ref_val.TrackBarLargeChange = 5
        Me.numUlis_30deg_ref_val.TrackBarSmallChange = 1
        Me.numUlis_30deg_ref_val.TrackBarTickFrequency = 1
        Me.numUlis_30deg_ref_val.VoltsValue = 0
        '
        'VoltageSpinner1
        '
        Me.VoltageSpinner1.ConversionType = Nothing
        Me.VoltageSpinner1.Counts = 0
        Me.VoltageSpinner1.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner1.LowerLimit = 0
        Me.VoltageSpinner1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.VoltageSpinner1.MilliVolts = 0
        Me.VoltageSpinner1.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner1.Name = "VoltageSpinner1"
        Me.VoltageSpinner1.Size = New System.Drawing.Size(80, 21)
        Me.VoltageSpinner1.TabIndex = 13
        Me.VoltageSpinner1.UpperLimit = 0
        '
        'VoltageSpinner2
        '
        Me.VoltageSpinner2.ConversionType = Nothing
        Me.VoltageSpinner2.Counts = 0
        Me.VoltageSpinner2.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner2.LowerLimit = 0
        Me.VoltageSpinner2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.VoltageSpinner2.MilliVolts = 0
        Me.VoltageSpinner2.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner2.Name = "VoltageSpinner2"
        Me.VoltageSpinner2.Size = New System.Drawing.Size(80, 21)
        Me.VoltageSpinner2.TabIndex = 0
        Me.VoltageSpinner2.UpperLimit = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 32)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Ulis 30 Deg. Ref. (Also Sets Peltier)"
        '
        'numVSkimming
        '
        Me.numVSkimming.BackColor = System.Drawing.Color.White
        Me.numVSkimming.Controls.Add(Me.VoltageSpinner3)
        Me.numVSkimming.Controls.Add(Me.VoltageSpinner21)
        Me.numVSkimming.Controls.Add(Me.VoltageSpinner22)
        Me.numVSkimming.Controls.Add(Me.VoltageSpinner23)
        Me.numVSkimming.Controls.Add(Me.VoltageSpinner24)
        Me.numVSkimming.ConversionType = Nothing
        Me.numVSkimming.Counts = 0
        Me.numVSkimming.Location = New System.Drawing.Point(8, 152)
        Me.numVSkimming.MilliVoltsMax = 0
        Me.numVSkimming.MilliVoltsMin = 0
        Me.numVSkimming.Name = "numVSkimming"
        Me.numVSkimming.Size = New System.Drawing.Size(80, 56)
        Me.numVSkimming.TabIndex = 3
        Me.numVSkimming.ToolTip = Nothing
        Me.numVSkimming.TrackBarLargeChange = 5
        Me.numVSkimming.TrackBarSmallChange = 1
        Me.numVSkimming.TrackBarTickFrequency = 1
        Me.numVSkimming.VoltsValue = 0
        '
        'VoltageSpinner3
        '
        Me.VoltageSpinner3.ConversionType = Nothing
        Me.VoltageSpinner3.Counts = 0
        Me.VoltageSpinner3.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner3.LowerLimit = 0
        Me.VoltageSpinner3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.VoltageSpinner3.MilliVolts = 0
        Me.VoltageSpinner3.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner3.Name = "VoltageSpinner3"
        Me.VoltageSpinner3.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner3.TabIndex = 13
        Me.VoltageSpinner3.UpperLimit = 0
        '
        'VoltageSpinner21
        '
        Me.VoltageSpinner21.ConversionType = Nothing
        Me.VoltageSpinner21.Counts = 0
        Me.VoltageSpinner21.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner21.LowerLimit = 0
        Me.VoltageSpinner21.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.VoltageSpinner21.MilliVolts = 0
        Me.VoltageSpinner21.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner21.Name = "VoltageSpinner21"
        Me.VoltageSpinner21.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner21.TabIndex = 0
        Me.VoltageSpinner21.UpperLimit = 0
        '
        'VoltageSpinner22
        '
        Me.VoltageSpinner22.ConversionType = Nothing
        Me.VoltageSpinner22.Counts = 0
        Me.VoltageSpinner22.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner22.LowerLimit = 0
        Me.VoltageSpinner22.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.VoltageSpinner22.MilliVolts = 0
        Me.VoltageSpinner22.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner22.Name = "VoltageSpinner22"
        Me.VoltageSpinner22.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner22.TabIndex = 13
        Me.VoltageSpinner22.UpperLimit = 0
        '
        'VoltageSpinner23
        '
        Me.VoltageSpinner23.ConversionType = Nothing
        Me.VoltageSpinner23.Counts = 0
        Me.VoltageSpinner23.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner23.LowerLimit = 0
        Me.VoltageSpinner23.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.VoltageSpinner23.MilliVolts = 0
        Me.VoltageSpinner23.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner23.Name = "VoltageSpinner23"
        Me.VoltageSpinner23.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner23.TabIndex = 13
        Me.VoltageSpinner23.UpperLimit = 0
        '
        'VoltageSpinner24
        '
        Me.VoltageSpinner24.ConversionType = Nothing
        Me.VoltageSpinner24.Counts = 0
        Me.VoltageSpinner24.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner24.LowerLimit = 0
        Me.VoltageSpinner24.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.VoltageSpinner24.MilliVolts = 0
        Me.VoltageSpinner24.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner24.Name = "VoltageSpinner24"
        Me.VoltageSpinner24.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner24.TabIndex = 13
        Me.VoltageSpinner24.UpperLimit = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 32)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "SKIMMING (mV)"
        '
        'numVfid
        '
        Me.numVfid.BackColor = System.Drawing.Color.White
        Me.numVfid.Controls.Add(Me.VoltageSpinner4)
        Me.numVfid.Controls.Add(Me.VoltageSpinner25)
        Me.numVfid.Controls.Add(Me.VoltageSpinner26)
        Me.numVfid.Controls.Add(Me.VoltageSpinner27)
        Me.numVfid.ConversionType = Nothing
        Me.numVfid.Counts = 0
        Me.numVfid.Location = New System.Drawing.Point(8, 56)
        Me.numVfid.MilliVoltsMax = 0
        Me.numVfid.MilliVoltsMin = 0
        Me.numVfid.Name = "numVfid"
        Me.numVfid.Size = New System.Drawing.Size(80, 56)
        Me.numVfid.TabIndex = 1
        Me.numVfid.ToolTip = Nothing
        Me.numVfid.TrackBarLargeChange = 5
        Me.numVfid.TrackBarSmallChange = 1
        Me.numVfid.TrackBarTickFrequency = 1
        Me.numVfid.VoltsValue = 0
        '
        'VoltageSpinner4
        '
        Me.VoltageSpinner4.ConversionType = Nothing
        Me.VoltageSpinner4.Counts = 0
        Me.VoltageSpinner4.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner4.LowerLimit = 0
        Me.VoltageSpinner4.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.VoltageSpinner4.MilliVolts = 0
        Me.VoltageSpinner4.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner4.Name = "VoltageSpinner4"
        Me.VoltageSpinner4.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner4.TabIndex = 13
        Me.VoltageSpinner4.UpperLimit = 0
        '
        'VoltageSpinner25
        '
        Me.VoltageSpinner25.ConversionType = Nothing
        Me.VoltageSpinner25.Counts = 0
        Me.VoltageSpinner25.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner25.LowerLimit = 0
        Me.VoltageSpinner25.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.VoltageSpinner25.MilliVolts = 0
        Me.VoltageSpinner25.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner25.Name = "VoltageSpinner25"
        Me.VoltageSpinner25.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner25.TabIndex = 0
        Me.VoltageSpinner25.UpperLimit = 0
        '
        'VoltageSpinner26
        '
        Me.VoltageSpinner26.ConversionType = Nothing
        Me.VoltageSpinner26.Counts = 0
        Me.VoltageSpinner26.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner26.LowerLimit = 0
        Me.VoltageSpinner26.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.VoltageSpinner26.MilliVolts = 0
        Me.VoltageSpinner26.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner26.Name = "VoltageSpinner26"
        Me.VoltageSpinner26.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner26.TabIndex = 13
        Me.VoltageSpinner26.UpperLimit = 0
        '
        'VoltageSpinner27
        '
        Me.VoltageSpinner27.ConversionType = Nothing
        Me.VoltageSpinner27.Counts = 0
        Me.VoltageSpinner27.Location = New System.Drawing.Point(0, 0)
        Me.VoltageSpinner27.LowerLimit = 0
        Me.VoltageSpinner27.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.VoltageSpinner27.MilliVolts = 0
        Me.VoltageSpinner27.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.VoltageSpinner27.Name = "VoltageSpinner27"
        Me.VoltageSpinner27.Size = New System.Drawing.Size(80, 22)
        Me.VoltageSpinner27.TabIndex = 13
        Me.VoltageSpinner27.UpperLimit = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 32)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "FID (mV)"
        '
        'btnGenerate
        '
        Me.btnGenerate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnGenerate.BalloonContent = Nothing
        Me.btnGenerate.BalloonTitle = Nothing
        Me.btnGenerate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGenerate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnGenerate.Location = New System.Drawing.Point(16, 328)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(64, 23)
        Me.btnGenerate.TabIndex = 4
        Me.btnGenerate.Text = "Generate"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.BalloonContent = Nothing
        Me.btnClose.BalloonTitle = Nothing
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(120, 328)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(64, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        '
        'frmGenerateSetStartingValue
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(190, 357)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnGenerate)
        Me.Controls.Add(Me.grpCalVolts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "frmGenerateSetStartingValue"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generate Set Starting Values"
        Me.grpCalVolts.ResumeLayout(False)
        Me.numUlis_30deg_ref_val.ResumeLayout(False)
        CType(Me.VoltageSpinner1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VoltageSpinner2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.numVSkimming.ResumeLayout(False)
        CType(Me.VoltageSpinner3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VoltageSpinner21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VoltageSpinner22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VoltageSpinner23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VoltageSpinner24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.numVfid.ResumeLayout(False)
        CType(Me.VoltageSpinner4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VoltageSpinner25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VoltageSpinner26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VoltageSpinner27, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
