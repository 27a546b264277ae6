''' <summary>
''' Wraps one audio file, either on local disk when no device is given or on a connected device
''' through the AFC device, and exposes it through CopyableFile. Size and modified date are loaded
''' lazily by ReadValues on the first call to Name, Size or LastModified, and are cached once a read
''' succeeds. The copy flags are plain in-memory fields, so they last only as long as this object.
''' </summary>
Public Class AudioRecording
    Implements CopyableFile

    Private _path As String
    Private _size As Long = 0
    Private _valuesRead As Boolean = False
    Private _dateModified As DateTime
    Private _shouldCopy As Boolean = False
    Private _hasCopied As Boolean = False
    Private _afcDevice As PUCore.AFCDevice

    Sub New(ByVal _path As String, ByVal _device As PUCore.AFCDevice)
        Me._path = _path
        _afcDevice = _device
    End Sub

    ''' <summary>
    ''' If any step throws, _valuesRead stays False, so the next Name, Size or LastModified call
    ''' tries again; until then Size returns 0.
    ''' </summary>
    Private Sub ReadValues()
        Try
            If _afcDevice Is Nothing Then
                Dim info As New IO.FileInfo(_path)
                _size = info.Length
                _dateModified = info.LastWriteTime
            Else
                _size = _afcDevice.FileSize(_path)
                ' The device branch reads only the size, so the modified date is the time of the
                ' read, not the file's own time.
                _dateModified = DateTime.Now
            End If
            _valuesRead = True
        Catch ex As Exception
            'exception, do nothing
        End Try
    End Sub

    Public Property HasCopied() As Boolean Implements CopyableFile.HasCopied
        Get
            Return _hasCopied
        End Get
        Set(ByVal value As Boolean)
            _hasCopied = value
        End Set
    End Property

    Public Function Name() As String Implements CopyableFile.Name
        If Not _valuesRead Then ReadValues()

        Dim delimiter As String = "\"
        ' Local paths use backslashes and device paths use forward slashes, so the separator
        ' follows the source.
        If Not _afcDevice Is Nothing Then delimiter = "/"
        ' For "C:\Music\a.mp3" (length 14) the last backslash is at index 8, so the rightmost
        ' 14-9=5 characters give "a.mp3"; with no separator, LastIndexOf gives -1 and the whole
        ' path is returned.
        Return Microsoft.VisualBasic.Right(_path, Len(_path) - (_path.LastIndexOf(delimiter) + 1))
    End Function

    Public Function Path() As String Implements CopyableFile.Path
        Return _path
    End Function

    Public Function ReadStreamToFile() As IO.Stream Implements CopyableFile.ReadStreamToFile
        If _afcDevice Is Nothing Then
            ' FileShare.ReadWrite lets other processes keep the file open for reading or writing
            ' while it is copied; the caller must close the stream.
            Return New IO.FileStream(_path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Else
            Return PUCore.iPhoneFile.OpenRead(_afcDevice, _path)
        End If
    End Function

    Public Property ShouldCopy() As Boolean Implements CopyableFile.ShouldCopy
        Get
            Return _shouldCopy
        End Get
        Set(ByVal value As Boolean)
            _shouldCopy = value
        End Set
    End Property

    Public Function Size() As Long Implements CopyableFile.Size
        If Not _valuesRead Then ReadValues()
        Return _size
    End Function

    Public Function LastModified() As Date Implements CopyableFile.LastModified
        If Not _valuesRead Then ReadValues()
        Return _dateModified
    End Function
End Class
