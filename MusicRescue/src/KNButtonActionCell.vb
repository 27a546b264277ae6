' Draws a standard push button centred in the cell and turns a press and release over that button
' into an action sent to the cell's delegate. The three private flags are shared state: the mouse
' handlers update them, and DrawInFrame reads them to choose the button's look. A click is
' completed in order: MouseDownInCell marks the press, MouseDraggedInCell and MouseDidMoveInCell
' track whether the pointer is over the button, and MouseUpInCell clears the press and fires
' CellPerformedAction only if the pointer is over the button and the cell is enabled.
Imports System.Windows.Forms.VisualStyles

Public Class KNButtonActionCell
  Inherits KNControls.KNActionCell

  Private _isMouseOver As Boolean = False
  Private _isMouseDown As Boolean = False
  Private _enabled As Boolean = True

  Public Sub New()
  End Sub

  Public Overrides Function NewInstance() As KNControls.KNCell
    Return New KNButtonActionCell
  End Function

  Public Overrides Sub DrawInFrame(ByRef g As System.Drawing.Graphics, ByRef frame As System.Drawing.Rectangle)
    MyBase.DrawInFrame(g, frame)

    Dim cellsize As New Size(73, 23)
    Dim label As String = "Button"
    If TypeOf (Me.ObjectValue) Is String Then
      label = CType(Me.ObjectValue, String)
    End If

    ' Disabled wins over every mouse state. The button looks Pressed only while the press is held
    ' and the pointer is still over it, so dragging off a held button shows it as Normal.
    Dim bstate As PushButtonState
    If Not _enabled Then
      bstate = PushButtonState.Disabled
    ElseIf _isMouseDown Then
      'mouse was pushed down in this cell
      If _isMouseOver Then
        bstate = PushButtonState.Pressed
      Else
        bstate = PushButtonState.Normal
      End If
    Else
      If _isMouseOver Then
        bstate = PushButtonState.Hot
      Else
        bstate = PushButtonState.Normal
      End If
    End If

    Using labelFamily As New FontFamily("Tahoma"), labelFont As New Font(labelFamily, 8, FontStyle.Regular, GraphicsUnit.Point)
      ButtonRenderer.DrawButton(g, GlyphRectangleForFrame(frame, g), label, labelFont, False, bstate)
    End Using

  End Sub

  ''' <summary>
  ''' Drawing and hit-testing both use this rectangle: the frame's width less 4, a fixed height of
  ''' 23, centred in the frame. For example, a frame at X=10, Y=0, 100 wide and 31 high gives a
  ''' 96x23 rectangle at (10+50-48, 0+15.5-11.5) = (12, 4).
  ''' </summary>
  Private Function GlyphRectangleForFrame(ByVal frame As Rectangle, ByRef g As Graphics) As Rectangle
    Dim cellsize As New Size(frame.Width - 4, 23)

    Dim cellpoint As New Point(frame.X + (frame.Width / 2) - (cellsize.Width / 2), frame.Y + (frame.Height / 2) - (cellsize.Height / 2))

    Return New Rectangle(cellpoint, cellsize)
  End Function

  Public Overrides Function MouseDraggedInCell(ByVal relativePoint As System.Drawing.Point, ByVal relativeFrame As System.Drawing.Rectangle) As Boolean
    _isMouseOver = GlyphRectangleForFrame(relativeFrame, Nothing).Contains(relativePoint)
    Return True
  End Function

  ''' <summary>
  ''' Returns True only when the pointer crosses the button edge in either direction, and False when
  ''' hover is unchanged.
  ''' </summary>
  Public Overrides Function MouseDidMoveInCell(ByVal relativePoint As System.Drawing.Point, ByVal relativeFrame As System.Drawing.Rectangle) As Boolean
    If GlyphRectangleForFrame(relativeFrame, Nothing).Contains(relativePoint) Then
      If Not _isMouseOver Then
        _isMouseOver = True
        Return True
      End If
    Else
      If _isMouseOver Then
        _isMouseOver = False
        Return True
      End If
    End If
    Return False
  End Function

  ''' <summary>
  ''' The press is recorded even when it lands outside the button. A later release only counts as a
  ''' click if the pointer is over the button by then.
  ''' </summary>
  Public Overrides Function MouseDownInCell(ByVal relativePoint As System.Drawing.Point, ByVal relativeFrame As System.Drawing.Rectangle) As Boolean
    _isMouseDown = True
    If GlyphRectangleForFrame(relativeFrame, Nothing).Contains(relativePoint) Then
      _isMouseOver = True
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' The click counts if the release is over the button, or if the hover flag was already set by a
  ''' drag or move. The function returns True in either case.
  ''' </summary>
  Public Overrides Function MouseUpInCell(ByVal relativePoint As System.Drawing.Point, ByVal relativeFrame As System.Drawing.Rectangle) As Boolean
    _isMouseDown = False
    Dim cellrect As Rectangle = GlyphRectangleForFrame(relativeFrame, Nothing)
    If cellrect.Contains(relativePoint) Then
      _isMouseOver = True
    End If
    If _isMouseOver Then
      'we clicked the button. 
      Me.State = CType(&HFF, KNControls.KNCell.KNCellState) 'sets all state flags (don't need to remove)
      If Not Me.CellDelegate Is Nothing AndAlso Enabled Then
        Me.CellDelegate.CellPerformedAction(Me)
      End If

    End If
    Return True
  End Function

  Public Overrides Property Enabled() As Boolean
    Get
      Return _enabled
    End Get
    Set(ByVal value As Boolean)
      _enabled = value
    End Set
  End Property
End Class
