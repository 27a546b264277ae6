''' <summary>
''' One item's details: its tags, its artwork (delivered by iPodImageRetriever, possibly from
''' another thread) and, when asked, whether the iTunes library already holds it. Each Get Info
''' opens a window of its own.
''' </summary>
Public Class InfoWindow
    Implements iPodImageDelegate

    Private Delegate Sub ImageDeliveryDelegate(ByVal _image As Image)

    Private _track As PUCore.Track
    Private _artworkWaitingFor As PUCore.AlbumArt

    ''' <summary>
    ''' showiTunesStatus is True when opened from the iTunes status column.
    ''' </summary>
    Public Overloads Sub Show(ByVal _track As PUCore.Track, ByVal showiTunesStatus As Boolean)
        Me._track = _track
        Me.Text = _track.Title
        lblTitle.Text = _track.Title
        lblArtist.Text = _track.Artist
        lblAlbum.Text = _track.Album
        PopulateTags()
        pnliTunes.Visible = showiTunesStatus
        If showiTunesStatus Then PopulateiTunesStatus()
        MyBase.Show()

        ' Set before the request, so ImageStillRequired accepts only this track's artwork.
        _artworkWaitingFor = _track.AlbumArtwork
        If _artworkWaitingFor Is Nothing Then
            ImageDelivery(Nothing)
        Else
            Dim _image As Image = iPodImageRetriever.SharedInstance().AddQueuedRequest(_artworkWaitingFor, Me)
            If _image IsNot Nothing Then ImageDelivery(_image)
        End If
    End Sub

    Private Sub PopulateTags()
        lvTags.BeginUpdate()
        lvTags.Items.Clear()
        AddTag("Title", _track.Title)
        AddTag("Artist", _track.Artist)
        AddTag("Album", _track.Album)
        AddTag("Album Artist", _track.AlbumArtist)
        AddTag("Composer", _track.Composer)
        AddTag("Genre", _track.Genre)
        AddTag("Grouping", _track.Grouping)
        If _track.Year > 0 Then AddTag("Year", CStr(_track.Year))
        AddTag("Track Number", NumberOf(_track.Track, _track.TrackOf))
        AddTag("Disc Number", NumberOf(_track.Disc, _track.DiscOf))
        AddTag("Length", iPodUtils.TimeString(_track.Length))
        AddTag("Size", iPodUtils.StorageString(_track.Size))
        AddTag("Kind", _track.Type)
        If _track.Bitrate > 0 Then AddTag("Bit Rate", _track.Bitrate & " kbps")
        If _track.SampleRate > 0 Then AddTag("Sample Rate", _track.SampleRate & " Hz")
        ' Ratings are stored as stars x 20.
        If _track.Rating > 0 Then AddTag("Rating", New String(ChrW(&H2605), _track.Rating \ 20) & New String(ChrW(&H2606), 5 - _track.Rating \ 20))
        AddTag("Play Count", CStr(_track.Playcount))
        If _track.Compilation Then AddTag("Compilation", "Yes")
        AddTag("Comment", _track.Comment)
        AddTag("Path on iPod", _track.Path)
        lvTags.EndUpdate()
    End Sub

    ''' <summary>
    ''' Empty values are left out, so the list shows only what the item has.
    ''' </summary>
    Private Sub AddTag(ByVal _name As String, ByVal _value As String)
        If _value Is Nothing OrElse _value = "" Then Return
        lvTags.Items.Add(New ListViewItem(New String() {_name, _value}))
    End Sub

    ''' <summary>
    ''' "3 of 12", "3" without a count, "" without a number.
    ''' </summary>
    Private Shared Function NumberOf(ByVal _number As Integer, ByVal _count As Integer) As String
        If _number <= 0 Then Return ""
        If _count <= 0 Then Return CStr(_number)
        Return _number & " of " & _count
    End Function

    ''' <summary>
    ''' Compares the item with the last iTunes library scan and lists the iTunes items of the same
    ''' title.
    ''' </summary>
    Private Sub PopulateiTunesStatus()
        Dim _statusImage As String = Nothing
        Select Case iTunesController.SharedInstance().compareiPodTrack(_track)
            Case iTunesController.TrackComparisonResult.kTrackFound
                lbliTunesStatus.Text = "This item is in your iTunes library."
                _statusImage = "iTunesStatusFound.png"
            Case iTunesController.TrackComparisonResult.kTrackSimilarFound
                lbliTunesStatus.Text = "Your iTunes library has items of the same title, but by another artist or on another album:"
                _statusImage = "iTunesStatusSimilar.png"
            Case iTunesController.TrackComparisonResult.kTrackNotFound
                lbliTunesStatus.Text = "This item is not in your iTunes library."
                _statusImage = "iTunesStatusNotFound.png"
            Case Else
                lbliTunesStatus.Text = "No iTunes library information has been read. Choose Advanced > Refresh iTunes Library Information."
        End Select

        lbSimilar.Items.Clear()
        For Each _similar As iTunesXMLTrack In iTunesController.SharedInstance().similarTracksForiPodTrack(_track)
            lbSimilar.Items.Add(_similar.Title & " - " & _similar.Artist & " - " & _similar.Album)
        Next
        lbSimilar.Visible = lbSimilar.Items.Count > 0
        If _statusImage IsNot Nothing Then pbiTunesStatus.Image = New Bitmap(Me.GetType(), _statusImage)
    End Sub

    Public Sub ImageDelivery(ByVal _image As Image) Implements iPodImageDelegate.ImageDelivery
        If pbArtwork.InvokeRequired Then
            Try
                pbArtwork.Invoke(New ImageDeliveryDelegate(AddressOf ImageDelivery), New Object() {_image})
            Catch ex As Exception
                ' The window was closed while the artwork loaded.
            End Try
            Return
        End If
        ' No artwork (or a failed load) shows the embedded NoImage.png, as the album art pane does.
        If _image Is Nothing Then _image = New Bitmap(Me.GetType(), "NoImage.png")
        pbArtwork.Image = _image
    End Sub

    Public Function ImageStillRequired(ByVal _albumArtwork As PUCore.AlbumArt) As Boolean Implements iPodImageDelegate.ImageStillRequired
        Return Not Me.IsDisposed AndAlso _albumArtwork Is _artworkWaitingFor
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
