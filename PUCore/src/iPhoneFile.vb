Imports System.Runtime.InteropServices

''' <summary>
''' A file on an AFC device as a seekable Stream. Reads, writes and seeks go straight to the device
''' (nothing is buffered here), under the AFCDevice's lock.
''' </summary>
Public Class iPhoneFile
    Inherits IO.Stream

    ''' <summary>
    ''' These are the mode values handed to AFCFileRefOpen. _writable is set only for ModeWrite, so
    ''' a stream can read or write but never both.
    ''' </summary>
    Private Const ModeRead As Long = 1
    Private Const ModeWrite As Long = 2
    Private _device As AFCDevice
    Private _handle As Long
    Private _writable As Boolean
    Private _open As Boolean

    Private Sub New(ByVal device As AFCDevice, ByVal path As String, ByVal mode As Long)
        Dim _status As Integer
        ' Every call locks the AFCDevice object itself, so calls from all files on one connection
        ' run one at a time.
        SyncLock device
            _status = MobileDevice.AFCFileRefOpen(device.Connection, MobileDevice.CString(AFCDevice.DevicePath(path)), mode, _handle)
        End SyncLock
        ' Any nonzero open status becomes FileNotFoundException, whatever the cause, and the AFC
        ' code goes into the message. No object is returned in that case.
        If _status <> 0 Then Throw New IO.FileNotFoundException("Could not open " & path & " on the device (AFC error " & _status & ").", path)
        _device = device
        _writable = (mode = ModeWrite)
        _open = True
    End Sub

    Public Shared Function OpenRead(ByVal device As AFCDevice, ByVal path As String) As iPhoneFile
        Return New iPhoneFile(device, path, ModeRead)
    End Function

    ''' <summary>
    ''' Creates the file, or empties it when it exists.
    ''' </summary>
    Public Shared Function OpenWrite(ByVal device As AFCDevice, ByVal path As String) As iPhoneFile
        Return New iPhoneFile(device, path, ModeWrite)
    End Function

    ''' <summary>
    ''' Tell, Seek, SetLength, Read and Write all pass their status through here, which turns a
    ''' nonzero value into an IOException.
    ''' </summary>
    Private Sub Check(ByVal status As Integer)
        If status <> 0 Then Throw New IO.IOException("The device file could not be read or written (AFC error " & status & ").")
    End Sub

    Private Sub CheckOpen()
        If Not _open Then Throw New ObjectDisposedException("iPhoneFile")
    End Sub

    Public Overrides ReadOnly Property CanRead() As Boolean
        Get
            ' The _open test makes CanRead and CanWrite False after Dispose. Read, Write and
            ' SetLength then throw NotSupportedException instead of ObjectDisposedException.
            Return _open AndAlso Not _writable
        End Get
    End Property

    Public Overrides ReadOnly Property CanWrite() As Boolean
        Get
            Return _open AndAlso _writable
        End Get
    End Property

    Public Overrides ReadOnly Property CanSeek() As Boolean
        Get
            Return _open
        End Get
    End Property

    Public Overrides Property Position() As Long
        Get
            ' Nothing is cached, so every get asks the device for the handle's offset through
            ' AFCFileRefTell.
            CheckOpen()
            Dim _position As Long
            SyncLock _device
                Check(MobileDevice.AFCFileRefTell(_device.Connection, _handle, _position))
            End SyncLock
            Return _position
        End Get
        Set(ByVal value As Long)
            Seek(value, IO.SeekOrigin.Begin)
        End Set
    End Property

    ''' <summary>
    ''' Found by seeking to the end and back.
    ''' </summary>
    Public Overrides ReadOnly Property Length() As Long
        Get
            ' The lock is held across all three steps so no other call on the connection can move
            ' things between them. SyncLock is re-entrant on one thread, so the inner locks in
            ' Position and Seek do not block. For example, at offset 100 of a 5000-byte file, the
            ' seek to the end returns 5000, the position goes back to 100, and 5000 is returned.
            SyncLock _device
                Dim _position As Long = Position
                Dim _length As Long = Seek(0, IO.SeekOrigin.End)
                Seek(_position, IO.SeekOrigin.Begin)
                Return _length
            End SyncLock
        End Get
    End Property

    Public Overrides Function Seek(ByVal offset As Long, ByVal origin As IO.SeekOrigin) As Long
        CheckOpen()
        SyncLock _device
            ' The SeekOrigin's numeric value is passed as the whence. Position is read back
            ' afterwards, so Seek returns the new absolute offset whatever origin was used.
            Check(MobileDevice.AFCFileRefSeek(_device.Connection, _handle, offset, CLng(origin)))
            Return Position
        End SyncLock
    End Function

    Public Overrides Sub SetLength(ByVal value As Long)
        If Not CanWrite Then Throw New NotSupportedException("The device file is open for reading.")
        SyncLock _device
            Check(MobileDevice.AFCFileRefSetFileSize(_device.Connection, _handle, value))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads up to count bytes; fewer, or 0 at the end of the file.
    ''' </summary>
    Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        If Not CanRead Then Throw New NotSupportedException("The device file is not open for reading.")
        If count = 0 Then Return 0
        ' _length goes in as the number of bytes asked for. The method returns what the read call
        ' leaves in it, which is 0 at the end of the file.
        Dim _length As UInteger = CUInt(count)
        ' Pinning stops the garbage collector from moving the array while native code uses its
        ' address. Finally releases the pin even when Check throws.
        Dim _pin As GCHandle = GCHandle.Alloc(buffer, GCHandleType.Pinned)
        Try
            SyncLock _device
                ' The address points at buffer(offset), so the bytes land from offset on. An
                ' offset outside the array fails here.
                Check(MobileDevice.AFCFileRefRead(_device.Connection, _handle, Marshal.UnsafeAddrOfPinnedArrayElement(buffer, offset), _length))
            End SyncLock
        Finally
            _pin.Free()
        End Try
        Return CInt(_length)
    End Function

    Public Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
        If Not CanWrite Then Throw New NotSupportedException("The device file is not open for writing.")
        If count = 0 Then Exit Sub
        Dim _pin As GCHandle = GCHandle.Alloc(buffer, GCHandleType.Pinned)
        Try
            SyncLock _device
                ' All count bytes go out in one call, and only the returned status is checked.
                Check(MobileDevice.AFCFileRefWrite(_device.Connection, _handle, Marshal.UnsafeAddrOfPinnedArrayElement(buffer, offset), CUInt(count)))
            End SyncLock
        Finally
            _pin.Free()
        End Try
    End Sub

    ''' <summary>
    ''' Every Write has already reached the device, so there is nothing left to send.
    ''' </summary>
    Public Overrides Sub Flush()
        ' Writes are never held back, so Flush only throws when the stream is closed.
        CheckOpen()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Clearing _open first makes a second Dispose skip the close. The close status is not
        ' checked.
        If _open Then
            _open = False
            SyncLock _device
                MobileDevice.AFCFileRefClose(_device.Connection, _handle)
            End SyncLock
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
