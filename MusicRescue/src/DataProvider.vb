' Contracts between a browsing data provider and its host: the host calls provider commands such
' as search, selection, queuing and export, and the provider reports label, status and command
' enabled states back through its delegate. Each callback passes the provider as sender, so one
' delegate can serve several providers. An image delegate lets album artwork be delivered later,
' only while it is still wanted.
Imports KNControls
Public Interface DataProviderDelegate
    Sub searchLabelChanged(ByVal sender As DataProvider, ByVal searchLabel As String)
    Sub bottomStatusChanged(ByVal sender As DataProvider, ByVal bottomStatus As String)
    Sub selectAllState(ByVal sender As DataProvider, ByVal state As Boolean)
    Sub deselectState(ByVal sender As DataProvider, ByVal state As Boolean)
    Sub invertSelectionState(ByVal sender As DataProvider, ByVal state As Boolean)
    Sub getInfoState(ByVal sender As DataProvider, ByVal state As Boolean)
    Sub exportTracks(ByVal sender As DataProvider)
End Interface

Public Interface iPodImageDelegate
    Function ImageStillRequired(ByVal _albumArtwork As PUCore.AlbumArt) As Boolean
    Sub ImageDelivery(ByVal _image As Image)
End Interface

Public Interface DataProvider
    Function ProviderName() As String
    Function Icon(ByVal theType As Type) As Image
    Function ProvidesSubProviders() As Boolean
    Function SubProviders() As DataSubProvider
    Function AllowsBrowse() As Boolean
    Sub SearchStringChanged(ByVal searchString As String)
    Sub ToggleBrowse()
    Sub UpdateInterface()
    Sub SelectAll()
    Sub Deselect()
    Sub InvertSelection()
    Sub GetInfo()
    ''' <summary>
    ''' Takes the document's notification centre by reference, letting the provider keep or replace
    ''' it.
    ''' </summary>
    Sub NotificationCentre(ByRef _documentNotificationCentre As KNControls.KNNotificationCentre)
    Sub QueueAll()
    Sub UnqueueAll()
    Sub QueueSelection(ByVal state As Boolean)
    Sub ExportTrackList(ByVal _fileName As String, ByVal visibleTracksOnly As Boolean)
End Interface
