Imports System.Runtime.InteropServices

''' <summary>
''' The message of a device notification, numbered as the mobile-device library sends it.
''' </summary>
Public Enum NotificationMessage As Integer
    Connected = 1
    Disconnected = 2
End Enum

''' <summary>
''' What the library hands a DeviceNotificationCallback: the device handle (am_device), the
''' message and the subscription. It belongs to the library and is valid only during the call.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure AMDeviceNotificationCallbackInfo
    Public dev As IntPtr
    Public msg As NotificationMessage
    Public subscription As IntPtr
End Structure

''' <summary>
''' The head of the library's record of a device in DFU or recovery mode; PUCore only passes it on.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure AMRecoveryDevice
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Public unknown0() As Byte
    Public callback As IntPtr
    Public userInfo As IntPtr
End Structure

''' <summary>
''' Called by the library on its own thread when a device connects or disconnects.
''' </summary>
<UnmanagedFunctionPointer(CallingConvention.Cdecl)> _
Public Delegate Sub DeviceNotificationCallback(ByRef info As AMDeviceNotificationCallbackInfo)

''' <summary>
''' Called by the library when a device enters or leaves DFU or recovery mode.
''' </summary>
<UnmanagedFunctionPointer(CallingConvention.Cdecl)> _
Public Delegate Sub DeviceRestoreNotificationCallback(ByRef device As AMRecoveryDevice)
