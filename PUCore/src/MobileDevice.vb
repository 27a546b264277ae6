Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' The native functions of Apple's mobile-device library (iTunesMobileDevice.dll) and the few
''' CoreFoundation string functions its device values need. Every call PUCore makes to a device
''' goes through this class. Status results are 0 on success.
''' </summary>
Public Class MobileDevice

    Private Const MobileDeviceLibrary As String = "iTunesMobileDevice.dll"
    Private Const CoreFoundationLibrary As String = "CoreFoundation.dll"
    Private Const kCFStringEncodingUTF8 As UInteger = &H8000100UI

#Region "Loading"
    ''' <summary>
    ''' Binds every function below, and throws when a library or a function is missing. On
    ''' Windows the folders that Apple's installers record in the registry are searched first.
    ''' </summary>
    Public Shared Sub Initialise()
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Dim _library As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Apple Inc.\Apple Mobile Device Support\Shared", "iTunesMobileDeviceDLL", Nothing)
            Dim _support As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Apple Inc.\Apple Application Support", "InstallDir", Nothing)
            If _library IsNot Nothing Then _library = IO.Path.GetDirectoryName(_library.ToString())
            Environment.SetEnvironmentVariable("PATH", _library & ";" & _support & ";" & Environment.GetEnvironmentVariable("PATH"))
        End If
        Marshal.PrelinkAll(GetType(MobileDevice))
    End Sub
#End Region

#Region "Devices"
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AMDeviceNotificationSubscribe(ByVal callback As DeviceNotificationCallback, ByVal unused0 As UInteger, ByVal unused1 As UInteger, ByVal unused2 As UInteger, ByRef notification As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AMDeviceNotificationUnsubscribe(ByVal notification As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The callbacks are, in order: DFU connect, recovery enter, DFU leave, recovery leave.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AMRestoreRegisterForDeviceNotifications(ByVal dfuConnect As DeviceRestoreNotificationCallback, ByVal recoveryConnect As DeviceRestoreNotificationCallback, ByVal dfuDisconnect As DeviceRestoreNotificationCallback, ByVal recoveryDisconnect As DeviceRestoreNotificationCallback, ByVal unknown0 As UInteger, ByVal userInfo As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AMDeviceConnect(ByVal device As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AMDeviceStartSession(ByVal device As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AMDeviceStopSession(ByVal device As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' serviceName is a CFString ("com.apple.afc"); handle receives the service connection.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AMDeviceStartService(ByVal device As IntPtr, ByVal serviceName As IntPtr, ByRef handle As IntPtr, ByVal unknown As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl, EntryPoint:="AMDeviceCopyValue")> _
    Private Shared Function AMDeviceCopyCFValue(ByVal device As IntPtr, ByVal domain As UInteger, ByVal key As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' A value the device gives about itself ("SerialNumber", "DeviceName", "ProductType"), or ""
    ''' when it gives none. domain 0 is the device's own domain.
    ''' </summary>
    Public Shared Function AMDeviceCopyValue(ByVal device As IntPtr, ByVal domain As UInteger, ByVal key As String) As String
        Dim _value As IntPtr = AMDeviceCopyCFValue(device, domain, CFString(key))
        If _value = IntPtr.Zero Then Return ""
        Try
            Dim _buffer(CFStringGetLength(_value).ToInt32() * 4) As Byte
            If Not CFStringGetCString(_value, _buffer, New IntPtr(_buffer.Length), kCFStringEncodingUTF8) Then Return ""
            Return Encoding.UTF8.GetString(_buffer, 0, Array.IndexOf(_buffer, CByte(0)))
        Finally
            CFRelease(_value)
        End Try
    End Function
#End Region

#Region "AFC"
    ''' <summary>
    ''' conn receives the AFC connection over a started AFC service.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCConnectionOpen(ByVal handle As IntPtr, ByVal ioTimeout As UInteger, ByRef conn As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' A key/value list of the device's storage ("Model", "FSTotalBytes", "FSFreeBytes"), read
    ''' with AFCKeyValueRead.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCDeviceInfoOpen(ByVal conn As IntPtr, ByRef info As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' A key/value list about one path ("st_size", "st_ifmt" of S_IFREG or S_IFDIR); fails when
    ''' the path does not exist.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCFileInfoOpen(ByVal conn As IntPtr, ByVal path As Byte(), ByRef info As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The next pair as C strings owned by the list; key is Zero after the last pair.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCKeyValueRead(ByVal info As IntPtr, ByRef key As IntPtr, ByRef value As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCKeyValueClose(ByVal info As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCDirectoryOpen(ByVal conn As IntPtr, ByVal path As Byte(), ByRef dir As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The next entry name (with "." and ".."), as a C string; Zero after the last.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCDirectoryRead(ByVal conn As IntPtr, ByVal dir As IntPtr, ByRef entry As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCDirectoryClose(ByVal conn As IntPtr, ByVal dir As IntPtr) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCDirectoryCreate(ByVal conn As IntPtr, ByVal path As Byte()) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCRemovePath(ByVal conn As IntPtr, ByVal path As Byte()) As Integer
    End Function

    ''' <summary>
    ''' mode 1 reads, 2 writes (the file is created or truncated), 3 reads and writes.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCFileRefOpen(ByVal conn As IntPtr, ByVal path As Byte(), ByVal mode As Long, ByRef handle As Long) As Integer
    End Function

    ''' <summary>
    ''' length is the room in buffer on the way in and the bytes read on the way out; 0 at the end.
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCFileRefRead(ByVal conn As IntPtr, ByVal handle As Long, ByVal buffer As IntPtr, ByRef length As UInteger) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCFileRefWrite(ByVal conn As IntPtr, ByVal handle As Long, ByVal buffer As IntPtr, ByVal length As UInteger) As Integer
    End Function

    ''' <summary>
    ''' whence 0 is from the start, 1 from the current position, 2 from the end (as SeekOrigin).
    ''' </summary>
    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCFileRefSeek(ByVal conn As IntPtr, ByVal handle As Long, ByVal offset As Long, ByVal whence As Long) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCFileRefTell(ByVal conn As IntPtr, ByVal handle As Long, ByRef position As Long) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCFileRefSetFileSize(ByVal conn As IntPtr, ByVal handle As Long, ByVal size As Long) As Integer
    End Function

    <DllImport(MobileDeviceLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Friend Shared Function AFCFileRefClose(ByVal conn As IntPtr, ByVal handle As Long) As Integer
    End Function
#End Region

#Region "Strings"
    <DllImport(CoreFoundationLibrary, CallingConvention:=CallingConvention.Cdecl, EntryPoint:="__CFStringMakeConstantString")> _
    Private Shared Function CFStringMakeConstantString(ByVal text As Byte()) As IntPtr
    End Function

    <DllImport(CoreFoundationLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Private Shared Function CFStringGetLength(ByVal value As IntPtr) As IntPtr
    End Function

    <DllImport(CoreFoundationLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Private Shared Function CFStringGetCString(ByVal value As IntPtr, ByVal buffer As Byte(), ByVal bufferSize As IntPtr, ByVal encoding As UInteger) As <MarshalAs(UnmanagedType.U1)> Boolean
    End Function

    <DllImport(CoreFoundationLibrary, CallingConvention:=CallingConvention.Cdecl)> _
    Private Shared Sub CFRelease(ByVal value As IntPtr)
    End Sub

    ''' <summary>
    ''' A constant CFString of text; the library keeps it, so it is never released.
    ''' </summary>
    Friend Shared Function CFString(ByVal text As String) As IntPtr
        Return CFStringMakeConstantString(CString(text))
    End Function

    ''' <summary>
    ''' text as the NUL-terminated UTF-8 the AFC functions take.
    ''' </summary>
    Friend Shared Function CString(ByVal text As String) As Byte()
        Return Encoding.UTF8.GetBytes(text & ChrW(0))
    End Function

    ''' <summary>
    ''' The UTF-8 C string at pointer.
    ''' </summary>
    Friend Shared Function FromCString(ByVal pointer As IntPtr) As String
        Dim _length As Integer = 0
        While Marshal.ReadByte(pointer, _length) <> 0
            _length += 1
        End While
        Dim _bytes(_length - 1) As Byte
        Marshal.Copy(pointer, _bytes, 0, _length)
        Return Encoding.UTF8.GetString(_bytes)
    End Function
#End Region

End Class
