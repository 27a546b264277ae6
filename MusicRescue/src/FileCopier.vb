''' <summary>
''' Copies a queue of files into a destination folder on a background thread, and reports progress,
''' questions and results to a FileCopierDelegate. The constructor sorts track queues by a
''' preference. Start stores the log group and launches ThreadedCopy. ThreadedCopy checks the queue,
''' the destination and the free space, then builds each track's folder path and file name from the
''' SortingPreset, resolves name clashes and streams the bytes. The delegate must be set before
''' Start, because the worker calls it without a Nothing check in most places. Every step is
''' recorded in nested CopyLogGroup entries.
''' </summary>
Public Class FileCopier

    ''' <summary>
    ''' Answer to a name clash; kUnknown means the delegate has not yet been asked for the current
    ''' file.
    ''' </summary>
    Public Enum OnFileExistsAction
        kUnknown = 0
        kOverwrite = 1
        kSkipFile = 2
        kUniqueName = 3
    End Enum

    Private _preset As SortingPreset
    Private _destination As CopyDestination
    Private _filesToCopy() As CopyableFile = {}
    Private _userCancelled As Boolean = False
    ''' <summary>
    ''' When False, tracks already marked HasCopied are skipped instead of copied again.
    ''' </summary>
    Private _recopyTracks As Boolean = False
    ''' <summary>
    ''' Grows by one for each successful copy and is handed to copyHasCompleted at the end.
    ''' </summary>
    Private _copiedFSTracks() As FSTrack = {}
    Private _fileCopierDelegate As FileCopierDelegate
    Private _fileExistsAction As OnFileExistsAction = OnFileExistsAction.kUnknown
    Private _copyLogGroup As CopyLogGroup

    Public Sub New(ByVal _CopyDestination As CopyDestination, ByVal _SortingPreset As SortingPreset, ByVal _files() As CopyableFile, ByVal _RecopyCopiedTracks As Boolean)

        _destination = _CopyDestination
        _preset = _SortingPreset
        _recopyTracks = _RecopyCopiedTracks

        ' Only queues whose first element is a track are sorted. Array.Sort reorders the passed
        ' array in place, so the caller's array also takes the new order. CopyingTrackOrder 1
        ' sorts by album, 2 by title, and any other value by artist.
        If _files.Length > 0 AndAlso TypeOf _files(0) Is CopyableTrack Then
            Dim comparer As CopyableTrackComparer
            Select Case Preferences.SharedInstance().GetInt("CopyingTrackOrder")
                Case 1
                    comparer = New CopyableTrackComparer(CopyableTrackComparer.SortKey.Album, SortOrder.Ascending)
                Case 2
                    comparer = New CopyableTrackComparer(CopyableTrackComparer.SortKey.Title, SortOrder.Ascending)
                Case Else
                    comparer = New CopyableTrackComparer(CopyableTrackComparer.SortKey.Artist, SortOrder.Ascending)
            End Select
            Array.Sort(_files, comparer)
        End If

        _filesToCopy = _files

    End Sub

    Public Property FileCopierDelegate() As FileCopierDelegate
        Get
            Return _fileCopierDelegate
        End Get
        Set(ByVal Value As FileCopierDelegate)
            _fileCopierDelegate = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns at once, because the copy runs on a new thread; every delegate callback arrives on
    ''' that thread, not on the caller's.
    ''' </summary>
    Public Sub Start(ByVal _copyLogGroup As CopyLogGroup)

        Me._copyLogGroup = _copyLogGroup

        Dim copyThread As New System.Threading.Thread(AddressOf ThreadedCopy)
        copyThread.Start()

    End Sub

    ''' <summary>
    ''' Setup failures report through copyFailedWithUnrecoverableError and exit without calling
    ''' copyHasCompleted. The per-file loop ends with copyHasCompleted unless a failed copy aborts
    ''' the run under the fail preference.
    ''' </summary>
    Private Sub ThreadedCopy()

        Dim totalBytesToCopy As Long = 0
        Dim totalBytesLeft As Long = 0
        Dim totalBytesMoved As Long = 0
        Dim lastByteMove As Long = 0
        Dim currentCopyStartTime As Long = 0
        ' Clash answer for the current file; it is reset to kUnknown after each file unless the
        ' delegate asked for it to be remembered.
        Dim fileExistsAction As OnFileExistsAction = OnFileExistsAction.kUnknown
        Dim rememberFileExistsAction As Boolean = False
        Dim i As Integer = 0
        ' Counts files that were skipped or failed, and is passed to copyIsProgressing.
        Dim filesExceptedFromCopy As Integer = 0
        Dim byteBuffer() As Byte


        'Work out where the files are headed

        Dim targetPath As String
        ' The predefined library destination is matched by reference and resolved to the
        ' controller's music folder; any other destination uses its own path.
        If _destination Is CopyDestination.iTunesDestination Then
            targetPath = iTunesController.SharedInstance.iTunesMusicFolder
        Else
            targetPath = _destination.Path
        End If

        ' Guarantees a trailing backslash so that segments can be appended directly, e.g. D:\Music
        ' becomes D:\Music\ while D:\Music\ is kept as is.
        Dim targetPathStub As String = IIf(Right(targetPath, 1) <> "\", targetPath & "\", targetPath).ToString
        Dim copyLog As CopyLogGroup

        'See if we can get to it

        copyLog = New CopyLogGroup("Pre-Copy Setup")
        _copyLogGroup.addGroup(copyLog)

        ' An empty queue aborts before the destination is checked.
        If _filesToCopy.Length = 0 Then
            copyLog.addItem(New CopyLogItem("Nothing Queued", CopyLogItem.ItemStatus.kItemFailed))
            _fileCopierDelegate.copyFailedWithUnrecoverableError("No items were queued to copy.  At least one item must be queued using the checkbox next to the item.")
            Exit Sub
        Else
            copyLog.addItem(New CopyLogItem("Checking queue", CopyLogItem.ItemStatus.kItemSuccessful))
        End If

        ' If the library folder could not be resolved, the path is Nothing and Directory.Exists
        ' returns False, so the messages show a fixed label instead of an empty path.
        If Not IO.Directory.Exists(targetPath) Then
            copyLog.addItem(New CopyLogItem("Could not reach target destination: " & IIf((targetPath Is Nothing) AndAlso (_destination Is CopyDestination.iTunesDestination), "iTunes Music Library", targetPath).ToString, _
                                            CopyLogItem.ItemStatus.kItemFailed))
            _fileCopierDelegate.copyFailedWithUnrecoverableError("The destination path could not be reached:" & vbNewLine & vbNewLine & IIf((targetPath Is Nothing) AndAlso (_destination Is CopyDestination.iTunesDestination), "iTunes Music Library", targetPath).ToString)
            Exit Sub
        End If

        'Add up the size of the queue
        For Each _file As CopyableFile In _filesToCopy
            totalBytesToCopy += _file.Size
        Next

        totalBytesLeft = totalBytesToCopy

        'See if we have enough space to complete the copy
        Try
            ' Free space is read for the volume root of the target, e.g. D:\. A total equal to the
            ' free space also counts as too little.
            Dim dstinfo As New IO.DriveInfo(New IO.DirectoryInfo(targetPathStub).Root.ToString)
            If totalBytesToCopy >= dstinfo.TotalFreeSpace Then
                copyLog.addItem(New CopyLogItem("Target volume " & dstinfo.Name & " has insuffcient free space to perform the requested copy", CopyLogItem.ItemStatus.kItemFailed))
                _fileCopierDelegate.copyFailedWithUnrecoverableError("The destination volume has insuffcient free space to perform the copy." & vbNewLine & vbNewLine & _
                                                       iPodUtils.StorageString(totalBytesToCopy) & " of free space is required, " & _
                                                       "drive " & dstinfo.Name & " only has " & iPodUtils.StorageString(dstinfo.TotalFreeSpace) & " of free space.")
                Exit Sub
            Else
                copyLog.addItem(New CopyLogItem("Checking free space", CopyLogItem.ItemStatus.kItemSuccessful))
            End If
        Catch ex As Exception
            ' If the drive cannot be inspected, the copy goes ahead with only a warning.
            copyLog.addItem(New CopyLogItem("Could not determine free space for " & targetPathStub, CopyLogItem.ItemStatus.kItemWarning))
        End Try

        copyLog.addItem(New CopyLogItem("Beginning Copy", CopyLogItem.ItemStatus.kItemSuccessful))
        Dim copyGroup As New CopyLogGroup("Copy")
        _copyLogGroup.addGroup(copyGroup)

        ' Ticks are 100-nanosecond units; this marks the start of the first rate window.
        currentCopyStartTime = DateTime.Now.Ticks

        'Take a deep breath and we're off
        For Each _file As CopyableFile In _filesToCopy

            ' Sizes are deducted before the file is handled, so a skipped or failed file still
            ' counts as moved, and the remaining total leaves out the current file.
            totalBytesLeft -= _file.Size
            totalBytesMoved += _file.Size

            'Calculate the delay every 5 files

            If Array.IndexOf(_filesToCopy, _file) > 0 And Array.IndexOf(_filesToCopy, _file) Mod 5 = 0 Then
                ' Dividing the ticks by 10,000,000 converts them to seconds.
                Dim seconds As Double = (DateTime.Now.Ticks - currentCopyStartTime) / 10000000
                Dim rate As Double = (totalBytesMoved - lastByteMove) / seconds

                If _fileCopierDelegate IsNot Nothing AndAlso seconds > 0 AndAlso rate > 0 Then
                    _fileCopierDelegate.copyTimeRemainingUpdated(totalBytesLeft / rate)
                End If

                lastByteMove = totalBytesMoved
                currentCopyStartTime = DateTime.Now.Ticks
            End If

            'Create a new copyLog for this file
            Dim fileCopyLog As New CopyLogGroup("Copying file: " & _file.Name)
            ' Each file gets its own sub-log under the Copy group, even when it is later skipped.
            copyGroup.addGroup(fileCopyLog)

            'See if it's already been copied
            Dim hasCopied As Boolean = _file.HasCopied

            'Update the progress
            _fileCopierDelegate.copyIsProgressing(_file, Array.IndexOf(_filesToCopy, _file) + 1, filesExceptedFromCopy, _filesToCopy.Length)

            'do we need to copy it?
            If _recopyTracks = False And hasCopied = True And TypeOf _file Is CopyableTrack Then

                'this track doesn't need to be recopied
                filesExceptedFromCopy += 1
                fileCopyLog.addItem(New CopyLogItem("File skipped (copied in previous Music Rescue session)", CopyLogItem.ItemStatus.kItemFailed))

            Else

                'where the hell are we sticking this beast
                Dim dstRoot As String = targetPathStub
                Dim dstBase As String

                If TypeOf _file Is CopyableTrack Then

                    'Establish if we need folders
                    Dim _track As PUCore.Track = CType(_file, CopyableTrack).Track

                    ' Each folder descriptor produces one path segment, and an empty segment adds
                    ' no folder level. The length of the path built so far is passed to
                    ' StringForTrack.
                    Dim fileDescriptors() As System.Collections.ArrayList = _preset.FolderDescriptors
                    Dim fileDescriptor As System.Collections.ArrayList

                    Dim _folder As String

                    For Each fileDescriptor In fileDescriptors
                        _folder = SortingPreset.StringForTrack(_track, fileDescriptor, dstRoot.Length)
                        If Not _folder = "" Then

                            dstRoot &= SortingPreset.StringForTrack(_track, fileDescriptor, dstRoot.Length) & "\"

                            If Not IO.Directory.Exists(dstRoot) Then

                                ' A folder creation error is swallowed without a log entry.
                                Try
                                    IO.Directory.CreateDirectory(dstRoot)
                                    fileCopyLog.addItem(New CopyLogItem("Creating folder """ & _folder & """", CopyLogItem.ItemStatus.kItemSuccessful))
                                Catch ex As Exception
                                End Try
                            Else
                                fileCopyLog.addItem(New CopyLogItem("Folder """ & _folder & """ exists", CopyLogItem.ItemStatus.kItemSuccessful))
                            End If

                        End If
                    Next

                End If

                'Work out what we're calling this thing
                dstBase = _file.Name

                ' Non-track files keep their own name; tracks are renamed from the preset's file
                ' name descriptor.
                If TypeOf _file Is CopyableTrack Then
                    Dim _track As PUCore.Track = CType(_file, CopyableTrack).Track
                    dstBase = SortingPreset.StringForTrack(_track, _preset.FileNameDescriptor, dstRoot.Length)
                End If

                ' True when a file already occupies the target name.
                Dim fileExistsBehaviour As Boolean = IO.File.Exists(dstRoot & dstBase)

                'Do we know what to do if this file exists?
                If fileExistsBehaviour And fileExistsAction = OnFileExistsAction.kUnknown Then

                    fileExistsBehaviour = True

                    'No.  Ask.
                    fileExistsAction = _fileCopierDelegate.OnFileExistsAction(_file, dstRoot & dstBase)
                    'Should we remember it?
                    rememberFileExistsAction = _fileCopierDelegate.RemeberOnFileExistsAction
                End If

                If fileExistsBehaviour And fileExistsAction = OnFileExistsAction.kUniqueName Then

                    'Work out what unique name we were going to give the file
                    Dim baseFilename As String = dstBase

                    Dim index As Integer = 1
                    ' Tries suffixes from 1 upward until the name is free, inserting each before
                    ' the last dot: song.mp3 becomes song (1).mp3, then song (2).mp3. A name with
                    ' no dot, or whose only dot is its first character, gets the suffix at the
                    ' end, e.g. .hidden becomes .hidden (1).
                    Do Until Not IO.File.Exists(dstRoot & dstBase)
                        If baseFilename.LastIndexOf(".") > 0 Then
                            dstBase = Left(baseFilename, baseFilename.LastIndexOf("."))
                            dstBase &= " (" & index & ")"
                            dstBase &= Right(baseFilename, baseFilename.Length - baseFilename.LastIndexOf("."))
                        Else
                            dstBase = baseFilename
                            dstBase &= " (" & index & ")"
                        End If
                        index += 1
                    Loop

                    fileCopyLog.addItem(New CopyLogItem("File exists (use Unique Name)", CopyLogItem.ItemStatus.kItemWarning))

                End If

                'Log our intent
                fileCopyLog.addItem(New CopyLogItem("Copying as """ & dstBase & """", CopyLogItem.ItemStatus.kItemSuccessful))

                'File exists and we need to skip this one
                If fileExistsBehaviour And fileExistsAction = OnFileExistsAction.kSkipFile Then
                    filesExceptedFromCopy += 1
                    fileCopyLog.addItem(New CopyLogItem("File skipped (file already exists)", CopyLogItem.ItemStatus.kItemFailed))
                ElseIf (Not _fileCopierDelegate Is Nothing) AndAlso _fileCopierDelegate.shouldCancelCopy = True Then
                    ' Cancellation is polled only before each copy. Leaving the loop here still
                    ' reaches copyHasCompleted with the tracks copied so far.
                    Exit For
                Else

                    'Do the copy...
                    Dim inStream As IO.Stream = Nothing
                    Dim outStream As IO.FileStream = Nothing

                    ' kOverwrite and an unanswered kUnknown both reach this copy path, where
                    ' File.Create replaces the existing file.
                    Try
                        ' ReDim with an upper bound of 262143 gives a 262,144-byte buffer,
                        ' matching the read count. i stays 0, so every read fills the buffer from
                        ' its start.
                        ReDim byteBuffer(262143)
                        inStream = _file.ReadStreamToFile

                        Dim readLength As Integer
                        readLength = inStream.Read(byteBuffer, i, 262144)

                        ' The output is created only after the first read succeeds.
                        outStream = IO.File.Create(dstRoot & dstBase)

                        ' A read that returns 0 marks the end of the stream.
                        Do While readLength > 0
                            outStream.Write(byteBuffer, 0, readLength)
                            readLength = inStream.Read(byteBuffer, i, 262144)
                        Loop
                        outStream.Close()

                        ' The file is marked as copied and recorded only after the whole stream
                        ' has been written and closed.
                        _file.HasCopied = True
                        ReDim Preserve _copiedFSTracks(UBound(_copiedFSTracks) + 1)
                        _copiedFSTracks(UBound(_copiedFSTracks)) = New FSTrack(_file, dstRoot & dstBase)


                    Catch ex As Exception

                        'Try and cleanup nicely

                        Try
                            If Not outStream Is Nothing Then outStream.Close()
                        Catch exx As Exception
                        End Try

                        Try
                            ' Removes the partial output so that a failed copy leaves no truncated
                            ' file at the target name.
                            If IO.File.Exists(dstRoot & dstBase) Then
                                IO.File.Delete(dstRoot & dstBase)
                            End If
                        Catch exx As Exception
                        End Try

                        fileCopyLog.addItem(New CopyLogItem("File failed to copy: " & ex.Message, CopyLogItem.ItemStatus.kItemFailed))
                        filesExceptedFromCopy += 1

                        ' With CopyingOnFailAction 0, the whole run aborts on the first failure
                        ' without calling copyHasCompleted; any other value logs the failure and
                        ' moves on to the next file.
                        If Preferences.SharedInstance.GetInt("CopyingOnFailAction") = 0 Then
                            _fileCopierDelegate.copyFailedWithUnrecoverableError("Could not copy " & _file.Name & ". " & _
                                                                                 "An error occurred when attempting to access the source file " & _file.Path & vbNewLine & vbNewLine & _
                                                                                 "This behaviour can be altered to skip failed tracks in the Copying section of Preferences.")
                            Exit Sub
                        End If

                    Finally

                        ' Close and Dispose run on every path; closing an output stream that is
                        ' already closed does nothing further.
                        Try
                            If Not inStream Is Nothing Then
                                inStream.Close()
                                inStream.Dispose()
                            End If

                            If Not outStream Is Nothing Then
                                outStream.Close()
                                outStream.Dispose()
                            End If
                        Catch exx As Exception

                        End Try
                    End Try

                End If
            End If

            ' Without the remember flag, the clash answer applies to this file only.
            If rememberFileExistsAction = False Then fileExistsAction = OnFileExistsAction.kUnknown

        Next

        'Complete
        _fileCopierDelegate.copyHasCompleted(_copiedFSTracks)

        ' Cancellation is logged after completion has been reported, so the log entry comes after
        ' the delegate's completion callback.
        If _fileCopierDelegate.shouldCancelCopy Or _userCancelled = True Then
            copyGroup.addItem(New CopyLogItem("Cancelled", CopyLogItem.ItemStatus.kItemFailed))
        End If

    End Sub

End Class
