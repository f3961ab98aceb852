Namespace TIC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class gui
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mItmFile As System.Windows.Forms.MenuItem
    Friend WithEvents mItmOpenFile As System.Windows.Forms.MenuItem
    Friend WithEvents mItmOpenFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mItmFileSep As System.Windows.Forms.MenuItem
    Friend WithEvents mItmExit As System.Windows.Forms.MenuItem
    Friend WithEvents mItmImages As System.Windows.Forms.MenuItem
    Friend WithEvents mItmSort As System.Windows.Forms.MenuItem
    Friend WithEvents mItmDeleteSelected As System.Windows.Forms.MenuItem
    Friend WithEvents mItmDeleteUnselected As System.Windows.Forms.MenuItem
    Friend WithEvents mItmClear As System.Windows.Forms.MenuItem
    Friend WithEvents mItmCamera As System.Windows.Forms.MenuItem
    Friend WithEvents mItmGetCurrent As System.Windows.Forms.MenuItem
    Friend WithEvents mItmGetAll As System.Windows.Forms.MenuItem
    Friend WithEvents mItmRemoteControl As System.Windows.Forms.MenuItem
    Friend WithEvents mItmSplash As System.Windows.Forms.MenuItem
    Friend WithEvents mItmTools As System.Windows.Forms.MenuItem
    Friend WithEvents mItmSpeed As System.Windows.Forms.MenuItem
    Friend WithEvents mItmSpeedCamera As System.Windows.Forms.MenuItem
    Friend WithEvents mItmSpeed115k2 As System.Windows.Forms.MenuItem
    Friend WithEvents mItmToolsSep As System.Windows.Forms.MenuItem
    Friend WithEvents mItmEngineering As System.Windows.Forms.MenuItem
    Friend WithEvents mItmFirstSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mItmFinalTest As System.Windows.Forms.MenuItem
    Friend WithEvents mItmGenerateStartingValues As System.Windows.Forms.MenuItem
    Friend WithEvents mItmResetCounters As System.Windows.Forms.MenuItem
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents grpDownload As System.Windows.Forms.Panel
    Friend WithEvents lblImgNum As System.Windows.Forms.Label
    Friend WithEvents ImgNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnGetCurrent As System.Windows.Forms.Button
    Friend WithEvents btnGetAll As System.Windows.Forms.Button
    Friend WithEvents optStandard As System.Windows.Forms.RadioButton
    Friend WithEvents optQ1Q2 As System.Windows.Forms.RadioButton
    Friend WithEvents lnkCancel As System.Windows.Forms.LinkLabel
    Friend WithEvents progressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgInfo As System.Windows.Forms.Label
    Friend WithEvents pnlScroll As System.Windows.Forms.Panel
    Friend WithEvents thumbPanel As ThumbnailPanel
    Friend WithEvents statusBar As System.Windows.Forms.StatusBar
    Friend WithEvents statusBarComms As System.Windows.Forms.StatusBarPanel
    Friend WithEvents statusBarConnectInfo As System.Windows.Forms.StatusBarPanel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mItmFile = New System.Windows.Forms.MenuItem()
        Me.mItmOpenFile = New System.Windows.Forms.MenuItem()
        Me.mItmOpenFolder = New System.Windows.Forms.MenuItem()
        Me.mItmFileSep = New System.Windows.Forms.MenuItem()
        Me.mItmExit = New System.Windows.Forms.MenuItem()
        Me.mItmImages = New System.Windows.Forms.MenuItem()
        Me.mItmSort = New System.Windows.Forms.MenuItem()
        Me.mItmDeleteSelected = New System.Windows.Forms.MenuItem()
        Me.mItmDeleteUnselected = New System.Windows.Forms.MenuItem()
        Me.mItmClear = New System.Windows.Forms.MenuItem()
        Me.mItmCamera = New System.Windows.Forms.MenuItem()
        Me.mItmGetCurrent = New System.Windows.Forms.MenuItem()
        Me.mItmGetAll = New System.Windows.Forms.MenuItem()
        Me.mItmRemoteControl = New System.Windows.Forms.MenuItem()
        Me.mItmSplash = New System.Windows.Forms.MenuItem()
        Me.mItmTools = New System.Windows.Forms.MenuItem()
        Me.mItmSpeed = New System.Windows.Forms.MenuItem()
        Me.mItmSpeedCamera = New System.Windows.Forms.MenuItem()
        Me.mItmSpeed115k2 = New System.Windows.Forms.MenuItem()
        Me.mItmToolsSep = New System.Windows.Forms.MenuItem()
        Me.mItmEngineering = New System.Windows.Forms.MenuItem()
        Me.mItmFirstSetup = New System.Windows.Forms.MenuItem()
        Me.mItmFinalTest = New System.Windows.Forms.MenuItem()
        Me.mItmGenerateStartingValues = New System.Windows.Forms.MenuItem()
        Me.mItmResetCounters = New System.Windows.Forms.MenuItem()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.grpDownload = New System.Windows.Forms.Panel()
        Me.lblImgNum = New System.Windows.Forms.Label()
        Me.ImgNum = New System.Windows.Forms.NumericUpDown()
        Me.btnGetCurrent = New System.Windows.Forms.Button()
        Me.btnGetAll = New System.Windows.Forms.Button()
        Me.optStandard = New System.Windows.Forms.RadioButton()
        Me.optQ1Q2 = New System.Windows.Forms.RadioButton()
        Me.lnkCancel = New System.Windows.Forms.LinkLabel()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgInfo = New System.Windows.Forms.Label()
        Me.pnlScroll = New System.Windows.Forms.Panel()
        Me.thumbPanel = New ThumbnailPanel()
        Me.statusBar = New System.Windows.Forms.StatusBar()
        Me.statusBarComms = New System.Windows.Forms.StatusBarPanel()
        Me.statusBarConnectInfo = New System.Windows.Forms.StatusBarPanel()
        Me.pnlTop.SuspendLayout()
        Me.grpDownload.SuspendLayout()
        Me.pnlScroll.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmFile, Me.mItmImages, Me.mItmCamera, Me.mItmTools})
        Me.mItmFile.Text = "&File"
        Me.mItmFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmOpenFile, Me.mItmOpenFolder, Me.mItmFileSep, Me.mItmExit})
        Me.mItmOpenFile.Text = "&Open image..."
        Me.mItmOpenFolder.Text = "Open &folder..."
        Me.mItmFileSep.Text = "-"
        Me.mItmExit.Text = "E&xit"
        Me.mItmImages.Text = "&Images"
        Me.mItmImages.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmSort, Me.mItmDeleteSelected, Me.mItmDeleteUnselected, Me.mItmClear})
        Me.mItmSort.Text = "Sort &chronologically"
        Me.mItmDeleteSelected.Text = "Delete &selected"
        Me.mItmDeleteUnselected.Text = "Delete &unselected"
        Me.mItmClear.Text = "C&lear"
        Me.mItmCamera.Text = "&Camera"
        Me.mItmCamera.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmGetCurrent, Me.mItmGetAll, Me.mItmRemoteControl, Me.mItmSplash})
        Me.mItmGetCurrent.Text = "Get &current image"
        Me.mItmGetAll.Text = "Get &images..."
        Me.mItmRemoteControl.Text = "&Remote control..."
        Me.mItmSplash.Text = "&Splash screen..."
        Me.mItmTools.Text = "&Tools"
        Me.mItmTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmSpeed, Me.mItmToolsSep, Me.mItmEngineering, Me.mItmFirstSetup, Me.mItmFinalTest, Me.mItmGenerateStartingValues, Me.mItmResetCounters})
        Me.mItmSpeed.Text = "Image download speed"
        Me.mItmSpeed.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mItmSpeedCamera, Me.mItmSpeed115k2})
        Me.mItmSpeedCamera.Text = "Camera's rate"
        Me.mItmSpeedCamera.RadioCheck = True
        Me.mItmSpeedCamera.Checked = True
        Me.mItmSpeed115k2.Text = "115k2"
        Me.mItmSpeed115k2.RadioCheck = True
        Me.mItmToolsSep.Text = "-"
        Me.mItmEngineering.Text = "&Engineering..."
        Me.mItmFirstSetup.Text = "Camera First &Setup..."
        Me.mItmFinalTest.Text = "Camera &Final Test..."
        Me.mItmGenerateStartingValues.Text = "&Generate Set Starting Values..."
        Me.mItmResetCounters.Text = "Reset &Counters..."
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.grpDownload)
        Me.pnlTop.Controls.Add(Me.lnkCancel)
        Me.pnlTop.Controls.Add(Me.progressBar)
        Me.pnlTop.Controls.Add(Me.lblProgInfo)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Size = New System.Drawing.Size(900, 64)
        '
        'grpDownload
        '
        Me.grpDownload.Controls.Add(Me.lblImgNum)
        Me.grpDownload.Controls.Add(Me.ImgNum)
        Me.grpDownload.Controls.Add(Me.btnGetCurrent)
        Me.grpDownload.Controls.Add(Me.btnGetAll)
        Me.grpDownload.Controls.Add(Me.optStandard)
        Me.grpDownload.Controls.Add(Me.optQ1Q2)
        Me.grpDownload.Location = New System.Drawing.Point(0, 0)
        Me.grpDownload.Size = New System.Drawing.Size(640, 32)
        Me.lblImgNum.Location = New System.Drawing.Point(8, 8)
        Me.lblImgNum.Size = New System.Drawing.Size(50, 20)
        Me.lblImgNum.Text = "Image"
        Me.ImgNum.Location = New System.Drawing.Point(60, 5)
        Me.ImgNum.Size = New System.Drawing.Size(60, 20)
        Me.ImgNum.Minimum = New Decimal(1)
        Me.ImgNum.Maximum = New Decimal(9999)
        Me.ImgNum.Value = New Decimal(1)
        Me.btnGetCurrent.Location = New System.Drawing.Point(130, 4)
        Me.btnGetCurrent.Size = New System.Drawing.Size(130, 24)
        Me.btnGetCurrent.Text = "Get current image"
        Me.btnGetAll.Location = New System.Drawing.Point(265, 4)
        Me.btnGetAll.Size = New System.Drawing.Size(110, 24)
        Me.btnGetAll.Text = "Get images..."
        Me.optStandard.Location = New System.Drawing.Point(390, 6)
        Me.optStandard.Size = New System.Drawing.Size(90, 20)
        Me.optStandard.Text = "Standard"
        Me.optStandard.Checked = True
        Me.optQ1Q2.Location = New System.Drawing.Point(485, 6)
        Me.optQ1Q2.Size = New System.Drawing.Size(90, 20)
        Me.optQ1Q2.Text = "Q1Q2"
        '
        'lnkCancel, progressBar, lblProgInfo
        '
        Me.lnkCancel.Location = New System.Drawing.Point(650, 8)
        Me.lnkCancel.Size = New System.Drawing.Size(60, 20)
        Me.lnkCancel.Text = "Cancel"
        Me.lnkCancel.Visible = False
        Me.progressBar.Location = New System.Drawing.Point(8, 38)
        Me.progressBar.Size = New System.Drawing.Size(300, 18)
        Me.progressBar.Step = 1
        Me.progressBar.Visible = False
        Me.lblProgInfo.Location = New System.Drawing.Point(320, 38)
        Me.lblProgInfo.Size = New System.Drawing.Size(400, 18)
        '
        'pnlScroll, thumbPanel
        '
        Me.pnlScroll.AutoScroll = True
        Me.pnlScroll.Controls.Add(Me.thumbPanel)
        Me.pnlScroll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.thumbPanel.Location = New System.Drawing.Point(0, 0)
        Me.thumbPanel.Size = New System.Drawing.Size(860, 347)
        '
        'statusBar
        '
        Me.statusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.statusBarConnectInfo, Me.statusBarComms})
        Me.statusBar.ShowPanels = True
        Me.statusBarConnectInfo.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.statusBarConnectInfo.MinWidth = 200
        Me.statusBarComms.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        '
        'gui
        '
        Me.ClientSize = New System.Drawing.Size(900, 720)
        Me.Controls.Add(Me.pnlScroll)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.statusBar)
        Me.Menu = Me.mnuMain
        Me.Name = "gui"
        Me.Text = "Fire Viewer"
        Me.pnlTop.ResumeLayout(False)
        Me.grpDownload.ResumeLayout(False)
        Me.pnlScroll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
