' Renders a horizontal seek bar whose Value runs from 0 to 1, drawn as a rounded track, a filled
' portion up to a circular play marker, and the marker itself. The Value setter clamps the
' fraction and converts it into the marker's pixel x, which Paint reads. Mouse handlers turn the
' pointer's x back into a fraction and raise UserChangedValue, which setting Value in code never
' does. Gradient brushes are built from the Height at construction and whenever TrackbarHeight
' changes.
Imports System.Drawing.Drawing2D

Public Class KNTrackbar
    Inherits System.Windows.Forms.UserControl


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer
        InitializeComponent()

        'Create brushes
        BuildGradientBrushes()
    End Sub

    ''' <summary>
    ''' Raised on each in-range drag step and on every mouse release, carrying the current Value; a
    ''' press alone does not raise it.
    ''' </summary>
    Public Event UserChangedValue(ByVal _value As Double)

    ''' <summary>
    ''' Marker diameter, track thickness and the horizontal margin at each end, all in pixels; the
    ''' hit test, the Value mapping and Paint all derive positions from these three.
    ''' </summary>
    Private _playMarkerHeight As Integer = 8
    Private _trackbarHeight As Integer = 4
    Private _trackbarIndent As Integer = 6
    Private _tbGradBrush As LinearGradientBrush
    Private _pmGradBrush As LinearGradientBrush
    Private _pmGradBrushUp As LinearGradientBrush
    Private _pmGradBrushDown As LinearGradientBrush
    Private _penColor As Color = Color.Black
    Private _penWidth As Integer = 1
    Private _drawGradients As Boolean = True
    Private _value As Double = 0
    Private _playmarkerPosition As Integer = 0
    ''' <summary>
    ''' True only between a press that lands inside the hit range and the next release or leave;
    ''' MouseMove ignores the pointer while it is False.
    ''' </summary>
    Private _payAttentionToDrag As Boolean = False

    Private Sub KNTrackbar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Hit range is x strictly between indent - markerHeight/2 and Width minus that, so 2 < x <
        ' Width - 2 with the defaults. The press maps x over Width - 12: with Width 200, x = 100
        ' gives (100 - 6) / 188 = 0.5, and the setter clamps anything past the ends.
        If e.X > _trackbarIndent - _playMarkerHeight / 2 And e.X < Me.Width - (_trackbarIndent - _playMarkerHeight / 2) Then
            _pmGradBrush = _pmGradBrushDown
            Dim trackbarWidth As Integer = Me.Width - _trackbarIndent * 2

            Value = (e.X - _trackbarIndent) / trackbarWidth

            _payAttentionToDrag = True
            Me.Invalidate()
        Else
            _payAttentionToDrag = False
        End If
    End Sub

    Private Sub KNTrackbar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        _payAttentionToDrag = False
    End Sub

    Private Sub KNTrackbar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If _payAttentionToDrag Then
            Dim trackbarWidth As Integer = Me.Width - _trackbarIndent * 2

            ' Positions past either end give a fraction outside 0..1 and are skipped rather than
            ' clamped, so the marker stays at the last in-range spot until the pointer returns.
            Dim _v As Double = (e.X - _trackbarIndent) / trackbarWidth
            If _v >= 0 And _v <= 1 Then
                Value = (e.X - _trackbarIndent) / trackbarWidth
                RaiseEvent UserChangedValue(Value)
            End If
        End If
    End Sub

    Private Sub KNTrackbar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        _payAttentionToDrag = False

        _pmGradBrush = _pmGradBrushUp

        ' Raised on every release, even one whose press fell outside the hit range, so listeners
        ' get the final Value once per click.
        RaiseEvent UserChangedValue(Value)

        Me.Invalidate()
    End Sub

    Private Sub KNTrackbar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim gp As New GraphicsPath
        Dim trackbarPath As New GraphicsPath
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        e.Graphics.Clear(Me.BackColor)

        'Draw trackbar
        trackbarPath.StartFigure()
        ' Two half-circle arcs at the track's ends; closing the figure joins them with straight
        ' top and bottom edges into a capsule outline.
        trackbarPath.AddArc(_trackbarIndent, CSng(Me.Height / 2 - _trackbarHeight / 2), _trackbarHeight, _trackbarHeight, 90, 180)
        trackbarPath.AddArc(Me.Width - (_trackbarIndent + _trackbarHeight + 1), CSng(Me.Height / 2 - _trackbarHeight / 2), _trackbarHeight, _trackbarHeight, 270, 180)
        trackbarPath.CloseAllFigures()

        ' Filled portion: the left cap arc, the top edge out to the marker's x, down to the bottom
        ' edge, then closed back to the start; it is filled only when gradients are on.
        gp.AddArc(_trackbarIndent, CSng(Me.Height / 2 - _trackbarHeight / 2), _trackbarHeight, _trackbarHeight, 90, 180)
        gp.AddLine(_trackbarIndent + _trackbarHeight, CSng(Me.Height / 2 - _trackbarHeight / 2), _playmarkerPosition, CSng(Me.Height / 2 - _trackbarHeight / 2))
        gp.AddLine(New Point(_playmarkerPosition, Me.Height / 2 - _trackbarHeight / 2), New Point(_playmarkerPosition, Math.Floor(Me.Height / 2 + _trackbarHeight / 2)))
        gp.CloseAllFigures()

        'Draw play marker
        Dim pmSolidBrush As New SolidBrush(_penColor)
        Dim pmBrush As Brush = pmSolidBrush

        ' With gradients off, the track fill is skipped and the marker is filled with the solid
        ' pen color instead of a gradient.
        If _drawGradients Then
            e.Graphics.FillPath(_tbGradBrush, gp)
            pmBrush = _pmGradBrush
        End If

        Dim outlinePen As New Pen(_penColor, _penWidth)
        e.Graphics.DrawPath(outlinePen, trackbarPath)
        e.Graphics.FillEllipse(pmBrush, _playmarkerPosition, CSng(Me.Height / 2 - _playMarkerHeight / 2), _playMarkerHeight, _playMarkerHeight)
        e.Graphics.DrawEllipse(outlinePen, _playmarkerPosition, CSng(Me.Height / 2 - _playMarkerHeight / 2), _playMarkerHeight, _playMarkerHeight)
        outlinePen.Dispose()
        pmSolidBrush.Dispose()
        trackbarPath.Dispose()
        gp.Dispose()
    End Sub

    ''' <summary>
    ''' Clamped to 0..1 and turned into the marker ellipse's left x: indent + trackHeight/2 + usable
    ''' width * value - markerHeight/2, where usable width is Width - (2*indent + trackHeight). With
    ''' Width 200 and value 0.5, 184 * 0.5 = 92, so the position is 6 + 2 + 92 - 4 = 96, using the
    ''' Width at the time of setting.
    ''' </summary>
    Public Property Value() As Double
        Get
            Return _value
        End Get
        Set(ByVal value As Double)
            If value < 0 Then
                _value = 0
            ElseIf value >= 1 Then
                _value = 1
            Else
                _value = value
            End If

            Dim trackWidth As Integer = Me.Width - (_trackbarIndent * 2 + _trackbarHeight)
            _playmarkerPosition = _trackbarIndent + _trackbarHeight / 2 + trackWidth * (_value) - _playMarkerHeight / 2

            Me.Invalidate()
        End Set
    End Property

    Public Property TrackbarHeight() As Integer
        Get
            Return _trackbarHeight
        End Get
        Set(ByVal value As Integer)
            ' Zero or negative heights are ignored; a valid one rebuilds the brushes because their
            ' gradient bounds depend on the track height.
            If value > 0 Then
                _trackbarHeight = value

                'Rebuild brushes
                BuildGradientBrushes()

                Me.Invalidate()
            End If
        End Set
    End Property

    Public Property PenColor() As Color
        Get
            Return _penColor
        End Get
        Set(ByVal value As Color)
            _penColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property PenWidth() As Integer
        Get
            Return _penWidth
        End Get
        Set(ByVal value As Integer)
            ' Takes effect on the next repaint, since this setter does not invalidate.
            _penWidth = value
        End Set
    End Property

    Public Property drawGradients() As Boolean
        Get
            Return _drawGradients
        End Get
        Set(ByVal value As Boolean)
            ' Like PenWidth, this waits for the next repaint to show.
            _drawGradients = value
        End Set
    End Property

    ''' <summary>
    ''' Disposes the previous brushes before replacing them; each gradient runs vertically between
    ''' points taken from the Height at the time of this call.
    ''' </summary>
    Private Sub BuildGradientBrushes()
        'Build brushes
        If _tbGradBrush IsNot Nothing Then _tbGradBrush.Dispose()
        If _pmGradBrushUp IsNot Nothing Then _pmGradBrushUp.Dispose()
        If _pmGradBrushDown IsNot Nothing Then _pmGradBrushDown.Dispose()
        _tbGradBrush = New LinearGradientBrush(New Point(0, Me.Height / 2 - _trackbarHeight / 2 - 1), New Point(0, Me.Height / 2 + _trackbarHeight / 2 + 1), Color.Gray, Color.LightGray)
        _pmGradBrushUp = New LinearGradientBrush(New Point(0, CInt(Me.Height / 2 - _playMarkerHeight) - 1), New Point(0, CInt(Me.Height / 2 + _playMarkerHeight) + 1), Color.LightGray, Color.Gray)
        _pmGradBrushDown = New LinearGradientBrush(New Point(0, CInt(Me.Height / 2 - _playMarkerHeight) - 1), New Point(0, CInt(Me.Height / 2 + _playMarkerHeight) + 1), Color.Gray, Color.LightGray)

        'Set up play marker mouse-up-down variable
        _pmGradBrush = _pmGradBrushUp
    End Sub
End Class
