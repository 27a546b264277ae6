''' <summary>
''' Turns the panel into a rectangle with a triangular arrow on its left edge, whose tip points left
''' at the height ArrowPosition. buildRegion clips the control to that outline and resets the
''' padding, and the Paint handler traces the same outline with the border pen. The constructor,
''' every property setter and the Resize handler rebuild the region, so the shape and padding always
''' follow the current size and arrow settings.
''' </summary>
Public Class KNArrowPanel

    Private _borderColor As Color = Drawing.Color.DarkGray
    ''' <summary>
    ''' Recreated whenever BorderColor changes, and the old pen is disposed before the new one
    ''' replaces it.
    ''' </summary>
    Private _borderPen As New Pen(_borderColor, 1)
    Private _myPath As New Drawing2D.GraphicsPath

    Private _arrowHeight As Integer = 20
    Private _arrowWidth As Integer = 20
    Private _arrowPosition As Integer = 100

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call buildRegion()

    End Sub

    Property BorderColor() As Color
        Get
            Return _borderColor
        End Get
        Set(ByVal value As Color)
            _borderColor = value
            _borderPen.Dispose()
            _borderPen = New Pen(_borderColor, 1)
            buildRegion()
        End Set
    End Property

    Property ArrowHeight() As Integer
        Set(ByVal value As Integer)
            _arrowHeight = value
            buildRegion()
        End Set
        Get
            Return _arrowHeight
        End Get
    End Property

    Property ArrowWidth() As Integer
        Set(ByVal value As Integer)
            _arrowWidth = value
            buildRegion()
        End Set
        Get
            Return _arrowWidth
        End Get
    End Property

    Property ArrowPosition() As Integer
        Set(ByVal value As Integer)
            _arrowPosition = value
            buildRegion()
        End Set
        Get
            Return _arrowPosition
        End Get
    End Property

    ''' <summary>
    ''' Traces the outline clockwise from the top edge: right side, bottom, then up the arrow's
    ''' base, out to the tip and back. With the defaults (width 20, height 20, position 100) the tip
    ''' sits at (0,100) and the arrow meets the body at (20,90) and (20,110). An odd height is
    ''' halved by integer division, so 15 gives 7 above and 7 below.
    ''' </summary>
    Private Sub buildRegion()

        Dim radius As Integer = 10

        _myPath = New Drawing2D.GraphicsPath
        _myPath.StartFigure()
        _myPath.AddLine(_arrowWidth, 0, Width, 0)
        _myPath.AddLine(Width, 0, Width, Height)
        _myPath.AddLine(Width, Height, _arrowWidth, Height)
        _myPath.AddLine(_arrowWidth, Height, _arrowWidth, _arrowPosition + _arrowHeight \ 2)
        _myPath.AddLine(_arrowWidth, _arrowPosition + _arrowHeight \ 2, 0, _arrowPosition)
        _myPath.AddLine(0, _arrowPosition, _arrowWidth, _arrowPosition - _arrowHeight \ 2)
        _myPath.AddLine(_arrowWidth, _arrowPosition - _arrowHeight \ 2, _arrowWidth, radius)
        _myPath.CloseFigure()

        Me.Region = New Drawing.Region(_myPath)
        _myPath.Dispose()

        ' Left padding of arrow width plus 2 keeps child controls to the right of the arrow.
        Me.Padding = New Padding(_arrowWidth + 2, 2, 2, 2)

        Me.Invalidate()

    End Sub

    Private Sub KNArrowFrame_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' The right and bottom edges use Width - 1 and Height - 1 so the one-pixel lines fall
        ' inside the clipped region.
        e.Graphics.DrawLine(_borderPen, Me.ArrowWidth, 0, Me.Width - 1, 0)
        e.Graphics.DrawLine(_borderPen, Me.Width - 1, 0, Me.Width - 1, Me.Height - 1)
        e.Graphics.DrawLine(_borderPen, Me.Width - 1, Me.Height - 1, _arrowWidth, Me.Height - 1)

        e.Graphics.DrawLine(_borderPen, _arrowWidth, Me.Height, (_arrowWidth), (_arrowPosition + _arrowHeight \ 2))
        e.Graphics.DrawLine(_borderPen, _arrowWidth, (_arrowPosition + _arrowHeight \ 2), (0), _arrowPosition)
        e.Graphics.DrawLine(_borderPen, 0, _arrowPosition, _arrowWidth, (_arrowPosition - _arrowHeight \ 2))
        e.Graphics.DrawLine(_borderPen, _arrowWidth, (_arrowPosition - _arrowHeight \ 2), _arrowWidth, 0)

    End Sub

    Private Sub KNArrowPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        buildRegion()

    End Sub

End Class
