Imports System.Runtime.InteropServices

Namespace UsbRegistration

''' <summary>
''' Window messages and event codes of a USB device change, as Notify.WndProc reads them.
''' </summary>
Public Enum USBEventCodes
    WM_DEVICECHANGE = &H219
    DBT_DEVICEARRIVAL = &H8000
    DBT_DEVICEREMOVECOMPLETE = &H8004
End Enum

''' <summary>
''' Registers a window for the device-change messages of every device interface (device type 5,
''' the type Notify acts on), so the camera's arrival and removal reach Notify.WndProc.
''' </summary>
Public Class SilabsReg

    Private Const DBT_DEVTYP_DEVICEINTERFACE As Integer = 5
    Private Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = 0
    Private Const DEVICE_NOTIFY_ALL_INTERFACE_CLASSES As Integer = 4

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        Public dbcc_classguid As Guid
        Public dbcc_name As Short
    End Structure

    Private Declare Function RegisterDeviceNotification Lib "user32.dll" Alias "RegisterDeviceNotificationA" (ByVal hRecipient As IntPtr, ByRef notificationFilter As DEV_BROADCAST_DEVICEINTERFACE, ByVal flags As Integer) As IntPtr

    Public Shared Sub RegisterHidNotification(ByVal handle As IntPtr)
        Dim filter As New DEV_BROADCAST_DEVICEINTERFACE
        filter.dbcc_size = Marshal.SizeOf(filter)
        filter.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
        If RegisterDeviceNotification(handle, filter, DEVICE_NOTIFY_WINDOW_HANDLE Or DEVICE_NOTIFY_ALL_INTERFACE_CLASSES) = IntPtr.Zero Then
            TIC.Log.write("RegisterDeviceNotification failed")
        End If
    End Sub

End Class

End Namespace
