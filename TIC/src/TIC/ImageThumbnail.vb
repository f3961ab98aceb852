' Builds a clickable thumbnail panel for one captured image: a 320x240 preview, a tick box that
' holds whether the image is selected, and a text block with the image's name, date, time and
' temperatures. The constructor reads the image header and the connected device's display settings
' to decide between Celsius and Fahrenheit text. The panel also wires up a ThumbMenu context menu,
' hover highlighting, file drag acceptance and a right-click zoom window. setImage swaps the image
' later and refreshes the zoom window and any open remote-control form.
Imports TicControlLibrary
Imports Balloon.NET
Imports Balloon.NET.Hooks
Imports System.Resources
Imports System.Reflection
Imports System.Drawing
Imports System.Windows.Forms
Imports Utilities.Conversion

Namespace TIC
Public Class ImageThumbnail

    Private ticImg As TicImage

    Private thumb As PictureBox

    Private tickBox As System.Windows.Forms.CheckBox

    Private thumbMenu As ThumbMenu

    ''' <summary>
    ''' Snapshot of the label text built in the constructor and returned by Info; setImage does not
    ''' rebuild it.
    ''' </summary>
    Private m_info As String
    ''' <summary>
    ''' One zoom window per thumbnail, reused on every right-click and re-initialised by setImage.
    ''' </summary>
    Private imgZoom As New ImageZoom
    Private meOnly As Boolean
    Private balHelp As WindowsHook
    Private bal As BalloonHelp
    Dim LocRM As New ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

    Public Sub New(ByVal ticImg As TicImage, Optional ByVal meOnly As Boolean = False)

        Dim scalingIndicator As String

        ' Celsius is used whenever no connection is open, so an offline thumbnail never asks the
        ' device for its display settings.
        Dim tempUnitsAre As Boolean 'FALSE IS CELSIUS
        'find out what units
        Dim setDisplay As New DisplaySettings

        If ConnectionState.CurrentState = ConnectionState.State.disconnected Then
            tempUnitsAre = False

        Else


            setDisplay = Notify.TicCmdObj.getDisplaySettings(True)

            If setDisplay.TempUnits = DisplaySettings.TEMP_UNITS.FAHRENHEIT Then
                tempUnitsAre = True
            Else
                tempUnitsAre = False
            End If
        End If

        Dim im_lab As New Label
        Dim im_font As New Font("Tahoma", 8, FontStyle.Regular)
        Dim secs, mins, hours As String
        Dim man_hr_str, man_min_str, man_sec_str As String


        ' Must be assigned before the header reads below, which all go through getImage and so
        ' through this field.
        Me.ticImg = ticImg

        Me.meOnly = meOnly

        Me.thumb = New PictureBox

        ' The 240-pixel-high picture at y=15 ends at y=255, leaving the label placed at y=260
        ' inside the 320-pixel-high panel.
        Me.Size = New Size(360, 320)
        Me.thumb.Size = New Size(320, 240)

        Me.thumb.BorderStyle = BorderStyle.FixedSingle
        Me.BorderStyle = BorderStyle.FixedSingle

        Me.BackColor = Color.AliceBlue

        Me.thumb.Image = ticImg.ImageforDisplay
        Me.thumb.Location = New System.Drawing.Point(20, 15)
        Me.thumb.Cursor = Cursors.Hand

        Me.Controls.Add(thumb)

        ' Pads each time part to two digits, so TimeMin 5 becomes "05" while 42 stays "42"; date
        ' parts are not padded.
        If getImage.Header.TimeHours < 10 Then
            man_hr_str = "0"
            Else
            man_hr_str = ""
        End If

        If getImage.Header.TimeMin < 10 Then
            man_min_str = "0"
            Else
            man_min_str = ""
        End If

        If getImage.Header.TimeSecs < 10 Then
            man_sec_str = "0"
            Else
            man_sec_str = ""
        End If

        hours = man_hr_str + getImage.Header.TimeHours.ToString
        mins = man_min_str + getImage.Header.TimeMin.ToString
        secs = man_sec_str + getImage.Header.TimeSecs.ToString


        im_lab.Text = " " & "Name: " & getImage.Name & vbCrLf


        ' The date is written day/month/year with a 24-hour style hh:mm:ss time after it.
        im_lab.Text = im_lab.Text & " " + LocRM.GetString("IMAGE_DATE_TXT") + " " & getImage.Header.DateDays.ToString & "/" & getImage.Header.DateMonths.ToString & "/" & getImage.Header.DateYears.ToString & " " & hours & ":" & mins & ":" & secs & vbCrLf


        If Not tempUnitsAre Then
            scalingIndicator = getImage.Header.SpotTemp.ToString & " ºC"
        Else
            scalingIndicator = Utilities.Conversion.Temperature.celsiusToFahrenheit(getImage.Header.SpotTemp) & " ºF"
        End If

        im_lab.Text = im_lab.Text & " " + LocRM.GetString("IMAGE_SPOT_TEMPERATURE") + " " & scalingIndicator & vbCrLf


        ' Ambient readings below -15 or above 150 are shown as markers, so -20 gives "---" and 151
        ' gives "+++", while -15 and 150 themselves are shown; the check is made on the stored
        ' value before any Fahrenheit conversion.
        If getImage.Header.AmbientTemp < -15 Then
            scalingIndicator = "---"
        ElseIf getImage.Header.AmbientTemp > 150 Then
            scalingIndicator = "+++"
        Else

            If tempUnitsAre = False Then
                scalingIndicator = getImage.Header.AmbientTemp.ToString & " ºC"

            Else
                scalingIndicator = Utilities.Conversion.Temperature.celsiusToFahrenheit(getImage.Header.AmbientTemp).ToString & " ºF"

            End If

        End If

        ' The ambient text is always worked out, but it is only added to the label when the header
        ' says a customer ambient value is present.
        If getImage.Header.customerAmbientPresent = True Then
            im_lab.Text = im_lab.Text & " " + LocRM.GetString("IMAGE_AMBIENT_TEMPERATURE") + " " & scalingIndicator & vbCrLf

        End If

        im_lab.Font = im_font
        im_lab.Size = New Size(180, 70)
        im_lab.Location = New System.Drawing.Point(20, 260)

        m_info = im_lab.Text


        ' The tick box is the only store of the selection state; Selected reads and writes its
        ' Checked value.
        Me.tickBox = New System.Windows.Forms.CheckBox

        Me.tickBox.Checked = False

        tickBox.Cursor = Cursors.Hand


        Me.Controls.Add(tickBox)


        Me.Controls.Add(im_lab)

        ' setContextMenu both keeps the menu in the field and attaches it as this panel's context
        ' menu.
        thumbMenu = New ThumbMenu(Me, meOnly)
        Me.setContextMenu(thumbMenu)


        ' The panel and the picture share the same highlight colours, so the panel stays grey
        ' while the pointer is over either of them.
        AddHandler Me.MouseEnter, AddressOf Me.panelEnter
        AddHandler Me.MouseLeave, AddressOf Me.panelExit

        AddHandler thumb.MouseEnter, AddressOf Me.thumbEnter
        AddHandler thumb.MouseLeave, AddressOf Me.thumbExit


        ' Only a right-button release on the picture acts; see HandleMouseUp.
        AddHandler thumb.MouseUp, AddressOf HandleMouseUp

        AddHandler thumb.DragEnter, AddressOf Me.thumbDragEnter

        AddHandler Me.thumbMenu.Popup, AddressOf Me.MyPopupEventHandler
        Me.AllowDrop = True


    End Sub

    ReadOnly Property Info() As String
        Get
            Return Me.m_info
        End Get
    End Property

    ''' <summary>
    ''' The menu still opens when the image is not ticked; this handler only raises a tray notice,
    ''' with 5000 passed as its display time.
    ''' </summary>
    Private Sub MyPopupEventHandler(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.Selected Then
            GuiFactory.getInstance.getNotifier.showMessage(LocRM.GetString("TRAYNOTIFY_CURRENT_IMAGE_NOT_SELECTED"), LocRM.GetString("TRAY_NOTIFY_HELPER_MSG1"), 5000)
        End If
    End Sub

    ''' <summary>
    ''' Offers every drop effect for file drops and refuses any other kind of dragged data.
    ''' </summary>
    Private Sub thumbDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)

        If (e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.All
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Public Property Selected() As Boolean
        Get
            Return tickBox.Checked

        End Get
        Set(ByVal value As Boolean)
            tickBox.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Releases the image through its own clear and drops the reference before forcing a
    ''' collection; afterwards getImage returns Nothing.
    ''' </summary>
    Public Sub clear()


        ticImg.clear()
        ticImg = Nothing

            System.GC.Collect()

    End Sub
    Public Sub setContextMenu(ByVal thumbMenu As ThumbMenu)

        Me.thumbMenu = thumbMenu
        Me.ContextMenu = thumbMenu

    End Sub


    ''' <summary>
    ''' Replaces the displayed image and re-initialises the zoom window and, when one exists, the
    ''' remote-control form, so both show the new image.
    ''' </summary>
    Public Sub setImage(ByVal ticImg As TicImage)

        Me.ticImg = ticImg
        Me.thumb.Image = ticImg.ImageforDisplay
        Me.imgZoom.initialisePic(Me)

        Dim remote As frmRemoteControl = GuiFactory.getInstance.getRemoteControl


        If remote IsNot Nothing Then
            remote.initialisePic(Me)
        End If
    End Sub

    Public Function getImage() As TicImage

        Return Me.ticImg

    End Function

    Private Sub panelEnter(ByVal sender As Object, ByVal e As System.EventArgs)


        Me.BackColor = Color.LightGray

    End Sub

    Private Sub panelExit(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.BackColor = Color.AliceBlue

    End Sub

    Private Sub thumbEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.BackColor = Color.LightGray

    End Sub


    Private Sub thumbExit(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.BackColor = Color.AliceBlue

    End Sub

    ''' <summary>
    ''' initialisePic runs before Show, so the zoom window always reflects the image held at the
    ''' moment of the click.
    ''' </summary>
    Private Sub HandleMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            imgZoom.initialisePic(Me)

            imgZoom.Show()

        End If

    End Sub

End Class
End Namespace
