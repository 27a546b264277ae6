''' <summary>
''' Shows the album artwork of the current selection, a "nothing selected" picture when there is no
''' selection, and a progress wheel while artwork loads. The selection arrives through the
''' notification centre as an array of copyable files, and only the last one is shown. For a track
''' with artwork, the image is requested from the shared iPodImageRetriever with this view as its
''' delegate. An image returned at once goes straight to ImageDelivery, which also moves calls from
''' other threads onto the UI thread. _theArtwokImWaitingFor records the artwork currently wanted,
''' so ImageStillRequired can reject artwork from earlier selections.
''' </summary>
Public Class KNArtworkView
    Implements iPodImageDelegate

    Private Delegate Sub SelectedCopyableFileDelegate(ByVal _selectedCopyableFile As CopyableFile)
    Private Delegate Sub SelectedCopyableFilesDelegate(ByVal SelectedCopyableFiles() As CopyableFile)
    Private Delegate Sub AlbumArtLoadedDelegate(ByVal _image As Image)

    Private _track As PUCore.Track
    Private _theArtwokImWaitingFor As PUCore.AlbumArt
    Private _notificationCentre As KNControls.KNNotificationCentre

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Centres the progress wheel in the view; the Double results of / are converted back to
        ' Integer on assignment.
        KnProgressWheel1.Top = (Me.Height / 2) - (KnProgressWheel1.Height / 2)
        KnProgressWheel1.Left = (Me.Width / 2) - (KnProgressWheel1.Width / 2)

    End Sub

    ''' <summary>
    ''' Selection changes reach this view only after this registration, and the observer is removed
    ''' again in the Disposed handler.
    ''' </summary>
    Public Sub NotificationCentre(ByRef _documentNotficationCentre As KNControls.KNNotificationCentre)

        _notificationCentre = _documentNotficationCentre
        _notificationCentre.AddObserverForNotificationName(AddressOf SelectionChanged, "DataProvider_SelectionChanged")

    End Sub
    Public WriteOnly Property SelectedCopyableFiles() As CopyableFile()
        Set(ByVal value() As CopyableFile)
            If value Is Nothing OrElse value.Length = 0 Then
                SelectedCopyableFile = Nothing
            Else
                ' UBound gives the last index, so a three-item selection shows item 2.
                SelectedCopyableFile = value(UBound(value))   '' just take the last track in the list
            End If
        End Set
    End Property

    Public WriteOnly Property SelectedCopyableFile() As CopyableFile
        Set(ByVal value As CopyableFile)
            If value Is Nothing Then
                '' quickly set it to the "No selection Image"

                _theArtwokImWaitingFor = Nothing
                pbNothingSelected.Visible = True
                KnProgressWheel1.Visible = False
                pbAlbumArt.Image = Nothing
                pbAlbumArt.Visible = True
                Invalidate()


            ElseIf TypeOf value Is CopyableTrack Then
                '' get ArtworkImage and store it here
                _track = CType(value, CopyableTrack).Track
                pbAlbumArt.Visible = False	'' start with both images invisible in case of multiple selection
                ' A CopyableTrack without a Track keeps the "nothing selected" picture and hides
                ' the wheel; otherwise the wheel shows until ImageDelivery hides it.
                pbNothingSelected.Visible = _track Is Nothing
                KnProgressWheel1.Visible = Not pbNothingSelected.Visible

                ' From here on only this artwork object counts as wanted; artwork from any earlier
                ' request fails the identity test in ImageStillRequired.
                _theArtwokImWaitingFor = If(_track Is Nothing, Nothing, _track.AlbumArtwork)
                If _track Is Nothing Then
                    '' no track, so the "No selection Image" stays shown
                ElseIf _track.AlbumArtwork IsNot Nothing Then
                    ' A returned image is shown at once; if Nothing comes back, the wheel stays
                    ' visible until ImageDelivery is called.
                    Dim _artworkImage As Image = iPodImageRetriever.SharedInstance.AddQueuedRequest(_theArtwokImWaitingFor, Me)
                    If _artworkImage IsNot Nothing Then
                        ImageDelivery(_artworkImage)
                    End If
                Else
                    ImageDelivery(Nothing)
                End If

            Else
                ImageDelivery(Nothing)  '' set no image as this Copyable file doesn't have an artwork
            End If
        End Set
    End Property

    Public Sub ImageDelivery(ByVal _image As Image) Implements iPodImageDelegate.ImageDelivery
        ' If either control needs Invoke, the call came from another thread, so the method calls
        ' itself again through the delegate on the UI thread and does the work there. Exceptions
        ' from Invoke are swallowed.
        If pbAlbumArt.InvokeRequired Then
            Try
                Dim n As New AlbumArtLoadedDelegate(AddressOf ImageDelivery)
                pbAlbumArt.Invoke(n, New Object() {_image})
            Catch e As Exception
                '' don't worry about it, happens on closing only
            End Try
        ElseIf KnProgressWheel1.InvokeRequired Then
            Try
                Dim n As New AlbumArtLoadedDelegate(AddressOf ImageDelivery)
                KnProgressWheel1.Invoke(n, New Object() {_image})
            Catch e As Exception
                '' don't worry about it, happens on closing only
            End Try
        Else
            pbNothingSelected.Visible = False
            KnProgressWheel1.Visible = False
            If _image Is Nothing Then
                ' Nothing is replaced by the NoImage.png resource embedded with this type, so a
                ' file without artwork still shows a picture.
                _image = New Bitmap(Me.GetType, "NoImage.png")
            End If
            pbAlbumArt.Image = _image
            pbAlbumArt.Visible = True
            Invalidate()
        End If
    End Sub

    Public Function ImageStillRequired(ByVal _albumArtwork As PUCore.AlbumArt) As Boolean Implements iPodImageDelegate.ImageStillRequired
        ' This is a reference comparison, true only for the exact artwork object set by the latest
        ' selection.
        Return _albumArtwork Is _theArtwokImWaitingFor

    End Function

    Private Sub SelectionChanged(ByRef _notification As KNControls.KNNotification)
        Dim _parameters As Dictionary(Of String, Object) = _notification.Properties

        ' Notifications without an "items" key leave the current artwork unchanged.
        If _parameters.ContainsKey("items") Then
            SelectedCopyableFiles = CType(_parameters("items"), CopyableFile())
        End If
    End Sub

    Private Sub KNArtworkView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        If _notificationCentre IsNot Nothing Then
            _notificationCentre.RemoveObserver(Me)
        End If

    End Sub
End Class
