Imports Utilities
Imports UsbRegistration

Namespace TIC
''' <summary>
''' Hidden tray form. It receives the window messages for USB device changes, owns the USB link
''' objects, and reports the connection state by balloon, status bar and icon.
''' </summary>
Public Class Notify
    Inherits System.Windows.Forms.Form

    Private usbConn As UsbConnection
    Private usbIO As UsbIOWrapper
    ''' <summary>
    ''' Shared, so other classes can send commands through Notify.TicCmdObj. It stays Nothing until
    ''' connect has run.
    ''' </summary>
    Shared cmd As TicCommands
    Private m_enableUSBEventListener As Boolean = True
    Private LocRM As New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Register with the SiLabs driver for events
        Dim handle As IntPtr = New IntPtr(Me.Handle.ToInt32())
        ' Reading Me.Handle creates the window handle, so the driver has a window to post device
        ' events to.
        SilabsReg.RegisterHidNotification(handle)

    End Sub

#End Region

    ' Property that exposes USB EventListener
    Public Property EnableUSBListener()
        Get
            Return m_enableUSBEventListener
        End Get
        Set(ByVal Value)
            m_enableUSBEventListener = Value
        End Set
    End Property

    Public Shared ReadOnly Property TicCmdObj() As TicCommands
        Get
            Return cmd
        End Get
    End Property

    Public ReadOnly Property USBWrapperObj() As UsbIOWrapper
        Get
            Return usbIO
        End Get
    End Property

    Public ReadOnly Property USBConnectionObj() As UsbConnection
        Get
            Return usbConn
        End Get
    End Property

    Private Sub Notify_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form only exists to receive messages and host the tray icon, so it is never shown.
        Me.Hide()
        ' Connect the NotifyIcon context menu to the application
        Me.notifyIcon.ContextMenu = Me.contextMenu
    End Sub

    ''' <summary>
    ''' Builds a new USB link and checks the camera identity. ondeviceNotify is True when the call
    ''' comes from a plug-in event. It decides whether a disconnect balloon is shown.
    ''' </summary>
    Public Sub connect(ByVal ondeviceNotify As Boolean)
        Dim model_registry, hw_version As Integer
        Dim cameraVersionInfo As ArrayList
        Dim badBaseModel As Boolean = False
        Dim localParams As New DSPParameters
        Dim disp As DisplaySettings = New DisplaySettings
        Try
            ' Change the mouse icon to hour glass
            Me.Cursor = Cursors.WaitCursor
            ' The link before this one lets its handle go first; a handle the eeprom calls have
            ' already closed cannot be closed again and is left.
            Try
                If Not (usbIO Is Nothing) Then usbIO.dispose()
            Catch ex As SiLabsException
            End Try
            usbConn = New UsbSiLabs()
            usbIO = New UsbIOWrapper(usbConn)
            Notify.cmd = New TicCommands(usbIO)

            ' The port settings must be in place before the first command,
            ' getCameraUSBIdentification, is sent.
            usbIO.setBaud(115200)
            usbIO.setLineControl(2048)

            usbIO.SetFlowControl(0, 0, 0, 0, 0, 0)


            cameraVersionInfo = Notify.cmd.getCameraUSBIdentification()
            ' Build the model and hardware versions
            model_registry = CInt(cameraVersionInfo(0))
            ' Joins two reply bytes into one value, high byte first. Example: 1 and 2 give 258.
            model_registry = model_registry << 8 Or cameraVersionInfo(1)
            hw_version = CInt(cameraVersionInfo(2))
            hw_version = hw_version << 8 Or cameraVersionInfo(3)

            'reset the model
            TicBuild.Config.model = ""

            If usbConn.eepromGetVendorID() = "0x0FD3" Then
                If usbConn.eepromGetProductID() = "0x0103" Then
                    TicBuild.Config.model = "P7150"
                Else
                    badBaseModel = True
                End If
            Else
                badBaseModel = True
            End If

            ' An unknown VID/PID shows both IDs on the status bar. It is then thrown as not-found,
            ' so the catch below treats it like an absent device.
            If badBaseModel = True Then

                ' Modify the status bar
                GuiFactory.getInstance().statusBarComms.Text = "VID = " & usbConn.eepromGetVendorID() & " PID = " & usbConn.eepromGetProductID()
                Throw New SiLabsException(SiLabsException.Reason.SI_DEVICE_NOT_FOUND)
            End If

            'Modify the status bar
            GuiFactory.getInstance().statusBarComms.Text = ""

            ' Set the baud rate for image download.
            getImageDownloadBaudRate()

            'Enable camera controls
            GuiFactory.getInstance().EnableCameraFeatures(True, True)

            cameraVersionInfo.Clear()

        Catch ex As SiLabsException
            ' Still Nothing if the exception happened before the identification reply came back.
            If (cameraVersionInfo Is Nothing) Then
            Else
                cameraVersionInfo.Clear()
            End If

            ' Only failures set ConnectionState here. Exceptions that are not SiLabsException are
            ' not caught, but Finally still runs.
            Select Case ex.getReason
                Case SiLabsException.Reason.SI_DEVICE_NOT_FOUND
                    ' A camera that was opened but not recognised is closed again.
                    If Not (usbIO Is Nothing) Then usbIO.dispose()
                    ConnectionState.CurrentState = ConnectionState.State.disconnected
                    GuiFactory.getInstance().EnableCameraFeatures(False, True)
                Case SiLabsException.Reason.READ_TIME_OUT
                    ConnectionState.CurrentState = ConnectionState.State.connected_no_response
                Case Else
                    ConnectionState.CurrentState = ConnectionState.State.problem
            End Select
        Finally
            'Modify the status Icon
            setstatusConnectInfo(ondeviceNotify)
            ' Change the mouse icon back
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing unless the state is connected.
    ''' </summary>
    Public Sub disconnect()
        Dim ballonMsg As New TicControlLibrary.NotifyBalloon
        If ConnectionState.CurrentState = ConnectionState.State.connected Then
            Try
                Me.Cursor = Cursors.WaitCursor
                If (usbIO Is Nothing) Then
                Else
                    usbIO.dispose()
                End If
                TicBuild.Config.model = ""

                'reset status icon
                setstatusConnectInfo(True)
                Me.Refresh()

                ' Change the mouse back
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Updates the balloon, the status bar text and the icon from ConnectionState.CurrentState.
    ''' Image 1 is used only when connected and image 2 only for a driver problem.
    ''' </summary>
    Private Sub setstatusConnectInfo(ByVal ondeviceNotify As Boolean)

        Dim tmpIcon As Bitmap
        Select Case ConnectionState.CurrentState

            Case ConnectionState.State.connected
                Dim DisplaySettingsObj As DisplaySettings = TicCmdObj.getDisplaySettings(True)
                If DisplaySettingsObj.P7040CameraAuthorisation Then
                    System.Windows.Forms.MessageBox.Show("Camera not supported..! The application needs to close" & vbCrLf _
                                                                 & vbCrLf & "apologies for any inconveniences caused.", "Camera Detected", System.Windows.Forms.MessageBoxButtons.OK, _
                                                                           System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                    Application.Exit()
                End If
                showMessage("" & LocRM.GetString("ApplicationName"), LocRM.GetString("CAMERA_CONNECTED"), 5000)
                'Modify the status bar
                GuiFactory.getInstance().statusBarConnectInfo.Text = LocRM.GetString("CAMERA_CONNECTED")
                'enable/disable the page
                GuiFactory.getInstance().EnableCameraFeatures(True, True)
                tmpIcon = New Bitmap(Me.imageList.Images(1))
            Case ConnectionState.State.connected_no_response
                'Disable controls
                GuiFactory.getInstance().EnableCameraFeatures(False, False)
                showMessage("" & LocRM.GetString("ApplicationName"), LocRM.GetString("NO_CAMERA_RESPONSE"), 5000)
                'Modify the status bar
                GuiFactory.getInstance().statusBarConnectInfo.Text = LocRM.GetString("NO_CAMERA_RESPONSE")
                tmpIcon = New Bitmap(Me.imageList.Images(0))
            Case ConnectionState.State.disconnected
                'Disable controls
                GuiFactory.getInstance().EnableCameraFeatures(False, False)
                ' The balloon is shown only for device events, so a startup connect with no camera
                ' stays quiet.
                If ondeviceNotify Then
                    showMessage("" & LocRM.GetString("ApplicationName"), LocRM.GetString("CAMERA_DISCONNECTED"), 5000)
                End If

                'Modify the status bar
                GuiFactory.getInstance().statusBarConnectInfo.Text = LocRM.GetString("CAMERA_DISCONNECTED")
                tmpIcon = New Bitmap(Me.imageList.Images(0))
            Case ConnectionState.State.problem
                'Disable controls
                GuiFactory.getInstance().EnableCameraFeatures(False, False)
                showMessage("" & LocRM.GetString("ApplicationName") & " - " & LocRM.GetString("USB_DRIVER_PROBLEM"), LocRM.GetString("DRIVER_PROBLEM_HELPER"), 5000)
                'Modify the status bar
                GuiFactory.getInstance().statusBarConnectInfo.Text = LocRM.GetString("USB_DRIVER_PROBLEM")
                tmpIcon = New Bitmap(Me.imageList.Images(2))
            Case ConnectionState.State.virtual_com
                showMessage("" & LocRM.GetString("ApplicationName"), LocRM.GetString("CameraVirtualCOM"), 5000)
                'Modify the status bar
                GuiFactory.getInstance().statusBarConnectInfo.Text = LocRM.GetString("CameraVirtualCOM")
                tmpIcon = New Bitmap(Me.imageList.Images(0))
        End Select

        ' Every state case above must assign tmpIcon before this line uses it. The panel keeps a
        ' copy of the icon, so the handle and the bitmap are let go.
        Dim iconHandle As IntPtr = tmpIcon.GetHicon()
        GuiFactory.getInstance().statusBarConnectInfo.Icon = CType(Icon.FromHandle(iconHandle).Clone(), Icon)
        DestroyIcon(iconHandle)
        tmpIcon.Dispose()
    End Sub

    'Added this override because we want to listen to the usb
    'device lists.
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim eventType As Integer
        Dim inOutFlag As Boolean = False
        ' The base handler runs first, so normal message processing happens whatever the listener
        ' setting is.
        MyBase.WndProc(m)
        ' Listen for operating system USB-Events which indicate when USB PNP devices go in and out 
        If m.Msg = CInt(USBEventCodes.WM_DEVICECHANGE) And _
            m_enableUSBEventListener = True Then

            Select Case (m.WParam.ToInt32())
                Case USBEventCodes.DBT_DEVICEARRIVAL
                    ' The device type sits at offset 4 of the broadcast header, after its 4-byte
                    ' size field. Only type 5 is acted on, so other device classes are ignored.
                    eventType = System.Runtime.InteropServices.Marshal.ReadInt32(m.LParam, 4)
                    If eventType = 5 Then
                        '  Connect to the image engine
                        Connect(True)
                    End If
                Case USBEventCodes.DBT_DEVICEREMOVECOMPLETE
                    ' Reads the device type from the LPARAM received from the event
                    ' see dbch_devicetype functions for details
                    eventType = System.Runtime.InteropServices.Marshal.ReadInt32(m.LParam, 4)
                    If eventType = 5 Then
                        disconnect()
                    End If
            End Select
        End If

    End Sub

    Private Sub mItmAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mItmAbout.Click
        Dim frmAbout_Notify As New frmAbout(False)
        frmAbout_Notify.ShowDialog()
    End Sub


    ''' <summary>
    ''' time is in milliseconds.
    ''' </summary>
    Public Sub showMessage(ByVal title As String, ByVal content As String, Optional ByVal time As Integer = 5000)
        Dim ballonMsg As New TicControlLibrary.NotifyBalloon
        ballonMsg.showNotifyBalloon(notifyIcon, title, content, time, TicControlLibrary.NotifyBalloon.BalloonMessageTypes.Info)
    End Sub

    Public Sub getImageDownloadBaudRate()

        ' Get the baud rate for image download
        GuiFactory.getInstance().queryImageDownloadBaudRate()

        ' If the baud rate is expected - 300 baud we must set the baud rate and turn bypass off
        If TicBuild.Config.imageDownloadBaudRate = 300 Then
            usbIO.getBaudRateconfig()
        End If
    End Sub

End Class
End Namespace
