''' <summary>
''' One connected iPhone or iPod touch, reached through its AFC service, which serves the device's
''' media area (iTunes_Control, Recordings, Purchases). Paths use "/", and a relative path is taken
''' from the root. One connection serves every thread, so each call holds this object's lock;
''' iPhoneFile takes the same lock.
''' </summary>
Public Class AFCDevice

    Private Const AFCServiceName As String = "com.apple.afc"
    Private _device As IntPtr
    Private _connection As IntPtr
    Private _attributes As Dictionary(Of String, String)

    ''' <summary>
    ''' Connects, starts the AFC service and reads the device's storage information once. A failing
    ''' step throws an IOException whose Source is AFCDeviceConnectionExceptionSource.
    ''' </summary>
    Public Sub New(ByVal device As IntPtr)
        _device = device
        Dim _service As IntPtr
        Dim _info As IntPtr
        Check(MobileDevice.AMDeviceConnect(device), "AMDeviceConnect")
        Check(MobileDevice.AMDeviceStartSession(device), "AMDeviceStartSession")
        Check(MobileDevice.AMDeviceStartService(device, MobileDevice.CFString(AFCServiceName), _service, IntPtr.Zero), "AMDeviceStartService")
        Check(MobileDevice.AMDeviceStopSession(device), "AMDeviceStopSession")
        Check(MobileDevice.AFCConnectionOpen(_service, 0, _connection), "AFCConnectionOpen")
        Check(MobileDevice.AFCDeviceInfoOpen(_connection, _info), "AFCDeviceInfoOpen")
        _attributes = ReadKeyValues(_info)
    End Sub

    Private Shared Sub Check(ByVal status As Integer, ByVal [step] As String)
        If status = 0 Then Exit Sub
        Dim _ex As New IO.IOException("Could not connect to the device: " & [step] & " failed with error 0x" & Hex(status) & ".")
        _ex.Source = PUCoreConstants.AFCDeviceConnectionExceptionSource
        Throw _ex
    End Sub

    ''' <summary>
    ''' The library's handle of the device (am_device).
    ''' </summary>
    Public ReadOnly Property Device() As IntPtr
        Get
            Return _device
        End Get
    End Property

    Friend ReadOnly Property Connection() As IntPtr
        Get
            Return _connection
        End Get
    End Property

    ''' <summary>
    ''' The storage information read at connection: "Model", "FSTotalBytes", "FSFreeBytes".
    ''' </summary>
    Public ReadOnly Property DeviceAttributes() As Dictionary(Of String, String)
        Get
            Return _attributes
        End Get
    End Property

    ''' <summary>
    ''' Makes path absolute ("iTunes_Control/x" is "/iTunes_Control/x").
    ''' </summary>
    Friend Shared Function DevicePath(ByVal path As String) As String
        If path.StartsWith("/") Then Return path
        Return "/" & path
    End Function

    ''' <summary>
    ''' Reads every pair of an AFC key/value list and closes it.
    ''' </summary>
    Private Shared Function ReadKeyValues(ByVal info As IntPtr) As Dictionary(Of String, String)
        Dim _values As New Dictionary(Of String, String)
        Dim _key, _value As IntPtr
        While MobileDevice.AFCKeyValueRead(info, _key, _value) = 0 AndAlso _key <> IntPtr.Zero
            _values(MobileDevice.FromCString(_key)) = MobileDevice.FromCString(_value)
        End While
        MobileDevice.AFCKeyValueClose(info)
        Return _values
    End Function

    ''' <summary>
    ''' The file information of path, or Nothing when it does not exist.
    ''' </summary>
    Private Function FileInfo(ByVal path As String) As Dictionary(Of String, String)
        Dim _info As IntPtr
        SyncLock Me
            If MobileDevice.AFCFileInfoOpen(_connection, MobileDevice.CString(DevicePath(path)), _info) <> 0 Then Return Nothing
            Return ReadKeyValues(_info)
        End SyncLock
    End Function

    Public Function Exists(ByVal path As String) As Boolean
        Return FileInfo(path) IsNot Nothing
    End Function

    Public Function IsDirectory(ByVal path As String) As Boolean
        Dim _info As Dictionary(Of String, String) = FileInfo(path)
        Return _info IsNot Nothing AndAlso _info.ContainsKey("st_ifmt") AndAlso _info("st_ifmt") = "S_IFDIR"
    End Function

    ''' <summary>
    ''' Size and kind of path; False (and nothing set) when it does not exist.
    ''' </summary>
    Public Function GetFileInfo(ByVal path As String, ByRef size As Long, ByRef isDirectory As Boolean) As Boolean
        Dim _info As Dictionary(Of String, String) = FileInfo(path)
        If _info Is Nothing Then Return False
        If _info.ContainsKey("st_size") Then size = CLng(_info("st_size"))
        isDirectory = _info.ContainsKey("st_ifmt") AndAlso _info("st_ifmt") = "S_IFDIR"
        Return True
    End Function

    ''' <summary>
    ''' In bytes; throws FileNotFoundException when path does not exist.
    ''' </summary>
    Public Function FileSize(ByVal path As String) As Long
        Dim _size As Long
        If Not GetFileInfo(path, _size, False) Then Throw New IO.FileNotFoundException("No such file on the device: " & path, path)
        Return _size
    End Function

    ''' <summary>
    ''' The names (not paths) of the files in the folder, or Nothing when it cannot be listed.
    ''' </summary>
    Public Function GetFiles(ByVal path As String) As String()
        Return Listing(path, False)
    End Function

    ''' <summary>
    ''' The names (not paths) of the subfolders, or Nothing when the folder cannot be listed.
    ''' </summary>
    Public Function GetDirectories(ByVal path As String) As String()
        Return Listing(path, True)
    End Function

    Private Function Listing(ByVal path As String, ByVal directories As Boolean) As String()
        Dim _names As New List(Of String)
        Dim _folder As String = DevicePath(path).TrimEnd("/"c) & "/"
        SyncLock Me
            Dim _dir, _entry As IntPtr
            If MobileDevice.AFCDirectoryOpen(_connection, MobileDevice.CString(_folder), _dir) <> 0 Then Return Nothing
            Try
                While MobileDevice.AFCDirectoryRead(_connection, _dir, _entry) = 0 AndAlso _entry <> IntPtr.Zero
                    Dim _name As String = MobileDevice.FromCString(_entry)
                    If _name <> "." AndAlso _name <> ".." Then _names.Add(_name)
                End While
            Finally
                MobileDevice.AFCDirectoryClose(_connection, _dir)
            End Try
        End SyncLock
        Return _names.FindAll(Function(n) IsDirectory(_folder & n) = directories).ToArray()
    End Function

    Public Function CreateDirectory(ByVal path As String) As Boolean
        SyncLock Me
            Return MobileDevice.AFCDirectoryCreate(_connection, MobileDevice.CString(DevicePath(path))) = 0
        End SyncLock
    End Function

    Public Function DeleteFile(ByVal path As String) As Boolean
        SyncLock Me
            Return MobileDevice.AFCRemovePath(_connection, MobileDevice.CString(DevicePath(path))) = 0
        End SyncLock
    End Function

    ''' <summary>
    ''' Copies a device file to a local file (replaced if present); False when either side fails.
    ''' </summary>
    Public Function CopyDeviceFileToLocalPath(ByVal devicePath As String, ByVal localPath As String) As Boolean
        Try
            Using _source As iPhoneFile = iPhoneFile.OpenRead(Me, devicePath), _target As New IO.FileStream(localPath, IO.FileMode.Create)
                _source.CopyTo(_target)
            End Using
            Return True
        Catch ex As IO.IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

End Class
