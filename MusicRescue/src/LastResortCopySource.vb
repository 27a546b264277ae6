' Scans an iPod's music folder into a flat array of LastResortCopyFile entries, reaching the
' folder either through an AFC device provider or through a mounted file system path, and then
' copies every entry into one destination folder. Scan and Copy each start a background thread,
' ThreadedScan or ThreadedCopy, which reports progress through the window's InterfaceUpdate and
' asks the user questions through TaskDialogResult. Copy works on whatever array the last Scan
' filled, so a scan must come first. Work stops when either the window's ShouldCancel or the
' private _Cancelled flag is set; Scan and Copy clear _Cancelled on start, and error paths set it.
' Which constructor ran decides, through _isAFCDevice, whether paths use "/" with provider calls
' or the local separator with System.IO.
Imports System.IO
Imports PUCore

Public Class LastResortCopySource
    
    'Specifies whether this is an AFC device
    Dim _isAFCDevice As Boolean = False
    
    'Generic path variable
    Dim _AFCDirectorySeperator As String
    
    'AFC References
    Dim _AFCiPodName As String
    ''' <summary>
    ''' Only the AFC constructor fills this and _AFCDirectorySeperator; for a file system source
    ''' they stay Nothing, and only _path is used.
    ''' </summary>
    Dim _AFCiPodProvider As AFCDevice
    
    'File System References
    Dim _path As String
    
    'Copy window reference for this source
    Dim _lastResortWindow As LastResortWindow
    ''' <summary>
    ''' Set by Copy and always ends in "\". Every file is written directly into this folder under
    ''' its Filename alone.
    ''' </summary>
    Dim _copyDestination As String
    
    'Create basic LastResortCopySource object
    Public Sub New(ByVal _path As String, ByVal _lastResortWindow As LastResortWindow)
        ' _path is joined directly with "iPod_Control\Music\" during the scan, so it must already
        ' end with a separator, for example "E:\".
        Me._path = _path
        Me._lastResortWindow = _lastResortWindow
    End Sub
    
    'Create basic LastResortCopySource object from AFC device
    Public Sub New(ByVal _AFCiPodRef As AFCiPodReference, ByVal _lastResortWindow As LastResortWindow)
        Me._isAFCDevice = True
        Me._AFCDirectorySeperator = "/"
        Me._AFCiPodProvider = _AFCiPodRef.AFCProvider
        Me._AFCiPodName = _AFCiPodRef.Name
        Me._lastResortWindow = _lastResortWindow
    End Sub
    
    'Override ToString()
    Public Overrides Function ToString() As String
        If _isAFCDevice Then
            Return "AFC Device (" & _AFCiPodName & ")"
        Else
            Return _path
        End If
    End Function
    
    'Scan
    Public Sub Scan()
        ' Starts from an empty array, so files from an earlier scan are dropped. The work runs on
        ' its own thread, so Scan returns at once and results arrive through the window.
        _Cancelled = False
        _scannedFiles = New LastResortCopyFile() {}
        Dim scanThread As New System.Threading.Thread(AddressOf ThreadedScan)
        scanThread.Start()
    End Sub
    Private Sub ThreadedScan()
        
        _lastResortWindow.InterfaceUpdate("Scanning...", True)
        
        'Scan for files
        If _isAFCDevice Then
            ' On an AFC device the music root is "/iTunes_Control/Music/". If that folder is
            ' absent, the scan stops with a dialog and the file list stays empty.
            If _AFCiPodProvider.IsDirectory(_AFCDirectorySeperator & "iTunes_Control" & _
                                            _AFCDirectorySeperator & "Music" & _
                                            _AFCDirectorySeperator) Then
                
                'Scan for files
                ScanForFiles(_AFCDirectorySeperator & "iTunes_Control" & _
                _AFCDirectorySeperator & "Music" & _
                _AFCDirectorySeperator)
                
            Else
                
                'Could not locate device
                _lastResortWindow.InterfaceUpdate("Scan Aborted", False)
                Dim tDialog As New TaskDialog
                tDialog.Prepare("Could not scan device", _
                                "Cannot find the directory " & _
                                _AFCDirectorySeperator & "iTunes_Control" & _
                                _AFCDirectorySeperator & "Music" & _
                                _AFCDirectorySeperator, _
                                 TaskDialog.Buttons.OneButton, _
                                 TaskDialog.MessageType.Exclamation, _
                                 False, _
                                 "&OK", "&OK", "&OK", "&OK", _
                                 False, "&Remember choice", False, _
                                 "Music Rescue")
                _lastResortWindow.TaskDialogResult(tDialog)
                Return
                
            End If
        Else
            ' For a mounted path the music root is "iPod_Control\Music\" under _path. A missing
            ' folder ends the scan the same way as on a device.
            If Directory.Exists(_path & "iPod_Control\Music\") Then
                
                'Scan for files
                ScanForFiles(_path & "iPod_Control\Music\")
            
            Else
                
                'Could not locate device
                _lastResortWindow.InterfaceUpdate("Scan Aborted", False)
                Dim tDialog As New TaskDialog
                tDialog.Prepare("Could not scan device", _
                                "Cannot find the directory " & _
                                _path & _
                                "iPod_Control\Music\", _
                                 TaskDialog.Buttons.OneButton, _
                                 TaskDialog.MessageType.Exclamation, _
                                 False, _
                                 "&OK", "&OK", "&OK", "&OK", _
                                 False, "&Remember choice", False, _
                                 "Music Rescue")
                _lastResortWindow.TaskDialogResult(tDialog)
                Return
            
            End If
        End If
        
        ' Reached after ScanForFiles returns, whether or not it stopped early. The count reflects
        ' whatever entries were added up to that point.
        _lastResortWindow.InterfaceUpdate("Scan Complete, " & _scannedFiles.Length & " files found.", False)
        
    End Sub
    
    'Scanning Helpers
    Private Sub ScanForFiles(ByVal _path As String)
        
        'Check for cancel
        If _lastResortWindow.ShouldCancel Or Me._Cancelled Then
            ' Checked at the start of every recursive call, so once cancellation is requested,
            ' each folder entered afterwards returns here without scanning.
            _lastResortWindow.InterfaceUpdate("Scan Aborted", False)
            Return
        End If
        
        'Initial update
        _lastResortWindow.InterfaceUpdate("Working in folder " & _path, True)
        
        'Create Error handler (Used only if something goes really wrong)
        Try
            
            'Perform scan
            If _isAFCDevice Then 'AFC Scan
                
                'Recursively get files from folders to scan
                For Each _subdir In _AFCiPodProvider.GetDirectories(_path)
                    ' Subfolders are scanned before this folder's files, so the array fills depth
                    ' first. Provider names are joined to _path with a trailing separator, so each
                    ' recursive call receives a folder path shaped like the root.
                    ScanForFiles(_path & _subdir & _AFCDirectorySeperator)
                Next
                
                'Scan files from here
                For Each _file In _AFCiPodProvider.GetFiles(_path)
                    
                    'Check for cancel
                    If _lastResortWindow.ShouldCancel Or Me._Cancelled Then
                        ' Exit Try abandons this folder's remaining files. The caller's loop still
                        ' recurses into later sibling folders, but each of those stops at the
                        ' entry check.
                        Exit Try
                    End If
                    
                    'Check that this does not start with a full stop
                    If Not Strings.Left(_file, 1).Equals(".") Then
                        
                        'Add to array
                        ReDim Preserve _scannedFiles(UBound(_scannedFiles) + 1)
                        ' ReDim Preserve grows the array by one and copies it. An empty array has
                        ' UBound -1, so the first file lands at index 0. The size is read from the
                        ' provider at scan time.
                        _scannedFiles(UBound(_scannedFiles)) = New LastResortCopyFile(_path & _file, _AFCiPodProvider.FileSize(_path & _file), _AFCDirectorySeperator)
                        
                    End If
                    
                Next
                
            Else 'File System Scan
                
                'Recursively get files from folders to scan
                For Each _subdir In System.IO.Directory.GetDirectories(_path)
                    
                    'Check for cancel
                    If _lastResortWindow.ShouldCancel Or Me._Cancelled Then
                        ' Stops descending into further subfolders. The file loop below then exits
                        ' on the same check.
                        Exit For
                    End If
                    
                    'Scan directory
                    ScanForFiles(_subdir)
                    
                Next
                
                'Scan files from here
                For Each _file In System.IO.Directory.GetFiles(_path)
                    
                    'Check for cancel
                    If _lastResortWindow.ShouldCancel Or Me._Cancelled Then
                        Exit Try
                    End If
                    
                    'Return if cancel
                    If _lastResortWindow.ShouldCancel Then
                        Return
                    End If
                    
                    'Check that this does not start with a full stop
                    If Not Path.GetFileName(_file).StartsWith(".") Then
                        
                        'Get the file information
                        Dim _fileInfo As New System.IO.FileInfo(_file)
                        
                        'Add to array
                        ReDim Preserve _scannedFiles(UBound(_scannedFiles) + 1)
                        ' FileInfo.Length supplies the size that ThreadedCopy sums for the free
                        ' space check. Path.DirectorySeparatorChar becomes the separator that
                        ' Filename splits on.
                        _scannedFiles(UBound(_scannedFiles)) = New LastResortCopyFile(_file, _fileInfo.Length, Path.DirectorySeparatorChar)
                        
                    End If
                    
                Next
                
            End If
            
        Catch ex As Exception
            
            'Update GUI
            _lastResortWindow.InterfaceUpdate("Scan Aborted", False)
            
            'Task dialog with message if something goes wrong
            Dim tDialog As New TaskDialog
            tDialog.Prepare("An error occurred while scanning files", _
                                "Could not scan files on device", _
                                 TaskDialog.Buttons.OneButton, _
                                 TaskDialog.MessageType.Exclamation, _
                                 False, _
                                 "&OK", "&OK", "&OK", "&OK", _
                                 False, "&Remember choice", False, _
                                 "Music Rescue")
            _lastResortWindow.TaskDialogResult(tDialog)
            ' Setting _Cancelled makes the outer recursion levels stop scanning at their next
            ' cancel check instead of continuing after the error.
            Me._Cancelled = True
            
        End Try
        
    End Sub
    ''' <summary>
    ''' ReDim Preserve replaces this array each time a file is added. An array obtained through
    ''' ScannedFiles during a scan therefore does not see entries added later.
    ''' </summary>
    Private _scannedFiles As LastResortCopyFile() = {}
    ReadOnly Property ScannedFiles As LastResortCopyFile()
        Get
            Return _scannedFiles
        End Get
    End Property
    
    'Startcopy
    Private _Cancelled As Boolean = False
    ''' <summary>
    ''' Walks whatever _scannedFiles holds from the last Scan and runs on its own thread, so Copy
    ''' returns at once. A destination such as "D:\Backup" becomes "D:\Backup\" so that file names
    ''' can be appended directly.
    ''' </summary>
    Public Sub Copy(ByVal _destinationPath As String)
        
        'Reset scan canceller
        _Cancelled = False
        
        'Add backslash to end of destination if not present (for future file).
        _copyDestination = IIf(Strings.Right(_destinationPath, 1).Equals("\"), _destinationPath, _destinationPath & "\")
        
        'Create new thread for this copy
        Dim startCopy As New System.Threading.Thread(AddressOf ThreadedCopy)
        startCopy.Start()
        
    End Sub
    
    ''' <summary>
    ''' Works in three phases: it resets statuses and totals the sizes, checks free space at the
    ''' destination, and then streams each file in chunks. A failure on one file marks it
    ''' kFileFailed and asks whether to skip it or abort the copy.
    ''' </summary>
    Private Sub ThreadedCopy()
        
        'Variables
        Dim _copyFileStream As FileStream
        Dim _copyFileBinary As BinaryWriter
        Dim _readFileStream As Stream
        ' Never assigned, so it stays 0, and each Read fills the buffer from its start.
        Dim _iosPointer As Integer 'Current pointer position
        ' 262144 bytes is 256 KiB. This matches the buffer declared in the loop, whose upper bound
        ' of 262143 gives 262144 elements.
        Const _iosLength As Integer = 262144 'Set the read chunk size here (in bytes)
        Dim _iosRead As Integer 'Number of bytes read in the current chunk
        Dim totalFilesize As Long = 0 'Total Filesize
        With _lastResortWindow
            
            'Indicate that we are gathering file information
            .InterfaceUpdate("Checking Files...", True)
            
            'Get total Filesize
            For Each _file In _scannedFiles
                
                ' Statuses are reset first so that a repeated copy starts every entry from
                ' kFileUnknown.
                _file.CopyStatus = LastResortCopyFile.LastResortCopyStatus.kFileUnknown
                totalFilesize += _file.FileSize
                
            Next
            
            'Return immediately if halted
            If _lastResortWindow.ShouldCancel Or Me._Cancelled Then
                .InterfaceUpdate("Copy Aborted", False)
                Return
            End If
            
            'Check that there is sufficient space on this drive
            Try
                
                'Get info about drive
                Dim _driveInfo As New DriveInfo(Strings.Left(_copyDestination, 1))
                ' DriveInfo is built from the first character of the destination, so the
                ' destination must begin with a drive letter; otherwise the constructor throws and
                ' the Catch below handles it. For example, 3 GB of files against 2 GB free aborts
                ' here.
                If totalFilesize > _driveInfo.AvailableFreeSpace Then
                    
                    'Insufficient free space
                    .InterfaceUpdate("Copy Aborted", False)
                    Dim tDialog As New TaskDialog
                    tDialog.Prepare("Insufficient free space to perform copy", _
                        "There is not enough free space available on the copy destination drive.  This copy task requires " & _
                        iPodUtils.StorageString(totalFilesize) & " of free space, drive " & _
                        _driveInfo.Name & " has " & iPodUtils.StorageString(_driveInfo.AvailableFreeSpace) & "." _
                                , _
                                TaskDialog.Buttons.OneButton, _
                                TaskDialog.MessageType.Exclamation, _
                                False, _
                                "&OK", "&OK", "&OK", "&OK", _
                                False, "&Remember choice", False, _
                                "Music Rescue")
                    .TaskDialogResult(tDialog)
                    Me._Cancelled = True
                    Return
                    
                End If
                
            Catch ex As Exception
                
                'Volume is not mounted/otherwise detectable?
                Dim tDialog As New TaskDialog
                tDialog.Prepare("Error Accessing Device", "Could not determine free space on copy destination volume.", _
                                TaskDialog.Buttons.TwoButtons, _
                                TaskDialog.MessageType.Exclamation, _
                                False, _
                                "&Abort Copy", "&Continue", "&OK", "&OK", _
                                False, "&Remember choice", False, _
                                "Music Rescue")
                ' DialogButton1 is "Abort Copy". The second button, "Continue", falls through and
                ' copies without any space check.
                If .TaskDialogResult(tDialog) = TaskDialog.CustomDialogResult.DialogButton1 Then
                    
                    'Abort copy
                    Me._Cancelled = True
                    .InterfaceUpdate("Copy Aborted", False)
                    Return
                    
                End If
                
            End Try
            
            'Open each file in sucession
            For Each _file In _scannedFiles
                
                'Return immediately if halted
                If Me._Cancelled Or _lastResortWindow.ShouldCancel Then
                    ' Checked before each file, so an abort chosen in the error dialog for one
                    ' file takes effect here on the next iteration.
                    .InterfaceUpdate("Copy Cancelled", False)
                    Return
                End If
                
                'Set Status
                _file.CopyStatus = LastResortCopyFile.LastResortCopyStatus.kFileCopying
                
                'Write the current file to disk
                .InterfaceUpdate("Writing file " & (Array.IndexOf(_scannedFiles, _file) + 1) & " of " & _scannedFiles.Length, True)
                ' Files from different folders land in one folder under their name only, and
                ' FileMode.Create replaces an existing file with that name. Any failure from
                ' opening through closing is handled per file below.
                Try
                    
                    'Stores the current chunk of bytes
                    Dim _iosBytes(262143) As Byte
                    
                    'Perform File Operations
                    'Open File for Writing
                    _copyFileStream = New FileStream(_copyDestination & _file.Filename, FileMode.Create)
                    _copyFileBinary = New BinaryWriter(_copyFileStream)
                    
                    'Open source file for Reading
                    If _isAFCDevice Then
                        ' Device files are opened through the AFC provider by their "/" path;
                        ' local files are opened read-only.
                        _readFileStream = iPhoneFile.OpenRead(_AFCiPodProvider, _file.FullPath)
                    Else
                        _readFileStream = New FileStream(_file.FullPath, FileMode.Open, FileAccess.Read)
                    End If
                    
                    'Write file data
                    _iosRead = _readFileStream.Read(_iosBytes, _iosPointer, _iosLength)
                    ' Read returns the number of bytes it actually got, which can be fewer than
                    ' 262144 for the last chunk, and 0 at end of stream, which ends the loop. Only
                    ' that many bytes are written each time.
                    Do While _iosRead > 0
                        _copyFileStream.Write(_iosBytes, 0, _iosRead)
                        _iosRead = _readFileStream.Read(_iosBytes, _iosPointer, _iosLength)
                    Loop
                    
                    'Close files and dispose of them
                    _readFileStream.Close()
                    _readFileStream.Dispose()
                    _copyFileStream.Close()
                    ' The status becomes kFileSuccessful only after both streams have closed
                    ' without an exception. An error while closing still counts as a failed copy.
                    _copyFileStream.Dispose()
                    
                    'Set status
                    _file.CopyStatus = LastResortCopyFile.LastResortCopyStatus.kFileSuccessful
                    
                Catch ex As Exception
                    
                    'Not good :(
                    _file.CopyStatus = LastResortCopyFile.LastResortCopyStatus.kFileFailed
                    ' Cleanup is wrapped in an empty Catch so that a second error while closing
                    ' cannot escape this handler before the user is asked what to do.
                    Try
                        If _readFileStream IsNot Nothing Then _readFileStream.Close()
                        If _copyFileStream IsNot Nothing Then _copyFileStream.Close()
                    Catch
                    End Try
                    Dim tDialog As New TaskDialog
                    ' The exception's own message is shown along with the file name, so the user
                    ' can decide between skipping and aborting.
                    tDialog.Prepare("Could not copy file", "An error occurred copying " & _file.Filename & "." & vbCrLf & vbCrLf & ex.Message() & vbCrLf & vbCrLf & "What would you like to do?", _
                                        TaskDialog.Buttons.TwoButtons, _
                                        TaskDialog.MessageType.Critical, _
                                        False, _
                                        "&Skip this file", "&Abort copy", "&OK", "&OK", _
                                        False, "&Remember choice", False, _
                                        "Music Rescue")
                    ' DialogButton1 moves on to the next file, leaving this one kFileFailed.
                    ' DialogButton2 sets _Cancelled, which the check at the top of the loop turns
                    ' into "Copy Cancelled".
                    Select Case (.TaskDialogResult(tDialog))
                        Case TaskDialog.CustomDialogResult.DialogButton1 ' Skip File
                            Exit Select
                        Case TaskDialog.CustomDialogResult.DialogButton2 'Abort Copy
                            Me._Cancelled = True
                            Exit Select
                    End Select
                    
                End Try
                
            Next
            
            'Indicate copy complete
            .InterfaceUpdate("Copy Complete", False)
            
        End With
        
    End Sub
    
End Class
