' Summarises the current selection of copyable files in a small panel. Setting SelectedItems,
' either directly or through a "DataProvider_SelectionChanged" notification, runs ProcessItems.
' ProcessItems turns the items into label/value rows, a title, an icon and an optional rating, and
' the paint handler then draws those rows. An empty or Nothing selection hides the status panel
' and shows the nothing-selected picture instead. Selection notifications reach the view only
' after NotificationCentre has been called.
Option Strict On
Option Explicit On

Imports KNControls
Imports PUCore

Public Class KNSelectionSummaryView

    ''' <summary>
    ''' Draws the rating stars. ProcessItems sets its value from the first track's rating, and the
    ''' paint handler draws it only when every track shares that nonzero rating.
    ''' </summary>
    Dim ratingCell As New KNRatingCell(False)
    ''' <summary>
    ''' Shared by all instances: bold for the row labels, regular for the values.
    ''' </summary>
    Private Shared _labelFont As New Font("Tahoma", 7, FontStyle.Bold)
    Private Shared _valueFont As New Font("Tahoma", 7, FontStyle.Regular)

#Region "Properties"

    ''' <summary>
    ''' Starts as an empty array, so the getter never returns Nothing before the first assignment.
    ''' </summary>
    Private _selectedItems() As CopyableFile = {}
    Property SelectedItems() As CopyableFile()
        Get
            Return _selectedItems
        End Get
        Set(ByVal Value As CopyableFile())
            _selectedItems = Value
            ' ProcessItems reads element 0, so it runs only for a non-empty array.
            If Value IsNot Nothing AndAlso Value.Length > 0 Then
                ProcessItems()
                pnlStatus.Visible = True
                pbNothingSelected.Visible = False
            Else
                pnlStatus.Visible = False
                pbNothingSelected.Visible = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds the label/value rows. ProcessItems rebuilds it and the paint handler reads it, and a
    ''' label is present only when its value is common to the selection or is a total.
    ''' </summary>
    Dim _summaryDict As New Dictionary(Of String, String)
    Dim _title0 As String
    Dim _notificationCentre As KNNotificationCentre
    Dim _showRating As Boolean = False
    Dim _rating As Integer
    Dim _ratingRectangle As New Rectangle

#End Region

    Private Sub pnlStatus_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles statusPanel.Paint
        ' Everything is drawn into an offscreen bitmap the size of the control, then copied to the
        ' screen with a single DrawImage.
        Dim drawingBuffer As New Bitmap(Me.Width, Me.Height)
        Dim g As Graphics = Graphics.FromImage(drawingBuffer)

        ' Labels fill a 50-pixel column, right-aligned through DirectionRightToLeft. Values take
        ' the remaining width less a 5-pixel margin, so a 200-pixel control gives a value area at
        ' x=50 that is 145 wide.
        Dim labelRect As New Rectangle(0, 0, 50, 14)
        Dim valueRect As New Rectangle(labelRect.Width, labelRect.Top, Me.Width - (labelRect.Width + 5), labelRect.Height)
        g.FillRectangle(Brushes.White, 0, 0, Me.Width, Me.Height)

        For Each key As String In _summaryDict.Keys
            g.DrawString(key, _labelFont, Brushes.Black, labelRect, New StringFormat(StringFormatFlags.DirectionRightToLeft))
            g.DrawString(_summaryDict(key), _valueFont, Brushes.Black, valueRect)
            ' Each row moves 14 pixels down, so the third row starts at y=28.
            labelRect = New Rectangle(labelRect.Left, labelRect.Top + labelRect.Height, labelRect.Width, labelRect.Height)
            valueRect = New Rectangle(valueRect.Left, valueRect.Top + valueRect.Height, valueRect.Width, valueRect.Height)
        Next

        ' The rating row goes below the last dictionary row, with its frame shifted 3 left and 2
        ' up so the stars line up with the label.
        If _showRating Then
            g.DrawString("Rating", _labelFont, Brushes.Black, labelRect, New StringFormat(StringFormatFlags.DirectionRightToLeft))
            Dim r As New Rectangle(valueRect.Left - 3, valueRect.Top - 2, valueRect.Width, valueRect.Height)
            ratingCell.DrawInFrame(g, r)
        End If


        e.Graphics.DrawImage(drawingBuffer, 0, 0)
        g.Dispose()
        drawingBuffer.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the rows, title and rating flag from scratch. Which branch runs depends only on the
    ''' type of the first item.
    ''' </summary>
    Private Sub ProcessItems()
        _summaryDict.Clear()
        _title0 = ""
        _showRating = False

        If TypeOf (_selectedItems(0)) Is CopyableTrack Then
            Dim s_Artist As String = ""
            Dim s_Album As String = ""
            Dim pCommon As Boolean = True
            Dim iTunesStatus As iTunesController.TrackComparisonResult = iTunesController.TrackComparisonResult.kTrackComparisonErr
            Dim originalRating As Integer
            'Collect the aggregate information
            Dim t() As Track = {}
            Dim totalSize As Int64 = 0
            Dim totalLength As Int64 = 0

            s_Artist = CType(_selectedItems(0), CopyableTrack).Track.Artist
            s_Album = CType(_selectedItems(0), CopyableTrack).Track.Album
            iTunesStatus = CType(CType(_selectedItems(0), CopyableTrack).Track.CustomProperty("isIniTunes"), iTunesController.TrackComparisonResult)
            originalRating = CType(_selectedItems(0), CopyableTrack).Track.Rating
            ratingCell.ObjectValue = originalRating
            ' The rating is shown only if the first track's rating is nonzero, and the loop turns
            ' it off as soon as any track's rating differs.
            _showRating = originalRating <> 0

            'See if the artist and album are common
            For Each f As CopyableTrack In _selectedItems
                ReDim Preserve t(UBound(t) + 1)
                t(UBound(t)) = f.Track

                totalSize += f.Track.Size
                totalLength += f.Track.Length

                ' Once a track's artist differs or is Nothing, the value becomes Nothing and stays
                ' that way, so the Artist row is left out. Album works the same way.
                If s_Artist IsNot Nothing And Not (f.Track.Artist IsNot Nothing AndAlso f.Track.Artist.Equals(s_Artist)) Then s_Artist = Nothing
                If s_Album IsNot Nothing And Not (f.Track.Album IsNot Nothing AndAlso f.Track.Album.Equals(s_Album)) Then s_Album = Nothing
                ' Stays True only while every track has the same iTunes comparison result as the
                ' first; otherwise no iTunes row is added.
                If pCommon And CType(f.Track.CustomProperty("isIniTunes"), iTunesController.TrackComparisonResult) <> iTunesStatus Then pCommon = False
                If _showRating And f.Track.Rating <> originalRating Then _showRating = False
            Next

            If s_Artist IsNot Nothing Then _summaryDict.Add("Artist", s_Artist)
            If s_Album IsNot Nothing Then _summaryDict.Add("Album", s_Album)
            _summaryDict.Add("Size", iPodUtils.StorageString(totalSize))
            _summaryDict.Add("Length", iPodUtils.TimeString(totalLength, iPodUtils.TimeStringType.kSimple))
            If pCommon Then
                Dim iTunesString As String = "Unknown"
                Select Case iTunesStatus
                    Case iTunesController.TrackComparisonResult.kTrackComparisonErr
                        iTunesString = "Unknown"
                    Case iTunesController.TrackComparisonResult.kTrackFound
                        iTunesString = "in iTunes"
                    Case iTunesController.TrackComparisonResult.kTrackNotFound
                        iTunesString = "not in iTunes"
                    Case iTunesController.TrackComparisonResult.kTrackSimilarFound
                        iTunesString = "similar in iTunes"
                End Select
                _summaryDict.Add("iTunes", iTunesString)
            End If

            ' The icon follows the first track's media type. Any media type not listed keeps the
            ' previous image.
            Select Case t(0).MediaType
                Case Track.MediaTypes.Audio
                    pbIcon.Image = New Bitmap(Me.GetType(), "CopyMusic.png")
                Case Track.MediaTypes.Video
                    pbIcon.Image = New Bitmap(Me.GetType(), "CopyMovie.png")
                Case Track.MediaTypes.Podcast, Track.MediaTypes.TVShow
                    pbIcon.Image = New Bitmap(Me.GetType(), "CopyPodcast.png")
                Case Track.MediaTypes.Audiobook
                    pbIcon.Image = New Bitmap(Me.GetType(), "CopyAudioBook.png")
            End Select

            ' Three tracks give the title "3 Items"; a single track gives its own title.
            If t.Length > 1 Then
                _title0 = CType(t.Length, String) & " Items"
            Else
                _title0 = t(0).Title
            End If

        ElseIf TypeOf (_selectedItems(0)) Is AudioRecording Or TypeOf (_selectedItems(0)) Is Note Then

            'Collect the aggregate information
            Dim totalSize As Int64 = 0
            Dim allModified As Date = _selectedItems(0).LastModified
            _showRating = False

            If TypeOf (_selectedItems(0)) Is AudioRecording Then
                pbIcon.Image = New Bitmap(Me.GetType(), "CopyRecordings.png")
            Else
                pbIcon.Image = New Bitmap(Me.GetType(), "CopyNotes.png")
            End If

            If _selectedItems.Length > 1 Then
                _title0 = CType(_selectedItems.Length, String) & " Items"
            Else
                _title0 = _selectedItems(0).Name
            End If
            For Each f As CopyableFile In _selectedItems
                totalSize += f.Size

                ' For a Date, Nothing means the default date value, so one mismatch clears the
                ' common date and the Date row below is left out.
                If f.LastModified <> allModified Then allModified = Nothing
            Next

            _summaryDict.Add("Size", iPodUtils.StorageString(totalSize))
            If allModified <> Nothing Then _summaryDict.Add("Date", allModified.ToString)

        End If

        ' Both panels are invalidated so the paint handler redraws with the new rows.
        lblTitle.Text = _title0
        pnlStatus.Invalidate()
        statusPanel.Invalidate()
    End Sub

#Region "Notifications"

    ''' <summary>
    ''' Stores the centre and registers SelectionChanged, so later selection notifications update
    ''' SelectedItems.
    ''' </summary>
    Sub NotificationCentre(ByRef _documentNotificationCentre As KNNotificationCentre)
        _notificationCentre = _documentNotificationCentre

        _notificationCentre.AddObserverForNotificationName(AddressOf SelectionChanged, "DataProvider_SelectionChanged")
    End Sub


    Private Sub SelectionChanged(ByRef _notification As KNNotification)
        Dim userInfo As Dictionary(Of String, Object) = _notification.Properties

        ' A notification without an "items" entry leaves the current selection unchanged.
        If userInfo.ContainsKey("items") Then
            SelectedItems = CType(userInfo("items"), CopyableFile())
        End If
    End Sub


#End Region

End Class
