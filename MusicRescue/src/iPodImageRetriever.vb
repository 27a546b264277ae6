' Loads album artwork on a background thread and hands it back through a callback object. A caller
' gets the picture at once when the full-resolution image is already in memory; otherwise the
' request is appended to a shared queue and Nothing is returned, and a single worker thread drains
' the queue in order. The queue and the worker-active flag are only changed under a lock on the
' class's type, which keeps at most one worker running.
Imports System.Threading

Public Class iPodImageRetriever

    Private Shared _classInstance As iPodImageRetriever
    Private _queue() As Dictionary(Of String, Object) = {}
    Private _thread As New Thread(AddressOf ThreadedQueueProcessor)
    Private _workerActive As Boolean = False

    Public Shared Function SharedInstance() As iPodImageRetriever
        If _classInstance Is Nothing Then
            _classInstance = New iPodImageRetriever
        End If
        Return _classInstance
    End Function

    Public Function AddQueuedRequest(ByVal _albumArtwork As PUCore.AlbumArt, ByVal _iPodImageDelegate As iPodImageDelegate) As Image
        If _albumArtwork IsNot Nothing AndAlso _albumArtwork.FullResolutionImageRepIsInMemory Then
            Return _albumArtwork.Picture
        Else
            Dim _request As New Dictionary(Of String, Object)
            _request.Add("image", _albumArtwork)
            _request.Add("delegate", _iPodImageDelegate)
            Dim _startWorker As Boolean = False
            SyncLock GetType(iPodImageRetriever)
                ReDim Preserve _queue(UBound(_queue) + 1)
                _queue(UBound(_queue)) = _request
                ' The same lock guards the worker's empty check, so a request added just as the
                ' worker finds the queue empty still starts a new worker rather than being left
                ' waiting.
                If Not _workerActive Then
                    _workerActive = True
                    _startWorker = True
                End If
            End SyncLock
            ' A finished thread cannot be started again, so a new one is created whenever no
            ' worker is active.
            If _startWorker Then
                _thread = New Thread(AddressOf ThreadedQueueProcessor)
                _thread.Start()
            End If
        End If
        Return Nothing
    End Function

    Private Sub ProcessQueue()
        If _queue.Length > 0 Then
            Dim _request As Dictionary(Of String, Object) = _queue(0)
            Dim _art As PUCore.AlbumArt = _request.Item("image")
            Dim _iPodImageDelegate As iPodImageDelegate = _request.Item("delegate")
            If _iPodImageDelegate.ImageStillRequired(_art) Then
                Dim _image As Image = Nothing
                Try
                    If _art IsNot Nothing Then
                        _image = _art.Picture
                    End If
                Catch _e As Exception
                    _image = Nothing
                End Try
                ' The request is checked again after loading because it may be withdrawn while the
                ' picture loads; a failed load delivers Nothing. Delivery runs on the worker
                ' thread.
                If _iPodImageDelegate.ImageStillRequired(_art) Then
                    _iPodImageDelegate.ImageDelivery(_image)
                End If
            End If
            SyncLock GetType(iPodImageRetriever)
                ' The head is removed by shifting left and shrinking: a queue of 3 moves entries 1
                ' and 2 to 0 and 1, then drops to length 2.
                For _i As Integer = 0 To UBound(_queue) - 1
                    _queue(_i) = _queue(_i + 1)
                Next
                If _queue.Length > 0 Then
                    ReDim Preserve _queue(UBound(_queue) - 1)
                End If
            End SyncLock
        Else
            SyncLock GetType(iPodImageRetriever)
                ReDim _queue(-1)
            End SyncLock
        End If
    End Sub

    Private Sub ThreadedQueueProcessor()
        Do
            SyncLock GetType(iPodImageRetriever)
                If _queue.Length = 0 Then
                    _workerActive = False
                    Exit Do
                End If
            End SyncLock
            Me.ProcessQueue()
        Loop
    End Sub

End Class
