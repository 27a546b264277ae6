' Interfaces for the copy side: a data copier creates copy tasks, and each task supplies its own
' configuration and progress views, holds its queued copyable files, destination and sorting
' preset, and reports through a copy-task delegate and a status delegate. Copy tasks that can also
' hand results to iTunes expose those options and the tracks they copied.
Imports PUCore, MusicRescue
Public Interface CopyTaskWithiTunes
    Property ShouldAddToiTunes() As Boolean
    Property ShouldForceMetaData() As Boolean
    Property ShouldRebuildPlaylists() As Boolean
    ReadOnly Property FSCopiedTracks() As FSTrackCollection
End Interface

Public Interface CopyTask
    Function copyConfigurationView() As Windows.Forms.Control
    Function copyProgressView() As Windows.Forms.Control
    Function isReadyToCopy() As Boolean
    Function Icon(ByVal theType As Type) As Image
    Sub isReadyChanged(ByVal state As Boolean)
    ''' <summary>
    ''' Receives the copy log by reference, so an implementation may replace the caller's log
    ''' object.
    ''' </summary>
    Sub Start(ByRef _copyLog As CopyLog)
    Sub Cancel()
    Function Name() As String
    Function Status() As String
    Function AllowCancel() As Boolean
    Property ShouldCopy() As Boolean
    Property CopyTaskDelegate() As CopyTaskDelegate
    Property StatusDelegate() As StatusDelegate
    Property SelectedCopyDestination() As CopyDestination
    Property SelectedSortingPreset() As SortingPreset
    Property ShouldRecopyPreviouslyCopied() As Boolean
    Property QueuedFiles() As CopyableFile()
End Interface



Public Interface CopyableFile
    Function ReadStreamToFile() As System.IO.Stream
    Function Size() As Long
    Function Path() As String
    Property HasCopied() As Boolean
    Property ShouldCopy() As Boolean
    Function Name() As String
    Function LastModified() As Date
End Interface

Public Interface DataCopier
    Function createTask() As CopyTask
End Interface
