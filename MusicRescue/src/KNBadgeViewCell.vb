''' <summary>
''' Draws a 32-pixel image column, with an optional badge, beside a bold top line and a regular
''' bottom line.
''' </summary>
Public Class KNBadgeViewCell
  Inherits KNControls.KNCell

  Private _dictValue As New Dictionary(Of String, Object)

  ''' <summary>
  ''' Defaults kept when the constructor is given Nothing for a font.
  ''' </summary>
  Private _topTextFont As Font = New Font(New FontFamily("Tahoma"), 8, FontStyle.Bold, GraphicsUnit.Point)
  Private _bottomTextFont As Font = New Font(New FontFamily("Tahoma"), 8, FontStyle.Regular, GraphicsUnit.Point)

  'Could optionally be converted to have a "comparison" checker, then do a typeof for images/strings/etc.
  Private _topTextColor As Color = Color.Black
  Private _bottomTextColor As Color = Color.DimGray

  ''' <summary>
  ''' This will create a badge view cell with the specified font attributes
  ''' </summary>
  ''' <param name="_topTextColor">The color for the top text</param>
  ''' <param name="_bottomTextColor">The color for the bottom text</param>
  ''' <param name="_topTextFont">Optional top font. Uses a default font if not provided</param>
  ''' <param name="_bottomTextFont">Optional bottom font. Uses a default font if not provided</param>
  Public Sub New(ByVal _topTextColor As Color, ByVal _bottomTextColor As Color, Optional ByVal _topTextFont As Font = Nothing, Optional ByVal _bottomTextFont As Font = Nothing)
    Me._topTextColor = _topTextColor
    Me._bottomTextColor = _bottomTextColor
    If Not _topTextFont Is Nothing Then
      Me._topTextFont = _topTextFont
    End If
    If Not _bottomTextFont Is Nothing Then
      Me._bottomTextFont = _bottomTextFont
    End If
  End Sub

  'A dictionary containing a badge image defined as key "badge"
  'Top text - key "top"
  'Bottom text - key "bottom"
  'Image - key "img" - drawn at 32x32 to the left of the text
  Public Overrides Property ObjectValue() As Object
    Get
      Return _dictValue
    End Get
    Set(ByVal value As Object)
      ' Any other value, Nothing included, resets to an empty dictionary, so drawing never sees a
      ' null dictionary.
      If TypeOf (value) Is Dictionary(Of String, Object) Then
        _dictValue = CType(value, Dictionary(Of String, Object))
      Else
        _dictValue = New Dictionary(Of String, Object)
      End If
    End Set
  End Property

  Public Overrides Function NewInstance() As KNControls.KNCell
    ' The copy shares the dictionary and font instances; they are not duplicated.
    Dim newcell As New KNBadgeViewCell(_topTextColor, _bottomTextColor)
    newcell.ObjectValue = Me.ObjectValue
    newcell._topTextFont = Me._topTextFont
    newcell._bottomTextFont = Me._bottomTextFont
    Return newcell
  End Function

  Public Overrides Sub DrawInFrame(ByRef g As System.Drawing.Graphics, ByRef frame As System.Drawing.Rectangle)
    MyBase.DrawInFrame(g, frame)

    ' The image column is 32 wide and the full frame height. Text starts 5 pixels to its right.
    Dim imgFrame As New Rectangle(frame.Left, frame.Top, 32, frame.Height)
    Dim imageCell As New KNControls.KNImageCell
    If _dictValue.ContainsKey("img") Then

      ' The source image is scaled into a 32x32 bitmap, whatever its size, and the badge is
      ' composited onto that bitmap. Without "img", no badge is drawn.
      Dim newImage As Bitmap = New Bitmap(32, 32)
      Dim newGraphics As Graphics = Graphics.FromImage(newImage)

      newGraphics.DrawImage(CType(_dictValue("img"), System.Drawing.Image), 0, 0, 32, 32)

      If _dictValue.ContainsKey("badge") Then
        Dim badge As Image = CType(_dictValue("badge"), System.Drawing.Image)

        ' The badge sits on the right edge, raised by 1.65 times its height. With a frame height
        ' of 40 and a 16x16 badge, it lands at x 16, y 14.
        newGraphics.DrawImage(badge, imgFrame.Width - badge.Width, CInt(imgFrame.Height - (badge.Height * 1.65)))
      End If

      newGraphics.Dispose()
      imageCell.ObjectValue = newImage
      imageCell.DrawInFrame(g, imgFrame)
      newImage.Dispose()
    End If
    ' Each text line is (Height - 5) / 2 high. A height of 40 gives 17.5, stored as 18, so the
    ' bottom line starts 22 below the frame top.
    Dim topTextFrame As New Rectangle(frame.Left + imgFrame.Width + 5, frame.Top + 6, frame.Width - imgFrame.Width, ((frame.Height - 5) / 2))
    Dim topTextColor As Color
    If _dictValue.ContainsKey("top") Then
      ' Highlighted rows draw both lines white, whatever colours were configured.
      topTextColor = CType(IIf(Me.Highlighted, Color.White, _topTextColor), Color)

      Using topBrush As New SolidBrush(topTextColor)
        g.DrawString(_dictValue("top").ToString, _topTextFont, topBrush, topTextFrame)
      End Using
    End If
    Dim bottomTextFrame As New Rectangle(frame.Left + imgFrame.Width + 5, frame.Top + topTextFrame.Height + 4, frame.Width - imgFrame.Width, (frame.Height - 5) / 2)
    Dim bottomTextColor As Color
    If _dictValue.ContainsKey("bottom") Then
      bottomTextColor = IIf(Me.Highlighted, Color.White, _bottomTextColor)
      Using bottomBrush As New SolidBrush(bottomTextColor)
        g.DrawString(_dictValue("bottom").ToString, _bottomTextFont, bottomBrush, bottomTextFrame)
      End Using
    End If
  End Sub


End Class
