' Builds the engineering-mode form, and its layout depends on the camera model read from
' Utilities.TicBuild.Config.model. The constructor empties the engineering tab control and re-adds
' the tab pages in a fixed order. For the three TECless models (P7150, P7050, P7040) it also
' inserts the TECless tab, moves controls relative to their group boxes, and hides the Mode 3
' controls. For other models it hides the per-mode gain combo boxes instead. If no camera command
' object exists, the whole tab control is disabled after layout, but the form is still fully
' built.
Imports TicControlLibrary.TicButton
Imports System.Math
Imports Balloon.NET.BalloonHelp
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form
#Region "Global Variables"

#Region "Classes"
    Dim common As New commonCalls
    Dim rtc As New Utilities.Time.Rtc
#End Region

#Region "Variables"
    Dim wasDisconnected As Boolean = False
    Dim userEnabledHistogram As Boolean = False
    Dim loadIPaddress As Boolean = True

    'String Constants
    Dim modessettingsfile As String = gui.WorkingDir & "\TEClessModesSettings.csv"
    ''' <summary>
    ''' The data file paths are built when the form is instantiated, so they use whatever
    ''' gui.WorkingDir holds at that moment.
    ''' </summary>
    Dim testdatafile As String = gui.WorkingDir & "\TEClessTestData.csv"
    Dim testDataBackUpFile As String = gui.WorkingDir & "\TEClessTestDataBackup.csv"
    ''' <summary>
    ''' The header is two CSV rows ending in vbCrLf: column names, then a units row. The 14 named
    ''' columns are followed by Sample 1 to Sample 64.
    ''' </summary>
    Dim csvHeader As String = "Date,Time,Vfid,Vskim,Tint,Vheat,Humidity,Tamb,Tsens,Tshut,Tspot,PixMin,PixMax,PixMean,Sample 1,Sample 2,Sample 3,Sample 4,Sample 5,Sample 6,Sample 7,Sample 8,Sample 9,Sample 10,Sample 11,Sample 12,Sample 13,Sample 14,Sample 15,Sample 16,Sample 17,Sample 18,Sample 19,Sample 20,Sample 21,Sample 22,Sample 23,Sample 24,Sample 25,Sample 26,Sample 27,Sample 28,Sample 29,Sample 30,Sample 31,Sample 32,Sample 33,Sample 34,Sample 35,Sample 36,Sample 37,Sample 38,Sample 39,Sample 40,Sample 41,Sample 42,Sample 43,Sample 44,Sample 45,Sample 46,Sample 47,Sample 48,Sample 49,Sample 50,Sample 51,Sample 52,Sample 53,Sample 54,Sample 55,Sample 56,Sample 57,Sample 58,Sample 59,Sample 60,Sample 61,Sample 62,Sample 63,Sample 64" & vbCrLf & "dd-mm-yy,hh:mm:ss,mV,mV,clocks,mV,%RH,degC,degC,degC,degC,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts,counts" & vbCrLf
#End Region

#Region "string references for Resource Manager"

    ''' <summary>
    ''' Strings are looked up under the base name "TIC.LanguageStrings" in the assembly that
    ''' contains the gui type.
    ''' </summary>
    Dim LocRM As New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(TIC.gui).Assembly)

#End Region

#Region "Properties"
    Dim lastTabPixelCorrection As Boolean = False
    Dim previousRow As Integer = -1
#End Region

#Region "Balloon Help"
    ''' <summary>
    ''' Declared WithEvents so that event handlers elsewhere in the class can be wired to this
    ''' tooltip with Handles.
    ''' </summary>
    Dim WithEvents ToolTip As New System.Windows.Forms.ToolTip
    Dim firstLoad As Boolean = True

#End Region

#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Only these three model strings select the TECless layout. The same three-way test is
        ' repeated at two later points and must be kept in step with this one.
        If (Utilities.TicBuild.Config.model = "P7150") Or (Utilities.TicBuild.Config.model = "P7050") Or (Utilities.TicBuild.Config.model = "P7040") Then
            Me.Text = "Engineering Mode - TECless"
            ' The width is fixed at 808 and the designer height is kept.
            Me.Size = New Size(808, Me.Size.Height)
        Else
            Me.Text = "Engineering Mode - NORMAL"
        End If


        '
        ' TabEngineering
        '
        engineeringTab.Controls.Clear()
        ' Tab pages appear in the order they are added after the Clear, so the Add calls below set
        ' the visible tab order.
        engineeringTab.Controls.Add(Me.tabCalibration)
        If (Utilities.TicBuild.Config.model = "P7150") Or (Utilities.TicBuild.Config.model = "P7050") Or (Utilities.TicBuild.Config.model = "P7040") Then 'TECless
            engineeringTab.Controls.Add(Me.tabTECless)
            grpInt.Visible = False
            lblPeltierSetPoint.Text = "Heater Set Point (mV)"
            'modify display for TECless - move dynamic cal controls to calibration tab
            grpGainTECless.Location = New Point((grpCalVolts.Location.X + grpInt.Location.X), (grpCalVolts.Location.Y + grpInt.Location.Y))
            grpGainTECless.BringToFront()


            grpCalVolts.ContextMenu = cntMnuPreviewAllModesSettings
            ' The preview label sits 184 right and 8 down from grpCalVolts's corner and is brought
            ' to the front so the group box does not cover it.
            lblPreviewAllModesSettings.Location = New Point(grpCalVolts.Location.X + 184, grpCalVolts.Location.Y + 8)
            lblPreviewAllModesSettings.BringToFront()

            btnDisplayHistogram.Size = New Size(btnDisplayHistogram.Width, 40)
            ' The remove button copies the display button's width and its new 40-pixel height, so
            ' this line must run after the previous one.
            btnRemoveHistogram.Size = New Size(btnDisplayHistogram.Width, btnDisplayHistogram.Height)


            ' The histogram limit controls are placed relative to grpStatusHistogram. With the
            ' group at (0,0), the low label is at (50,88), its numeric box at (50,108), the high
            ' label at (136,88), its box at (136,108), and the apply button at (50,138).
            lblLowLimit.Location = New Point(grpStatusHistogram.Location.X + 50, grpStatusHistogram.Location.Y + 88)
            numLowLimit.Location = New Point(lblLowLimit.Location.X, lblLowLimit.Location.Y + 20)

            lblLowLimit.BringToFront()
            numLowLimit.BringToFront()

            lblHighLimit.Location = New Point(lblLowLimit.Location.X + 86, lblLowLimit.Location.Y)
            numHighLimit.Location = New Point(lblHighLimit.Location.X, lblHighLimit.Location.Y + 20)

            lblHighLimit.BringToFront()
            numHighLimit.BringToFront()

            btnApplyHistogramLimits.Location = New Point(numLowLimit.Location.X, numLowLimit.Location.Y + 30)
            btnApplyHistogramLimits.BringToFront()


            btnUpdateDynCalRate.Size = New Size(btnUpdateDynCalRate.Width, 40)
            ' The calibrate button takes the update-rate button's size after that button has been
            ' resized to 40 pixels high.
            btnDynamicCal.Size = New Size(btnUpdateDynCalRate.Width, btnUpdateDynCalRate.Height)

            grpDynamicCal.Size = New Size(grpDynamicCal.Size.Width, 136)
            ' The boresight group is placed at y=160, just below the dynamic calibration group
            ' after it has been shortened to 136 pixels.
            grpCalibrateBoresight.Location = New Point(grpDynamicCal.Location.X, 160)


        Else
            engineeringTab.Controls.Remove(Me.tabTECless)
            grpInt.Visible = True
            grpCalVolts.ContextMenu = Nothing
        End If
        engineeringTab.Controls.Add(Me.tabTimeDate)
        engineeringTab.Controls.Add(Me.tabDisplaySettings)
        engineeringTab.Controls.Add(Me.tabDSP)
        engineeringTab.Controls.Add(Me.tabPixel)
        engineeringTab.Controls.Add(Me.tabMode)
        If (Utilities.TicBuild.Config.model = "P7150") Or (Utilities.TicBuild.Config.model = "P7050") Or (Utilities.TicBuild.Config.model = "P7040") Then 'TECless
            'modify display for TECless model
            grpInt0.Text = "Gain"
            ' The write button moves up 20 pixels and loses 40 pixels of height, so its bottom
            ' edge moves up by 20.
            btnModeWrite.Location = New Point(btnModeWrite.Location.X, btnModeWrite.Location.Y - 20)
            btnModeWrite.Size = New Size(btnModeWrite.Size.Width, btnModeWrite.Size.Height - 40)
            rdShort_int_mode_0.Visible = False
            rdLong_int_mode_0.Visible = False
            ' A gain combo box takes the place of each mode's hidden short/long radio pair. Mode 0
            ' is offset 40 down, while modes 1 and 2 are offset 20 down.
            cmbGainMode0ModesTab.Location = New Point(grpInt0.Location.X + 50, grpInt0.Location.Y + 40)
            cmbGainMode0ModesTab.BringToFront()
            rdShort_int_mode_1.Visible = False
            rdLong_int_mode_1.Visible = False
            cmbGainMode1ModesTab.Location = New Point(grpInt1.Location.X + 50, grpInt1.Location.Y + 20)
            cmbGainMode1ModesTab.BringToFront()
            rdShort_int_mode_2.Visible = False
            rdLong_int_mode_2.Visible = False
            cmbGainMode2ModesTab.Location = New Point(grpInt2.Location.X + 50, grpInt2.Location.Y + 20)
            cmbGainMode2ModesTab.BringToFront()

            'hide Mode 3 and Overdrive backup Mode
            grpMode3.Visible = False
            grpInt3.Visible = False
            grpBias3.Visible = False

        Else
            cmbGainMode0ModesTab.Visible = False
            cmbGainMode1ModesTab.Visible = False
            cmbGainMode2ModesTab.Visible = False
        End If


        engineeringTab.Controls.Add(Me.tabNetwork)
        engineeringTab.Controls.Add(Me.tabTemp)
        engineeringTab.Controls.Add(Me.tabSystem)

        cmbModeChange.SelectedItem = 0

        ' With no command object, a warning is shown and every tab is disabled. Construction
        ' continues, so the tooltips and context menus are still set up.
        If Notify.TicCmdObj Is Nothing Then
            'disable GUI functions here using TicCmdObj as test
            MsgBox("Camera not connected." & Chr(13) & Chr(10) & "Functionality Disabled.", MsgBoxStyle.Exclamation, "Caught Exception")
            engineeringTab.Enabled = False 'disable TabConfig tab

        End If

        ToolTip.SetToolTip(killPixDataGrid, "Select to restore Pixel")
        ToolTip.SetToolTip(pnlMoveCursor, "Use the Arrows to move the on Camera Cursor")

        'restore kill row context menu
        killPixDataGrid.ContextMenu = pixelContextMenu

        'change cursor on engineering tab to context menu
        engineeringTab.ContextMenu = Me.ContextMenu
    End Sub

    ''' <summary>
    ''' Designer-managed components are disposed only on an explicit Dispose. The base form is
    ''' disposed in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Windows Form Designer generated code"
#End Region

End Class
End Namespace
