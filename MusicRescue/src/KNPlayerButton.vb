''' <summary>
''' Draws a fixed-height push button from three-slice up and down skins loaded as embedded
''' resources, with an optional icon centered on top. CreateImages stretches the left and right caps
''' to full height at their own width and the center slice across the gap between them, and rebuilds
''' both backgrounds whenever Resize or the Image setter runs. Resize pins the height at 28 and
''' keeps the width at least 28. Mouse handlers swap the shared background and icon fields between
''' the up and down sets and invalidate, and Paint draws only what those fields hold. While the
''' button is pressed, touching or leaving the edges shows the up set.
''' </summary>
Public Class KNPlayerButton
    Inherits System.Windows.Forms.UserControl

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Height = 30

        'Create images
        CreateImages()

    End Sub

    Private _backgroundImg As Bitmap
    Private _mouseUpBgImg As Bitmap
    Private _mouseDownBgImg As Bitmap
    Private _foregroundImg As Image
    Private _mouseUpImage As Image
    Private _mouseDownImage As Image
    Private _mouseDown As Boolean = False

    Private Sub KNPlayerButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        _backgroundImg = _mouseDownBgImg
        _foregroundImg = _mouseDownImage
        _mouseDown = True
        Me.Invalidate()
    End Sub

    Private Sub KNPlayerButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        _backgroundImg = _mouseUpBgImg
        _foregroundImg = _mouseUpImage
        _mouseDown = False
        Me.Invalidate()
    End Sub

    Private Sub KNPlayerButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If _mouseDown Then
            If e.X <= 0 Or e.X >= Me.Width Or e.Y <= 0 Or e.Y >= Me.Height Then
                _backgroundImg = _mouseUpBgImg
                _foregroundImg = _mouseUpImage
            Else
                _backgroundImg = _mouseDownBgImg
                _foregroundImg = _mouseDownImage
            End If
            Me.Invalidate()
        End If
    End Sub

    Private Sub KNPlayerButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        _backgroundImg = _mouseUpBgImg
        _foregroundImg = _mouseUpImage
        _mouseDown = False
        Me.Invalidate()
    End Sub

    Private Sub KNPlayerButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'Draw background
        If _backgroundImg IsNot Nothing Then
            e.Graphics.DrawImage(_backgroundImg, Me.ClientRectangle)
        End If

        'Draw foreground image
        If _foregroundImg IsNot Nothing Then
            Dim rc As New Rectangle(Me.Width / 2 - _foregroundImg.Width / 2 - 1, _
                                    Me.Height / 2 - _foregroundImg.Height / 2 - 1, _
                                    _foregroundImg.Width, _foregroundImg.Height)
            e.Graphics.DrawImage(_foregroundImg, rc)
        End If
    End Sub

    Private Sub KNPlayerButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Set height to a pre-defined value
        Me.Height = 28

        If Me.Width < 28 Then Me.Width = 28

        CreateImages()

        'Redraw
        Me.Invalidate()
    End Sub

    Private Sub CreateImages()
        'Read images
        Dim upLeft As New Bitmap(Me.GetType, "up_left.png")
        Dim upCenter As New Bitmap(Me.GetType, "up_center.png")
        Dim upRight As New Bitmap(Me.GetType, "up_right.png")

        'Create mouse-up bg image for entire button
        If _mouseUpBgImg IsNot Nothing Then _mouseUpBgImg.Dispose()
        _mouseUpBgImg = New Bitmap(Me.Width, Me.Height)
        Dim g As Graphics = Graphics.FromImage(_mouseUpBgImg)
        g.DrawImage(upLeft, 0, 0, upLeft.Width, Me.Height)
        g.DrawImage(upCenter, upLeft.Width, 0, Me.Width - (upLeft.Width + upRight.Width), Me.Height)
        g.DrawImage(upRight, Me.Width - (upRight.Width + 1), 0, upRight.Width, Me.Height)
        g.Dispose()
        upLeft.Dispose()
        upCenter.Dispose()
        upRight.Dispose()
        _backgroundImg = _mouseUpBgImg
        _foregroundImg = _mouseUpImage

        'Do the same for down image
        Dim downLeft As New Bitmap(Me.GetType, "down_left.png")
        Dim downCenter As New Bitmap(Me.GetType, "down_center.png")
        Dim downRight As New Bitmap(Me.GetType, "down_right.png")

        'Draw down image for entire button
        If _mouseDownBgImg IsNot Nothing Then _mouseDownBgImg.Dispose()
        _mouseDownBgImg = New Bitmap(Me.Width, Me.Height)
        Dim g2 As Graphics = Graphics.FromImage(_mouseDownBgImg)
        g2.DrawImage(downLeft, 0, 0, downLeft.Width, Me.Height)
        g2.DrawImage(downCenter, downLeft.Width, 0, Me.Width - (downLeft.Width + downRight.Width), Me.Height)
        g2.DrawImage(downRight, Me.Width - (downRight.Width + 1), 0, downRight.Width, Me.Height)
        g2.Dispose()
        downLeft.Dispose()
        downCenter.Dispose()
        downRight.Dispose()
    End Sub

    Public Property Image() As Image
        Get
            Return _mouseUpImage
        End Get
        Set(ByVal value As Image)
            _mouseUpImage = value
            CreateImages()
        End Set
    End Property

    Public Property MouseDownImage() As Image
        Get
            Return _mouseDownImage
        End Get
        Set(ByVal value As Image)
            _mouseDownImage = value
        End Set
    End Property

End Class
