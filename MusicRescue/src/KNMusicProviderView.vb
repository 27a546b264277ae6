Imports KNControls
Imports PUCore

''' <summary>
''' The panel acts as data source and delegate for its four tables, and as music provider, copier
''' and playback source. It keeps three lists: every music track, those matching the search, and
''' those passing the browse filters in display order.
''' </summary>
Public Class KNMusicProviderView
    Implements KNControls.KNTableViewDataSource, KNControls.KNTableViewDelegate
    Implements DataProvider, DataCopier, PlayableMediaProvider

#Region "Keyboard Commands"
    ''' <summary>
    ''' Handle keydown events for the table view. Enter will begin playback.
    ''' </summary>
    Private Sub TableViewKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        If (e.KeyCode = Keys.Enter) Then

            ' If no notification centre has been set yet, the post throws and the exception is
            ' swallowed here.
            Try
                For Each i As Integer In KnTableViewTracks.SelectedRows

                    Dim _theTrack As PUCore.Track = _tracksToDisplay(i)

                    ' Tell other views to start playing the selected track.
                    Dim _theNotification As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                    ' The keys "provider" and "media" are the same ones read by
                    ' TrackShouldBeShown. Receivers use "provider" to tell which view owns the
                    ' media.
                    _theNotification.Add("provider", Me)
                    _theNotification.Add("media", New PlayableMediaTrack(_theTrack))
                    _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, _theNotification)
                    e.Handled = True

                    ' Only the first selected track is played, however many rows are selected.
                    Exit For
                Next
            Catch ex As Exception
            End Try

        End If

    End Sub

#End Region

#Region "Properties"
    Private _iPod As iPod
    ''' <summary>
    ''' Remembers the last header sort so populateTrackList can reapply it. It stays Nothing until a
    ''' sortable header is first clicked.
    ''' </summary>
    Private _selectedTrackComparer As TrackComparer
    Private _playlistsSubProvider As DataSubProvider = New DataSubProvider("PLAYLISTS")
    ''' <summary>
    ''' These start as empty arrays, not Nothing, so Length and UBound are always safe.
    ''' </summary>
    Private _allMusicTracks As PUCore.Track() = New PUCore.Track() {}
    ''' <summary>
    ''' Shares its array with _allMusicTracks whenever the search string is empty (see the
    ''' constructor and SearchStringChanged). A sort applied here is therefore seen through both
    ''' fields.
    ''' </summary>
    Private _filteredTracks As PUCore.Track() = New PUCore.Track() {}
    ''' <summary>
    ''' Row indices held in KnTableViewTracks.SelectedRows point into this array. Whenever it is
    ''' rebuilt or re-sorted, the selection has to be reset or remapped, or those indices will name
    ''' the wrong tracks.
    ''' </summary>
    Private _tracksToDisplay As PUCore.Track() = New PUCore.Track() {}
    ''' <summary>
    ''' These mirror the menu item states and are also reported to the delegate.
    ''' </summary>
    Private _GetInfoEnabled As Boolean = False
    Private _SelectAllEnabled As Boolean = False
    Private _DeselectEnabled As Boolean = False
    Private _ExportTrackListEnabled As Boolean = False
    Private _InvertSelectionEnabled As Boolean = False
    Private _notificationCentre As KNControls.KNNotificationCentre
    Private _genres() As String = {}
    Private _artists() As String = {}
    Private _albums() As String = {}
    Private _providerName As String = "Music"
    Private _displayBrowseList As Boolean = False
    ''' <summary>
    ''' Shown by UpdateInterface and reset to "Search" whenever the query is cleared.
    ''' </summary>
    Private _searchLabel As String = "Search"
    ''' <summary>
    ''' Created lazily by createTask.
    ''' </summary>
    Private _musicCopyTask As MusicCopyTask
    Private _iPodName As String = ""
#End Region

    ''' <summary>
    ''' Purchases are imported first, then a view is built for each user playlist, then the music
    ''' tracks are collected and the browse lists are filled.
    ''' </summary>
    Public Sub New(ByVal _iPod As iPod)
        InitializeComponent()

        ' Init instance values
        Me._iPod = _iPod

        'iPod Name
        Me._iPodName = _iPod.Name

        ' Start observing keydown events on the table view.
        AddHandler KnTableViewTracks.KeyDown, AddressOf TableViewKeyDown

        Dim _playListProviders As DataProvider() = New DataProvider() {}

        ' A bad purchase file only makes PurchasedTrackFromXMLFile return Nothing. An exception
        ' anywhere else in this block abandons the remaining purchases but still lets the device
        ' load.
        Try

            ' Purchases Directory on iPod
            Dim _purchasesDir As String = _iPod.BasePath & "Purchases" & _iPod.DirectorySeparator

            ' Check Purchases Directory Exists
            If _iPod.DirectoryExists(_purchasesDir) Then

                Dim _iPodSavedFiles As String() = {}
                Dim _purchasesXML As String() = {}

                If (TypeOf _iPod Is AFCiPod) Then

                    ' Iphone implementation
                    Dim _iphoneAFC As AFCDevice = CType(_iPod, AFCiPod).AFCProvider
                    ' The AFC listing returns bare names, so each one is prefixed with the
                    ' directory to match the full paths that Directory.GetFiles gives.
                    _iPodSavedFiles = _iphoneAFC.GetFiles(_purchasesDir)
                    For Each _file As String In _iPodSavedFiles
                        ' Writing elements of an array while looping over it with For Each is
                        ' allowed, as long as its length does not change. Names in one directory
                        ' listing are distinct, so IndexOf finds each name's own slot.
                        _iPodSavedFiles(Array.IndexOf(_iPodSavedFiles, _file)) = _purchasesDir & _file
                    Next

                Else
                    ' Ipod with file access
                    _iPodSavedFiles = System.IO.Directory.GetFiles(_purchasesDir)
                End If

                ' Confirm purchases are *.xml
                For Each _file As String In _iPodSavedFiles
                    ' Any name whose last three characters are "xml" in any case passes this test,
                    ' whether or not a dot precedes them.
                    If UCase(Strings.Right(_file, 3)).Equals("XML") Then
                        ' UBound of an empty array is -1, so the first ReDim gives length 1 and
                        ' each later one adds one slot.
                        ReDim Preserve _purchasesXML(UBound(_purchasesXML) + 1)
                        _purchasesXML(UBound(_purchasesXML)) = _file
                    End If
                Next

                ' Populate playlist with purchases
                Dim _purchasesPlaylist As New Playlist
                ' The playlist is created as soon as any XML file exists, even if none of the
                ' files turn out to yield a track.
                If _purchasesXML.Length > 0 Then

                    _purchasesPlaylist = _iPod.NewPlaylist("Purchased on iPod", New PurchasedPlaylist)

                End If

                For Each _purchase As String In _purchasesXML

                    ' Extract purchase info to PurchasedTrack
                    Dim _purchasedTrack As PurchasedTrack = PurchasedTrackFromXMLFile(_purchase, _purchasesDir)

                    ' A file without downloadInfo or mediaAssetFilename, or whose media file is
                    ' absent, gives Nothing and is skipped.
                    If Not _purchasedTrack Is Nothing Then

                        Dim _copyTrack As Track = _iPod.NewTrack(_purchasedTrack)

                        ' Add track to the purchases iPod Playlist
                        _purchasesPlaylist.addTrack(_copyTrack)

                    End If

                Next

            End If
        Catch ex As Exception

        End Try

        ' Create Playlist Data Provider for each user playlist
        For Each _loopPlaylist As Playlist In _iPod.Playlists

            ' Every playlist except the master and podcasts playlists gets its own view.
            If ((Not _loopPlaylist.MasterPlaylist) _
                And (Not _loopPlaylist.PodcastsPlaylist)) Then

                ' A failure building one playlist view drops only that playlist.
                Try

                    ' The playlist view will perform notification forwarding.
                    Dim _playlistProvider As New KNPlaylistProviderView(_loopPlaylist)
                    ' At this point myDelegate has not been set, so Nothing is passed. The
                    ' DataProviderDelegate setter later pushes the real delegate to every playlist
                    ' view.
                    _playlistProvider.DataProviderDelegate = Me.DataProviderDelegate
                    ReDim Preserve _playListProviders(UBound(_playListProviders) + 1)
                    _playListProviders(UBound(_playListProviders)) = _playlistProvider

                Catch ex As Exception

                End Try

            End If

        Next

        ' Extract all audio tracks on the iPod
        For Each _loopTrack As Track In _iPod.Tracks

            ' Only music and music-video kinds are kept. All other media are excluded from
            ' browsing, export, queueing and copying.
            If (_loopTrack.MediaType = Track.MediaTypes.Audio) _
            Or (_loopTrack.MediaType = Track.MediaTypes.MusicVideo) Then
                ReDim Preserve _allMusicTracks(UBound(_allMusicTracks) + 1)
                _allMusicTracks(UBound(_allMusicTracks)) = _loopTrack
            End If

        Next

        Dim _comparer As New PlaylistProviderComparer

        ' Sort playlist data providers
        Array.Sort(_playListProviders, _comparer)
        ' Sub-providers are handed over already sorted by PlaylistProviderComparer.
        Me._playlistsSubProvider.Providers = _playListProviders

        ' Populate all views with initial values
        Me._filteredTracks = Me._allMusicTracks
        ' Order matters: artists read the genre selection, albums read genre and artist, and
        ' tracks read all three.
        populateGenreList()
        populateArtistList()
        populateAlbumList()
        populateTrackList()

        ' Prepare views
        PrepareGenreTableView()
        PrepareArtistTableView()
        PrepareAlbumTableView()
        PrepareTracksTableView()

    End Sub

    ''' <summary>
    ''' 'PurchasedTrackFromXMLFile creates purchased track object from user purchases XML files
    ''' These files are found on the iPod when a purchase is made. This data is typically extracted to 
    ''' the respective tables for fast retrieval and these files are deleted. Unfortunatly, this extraction is restricted to apple 
    ''' softwear (iTunes/iPhoto etc) SQLLite database engine. Having created blobs of these files on ipod, and compared this with XML content (as follows)
    ''' it became clear that user purchases are stored with the purchased song on the ipod and therefore able to be accessed after 
    ''' being synced via iTunes. From a college perspective pulling the id3 tags, artwork  and track & purchase details for such tracks should be 
    ''' compatiable with all present and future releases of music 
    ''' </summary>
    Private Function PurchasedTrackFromXMLFile(ByVal _xmlPath As String, ByVal _purchasesDir As String) As PurchasedTrack

        ' Any exception in here turns the whole purchase into Nothing, which the caller skips.
        Try

            'For memory sake we need to read the xml file to a stream bytestream
            Dim _iPodBinaryReader As System.IO.BinaryReader

            If (TypeOf _iPod Is AFCiPod) Then

                ' iPhone Filesystem
                Dim _iPhoneAFCFile As iPhoneFile = iPhoneFile.OpenRead(CType(_iPod, AFCiPod).AFCProvider, _xmlPath)
                _iPodBinaryReader = New System.IO.BinaryReader(_iPhoneAFCFile)
            Else

                'Standard filesystem
                Dim _iPodBinaryStream As New System.IO.FileStream(_xmlPath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                _iPodBinaryReader = New System.IO.BinaryReader(_iPodBinaryStream)
            End If

            ' The whole file is read into memory. CInt of a length above 2,147,483,647 bytes
            ' throws, so such a file yields Nothing.
            Dim _iPodTrackXMLPropertyListXML As Byte() = _iPodBinaryReader.ReadBytes(CInt(_iPodBinaryReader.BaseStream.Length))

            ' Closing the reader also closes the underlying stream.
            _iPodBinaryReader.Close()
            _iPodBinaryReader.Dispose()

            ' Extract XML Elements to dictionary
            Dim _xmlElements As Dictionary(Of String, Object) = KNFoundation.KNPropertyListSerialization.PropertyListWithData(_iPodTrackXMLPropertyListXML)

            ' Get download & media file
            If _xmlElements.ContainsKey("com.apple.iTunesStore.downloadInfo") Then
                ' downloadInfo must itself be a dictionary; if it is not, the cast throws and the
                ' purchase is dropped.
                Dim _structureOne As Dictionary(Of String, Object) = CType(_xmlElements("com.apple.iTunesStore.downloadInfo"), Dictionary(Of String, Object))
                If _structureOne.ContainsKey("mediaAssetFilename") Then
                    ' mediaAssetFilename is relative to the purchases directory.
                    Dim _mediaFilePath As String = _purchasesDir & _structureOne("mediaAssetFilename").ToString
                    ' A track is produced only when the referenced media file actually exists.
                    If _iPod.FileExists(_mediaFilePath) Then

                        Dim _iPodPurchasedTrack As New PurchasedTrack

                        ' *** Build Media *** '

                        ' Report Artist
                        If _xmlElements.ContainsKey("artistName") Then
                            ' Each key that is missing leaves the default value of that
                            ' PurchasedTrack property.
                            _iPodPurchasedTrack.Artist = _xmlElements("artistName").ToString
                        End If

                        ' Report Album
                        If _xmlElements.ContainsKey("playlistName") Then
                            ' The album title is read from playlistName.
                            _iPodPurchasedTrack.Album = _xmlElements("playlistName").ToString
                        End If

                        ' Report Album Artist
                        If _xmlElements.ContainsKey("playlistArtistName") Then
                            ' The album artist is read from playlistArtistName.
                            _iPodPurchasedTrack.AlbumArtist = _xmlElements("playlistArtistName").ToString
                        End If

                        ' Report Composer
                        If _xmlElements.ContainsKey("composerName") Then
                            _iPodPurchasedTrack.Composer = _xmlElements("composerName").ToString
                        End If

                        ' Report Disk
                        If _xmlElements.ContainsKey("discNumber") Then
                            ' A value that CInt cannot convert throws, and the entire purchase is
                            ' then dropped. The same applies to every numeric key below.
                            _iPodPurchasedTrack.Disc = CInt(_xmlElements("discNumber"))
                        End If

                        ' Report Disk Of
                        If _xmlElements.ContainsKey("discCount") Then
                            _iPodPurchasedTrack.DiscOf = CInt(_xmlElements("discCount"))
                        End If

                        ' Report Genre
                        If _xmlElements.ContainsKey("genre") Then
                            _iPodPurchasedTrack.Genre = _xmlElements("genre").ToString
                        End If

                        ' Report Title
                        If _xmlElements.ContainsKey("itemName") Then
                            _iPodPurchasedTrack.Title = _xmlElements("itemName").ToString
                        End If

                        ' Report Track
                        If _xmlElements.ContainsKey("trackNumber") Then
                            _iPodPurchasedTrack.Track = CInt(_xmlElements("trackNumber"))
                        End If

                        ' Report Track Of
                        If _xmlElements.ContainsKey("trackCount") Then
                            _iPodPurchasedTrack.TrackOf = CInt(_xmlElements("trackCount"))
                        End If

                        ' Report Length
                        If _xmlElements.ContainsKey("duration") Then
                            _iPodPurchasedTrack.Length = CInt(_xmlElements("duration"))
                        End If

                        ' Report Year
                        If _xmlElements.ContainsKey("year") Then
                            _iPodPurchasedTrack.Year = CType(_xmlElements("year"), Integer)
                        End If

                        ' Report Path to file
                        _iPodPurchasedTrack.Path = _purchasesDir & _structureOne("mediaAssetFilename").ToString

                        ' Report Track Size
                        Dim _fileSize As Integer
                        If TypeOf _iPod Is AFCiPod Then
                            ' Iphone file attributes
                            CType(_iPod, AFCiPod).AFCProvider.GetFileInfo(_iPodPurchasedTrack.Path, _fileSize, False)
                        Else
                            ' Standard Ipod file size call
                            Dim _file As New System.IO.FileInfo(_iPodPurchasedTrack.Path)
                            ' Files larger than 2,147,483,647 bytes overflow CInt here, which
                            ' drops the purchase.
                            _fileSize = CInt(_file.Length)
                        End If

                        _iPodPurchasedTrack.Size = _fileSize

                        ' Report SampleRate
                        If _xmlElements.ContainsKey("sampleRate") Then
                            _iPodPurchasedTrack.SampleRate = CInt(_xmlElements("sampleRate"))
                        End If

                        ' Report kbps
                        If _xmlElements.ContainsKey("bitRate") Then
                            _iPodPurchasedTrack.Bitrate = CInt(_xmlElements("bitRate"))
                        End If

                        ' *** Build Artwork *** '
                        If _structureOne.ContainsKey("artworkAssetFilename") Then

                            ' Initiate comon dataprovider artwork
                            Dim _iPodArtwork As AlbumArt = _iPod.CreateArtwork

                            ' Failures while loading artwork lose only the artwork; the track is
                            ' still returned.
                            If (TypeOf _iPod Is AFCiPod) Then

                                Try

                                    ' Retrieve artwork
                                    Dim _stream As System.IO.Stream = iPhoneFile.OpenRead(CType(_iPod, AFCiPod).AFCProvider, _purchasesDir & _structureOne("artworkAssetFilename").ToString)

                                    ' Convert dotnet image 
                                    _iPodArtwork.Picture = New Bitmap(_stream)

                                    ' Apply artwork to track
                                    _iPodPurchasedTrack.AlbumArtwork = _iPodArtwork

                                Catch ex As Exception

                                End Try

                            Else

                                Try

                                    ' Convert dotnet image 
                                    _iPodArtwork.Picture = New Bitmap(_purchasesDir & _structureOne("artworkAssetFilename").ToString)

                                    ' Apply artwork to track
                                    _iPodPurchasedTrack.AlbumArtwork = _iPodArtwork

                                Catch ex As Exception

                                End Try

                            End If

                        End If

                        Return _iPodPurchasedTrack

                    End If
                End If
            End If

        Catch ex As Exception

            Return Nothing

        End Try

        ' Reached when the downloadInfo, filename or media-file check fails.
        Return Nothing

    End Function

#Region "Table View"

    ''' <summary>
    ''' Prepare the table view,
    ''' </summary>
    Private Sub PrepareGenreTableView()

        ' This one object is data source and delegate for all four tables, and every callback
        ' tells them apart by reference.
        KnTableViewGenre.DataSource = Me
        KnTableViewGenre.TableDelegate = Me

        ' Setup The comer cell
        KnTableViewGenre.CornerCell = New KNControls.KNLeopardCornerCell(True)

        ' Setup the columns
        Dim _textColumn As New KNControls.KNLeopardStyleHeaderCell("Genre", False, False, StringAlignment.Center)
        _textColumn.TextFont = Main._tableViewHeaderFont
        Dim _genreTableColumn As New KNControls.KNTableColumn("genre", New KNControls.KNTextCell, _textColumn, Nothing)
        ' Width comes from the fill sizing mode, not from the user.
        _genreTableColumn.UserResizable = False
        _genreTableColumn.MinimumSize = 0
        _genreTableColumn.MaximumSize = Integer.MaxValue
        KnTableViewGenre.AddColumn(_genreTableColumn)

        ' Set first row selected the first time
        KnTableViewGenre.SetSelectedRow(0)

    End Sub

    ''' <summary>
    ''' Prepare the table view.
    ''' </summary>
    Private Sub PrepareArtistTableView()

        KnTableViewArtist.DataSource = Me
        KnTableViewArtist.TableDelegate = Me

        ' Setup The comer cell
        KnTableViewArtist.CornerCell = New KNControls.KNLeopardCornerCell(True)

        ' Setup the columns
        Dim _textColumn As New KNControls.KNLeopardStyleHeaderCell("Artist", False, False, StringAlignment.Center)
        _textColumn.TextFont = Main._tableViewHeaderFont
        Dim _artistTableColumn As New KNControls.KNTableColumn("artist", New KNControls.KNTextCell, _textColumn, Nothing)
        _artistTableColumn.UserResizable = False
        _artistTableColumn.MinimumSize = 0
        _artistTableColumn.MaximumSize = Integer.MaxValue
        KnTableViewArtist.AddColumn(_artistTableColumn)

        ' Set first row selected the first time
        KnTableViewArtist.SetSelectedRow(0)

    End Sub

    ''' <summary>
    ''' Prepare the table view.
    ''' </summary>
    Private Sub PrepareAlbumTableView()

        KnTableViewAlbum.DataSource = Me
        KnTableViewAlbum.TableDelegate = Me

        ' Setup The comer cell
        KnTableViewAlbum.CornerCell = New KNControls.KNLeopardCornerCell(False)

        ' Setup the columns
        Dim _textColumn As New KNControls.KNLeopardStyleHeaderCell("Album", False, False, StringAlignment.Center)
        _textColumn.TextFont = Main._tableViewHeaderFont
        Dim _albumTableColumn As New KNControls.KNTableColumn("album", New KNControls.KNTextCell, _textColumn, Nothing)
        _albumTableColumn.UserResizable = False
        _albumTableColumn.MinimumSize = 0
        _albumTableColumn.MaximumSize = Integer.MaxValue
        KnTableViewAlbum.AddColumn(_albumTableColumn)

        ' Set first row selected the first time
        KnTableViewAlbum.SetSelectedRow(0)

    End Sub

    ''' <summary>
    ''' Prepare the table view.
    ''' </summary>
    Private Sub PrepareTracksTableView()

        KnTableViewTracks.DataSource = Me
        KnTableViewTracks.TableDelegate = Me

        KnTableViewTracks.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.KNAutoSizeFill

        ' Playing status column
        Dim isPlayingHeaderCell As New KNControls.KNLeopardStyleHeaderCell("", False, False, StringAlignment.Near)
        ' ObjectForRow has no case for "isPlaying", so this column receives Nothing for every row.
        Dim isInTunesColumn As New KNControls.KNTableColumn("isPlaying", New KNControls.KNImageCell, isPlayingHeaderCell, Nothing)
        ' Setting minimum and maximum to the width pins the column at 14 px.
        isInTunesColumn.Width = 14
        isInTunesColumn.MinimumSize = isInTunesColumn.Width
        isInTunesColumn.MaximumSize = isInTunesColumn.Width
        isInTunesColumn.UserResizable = False
        KnTableViewTracks.AddColumn(isInTunesColumn)


        ' Copy Checkbox
        Dim _copyCheckboxColumn As New KNControls.KNTableColumn("shouldCopy", New KNControls.KNCheckBoxCell, New KNControls.KNLeopardStyleHeaderCell("", True, False, StringAlignment.Near), Nothing)
        ' Pinned at 28 px in the same way.
        _copyCheckboxColumn.Width = 28
        _copyCheckboxColumn.MinimumSize = _copyCheckboxColumn.Width
        _copyCheckboxColumn.MaximumSize = _copyCheckboxColumn.Width
        _copyCheckboxColumn.UserResizable = False
        KnTableViewTracks.AddColumn(_copyCheckboxColumn)

        ' Setup the columns
        Dim _titleHeaderCell As New KNControls.KNLeopardStyleHeaderCell("Title", True, True, StringAlignment.Near)
        _titleHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim _titleColumn As New KNControls.KNTableColumn("title", Nothing, _titleHeaderCell, Nothing)

        _titleColumn.MinimumSize = 100
        KnTableViewTracks.AddColumn(_titleColumn)

        Dim _lengthHeaderCell As New KNControls.KNLeopardStyleHeaderCell("Time", True, True, StringAlignment.Far)
        _lengthHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim _lengthColumn As New KNControls.KNTableColumn("time", Nothing, _lengthHeaderCell, Nothing)
        ' Pinned at 60 px in the same way.
        _lengthColumn.Width = 60
        _lengthColumn.MaximumSize = _lengthColumn.Width
        _lengthColumn.MinimumSize = _lengthColumn.Width
        _lengthColumn.UserResizable = False
        KnTableViewTracks.AddColumn(_lengthColumn)

        Dim _ratingHeaderCell As New KNControls.KNLeopardStyleHeaderCell("Rating", True, True, StringAlignment.Near)
        _ratingHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim _ratingColumn As New KNControls.KNTableColumn("rating", New KNControls.KNRatingCell(False), _ratingHeaderCell, Nothing)
        ' Pinned at 73 px in the same way.
        _ratingColumn.Width = 73
        _ratingColumn.MinimumSize = _ratingColumn.Width
        _ratingColumn.MaximumSize = _ratingColumn.Width
        _ratingColumn.UserResizable = False
        KnTableViewTracks.AddColumn(_ratingColumn)

        Dim _artistHeaderCell As New KNControls.KNLeopardStyleHeaderCell("Artist", True, True, StringAlignment.Near)
        _artistHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim _artistColumn As New KNControls.KNTableColumn("artist", Nothing, _artistHeaderCell, Nothing)
        _artistColumn.MinimumSize = 100
        KnTableViewTracks.AddColumn(_artistColumn)

        Dim _albumHeaderCell As New KNControls.KNLeopardStyleHeaderCell("Album", True, True, StringAlignment.Near)
        _albumHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim _albumColumn As New KNControls.KNTableColumn("album", Nothing, _albumHeaderCell, Nothing)
        _albumColumn.MinimumSize = 100
        KnTableViewTracks.AddColumn(_albumColumn)

        ' iTunes status column
        Dim iTunesStatusColumn As New KNControls.KNTableColumn("iTunesStatus", New KNImageActionCell, New KNControls.KNLeopardStyleiTunesHeaderCell(True, True), Nothing)
        ' 45 px wide and not user-resizable.
        iTunesStatusColumn.Width = 45
        iTunesStatusColumn.MinimumSize = iTunesStatusColumn.Width
        iTunesStatusColumn.MaximumSize = iTunesStatusColumn.Width
        iTunesStatusColumn.UserResizable = False
        KnTableViewTracks.AddColumn(iTunesStatusColumn)

        ' Setup The comer cell
        KnTableViewTracks.CornerCell = New KNControls.KNLeopardCornerCell(False)

        ' Set sort to artist by default
        KnTableViewTracks.SetSortColumn(KnTableViewTracks.ColumnWithIdentifier("artist"), System.Windows.Forms.SortOrder.Ascending)


    End Sub

    ''' <summary>
    ''' Returns the number of rows.
    ''' </summary>
    Private Function NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView

        ' For any other table the function falls through and returns 0, VB's default for Integer.
        If tableView Is KnTableViewTracks Then Return _tracksToDisplay.Length

        If tableView Is KnTableViewGenre Then Return _genres.Length

        If tableView Is KnTableViewArtist Then Return _artists.Length

        If tableView Is KnTableViewAlbum Then Return _albums.Length

    End Function

    ''' <summary>
    ''' Called when a column has been clicked. Returns the new sort order.
    ''' </summary>
    Private Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked

        ' Check the correct table has been clicked
        If tableView Is KnTableViewTracks Then

            ' 1. Build a list of selected items
            Dim _selectedItems As System.Collections.ArrayList = New System.Collections.ArrayList
            ' Stores the track objects, not the indices, because the sort below moves rows. The
            ' old numbers would select different songs afterwards.
            For Each _selectedRow As Integer In KnTableViewTracks.SelectedRows
                _selectedItems.Add(_tracksToDisplay(_selectedRow))
            Next

            ' 2. Deselect everything to avoid index confusion when the array is populated
            KnTableViewTracks.SelectedRows.Clear()

            ' 3. Initialize a compare object
            Dim _trackComparer As TrackComparer = Nothing

            ' 4. Set the comparison object for the correct key
            Select Case column.Identifier
                ' Only these six columns sort. Any other identifier answers None.
                Case "title" : _trackComparer = New TrackComparer(TrackComparer.SortKey.Title, suggestedNewSortOrder)
                Case "artist" : _trackComparer = New TrackComparer(TrackComparer.SortKey.Artist, suggestedNewSortOrder)
                Case "album" : _trackComparer = New TrackComparer(TrackComparer.SortKey.Album, suggestedNewSortOrder)
                Case "rating" : _trackComparer = New TrackComparer(TrackComparer.SortKey.Rating, suggestedNewSortOrder)
                Case "iTunesStatus" : _trackComparer = New TrackComparer(TrackComparer.SortKey.iTunesStatus, suggestedNewSortOrder)
                Case "time" : _trackComparer = New TrackComparer(TrackComparer.SortKey.Length, suggestedNewSortOrder)
                Case Else
                    For Each _selectedTrack As PUCore.Track In _selectedItems
                        KnTableViewTracks.SelectedRows.Add(Array.IndexOf(_tracksToDisplay, _selectedTrack))
                    Next
                    Return System.Windows.Forms.SortOrder.None
            End Select

            ' 5. Perform the sort
            Array.Sort(_tracksToDisplay, _trackComparer)

            ' 6. Restore the selected items
            For Each _selectedTrack As PUCore.Track In _selectedItems
                ' Looks up each remembered track by reference to find its new row after the sort.
                ' This is why step 1 stored tracks rather than row numbers.
                KnTableViewTracks.SelectedRows.Add(Array.IndexOf(_tracksToDisplay, _selectedTrack))
            Next

            ' 7. Store the new comparison object
            _selectedTrackComparer = _trackComparer

            ' Return the suggested sort order
            Return suggestedNewSortOrder
        End If

        ' No sort
        Return System.Windows.Forms.SortOrder.None

    End Function

    ''' <summary>
    ''' Returns the object for the specified coloumn and row.
    ''' </summary>
    Private Function ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow

        ' A negative row index yields Nothing for the track table.
        If (tableView Is KnTableViewTracks) And (rowIndex >= 0) Then
            Dim _theTrack As PUCore.Track = _tracksToDisplay(rowIndex)
            Select Case tableColumn.Identifier

                Case "title" : Return _theTrack.Title
                Case "artist" : Return _theTrack.Artist
                Case "time" : Return iPodUtils.TimeString(_theTrack.Length, iPodUtils.TimeStringType.kSimple)
                Case "album" : Return _theTrack.Album
                Case "rating" : Return _theTrack.Rating
                ' CType of an unset property gives False, so untouched tracks appear unchecked.
                Case "shouldCopy" : Return CType(_theTrack.CustomProperty("shouldCopy"), Boolean)
                Case "iTunesStatus"
                    ' Anything other than the two listed results, including an unset value, shows
                    ' the not-found image.
                    Select Case _theTrack.CustomProperty("isIniTunes")
                        Case iTunesController.TrackComparisonResult.kTrackFound
                            ' A new Bitmap is loaded from the embedded resource on every call.
                            Return New Bitmap(Me.GetType, "iTunesStatusFound.png")
                        Case iTunesController.TrackComparisonResult.kTrackSimilarFound
                            Return New Bitmap(Me.GetType, "iTunesStatusSimilar.png")
                        Case Else
                            ' Ignore the rest
                            Return New Bitmap(Me.GetType, "iTunesStatusNotFound.png")
                    End Select

            End Select
            Return Nothing

            ' Return the data for Genres
        ElseIf tableView Is KnTableViewGenre Then
            Select Case tableColumn.Identifier
                ' No bounds check is made; rowIndex must lie within _genres.
                Case "genre" : Return _genres(rowIndex)
            End Select
            Return Nothing

            ' Return the data for artists
        ElseIf tableView Is KnTableViewArtist Then
            Select Case tableColumn.Identifier
                Case "artist" : Return _artists(rowIndex)
            End Select
            Return Nothing

            ' Return the data for albums
        ElseIf tableView Is KnTableViewAlbum Then
            Select Case tableColumn.Identifier
                Case "album" : Return _albums(rowIndex)
            End Select
            Return Nothing

        End If

        ' Return null by default
        Return Nothing
    End Function

    Private Sub CellAction(ByVal row As Integer, ByRef column As KNControls.KNTableColumn, ByVal cell As KNControls.KNActionCell) Handles KnTableViewTracks.CellPerformedAction

        ' Toggling one checkbox queues or unqueues the whole current selection, not only the
        ' clicked row.
        If column.Identifier = "shouldCopy" Then
            Dim _shouldCopy As Boolean
            If cell.State = KNControls.KNCell.KNCellState.KNCellStateOn Then
                _shouldCopy = True
            Else
                _shouldCopy = False
            End If

            ' Get selected track
            Dim _selectedTrack As PUCore.Track = _tracksToDisplay(row)

            If Not _selectedTrack Is Nothing Then
                ' Queue the selection
                QueueSelection(_shouldCopy)
            End If

        ElseIf column.Identifier = "iTunesStatus" Then

            'Show info on the selected track
            Dim _infoReader As New InfoWindow
            ' Owned by the parent form.
            _infoReader.Owner = Me.ParentForm
            _infoReader.Show(_tracksToDisplay(row), True)

        End If

    End Sub

    ''' <summary>
    ''' Method called when the selection on the genre list is changed
    ''' </summary>
    Private Sub GenreList_SelectionChanged(ByVal Rows As System.Collections.ArrayList) Handles KnTableViewGenre.SelectionChanged
        ' Each browse list rebuilds only the list to its right, and each rebuilt list resets its
        ' selection to its "All" row.
        populateArtistList()
    End Sub

    ''' <summary>
    ''' Method called when the selection on the artist list is changed.
    ''' </summary>
    Private Sub ArtistList_SelectionChanged(ByVal Rows As System.Collections.ArrayList) Handles KnTableViewArtist.SelectionChanged
        populateAlbumList()
    End Sub

    ''' <summary>
    ''' Method called when the selection on the album list is changed.
    ''' </summary>
    Private Sub AlbumList_SelectionChanged(ByVal Rows As System.Collections.ArrayList) Handles KnTableViewAlbum.SelectionChanged
        populateTrackList()
    End Sub

    ''' <summary>
    ''' Method called when the selection on the song list is changed.
    ''' </summary>
    Private Sub TracksList_SelectionChanged(ByVal rows As System.Collections.ArrayList) Handles KnTableViewTracks.SelectionChanged

        ' Update state of Get Info menu item based on the number of selected items
        _GetInfoEnabled = (rows.Count = 1)
        Me.GetInfoToolStripMenuItem.Enabled = Me._GetInfoEnabled
        ' The delegate is Nothing while the constructor runs, and it is only assigned later
        ' through DataProviderDelegate.
        If Me.myDelegate IsNot Nothing Then Me.myDelegate.getInfoState(Me, Me._GetInfoEnabled)

        ' Update state of Select All menu item based on the number fo selected items
        _SelectAllEnabled = (rows.Count <= _tracksToDisplay.Length - 1)
        Me.SelectAllToolStripMenuItem.Enabled = Me._SelectAllEnabled
        If Me.myDelegate IsNot Nothing Then Me.myDelegate.selectAllState(Me, Me._SelectAllEnabled)

        ' Update state of the Deselect Menu item based on the number of selected items
        _DeselectEnabled = rows.Count > 0
        Me.DeselectStripMenuItem.Enabled = Me._DeselectEnabled
        If Me.myDelegate IsNot Nothing Then Me.myDelegate.deselectState(Me, Me._DeselectEnabled)

        ' Update state of the invert selection menu item, based on wether there is a selection to invert
        _InvertSelectionEnabled = Me.KnTableViewTracks.SelectedRows.Count > 0 And Me.KnTableViewTracks.SelectedRows.Count < Me._tracksToDisplay.Length
        Me.InvertSelectionToolStripMenuItem.Enabled = Me._InvertSelectionEnabled
        If Me.myDelegate IsNot Nothing Then Me.myDelegate.invertSelectionState(Me, Me._InvertSelectionEnabled)

        ' Redraw the track list to update highlighting
        KnTableViewTracks.ReloadData()

        Dim _selectedTracks() As Track = New Track() {}
        ' An upper bound of -1 declares an empty array, which the loop below grows one slot at a
        ' time.
        Dim _selectedCopyables(-1) As CopyableTrack
        For Each _selectedIndex As Integer In rows
            ReDim Preserve _selectedTracks(UBound(_selectedTracks) + 1)
            _selectedTracks(UBound(_selectedTracks)) = Me._tracksToDisplay(_selectedIndex)
            ReDim Preserve _selectedCopyables(UBound(_selectedCopyables) + 1)
            _selectedCopyables(UBound(_selectedCopyables)) = New CopyableTrack(Me._tracksToDisplay(_selectedIndex))
        Next

        ' Notify everyone that the selection has changed
        Dim _theNotification As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
        _theNotification.Add("provider", Me)
        _theNotification.Add("items", _selectedCopyables)
        ' This runs during construction through populateTrackList, before NotificationCentre has
        ' supplied a centre, so the Nothing check is required here.
        If _notificationCentre IsNot Nothing Then
            _notificationCentre.PostNotificationWithName("DataProvider_SelectionChanged", Me, _theNotification)
        End If

    End Sub

    ''' <summary>
    ''' Method called when the user double clicks on a song.
    ''' </summary>
    Private Sub TrackList_ItemDoubleClicked(ByVal row As Integer, ByRef coloumn As KNControls.KNTableColumn) Handles KnTableViewTracks.RowDoubleClicked

        ' Track was double clicked, tell other views to start playing it.
        Dim _theNotification As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        _theNotification.Add("provider", Me)
        _theNotification.Add("media", New PlayableMediaTrack(_tracksToDisplay(row)))
        _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, _theNotification)

    End Sub

    ''' <summary>
    ''' Check if the user has selected a cell that can be selected.
    ''' </summary>
    Public Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        Return True
    End Function

#End Region

#Region "Filtered Tables"

#Region "Population"

    ''' <summary>
    ''' Populates the _genres array using all genres found in the main collection.
    ''' </summary>
    Private Sub populateGenreList()

        '##### 1. Add all genres found in filtered array to an array #####
        ' Clear the genre array
        _genres = New String() {}

        ' Add all genres in filtered results
        For Each _currentTrack As PUCore.Track In Me._filteredTracks

            ' Track Genre is unknown
            If _currentTrack.Genre Is Nothing _
            OrElse _currentTrack.Genre.Trim = Nothing Then

                ' Add genre as unknown if it's not already been added
                If Not Array.IndexOf(_genres, "(Unknown Genre)") <> -1 Then
                    ReDim Preserve _genres(UBound(_genres) + 1)
                    _genres(UBound(_genres)) = "(Unknown Genre)"
                End If

            Else

                ' Add genre if it's not already been added
                If Not Array.IndexOf(_genres, _currentTrack.Genre) <> -1 Then
                    ReDim Preserve _genres(UBound(_genres) + 1)
                    _genres(UBound(_genres)) = _currentTrack.Genre
                End If
            End If

        Next

        ' Sort all genres
        Array.Sort(_genres)

        ' Add record for expanding list
        ReDim Preserve _genres(UBound(_genres) + 1)
        ' Shifts every entry right by one to free index 0 for the "All" row. {"Jazz", "Rock"}
        ' becomes {"All (2 Genres)", "Jazz", "Rock"}.
        For _i As Integer = UBound(_genres) - 1 To 0 Step -1
            _genres(_i + 1) = _genres(_i)
        Next
        ' The count excludes the "All" row itself, hence Length - 1.
        _genres(0) = "All (" & _genres.Length - 1 & " Genres)"

        ' Update the tableview
        KnTableViewGenre.ReloadData()
        KnTableViewGenre.ResetSelection()
        Try
            KnTableViewGenre.SetSelectedRow(0)
            KnTableViewGenre.ScrollToRow(0)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Populates the _artists array using all genres found in the current selceted genres.
    ''' </summary>
    Private Sub populateArtistList()

        '##### 1. Add all artists with the selected genre to an array #####
        ' Clear the artist array
        _artists = New String() {}

        ' Loop through all music and see if it correctly filters output
        For Each _currentTrack As PUCore.Track In Me._filteredTracks

            Dim _addTrack As Boolean = False

            ' If all genres selected add artist to array
            If KnTableViewGenre.SelectedRows.Count = 0 OrElse CInt(KnTableViewGenre.SelectedRows(0)) = 0 Then
                _addTrack = True
                ' Evaluate track against selected genre
            ElseIf UCase(_genres(CInt(KnTableViewGenre.SelectedRows(0)))).Equals(UCase(_currentTrack.Genre)) Then
                _addTrack = True
            ElseIf _genres(CInt(KnTableViewGenre.SelectedRows(0))).Equals("(Unknown Genre)") Then

                ' Check if track is missing the genre
                If _currentTrack.Genre Is Nothing _
                OrElse _currentTrack.Genre.Trim = "" _
                Or _currentTrack.Genre = _genres(CInt(KnTableViewGenre.SelectedRows(0))) Then
                    _addTrack = True
                End If
            End If

            ' Add track to array
            If _addTrack Then

                ' Track artist is unknown
                If _currentTrack.Artist Is Nothing _
                OrElse _currentTrack.Artist.Trim Is Nothing Then

                    ' Add artist as unknown if it's not already been added
                    If Not Array.IndexOf(_artists, "(Unknown Artist)") <> -1 Then
                        ReDim Preserve _artists(UBound(_artists) + 1)
                        _artists(UBound(_artists)) = "(Unknown Artist)"
                    End If

                Else

                    ' Add track if if's not already been added
                    If Not Array.IndexOf(_artists, _currentTrack.Artist) <> -1 Then
                        ReDim Preserve _artists(UBound(_artists) + 1)
                        _artists(UBound(_artists)) = _currentTrack.Artist
                    End If

                End If

            End If

        Next

        ' Sort the artists
        Array.Sort(_artists)

        ' Add record for expanding list
        ReDim Preserve _artists(UBound(_artists) + 1)
        For _i As Integer = UBound(_artists) - 1 To 0 Step -1
            _artists(_i + 1) = _artists(_i)
        Next
        _artists(0) = "All (" & _artists.Length - 1 & " Artists)"

        ' Update the tableview
        KnTableViewArtist.ReloadData()
        KnTableViewArtist.ResetSelection()
        Try
            KnTableViewArtist.SetSelectedRow(0)
            KnTableViewArtist.ScrollToRow(0)
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Populates the _albums array using all genres found in the current selceted genres.
    ''' </summary>
    Private Sub populateAlbumList()

        '##### 1. Add all books with the selected genre and artists to an array #####
        ' Clear the artist array
        _albums = New String() {}

        ' Loop through all music and see if it correctly filters output
        For Each _currentTrack As PUCore.Track In Me._filteredTracks
            Dim _genreMatch As Boolean = False
            Dim _artistMatch As Boolean = False

            ' If all genres selected always match the genre
            If KnTableViewGenre.SelectedRows.Count = 0 OrElse CInt(KnTableViewGenre.SelectedRows(0)) = 0 Then
                _genreMatch = True
                ' Evaluate track against selected genre
            ElseIf UCase(_genres(CInt(KnTableViewGenre.SelectedRows(0)))).Equals(UCase(_currentTrack.Genre)) Then
                _genreMatch = True
            ElseIf _genres(CInt(KnTableViewGenre.SelectedRows(0))).Equals("(Unknown Genre)") Then

                ' Check if track is missing the genre
                If _currentTrack.Genre Is Nothing _
                OrElse _currentTrack.Genre.Trim = "" _
                Or _currentTrack.Genre = _genres(CInt(KnTableViewGenre.SelectedRows(0))) Then
                    _genreMatch = True
                End If
            End If

            ' If all artists selected always match the artist
            If KnTableViewArtist.SelectedRows.Count = 0 OrElse CInt(KnTableViewArtist.SelectedRows(0)) = 0 Then
                _artistMatch = True
                ' Evaluate track against selected genre
            ElseIf UCase(_artists(CInt(KnTableViewArtist.SelectedRows(0)))).Equals(UCase(_currentTrack.Artist)) Then
                _artistMatch = True
            ElseIf _artists(CInt(KnTableViewArtist.SelectedRows(0))).Equals("(Unknown Artist)") Then

                ' Check if track is missing the artist
                If _currentTrack.Artist Is Nothing _
                OrElse _currentTrack.Artist.Trim Is Nothing _
                Or _currentTrack.Artist = _artists(CInt(KnTableViewArtist.SelectedRows(0))) Then
                    _artistMatch = True
                End If
            End If

            ' Check if both genre & artist where found, if so add album to list
            If _artistMatch And _genreMatch Then

                ' Track album is unknown
                If _currentTrack.Album Is Nothing _
                OrElse _currentTrack.Album.Trim Is Nothing Then

                    ' Add album as unknown if it's not already been added
                    If Not Array.IndexOf(_albums, "(Unknown Album)") <> -1 Then
                        ReDim Preserve _albums(UBound(_albums) + 1)
                        _albums(UBound(_albums)) = "(Unknown Album)"
                    End If

                Else

                    ' Add track if if's not already been added
                    If Not Array.IndexOf(_albums, _currentTrack.Album) <> -1 Then
                        ReDim Preserve _albums(UBound(_albums) + 1)
                        _albums(UBound(_albums)) = _currentTrack.Album
                    End If

                End If


            End If

        Next

        ' Sort the albums
        Array.Sort(_albums)

        ' Add record for expanding list
        ReDim Preserve _albums(UBound(_albums) + 1)
        For _i As Integer = UBound(_albums) - 1 To 0 Step -1
            _albums(_i + 1) = _albums(_i)
        Next
        _albums(0) = "All (" & _albums.Length - 1 & " Albums)"

        ' Update the tableview
        KnTableViewAlbum.ReloadData()
        KnTableViewAlbum.ResetSelection()
        Try
            KnTableViewAlbum.SetSelectedRow(0)
            KnTableViewAlbum.ScrollToRow(0)
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Populates the _tracksToDisplay array using all genres found in the current selceted genres.
    ''' </summary>
    Private Sub populateTrackList()

        ' Clear tracks list
        _tracksToDisplay = New PUCore.Track() {}

        ' Sort filtered tracks using previously selected column & order
        If Not _selectedTrackComparer Is Nothing Then
            ' When no search is active, _filteredTracks is the same array object as
            ' _allMusicTracks, so this in-place sort also reorders the master list. That order
            ' then carries into createTask, QueueAll and a full-list export.
            Array.Sort(_filteredTracks, _selectedTrackComparer)
        End If

        ' Loop through all music and see if it correctly filters output
        For Each _currentTrack As PUCore.Track In Me._filteredTracks
            Dim _genreMatch As Boolean = False
            Dim _artistMatch As Boolean = False
            Dim _albumMatch As Boolean = False

            ' If all genres selected always match the genre
            If KnTableViewGenre.SelectedRows.Count = 0 OrElse CInt(KnTableViewGenre.SelectedRows(0)) = 0 Then
                ' Every one of the three browse filters must pass for a track to be shown. Row 0
                ' of any list leaves that filter open.
                _genreMatch = True
                ' Evaluate track against selected genre
            ElseIf UCase(_genres(CInt(KnTableViewGenre.SelectedRows(0)))).Equals(UCase(_currentTrack.Genre)) Then
                _genreMatch = True
            ElseIf _genres(CInt(KnTableViewGenre.SelectedRows(0))).Equals("(Unknown Genre)") Then

                ' Check if track is missing the genre
                If _currentTrack.Genre Is Nothing _
                OrElse _currentTrack.Genre.Trim = "" _
                Or _currentTrack.Genre = _genres(CInt(KnTableViewGenre.SelectedRows(0))) Then
                    _genreMatch = True
                End If
            End If

            ' If all artists selected always match the artist
            If KnTableViewArtist.SelectedRows.Count = 0 OrElse CInt(KnTableViewArtist.SelectedRows(0)) = 0 Then
                _artistMatch = True
                ' Evaluate track against selected genre
            ElseIf UCase(_artists(CInt(KnTableViewArtist.SelectedRows(0)))).Equals(UCase(_currentTrack.Artist)) Then
                _artistMatch = True
            ElseIf _artists(CInt(KnTableViewArtist.SelectedRows(0))).Equals("(Unknown Artist)") Then

                ' Check if track is missing the artist
                If _currentTrack.Artist Is Nothing _
                OrElse _currentTrack.Artist.Trim Is Nothing _
                Or _currentTrack.Artist = _artists(CInt(KnTableViewArtist.SelectedRows(0))) Then
                    _artistMatch = True
                End If
            End If

            ' If all albums selected always match the album
            If KnTableViewAlbum.SelectedRows.Count = 0 OrElse CInt(KnTableViewAlbum.SelectedRows(0)) = 0 Then
                _albumMatch = True
                ' Evaluate track against selected album
            ElseIf UCase(_albums(CInt(KnTableViewAlbum.SelectedRows(0)))).Equals(UCase(_currentTrack.Album)) Then
                _albumMatch = True
            ElseIf _albums(CInt(KnTableViewAlbum.SelectedRows(0))).Equals("(Unknown Album)") Then

                ' Check if track is missing the album
                If _currentTrack.Album Is Nothing _
                OrElse _currentTrack.Album.Trim Is Nothing _
                Or _currentTrack.Album = _albums(CInt(KnTableViewAlbum.SelectedRows(0))) Then
                    _albumMatch = True
                End If
            End If

            ' Add track to list if all conditions are met
            If _artistMatch And _genreMatch And _albumMatch Then
                ReDim Preserve _tracksToDisplay(UBound(_tracksToDisplay) + 1)
                _tracksToDisplay(UBound(_tracksToDisplay)) = _currentTrack
            End If
        Next

        'Scroll to the top of the tracklist
        Try
            ' Scrolls to the top before the reload, so the view does not keep an offset from the
            ' previous list.
            KnTableViewTracks.ScrollToRow(0)
        Catch ex As Exception
        End Try

        ' Reload the tracks listview
        KnTableViewTracks.ReloadData()
        ' The selection is reset after the reload because the old indices belonged to the previous
        ' _tracksToDisplay array.
        KnTableViewTracks.ResetSelection()

        ' Reset track & queue selection state 
        TracksList_SelectionChanged(New System.Collections.ArrayList)
        ' The copy count is recomputed over the new list.
        QueueChanged()

    End Sub

#End Region

#End Region

    Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
        Return True
    End Function

    Public Function Icon(ByVal theType As Global.System.Type) As Global.System.Drawing.Image Implements DataProvider.Icon
        Return New Bitmap(Me.GetType, "SourceMusic.png")
    End Function

    Private Function DataProviderProviderName() As String Implements DataProvider.ProviderName
        Return _providerName
    End Function

    Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
        ' Playlists appear only when at least one user playlist view was built.
        Return Me._playlistsSubProvider.Count > 0
    End Function

    Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
        Return Me._playlistsSubProvider
    End Function

    Public Sub SearchStringChanged(ByVal _searchString As String) Implements DataProvider.SearchStringChanged

        ' A non-empty string filters through TrackSearcher. An empty one restores the full list
        ' and resets the label.
        If (_searchString IsNot Nothing) AndAlso (Not _searchString.Equals(String.Empty)) AndAlso (_searchString <> "") Then
            Me._filteredTracks = TrackSearcher.SearchTracks(Me._allMusicTracks, _searchString)
            _searchLabel = Me._filteredTracks.Length & " of " & Me._allMusicTracks.Length
        Else
            Me._filteredTracks = Me._allMusicTracks
            _searchLabel = "Search"
        End If

        ' Update all views
        populateGenreList()
        ' populateGenreList always tries to select row 0. The dependent lists are rebuilt here
        ' only if that left the genre selection empty; otherwise this code leaves the rebuild to
        ' the SelectionChanged handlers.
        If KnTableViewGenre.SelectedRows.Count = 0 Then
            populateArtistList()
        End If
        If KnTableViewArtist.SelectedRows.Count = 0 Then
            populateAlbumList()
        End If
        If KnTableViewAlbum.SelectedRows.Count = 0 Then
            populateTrackList()
        End If

        ' Update status label
        If myDelegate IsNot Nothing Then
            If _searchString Is Nothing OrElse _searchString = "" OrElse _searchString = String.Empty Then
                myDelegate.searchLabelChanged(Me, _searchLabel)
            Else
                ' For example, "12 of 340" means 12 of 340 music tracks match.
                myDelegate.searchLabelChanged(Me, Me._filteredTracks.Length & " of " & Me._allMusicTracks.Length)
            End If
        End If


    End Sub

    Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse
        ' Reuses the double-click handler; it reads neither argument.
        SplitContainer_DoubleClick(Nothing, Nothing)
    End Sub

    Public Sub UpdateInterface() Implements DataProvider.UpdateInterface
        Me.KnTableViewGenre.ReloadData()
        Me.KnTableViewArtist.ReloadData()
        Me.KnTableViewAlbum.ReloadData()
        Me.KnTableViewTracks.ReloadData()
        QueueChanged()
        ' A delegate must already be set here, because this call is not guarded like the others.
        myDelegate.searchLabelChanged(Me, _searchLabel)
        TracksList_SelectionChanged(KnTableViewTracks.SelectedRows)
        Me.Invalidate()
    End Sub

    Private myDelegate As DataProviderDelegate
    Public Property DataProviderDelegate() As DataProviderDelegate
        Get
            Return myDelegate
        End Get
        Set(ByVal Value As DataProviderDelegate)
            myDelegate = Value
            ' Forwards the delegate to the playlist views built in the constructor. The loop
            ' variable is Object, so DataProviderDelegate is resolved late-bound at run time.
            For Each _provider As Object In Me._playlistsSubProvider.Providers
                _provider.DataProviderDelegate = Value
            Next
        End Set
    End Property

    Public Sub Deselect() Implements DataProvider.Deselect
        KnTableViewTracks.SelectedRows = New System.Collections.ArrayList
        TracksList_SelectionChanged(KnTableViewTracks.SelectedRows)
    End Sub

    Public Sub GetInfo() Implements DataProvider.GetInfo
        For Each selectedRowIndex As Integer In KnTableViewTracks.SelectedRows
            Dim _itemInfoReader As New InfoWindow
            _itemInfoReader.Owner = Me.ParentForm
            _itemInfoReader.Show(Me._tracksToDisplay(selectedRowIndex), False)
        Next
    End Sub

    Public Sub InvertSelection() Implements DataProvider.InvertSelection
        Dim _selectedIndexes As New System.Collections.ArrayList
        ' The indices are cloned before Clear, because Clear empties the very list being read.
        ' With 5 tracks, {1, 3} becomes {0, 2, 4}.
        _selectedIndexes = CType(KnTableViewTracks.SelectedRows.Clone, System.Collections.ArrayList)
        KnTableViewTracks.SelectedRows.Clear()
        For _trackIndex As Integer = 0 To Me._tracksToDisplay.Length - 1
            If Not _selectedIndexes.Contains(_trackIndex) Then
                KnTableViewTracks.SelectedRows.Add(_trackIndex)
            End If
        Next
        TracksList_SelectionChanged(KnTableViewTracks.SelectedRows)
    End Sub

    Public Sub SelectAll() Implements DataProvider.SelectAll
        ' With no tracks shown, the selection is left as it is and only refreshed.
        If Me._tracksToDisplay.Length > 0 Then
            KnTableViewTracks.SelectedRows.Clear()

            For _i As Integer = 0 To Me._tracksToDisplay.Length - 1
                KnTableViewTracks.SelectedRows.Add(_i)
            Next

        End If
        TracksList_SelectionChanged(KnTableViewTracks.SelectedRows)
    End Sub

    Public Sub QueueAll() Implements DataProvider.QueueAll
        ' Affects all music tracks, including those hidden by search or browsing. QueueChanged
        ' counts only the shown ones.
        For Each _track As PUCore.Track In Me._allMusicTracks
            _track.CustomProperty("shouldCopy") = True
        Next
        KnTableViewTracks.ReloadData()
        QueueChanged()
    End Sub

    Public Sub UnqueueAll() Implements DataProvider.UnqueueAll
        For Each _track As PUCore.Track In Me._allMusicTracks
            _track.CustomProperty("shouldCopy") = False
        Next
        KnTableViewTracks.ReloadData()
        QueueChanged()
    End Sub

    Public Sub ExportTrackList(ByVal _filename As String, ByVal _visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList
        Dim _outputFile As System.IO.StreamWriter = Nothing
        Try
            ' The target file is overwritten if it exists. Any failure is shown in a dialog
            ' instead of being thrown.
            _outputFile = New System.IO.StreamWriter(_filename)
            _outputFile.WriteLine("Title, Artist, Album, Length, Size, Type")
            Dim _outputLists(-1) As PUCore.Track
            If _visibleTracksOnly Then
                ' Either the filtered, sorted view or every music track.
                _outputLists = Me._tracksToDisplay
            Else
                _outputLists = Me._allMusicTracks
            End If

            For Each _currentTrack As PUCore.Track In _outputLists
                ' Every field is wrapped in double quotes, and fields are separated by a comma and
                ' a space.
                _outputFile.WriteLine("""" & Strings.Replace(_currentTrack.Title, """", """""") & """, " & """" & Strings.Replace(_currentTrack.Artist, """", """""") & """, " & """" & Strings.Replace(_currentTrack.Album, """", """""") & """, " & """" & iPodUtils.TimeString(_currentTrack.Length, iPodUtils.TimeStringType.kSimple) & """, " & """" & iPodUtils.StorageString(_currentTrack.Size) & """, " & """" & _currentTrack.Type & """")
            Next
            _outputFile.Close()
            _outputFile.Dispose()
        Catch e As Exception
            Dim TaskDialog1 As Global.MusicRescue.TaskDialog = New Global.MusicRescue.TaskDialog()
            TaskDialog1.ShowDialog("Could not export track list", "An error occured exporting track list" & vbCrLf & vbCrLf & "More Information: " & e.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, True, "OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            TaskDialog1.Dispose()
        Finally
            If _outputFile IsNot Nothing Then _outputFile.Dispose()
        End Try
    End Sub

    Private Sub QueueChanged()

        ' Count number of checked track
        Dim _checkedCount As Integer = 0
        ' Counts only shown tracks. An unset shouldCopy converts to False.
        For Each _currentTrack As PUCore.Track In _tracksToDisplay
            If CBool(_currentTrack.CustomProperty("shouldCopy")) Then
                _checkedCount += 1
            End If
        Next

        ' Notify delegate
        If myDelegate IsNot Nothing Then

            ' If some of the tracks are queued for copy
            myDelegate.bottomStatusChanged(Me, ("In " & _tracksToDisplay.Length & " track" & IIf(_tracksToDisplay.Length = 1, "", "s") & " shown, " & _checkedCount & " will be copied"))

        End If

        ' Force reload data
        KnTableViewTracks.ReloadData()
    End Sub

    Public Sub NotificationCentre(ByRef _documentNotificationCentre As KNControls.KNNotificationCentre) Implements DataProvider.NotificationCentre
        Me._notificationCentre = _documentNotificationCentre
        ' This observer is removed again in KNMusicProviderView_Disposed.
        Me._notificationCentre.AddObserverForNotificationName(New KNControls.KNNotificationDelegate(AddressOf TrackShouldBeShown), "MediaPlayer_TrackShouldBeShown")
        ' Each playlist view receives the same centre.
        For Each _provider As DataProvider In Me._playlistsSubProvider.Providers
            _provider.NotificationCentre(Me._notificationCentre)
        Next
    End Sub

    Public Sub QueueSelection(ByVal state As Boolean) Implements DataProvider.QueueSelection
        For Each _trackIndex As Integer In KnTableViewTracks.SelectedRows
            ' The indices point into _tracksToDisplay, matching the table's rows.
            Me._tracksToDisplay(_trackIndex).CustomProperty("shouldCopy") = state
        Next
        QueueChanged()
    End Sub

    Public Function createTask() As CopyTask Implements DataCopier.createTask
        Dim _copyableTracks() As CopyableFile = New CopyableFile() {}
        ' Built from every queued music track, not only the shown ones.
        For Each _track As PUCore.Track In Me._allMusicTracks
            If CBool(_track.CustomProperty("shouldCopy")) Then
                ReDim Preserve _copyableTracks(UBound(_copyableTracks) + 1)
                _copyableTracks(UBound(_copyableTracks)) = New CopyableTrack(_track)
            End If
        Next
        ' One task object is created once and reused; later calls replace its queued files.
        If Me._musicCopyTask Is Nothing Then
            Me._musicCopyTask = New MusicCopyTask(_copyableTracks)
        Else
            Me._musicCopyTask.QueuedFiles = _copyableTracks
        End If
        Return Me._musicCopyTask
    End Function

    Private Sub SplitContainer_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer.DoubleClick
        SplitContainer.Panel1Collapsed = Not SplitContainer.Panel1Collapsed
    End Sub

    Private Sub SplitContainer_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer.Paint

        ' The bitmap is the splitter's width by the splitter's height, and it is drawn at
        ' SplitterDistance, the top of the horizontal splitter.
        Dim _gradientPic As Bitmap = New Bitmap(SplitContainer.Width, SplitContainer.SplitterWidth)
        Dim _gradientImg As Graphics = Graphics.FromImage(_gradientPic)

        ' Setup the drawing sampling
        _gradientImg.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        ' A vertical gradient from gray 250 to gray 211 across the 9 px splitter.
        Dim _linearGradientBrush1 As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.SplitContainer.SplitterWidth), Color.FromArgb(250, 250, 250), Color.FromArgb(211, 211, 211))

        ' Draw the brushes to the canvas
        _gradientImg.FillRectangle(_linearGradientBrush1, e.ClipRectangle.X, 0, SplitContainer.Width, e.ClipRectangle.X + e.ClipRectangle.Width)

        _gradientImg.DrawLine(Pens.LightGray, 0, 0, SplitContainer.Width, 0)

        ' Draw the gripper
        _gradientImg.FillEllipse(Brushes.LightGray, CType(SplitContainer.Width / 2 - (SplitContainer.SplitterWidth - 6) / 2, Integer), 3, SplitContainer.SplitterWidth - 6, SplitContainer.SplitterWidth - 6)
        _gradientImg.DrawEllipse(Pens.DarkGray, CType(SplitContainer.Width / 2 - (SplitContainer.SplitterWidth - 6) / 2, Integer), 3, SplitContainer.SplitterWidth - 6, SplitContainer.SplitterWidth - 6)

        ' Draw the gradient canvas to the form
        e.Graphics.DrawImageUnscaled(_gradientPic, 0, SplitContainer.SplitterDistance)
        _linearGradientBrush1.Dispose()
        _gradientImg.Dispose()
        _gradientPic.Dispose()

    End Sub

    Private Sub SplitContainer_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer.SplitterMoved
        ' Panel1MinSize is 65, so a drag that brings the splitter to 65 px collapses the browse
        ' pane instead. The distance is then restored to 150, the height the pane has when it is
        ' reopened.
        If SplitContainer.SplitterDistance < 66 Then
            SplitContainer.Panel1Collapsed = True
            SplitContainer.SplitterDistance = 150
        End If
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SelectAllToolStripMenuItem.Click
        Me.SelectAll()
    End Sub

    Public Sub DeselectToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeselectStripMenuItem.Click
        Me.Deselect()
    End Sub

    Public Sub InvertSelectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InvertSelectionToolStripMenuItem.Click
        Me.InvertSelection()
    End Sub

    Public Sub GetInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GetInfoToolStripMenuItem.Click
        Me.GetInfo()
    End Sub

    Public Sub ExportTrackListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportTrackListToolStripMenuItem.Click
        ' Redirect the user to the main form that implements a filesave dialog.
        If Me.myDelegate IsNot Nothing Then
            ' Nothing happens if no delegate has been set.
            Me.myDelegate.exportTracks(Me)
        End If

    End Sub

    Private Sub QueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueAllToolStripMenuItem.Click
        Me.QueueAll()
    End Sub

    Private Sub UnqueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnqueueAllToolStripMenuItem.Click
        Me.UnqueueAll()
    End Sub

    ''' <summary>
    ''' Returns the first item. Return null if no first item.
    ''' </summary>
    Public Function FirstItem() As PlayableMedia Implements PlayableMediaProvider.FirstItem
        If Me._tracksToDisplay.Length > 0 Then
            Return New PlayableMediaTrack(Me._tracksToDisplay(0))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the item to be played after the one specified. If there is no item then null must be returned.
    ''' </summary>
    Public Function ItemAfter(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemAfter
        ' The current item must be a PlayableMediaTrack. With 10 tracks, index 9 or a track not in
        ' the list returns Nothing.
        If Array.IndexOf(Me._tracksToDisplay, CType(_currentItem, PlayableMediaTrack).Track) <> -1 AndAlso UBound(Me._tracksToDisplay) > Array.IndexOf(Me._tracksToDisplay, CType(_currentItem, PlayableMediaTrack).Track) Then
            Return New PlayableMediaTrack(Me._tracksToDisplay(Array.IndexOf(Me._tracksToDisplay, CType(_currentItem, PlayableMediaTrack).Track) + 1))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the item that is before the item specified. If there is no item that precedes then null must be returned.
    ''' </summary>
    Public Function ItemBefore(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemBefore
        ' Greater than 0 excludes both "not found" (-1) and the first track (0).
        If Array.IndexOf(Me._tracksToDisplay, CType(_currentItem, PlayableMediaTrack).Track) > 0 Then
            Return New PlayableMediaTrack(Me._tracksToDisplay(Array.IndexOf(Me._tracksToDisplay, CType(_currentItem, PlayableMediaTrack).Track) - 1))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the last item. Return null if no last item.
    ''' </summary>
    Public Function LastItem() As PlayableMedia Implements PlayableMediaProvider.LastItem
        If Me._tracksToDisplay.Length > 0 Then
            Return New PlayableMediaTrack(Me._tracksToDisplay(UBound(Me._tracksToDisplay)))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a random item that isn't in the list. Returns null if the number of items in the provider is equal to the number of items in the list.
    ''' </summary>
    Public Function RandomItemNotInList(ByVal _playedPlayableMedia() As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.RandomItemNotInList
        Dim _unplayedTracks As System.Collections.ArrayList = New System.Collections.ArrayList(Me._tracksToDisplay)
        ' Each entry is cast to PlayableMediaTrack, so other media types in the list throw here.
        For Each _currentPlayableMedia As PlayableMediaTrack In _playedPlayableMedia
            If _currentPlayableMedia IsNot Nothing AndAlso _unplayedTracks.Contains(_currentPlayableMedia.Track) Then
                _unplayedTracks.Remove(_currentPlayableMedia.Track)
            End If
        Next
        If _unplayedTracks.Count > 0 Then
            Dim _randomNumber As Integer
            Randomize()
            ' Rnd lies in [0, 1) and Int truncates, so the index stays within 0..Count-1. With 3
            ' tracks, Rnd * 3 lies in [0, 3), giving 0, 1 or 2.
            _randomNumber = CInt(Int(Rnd() * _unplayedTracks.Count))
            Return New PlayableMediaTrack(CType(_unplayedTracks(_randomNumber), PUCore.Track))
        End If
        Return Nothing
    End Function

    Public Sub TrackShouldBeShown(ByRef _notification As KNControls.KNNotification) Implements PlayableMediaProvider.TrackShouldBeShown
        If _notification.Properties.ContainsKey("provider") Then
            Dim _provider As DataProvider = CType(_notification.Properties("provider"), DataProvider)
            ' The same notification reaches every provider, and only the one named in "provider"
            ' acts on it.
            If _provider Is Me Then
                If _notification.Properties.ContainsKey("media") AndAlso _notification.Properties("media") IsNot Nothing Then
                    Dim _track As PUCore.Track = CType(_notification.Properties("media"), PlayableMediaTrack).Track
                    If Not Array.IndexOf(Me._tracksToDisplay, _track) = -1 Then
                        Me.KnTableViewTracks.SetSelectedRow(Array.IndexOf(Me._tracksToDisplay, _track))
                        Me.KnTableViewTracks.ScrollToRow(Array.IndexOf(Me._tracksToDisplay, _track))
                    Else
                        ' Only tracks owned by this provider are brought into view; anything else
                        ' is ignored.
                        If Not Array.IndexOf(Me._allMusicTracks, _track) = -1 Then

                            ' Need to make a change to the filter
                            If Array.IndexOf(Me._tracksToDisplay, _track) = -1 Then
                                ' Filters are widened one at a time (album, then artist, then
                                ' genre, then search), from least to most disruptive. The track's
                                ' presence is re-tested after each step because an earlier step
                                ' may already have brought it into view.
                                Me.KnTableViewAlbum.SetSelectedRow(0)
                                Me.KnTableViewAlbum.ScrollToRow(0)
                            End If
                            If Array.IndexOf(Me._tracksToDisplay, _track) = -1 Then
                                Me.KnTableViewArtist.SetSelectedRow(0)
                                Me.KnTableViewArtist.ScrollToRow(0)
                            End If
                            If Array.IndexOf(Me._tracksToDisplay, _track) = -1 Then
                                Me.KnTableViewGenre.SetSelectedRow(0)
                                Me.KnTableViewGenre.ScrollToRow(0)
                            End If
                            If Array.IndexOf(Me._tracksToDisplay, _track) = -1 Then
                                ' Clearing the search restores the full music list, which contains
                                ' the track per the check above.
                                Me.SearchStringChanged("")
                            End If
                            If Not Array.IndexOf(Me._tracksToDisplay, _track) = -1 Then
                                Me.KnTableViewTracks.SetSelectedRow(Array.IndexOf(Me._tracksToDisplay, _track))
                                Me.KnTableViewTracks.ScrollToRow(Array.IndexOf(Me._tracksToDisplay, _track))
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#Region "Housekeeping"
    Private Sub KNMusicProviderView_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ' Removes the observer registered in NotificationCentre, so the centre stops calling into
        ' this disposed view.
        If _notificationCentre IsNot Nothing Then
            _notificationCentre.RemoveObserver(Me)
        End If
    End Sub
#End Region

End Class
