''' <summary>
''' Presents the top-level "Photos" provider, which offers one "Albums" sub-provider and also takes
''' the DataCopier role. ProvidesSubProviders answers True, and SubProviders hands out the single
''' DataSubProvider that is created with each instance. UpdateInterface is the one member that
''' passes state outward: it reports the search label to the delegate and then repaints. The
''' delegate must therefore be assigned through DataProviderDelegate before UpdateInterface runs.
''' </summary>
Public Class KNPhotoProviderView
    Implements DataProvider, DataCopier

    Private myDelegate As DataProviderDelegate

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Created once for each view and returned by SubProviders on every call, so callers always
    ''' receive the same object.
    ''' </summary>
    Dim _albumsSubProvider As New DataSubProvider("Albums")
    Dim _providerName As String = "Photos"
    Dim _searchLabel As String = "Search"

    ''' <summary>
    ''' Returns Nothing, so a caller asking this copier for a task must check for Nothing before
    ''' using the result.
    ''' </summary>
    Public Function createTask() As CopyTask Implements DataCopier.createTask
        Return Nothing
    End Function

    Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
        Return False
    End Function

    Public Property DataProviderDelegate As DataProviderDelegate
        Get
            Return myDelegate
        End Get
        Set(ByVal value As DataProviderDelegate)
            myDelegate = value
        End Set
    End Property

    Public Sub Deselect() Implements DataProvider.Deselect

    End Sub

    Public Sub ExportTrackList(ByVal _filename As String, ByVal _visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList

    End Sub

    Public Sub GetInfo() Implements DataProvider.GetInfo

    End Sub

    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements DataProvider.Icon
        Return Nothing
    End Function

    Public Sub InvertSelection() Implements DataProvider.InvertSelection

    End Sub

    Public Function ProviderName() As String Implements DataProvider.ProviderName
        Return _providerName
    End Function

    ''' <summary>
    ''' True tells callers to ask SubProviders, which answers with the "Albums" sub-provider.
    ''' </summary>
    Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
        Return True
    End Function

    Public Sub QueueAll() Implements DataProvider.QueueAll

    End Sub

    Public Sub SearchStringChanged(ByVal searchString As String) Implements DataProvider.SearchStringChanged

    End Sub

    Public Sub SelectAll() Implements DataProvider.SelectAll

    End Sub

    Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
        Return _albumsSubProvider
    End Function

    Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse

    End Sub

    Public Sub UnqueueAll() Implements DataProvider.UnqueueAll

    End Sub

    Public Sub UpdateInterface() Implements DataProvider.UpdateInterface
        ' myDelegate is dereferenced without a check, so calling this before the delegate is set
        ' throws a NullReferenceException.
        myDelegate.searchLabelChanged(Me, _searchLabel)
        ' Runs after the label has been reported to the delegate and requests a repaint of the
        ' control.
        Invalidate()
    End Sub

    ''' <summary>
    ''' Unlike the album view, this class does not store the notification centre it is given.
    ''' </summary>
    Public Sub NotificationCentre(ByRef _documentNotificationCentre As KNControls.KNNotificationCentre) Implements DataProvider.NotificationCentre

    End Sub

    Public Sub QueueSelection(state As Boolean) Implements DataProvider.QueueSelection

    End Sub
End Class
