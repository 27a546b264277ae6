' Describes a place that copied music can be sent to: a display label, a folder path, a small
' folder icon, and flags for sorting presets, the add-to-iTunes option and a divider. Four shared
' factory functions build the standard choices lazily and cache each one in its own shared field.
' Repeated calls therefore return the same object, and changes made through its settable
' properties are seen by every caller. A factory whose folder cannot be found returns Nothing and
' leaves its field empty, so a later call checks again.
Imports System.IO

Public Class CopyDestination
    Private _displayStr As String
    Private _destinationPath As String
    Private _drawDivider As Boolean = False
    Private _allowsSortingPresets As Boolean = False
    Private _addToiTunesChecked As Boolean = True
    Private _addToiTunesEnabled As Boolean = True
    Private Shared _iTunesDestination As CopyDestination
    Private Shared _DocumentsDestination As CopyDestination
    Private Shared _MusicFolderDestination As CopyDestination
    Private Shared _ChooseDestination As CopyDestination
    Private _icon As Icon

    ''' <summary>
    ''' Parameters fill the fields one to one, and the divider defaults to off. The icon is looked
    ''' up only when a path is given, so a destination built with a Nothing path has no icon until
    ''' the Icon property is set.
    ''' </summary>
    Public Sub New(ByVal _displayStr As String, ByVal _destinationPath As String, ByVal _allowsSortingPresets As Boolean, ByVal _addToiTunesChecked As Boolean, ByVal _addToiTunesEnabled As Boolean, Optional ByVal _drawDivider As Boolean = False)
        Me._destinationPath = _destinationPath
        Me._displayStr = _displayStr
        Me._allowsSortingPresets = _allowsSortingPresets
        Me._addToiTunesChecked = _addToiTunesChecked
        Me._addToiTunesEnabled = _addToiTunesEnabled
        Me._drawDivider = _drawDivider
        If _destinationPath IsNot Nothing Then Me._icon = IconExtractor.GetSmallIcon(New DirectoryInfo(_destinationPath))
    End Sub

    ''' <summary>
    ''' The label is the text this object gives wherever it is converted to a string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _displayStr
    End Function

    Public ReadOnly Property Path As String
        Get
            Return _destinationPath
        End Get
    End Property

    Public Property ShouldDrawDivider As Boolean
        Get
            Return _drawDivider
        End Get
        Set(value As Boolean)
            _drawDivider = value
        End Set
    End Property

    Public Property Icon As Icon
        Get
            Return _icon
        End Get
        Set(value As Icon)
            _icon = value
        End Set
    End Property

    Public ReadOnly Property AllowsSortingPresets As Boolean
        Get
            Return _allowsSortingPresets
        End Get
    End Property

    Public Property AddToiTunesChecked As Boolean
        Get
            Return _addToiTunesChecked
        End Get
        Set(value As Boolean)
            _addToiTunesChecked = value
        End Set
    End Property

    Public ReadOnly Property AddToiTunesEnabled As Boolean
        Get
            Return _addToiTunesEnabled
        End Get
    End Property

    ''' <summary>
    ''' Built only when iTunes is reported installed and its music folder is known and exists on
    ''' disk; otherwise Nothing is returned and the test runs again on the next call. Sorting
    ''' presets are allowed and add-to-iTunes is checked, but that option is marked as not enabled.
    ''' </summary>
    Public Shared Function iTunesDestination() As CopyDestination
        If _iTunesDestination Is Nothing Then

            If iTunesController.SharedInstance().iTunesIsInstalled AndAlso iTunesController.SharedInstance.iTunesMusicFolder IsNot Nothing AndAlso Directory.Exists(iTunesController.SharedInstance.iTunesMusicFolder) Then
                _iTunesDestination = New CopyDestination("iTunes", iTunesController.SharedInstance().iTunesEXELocation, True, True, False)
            End If
        End If
        Return _iTunesDestination
    End Function

    Public Shared Function DocumentsFolderDestination() As CopyDestination
        If _DocumentsDestination Is Nothing Then
            ' GetFolderPath is called again for each test and for the path. The destination is
            ' created only if the folder exists, with every option allowed and add-to-iTunes on.
            If Environment.GetFolderPath(Environment.SpecialFolder.Personal) IsNot Nothing AndAlso Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal)) Then
                _DocumentsDestination = New CopyDestination("Documents", Environment.GetFolderPath(Environment.SpecialFolder.Personal), True, True, True)
            End If
        End If
        Return _DocumentsDestination
    End Function

    Public Shared Function MusicFolderDestination() As CopyDestination
        If _MusicFolderDestination Is Nothing Then
            ' Follows the same rule as the Documents destination, using the Music folder.
            If Environment.GetFolderPath(Environment.SpecialFolder.MyMusic) IsNot Nothing AndAlso Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)) Then
                _MusicFolderDestination = New CopyDestination("Music", Environment.GetFolderPath(Environment.SpecialFolder.MyMusic), True, True, True)
            End If
        End If
        Return _MusicFolderDestination
    End Function

    ''' <summary>
    ''' Always created, with no folder check and the label reused as its path. All three flags are
    ''' off, so it offers neither sorting presets nor add-to-iTunes.
    ''' </summary>
    Public Shared Function ChooseDestination() As CopyDestination
        If _ChooseDestination Is Nothing Then
            _ChooseDestination = New CopyDestination("Choose...", "Choose...", False, False, False)
        End If
        Return _ChooseDestination
    End Function

End Class
