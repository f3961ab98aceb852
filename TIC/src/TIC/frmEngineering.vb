' Declares the state and control fields of a Windows Forms dialog that inherits from Form. A few
' private fields hold working data: a point, a reference to a log-view form, display settings, two
' data tables and a cursor position. The rest are Friend WithEvents references to labels, tab
' pages, group boxes, check boxes, buttons, panels, spinners and voltage trackers. Option Explicit
' On makes every variable need a declaration, so a misspelt name fails at compile time.
Option Explicit On 

Imports System
Imports System.Threading
Imports System.IO
Imports Utilities
Imports System.Drawing.Imaging
Imports System.IO.Path
Imports System.Xml.Serialization


Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as the Point structure's default value, with both coordinates zero, until it is
    ''' assigned.
    ''' </summary>
    Private pixelLocation As Point
    ''' <summary>
    ''' The field and its type share the name frmViewLog, which VB allows. It stays Nothing until an
    ''' instance is assigned, so it must be checked before use.
    ''' </summary>
    Private frmViewLog As frmViewLog
    ''' <summary>
    ''' A Const with no access modifier inside a class is Private in VB, and the compiler
    ''' substitutes the value 2 wherever it is used.
    ''' </summary>
    Const DYNAMIC_RATE_STEPS As Integer = 2
    ' File types
    Private Const INIFILE As String = "Initialisation files"
    ''' <summary>
    ''' Typed as IContainer, so it can hold components that need disposing along with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Private settings As DisplaySettings
    ''' <summary>
    ''' One declaration creates two separate DataTable fields. Both are Nothing until assigned, so
    ''' reading rows from either one first raises a NullReferenceException.
    ''' </summary>
    Private killPixelTable, deadPixelTable As DataTable
    ''' <summary>
    ''' An enum field starts at the underlying value zero, whether or not CURSOR_POSITION names a
    ''' member with that value.
    ''' </summary>
    Private curCursorDirection As CURSOR_POSITION
    ''' <summary>
    ''' WithEvents lets methods with a Handles clause bind to whatever control this field holds.
    ''' Assigning a new control to the field detaches those handlers from the old one and attaches
    ''' them to the new one.
    ''' </summary>
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbTextColour As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each tab page only appears once it is added to a TabControl's TabPages collection.
    ''' </summary>
    Friend WithEvents tabSystem As System.Windows.Forms.TabPage
    Friend WithEvents tabDSP As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cmbColourThemes As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents tabMode As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tabCalibration As System.Windows.Forms.TabPage
    Friend WithEvents tabTemp As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A CheckBox reports its state through Checked, or CheckState when three states are allowed,
    ''' and raises CheckedChanged when that state changes.
    ''' </summary>
    Friend WithEvents chMPEG4StreamingVideo As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox37 As System.Windows.Forms.GroupBox
    Friend WithEvents ch_use_correction_tables As System.Windows.Forms.CheckBox
    Friend WithEvents ch_enable_dead_pixel_correction As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSouth As System.Windows.Forms.Panel
    Friend WithEvents pnlEast As System.Windows.Forms.Panel
    Friend WithEvents pnlWest As System.Windows.Forms.Panel
    Friend WithEvents pnlMoveCursor As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnKillPixel As System.Windows.Forms.Button
    ''' <summary>
    ''' Uses the older ContextMenu class, so its entries must be MenuItem objects like mnuRestore
    ''' and mnuGoTo below, not ToolStrip items.
    ''' </summary>
    Friend WithEvents pixelContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRestore As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGoTo As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' NumericUpDown holds a Decimal value clamped between its Minimum and Maximum, so code that
    ''' needs an Integer must convert it.
    ''' </summary>
    Friend WithEvents numRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents numCols As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These five reset check boxes sit beside the btnResetRecords button.
    ''' </summary>
    Friend WithEvents chResetHumidity As System.Windows.Forms.CheckBox
    Friend WithEvents chResetHeatsink As System.Windows.Forms.CheckBox
    Friend WithEvents chResetInternal As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chResetAmbient As System.Windows.Forms.CheckBox
    Friend WithEvents chResetCounter As System.Windows.Forms.CheckBox
    Friend WithEvents btnResetRecords As System.Windows.Forms.Button
    ''' <summary>
    ''' Being RichTextBox controls, the build and error status boxes can hold formatted text.
    ''' </summary>
    Friend WithEvents txtBuildStatus As System.Windows.Forms.RichTextBox
    Friend WithEvents btnResetMicro As System.Windows.Forms.Button
    Friend WithEvents btnBootloader As System.Windows.Forms.Button
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chDspReset As System.Windows.Forms.CheckBox
    Friend WithEvents tabNetwork As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents btnStreamingVideo As System.Windows.Forms.Button
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents txtErrorStatus As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' These fields are typed from TicControlLibrary rather than System.Windows.Forms, so their
    ''' behaviour is defined by that library.
    ''' </summary>
    Friend WithEvents numVfid As TicControlLibrary.VoltageTracker
    Friend WithEvents numVSkimming As TicControlLibrary.VoltageTracker
    Friend WithEvents numPeltier_set_point As TicControlLibrary.VoltageTracker
    Friend WithEvents numUlis_30deg_ref_val As TicControlLibrary.VoltageTracker
    ''' <summary>
    ''' Four dynamic-rate spinners are declared here, numbered 1 to 4.
    ''' </summary>
    Friend WithEvents numDynCalRate1 As TicControlLibrary.TicSpinner
    Friend WithEvents numDynCalRate2 As TicControlLibrary.TicSpinner
    Friend WithEvents numDynCalRate3 As TicControlLibrary.TicSpinner
    Friend WithEvents numDynCalRate4 As TicControlLibrary.TicSpinner
    Friend WithEvents numSpatialFilterMode As TicControlLibrary.TicSpinner
    Friend WithEvents numTemporalFilterMode As TicControlLibrary.TicSpinner
    Friend WithEvents numGammaFilterMode As TicControlLibrary.TicSpinner
    Friend WithEvents grpPixCorrection As System.Windows.Forms.GroupBox
    Friend WithEvents grpEdit As System.Windows.Forms.GroupBox
    Friend WithEvents btnReview As System.Windows.Forms.Button
    ''' <summary>
    ''' Two more voltage trackers, told apart only by the trailing digit 0 or 1.
    ''' </summary>
    Friend WithEvents FidMode0 As TicControlLibrary.VoltageTracker
    Friend WithEvents FidMode1 As TicControlLibrary.VoltageTracker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox


End Class
End Namespace
