''' <summary>
''' Draws a custom Browse button: a 32-pixel icon centred at the top and the word Browse with a
''' light shadow at the bottom, over a grey gradient aligned to the parent's height. The constructor
''' makes two extra copies of the icon, a half-transparent one for the disabled state and a darker
''' one for the pressed state. The mouse down, move and up handlers set _mouseDown and _drawSunk and
''' then repaint. Paint picks the icon from Enabled and _drawSunk.
''' </summary>
Public Class KNBrowseButton

    Private _browseImg As Bitmap
    Private _disabledBrowseImg As Bitmap
    Private _mouseDownBrowseImg As Bitmap

    ''' <summary>
    ''' _mouseDown records whether a press is in progress. _drawSunk says whether to show the
    ''' pressed icon, and MouseMove clears it when the pointer leaves during a press.
    ''' </summary>
    Private _mouseDown As Boolean = False
    Private _drawSunk As Boolean = False


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _browseImg = New Bitmap(Me.GetType, "Browse.png")
        _disabledBrowseImg = New Bitmap(Me.GetType, "Browse.png")
        _mouseDownBrowseImg = New Bitmap(Me.GetType, "Browse.png")

        '' setup disabled image
        With _disabledBrowseImg
            Dim _col As Color
            Dim _b, _g, _r As Integer

            For x As Integer = 0 To .Width - 1
                For y As Integer = 0 To .Height - 1
                    _col = .GetPixel(x, y)
                    _r = _col.R
                    _g = _col.G
                    _b = _col.B
                    ' Alpha is halved and the Double is rounded on conversion, so 255 becomes
                    ' 127.5 and then 128, and fully transparent pixels stay at 0.
                    .SetPixel(x, y, Color.FromArgb(_col.A / 2.0, _r, _g, _b))
                Next
            Next

        End With

        '' set up mouse down image
        With _mouseDownBrowseImg
            Dim _col As Color
            Dim _b, _g, _r As Integer

            For x As Integer = 0 To .Width - 1
                For y As Integer = 0 To .Height - 1
                    _col = .GetPixel(x, y)
                    ' Each colour channel drops by 50 and is clamped at 0, so 200 becomes 150 and
                    ' 30 becomes 0; alpha is kept.
                    _r = IIf(_col.R > 50, _col.R - 50, 0)
                    _g = IIf(_col.G > 50, _col.G - 50, 0)
                    _b = IIf(_col.B > 50, _col.B - 50, 0)
                    .SetPixel(x, y, Color.FromArgb(_col.A, _r, _g, _b))
                Next
            Next

        End With
    End Sub

    Private Sub KNBrowseButton_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick


    End Sub

    Private Sub KNBrowseButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        _mouseDown = True
        _drawSunk = True

        Invalidate()

    End Sub

    Private Sub KNBrowseButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If _mouseDown Then
            ' The bounds test includes Width and Height, and moving back inside sinks the button
            ' again while the mouse button is still held.
            If (e.X >= 0) And (e.X <= Width) And (e.Y >= 0) And (e.Y <= Height) Then
                _drawSunk = True
            Else
                _drawSunk = False
            End If
            Invalidate()
        End If

    End Sub

    Private Sub KNBrowseButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        _mouseDown = False
        _drawSunk = False

        Invalidate()

    End Sub

    Private Sub KNBrowseButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' This simplifies to Parent.Height - Top, the parent's bottom edge in this control's
        ' coordinates.
        Dim _toolTipHeight As Integer = Parent.Height - Height - Top + Height

        ' The gradient runs from the parent's top (-Top) to its bottom, so with a parent height of
        ' 100 and Top of 30 it spans -30 to 70, and the button shows the matching band of one
        ' gradient across the whole parent.
        Dim _brush As Drawing.Brush = New Drawing2D.LinearGradientBrush(New Point(0, -Top), New Point(0, _toolTipHeight), Color.FromArgb(235, 235, 235), Color.FromArgb(195, 195, 195))
        e.Graphics.FillRectangle(_brush, ClientRectangle)
        _brush.Dispose()

        Dim _borderColor As Color
        Dim _img As Bitmap
        If Enabled Then
            If _drawSunk Then
                _img = _mouseDownBrowseImg
            Else
                _img = _browseImg
            End If
            _borderColor = Color.Black
        Else
            _img = _disabledBrowseImg
            _borderColor = Color.Gray
        End If
        '' painting happens here..

        e.Graphics.DrawImage(_img, (Width \ 2) - 16, 0, 32, 32)

        Dim _text As String = "Browse"
        Dim _font As Font = New Font(New FontFamily("Tahoma"), 8, FontStyle.Regular, GraphicsUnit.Point)


        Using _shadowBrush As New SolidBrush(Color.FromArgb(100, 255, 255, 255)), _textBrush As New SolidBrush(_borderColor)
            ' The shadow is drawn one pixel right of and one pixel below the text that follows;
            ' both are centred horizontally and rest on the bottom edge.
            e.Graphics.DrawString(_text, _font, _shadowBrush, 1 + CInt(Width / 2 - e.Graphics.MeasureString(_text, _font).Width / 2), Height - e.Graphics.MeasureString(_text, _font).Height)
            ' The text uses the border colour: black when enabled and grey when disabled.
            e.Graphics.DrawString(_text, _font, _textBrush, CInt(Width / 2 - e.Graphics.MeasureString(_text, _font).Width / 2), Height - e.Graphics.MeasureString(_text, _font).Height - 1)
        End Using
        _font.Dispose()
    End Sub

    Private Sub KNBrowseButton_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
