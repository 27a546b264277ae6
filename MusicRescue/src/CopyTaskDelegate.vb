''' <summary>
''' Callbacks a copy task uses to report readiness, completion, cancellation or failure, and copy
''' progress, and to ask how a task dialog was answered.
''' </summary>
Public Interface CopyTaskDelegate

    Sub TaskIsReadyToCopy(ByVal Task As CopyTask, ByVal Ready As Boolean)

    Sub TaskHasCompleted(ByVal Task As CopyTask)

    Sub TaskHasCancelled(ByVal Task As CopyTask, ByVal _failed As Boolean)
    Sub CopyIsProgressing(ByVal _curTrackNum As Integer)
    Function TaskDialogResult(ByVal myTaskDialog As TaskDialog) As TaskDialog.CustomDialogResult
End Interface
