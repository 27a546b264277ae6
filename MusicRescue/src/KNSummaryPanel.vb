' Hosts four child views in the area below a header button and shows at most one of them at a
' time, according to SummaryPanelMode. Clicking the header moves to the next mode in a fixed cycle
' and raises SummaryPanelChangedTo with the new mode. Each view property setter adds its view to
' Controls if it is not already there. The setter also sizes the view to fill the space under the
' header, anchors it on all sides and sets its visibility from the current mode. The mode setter
' hides all four views, then sets the header text and shows the view that matches the mode.
Imports PUCore

Public Class KNSummaryPanel
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The explicit integer values are checked by Enum.IsDefined in the mode setter. Any value
    ''' outside 0 to 4 is treated as album art.
    ''' </summary>
    Public Enum SummaryPanelModeEnum As Integer
        kSummaryPanelAlbumArt = 0
        kSummaryPanelQueue = 1
        kSummaryPanelSelection = 2
        kSummaryPanelRegistration = 3
        kSummaryPanelMediaPlayer = 4
    End Enum

    ''' <summary>
    ''' Raised only by the header click, after the mode has changed. Setting SummaryPanelMode in
    ''' code does not raise it.
    ''' </summary>
    Public Event SummaryPanelChangedTo(ByVal PanelMode As SummaryPanelModeEnum)

    ''' <summary>
    ''' The panel starts in selection mode. The four views created here are what the mode setter
    ''' shows and hides until a property setter replaces one of them.
    ''' </summary>
    Private _panelMode As SummaryPanelModeEnum = SummaryPanelModeEnum.kSummaryPanelSelection
    Private _selectedProviderSelectionSummary As New KNSelectionSummaryView
    Private _selectedProviderAlbumArtView As New KNArtworkView
    Private _licenseSummaryPanel As New KNLicenseSummary
    Private _mediaPlayer As New KNMediaPlayer

    ''' <summary>
    ''' The header cycles Selection to Media Player to Album Art and back to Selection. Queue jumps
    ''' to Selection and Registration jumps to Media Player, so the header never leads into Queue or
    ''' Registration.
    ''' </summary>
    Private Sub KnLSHButtonHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnLSHButtonHeader.click
        Select Case SummaryPanelMode
            Case SummaryPanelModeEnum.kSummaryPanelAlbumArt
                SummaryPanelMode = SummaryPanelModeEnum.kSummaryPanelSelection
            Case SummaryPanelModeEnum.kSummaryPanelQueue
                SummaryPanelMode = SummaryPanelModeEnum.kSummaryPanelSelection
            Case SummaryPanelModeEnum.kSummaryPanelSelection
                SummaryPanelMode = SummaryPanelModeEnum.kSummaryPanelMediaPlayer
            Case SummaryPanelModeEnum.kSummaryPanelRegistration
                SummaryPanelMode = SummaryPanelModeEnum.kSummaryPanelMediaPlayer
            Case SummaryPanelModeEnum.kSummaryPanelMediaPlayer
                SummaryPanelMode = SummaryPanelModeEnum.kSummaryPanelAlbumArt
        End Select

        RaiseEvent SummaryPanelChangedTo(SummaryPanelMode)
    End Sub
    Property SelectedProviderSelectionView() As KNSelectionSummaryView
        Get
            Return _selectedProviderSelectionSummary
        End Get
        Set(ByVal value As KNSelectionSummaryView)
            _selectedProviderSelectionSummary = value
            ' Layout runs only when the view is not yet a child of this panel. The view fills the
            ' panel below the header and keeps that space through anchoring when the panel
            ' resizes. Its visibility follows the current mode, so the new view does not show over
            ' the active one.
            If Not Controls.Contains(value) Then
                Controls.Add(_selectedProviderSelectionSummary)

                With _selectedProviderSelectionSummary
                    .Top = Me.KnLSHButtonHeader.Height
                    .Height = Me.Height - Me.KnLSHButtonHeader.Height
                    .Left = 0
                    .Width = Me.Width

                    .Anchor = System.Windows.Forms.AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    .BringToFront()

                    .Visible = (SummaryPanelMode = SummaryPanelModeEnum.kSummaryPanelSelection)
                End With
            End If

        End Set
    End Property

    Property SelectedProviderAlbumArtView() As KNArtworkView
        Get
            Return _selectedProviderAlbumArtView
        End Get
        Set(ByVal value As KNArtworkView)
            _selectedProviderAlbumArtView = value
            ' Same layout as the selection view. This view is visible only in album art mode.
            If Not Controls.Contains(value) Then
                Controls.Add(_selectedProviderAlbumArtView)

                With _selectedProviderAlbumArtView
                    .Top = Me.KnLSHButtonHeader.Height
                    .Height = Me.Height - Me.KnLSHButtonHeader.Height
                    .Left = 0
                    .Width = Me.Width

                    .Anchor = System.Windows.Forms.AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    .BringToFront()

                    .Visible = (_panelMode = SummaryPanelModeEnum.kSummaryPanelAlbumArt)
                End With
            End If

        End Set
    End Property

    Property LicenseSummaryPanel() As KNLicenseSummary
        Get
            Return _licenseSummaryPanel
        End Get
        Set(ByVal value As KNLicenseSummary)
            _licenseSummaryPanel = value
            ' Same layout as the selection view. This view is visible only in registration mode.
            If Not Controls.Contains(value) Then
                Controls.Add(_licenseSummaryPanel)

                With _licenseSummaryPanel
                    .Top = Me.KnLSHButtonHeader.Height
                    .Height = Me.Height - Me.KnLSHButtonHeader.Height
                    .Left = 0
                    .Width = Me.Width

                    .Anchor = System.Windows.Forms.AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    .BringToFront()

                    .Visible = (_panelMode = SummaryPanelModeEnum.kSummaryPanelRegistration)
                End With
            End If

        End Set
    End Property

    Property MediaPlayer() As KNMediaPlayer
        Get
            Return _mediaPlayer
        End Get
        Set(ByVal value As KNMediaPlayer)
            _mediaPlayer = value
            ' Same layout as the selection view. This view is visible only in media player mode.
            If Not Controls.Contains(value) Then
                Controls.Add(_mediaPlayer)

                With _mediaPlayer
                    .Top = Me.KnLSHButtonHeader.Height
                    .Height = Me.Height - Me.KnLSHButtonHeader.Height
                    .Left = 0
                    .Width = Me.Width

                    .Anchor = System.Windows.Forms.AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    .BringToFront()

                    .Visible = (_panelMode = SummaryPanelModeEnum.kSummaryPanelMediaPlayer)
                End With
            End If

        End Set
    End Property


    Public Property SummaryPanelMode() As SummaryPanelModeEnum
        Get
            Return _panelMode
        End Get
        Set(ByVal mode As SummaryPanelModeEnum)
            ' An undefined value such as 7 is replaced by album art before it is stored, so
            ' _panelMode always holds one of the five defined modes.
            If Not System.Enum.IsDefined(GetType(SummaryPanelModeEnum), mode) Then
                mode = SummaryPanelModeEnum.kSummaryPanelAlbumArt
            End If
            _panelMode = mode

            ' Hiding all four views first means at most one is visible afterwards. Queue mode
            ' shows none of them and only changes the header text.
            _selectedProviderAlbumArtView.Visible = False
            _selectedProviderSelectionSummary.Visible = False
            _licenseSummaryPanel.Visible = False
            _mediaPlayer.Visible = False


            Select Case (_panelMode)
                Case SummaryPanelModeEnum.kSummaryPanelAlbumArt
                    KnLSHButtonHeader.Text = "Album Art"


                    _selectedProviderAlbumArtView.Visible = True
                Case SummaryPanelModeEnum.kSummaryPanelQueue
                    KnLSHButtonHeader.Text = "Copy Queue"
                Case SummaryPanelModeEnum.kSummaryPanelRegistration
                    KnLSHButtonHeader.Text = "Registration"

                    _licenseSummaryPanel.Visible = True
                Case SummaryPanelModeEnum.kSummaryPanelSelection
                    KnLSHButtonHeader.Text = "Selection"


                    _selectedProviderSelectionSummary.Visible = True
                Case SummaryPanelModeEnum.kSummaryPanelMediaPlayer

                    KnLSHButtonHeader.Text = "Media Player"

                    ' Any exception thrown while showing the player is discarded. The header still
                    ' reads "Media Player" and the mode stays set.
                    Try
                        _mediaPlayer.Visible = True
                    Catch ex As System.Exception

                    End Try
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to the header button's image. HeaderButtonImageAlignment below
    ''' controls where that image sits on the button.
    ''' </summary>
    Public Property HeaderButtonImage() As Bitmap
        Get
            Return KnLSHButtonHeader.Image
        End Get
        Set(ByVal value As Bitmap)
            KnLSHButtonHeader.Image = value
        End Set
    End Property

    Public Property HeaderButtonImageAlignment() As ContentAlignment
        Get
            Return KnLSHButtonHeader.ImageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            KnLSHButtonHeader.ImageAlign = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent must run before any property is used, because the setters read the
    ''' header button.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
