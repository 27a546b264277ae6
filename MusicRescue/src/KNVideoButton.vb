''' <summary>
''' Shows a 32 by 32 image centered horizontally at the top of the control, drawn from a darker copy
''' while the button is pressed and the pointer stays inside. Setting ForegroundImage disposes the
''' previous dark copy, clones the bitmap and subtracts 100 from each red, green and blue channel,
''' flooring at 0 and keeping alpha, so (180, 90, 255) becomes (80, 0, 155). MouseDown sets both
''' flags, MouseMove updates the sunk flag from inclusive bounds while pressed, and MouseUp clears
''' both. Paint reads only the sunk flag and draws nothing when no image is set.
''' </summary>
Public Class KNVideoButton
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private _foregroundImg As Bitmap
    Private _mouseDownImg As Bitmap
    Private _mouseDown As Boolean = False
    Private _drawSunk As Boolean = False

    Public Property ForegroundImage() As Bitmap
        Get
            Return _foregroundImg
        End Get
        Set(ByVal value As Bitmap)
            _foregroundImg = value
            CreateImages()
            Me.Invalidate()
        End Set
    End Property

    Private Sub CreateImages()
        If _foregroundImg IsNot Nothing Then
            If _mouseDownImg IsNot Nothing Then _mouseDownImg.Dispose()
            _mouseDownImg = _foregroundImg.Clone

            With _mouseDownImg
                'Create darker mouse-down image
                For x = 0 To .Width - 1
                    For y = 0 To .Height - 1
                        Dim _c As Color = .GetPixel(x, y)

                        Dim _cr As Integer = IIf((_c.R > 100), _c.R - 100, 0)
                        Dim _cg As Integer = IIf((_c.G > 100), _c.G - 100, 0)
                        Dim _cb As Integer = IIf((_c.B > 100), _c.B - 100, 0)

                        .SetPixel(x, y, Color.FromArgb(_c.A, _cr, _cg, _cb))
                    Next
                Next
            End With
        End If
    End Sub

    Private Sub KNVideoButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        _mouseDown = True
        _drawSunk = True
        Me.Invalidate()
    End Sub

    Private Sub KNVideoButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If _mouseDown Then
            If e.X >= 0 And e.X <= Me.Width And e.Y >= 0 And e.Y <= Me.Height Then
                _drawSunk = True
            Else
                _drawSunk = False
            End If
            Me.Invalidate()
        End If
    End Sub

    Private Sub KNVideoButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        _mouseDown = False
        _drawSunk = False
        Me.Invalidate()
    End Sub

    Private Sub KNVideoButton_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If _foregroundImg IsNot Nothing Then
            If _drawSunk Then
                e.Graphics.DrawImage(_mouseDownImg, CSng(Me.Width / 2 - 16), 0, 32, 32)
            Else
                e.Graphics.DrawImage(_foregroundImg, CSng(Me.Width / 2 - 16), 0, 32, 32)
            End If
        End If
    End Sub

End Class
