''' <summary>
''' Paints a vertical gradient from light gray at the top to darker gray at the bottom across the
''' client area while DrawGradient is True. Each Paint disposes the previous brush and builds a new
''' one from the current height, so the gradient always spans the panel. Disposal of the control
''' releases the last brush.
''' </summary>
Public Class KNPanel


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _gradientBrush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), Color.FromArgb(235, 235, 235), Color.FromArgb(195, 195, 195))


    End Sub

    Private _drawGradient As Boolean = True
    Private _gradientBrush As Drawing2D.LinearGradientBrush

    Private Sub KNPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If _drawGradient Then
            If _gradientBrush IsNot Nothing Then _gradientBrush.Dispose()
            _gradientBrush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), Color.FromArgb(235, 235, 235), Color.FromArgb(195, 195, 195))
            e.Graphics.FillRectangle(_gradientBrush, Me.ClientRectangle)
        End If
    End Sub

    Private Sub KNPanel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If _gradientBrush IsNot Nothing Then
            _gradientBrush.Dispose()
            _gradientBrush = Nothing
        End If
    End Sub

    ''' <summary>
    ''' While DrawGradient is True, the returned brush is disposed and replaced on the next paint,
    ''' so callers should not keep it.
    ''' </summary>
    Public ReadOnly Property BackgroundBrush() As Drawing2D.LinearGradientBrush
        Get
            Return Me._gradientBrush
        End Get
    End Property

    Public Property DrawGradient() As Boolean
        Set(ByVal value As Boolean)
            _drawGradient = value
        End Set

        Get
            Return _drawGradient
        End Get
    End Property

End Class
