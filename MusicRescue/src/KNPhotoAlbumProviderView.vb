''' <summary>
''' Provides a single photo album as a data provider, answering every DataProvider query with a
''' fixed value: browsing is off, there are no sub-providers and no icon, and the name is the
''' placeholder album text. The class stores the delegate set through its property and the
''' notification centre passed to NotificationCentre. Selection, queueing, search, export and
''' interface-update requests leave its state unchanged.
''' </summary>
Public Class KNPhotoAlbumProviderView
    Implements DataProvider

    Private _myDelegate As DataProviderDelegate

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ProviderName returns this text, and no code in this class assigns it, so the provider is
    ''' always named "[Album name]".
    ''' </summary>
    Dim _albumName As String = "[Album name]"

    ''' <summary>
    ''' Always False, so a caller that checks this before calling ToggleBrowse gets no browse mode
    ''' from this view.
    ''' </summary>
    Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
        Return False
    End Function

    Public Property DataProviderDelegate As DataProviderDelegate
        Get
            Return _myDelegate
        End Get
        Set(ByVal value As DataProviderDelegate)
            _myDelegate = value
        End Set
    End Property

    Public Sub Deselect() Implements DataProvider.Deselect

    End Sub

    Public Sub ExportTrackList(ByVal _fileName As String, ByVal visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList

    End Sub

    Public Sub GetInfo() Implements DataProvider.GetInfo

    End Sub

    ''' <summary>
    ''' The same Nothing is returned for any requested type, so callers must cope with a missing
    ''' image.
    ''' </summary>
    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements DataProvider.Icon
        Return Nothing
    End Function

    Public Sub InvertSelection() Implements DataProvider.InvertSelection

    End Sub

    Public Sub NotificationCentre(ByRef _documentNotificationCentre As KNControls.KNNotificationCentre) Implements DataProvider.NotificationCentre
        ' The ByRef parameter shares the field's name, so Me is what makes this assign the field;
        ' without it the parameter would be assigned to itself.
        Me._documentNotificationCentre = _documentNotificationCentre
    End Sub

    Private _documentNotificationCentre As KNControls.KNNotificationCentre

    Public Function ProviderName() As String Implements DataProvider.ProviderName
        Return _albumName
    End Function

    ''' <summary>
    ''' False, consistent with SubProviders returning Nothing.
    ''' </summary>
    Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
        Return False
    End Function

    Public Sub QueueAll() Implements DataProvider.QueueAll

    End Sub


    Public Sub SearchStringChanged(ByVal searchString As String) Implements DataProvider.SearchStringChanged

    End Sub

    Public Sub SelectAll() Implements DataProvider.SelectAll

    End Sub

    Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
        Return Nothing
    End Function

    Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse

    End Sub

    Public Sub UnqueueAll() Implements DataProvider.UnqueueAll

    End Sub

    Public Sub UpdateInterface() Implements DataProvider.UpdateInterface

    End Sub

    Public Sub QueueSelection(state As Boolean) Implements DataProvider.QueueSelection

    End Sub
End Class
