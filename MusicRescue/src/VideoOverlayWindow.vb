' Floating control bar with rounded corners shown over a video window, with a trackbar, duration
' and remaining-time labels, and rewind, fast-forward and play/pause buttons. It talks to the rest
' of the program only through a KNNotificationCentre. User actions go out as named notifications,
' and play-state changes come in through an observer that is registered when the centre is
' assigned. The owning window reads MouseInWindowBounds to decide whether to keep it visible.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class VideoOverlayWindow

    Dim p As GraphicsPath = New GraphicsPath()
    Private Const arcSize As Integer = 20

    Private _mouseInWindowBounds As Boolean = False

    Private _notificationCentre As KNControls.KNNotificationCentre

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        p.StartFigure()
        ' Builds a rounded rectangle from four 20-pixel corner arcs, clockwise from top-left,
        ' using the size InitializeComponent left; assigning it to Region clips the form to that
        ' shape.
        p.AddArc(0, 0, arcSize, arcSize, 180, 90)
        p.AddArc(Width - arcSize, 0, arcSize, arcSize, 270, 90)
        p.AddArc(Width - arcSize, Height - arcSize, arcSize, arcSize, 0, 90)
        p.AddArc(0, Height - arcSize, arcSize, arcSize, 90, 90)
        p.CloseFigure()
        Me.Region = New Region(p)
    End Sub

    Private Sub VideoOverlayWindow_Disposed(sender As Object, e As System.EventArgs) Handles MyBase.Disposed
        If _notificationCentre IsNot Nothing Then
            ' Unregisters on dispose so the centre stops calling PlayingStateChanged on a disposed
            ' form.
            _notificationCentre.RemoveObserver(Me)
        End If
    End Sub

    Private Sub VideoOverlayWindow_GotFocus(sender As Object, e As EventArgs) Handles MyBase.GotFocus
        If Me.Owner IsNot Nothing Then
            ' Hands focus straight back to the owner so the overlay does not keep keyboard focus.
            Me.Owner.Focus()
        End If
    End Sub

    Private Sub TopWindow_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave
        _mouseInWindowBounds = False
    End Sub

    Private Sub TopWindow_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        ' Moves over the form's own surface set the flag and leaving clears it; moves over child
        ' controls do not raise this form's MouseMove.
        _mouseInWindowBounds = True
    End Sub

    Public ReadOnly Property MouseInWindowBounds As Boolean
        Get
            Return _mouseInWindowBounds
        End Get
    End Property

    Public WriteOnly Property OverlayProgress As Double
        Set(value As Double)
            KnTrackbar1.Value = value
        End Set
    End Property

    Public WriteOnly Property OverlayDuration As String
        Set(value As String)
            lblDuration.Text = value
        End Set
    End Property

    Public WriteOnly Property OverlayRemaining As String
        Set(value As String)
            lblRemaining.Text = value
        End Set
    End Property

    Private Sub KnTrackbar1_UserChangedValue(_value As Double) Handles KnTrackbar1.UserChangedValue
        If _notificationCentre IsNot Nothing Then
            ' The new trackbar position travels under the key "value"; nothing is posted while no
            ' centre is assigned.
            Dim _properties As New Dictionary(Of String, Object)
            _properties.Add("value", _value)
            _notificationCentre.PostNotificationWithName("OverlayWindow_UserChangedTrackbarValue", Me, _properties)
        End If
    End Sub

    Public WriteOnly Property NotificationCentre As KNControls.KNNotificationCentre
        Set(value As KNControls.KNNotificationCentre)
            _notificationCentre = value
            ' Each assignment registers PlayingStateChanged again on the centre given; the
            ' Disposed handler removes it.
            _notificationCentre.AddObserverForNotificationName(AddressOf PlayingStateChanged, "MediaPlayer_PlayingStateChanged")
        End Set
    End Property

    Private Sub KnVideoButtonRev_Click(sender As Object, e As EventArgs) Handles KnVideoButtonRev.Click
        _notificationCentre.PostNotificationWithName("OverlayWindow_REWClicked", Me)
    End Sub

    Private Sub KnVideoButtonFF_Click(sender As Object, e As EventArgs) Handles KnVideoButtonFF.Click
        _notificationCentre.PostNotificationWithName("OverlayWindow_FFClicked", Me)
    End Sub

    Private Sub KnVideoButtonPlayPause_Click(sender As Object, e As EventArgs) Handles KnVideoButtonPlayPause.Click
        _notificationCentre.PostNotificationWithName("OverlayWindow_PlayPauseClicked", Me)
    End Sub

    Private Sub PlayingStateChanged(ByRef notification As KNControls.KNNotification)
        If notification.Properties.ContainsKey("isPlaying") = True Then
            ' The value goes through ToString, so either a Boolean or the text True/False parses,
            ' and anything else makes Boolean.Parse throw; notifications without the key are
            ' ignored.
            Dim _isPlaying As Boolean = Boolean.Parse(notification.Properties("isPlaying").ToString)

            If _isPlaying = True Then
                ' Loads the icon from an embedded resource scoped to this type's namespace; the
                ' Invalidate below makes the button repaint with it.
                KnVideoButtonPlayPause.ForegroundImage = New Bitmap(Me.GetType, "VideoPause.png")
            Else
                KnVideoButtonPlayPause.ForegroundImage = New Bitmap(Me.GetType, "VideoPlay.png")
            End If

            KnVideoButtonPlayPause.Invalidate()
        End If
    End Sub

End Class
