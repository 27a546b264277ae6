' Callbacks a file copier makes during a copy: start, per-file progress with skipped and total
' counts, time remaining, completion with the copied tracks, and failures. Several return answers
' that steer the copier, such as how to treat existing files or whether to cancel.
Imports PUCore
Public Interface FileCopierDelegate
    Sub copyFailedWithUnrecoverableError(ByVal _errorDescription As String)
    Sub copyHasStarted()
    Function FileFailedToCopy(ByVal _file As CopyableFile) As TaskDialog.CustomDialogResult
    Sub copyTimeRemainingUpdated(ByVal _secondsRemaining As Double)
    Sub copyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
    Sub copyHasCompleted(ByVal _copiedFSTracks() As FSTrack)
    Function OnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFilePath As String) As FileCopier.OnFileExistsAction
    Function RemeberOnFileExistsAction() As Boolean
    Function shouldCancelCopy() As Boolean
End Interface
